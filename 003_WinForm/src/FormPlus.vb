Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Form whose position, size and window state are kept in
''' &lt;user app data&gt;\&lt;form name&gt;[_key].xml between runs.
''' </summary>
Public Class FormPlus
    Inherits Form

    Private formSetting As New FormPlusSettings

#Region "Methods"
    <ComponentModel.Description("Ripristina il layout della form")> _
    Public Function LoadLayout(Optional ByVal key As String = "") As Boolean
        If Not formSetting.LoadFormSettings(LayoutFileName(key)) Then Return False

        ' Position and size are restored in the normal state, then the saved state is applied.
        Me.StartPosition = FormStartPosition.Manual
        Me.WindowState = FormWindowState.Normal
        Me.Location = formSetting.FormLocation
        Me.Size = formSetting.FormSize
        ' A form closed minimized opens again in the normal state.
        If formSetting.FormWindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
        Return True
    End Function

    <ComponentModel.Description("Salva il layout della form")> _
    Public Sub SaveLayout(Optional ByVal key As String = "")
        ' RestoreBounds holds the normal bounds while the form is maximized or minimized.
        Dim lBounds As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
        formSetting.FormLocation = lBounds.Location
        formSetting.FormSize = lBounds.Size
        formSetting.FormWindowState = Me.WindowState
        formSetting.SaveFormSettings(LayoutFileName(key))
    End Sub

    Private Function LayoutFileName(ByVal key As String) As String
        Return Application.LocalUserAppDataPath & "\" & Me.Name & IIf(key = "", "", "_" & key).ToString & ".xml"
    End Function
#End Region

End Class

''' <summary>
''' XmlSerializer writes this class for FormPlus: location, size and window state of a form.
''' </summary>
Public Class FormPlusSettings
    Public FormLocation As System.Drawing.Point
    Public FormSize As System.Drawing.Size
    Public FormWindowState As FormWindowState

    Friend Sub SaveFormSettings(ByVal settingsFile As String)
        Dim x As New XmlSerializer(GetType(FormPlusSettings))
        Using objStreamWriter As New StreamWriter(settingsFile, False)
            x.Serialize(objStreamWriter, Me)
        End Using
    End Sub

    ''' <summary>
    ''' When the file does not exist, this returns False and leaves the current values unchanged.
    ''' </summary>
    Friend Function LoadFormSettings(ByVal settingsFile As String) As Boolean
        If Not File.Exists(settingsFile) Then Return False
        Dim lSettings As FormPlusSettings
        Using lFileStream As FileStream = File.OpenRead(settingsFile)
            lSettings = CType(New XmlSerializer(GetType(FormPlusSettings)).Deserialize(lFileStream), FormPlusSettings)
        End Using
        FormLocation = lSettings.FormLocation
        FormSize = lSettings.FormSize
        FormWindowState = lSettings.FormWindowState
        Return True
    End Function
End Class
