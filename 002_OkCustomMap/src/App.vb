Option Strict On
Option Explicit On

Imports WinForm
Imports HttpClient
Imports Cartography

''' <summary>
''' Shared constants, global state for all forms, XML load and save, and path helpers.
''' Everything here is process-wide, so one value is seen by every window.
''' </summary>
Friend Module App

#Region "Global variables"

#Region "Constants"

    ' costanti (possono essere condivise e utilizzate nell'intera applicazione)

    ' costanti per criptare/decriptare
    Friend Const cPassPhrase As String = "YOUR_PASS_PHRASE"
    ''' <summary>
    ''' Rijndael is built from this and cPassPhrase. Changing either one stops stored
    ''' registration passwords from decrypting, so IsSoftwareRegistered returns False for them.
    ''' </summary>
    Friend Const cInitVector As String = "YOUR_INIT_VECTOR"
    ' Data directory
    Friend Const cDirAppData As String = "$ApplicationData$"

    ' Directory relative all'applicazione
    Friend Const cDirData As String = "\data\"
    ''' <summary>
    ''' Directory names start and end with a backslash so they can be appended to a base path
    ''' with no trailing slash, e.g. base + cDirDefs + cFileDatums.
    ''' </summary>
    Friend Const cDirDefs As String = "\defs\"
    Friend Const cDirTemp As String = "\temp\"
    ''' <summary>
    ''' Nested inside cDirTemp, so cDirTemp must exist before this can be created by a
    ''' non-recursive call.
    ''' </summary>
    Friend Const cDirTempFiles As String = "\temp\files\"

    ''' <summary>Files XML relativo alle unità di misura</summary>
    Friend Const cFileConversionUnits As String = "ConversionUnits.xml"
    ''' <summary>Files XML relativo alle impstazioni predefinite dei vari tipi di proiezione</summary>
    Friend Const cFileProjectionPresets As String = "ProjectionPresets.xml"
    ''' <summary>Files XML relativo ai vari datum geodetici</summary>
    Friend Const cFileDatums As String = "Datums.xml"
    ''' <summary>Files XML relativo ai vari sistemi di proiezione</summary>
    Friend Const cFileProjections As String = "Projections.xml"
    ''' <summary>Files XML relativo alle impostazioni generali del programma</summary>
    Friend Const cFilePreferences As String = "Preferences.xml"
    ''' <summary>File utilizzato per memorizzare i consigli</summary>
    Friend Const cFileTips As String = "Tips"

    ''' <summary>File listgeo.exe, restituisce informazioni dal tiff</summary>
    Friend Const cListGeoExe As String = "\..\geotiff-bin-1.1.4\listgeo.exe"
    ''' <summary>Applicazione utilizzata per visualizzare infomazioni su sistema e versioni di librerie</summary>
    Friend Const cSystemInfoExe As String = "msinfo32.exe"
    ''' <summary>File 7za.exe, utilizzato per compressione e decompressione zip</summary>
    Friend Const c7ZipExe As String = "\..\7zip\7za.exe"

    ' estensione dei vari file
    Friend cExtOkm As String = ".okm"
    ''' <summary>
    ''' Extensions include the leading dot, and FilenameNoExt depends on that for cExtOkm.
    ''' </summary>
    Friend cExtGmi As String = ".gmi"
    Friend cExtOziMap As String = ".map"
    Friend cExtCompeMap As String = ".imp"
    Friend cExtTrackMaker As String = ".gtm"
    Friend cExtKmz As String = ".kmz"
    Friend cExtEcw As String = ".ecw"
    Friend cExtZip As String = ".zip"
    Friend cExtTfw As String = ".tfw"
    Friend cExtTif As String = ".tif"
    Friend cExtJpg As String = ".jpg"
    Friend cExtLog As String = ".log"

    ' versione xml per le preferenze 
    Friend Const cXmlPrefVersion As String = "1.1"

    ' mail principale 
    Friend Const cEMail As String = "mailto:info@mapsite.example"
    ' sito principale
    Friend Const cWebSite As String = "http://www.mapsite.example"
    ' url dell'help tematico
    Friend Const cWebSiteHelp As String = "http://www.mapsite.example/##_help_utymaptiling.asp"

    ' url della pad custom
    Friend Const cUrlBelriFenPad As String = "http://www.mapsite.example/padcustom.xml"
    ' url della pagina di download
    Friend Const cUrlBelriFenDownloadPage As String = "http://www.mapsite.example/##_download.asp"
    ' url per vedere la storia delle modifiche
    Friend Const cUrlBelriFenHistoryChanges As String = "http://www.mapsite.example/##_changehistory.asp#okcustommap"

    ' risorsa principale per mandare messaggi
    Friend Msg As New Resources.ResourceManager("OkCustomMap.Messages", System.Reflection.Assembly.GetExecutingAssembly)

    ' utilizziamo un culture info per gli aspetti relativi alle conversioni stringa e data
    Friend gAppCultureInfo As New Globalization.CultureInfo("en-US")

    ' cursori controllati ad immagine fissa
    Friend gCurMove As New System.Windows.Forms.Cursor(frmMdiPreferences.GetType, "hmove.cur")

    ' preferenze della applicazione
    Friend gPreferences As OkCustomMap.XsdPreferences.preferences

    ' questo oggetto contiene le info sul datum standard
    Friend gStdDatum As New Cartography.XsdDatums.datumType
    ' questo oggetto contiene le info sul datum DCW
    Friend gDcwDatum As New Cartography.XsdDatums.datumType

    ' definisce il tipo di unità di misura per le coordinate
    Friend Enum gViewDegree As Byte
        ''' <summary>
        ''' The underlying type is Byte, so any value added must stay within 0 to 255.
        ''' </summary>
        dec = 0
        min = 1
        sec = 2
        rad = 3
        utm = 4
        mt = 5
    End Enum

#End Region ' costanti e altre impostazioni dell'applicazione

    ' variabili globali

    Friend gInitDirMap As String ' directory iniziale per ricevere le informazioni
    ''' <summary>
    ''' Start folders for the file dialogs, shared by all windows.
    ''' </summary>
    Friend gInitDirIex As String ' directory per importazione/esportazione


#End Region

#Region "General"

    ''' <summary>
    ''' gPreferences must be loaded before this runs. A null or unknown language throws, and the
    ''' catch falls back to the invariant culture.
    ''' </summary>
    Friend Sub SetLanguage()
        ' Settiamo la lingua corrente
        Try
            ' False ignores the user's regional overrides. Only the UI culture changes; string
            ' and number conversions use gAppCultureInfo.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(gPreferences.general.language, False)
        Catch
            ' No language, set default system
            System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(String.Empty, False)
        End Try
    End Sub

    ' Verifica se il programma è registrato
    Friend Function IsSoftwareRegistered() As Boolean

        Dim decryptDes As Rijndael
        Dim codeCpu As String
        Dim isOk As Boolean = False

        ' Decriptiamo
        decryptDes = New Rijndael(cPassPhrase, cInitVector)
        ' A null, malformed or wrongly keyed password makes Decrypt throw. The catch reports
        ' it as not registered, so this function never throws from decryption.
        Try
            codeCpu = decryptDes.Decrypt(gPreferences.registration.password)
            isOk = (codeCpu = gPreferences.registration.code)
        Catch ex As Exception
            isOk = False
        End Try

        Return isOk

    End Function

    ' visualizza un messaggio di errore
    Friend Sub FatalError(ByVal er As ErrorMessage)

        ' This only shows the message. Callers that must stop the application end it
        ' themselves.
        er.ShowMessage()

    End Sub

    ' apre un indirizzo web o di posta con il programma predefinito
    Friend Sub OpenUrl(ByVal url As String)

        ' Mono's Process.Start(url) on Linux finds the desktop's xdg-open but does not run it, so
        ' there the address goes to xdg-open itself, quoted because an unquoted # would cut it.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & url & """")
        Else
            Process.Start(url)
        End If

    End Sub

#End Region

#Region "Serializzazione; load e save di vari formati xml"

    ' carica un file xml contenente le unità di misura
    Public Function LoadConversionUnits(ByVal FileName As String) As Cartography.XsdConversionUnits.conversionUnits

        ' A missing file or XML that does not match the schema raises an exception to the
        ' caller.
        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Cartography.XsdConversionUnits.conversionUnits))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        ' With no resolver, external DTDs and entities named in the file are not fetched.
        ' Every loader below does the same.
        reader.XmlResolver = Nothing
        Dim info As XsdConversionUnits.conversionUnits = DirectCast(ser.Deserialize(reader), XsdConversionUnits.conversionUnits)
        reader.Close()
        Return info

    End Function

    ' carica un file xml contenente le presets delle proiezioni
    Public Function LoadProjectionPresets(ByVal FileName As String) As Cartography.XsdProjectionPresets.projectionPresets

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Cartography.XsdProjectionPresets.projectionPresets))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As Cartography.XsdProjectionPresets.projectionPresets = DirectCast(ser.Deserialize(reader), XsdProjectionPresets.projectionPresets)
        reader.Close()
        Return info

    End Function

    ' carica un file xml contenente i vari datum
    Public Function LoadDatums(ByVal FileName As String) As Cartography.XsdDatums.datums

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Cartography.XsdDatums.datums))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As XsdDatums.datums = DirectCast(ser.Deserialize(reader), XsdDatums.datums)
        reader.Close()
        Return info

    End Function

    ' carica un file xml contenente i vari projections
    Public Function LoadProjections(ByVal FileName As String) As Cartography.XsdProjections.projections

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Cartography.XsdProjections.projections))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As XsdProjections.projections = DirectCast(ser.Deserialize(reader), XsdProjections.projections)
        reader.Close()
        Return info

    End Function

    ' carica un file xml contenente le preferenze
    Public Function LoadPreferences(ByVal FileName As String) As OkCustomMap.XsdPreferences.preferences

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(OkCustomMap.XsdPreferences.preferences))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As OkCustomMap.XsdPreferences.preferences = DirectCast(ser.Deserialize(reader), XsdPreferences.preferences)
        reader.Close()
        Return info

    End Function

    ' carica un file xml contenente una mappa custom belrifen
    Public Function LoadMap(ByVal FileName As String) As Cartography.XsdMap.map

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(Cartography.XsdMap.map))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As Cartography.XsdMap.map = DirectCast(ser.Deserialize(reader), XsdMap.map)
        reader.Close()

        ' Salvo l'eventuale tipo di proiezione predefinito utilizzata
        If (info.projectionPredef = Nothing) Then
            info.projectionPredef = "Customized"
        End If
        Return info

    End Function

    ' carica un file xml contenente dei consigli
    Public Function LoadTips(ByVal FileName As String) As OkCustomMap.XsdTips.tips

        Dim ser As New System.Xml.Serialization.XmlSerializer(GetType(OkCustomMap.XsdTips.tips))
        Dim reader As New System.Xml.XmlTextReader(FileName)
        reader.XmlResolver = Nothing
        Dim info As OkCustomMap.XsdTips.tips = DirectCast(ser.Deserialize(reader), XsdTips.tips)
        reader.Close()
        Return info

    End Function

    ' salva un file xml contenente le preferenze utente
    Public Sub SavePreferences(ByVal preferences As OkCustomMap.XsdPreferences.preferences, ByVal FileName As String)

        ' Version and creator are written into the caller's own object, not into a copy.
        Dim ser As System.Xml.Serialization.XmlSerializer
        Dim writer As IO.StreamWriter

        ' Salviamo la versione del software
        preferences.version = cXmlPrefVersion
        ' Salviamo il creatore
        preferences.creator = Application.ProductName + " " + Application.ProductVersion

        ' Salviamo le preferenze
        ser = New System.Xml.Serialization.XmlSerializer(GetType(OkCustomMap.XsdPreferences.preferences))
        ' False overwrites any existing file instead of appending to it.
        writer = New IO.StreamWriter(FileName, False)

        ser.Serialize(writer, preferences)
        writer.Close()

    End Sub


#End Region

#Region "Gestione directory, file o stringhe di path"

    ''' <summary>
    ''' Never throws. Failure is shown to the user and reported as False.
    ''' </summary>
    Friend Function CopyFile(ByVal fileFrom As String, ByVal fileTo As String, ByVal overwrite As Boolean, ByVal caption As String) As Boolean

        Try
            IO.File.Copy(fileFrom, fileTo, overwrite)
            Return True
        Catch ex As Exception
            MessageBox.Show(My.Resources.Messages.FileErrCopy.Replace("{0}", fileFrom).Replace("{1}", fileTo) + ": " + ex.Message, caption, _
               MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

    End Function

    ' Copia una directory (copyall non è supportata nell'application framework)
    Friend Sub CopyDirectory(ByVal src As String, ByVal dest As String, ByVal caption As String)
        ' A missing source throws. Failures on single files are only shown and do not stop the
        ' copy, and existing target files are overwritten.
        If Not IO.Directory.Exists(src) Then
            Throw New IO.DirectoryNotFoundException("The directory " & src & " does not exists")
        End If

        ' Without the trailing slash, dest + name would merge the names, e.g. "C:\out" +
        ' "a.tif" would give "C:\outa.tif".
        dest = DirSlash(dest)
        If Not IO.Directory.Exists(dest) Then
            IO.Directory.CreateDirectory(dest)
        End If

        Dim fsenties As String() = IO.Directory.GetFileSystemEntries(src)
        For Each fsentry As String In fsenties
            If IO.Directory.Exists(fsentry) Then
                'recurse
                App.CopyDirectory(fsentry, dest + IO.Path.GetFileName(fsentry), caption)
            Else
                App.CopyFile(fsentry, dest + IO.Path.GetFileName(fsentry), True, caption)
            End If
        Next
    End Sub

    ' Aggiunge lo slash in fondo ad una directory
    Friend Function DirSlash(ByVal dir As String) As String

        Dim myDir As String = dir

        ' An empty string or Nothing is returned as is rather than becoming "\", which would
        ' point at the drive root.
        Select Case (myDir)
            Case ""

            Case Else
                If Not myDir.EndsWith("\") Then
                    myDir &= "\"
                End If
        End Select

        Return myDir

    End Function

    ' Rimuove lo slash dalla fine di una directory se esiste
    Friend Function DirNoSlash(ByVal dir As String) As String

        Dim myDir As String = dir

        Select Case (myDir)
            Case ""

            Case Else
                ' Only one backslash is removed: "C:\a\\" becomes "C:\a\".
                If (myDir.EndsWith("\")) Then
                    myDir = myDir.Substring(0, myDir.Length - 1)
                End If
        End Select

        Return myDir

    End Function


    ' Rimuove il suffisso da un file
    Friend Function FilenameNoExt(ByVal filename As String) As String

        ' Veridfichiamo che non esista il terminatore singolo
        If (filename.EndsWith(App.cExtOkm) AndAlso filename.Length > 8) Then
            ' This handles a double extension ending in .okm. For "map.gmi.okm", 11 - 8 = 3,
            ' the character at 3 is ".", and the result is "map".
            Dim lenOkm As Integer = filename.Length - 8
            If (filename.Substring(lenOkm, 1) = ".") Then
                Return filename.Substring(0, lenOkm)
            End If
        End If

        Dim pos As Integer
        ' Otherwise only the last extension is cut: "map.tif" becomes "map", and a name with
        ' no dot is returned unchanged.
        pos = filename.LastIndexOf("."c)
        If pos = -1 Then
            Return filename
        Else
            Return filename.Substring(0, pos)
        End If

    End Function

#End Region

#Region "Tipi e costanti"

    ' definisce il tipo di azione utilizzata dalle finestre wizard
    Friend gTmpOperation As eOperation

    ''' <summary>
    ''' Values passed between wizard windows. Being module-level, they hold the data of only one
    ''' wizard at a time.
    ''' </summary>
    Friend gTmpFirst As Boolean
    Friend gTmpLast As Boolean
    Friend gTmpCancel As Boolean
    Friend gTmpEnd As Boolean
    Friend gTmpMetadata As Cartography.XsdMap.metadataType
    Friend gTmpDatum As Cartography.XsdDatums.datumType
    Friend gTmpProjectionPredef As String
    Friend gTmpProjection As Cartography.XsdMap.projType
    Friend gTmpGrid As Cartography.XsdMap.gridType
    Friend gTmpAltGrid As Cartography.XsdMap.altGridType
    Friend gTmpMetricUnit As String
    Friend gTmpCoordSystem As Cartography.FunctionsVect.CoordSystemType

    Friend gTmpInformation As String

    ' definisce il tipo di operazione compiuta dalle finestre wizard
    Friend Enum eOperation
        ''' <summary>
        ''' The wizard's choice when a window closes; Cancel and CancelAll differ in how much of
        ''' the edit is dropped.
        ''' </summary>
        NextStep        ' passa al successivo
        PreviousStep    ' torna al precedente
        Cancel          ' cancella corrente modifica programmazione
        CancelAll       ' cancella tutte le modifiche programmazione
        Confirm         ' conferma finale wizard programmazione
    End Enum

#End Region

End Module
