<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridPrintOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblFields = New System.Windows.Forms.Label()
        Me.lstFields = New System.Windows.Forms.CheckedListBox()
        Me.grpRows = New System.Windows.Forms.GroupBox()
        Me.rdoSelectedRows = New System.Windows.Forms.RadioButton()
        Me.rdoAllRows = New System.Windows.Forms.RadioButton()
        Me.chkFitToPageWidth = New System.Windows.Forms.CheckBox()
        Me.chkPrintDateTime = New System.Windows.Forms.CheckBox()
        Me.chkPrintPageNumbers = New System.Windows.Forms.CheckBox()
        Me.grpOrientation = New System.Windows.Forms.GroupBox()
        Me.rdoLandscape = New System.Windows.Forms.RadioButton()
        Me.rdoPortrait = New System.Windows.Forms.RadioButton()
        Me.btnPrinter = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpRows.SuspendLayout()
        Me.grpOrientation.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(27, 13)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Title"
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(70, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(318, 20)
        Me.txtTitle.TabIndex = 1
        '
        'lblFields
        '
        Me.lblFields.AutoSize = True
        Me.lblFields.Location = New System.Drawing.Point(12, 44)
        Me.lblFields.Name = "lblFields"
        Me.lblFields.Size = New System.Drawing.Size(47, 13)
        Me.lblFields.TabIndex = 2
        Me.lblFields.Text = "Columns"
        '
        'lstFields
        '
        Me.lstFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFields.CheckOnClick = True
        Me.lstFields.FormattingEnabled = True
        Me.lstFields.IntegralHeight = False
        Me.lstFields.Location = New System.Drawing.Point(12, 62)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(204, 237)
        Me.lstFields.TabIndex = 3
        '
        'grpRows
        '
        Me.grpRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRows.Controls.Add(Me.rdoSelectedRows)
        Me.grpRows.Controls.Add(Me.rdoAllRows)
        Me.grpRows.Location = New System.Drawing.Point(226, 56)
        Me.grpRows.Name = "grpRows"
        Me.grpRows.Size = New System.Drawing.Size(162, 68)
        Me.grpRows.TabIndex = 4
        Me.grpRows.TabStop = False
        Me.grpRows.Text = "Rows"
        '
        'rdoAllRows
        '
        Me.rdoAllRows.AutoSize = True
        Me.rdoAllRows.Checked = True
        Me.rdoAllRows.Location = New System.Drawing.Point(12, 19)
        Me.rdoAllRows.Name = "rdoAllRows"
        Me.rdoAllRows.Size = New System.Drawing.Size(36, 17)
        Me.rdoAllRows.TabIndex = 0
        Me.rdoAllRows.TabStop = True
        Me.rdoAllRows.Text = "All"
        Me.rdoAllRows.UseVisualStyleBackColor = True
        '
        'rdoSelectedRows
        '
        Me.rdoSelectedRows.AutoSize = True
        Me.rdoSelectedRows.Location = New System.Drawing.Point(12, 42)
        Me.rdoSelectedRows.Name = "rdoSelectedRows"
        Me.rdoSelectedRows.Size = New System.Drawing.Size(67, 17)
        Me.rdoSelectedRows.TabIndex = 1
        Me.rdoSelectedRows.Text = "Selected"
        Me.rdoSelectedRows.UseVisualStyleBackColor = True
        '
        'chkFitToPageWidth
        '
        Me.chkFitToPageWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFitToPageWidth.AutoSize = True
        Me.chkFitToPageWidth.Checked = True
        Me.chkFitToPageWidth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFitToPageWidth.Location = New System.Drawing.Point(232, 132)
        Me.chkFitToPageWidth.Name = "chkFitToPageWidth"
        Me.chkFitToPageWidth.Size = New System.Drawing.Size(105, 17)
        Me.chkFitToPageWidth.TabIndex = 5
        Me.chkFitToPageWidth.Text = "Fit to page width"
        Me.chkFitToPageWidth.UseVisualStyleBackColor = True
        '
        'chkPrintDateTime
        '
        Me.chkPrintDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPrintDateTime.AutoSize = True
        Me.chkPrintDateTime.Checked = True
        Me.chkPrintDateTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintDateTime.Location = New System.Drawing.Point(232, 155)
        Me.chkPrintDateTime.Name = "chkPrintDateTime"
        Me.chkPrintDateTime.Size = New System.Drawing.Size(112, 17)
        Me.chkPrintDateTime.TabIndex = 6
        Me.chkPrintDateTime.Text = "Print date and time"
        Me.chkPrintDateTime.UseVisualStyleBackColor = True
        '
        'chkPrintPageNumbers
        '
        Me.chkPrintPageNumbers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPrintPageNumbers.AutoSize = True
        Me.chkPrintPageNumbers.Checked = True
        Me.chkPrintPageNumbers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintPageNumbers.Location = New System.Drawing.Point(232, 178)
        Me.chkPrintPageNumbers.Name = "chkPrintPageNumbers"
        Me.chkPrintPageNumbers.Size = New System.Drawing.Size(117, 17)
        Me.chkPrintPageNumbers.TabIndex = 7
        Me.chkPrintPageNumbers.Text = "Print page numbers"
        Me.chkPrintPageNumbers.UseVisualStyleBackColor = True
        '
        'grpOrientation
        '
        Me.grpOrientation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOrientation.Controls.Add(Me.rdoLandscape)
        Me.grpOrientation.Controls.Add(Me.rdoPortrait)
        Me.grpOrientation.Location = New System.Drawing.Point(226, 202)
        Me.grpOrientation.Name = "grpOrientation"
        Me.grpOrientation.Size = New System.Drawing.Size(162, 68)
        Me.grpOrientation.TabIndex = 8
        Me.grpOrientation.TabStop = False
        Me.grpOrientation.Text = "Orientation"
        '
        'rdoPortrait
        '
        Me.rdoPortrait.AutoSize = True
        Me.rdoPortrait.Checked = True
        Me.rdoPortrait.Location = New System.Drawing.Point(12, 19)
        Me.rdoPortrait.Name = "rdoPortrait"
        Me.rdoPortrait.Size = New System.Drawing.Size(58, 17)
        Me.rdoPortrait.TabIndex = 0
        Me.rdoPortrait.TabStop = True
        Me.rdoPortrait.Text = "Portrait"
        Me.rdoPortrait.UseVisualStyleBackColor = True
        '
        'rdoLandscape
        '
        Me.rdoLandscape.AutoSize = True
        Me.rdoLandscape.Location = New System.Drawing.Point(12, 42)
        Me.rdoLandscape.Name = "rdoLandscape"
        Me.rdoLandscape.Size = New System.Drawing.Size(78, 17)
        Me.rdoLandscape.TabIndex = 1
        Me.rdoLandscape.Text = "Landscape"
        Me.rdoLandscape.UseVisualStyleBackColor = True
        '
        'btnPrinter
        '
        Me.btnPrinter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrinter.Location = New System.Drawing.Point(226, 276)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(162, 23)
        Me.btnPrinter.TabIndex = 9
        Me.btnPrinter.Text = "Printer..."
        Me.btnPrinter.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(232, 309)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(313, 309)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmGridPrintOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 344)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnPrinter)
        Me.Controls.Add(Me.grpOrientation)
        Me.Controls.Add(Me.chkPrintPageNumbers)
        Me.Controls.Add(Me.chkPrintDateTime)
        Me.Controls.Add(Me.chkFitToPageWidth)
        Me.Controls.Add(Me.grpRows)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.lblFields)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(416, 383)
        Me.Name = "frmGridPrintOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.grpRows.ResumeLayout(False)
        Me.grpRows.PerformLayout()
        Me.grpOrientation.ResumeLayout(False)
        Me.grpOrientation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblFields As System.Windows.Forms.Label
    Friend WithEvents lstFields As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpRows As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSelectedRows As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAllRows As System.Windows.Forms.RadioButton
    Friend WithEvents chkFitToPageWidth As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintDateTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintPageNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents grpOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents btnPrinter As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
