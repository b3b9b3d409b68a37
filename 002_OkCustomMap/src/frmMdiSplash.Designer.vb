<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMdiSplash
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
    Friend WithEvents lblVersione As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents grpBottom As System.Windows.Forms.GroupBox
    Friend WithEvents lblBy1 As System.Windows.Forms.Label
    Friend WithEvents lblBy2 As System.Windows.Forms.Label
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents lblLoadingWhat As System.Windows.Forms.Label

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiSplash))
        Me.lblBy1 = New System.Windows.Forms.Label
        Me.lblBy2 = New System.Windows.Forms.Label
        Me.lblVers = New System.Windows.Forms.Label
        Me.lblVersione = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlLogo = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.grpBottom = New System.Windows.Forms.GroupBox
        Me.lblLoadingWhat = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.grpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBy1
        '
        Me.lblBy1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblBy1, "lblBy1")
        Me.lblBy1.Name = "lblBy1"
        '
        'lblBy2
        '
        Me.lblBy2.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblBy2, "lblBy2")
        Me.lblBy2.Name = "lblBy2"
        '
        'lblVers
        '
        Me.lblVers.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblVers, "lblVers")
        Me.lblVers.Name = "lblVers"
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
        Me.grpBottom.Controls.Add(Me.lblLoadingWhat)
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'lblLoadingWhat
        '
        resources.ApplyResources(Me.lblLoadingWhat, "lblLoadingWhat")
        Me.lblLoadingWhat.Name = "lblLoadingWhat"
        '
        'frmMdiSplash
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblVersione)
        Me.Controls.Add(Me.lblVers)
        Me.Controls.Add(Me.lblBy2)
        Me.Controls.Add(Me.lblBy1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMdiSplash"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.pnlTop.ResumeLayout(False)
        Me.grpBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
