''' <summary>
''' Edits the application's general and map preferences in a Windows Forms dialog. On load it fills
''' the combo boxes and copies the values from App.gPreferences into the controls. OK and Apply both
''' run ControlliOK and then AcceptData, which writes the control values back into App.gPreferences
''' and saves them to a file. OK then closes the form, and Cancel closes it without saving. Any
''' unexpected exception goes to App.FatalError, after which End stops the whole application.
''' </summary>
Friend Class frmMdiPreferences
    Inherits WinForm.FormPlus

    Private Const cMaxComPorts As Integer = 99

#Region " Codice generato da Progettazione Windows Form "

    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#End Region


    Private Sub frmMdiUtPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        Try
            ' Sorting is turned off before items are added so each combo keeps insertion order,
            ' which the index-based mapping below depends on.
            cboLanguage.Sorted = False
            cboLanguage.BeginUpdate()
            cboLanguage.Items.Add("en-US")
            cboLanguage.Items.Add("it-IT")

            cboLanguage.EndUpdate()

            cboViewDegree.Sorted = False
            cboViewDegree.BeginUpdate()
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeDEG)
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeDMM)
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeDMS)
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeRAD)
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeUTM)
            cboViewDegree.Items.Add(My.Resources.Messages.ViewDegreeALT)

            cboViewDegree.EndUpdate()

            cboViewDecimalDeg.Sorted = False : cboViewDecimalMin.Sorted = False : cboViewDecimalSec.Sorted = False : cboViewDecimalAlt.Sorted = False : cboViewDecimalRad.Sorted = False
            cboViewDecimalDeg.BeginUpdate() : cboViewDecimalMin.BeginUpdate() : cboViewDecimalSec.BeginUpdate() : cboViewDecimalAlt.BeginUpdate() : cboViewDecimalRad.BeginUpdate()
            ' The body runs before the test, so each of the five precision combos gets the strings
            ' "0" through "15", 16 entries in all.
            i = 0
            Do
                cboViewDecimalDeg.Items.Add(i.ToString)
                cboViewDecimalMin.Items.Add(i.ToString)
                cboViewDecimalSec.Items.Add(i.ToString)
                cboViewDecimalAlt.Items.Add(i.ToString)
                cboViewDecimalRad.Items.Add(i.ToString)
                i = i + 1
            Loop Until i > 15
            cboViewDecimalDeg.EndUpdate() : cboViewDecimalMin.EndUpdate() : cboViewDecimalSec.EndUpdate() : cboViewDecimalAlt.EndUpdate() : cboViewDecimalRad.EndUpdate()

            ' The controls are filled only after their item lists exist. This lets Text and
            ' SelectedIndex match the entries that were just added.
            cboLanguage.Text = App.gPreferences.general.language
            chkNewVersionOnStartup.Checked = App.gPreferences.general.checkNewVersion
            chkDisplayTipsOnStartup.Checked = App.gPreferences.general.tipsOnStartup
            chkAskBeforeExit.Checked = App.gPreferences.general.askBeforeExit
            ' The stored viewDegree is used directly as an index into the order added above. For
            ' example, 0 selects DEG, 3 selects RAD and 5 selects ALT, so reordering those Add
            ' calls changes what saved values mean.
            cboViewDegree.SelectedIndex = App.gPreferences.general.viewDegree
            cboViewDecimalDeg.Text = App.gPreferences.general.viewDecimalDeg.ToString : cboViewDecimalMin.Text = App.gPreferences.general.viewDecimalMin.ToString : cboViewDecimalSec.Text = App.gPreferences.general.viewDecimalSec.ToString : cboViewDecimalRad.Text = App.gPreferences.general.viewDecimalRad.ToString : cboViewDecimalAlt.Text = App.gPreferences.general.viewDecimalAlt.ToString
            txtAltMapImageDir.Text = App.gPreferences.maps.altMapImageDir

        Catch ex As System.Exception
            ' This pattern repeats in every handler: the exception is wrapped, reported through
            ' App.FatalError, and End then terminates the process.
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Closing does no saving, so changes that have not gone through OK or Apply are dropped when
    ''' the form closes.
    ''' </summary>
    Private Sub frmMdiUtPreferences_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            ' If validation fails, the form stays open and nothing is written.
            If ControlliOK() = False Then Exit Sub
            AcceptData()
            Me.Close()
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Apply saves the same way as OK but leaves the form open.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Try
            If ControlliOK() = False Then Exit Sub
            AcceptData()
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Copies every control value back into App.gPreferences and then saves the whole preferences
    ''' object. The order matters because the save must come after the in-memory object is updated.
    ''' </summary>
    Public Sub AcceptData()
        Try
            App.gPreferences.general.language = cboLanguage.Text
            App.gPreferences.general.checkNewVersion = chkNewVersionOnStartup.Checked
            App.gPreferences.general.tipsOnStartup = chkDisplayTipsOnStartup.Checked
            App.gPreferences.general.askBeforeExit = chkAskBeforeExit.Checked
            ' SelectedIndex is stored as-is, using the same index order that the load step relies
            ' on.
            App.gPreferences.general.viewDegree = cboViewDegree.SelectedIndex
            App.gPreferences.general.viewDecimalDeg = cboViewDecimalDeg.Text : App.gPreferences.general.viewDecimalMin = cboViewDecimalMin.Text : App.gPreferences.general.viewDecimalSec = cboViewDecimalSec.Text : App.gPreferences.general.viewDecimalRad = cboViewDecimalRad.Text : App.gPreferences.general.viewDecimalAlt = cboViewDecimalAlt.Text
            App.gPreferences.maps.altMapImageDir = txtAltMapImageDir.Text
            ' The file path is built by joining the current user's application-data folder with
            ' App.cDirDefs and App.cFilePreferences exactly as they are, with no separator added
            ' here.
            App.SavePreferences(App.gPreferences, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFilePreferences)
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns True on every path that completes, so OK and Apply always go on to save.
    ''' </summary>
    Public Function ControlliOK() As Boolean
        Try
            ControlliOK = True
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs when focus leaves the directory box. An empty value is accepted without any check.
    ''' </summary>
    Private Sub txtAltMapImageDir_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAltMapImageDir.Leave
        Try
            If txtAltMapImageDir.Text = "" Then Exit Sub
            Dim f As System.IO.DirectoryInfo
            Try
                ' The DirectoryInfo constructor throws on a malformed path. That case is reported
                ' separately from a well-formed path that does not exist.
                f = New System.IO.DirectoryInfo(txtAltMapImageDir.Text)
            Catch ex2 As System.Exception
                ' Focus is set back on the box before the message box appears, so the user returns
                ' to the bad value.
                txtAltMapImageDir.Focus()
                MessageBox.Show(My.Resources.Messages.DirNotValid.Replace("{0}", txtAltMapImageDir.Text), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' If the path is well formed but the folder does not exist, the user gets the
            ' DirNoExists message, with {0} replaced by the typed path.
            If f.Exists = False Then
                txtAltMapImageDir.Focus()
                MessageBox.Show(My.Resources.Messages.DirNoExists.Replace("{0}", txtAltMapImageDir.Text), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub
    Private Sub cmdAltMapImageDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAltMapImageDir.Click
        Try
            ' Sets the process working directory to the application's startup folder before the
            ' folder browser opens.
            System.Environment.CurrentDirectory = Application.StartupPath
            Me.FolderBrowserDialog1.ShowNewFolderButton = True
            Dim r As DialogResult = Me.FolderBrowserDialog1.ShowDialog()
            ' If the user cancels, the existing text is left unchanged.
            If r = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' Setting Text in code does not raise Leave, so a path chosen here is only checked if
            ' focus later passes through the box.
            txtAltMapImageDir.Text = Me.FolderBrowserDialog1.SelectedPath
        Catch ex As System.Exception
            Dim err As New WinForm.ErrorMessage(ex)
            App.FatalError(err)
            End
            Exit Sub
        End Try
    End Sub

End Class
