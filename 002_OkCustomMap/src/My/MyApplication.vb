' On startup, seeds the per-user application data folder from the install's data directory if its
' definitions folder is missing. On that first run it also tries to carry over preferences from
' the newest sibling version folder. It then loads the preferences into the global gPreferences
' and rewrites their stored initial directories. The copy must come before the load, and the load
' before SetNewValuesPreferences, which uses the carried-over version string.
Imports System.IO

Namespace My
    
    Partial Friend Class MyApplication
        
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim lLastVersion As String = ""
            ' Three-part version string, for example "1.3.0", used to rewrite paths copied from an
            ' older version folder.
            Dim lNewVersion As String = My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString

            ' Only a missing definitions folder triggers seeding, so lLastVersion stays "" on
            ' later runs.
            If Not Directory.Exists(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + App.cDirDefs) Then
                CopyDirectory(My.Application.Info.DirectoryPath + "\..\data\", My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "Startup")
                ' Runs after the default copy so that an older version's preferences file can
                ' overwrite the freshly copied one.
                lLastVersion = GetLastPreferences()
            End If
            gPreferences = LoadPreferences(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + App.cDirDefs + App.cFilePreferences)
            SetNewValuesPreferences(lLastVersion, lNewVersion)
            SetLanguage()
        End Sub

        ''' <summary>
        ''' Expands the App.cDirAppData placeholder in the two initial directories into the real
        ''' per-user path.
        ''' </summary>
        Private Sub SetNewValuesPreferences(ByVal lLastVersion As String, ByVal lNewVersion As String)

            gPreferences.initDir.map = gPreferences.initDir.map.Replace(App.cDirAppData, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
            gPreferences.initDir.iex = gPreferences.initDir.iex.Replace(App.cDirAppData, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)

            ' GetLastPreferences may return Nothing, and VB string comparison treats Nothing as
            ' "", so this also skips that case.
            If lLastVersion <> "" Then
                ' For example, with old "1.2.3" and new "1.3.0", "...\1.2.3\maps" becomes
                ' "...\1.3.0\maps"; every occurrence of the old text is replaced.
                gPreferences.initDir.map = gPreferences.initDir.map.Replace(lLastVersion, lNewVersion)
                gPreferences.initDir.iex = gPreferences.initDir.iex.Replace(lLastVersion, lNewVersion)
            End If

        End Sub
        ''' <summary>
        ''' Scans sibling folders of the per-user data folder for the highest three-part numeric
        ''' version, copies its preferences file over the current one, and returns that version, or
        ''' Nothing if none qualifies.
        ''' </summary>
        Private Function GetLastPreferences() As String
            Dim dirInfo As New DirectoryInfo(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\..")
            Dim LastPreferecesFileName As String
            Dim LastPreferecesDirInfo As DirectoryInfo = Nothing
            Dim lLastMajor As Integer = -1
            Dim lLastMinor As Integer = -1
            Dim lLastBuild As Integer = -1

            For Each Subdir As DirectoryInfo In dirInfo.GetDirectories()
                ' Skips the current version's own folder.
                If DirSlash(Subdir.FullName) = DirSlash(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData) Then
                Else
                    Dim lPosFolder As Integer = Subdir.FullName.LastIndexOf("\")
                    If lPosFolder < 0 Then Continue For

                    Dim lfolderName As String = Subdir.FullName.Substring(lPosFolder + 1)
                    Dim lVersionParts() As String = lfolderName.Split("."c)
                    'Compruebo si es un buen folder
                    If lVersionParts.Length <> 3 Then Continue For
                    ' Checking all three parts here keeps the CInt calls below from throwing.
                    If Not Integer.TryParse(lVersionParts(0), 0) Then Continue For
                    If Not Integer.TryParse(lVersionParts(1), 0) Then Continue For
                    If Not Integer.TryParse(lVersionParts(2), 0) Then Continue For

                    ' Compares major, then minor, then build; for example, among 1.2.9, 1.10.0 and
                    ' 2.0.1, the folder 2.0.1 wins.
                    If CInt(lVersionParts(0)) > lLastMajor Then
                        lLastMajor = CInt(lVersionParts(0))
                        lLastMinor = CInt(lVersionParts(1))
                        lLastBuild = CInt(lVersionParts(2))
                        LastPreferecesDirInfo = Subdir
                    ElseIf CInt(lVersionParts(0)) = lLastMajor And CInt(lVersionParts(1)) > lLastMinor Then
                        lLastMinor = CInt(lVersionParts(1))
                        lLastBuild = CInt(lVersionParts(2))
                        LastPreferecesDirInfo = Subdir
                    ElseIf CInt(lVersionParts(0)) = lLastMajor And CInt(lVersionParts(1)) = lLastMinor And CInt(lVersionParts(2)) > lLastBuild Then
                        lLastBuild = CInt(lVersionParts(2))
                        LastPreferecesDirInfo = Subdir
                    End If
                End If
            Next

            If IsNothing(LastPreferecesDirInfo) Then Return Nothing

            LastPreferecesFileName = DirSlash(LastPreferecesDirInfo.FullName) + App.cDirDefs + App.cFilePreferences

            If Not File.Exists(LastPreferecesFileName) Then Return Nothing

            Try
                ' The load only validates the file; its result is discarded, and an unreadable
                ' file means nothing is carried over.
                LoadPreferences(LastPreferecesFileName)
            Catch ex As Exception
                Return Nothing
            End Try

            ' Overwrite is True so the defaults copied at startup are replaced.
            CopyFile(LastPreferecesFileName, DirSlash(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData) + App.cDirDefs + App.cFilePreferences, True, "Startup")

            Return lLastMajor.ToString + "." + lLastMinor.ToString + "." + lLastBuild.ToString

        End Function

    End Class
End Namespace
