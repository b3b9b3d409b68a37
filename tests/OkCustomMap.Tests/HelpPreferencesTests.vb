Imports System.Globalization
Imports OkCustomMap

''' <summary>
''' The rules under Help > Register, Options > Preferences and the tips dialog. The tests set the
''' process-wide App.gPreferences, so they stay in this one class and put it back afterwards.
''' </summary>
Public Class HelpPreferencesTests

    <Fact>
    Public Sub Licence_check_refuses_a_made_up_password()
        Dim lOld = App.gPreferences
        Try
            App.gPreferences = App.LoadPreferences(Path.Combine(StartTests.DefsFolder(), "Preferences.xml"))
            ' The shipped preferences hold no registration: the program starts unregistered.
            Assert.False(App.IsSoftwareRegistered())

            App.gPreferences.registration = New XsdPreferences.registrationType With {.code = "ABC-123", .password = "not a password"}
            Assert.False(App.IsSoftwareRegistered())
            ' Base64 of the code itself is well formed, but it was not encrypted with the key.
            App.gPreferences.registration.password = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("ABC-123ABC-123AB"))
            Assert.False(App.IsSoftwareRegistered())
            Assert.ThrowsAny(Of Exception)(Function() New Rijndael(App.cPassPhrase, App.cInitVector).Decrypt(App.gPreferences.registration.password))
        Finally
            App.gPreferences = lOld
        End Try
    End Sub

    <Fact>
    Public Sub Preferences_saved_are_read_back()
        Dim lPreferences = App.LoadPreferences(Path.Combine(StartTests.DefsFolder(), "Preferences.xml"))
        lPreferences.general.language = "it-IT"
        lPreferences.general.viewDegree = App.gViewDegree.sec
        lPreferences.general.viewDecimalSec = 3
        lPreferences.general.tipsOnStartup = True
        lPreferences.general.askBeforeExit = False
        Dim lFile As String = Path.GetTempFileName()
        Try
            App.SavePreferences(lPreferences, lFile)
            Dim lRead = App.LoadPreferences(lFile)
            Assert.Equal("it-IT", lRead.general.language)
            Assert.Equal(CInt(App.gViewDegree.sec), CInt(lRead.general.viewDegree))
            Assert.Equal(3, CInt(lRead.general.viewDecimalSec))
            Assert.True(lRead.general.tipsOnStartup)
            Assert.False(lRead.general.askBeforeExit)
            Assert.Equal(App.cXmlPrefVersion, lRead.version)
        Finally
            File.Delete(lFile)
        End Try
    End Sub

    <Fact>
    Public Sub Each_offered_language_ships_its_tips_and_messages()
        Dim lCount As Integer = -1
        For Each lLanguage As String In {"en-US", "it-IT"}
            Dim lTips = App.LoadTips(Path.Combine(StartTests.DefsFolder(), "Tips." & lLanguage & ".xml"))
            Assert.NotEmpty(lTips.tipCollection)
            Assert.All(lTips.tipCollection.Cast(Of XsdTips.tipType)(), Sub(t) Assert.False(String.IsNullOrEmpty(t.desc)))
            ' The languages page through the same tips.
            If lCount >= 0 Then Assert.Equal(lCount, lTips.tipCollection.Count)
            lCount = lTips.tipCollection.Count
        Next
        Dim lMessages As Resources.ResourceManager = Global.OkCustomMap.My.Resources.Messages.ResourceManager
        Assert.NotEqual(lMessages.GetString("ExitProgram", New CultureInfo("en-US")), lMessages.GetString("ExitProgram", New CultureInfo("it-IT")))
    End Sub

End Class
