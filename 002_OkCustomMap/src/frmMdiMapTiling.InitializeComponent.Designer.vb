Partial Class frmMdiMapTiling
    Inherits WinForm.FormPlus

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiMapTiling))
        Me.picImage = New WinForm.PictureBoxPlus()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.numKmlDrawOrder = New System.Windows.Forms.NumericUpDown()
        Me.numKmlTransparency = New System.Windows.Forms.NumericUpDown()
        Me.numJpegQuality = New System.Windows.Forms.NumericUpDown()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.trkHeight = New System.Windows.Forms.TrackBar()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.trkWidth = New System.Windows.Forms.TrackBar()
        Me.trkImgScale = New System.Windows.Forms.TrackBar()
        Me.lisTiles = New System.Windows.Forms.ListView()
        Me.colTiles = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboResizeFilter = New System.Windows.Forms.ComboBox()
        Me.lblTilesNumHeight = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblImgScale = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.proGenerate = New System.Windows.Forms.ProgressBar()
        Me.lblTilesNumWidth = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New WinForm.MenuStripPlus()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomInc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomDec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomSep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZoomFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewTiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnselectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptimize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGenerate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnLoadMap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnZoomInc = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomDec = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomFit = New System.Windows.Forms.ToolStripButton()
        Me.btnZoom100 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnViewTiles = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnUnselectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnOptimize = New System.Windows.Forms.ToolStripButton()
        Me.btnGenerate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPreferences = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.picImageInfo = New WinForm.PictureBoxPlus()
        Me.tabStatusbar = New System.Windows.Forms.TabControl()
        Me.tbpCursor = New System.Windows.Forms.TabPage()
        Me.StatusStripCursor = New System.Windows.Forms.StatusStrip()
        Me.stsLblDimens = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblMouseX = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblMouseY = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblDatum = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblZone = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblLon = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblLat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblEast = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblNorth = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblElevation = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tbpMap = New System.Windows.Forms.TabPage()
        Me.StatusStripMap = New System.Windows.Forms.StatusStrip()
        Me.stsLblDimens1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblDatum1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblProj = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblCenterLon = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblCenterLat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLblZoomScale = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tbpClose = New System.Windows.Forms.TabPage()
        Me.pnlStatusbar = New System.Windows.Forms.Panel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numKmlDrawOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numKmlTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJpegQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkImgScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picImageInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStatusbar.SuspendLayout()
        Me.tbpCursor.SuspendLayout()
        Me.StatusStripCursor.SuspendLayout()
        Me.tbpMap.SuspendLayout()
        Me.StatusStripMap.SuspendLayout()
        Me.pnlStatusbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'picImage
        '
        resources.ApplyResources(Me.picImage, "picImage")
        Me.picImage.Name = "picImage"
        Me.picImage.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.HelpProvider1.SetShowHelp(Me.picImage, CType(resources.GetObject("picImage.ShowHelp"), Boolean))
        Me.picImage.TabStop = False
        Me.picImage.ZoomFactor = 1.0R
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.Yellow
        Me.ToolTip1.IsBalloon = True
        '
        'numKmlDrawOrder
        '
        resources.ApplyResources(Me.numKmlDrawOrder, "numKmlDrawOrder")
        Me.numKmlDrawOrder.Name = "numKmlDrawOrder"
        Me.HelpProvider1.SetShowHelp(Me.numKmlDrawOrder, CType(resources.GetObject("numKmlDrawOrder.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.numKmlDrawOrder, resources.GetString("numKmlDrawOrder.ToolTip"))
        Me.numKmlDrawOrder.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numKmlTransparency
        '
        resources.ApplyResources(Me.numKmlTransparency, "numKmlTransparency")
        Me.numKmlTransparency.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numKmlTransparency.Name = "numKmlTransparency"
        Me.HelpProvider1.SetShowHelp(Me.numKmlTransparency, CType(resources.GetObject("numKmlTransparency.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.numKmlTransparency, resources.GetString("numKmlTransparency.ToolTip"))
        Me.numKmlTransparency.Value = New Decimal(New Integer() {128, 0, 0, 0})
        '
        'numJpegQuality
        '
        resources.ApplyResources(Me.numJpegQuality, "numJpegQuality")
        Me.numJpegQuality.Name = "numJpegQuality"
        Me.HelpProvider1.SetShowHelp(Me.numJpegQuality, CType(resources.GetObject("numJpegQuality.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.numJpegQuality, resources.GetString("numJpegQuality.ToolTip"))
        Me.numJpegQuality.Value = New Decimal(New Integer() {75, 0, 0, 0})
        '
        'txtHeight
        '
        resources.ApplyResources(Me.txtHeight, "txtHeight")
        Me.txtHeight.Name = "txtHeight"
        Me.HelpProvider1.SetShowHelp(Me.txtHeight, CType(resources.GetObject("txtHeight.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.txtHeight, resources.GetString("txtHeight.ToolTip"))
        '
        'trkHeight
        '
        resources.ApplyResources(Me.trkHeight, "trkHeight")
        Me.trkHeight.Maximum = 32
        Me.trkHeight.Minimum = 1
        Me.trkHeight.Name = "trkHeight"
        Me.HelpProvider1.SetShowHelp(Me.trkHeight, CType(resources.GetObject("trkHeight.ShowHelp"), Boolean))
        Me.trkHeight.TickFrequency = 2
        Me.ToolTip1.SetToolTip(Me.trkHeight, resources.GetString("trkHeight.ToolTip"))
        Me.trkHeight.Value = 1
        '
        'txtWidth
        '
        resources.ApplyResources(Me.txtWidth, "txtWidth")
        Me.txtWidth.Name = "txtWidth"
        Me.HelpProvider1.SetShowHelp(Me.txtWidth, CType(resources.GetObject("txtWidth.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.txtWidth, resources.GetString("txtWidth.ToolTip"))
        '
        'trkWidth
        '
        resources.ApplyResources(Me.trkWidth, "trkWidth")
        Me.trkWidth.Maximum = 32
        Me.trkWidth.Minimum = 1
        Me.trkWidth.Name = "trkWidth"
        Me.HelpProvider1.SetShowHelp(Me.trkWidth, CType(resources.GetObject("trkWidth.ShowHelp"), Boolean))
        Me.trkWidth.TickFrequency = 2
        Me.ToolTip1.SetToolTip(Me.trkWidth, resources.GetString("trkWidth.ToolTip"))
        Me.trkWidth.Value = 1
        '
        'trkImgScale
        '
        resources.ApplyResources(Me.trkImgScale, "trkImgScale")
        Me.trkImgScale.Maximum = 100
        Me.trkImgScale.Minimum = 1
        Me.trkImgScale.Name = "trkImgScale"
        Me.HelpProvider1.SetShowHelp(Me.trkImgScale, CType(resources.GetObject("trkImgScale.ShowHelp"), Boolean))
        Me.trkImgScale.TickFrequency = 5
        Me.ToolTip1.SetToolTip(Me.trkImgScale, resources.GetString("trkImgScale.ToolTip"))
        Me.trkImgScale.Value = 100
        '
        'lisTiles
        '
        resources.ApplyResources(Me.lisTiles, "lisTiles")
        Me.lisTiles.CheckBoxes = True
        Me.lisTiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTiles})
        Me.lisTiles.Name = "lisTiles"
        Me.HelpProvider1.SetShowHelp(Me.lisTiles, CType(resources.GetObject("lisTiles.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lisTiles, resources.GetString("lisTiles.ToolTip"))
        Me.lisTiles.UseCompatibleStateImageBehavior = False
        Me.lisTiles.View = System.Windows.Forms.View.Details
        '
        'colTiles
        '
        resources.ApplyResources(Me.colTiles, "colTiles")
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.ForeColor = System.Drawing.Color.Red
        Me.cmdCancel.Name = "cmdCancel"
        Me.HelpProvider1.SetShowHelp(Me.cmdCancel, CType(resources.GetObject("cmdCancel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cmdCancel, resources.GetString("cmdCancel.ToolTip"))
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cboResizeFilter
        '
        Me.cboResizeFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResizeFilter.FormattingEnabled = True
        Me.cboResizeFilter.Items.AddRange(New Object() {resources.GetString("cboResizeFilter.Items"), resources.GetString("cboResizeFilter.Items1"), resources.GetString("cboResizeFilter.Items2"), resources.GetString("cboResizeFilter.Items3"), resources.GetString("cboResizeFilter.Items4"), resources.GetString("cboResizeFilter.Items5")})
        resources.ApplyResources(Me.cboResizeFilter, "cboResizeFilter")
        Me.cboResizeFilter.Name = "cboResizeFilter"
        Me.HelpProvider1.SetShowHelp(Me.cboResizeFilter, CType(resources.GetObject("cboResizeFilter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboResizeFilter, resources.GetString("cboResizeFilter.ToolTip"))
        '
        'lblTilesNumHeight
        '
        resources.ApplyResources(Me.lblTilesNumHeight, "lblTilesNumHeight")
        Me.lblTilesNumHeight.Name = "lblTilesNumHeight"
        Me.HelpProvider1.SetShowHelp(Me.lblTilesNumHeight, CType(resources.GetObject("lblTilesNumHeight.ShowHelp"), Boolean))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        '
        'pnlControls
        '
        resources.ApplyResources(Me.pnlControls, "pnlControls")
        Me.pnlControls.Controls.Add(Me.Label3)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.lblImgScale)
        Me.pnlControls.Controls.Add(Me.Label7)
        Me.pnlControls.Controls.Add(Me.lisTiles)
        Me.pnlControls.Controls.Add(Me.proGenerate)
        Me.pnlControls.Controls.Add(Me.Label2)
        Me.pnlControls.Controls.Add(Me.lblTilesNumHeight)
        Me.pnlControls.Controls.Add(Me.txtHeight)
        Me.pnlControls.Controls.Add(Me.trkHeight)
        Me.pnlControls.Controls.Add(Me.txtWidth)
        Me.pnlControls.Controls.Add(Me.lblTilesNumWidth)
        Me.pnlControls.Controls.Add(Me.Label1)
        Me.pnlControls.Controls.Add(Me.trkWidth)
        Me.pnlControls.Controls.Add(Me.trkImgScale)
        Me.pnlControls.Name = "pnlControls"
        Me.HelpProvider1.SetShowHelp(Me.pnlControls, CType(resources.GetObject("pnlControls.ShowHelp"), Boolean))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        '
        'lblImgScale
        '
        resources.ApplyResources(Me.lblImgScale, "lblImgScale")
        Me.lblImgScale.Name = "lblImgScale"
        Me.HelpProvider1.SetShowHelp(Me.lblImgScale, CType(resources.GetObject("lblImgScale.ShowHelp"), Boolean))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        Me.HelpProvider1.SetShowHelp(Me.Label7, CType(resources.GetObject("Label7.ShowHelp"), Boolean))
        '
        'proGenerate
        '
        resources.ApplyResources(Me.proGenerate, "proGenerate")
        Me.proGenerate.Name = "proGenerate"
        Me.HelpProvider1.SetShowHelp(Me.proGenerate, CType(resources.GetObject("proGenerate.ShowHelp"), Boolean))
        '
        'lblTilesNumWidth
        '
        resources.ApplyResources(Me.lblTilesNumWidth, "lblTilesNumWidth")
        Me.lblTilesNumWidth.Name = "lblTilesNumWidth"
        Me.HelpProvider1.SetShowHelp(Me.lblTilesNumWidth, CType(resources.GetObject("lblTilesNumWidth.ShowHelp"), Boolean))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        Me.HelpProvider1.SetShowHelp(Me.Label9, CType(resources.GetObject("Label9.ShowHelp"), Boolean))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        Me.HelpProvider1.SetShowHelp(Me.Label6, CType(resources.GetObject("Label6.ShowHelp"), Boolean))
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.HelpProvider1.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuZoom, Me.mnuView, Me.mnuOutput, Me.mnuOptions, Me.mnuHelp})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.HelpProvider1.SetShowHelp(Me.MenuStrip1, CType(resources.GetObject("MenuStrip1.ShowHelp"), Boolean))
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadMap, Me.mnuFileSep0, Me.mnuExit})
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuLoadMap
        '
        Me.mnuLoadMap.Image = My.Resources.toolButtons.LoadMap
        resources.ApplyResources(Me.mnuLoadMap, "mnuLoadMap")
        Me.mnuLoadMap.Name = "mnuLoadMap"
        '
        'mnuFileSep0
        '
        Me.mnuFileSep0.Name = "mnuFileSep0"
        resources.ApplyResources(Me.mnuFileSep0, "mnuFileSep0")
        '
        'mnuExit
        '
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        Me.mnuExit.Name = "mnuExit"
        '
        'mnuZoom
        '
        Me.mnuZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomInc, Me.mnuZoomDec, Me.mnuZoomSep0, Me.mnuZoomFit, Me.mnuZoom100})
        resources.ApplyResources(Me.mnuZoom, "mnuZoom")
        Me.mnuZoom.Name = "mnuZoom"
        '
        'mnuZoomInc
        '
        Me.mnuZoomInc.Image = My.Resources.toolButtons.ZoomPlus
        resources.ApplyResources(Me.mnuZoomInc, "mnuZoomInc")
        Me.mnuZoomInc.Name = "mnuZoomInc"
        '
        'mnuZoomDec
        '
        Me.mnuZoomDec.Image = My.Resources.toolButtons.ZoomMinus
        resources.ApplyResources(Me.mnuZoomDec, "mnuZoomDec")
        Me.mnuZoomDec.Name = "mnuZoomDec"
        '
        'mnuZoomSep0
        '
        Me.mnuZoomSep0.Name = "mnuZoomSep0"
        resources.ApplyResources(Me.mnuZoomSep0, "mnuZoomSep0")
        '
        'mnuZoomFit
        '
        Me.mnuZoomFit.Image = My.Resources.toolButtons.ZoomFit
        resources.ApplyResources(Me.mnuZoomFit, "mnuZoomFit")
        Me.mnuZoomFit.Name = "mnuZoomFit"
        '
        'mnuZoom100
        '
        Me.mnuZoom100.Image = My.Resources.toolButtons.Zoom100
        resources.ApplyResources(Me.mnuZoom100, "mnuZoom100")
        Me.mnuZoom100.Name = "mnuZoom100"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewTiles})
        resources.ApplyResources(Me.mnuView, "mnuView")
        Me.mnuView.Name = "mnuView"
        '
        'mnuViewTiles
        '
        Me.mnuViewTiles.Checked = True
        Me.mnuViewTiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewTiles.Image = My.Resources.toolButtons.VisTilies
        resources.ApplyResources(Me.mnuViewTiles, "mnuViewTiles")
        Me.mnuViewTiles.Name = "mnuViewTiles"
        '
        'mnuOutput
        '
        Me.mnuOutput.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.mnuUnselectAll, Me.ToolStripMenuItem2, Me.mnuOptimize, Me.mnuGenerate})
        Me.mnuOutput.Name = "mnuOutput"
        resources.ApplyResources(Me.mnuOutput, "mnuOutput")
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Image = My.Resources.toolButtons.SelectAll
        resources.ApplyResources(Me.mnuSelectAll, "mnuSelectAll")
        Me.mnuSelectAll.Name = "mnuSelectAll"
        '
        'mnuUnselectAll
        '
        Me.mnuUnselectAll.Image = My.Resources.toolButtons.UnselectAll
        resources.ApplyResources(Me.mnuUnselectAll, "mnuUnselectAll")
        Me.mnuUnselectAll.Name = "mnuUnselectAll"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'mnuOptimize
        '
        Me.mnuOptimize.Image = My.Resources.toolButtons.Optimize
        resources.ApplyResources(Me.mnuOptimize, "mnuOptimize")
        Me.mnuOptimize.Name = "mnuOptimize"
        '
        'mnuGenerate
        '
        Me.mnuGenerate.Image = My.Resources.toolButtons.Generate
        resources.ApplyResources(Me.mnuGenerate, "mnuGenerate")
        Me.mnuGenerate.Name = "mnuGenerate"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPreferences})
        Me.mnuOptions.Name = "mnuOptions"
        resources.ApplyResources(Me.mnuOptions, "mnuOptions")
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Image = My.Resources.toolButtons.UtPreferences
        resources.ApplyResources(Me.mnuPreferences, "mnuPreferences")
        Me.mnuPreferences.Name = "mnuPreferences"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpHelp, Me.mnuRegister, Me.mnuAbout})
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        Me.mnuHelp.Name = "mnuHelp"
        '
        'mnuHelpHelp
        '
        resources.ApplyResources(Me.mnuHelpHelp, "mnuHelpHelp")
        Me.mnuHelpHelp.Name = "mnuHelpHelp"
        '
        'mnuRegister
        '
        resources.ApplyResources(Me.mnuRegister, "mnuRegister")
        Me.mnuRegister.Name = "mnuRegister"
        '
        'mnuAbout
        '
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        Me.mnuAbout.Name = "mnuAbout"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLoadMap, Me.ToolStripSeparator1, Me.btnZoomInc, Me.btnZoomDec, Me.btnZoomFit, Me.btnZoom100, Me.ToolStripSeparator2, Me.btnViewTiles, Me.ToolStripSeparator3, Me.btnSelectAll, Me.btnUnselectAll, Me.btnOptimize, Me.btnGenerate, Me.ToolStripSeparator4, Me.btnPreferences, Me.ToolStripLabel1})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.HelpProvider1.SetShowHelp(Me.ToolStrip1, CType(resources.GetObject("ToolStrip1.ShowHelp"), Boolean))
        '
        'btnLoadMap
        '
        Me.btnLoadMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadMap.Image = My.Resources.toolButtons.LoadMap
        resources.ApplyResources(Me.btnLoadMap, "btnLoadMap")
        Me.btnLoadMap.Name = "btnLoadMap"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnZoomInc
        '
        Me.btnZoomInc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomInc.Image = My.Resources.toolButtons.ZoomPlus
        resources.ApplyResources(Me.btnZoomInc, "btnZoomInc")
        Me.btnZoomInc.Name = "btnZoomInc"
        '
        'btnZoomDec
        '
        Me.btnZoomDec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomDec.Image = My.Resources.toolButtons.ZoomMinus
        resources.ApplyResources(Me.btnZoomDec, "btnZoomDec")
        Me.btnZoomDec.Name = "btnZoomDec"
        '
        'btnZoomFit
        '
        Me.btnZoomFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomFit.Image = My.Resources.toolButtons.ZoomFit
        resources.ApplyResources(Me.btnZoomFit, "btnZoomFit")
        Me.btnZoomFit.Name = "btnZoomFit"
        '
        'btnZoom100
        '
        Me.btnZoom100.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoom100.Image = My.Resources.toolButtons.Zoom100
        resources.ApplyResources(Me.btnZoom100, "btnZoom100")
        Me.btnZoom100.Name = "btnZoom100"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnViewTiles
        '
        Me.btnViewTiles.Checked = True
        Me.btnViewTiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnViewTiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewTiles.Image = My.Resources.toolButtons.VisTilies
        resources.ApplyResources(Me.btnViewTiles, "btnViewTiles")
        Me.btnViewTiles.Name = "btnViewTiles"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'btnSelectAll
        '
        Me.btnSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelectAll.Image = My.Resources.toolButtons.SelectAll
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.Name = "btnSelectAll"
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnselectAll.Image = My.Resources.toolButtons.UnselectAll
        resources.ApplyResources(Me.btnUnselectAll, "btnUnselectAll")
        Me.btnUnselectAll.Name = "btnUnselectAll"
        '
        'btnOptimize
        '
        Me.btnOptimize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOptimize.Image = My.Resources.toolButtons.Optimize
        resources.ApplyResources(Me.btnOptimize, "btnOptimize")
        Me.btnOptimize.Name = "btnOptimize"
        '
        'btnGenerate
        '
        Me.btnGenerate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGenerate.Image = My.Resources.toolButtons.Generate
        resources.ApplyResources(Me.btnGenerate, "btnGenerate")
        Me.btnGenerate.Name = "btnGenerate"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'btnPreferences
        '
        Me.btnPreferences.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPreferences.Image = My.Resources.toolButtons.UtPreferences
        resources.ApplyResources(Me.btnPreferences, "btnPreferences")
        Me.btnPreferences.Name = "btnPreferences"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Padding = New System.Windows.Forms.Padding(100, 0, 0, 0)
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'picImageInfo
        '
        resources.ApplyResources(Me.picImageInfo, "picImageInfo")
        Me.picImageInfo.Name = "picImageInfo"
        Me.picImageInfo.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.HelpProvider1.SetShowHelp(Me.picImageInfo, CType(resources.GetObject("picImageInfo.ShowHelp"), Boolean))
        Me.picImageInfo.TabStop = False
        Me.picImageInfo.ZoomFactor = 1.0R
        '
        'tabStatusbar
        '
        resources.ApplyResources(Me.tabStatusbar, "tabStatusbar")
        Me.tabStatusbar.Controls.Add(Me.tbpCursor)
        Me.tabStatusbar.Controls.Add(Me.tbpMap)
        Me.tabStatusbar.Controls.Add(Me.tbpClose)
        Me.tabStatusbar.HotTrack = True
        Me.tabStatusbar.Name = "tabStatusbar"
        Me.tabStatusbar.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.tabStatusbar, CType(resources.GetObject("tabStatusbar.ShowHelp"), Boolean))
        '
        'tbpCursor
        '
        Me.tbpCursor.BackColor = System.Drawing.Color.Transparent
        Me.tbpCursor.Controls.Add(Me.StatusStripCursor)
        resources.ApplyResources(Me.tbpCursor, "tbpCursor")
        Me.tbpCursor.Name = "tbpCursor"
        Me.HelpProvider1.SetShowHelp(Me.tbpCursor, CType(resources.GetObject("tbpCursor.ShowHelp"), Boolean))
        Me.tbpCursor.UseVisualStyleBackColor = True
        '
        'StatusStripCursor
        '
        Me.StatusStripCursor.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStripCursor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLblDimens, Me.stsLblMouseX, Me.stsLblMouseY, Me.stsLblDatum, Me.stsLblZone, Me.stsLblLon, Me.stsLblLat, Me.stsLblEast, Me.stsLblNorth, Me.stsLblElevation})
        resources.ApplyResources(Me.StatusStripCursor, "StatusStripCursor")
        Me.StatusStripCursor.Name = "StatusStripCursor"
        Me.HelpProvider1.SetShowHelp(Me.StatusStripCursor, CType(resources.GetObject("StatusStripCursor.ShowHelp"), Boolean))
        Me.StatusStripCursor.ShowItemToolTips = True
        '
        'stsLblDimens
        '
        resources.ApplyResources(Me.stsLblDimens, "stsLblDimens")
        Me.stsLblDimens.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblDimens.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblDimens.Name = "stsLblDimens"
        '
        'stsLblMouseX
        '
        resources.ApplyResources(Me.stsLblMouseX, "stsLblMouseX")
        Me.stsLblMouseX.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblMouseX.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblMouseX.Name = "stsLblMouseX"
        '
        'stsLblMouseY
        '
        resources.ApplyResources(Me.stsLblMouseY, "stsLblMouseY")
        Me.stsLblMouseY.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblMouseY.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblMouseY.Name = "stsLblMouseY"
        '
        'stsLblDatum
        '
        resources.ApplyResources(Me.stsLblDatum, "stsLblDatum")
        Me.stsLblDatum.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblDatum.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblDatum.Name = "stsLblDatum"
        '
        'stsLblZone
        '
        resources.ApplyResources(Me.stsLblZone, "stsLblZone")
        Me.stsLblZone.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblZone.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblZone.Name = "stsLblZone"
        '
        'stsLblLon
        '
        resources.ApplyResources(Me.stsLblLon, "stsLblLon")
        Me.stsLblLon.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblLon.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblLon.Name = "stsLblLon"
        '
        'stsLblLat
        '
        resources.ApplyResources(Me.stsLblLat, "stsLblLat")
        Me.stsLblLat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblLat.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblLat.Name = "stsLblLat"
        '
        'stsLblEast
        '
        resources.ApplyResources(Me.stsLblEast, "stsLblEast")
        Me.stsLblEast.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblEast.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblEast.Name = "stsLblEast"
        '
        'stsLblNorth
        '
        resources.ApplyResources(Me.stsLblNorth, "stsLblNorth")
        Me.stsLblNorth.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblNorth.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblNorth.Name = "stsLblNorth"
        '
        'stsLblElevation
        '
        resources.ApplyResources(Me.stsLblElevation, "stsLblElevation")
        Me.stsLblElevation.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblElevation.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblElevation.Name = "stsLblElevation"
        '
        'tbpMap
        '
        Me.tbpMap.BackColor = System.Drawing.Color.Transparent
        Me.tbpMap.Controls.Add(Me.StatusStripMap)
        resources.ApplyResources(Me.tbpMap, "tbpMap")
        Me.tbpMap.Name = "tbpMap"
        Me.HelpProvider1.SetShowHelp(Me.tbpMap, CType(resources.GetObject("tbpMap.ShowHelp"), Boolean))
        Me.tbpMap.UseVisualStyleBackColor = True
        '
        'StatusStripMap
        '
        Me.StatusStripMap.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStripMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLblDimens1, Me.stsLblDatum1, Me.stsLblProj, Me.stsLblCenterLon, Me.stsLblCenterLat, Me.stsLblZoomScale})
        resources.ApplyResources(Me.StatusStripMap, "StatusStripMap")
        Me.StatusStripMap.Name = "StatusStripMap"
        Me.HelpProvider1.SetShowHelp(Me.StatusStripMap, CType(resources.GetObject("StatusStripMap.ShowHelp"), Boolean))
        Me.StatusStripMap.ShowItemToolTips = True
        '
        'stsLblDimens1
        '
        resources.ApplyResources(Me.stsLblDimens1, "stsLblDimens1")
        Me.stsLblDimens1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblDimens1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblDimens1.Name = "stsLblDimens1"
        '
        'stsLblDatum1
        '
        resources.ApplyResources(Me.stsLblDatum1, "stsLblDatum1")
        Me.stsLblDatum1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblDatum1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblDatum1.Name = "stsLblDatum1"
        '
        'stsLblProj
        '
        resources.ApplyResources(Me.stsLblProj, "stsLblProj")
        Me.stsLblProj.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblProj.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblProj.Name = "stsLblProj"
        '
        'stsLblCenterLon
        '
        resources.ApplyResources(Me.stsLblCenterLon, "stsLblCenterLon")
        Me.stsLblCenterLon.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblCenterLon.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblCenterLon.Name = "stsLblCenterLon"
        '
        'stsLblCenterLat
        '
        resources.ApplyResources(Me.stsLblCenterLat, "stsLblCenterLat")
        Me.stsLblCenterLat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblCenterLat.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblCenterLat.Name = "stsLblCenterLat"
        '
        'stsLblZoomScale
        '
        resources.ApplyResources(Me.stsLblZoomScale, "stsLblZoomScale")
        Me.stsLblZoomScale.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLblZoomScale.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.stsLblZoomScale.Name = "stsLblZoomScale"
        '
        'tbpClose
        '
        Me.tbpClose.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.tbpClose, "tbpClose")
        Me.tbpClose.Name = "tbpClose"
        Me.HelpProvider1.SetShowHelp(Me.tbpClose, CType(resources.GetObject("tbpClose.ShowHelp"), Boolean))
        Me.tbpClose.UseVisualStyleBackColor = True
        '
        'pnlStatusbar
        '
        Me.pnlStatusbar.Controls.Add(Me.tabStatusbar)
        resources.ApplyResources(Me.pnlStatusbar, "pnlStatusbar")
        Me.pnlStatusbar.Name = "pnlStatusbar"
        Me.HelpProvider1.SetShowHelp(Me.pnlStatusbar, CType(resources.GetObject("pnlStatusbar.ShowHelp"), Boolean))
        '
        'frmMdiMapTiling
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlStatusbar)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.picImageInfo)
        Me.Controls.Add(Me.cboResizeFilter)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.numJpegQuality)
        Me.Controls.Add(Me.picImage)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numKmlTransparency)
        Me.Controls.Add(Me.numKmlDrawOrder)
        Me.Controls.Add(Me.Label4)
        Me.Name = "frmMdiMapTiling"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numKmlDrawOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numKmlTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJpegQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkImgScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picImageInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStatusbar.ResumeLayout(False)
        Me.tbpCursor.ResumeLayout(False)
        Me.tbpCursor.PerformLayout()
        Me.StatusStripCursor.ResumeLayout(False)
        Me.StatusStripCursor.PerformLayout()
        Me.tbpMap.ResumeLayout(False)
        Me.tbpMap.PerformLayout()
        Me.StatusStripMap.ResumeLayout(False)
        Me.StatusStripMap.PerformLayout()
        Me.pnlStatusbar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
