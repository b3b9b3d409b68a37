<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMdiHelpAbout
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiHelpAbout))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblVersione = New System.Windows.Forms.Label()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.pnlLogo = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.grpBottom = New System.Windows.Forms.GroupBox()
        Me.cmdSysInfo = New System.Windows.Forms.Button()
        Me.lblRegistered = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblMail = New System.Windows.Forms.LinkLabel()
        Me.lblFreeImage = New System.Windows.Forms.Label()
        Me.lblWeb = New System.Windows.Forms.LinkLabel()
        Me.pnlTop.SuspendLayout()
        Me.grpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'lblVersione
        '
        Me.lblVersione.BackColor = System.Drawing.Color.Transparent
        Me.lblVersione.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVersione, "lblVersione")
        Me.lblVersione.Name = "lblVersione"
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
        'grpBottom
        '
        resources.ApplyResources(Me.grpBottom, "grpBottom")
        Me.grpBottom.Controls.Add(Me.cmdSysInfo)
        Me.grpBottom.Controls.Add(Me.lblRegistered)
        Me.grpBottom.Controls.Add(Me.cmdClose)
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'cmdSysInfo
        '
        resources.ApplyResources(Me.cmdSysInfo, "cmdSysInfo")
        Me.cmdSysInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSysInfo.ForeColor = System.Drawing.Color.Black
        Me.cmdSysInfo.Name = "cmdSysInfo"
        Me.cmdSysInfo.UseVisualStyleBackColor = True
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
        'lblMail
        '
        Me.lblMail.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblMail, "lblMail")
        Me.lblMail.Name = "lblMail"
        Me.lblMail.TabStop = True
        '
        'lblFreeImage
        '
        resources.ApplyResources(Me.lblFreeImage, "lblFreeImage")
        Me.lblFreeImage.Name = "lblFreeImage"
        '
        'lblWeb
        '
        Me.lblWeb.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblWeb, "lblWeb")
        Me.lblWeb.Name = "lblWeb"
        Me.lblWeb.TabStop = True
        '
        'frmMdiHelpAbout
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lblWeb)
        Me.Controls.Add(Me.lblFreeImage)
        Me.Controls.Add(Me.lblMail)
        Me.Controls.Add(Me.grpBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblVersione)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmMdiHelpAbout"
        Me.ShowInTaskbar = False
        Me.pnlTop.ResumeLayout(False)
        Me.grpBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblVersione As Label
    Friend WithEvents pnlTop As Panel
    Friend WithEvents pnlLogo As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents grpBottom As GroupBox
    Friend WithEvents cmdClose As Button
    Friend WithEvents lblRegistered As Label
    Friend WithEvents lblFreeImage As Label
    Friend WithEvents cmdSysInfo As Button
    Friend WithEvents lblWeb As LinkLabel
    Friend WithEvents lblMail As LinkLabel
End Class
