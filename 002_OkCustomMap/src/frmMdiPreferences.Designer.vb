<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMdiPreferences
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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents grpBottom As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiPreferences))
        Me.grpBottom = New System.Windows.Forms.GroupBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlLogo = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmdAltMapImageDir = New System.Windows.Forms.Button
        Me.txtAltMapImageDir = New System.Windows.Forms.TextBox
        Me.Label79 = New System.Windows.Forms.Label
        Me.chkDisplayTipsOnStartup = New System.Windows.Forms.CheckBox
        Me.chkNewVersionOnStartup = New System.Windows.Forms.CheckBox
        Me.cboViewDecimalRad = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkAskBeforeExit = New System.Windows.Forms.CheckBox
        Me.cboLanguage = New System.Windows.Forms.ComboBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.cboViewDecimalAlt = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboViewDecimalSec = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboViewDecimalMin = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboViewDecimalDeg = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboViewDegree = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.grpBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBottom
        '
        resources.ApplyResources(Me.grpBottom, "grpBottom")
        Me.grpBottom.Controls.Add(Me.cmdOk)
        Me.grpBottom.Controls.Add(Me.cmdApply)
        Me.grpBottom.Controls.Add(Me.cmdCancel)
        Me.grpBottom.Name = "grpBottom"
        Me.grpBottom.TabStop = False
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdApply
        '
        resources.ApplyResources(Me.cmdApply, "cmdApply")
        Me.cmdApply.Name = "cmdApply"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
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
        'cmdAltMapImageDir
        '
        resources.ApplyResources(Me.cmdAltMapImageDir, "cmdAltMapImageDir")
        Me.cmdAltMapImageDir.Image = My.Resources.Immagini.combo
        Me.cmdAltMapImageDir.Name = "cmdAltMapImageDir"
        '
        'txtAltMapImageDir
        '
        resources.ApplyResources(Me.txtAltMapImageDir, "txtAltMapImageDir")
        Me.txtAltMapImageDir.Name = "txtAltMapImageDir"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'chkDisplayTipsOnStartup
        '
        resources.ApplyResources(Me.chkDisplayTipsOnStartup, "chkDisplayTipsOnStartup")
        Me.chkDisplayTipsOnStartup.Name = "chkDisplayTipsOnStartup"
        Me.chkDisplayTipsOnStartup.UseVisualStyleBackColor = True
        '
        'chkNewVersionOnStartup
        '
        resources.ApplyResources(Me.chkNewVersionOnStartup, "chkNewVersionOnStartup")
        Me.chkNewVersionOnStartup.Name = "chkNewVersionOnStartup"
        Me.chkNewVersionOnStartup.UseVisualStyleBackColor = True
        '
        'cboViewDecimalRad
        '
        Me.cboViewDecimalRad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDecimalRad, "cboViewDecimalRad")
        Me.cboViewDecimalRad.Name = "cboViewDecimalRad"
        Me.cboViewDecimalRad.Sorted = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkAskBeforeExit
        '
        resources.ApplyResources(Me.chkAskBeforeExit, "chkAskBeforeExit")
        Me.chkAskBeforeExit.Name = "chkAskBeforeExit"
        Me.chkAskBeforeExit.UseVisualStyleBackColor = True
        '
        'cboLanguage
        '
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLanguage, "cboLanguage")
        Me.cboLanguage.Name = "cboLanguage"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'cboViewDecimalAlt
        '
        Me.cboViewDecimalAlt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDecimalAlt, "cboViewDecimalAlt")
        Me.cboViewDecimalAlt.Name = "cboViewDecimalAlt"
        Me.cboViewDecimalAlt.Sorted = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboViewDecimalSec
        '
        Me.cboViewDecimalSec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDecimalSec, "cboViewDecimalSec")
        Me.cboViewDecimalSec.Name = "cboViewDecimalSec"
        Me.cboViewDecimalSec.Sorted = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboViewDecimalMin
        '
        Me.cboViewDecimalMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDecimalMin, "cboViewDecimalMin")
        Me.cboViewDecimalMin.Name = "cboViewDecimalMin"
        Me.cboViewDecimalMin.Sorted = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboViewDecimalDeg
        '
        Me.cboViewDecimalDeg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDecimalDeg, "cboViewDecimalDeg")
        Me.cboViewDecimalDeg.Name = "cboViewDecimalDeg"
        Me.cboViewDecimalDeg.Sorted = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboViewDegree
        '
        Me.cboViewDegree.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboViewDegree, "cboViewDegree")
        Me.cboViewDegree.Name = "cboViewDegree"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmMdiPreferences
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cmdAltMapImageDir)
        Me.Controls.Add(Me.txtAltMapImageDir)
        Me.Controls.Add(Me.Label79)
        Me.Controls.Add(Me.chkDisplayTipsOnStartup)
        Me.Controls.Add(Me.chkNewVersionOnStartup)
        Me.Controls.Add(Me.cboViewDecimalRad)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkAskBeforeExit)
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.Label50)
        Me.Controls.Add(Me.cboViewDecimalAlt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboViewDecimalSec)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboViewDecimalMin)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboViewDecimalDeg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboViewDegree)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmMdiPreferences"
        Me.ShowInTaskbar = False
        Me.grpBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents cmdAltMapImageDir As System.Windows.Forms.Button
    Friend WithEvents txtAltMapImageDir As System.Windows.Forms.TextBox
    Friend WithEvents chkDisplayTipsOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewVersionOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents cboViewDecimalRad As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkAskBeforeExit As System.Windows.Forms.CheckBox
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cboViewDecimalAlt As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboViewDecimalSec As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboViewDecimalMin As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboViewDecimalDeg As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboViewDegree As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
End Class
