''' <summary>
''' Edits one text value in a text box and hands it back to the caller. The caller sets the Friend
''' fields before showing the form. Load copies them into the box and, when read-only, disables
''' every command that changes the text. Save writes the box back into mTextValue and closes, so the
''' caller reads the result from that field. Toolbar buttons are routed by name to the same handlers
''' as the menu items. The box's font and colour are restored from a per-user XML file on load and
''' saved there on closing.
''' </summary>
Public Class frmEdit

    Friend mFormText As String
    ''' <summary>
    ''' This field is both the input and the output. Only Save overwrites it, so Undo can restore
    ''' the original text until then.
    ''' </summary>
    Friend mTextValue As String
    ''' <summary>
    ''' Stays 0 unless the caller sets it. Windows Forms treats 0 as no explicit limit. The limit
    ''' only restricts typing, so a longer starting value set at load is kept whole.
    ''' </summary>
    Friend mTextMaxInputLength As Integer
    Friend mReadOnly As Boolean

    Private editSetting As New EditSettings
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadLayout("")
        LoadEditLayout()
        Me.Text = mFormText
        Me.txtTesto.Text = mTextValue
        Me.txtTesto.ReadOnly = mReadOnly
        Me.txtTesto.MaxLength = mTextMaxInputLength
        'tool menu
        Me.mnuSalva.Enabled = Not mReadOnly
        Me.mnuUndo.Enabled = Not mReadOnly
        Me.mnuMaiuscole.Enabled = Not mReadOnly
        Me.mnuMinuscole.Enabled = Not mReadOnly
        Me.mnuInizialiMaiuscole.Enabled = Not mReadOnly
        'toolbar
        Me.btnSalva.Enabled = Not mReadOnly
        Me.btnUndo.Enabled = Not mReadOnly
        Me.btnMaiuscole.Enabled = Not mReadOnly
        Me.btnMinuscole.Enabled = Not mReadOnly
        Me.btnInizialiMaiuscole.Enabled = Not mReadOnly
    End Sub


    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs while txtTesto still holds the font the user chose, so that font is what gets
        ' persisted.
        SaveEditLayout()
        SaveLayout("")
    End Sub

    Private Sub mnuSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSalva.Click
        ErrorProvider1.Clear()
        ' Save is the only place mTextValue is updated. Closing the form any other way gives the
        ' caller back the original value.
        Me.mTextValue = Me.txtTesto.Text
        Me.Close()
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        Me.txtTesto.Text = Me.mTextValue
    End Sub

    Private Sub mnuMaiuscole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMaiuscole.Click
        ' The text is rebuilt from the part before the selection, the upper-cased selection, and
        ' the part after it. For example, "hello world" with SelectionStart 6 and SelectionLength
        ' 5 becomes "hello " & "WORLD" & "" = "hello WORLD". With no selection the text is
        ' unchanged, but reassigning Text drops the selection.
        Me.txtTesto.Text = Me.txtTesto.Text.Substring(0, Me.txtTesto.SelectionStart) & _
                           Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart, Me.txtTesto.SelectionLength).ToUpper & _
                           Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart + Me.txtTesto.SelectionLength)
    End Sub

    Private Sub mnuMinuscole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMinuscole.Click
        Me.txtTesto.Text = Me.txtTesto.Text.Substring(0, Me.txtTesto.SelectionStart) & _
                           Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart, Me.txtTesto.SelectionLength).ToLower & _
                           Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart + Me.txtTesto.SelectionLength)
    End Sub

    Private Sub mnuInizialiMaiuscole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInizialiMaiuscole.Click
        ' ProperCase capitalises the first letter of each word and lowercases the rest, so a
        ' selected "hELLO wORLD" becomes "Hello World".
        Me.txtTesto.Text = Me.txtTesto.Text.Substring(0, Me.txtTesto.SelectionStart) & _
                           StrConv(Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart, Me.txtTesto.SelectionLength), VbStrConv.ProperCase) & _
                           Me.txtTesto.Text.Substring(Me.txtTesto.SelectionStart + Me.txtTesto.SelectionLength)
    End Sub

    Private Sub mnuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFont.Click
        Me.FontDialog1.AllowScriptChange = False
        Me.FontDialog1.AllowSimulations = False
        Me.FontDialog1.AllowVectorFonts = False
        Me.FontDialog1.AllowVerticalFonts = False
        Me.FontDialog1.FontMustExist = True
        Me.FontDialog1.ScriptsOnly = True
        Me.FontDialog1.ShowApply = True
        Me.FontDialog1.ShowColor = True
        Me.FontDialog1.ShowEffects = True
        Me.FontDialog1.ShowHelp = False
        '
        Me.FontDialog1.Font = Me.txtTesto.Font
        Me.FontDialog1.Color = Me.txtTesto.ForeColor
        Me.FontDialog1.ShowDialog()
        Me.txtTesto.Font = Me.FontDialog1.Font
        Me.txtTesto.ForeColor = Me.FontDialog1.Color
    End Sub

    Private Sub mnuCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyToClipboard.Click
        ' Clipboard.SetText rejects null or empty strings, so an empty box copies nothing.
        If Not String.IsNullOrEmpty(Me.txtTesto.Text) Then Clipboard.SetText(Me.txtTesto.Text)
    End Sub

    Private Sub ToolStrip_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        Me.ToolStripItemClicked(e.ClickedItem.Name)
    End Sub
    ''' <summary>
    ''' Matches the clicked item's Name against each button's Name at run time. Any toolbar item not
    ''' listed here does nothing.
    ''' </summary>
    Private Sub ToolStripItemClicked(ByVal clickedItemName As String)
        'toolStrip
        Select Case clickedItemName
            Case Me.btnSalva.Name
                Me.mnuSalva_Click(Me.mnuSalva, New System.EventArgs)
            Case Me.btnUndo.Name
                Me.mnuUndo_Click(Me.mnuUndo, New System.EventArgs)
            Case Me.btnMaiuscole.Name
                Me.mnuMaiuscole_Click(Me.mnuMaiuscole, New System.EventArgs)
            Case Me.btnMinuscole.Name
                Me.mnuMinuscole_Click(Me.mnuMinuscole, New System.EventArgs)
            Case Me.btnInizialiMaiuscole.Name
                Me.mnuInizialiMaiuscole_Click(Me.mnuInizialiMaiuscole, New System.EventArgs)
            Case Me.btnFont.Name
                Me.mnuFont_Click(Me.mnuFont, New System.EventArgs)
            Case Me.btnCopyToClipboard.Name
                Me.mnuCopyToClipboard_Click(Me.mnuCopyToClipboard, New System.EventArgs)
        End Select
    End Sub

#Region "funzioni di gestione impostazioni locali (layout)"
    Private Function LoadEditLayout(Optional ByVal key As String = "") As Boolean
        Dim confLocal As String
        ' Builds a per-user path from the form name and an optional key. For Name "frmEdit", key
        ' "" gives "frmEdit_Settings.xml" and key "A" gives "frmEdit_Settings_A.xml". IIf returns
        ' Object, hence the ToString.
        confLocal = Application.LocalUserAppDataPath & "\" & Me.Name & "_Settings" & IIf(key = "", "", "_" & key).ToString & ".xml"

        If editSetting.LoadEditSettings(confLocal) Then
            ' Nothing for an enum is 0 (Regular); each stored flag is then ORed in.
            Dim fStyle As FontStyle = Nothing
            If Me.editSetting.FontBold Then fStyle = fStyle Or FontStyle.Bold
            If Me.editSetting.FontItalic Then fStyle = fStyle Or FontStyle.Italic
            If Me.editSetting.FontUnderline Then fStyle = fStyle Or FontStyle.Underline
            If Me.editSetting.FontStrikeout Then fStyle = fStyle Or FontStyle.Strikeout

            Me.txtTesto.Font = New Font(Me.editSetting.FontName, Me.editSetting.FontSize, fStyle)
            ' Restores the integer written by ToArgb in SaveEditLayout, alpha included.
            Me.txtTesto.ForeColor = System.Drawing.Color.FromArgb(Me.editSetting.FontColor)
            Return True
        Else
            ' On failure the designer's font and colour stay in place.
            Return False
        End If

    End Function

    Private Sub SaveEditLayout(Optional ByVal key As String = "")
        Dim confLocal As String

        ' Must match the path formula in LoadEditLayout, or saved settings will never be found
        ' again.
        confLocal = Application.LocalUserAppDataPath & "\" & Me.Name & "_Settings" & IIf(key = "", "", "_" & key).ToString & ".xml"

        'carico dal controllo le settings
        Me.editSetting.FontName = Me.txtTesto.Font.Name
        Me.editSetting.FontSize = Me.txtTesto.Font.Size
        Me.editSetting.FontBold = Me.txtTesto.Font.Bold
        Me.editSetting.FontItalic = Me.txtTesto.Font.Italic
        Me.editSetting.FontUnderline = Me.txtTesto.Font.Underline
        Me.editSetting.FontStrikeout = Me.txtTesto.Font.Strikeout
        Me.editSetting.FontColor = Me.txtTesto.ForeColor.ToArgb

        ' salvo il file xml
        Me.editSetting.SaveEditSettings(confLocal)
    End Sub
#End Region
End Class
