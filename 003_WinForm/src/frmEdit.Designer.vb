<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEdit
    Inherits FormPlus

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New WinForm.ToolStripPlus(Me.components)
        Me.btnSalva = New System.Windows.Forms.ToolStripButton()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMaiuscole = New System.Windows.Forms.ToolStripButton()
        Me.btnMinuscole = New System.Windows.Forms.ToolStripButton()
        Me.btnInizialiMaiuscole = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFont = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyToClipboard = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New WinForm.MenuStripPlus()
        Me.mnuFunzioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMaiuscole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMinuscole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInizialiMaiuscole = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtTesto = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSalva, Me.btnUndo, Me.ToolStripSeparator1, Me.btnMaiuscole, Me.btnMinuscole, Me.btnInizialiMaiuscole, Me.ToolStripSeparator2, Me.btnFont, Me.btnCopyToClipboard})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.HelpProvider1.SetShowHelp(Me.ToolStrip1, CType(resources.GetObject("ToolStrip1.ShowHelp"), Boolean))
        '
        'btnSalva
        '
        Me.btnSalva.Image = My.Resources.Resources.salva
        resources.ApplyResources(Me.btnSalva, "btnSalva")
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Tag = ""
        '
        'btnUndo
        '
        Me.btnUndo.Image = My.Resources.Resources.undo
        resources.ApplyResources(Me.btnUndo, "btnUndo")
        Me.btnUndo.Name = "btnUndo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnMaiuscole
        '
        Me.btnMaiuscole.Image = My.Resources.Resources.maiusc
        resources.ApplyResources(Me.btnMaiuscole, "btnMaiuscole")
        Me.btnMaiuscole.Name = "btnMaiuscole"
        '
        'btnMinuscole
        '
        Me.btnMinuscole.Image = My.Resources.Resources.minusc
        resources.ApplyResources(Me.btnMinuscole, "btnMinuscole")
        Me.btnMinuscole.Name = "btnMinuscole"
        '
        'btnInizialiMaiuscole
        '
        Me.btnInizialiMaiuscole.Image = My.Resources.Resources.initcap
        resources.ApplyResources(Me.btnInizialiMaiuscole, "btnInizialiMaiuscole")
        Me.btnInizialiMaiuscole.Name = "btnInizialiMaiuscole"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnFont
        '
        Me.btnFont.Image = My.Resources.Resources.font
        resources.ApplyResources(Me.btnFont, "btnFont")
        Me.btnFont.Name = "btnFont"
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.Image = My.Resources.Resources.copyToClipboard
        resources.ApplyResources(Me.btnCopyToClipboard, "btnCopyToClipboard")
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFunzioni})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.HelpProvider1.SetShowHelp(Me.MenuStrip1, CType(resources.GetObject("MenuStrip1.ShowHelp"), Boolean))
        '
        'mnuFunzioni
        '
        Me.mnuFunzioni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSalva, Me.mnuUndo, Me.ToolStripMenuItem, Me.mnuMaiuscole, Me.mnuMinuscole, Me.mnuInizialiMaiuscole, Me.ToolStripSeparator3, Me.mnuFont, Me.mnuCopyToClipboard})
        Me.mnuFunzioni.Name = "mnuFunzioni"
        resources.ApplyResources(Me.mnuFunzioni, "mnuFunzioni")
        '
        'mnuSalva
        '
        Me.mnuSalva.Image = My.Resources.Resources.salva
        resources.ApplyResources(Me.mnuSalva, "mnuSalva")
        Me.mnuSalva.Name = "mnuSalva"
        '
        'mnuUndo
        '
        Me.mnuUndo.Image = My.Resources.Resources.undo
        resources.ApplyResources(Me.mnuUndo, "mnuUndo")
        Me.mnuUndo.Name = "mnuUndo"
        '
        'ToolStripMenuItem
        '
        Me.ToolStripMenuItem.Name = "ToolStripMenuItem"
        resources.ApplyResources(Me.ToolStripMenuItem, "ToolStripMenuItem")
        '
        'mnuMaiuscole
        '
        Me.mnuMaiuscole.Image = My.Resources.Resources.maiusc
        resources.ApplyResources(Me.mnuMaiuscole, "mnuMaiuscole")
        Me.mnuMaiuscole.Name = "mnuMaiuscole"
        '
        'mnuMinuscole
        '
        Me.mnuMinuscole.Image = My.Resources.Resources.minusc
        resources.ApplyResources(Me.mnuMinuscole, "mnuMinuscole")
        Me.mnuMinuscole.Name = "mnuMinuscole"
        '
        'mnuInizialiMaiuscole
        '
        Me.mnuInizialiMaiuscole.Image = My.Resources.Resources.initcap
        resources.ApplyResources(Me.mnuInizialiMaiuscole, "mnuInizialiMaiuscole")
        Me.mnuInizialiMaiuscole.Name = "mnuInizialiMaiuscole"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuFont
        '
        Me.mnuFont.Image = My.Resources.Resources.font
        resources.ApplyResources(Me.mnuFont, "mnuFont")
        Me.mnuFont.Name = "mnuFont"
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Image = My.Resources.Resources.copyToClipboard
        resources.ApplyResources(Me.mnuCopyToClipboard, "mnuCopyToClipboard")
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        '
        'txtTesto
        '
        resources.ApplyResources(Me.txtTesto, "txtTesto")
        Me.txtTesto.Name = "txtTesto"
        Me.HelpProvider1.SetShowHelp(Me.txtTesto, CType(resources.GetObject("txtTesto.ShowHelp"), Boolean))
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmEdit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtTesto)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmEdit"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip1 As WinForm.ToolStripPlus
    Friend WithEvents btnSalva As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MenuStrip1 As WinForm.MenuStripPlus
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFunzioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtTesto As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMaiuscole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMinuscole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInizialiMaiuscole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnMaiuscole As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMinuscole As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInizialiMaiuscole As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopyToClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents btnFont As System.Windows.Forms.ToolStripButton

End Class
