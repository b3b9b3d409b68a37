<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMdiHelpTips
    Inherits WinForm.FormPlus

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiHelpTips))
        Me.grpBottom = New System.Windows.Forms.GroupBox()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.chkTipsOnStartup = New System.Windows.Forms.CheckBox()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.lblRegistered = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.txtTip = New System.Windows.Forms.TextBox()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.pnlLogo = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.grpBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBottom
        '
        resources.ApplyResources(Me.grpBottom, "grpBottom")
        Me.grpBottom.Controls.Add(Me.cmdPrevious)
        Me.grpBottom.Controls.Add(Me.chkTipsOnStartup)
        Me.grpBottom.Controls.Add(Me.cmdNext)
        Me.grpBottom.Controls.Add(Me.lblRegistered)
        Me.grpBottom.Controls.Add(Me.cmdClose)
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'cmdPrevious
        '
        resources.ApplyResources(Me.cmdPrevious, "cmdPrevious")
        Me.cmdPrevious.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevious.ForeColor = System.Drawing.Color.Black
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'chkTipsOnStartup
        '
        resources.ApplyResources(Me.chkTipsOnStartup, "chkTipsOnStartup")
        Me.chkTipsOnStartup.Checked = True
        Me.chkTipsOnStartup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTipsOnStartup.Name = "chkTipsOnStartup"
        Me.chkTipsOnStartup.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        resources.ApplyResources(Me.cmdNext, "cmdNext")
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.ForeColor = System.Drawing.Color.Black
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'lblRegistered
        '
        resources.ApplyResources(Me.lblRegistered, "lblRegistered")
        Me.lblRegistered.ForeColor = System.Drawing.Color.Black
        Me.lblRegistered.Name = "lblRegistered"
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.ForeColor = System.Drawing.Color.Black
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'txtTip
        '
        resources.ApplyResources(Me.txtTip, "txtTip")
        Me.txtTip.BackColor = System.Drawing.Color.White
        Me.txtTip.Name = "txtTip"
        Me.txtTip.ReadOnly = True
        '
        'pnlTop
        '
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BackgroundImage = My.Resources.Immagini.sfondo
        Me.pnlTop.Controls.Add(Me.pnlLogo)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Name = "pnlTop"
        '
        'pnlLogo
        '
        resources.ApplyResources(Me.pnlLogo, "pnlLogo")
        Me.pnlLogo.BackgroundImage = My.Resources.Immagini.logo
        Me.pnlLogo.Name = "pnlLogo"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Blue
        Me.lblTitle.Name = "lblTitle"
        '
        'frmMdiHelpTips
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.txtTip)
        Me.Controls.Add(Me.grpBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "frmMdiHelpTips"
        Me.ShowInTaskbar = False
        Me.grpBottom.ResumeLayout(False)
        Me.grpBottom.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents grpBottom As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents txtTip As System.Windows.Forms.TextBox
    Friend WithEvents chkTipsOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents lblRegistered As System.Windows.Forms.Label
End Class
