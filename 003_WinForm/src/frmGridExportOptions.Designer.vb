<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridExportOptions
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
        Me.grpFormat = New System.Windows.Forms.GroupBox()
        Me.rdoHtml = New System.Windows.Forms.RadioButton()
        Me.rdoCsv = New System.Windows.Forms.RadioButton()
        Me.grpRows = New System.Windows.Forms.GroupBox()
        Me.rdoSelectedRows = New System.Windows.Forms.RadioButton()
        Me.rdoAllRows = New System.Windows.Forms.RadioButton()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpFormat.SuspendLayout()
        Me.grpRows.SuspendLayout()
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
        Me.txtTitle.Size = New System.Drawing.Size(302, 20)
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
        Me.lstFields.Size = New System.Drawing.Size(200, 180)
        Me.lstFields.TabIndex = 3
        '
        'grpFormat
        '
        Me.grpFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFormat.Controls.Add(Me.rdoHtml)
        Me.grpFormat.Controls.Add(Me.rdoCsv)
        Me.grpFormat.Location = New System.Drawing.Point(222, 56)
        Me.grpFormat.Name = "grpFormat"
        Me.grpFormat.Size = New System.Drawing.Size(150, 72)
        Me.grpFormat.TabIndex = 4
        Me.grpFormat.TabStop = False
        Me.grpFormat.Text = "Format"
        '
        'rdoCsv
        '
        Me.rdoCsv.AutoSize = True
        Me.rdoCsv.Checked = True
        Me.rdoCsv.Location = New System.Drawing.Point(12, 20)
        Me.rdoCsv.Name = "rdoCsv"
        Me.rdoCsv.Size = New System.Drawing.Size(46, 17)
        Me.rdoCsv.TabIndex = 0
        Me.rdoCsv.TabStop = True
        Me.rdoCsv.Text = "CSV"
        Me.rdoCsv.UseVisualStyleBackColor = True
        '
        'rdoHtml
        '
        Me.rdoHtml.AutoSize = True
        Me.rdoHtml.Location = New System.Drawing.Point(12, 44)
        Me.rdoHtml.Name = "rdoHtml"
        Me.rdoHtml.Size = New System.Drawing.Size(55, 17)
        Me.rdoHtml.TabIndex = 1
        Me.rdoHtml.Text = "HTML"
        Me.rdoHtml.UseVisualStyleBackColor = True
        '
        'grpRows
        '
        Me.grpRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRows.Controls.Add(Me.rdoSelectedRows)
        Me.grpRows.Controls.Add(Me.rdoAllRows)
        Me.grpRows.Location = New System.Drawing.Point(222, 136)
        Me.grpRows.Name = "grpRows"
        Me.grpRows.Size = New System.Drawing.Size(150, 72)
        Me.grpRows.TabIndex = 5
        Me.grpRows.TabStop = False
        Me.grpRows.Text = "Rows"
        '
        'rdoAllRows
        '
        Me.rdoAllRows.AutoSize = True
        Me.rdoAllRows.Checked = True
        Me.rdoAllRows.Location = New System.Drawing.Point(12, 20)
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
        Me.rdoSelectedRows.Location = New System.Drawing.Point(12, 44)
        Me.rdoSelectedRows.Name = "rdoSelectedRows"
        Me.rdoSelectedRows.Size = New System.Drawing.Size(67, 17)
        Me.rdoSelectedRows.TabIndex = 1
        Me.rdoSelectedRows.Text = "Selected"
        Me.rdoSelectedRows.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(216, 254)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(297, 254)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmGridExportOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 289)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.grpRows)
        Me.Controls.Add(Me.grpFormat)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.lblFields)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 328)
        Me.Name = "frmGridExportOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export"
        Me.grpFormat.ResumeLayout(False)
        Me.grpFormat.PerformLayout()
        Me.grpRows.ResumeLayout(False)
        Me.grpRows.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblFields As System.Windows.Forms.Label
    Friend WithEvents lstFields As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents rdoHtml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCsv As System.Windows.Forms.RadioButton
    Friend WithEvents grpRows As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSelectedRows As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAllRows As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
