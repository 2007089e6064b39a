Partial Public Class frmMap
    Inherits RTLForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMap))
        Dim ToolBarButton6 As System.Windows.Forms.ToolBarButton
        Me.pnlStep3 = New RTLPanel()
        Me.pnlMap = New RTLPanel()
        Me.lblDrag = New System.Windows.Forms.Label()
        Me.pnlTimeArea = New RTLPanel()
        Me.tcAreaLevel = New RTLTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tcTimePeriod = New RTLTabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.Splitter1 = New RTLSplitter()
        Me.pnlLegend = New RTLPanel()
        Me.Splitter5 = New RTLSplitter()
        Me.xptbsInsets = New SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial()
        Me.Splitter4 = New RTLSplitter()
        Me.pnlFeatures = New System.Windows.Forms.Panel()
        Me.xptbsFeatures = New SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial()
        Me.tbFeatures = New System.Windows.Forms.ToolBar()
        Me.tbbFeatureUp = New System.Windows.Forms.ToolBarButton()
        Me.tbbFeatureDown = New System.Windows.Forms.ToolBarButton()
        Me.tbbFeatureTop = New System.Windows.Forms.ToolBarButton()
        Me.tbbFeatureBotom = New System.Windows.Forms.ToolBarButton()
        Me.tbbFeatureZoom = New System.Windows.Forms.ToolBarButton()
        Me.tbbCFL = New System.Windows.Forms.ToolBarButton()
        Me.ilLayer = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter3 = New RTLSplitter()
        Me.pnlLayers = New System.Windows.Forms.Panel()
        Me.xptbsLayers = New SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial()
        Me.tbLayers = New System.Windows.Forms.ToolBar()
        Me.tbbLayerUp = New System.Windows.Forms.ToolBarButton()
        Me.tbbLayerDown = New System.Windows.Forms.ToolBarButton()
        Me.tbbLayerTop = New System.Windows.Forms.ToolBarButton()
        Me.tbbLayerBotom = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton()
        Me.tbbLayerZoom = New System.Windows.Forms.ToolBarButton()
        Me.Splitter2 = New RTLSplitter()
        Me.xptbsThemeLegend = New SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial()
        Me.pnlLegendLeft = New System.Windows.Forms.Panel()
        Me.pnlLegendRight = New System.Windows.Forms.Panel()
        Me.pnlToolBar = New RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.DI5_NavBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlStep1 = New RTLPanel()
        Me.pnlStep1Theme = New RTLPanel()
        Me.btnThemeEdit = New System.Windows.Forms.Button()
        Me.btnThemeDelete = New System.Windows.Forms.Button()
        Me.cboTheme = New System.Windows.Forms.ComboBox()
        Me.btnThemeNew = New System.Windows.Forms.Button()
        Me.txtLegendTitle = New System.Windows.Forms.TextBox()
        Me.lblThemeType = New System.Windows.Forms.Label()
        Me.lblTheme = New System.Windows.Forms.Label()
        Me.lblLegendTitle = New System.Windows.Forms.Label()
        Me.pnlStep1ColorSetting = New RTLPanel()
        Me.dgvColorLegend = New System.Windows.Forms.DataGridView()
        Me.btnSmooth = New System.Windows.Forms.Button()
        Me.cboBorderStyle = New System.Windows.Forms.ComboBox()
        Me.cboFillStyle = New System.Windows.Forms.ComboBox()
        Me.txtMin = New System.Windows.Forms.TextBox()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.nudBorderSize = New System.Windows.Forms.NumericUpDown()
        Me.btnBreakApply = New System.Windows.Forms.Button()
        Me.nudBreakCount = New System.Windows.Forms.NumericUpDown()
        Me.cboBreakMethod = New System.Windows.Forms.ComboBox()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.nudDecimalPrecision = New System.Windows.Forms.NumericUpDown()
        Me.cboMarkerStyle = New System.Windows.Forms.ComboBox()
        Me.lblBreakCount = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblPrecision = New System.Windows.Forms.Label()
        Me.lblBorder = New System.Windows.Forms.Label()
        Me.pnlStep1ChartSetting = New RTLPanel()
        Me.lblLeaderColor = New System.Windows.Forms.Label()
        Me.cboLeaderStyle = New System.Windows.Forms.ComboBox()
        Me.nudLeaderSize = New System.Windows.Forms.NumericUpDown()
        Me.chkLeaderLine = New System.Windows.Forms.CheckBox()
        Me.btnChartReset = New System.Windows.Forms.Button()
        Me.lblChartSize = New System.Windows.Forms.Label()
        Me.tbChartSize = New System.Windows.Forms.TrackBar()
        Me.lvChart = New RTLListView()
        Me.chkChartData = New System.Windows.Forms.CheckBox()
        Me.tbChartWidth = New System.Windows.Forms.TrackBar()
        Me.pnlStep1DotDensity = New RTLPanel()
        Me.cboCustomCharacter = New System.Windows.Forms.ComboBox()
        Me.cboCustomFont = New System.Windows.Forms.ComboBox()
        Me.lblDotColor = New System.Windows.Forms.Label()
        Me.cboDotStyle = New System.Windows.Forms.ComboBox()
        Me.txtDotValue = New System.Windows.Forms.TextBox()
        Me.nudDotSize = New System.Windows.Forms.NumericUpDown()
        Me.lblDotSymbol = New System.Windows.Forms.Label()
        Me.lblCustomFont = New System.Windows.Forms.Label()
        Me.lblCustomCharacter = New System.Windows.Forms.Label()
        Me.lblDotValue = New System.Windows.Forms.Label()
        Me.ClrDlg = New System.Windows.Forms.ColorDialog()
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.oToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlStep2 = New RTLPanel()
        Me.chkFootnote = New System.Windows.Forms.CheckBox()
        Me.pnlStep2Format = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New RTLPanel()
        Me.nudFontSize = New System.Windows.Forms.NumericUpDown()
        Me.cboFontStyle = New System.Windows.Forms.ComboBox()
        Me.cboFontName = New System.Windows.Forms.ComboBox()
        Me.lblFontForeColor = New System.Windows.Forms.Label()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.lblFontStyle = New System.Windows.Forms.Label()
        Me.lblFontColor = New System.Windows.Forms.Label()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.Splitter6 = New RTLSplitter()
        Me.lvFontItem = New RTLListView()
        Me.lblFontSetting = New System.Windows.Forms.Label()
        Me.btnFontSave = New System.Windows.Forms.Button()
        Me.btnFontDelete = New System.Windows.Forms.Button()
        Me.btnFontNew = New System.Windows.Forms.Button()
        Me.cmbFontTemplate = New System.Windows.Forms.ComboBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtSubtitle = New System.Windows.Forms.TextBox()
        Me.txtDisclaimer = New System.Windows.Forms.TextBox()
        Me.lblFontItem = New System.Windows.Forms.Label()
        Me.chkScale = New System.Windows.Forms.CheckBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.lblFontTemplate = New System.Windows.Forms.Label()
        Me.pnlStep4 = New RTLPanel()
        Me.gbExcel = New System.Windows.Forms.GroupBox()
        Me.pnlBottomNavigation = New RTLPanel()
        Me.lblCoords = New System.Windows.Forms.Label()
        Me.btnResetLegend = New System.Windows.Forms.Button()
        Me.btnSaveLegend = New System.Windows.Forms.Button()
        Me.btnLoadLegend = New System.Windows.Forms.Button()
        Me.SaveDlg = New System.Windows.Forms.SaveFileDialog()
        Me.pnlStep5 = New RTLPanel()
        Me.lstGallery = New System.Windows.Forms.ListBox()
        Me.btnGallery = New System.Windows.Forms.Button()
        Me.txtGallery = New System.Windows.Forms.TextBox()
        Me.txtPresentation = New System.Windows.Forms.TextBox()
        Me.lblGallery = New System.Windows.Forms.Label()
        Me.lblPresentation = New System.Windows.Forms.Label()
        Me.FolderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmLayer = New System.Windows.Forms.ContextMenu()
        Me.mnuMoveLayer = New System.Windows.Forms.MenuItem()
        Me.mnuTop = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuUp = New System.Windows.Forms.MenuItem()
        Me.mnuDown = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuBottom = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuLabelSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.mnuZoomToLayer = New System.Windows.Forms.MenuItem()
        Me.mnuLayerSettings = New System.Windows.Forms.MenuItem()
        Me.mnuDelete = New System.Windows.Forms.MenuItem()
        ToolBarButton6 = New System.Windows.Forms.ToolBarButton()
        Me.pnlStep3.SuspendLayout()
        Me.pnlMap.SuspendLayout()
        Me.pnlTimeArea.SuspendLayout()
        Me.tcAreaLevel.SuspendLayout()
        Me.tcTimePeriod.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLegend.SuspendLayout()
        Me.pnlFeatures.SuspendLayout()
        Me.pnlLayers.SuspendLayout()
        Me.pnlToolBar.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        Me.pnlStep1Theme.SuspendLayout()
        Me.pnlStep1ColorSetting.SuspendLayout()
        CType(Me.dgvColorLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBorderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBreakCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDecimalPrecision, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep1ChartSetting.SuspendLayout()
        CType(Me.nudLeaderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbChartSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbChartWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep1DotDensity.SuspendLayout()
        CType(Me.nudDotSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep2.SuspendLayout()
        Me.pnlStep2Format.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep4.SuspendLayout()
        Me.pnlBottomNavigation.SuspendLayout()
        Me.pnlStep5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBarButton6
        '
        ToolBarButton6.Name = "ToolBarButton6"
        ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'pnlStep3
        '
        Me.pnlStep3.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep3.Controls.Add(Me.pnlMap)
        Me.pnlStep3.Controls.Add(Me.Splitter1)
        Me.pnlStep3.Controls.Add(Me.pnlLegend)
        Me.pnlStep3.Controls.Add(Me.pnlToolBar)
        Me.pnlStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep3.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(692, 486)
        Me.pnlStep3.TabIndex = 1
        '
        'pnlMap
        '
        Me.pnlMap.BackColor = System.Drawing.Color.White
        Me.pnlMap.Controls.Add(Me.lblDrag)
        Me.pnlMap.Controls.Add(Me.pnlTimeArea)
        Me.pnlMap.Controls.Add(Me.picMap)
        Me.pnlMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMap.Location = New System.Drawing.Point(165, 32)
        Me.pnlMap.Name = "pnlMap"
        Me.pnlMap.Size = New System.Drawing.Size(527, 454)
        Me.pnlMap.TabIndex = 6
        '
        'lblDrag
        '
        Me.lblDrag.AutoSize = True
        Me.lblDrag.BackColor = System.Drawing.Color.Transparent
        Me.lblDrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDrag.Location = New System.Drawing.Point(184, 184)
        Me.lblDrag.Name = "lblDrag"
        Me.lblDrag.Size = New System.Drawing.Size(151, 26)
        Me.lblDrag.TabIndex = 15
        Me.lblDrag.Text = "Loading map..."
        Me.lblDrag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDrag.Visible = False
        '
        'pnlTimeArea
        '
        Me.pnlTimeArea.Controls.Add(Me.tcAreaLevel)
        Me.pnlTimeArea.Controls.Add(Me.tcTimePeriod)
        Me.pnlTimeArea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTimeArea.Location = New System.Drawing.Point(0, 454)
        Me.pnlTimeArea.Name = "pnlTimeArea"
        Me.pnlTimeArea.Size = New System.Drawing.Size(527, 0)
        Me.pnlTimeArea.TabIndex = 7
        '
        'tcAreaLevel
        '
        Me.tcAreaLevel.Controls.Add(Me.TabPage1)
        Me.tcAreaLevel.Controls.Add(Me.TabPage2)
        Me.tcAreaLevel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcAreaLevel.Location = New System.Drawing.Point(0, -24)
        Me.tcAreaLevel.Name = "tcAreaLevel"
        Me.tcAreaLevel.SelectedIndex = 0
        Me.tcAreaLevel.Size = New System.Drawing.Size(527, 24)
        Me.tcAreaLevel.TabIndex = 0
        Me.tcAreaLevel.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(519, 0)
        Me.TabPage1.TabIndex = 10
        Me.TabPage1.Text = "Most Recent"
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(519, -2)
        Me.TabPage2.TabIndex = 11
        Me.TabPage2.Text = "Auto Cycle"
        Me.TabPage2.Visible = False
        '
        'tcTimePeriod
        '
        Me.tcTimePeriod.Controls.Add(Me.TabPage11)
        Me.tcTimePeriod.Controls.Add(Me.TabPage12)
        Me.tcTimePeriod.Dock = System.Windows.Forms.DockStyle.Top
        Me.tcTimePeriod.Location = New System.Drawing.Point(0, 0)
        Me.tcTimePeriod.Name = "tcTimePeriod"
        Me.tcTimePeriod.SelectedIndex = 0
        Me.tcTimePeriod.Size = New System.Drawing.Size(527, 24)
        Me.tcTimePeriod.TabIndex = 0
        Me.tcTimePeriod.Visible = False
        '
        'TabPage11
        '
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(519, 0)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "Most Recent"
        '
        'TabPage12
        '
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(519, -2)
        Me.TabPage12.TabIndex = 11
        Me.TabPage12.Text = "Auto Cycle"
        '
        'picMap
        '
        Me.picMap.BackColor = System.Drawing.Color.White
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 0)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(527, 454)
        Me.picMap.TabIndex = 13
        Me.picMap.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Location = New System.Drawing.Point(160, 32)
        Me.Splitter1.MinExtra = 5
        Me.Splitter1.MinSize = 0
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 454)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'pnlLegend
        '
        Me.pnlLegend.BackColor = System.Drawing.Color.Transparent
        Me.pnlLegend.BackgroundImage = CType(resources.GetObject("pnlLegend.BackgroundImage"), System.Drawing.Image)
        Me.pnlLegend.Controls.Add(Me.Splitter5)
        Me.pnlLegend.Controls.Add(Me.xptbsInsets)
        Me.pnlLegend.Controls.Add(Me.Splitter4)
        Me.pnlLegend.Controls.Add(Me.pnlFeatures)
        Me.pnlLegend.Controls.Add(Me.Splitter3)
        Me.pnlLegend.Controls.Add(Me.pnlLayers)
        Me.pnlLegend.Controls.Add(Me.Splitter2)
        Me.pnlLegend.Controls.Add(Me.xptbsThemeLegend)
        Me.pnlLegend.Controls.Add(Me.pnlLegendLeft)
        Me.pnlLegend.Controls.Add(Me.pnlLegendRight)
        Me.pnlLegend.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLegend.ForeColor = System.Drawing.Color.Black
        Me.pnlLegend.Location = New System.Drawing.Point(0, 32)
        Me.pnlLegend.Name = "pnlLegend"
        Me.pnlLegend.Size = New System.Drawing.Size(160, 454)
        Me.pnlLegend.TabIndex = 4
        '
        'Splitter5
        '
        Me.Splitter5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter5.Location = New System.Drawing.Point(6, 403)
        Me.Splitter5.MinExtra = 0
        Me.Splitter5.MinSize = 0
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(148, 3)
        Me.Splitter5.TabIndex = 8
        Me.Splitter5.TabStop = False
        '
        'xptbsInsets
        '
        Me.xptbsInsets.BackColor = System.Drawing.Color.Transparent
        Me.xptbsInsets.BackgroundImage = CType(resources.GetObject("xptbsInsets.BackgroundImage"), System.Drawing.Image)
        Me.xptbsInsets.Dock = System.Windows.Forms.DockStyle.Top
        Me.xptbsInsets.HeaderText = "Insets"
        Me.xptbsInsets.Icon = CType(resources.GetObject("xptbsInsets.Icon"), System.Drawing.Icon)
        Me.xptbsInsets.IsExpanded = False
        Me.xptbsInsets.Location = New System.Drawing.Point(6, 363)
        Me.xptbsInsets.Name = "xptbsInsets"
        Me.xptbsInsets.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xptbsInsets.Size = New System.Drawing.Size(148, 40)
        Me.xptbsInsets.TabIndex = 7
        Me.xptbsInsets.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xptbsInsets.ThemeFormat.BodyFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.xptbsInsets.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xptbsInsets.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xptbsInsets.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown"), System.Drawing.Bitmap)
        Me.xptbsInsets.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight"), System.Drawing.Bitmap)
        Me.xptbsInsets.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp"), System.Drawing.Bitmap)
        Me.xptbsInsets.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight"), System.Drawing.Bitmap)
        Me.xptbsInsets.ThemeFormat.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.xptbsInsets.ThemeFormat.HeaderTextColor = System.Drawing.Color.Black
        Me.xptbsInsets.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.Gray
        Me.xptbsInsets.ThemeFormat.LeftHeaderColor = System.Drawing.Color.White
        Me.xptbsInsets.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        '
        'Splitter4
        '
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter4.Location = New System.Drawing.Point(6, 360)
        Me.Splitter4.MinSize = 100
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(148, 3)
        Me.Splitter4.TabIndex = 6
        Me.Splitter4.TabStop = False
        '
        'pnlFeatures
        '
        Me.pnlFeatures.Controls.Add(Me.xptbsFeatures)
        Me.pnlFeatures.Controls.Add(Me.tbFeatures)
        Me.pnlFeatures.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFeatures.Location = New System.Drawing.Point(6, 275)
        Me.pnlFeatures.Name = "pnlFeatures"
        Me.pnlFeatures.Size = New System.Drawing.Size(148, 85)
        Me.pnlFeatures.TabIndex = 12
        '
        'xptbsFeatures
        '
        Me.xptbsFeatures.BackColor = System.Drawing.Color.Transparent
        Me.xptbsFeatures.BackgroundImage = CType(resources.GetObject("xptbsFeatures.BackgroundImage"), System.Drawing.Image)
        Me.xptbsFeatures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xptbsFeatures.HeaderText = "Features"
        Me.xptbsFeatures.Icon = CType(resources.GetObject("xptbsFeatures.Icon"), System.Drawing.Icon)
        Me.xptbsFeatures.IsExpanded = False
        Me.xptbsFeatures.Location = New System.Drawing.Point(0, 0)
        Me.xptbsFeatures.Name = "xptbsFeatures"
        Me.xptbsFeatures.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xptbsFeatures.Size = New System.Drawing.Size(148, 59)
        Me.xptbsFeatures.TabIndex = 6
        Me.xptbsFeatures.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xptbsFeatures.ThemeFormat.BodyFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.xptbsFeatures.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xptbsFeatures.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xptbsFeatures.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown1"), System.Drawing.Bitmap)
        Me.xptbsFeatures.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight1"), System.Drawing.Bitmap)
        Me.xptbsFeatures.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp1"), System.Drawing.Bitmap)
        Me.xptbsFeatures.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight1"), System.Drawing.Bitmap)
        Me.xptbsFeatures.ThemeFormat.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.xptbsFeatures.ThemeFormat.HeaderTextColor = System.Drawing.Color.Black
        Me.xptbsFeatures.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.Gray
        Me.xptbsFeatures.ThemeFormat.LeftHeaderColor = System.Drawing.Color.White
        Me.xptbsFeatures.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        '
        'tbFeatures
        '
        Me.tbFeatures.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbFeatures.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbFeatureUp, Me.tbbFeatureDown, Me.tbbFeatureTop, Me.tbbFeatureBotom, ToolBarButton6, Me.tbbFeatureZoom, Me.tbbCFL})
        Me.tbFeatures.ButtonSize = New System.Drawing.Size(16, 16)
        Me.tbFeatures.Divider = False
        Me.tbFeatures.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbFeatures.DropDownArrows = True
        Me.tbFeatures.ImageList = Me.ilLayer
        Me.tbFeatures.Location = New System.Drawing.Point(0, 59)
        Me.tbFeatures.Name = "tbFeatures"
        Me.tbFeatures.ShowToolTips = True
        Me.tbFeatures.Size = New System.Drawing.Size(148, 26)
        Me.tbFeatures.TabIndex = 7
        Me.tbFeatures.Visible = False
        '
        'tbbFeatureUp
        '
        Me.tbbFeatureUp.ImageIndex = 0
        Me.tbbFeatureUp.Name = "tbbFeatureUp"
        '
        'tbbFeatureDown
        '
        Me.tbbFeatureDown.ImageIndex = 1
        Me.tbbFeatureDown.Name = "tbbFeatureDown"
        '
        'tbbFeatureTop
        '
        Me.tbbFeatureTop.ImageIndex = 2
        Me.tbbFeatureTop.Name = "tbbFeatureTop"
        '
        'tbbFeatureBotom
        '
        Me.tbbFeatureBotom.ImageIndex = 3
        Me.tbbFeatureBotom.Name = "tbbFeatureBotom"
        '
        'tbbFeatureZoom
        '
        Me.tbbFeatureZoom.ImageIndex = 4
        Me.tbbFeatureZoom.Name = "tbbFeatureZoom"
        '
        'tbbCFL
        '
        Me.tbbCFL.ImageIndex = 5
        Me.tbbCFL.Name = "tbbCFL"
        '
        'ilLayer
        '
        Me.ilLayer.ImageStream = CType(resources.GetObject("ilLayer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLayer.TransparentColor = System.Drawing.Color.Transparent
        Me.ilLayer.Images.SetKeyName(0, "")
        Me.ilLayer.Images.SetKeyName(1, "")
        Me.ilLayer.Images.SetKeyName(2, "")
        Me.ilLayer.Images.SetKeyName(3, "")
        Me.ilLayer.Images.SetKeyName(4, "")
        Me.ilLayer.Images.SetKeyName(5, "custom_feature.gif")
        '
        'Splitter3
        '
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter3.Location = New System.Drawing.Point(6, 272)
        Me.Splitter3.MinSize = 100
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(148, 3)
        Me.Splitter3.TabIndex = 4
        Me.Splitter3.TabStop = False
        '
        'pnlLayers
        '
        Me.pnlLayers.Controls.Add(Me.xptbsLayers)
        Me.pnlLayers.Controls.Add(Me.tbLayers)
        Me.pnlLayers.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLayers.Location = New System.Drawing.Point(6, 195)
        Me.pnlLayers.Name = "pnlLayers"
        Me.pnlLayers.Size = New System.Drawing.Size(148, 77)
        Me.pnlLayers.TabIndex = 11
        '
        'xptbsLayers
        '
        Me.xptbsLayers.BackColor = System.Drawing.Color.Transparent
        Me.xptbsLayers.BackgroundImage = CType(resources.GetObject("xptbsLayers.BackgroundImage"), System.Drawing.Image)
        Me.xptbsLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xptbsLayers.HeaderText = "Layers"
        Me.xptbsLayers.Icon = CType(resources.GetObject("xptbsLayers.Icon"), System.Drawing.Icon)
        Me.xptbsLayers.IsExpanded = False
        Me.xptbsLayers.Location = New System.Drawing.Point(0, 0)
        Me.xptbsLayers.Name = "xptbsLayers"
        Me.xptbsLayers.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xptbsLayers.Size = New System.Drawing.Size(148, 51)
        Me.xptbsLayers.TabIndex = 4
        Me.xptbsLayers.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xptbsLayers.ThemeFormat.BodyFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.xptbsLayers.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xptbsLayers.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xptbsLayers.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown2"), System.Drawing.Bitmap)
        Me.xptbsLayers.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight2"), System.Drawing.Bitmap)
        Me.xptbsLayers.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp2"), System.Drawing.Bitmap)
        Me.xptbsLayers.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight2"), System.Drawing.Bitmap)
        Me.xptbsLayers.ThemeFormat.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.xptbsLayers.ThemeFormat.HeaderTextColor = System.Drawing.Color.Black
        Me.xptbsLayers.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.Gray
        Me.xptbsLayers.ThemeFormat.LeftHeaderColor = System.Drawing.Color.White
        Me.xptbsLayers.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        '
        'tbLayers
        '
        Me.tbLayers.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbLayers.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbLayerUp, Me.tbbLayerDown, Me.tbbLayerTop, Me.tbbLayerBotom, Me.ToolBarButton5, Me.tbbLayerZoom})
        Me.tbLayers.ButtonSize = New System.Drawing.Size(16, 16)
        Me.tbLayers.Divider = False
        Me.tbLayers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbLayers.DropDownArrows = True
        Me.tbLayers.ImageList = Me.ilLayer
        Me.tbLayers.Location = New System.Drawing.Point(0, 51)
        Me.tbLayers.Name = "tbLayers"
        Me.tbLayers.ShowToolTips = True
        Me.tbLayers.Size = New System.Drawing.Size(148, 26)
        Me.tbLayers.TabIndex = 5
        Me.tbLayers.Visible = False
        '
        'tbbLayerUp
        '
        Me.tbbLayerUp.ImageIndex = 0
        Me.tbbLayerUp.Name = "tbbLayerUp"
        '
        'tbbLayerDown
        '
        Me.tbbLayerDown.ImageIndex = 1
        Me.tbbLayerDown.Name = "tbbLayerDown"
        '
        'tbbLayerTop
        '
        Me.tbbLayerTop.ImageIndex = 2
        Me.tbbLayerTop.Name = "tbbLayerTop"
        '
        'tbbLayerBotom
        '
        Me.tbbLayerBotom.ImageIndex = 3
        Me.tbbLayerBotom.Name = "tbbLayerBotom"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbLayerZoom
        '
        Me.tbbLayerZoom.ImageIndex = 4
        Me.tbbLayerZoom.Name = "tbbLayerZoom"
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(6, 192)
        Me.Splitter2.MinSize = 100
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(148, 3)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'xptbsThemeLegend
        '
        Me.xptbsThemeLegend.BackColor = System.Drawing.Color.Transparent
        Me.xptbsThemeLegend.BackgroundImage = CType(resources.GetObject("xptbsThemeLegend.BackgroundImage"), System.Drawing.Image)
        Me.xptbsThemeLegend.Dock = System.Windows.Forms.DockStyle.Top
        Me.xptbsThemeLegend.HeaderText = "Themes"
        Me.xptbsThemeLegend.Icon = CType(resources.GetObject("xptbsThemeLegend.Icon"), System.Drawing.Icon)
        Me.xptbsThemeLegend.Location = New System.Drawing.Point(6, 0)
        Me.xptbsThemeLegend.Name = "xptbsThemeLegend"
        Me.xptbsThemeLegend.Padding = New System.Windows.Forms.Padding(4, 44, 4, 4)
        Me.xptbsThemeLegend.Size = New System.Drawing.Size(148, 192)
        Me.xptbsThemeLegend.TabIndex = 1
        Me.xptbsThemeLegend.ThemeFormat.BodyColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.xptbsThemeLegend.ThemeFormat.BodyFont = New System.Drawing.Font("Tahoma", 8.0!)
        Me.xptbsThemeLegend.ThemeFormat.BodyTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.xptbsThemeLegend.ThemeFormat.BorderColor = System.Drawing.Color.White
        Me.xptbsThemeLegend.ThemeFormat.ChevronDown = CType(resources.GetObject("resource.ChevronDown3"), System.Drawing.Bitmap)
        Me.xptbsThemeLegend.ThemeFormat.ChevronDownHighlight = CType(resources.GetObject("resource.ChevronDownHighlight3"), System.Drawing.Bitmap)
        Me.xptbsThemeLegend.ThemeFormat.ChevronUp = CType(resources.GetObject("resource.ChevronUp3"), System.Drawing.Bitmap)
        Me.xptbsThemeLegend.ThemeFormat.ChevronUpHighlight = CType(resources.GetObject("resource.ChevronUpHighlight3"), System.Drawing.Bitmap)
        Me.xptbsThemeLegend.ThemeFormat.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.xptbsThemeLegend.ThemeFormat.HeaderTextColor = System.Drawing.Color.Black
        Me.xptbsThemeLegend.ThemeFormat.HeaderTextHighlightColor = System.Drawing.Color.Gray
        Me.xptbsThemeLegend.ThemeFormat.LeftHeaderColor = System.Drawing.Color.White
        Me.xptbsThemeLegend.ThemeFormat.RightHeaderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        '
        'pnlLegendLeft
        '
        Me.pnlLegendLeft.BackgroundImage = CType(resources.GetObject("pnlLegendLeft.BackgroundImage"), System.Drawing.Image)
        Me.pnlLegendLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLegendLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLegendLeft.Name = "pnlLegendLeft"
        Me.pnlLegendLeft.Size = New System.Drawing.Size(6, 454)
        Me.pnlLegendLeft.TabIndex = 9
        '
        'pnlLegendRight
        '
        Me.pnlLegendRight.BackgroundImage = CType(resources.GetObject("pnlLegendRight.BackgroundImage"), System.Drawing.Image)
        Me.pnlLegendRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlLegendRight.Location = New System.Drawing.Point(154, 0)
        Me.pnlLegendRight.Name = "pnlLegendRight"
        Me.pnlLegendRight.Size = New System.Drawing.Size(6, 454)
        Me.pnlLegendRight.TabIndex = 10
        '
        'pnlToolBar
        '
        Me.pnlToolBar.BackColor = System.Drawing.SystemColors.Control
        Me.pnlToolBar.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolBar.Name = "pnlToolBar"
        Me.pnlToolBar.Size = New System.Drawing.Size(692, 32)
        Me.pnlToolBar.TabIndex = 3
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.MapUI
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(692, 32)
        Me.DI5_ToolBar1.TabIndex = 36
        '
        'DI5_NavBar
        '
        Me.DI5_NavBar.diprop_BackText = "Back"
        Me.DI5_NavBar.diprop_ButtonWidthMin = 64
        Me.DI5_NavBar.diprop_CancelText = "Cancel"
        Me.DI5_NavBar.diprop_FinishText = "Finish"
        Me.DI5_NavBar.diprop_GotoText = "Goto"
        Me.DI5_NavBar.diprop_NextText = "Next"
        Me.DI5_NavBar.diprop_RTL = False
        Me.DI5_NavBar.diprop_SelectedItem = Nothing
        Me.DI5_NavBar.diprop_SetForms = Nothing
        Me.DI5_NavBar.diprop_ShowtoolTip = True
        Me.DI5_NavBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_NavBar.Location = New System.Drawing.Point(0, 0)
        Me.DI5_NavBar.Name = "DI5_NavBar"
        Me.DI5_NavBar.Size = New System.Drawing.Size(692, 40)
        Me.DI5_NavBar.TabIndex = 2
        '
        'pnlStep1
        '
        Me.pnlStep1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep1.Controls.Add(Me.pnlStep1Theme)
        Me.pnlStep1.Controls.Add(Me.pnlStep1ColorSetting)
        Me.pnlStep1.Controls.Add(Me.pnlStep1ChartSetting)
        Me.pnlStep1.Controls.Add(Me.pnlStep1DotDensity)
        Me.pnlStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(692, 486)
        Me.pnlStep1.TabIndex = 3
        Me.pnlStep1.Visible = False
        '
        'pnlStep1Theme
        '
        Me.pnlStep1Theme.Controls.Add(Me.btnThemeEdit)
        Me.pnlStep1Theme.Controls.Add(Me.btnThemeDelete)
        Me.pnlStep1Theme.Controls.Add(Me.cboTheme)
        Me.pnlStep1Theme.Controls.Add(Me.btnThemeNew)
        Me.pnlStep1Theme.Controls.Add(Me.txtLegendTitle)
        Me.pnlStep1Theme.Controls.Add(Me.lblThemeType)
        Me.pnlStep1Theme.Controls.Add(Me.lblTheme)
        Me.pnlStep1Theme.Controls.Add(Me.lblLegendTitle)
        Me.pnlStep1Theme.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStep1Theme.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1Theme.Name = "pnlStep1Theme"
        Me.pnlStep1Theme.Size = New System.Drawing.Size(692, 120)
        Me.pnlStep1Theme.TabIndex = 4
        '
        'btnThemeEdit
        '
        Me.btnThemeEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnThemeEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnThemeEdit.Location = New System.Drawing.Point(525, 55)
        Me.btnThemeEdit.Name = "btnThemeEdit"
        Me.btnThemeEdit.Size = New System.Drawing.Size(73, 21)
        Me.btnThemeEdit.TabIndex = 3
        Me.btnThemeEdit.Text = "Edit..."
        '
        'btnThemeDelete
        '
        Me.btnThemeDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnThemeDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnThemeDelete.Location = New System.Drawing.Point(604, 55)
        Me.btnThemeDelete.Name = "btnThemeDelete"
        Me.btnThemeDelete.Size = New System.Drawing.Size(73, 21)
        Me.btnThemeDelete.TabIndex = 4
        Me.btnThemeDelete.Text = "Delete"
        '
        'cboTheme
        '
        Me.cboTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTheme.Location = New System.Drawing.Point(47, 25)
        Me.cboTheme.Name = "cboTheme"
        Me.cboTheme.Size = New System.Drawing.Size(632, 21)
        Me.cboTheme.TabIndex = 1
        '
        'btnThemeNew
        '
        Me.btnThemeNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnThemeNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnThemeNew.Location = New System.Drawing.Point(445, 55)
        Me.btnThemeNew.Name = "btnThemeNew"
        Me.btnThemeNew.Size = New System.Drawing.Size(73, 21)
        Me.btnThemeNew.TabIndex = 2
        Me.btnThemeNew.Text = "New..."
        '
        'txtLegendTitle
        '
        Me.txtLegendTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLegendTitle.Location = New System.Drawing.Point(16, 89)
        Me.txtLegendTitle.Name = "txtLegendTitle"
        Me.txtLegendTitle.Size = New System.Drawing.Size(661, 20)
        Me.txtLegendTitle.TabIndex = 5
        '
        'lblThemeType
        '
        Me.lblThemeType.BackColor = System.Drawing.Color.Transparent
        Me.lblThemeType.Location = New System.Drawing.Point(16, 25)
        Me.lblThemeType.Name = "lblThemeType"
        Me.lblThemeType.Size = New System.Drawing.Size(21, 21)
        Me.lblThemeType.TabIndex = 9
        '
        'lblTheme
        '
        Me.lblTheme.AutoSize = True
        Me.lblTheme.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTheme.Location = New System.Drawing.Point(16, 7)
        Me.lblTheme.Name = "lblTheme"
        Me.lblTheme.Size = New System.Drawing.Size(39, 14)
        Me.lblTheme.TabIndex = 0
        Me.lblTheme.Text = "Theme"
        '
        'lblLegendTitle
        '
        Me.lblLegendTitle.AutoSize = True
        Me.lblLegendTitle.Location = New System.Drawing.Point(16, 72)
        Me.lblLegendTitle.Name = "lblLegendTitle"
        Me.lblLegendTitle.Size = New System.Drawing.Size(66, 13)
        Me.lblLegendTitle.TabIndex = 9
        Me.lblLegendTitle.Text = "Legend Title"
        '
        'pnlStep1ColorSetting
        '
        Me.pnlStep1ColorSetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStep1ColorSetting.Controls.Add(Me.dgvColorLegend)
        Me.pnlStep1ColorSetting.Controls.Add(Me.btnSmooth)
        Me.pnlStep1ColorSetting.Controls.Add(Me.cboBorderStyle)
        Me.pnlStep1ColorSetting.Controls.Add(Me.cboFillStyle)
        Me.pnlStep1ColorSetting.Controls.Add(Me.txtMin)
        Me.pnlStep1ColorSetting.Controls.Add(Me.txtMax)
        Me.pnlStep1ColorSetting.Controls.Add(Me.nudBorderSize)
        Me.pnlStep1ColorSetting.Controls.Add(Me.btnBreakApply)
        Me.pnlStep1ColorSetting.Controls.Add(Me.nudBreakCount)
        Me.pnlStep1ColorSetting.Controls.Add(Me.cboBreakMethod)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblBorderColor)
        Me.pnlStep1ColorSetting.Controls.Add(Me.nudDecimalPrecision)
        Me.pnlStep1ColorSetting.Controls.Add(Me.cboMarkerStyle)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblBreakCount)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblMin)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblMax)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblPrecision)
        Me.pnlStep1ColorSetting.Controls.Add(Me.lblBorder)
        Me.pnlStep1ColorSetting.Location = New System.Drawing.Point(0, 120)
        Me.pnlStep1ColorSetting.Name = "pnlStep1ColorSetting"
        Me.pnlStep1ColorSetting.Size = New System.Drawing.Size(692, 336)
        Me.pnlStep1ColorSetting.TabIndex = 6
        '
        'dgvColorLegend
        '
        Me.dgvColorLegend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvColorLegend.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColorLegend.Location = New System.Drawing.Point(18, 64)
        Me.dgvColorLegend.Name = "dgvColorLegend"
        Me.dgvColorLegend.Size = New System.Drawing.Size(659, 214)
        Me.dgvColorLegend.TabIndex = 20
        '
        'btnSmooth
        '
        Me.btnSmooth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmooth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSmooth.Location = New System.Drawing.Point(604, 307)
        Me.btnSmooth.Name = "btnSmooth"
        Me.btnSmooth.Size = New System.Drawing.Size(73, 21)
        Me.btnSmooth.TabIndex = 19
        Me.btnSmooth.Text = "Smooth"
        '
        'cboBorderStyle
        '
        Me.cboBorderStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBorderStyle.Location = New System.Drawing.Point(36, 307)
        Me.cboBorderStyle.Name = "cboBorderStyle"
        Me.cboBorderStyle.Size = New System.Drawing.Size(88, 21)
        Me.cboBorderStyle.TabIndex = 17
        '
        'cboFillStyle
        '
        Me.cboFillStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboFillStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFillStyle.ItemHeight = 12
        Me.cboFillStyle.Location = New System.Drawing.Point(336, 307)
        Me.cboFillStyle.Name = "cboFillStyle"
        Me.cboFillStyle.Size = New System.Drawing.Size(72, 18)
        Me.cboFillStyle.TabIndex = 14
        Me.cboFillStyle.Visible = False
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(248, 26)
        Me.txtMin.MaxLength = 20
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(114, 20)
        Me.txtMin.TabIndex = 9
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(368, 26)
        Me.txtMax.MaxLength = 20
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(114, 20)
        Me.txtMax.TabIndex = 10
        '
        'nudBorderSize
        '
        Me.nudBorderSize.BackColor = System.Drawing.Color.White
        Me.nudBorderSize.DecimalPlaces = 2
        Me.nudBorderSize.Location = New System.Drawing.Point(128, 307)
        Me.nudBorderSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBorderSize.Name = "nudBorderSize"
        Me.nudBorderSize.Size = New System.Drawing.Size(48, 20)
        Me.nudBorderSize.TabIndex = 18
        Me.nudBorderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBreakApply
        '
        Me.btnBreakApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBreakApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBreakApply.Location = New System.Drawing.Point(604, 27)
        Me.btnBreakApply.Name = "btnBreakApply"
        Me.btnBreakApply.Size = New System.Drawing.Size(73, 21)
        Me.btnBreakApply.TabIndex = 12
        Me.btnBreakApply.Text = "Apply"
        '
        'nudBreakCount
        '
        Me.nudBreakCount.BackColor = System.Drawing.Color.White
        Me.nudBreakCount.Location = New System.Drawing.Point(16, 26)
        Me.nudBreakCount.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBreakCount.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudBreakCount.Name = "nudBreakCount"
        Me.nudBreakCount.ReadOnly = True
        Me.nudBreakCount.Size = New System.Drawing.Size(48, 20)
        Me.nudBreakCount.TabIndex = 7
        Me.nudBreakCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudBreakCount.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'cboBreakMethod
        '
        Me.cboBreakMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBreakMethod.Location = New System.Drawing.Point(65, 26)
        Me.cboBreakMethod.Name = "cboBreakMethod"
        Me.cboBreakMethod.Size = New System.Drawing.Size(175, 21)
        Me.cboBreakMethod.TabIndex = 8
        '
        'lblBorderColor
        '
        Me.lblBorderColor.BackColor = System.Drawing.Color.Black
        Me.lblBorderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBorderColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBorderColor.Location = New System.Drawing.Point(16, 310)
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Size = New System.Drawing.Size(16, 13)
        Me.lblBorderColor.TabIndex = 16
        '
        'nudDecimalPrecision
        '
        Me.nudDecimalPrecision.BackColor = System.Drawing.Color.White
        Me.nudDecimalPrecision.Location = New System.Drawing.Point(488, 26)
        Me.nudDecimalPrecision.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudDecimalPrecision.Name = "nudDecimalPrecision"
        Me.nudDecimalPrecision.ReadOnly = True
        Me.nudDecimalPrecision.Size = New System.Drawing.Size(48, 20)
        Me.nudDecimalPrecision.TabIndex = 11
        Me.nudDecimalPrecision.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboMarkerStyle
        '
        Me.cboMarkerStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboMarkerStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarkerStyle.ItemHeight = 12
        Me.cboMarkerStyle.Location = New System.Drawing.Point(424, 307)
        Me.cboMarkerStyle.Name = "cboMarkerStyle"
        Me.cboMarkerStyle.Size = New System.Drawing.Size(72, 18)
        Me.cboMarkerStyle.TabIndex = 15
        Me.cboMarkerStyle.Visible = False
        '
        'lblBreakCount
        '
        Me.lblBreakCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBreakCount.AutoSize = True
        Me.lblBreakCount.Location = New System.Drawing.Point(16, 9)
        Me.lblBreakCount.Name = "lblBreakCount"
        Me.lblBreakCount.Size = New System.Drawing.Size(40, 13)
        Me.lblBreakCount.TabIndex = 0
        Me.lblBreakCount.Text = "Breaks"
        '
        'lblMin
        '
        Me.lblMin.AutoSize = True
        Me.lblMin.Location = New System.Drawing.Point(248, 9)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(48, 13)
        Me.lblMin.TabIndex = 0
        Me.lblMin.Text = "Minimum"
        '
        'lblMax
        '
        Me.lblMax.AutoSize = True
        Me.lblMax.Location = New System.Drawing.Point(368, 9)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(51, 13)
        Me.lblMax.TabIndex = 0
        Me.lblMax.Text = "Maximum"
        '
        'lblPrecision
        '
        Me.lblPrecision.AutoSize = True
        Me.lblPrecision.Location = New System.Drawing.Point(488, 9)
        Me.lblPrecision.Name = "lblPrecision"
        Me.lblPrecision.Size = New System.Drawing.Size(50, 13)
        Me.lblPrecision.TabIndex = 0
        Me.lblPrecision.Text = "Decimals"
        '
        'lblBorder
        '
        Me.lblBorder.AutoSize = True
        Me.lblBorder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblBorder.Location = New System.Drawing.Point(16, 289)
        Me.lblBorder.Name = "lblBorder"
        Me.lblBorder.Size = New System.Drawing.Size(40, 14)
        Me.lblBorder.TabIndex = 14
        Me.lblBorder.Text = "Border"
        '
        'pnlStep1ChartSetting
        '
        Me.pnlStep1ChartSetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStep1ChartSetting.Controls.Add(Me.lblLeaderColor)
        Me.pnlStep1ChartSetting.Controls.Add(Me.cboLeaderStyle)
        Me.pnlStep1ChartSetting.Controls.Add(Me.nudLeaderSize)
        Me.pnlStep1ChartSetting.Controls.Add(Me.chkLeaderLine)
        Me.pnlStep1ChartSetting.Controls.Add(Me.btnChartReset)
        Me.pnlStep1ChartSetting.Controls.Add(Me.lblChartSize)
        Me.pnlStep1ChartSetting.Controls.Add(Me.tbChartSize)
        Me.pnlStep1ChartSetting.Controls.Add(Me.lvChart)
        Me.pnlStep1ChartSetting.Controls.Add(Me.chkChartData)
        Me.pnlStep1ChartSetting.Controls.Add(Me.tbChartWidth)
        Me.pnlStep1ChartSetting.Location = New System.Drawing.Point(0, 120)
        Me.pnlStep1ChartSetting.Name = "pnlStep1ChartSetting"
        Me.pnlStep1ChartSetting.Size = New System.Drawing.Size(692, 336)
        Me.pnlStep1ChartSetting.TabIndex = 27
        '
        'lblLeaderColor
        '
        Me.lblLeaderColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblLeaderColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLeaderColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLeaderColor.Location = New System.Drawing.Point(15, 309)
        Me.lblLeaderColor.Name = "lblLeaderColor"
        Me.lblLeaderColor.Size = New System.Drawing.Size(16, 13)
        Me.lblLeaderColor.TabIndex = 34
        '
        'cboLeaderStyle
        '
        Me.cboLeaderStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboLeaderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeaderStyle.Location = New System.Drawing.Point(41, 309)
        Me.cboLeaderStyle.Name = "cboLeaderStyle"
        Me.cboLeaderStyle.Size = New System.Drawing.Size(100, 21)
        Me.cboLeaderStyle.TabIndex = 35
        '
        'nudLeaderSize
        '
        Me.nudLeaderSize.Location = New System.Drawing.Point(143, 309)
        Me.nudLeaderSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLeaderSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLeaderSize.Name = "nudLeaderSize"
        Me.nudLeaderSize.Size = New System.Drawing.Size(48, 20)
        Me.nudLeaderSize.TabIndex = 36
        Me.nudLeaderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudLeaderSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkLeaderLine
        '
        Me.chkLeaderLine.Location = New System.Drawing.Point(15, 283)
        Me.chkLeaderLine.Name = "chkLeaderLine"
        Me.chkLeaderLine.Size = New System.Drawing.Size(176, 20)
        Me.chkLeaderLine.TabIndex = 33
        Me.chkLeaderLine.Text = "Leader Line"
        '
        'btnChartReset
        '
        Me.btnChartReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChartReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnChartReset.Location = New System.Drawing.Point(604, 309)
        Me.btnChartReset.Name = "btnChartReset"
        Me.btnChartReset.Size = New System.Drawing.Size(73, 21)
        Me.btnChartReset.TabIndex = 32
        Me.btnChartReset.Text = "Reset"
        '
        'lblChartSize
        '
        Me.lblChartSize.AutoSize = True
        Me.lblChartSize.BackColor = System.Drawing.Color.Transparent
        Me.lblChartSize.Location = New System.Drawing.Point(16, 48)
        Me.lblChartSize.Name = "lblChartSize"
        Me.lblChartSize.Size = New System.Drawing.Size(55, 13)
        Me.lblChartSize.TabIndex = 11
        Me.lblChartSize.Text = "Chart Size"
        '
        'tbChartSize
        '
        Me.tbChartSize.AutoSize = False
        Me.tbChartSize.LargeChange = 1
        Me.tbChartSize.Location = New System.Drawing.Point(16, 64)
        Me.tbChartSize.Maximum = 20
        Me.tbChartSize.Minimum = 1
        Me.tbChartSize.Name = "tbChartSize"
        Me.tbChartSize.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbChartSize.Size = New System.Drawing.Size(40, 88)
        Me.tbChartSize.TabIndex = 29
        Me.tbChartSize.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.tbChartSize.Value = 1
        '
        'lvChart
        '
        Me.lvChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvChart.CheckBoxes = True
        Me.lvChart.FullRowSelect = True
        Me.lvChart.Location = New System.Drawing.Point(16, 152)
        Me.lvChart.Name = "lvChart"
        Me.lvChart.Size = New System.Drawing.Size(661, 126)
        Me.lvChart.TabIndex = 31
        Me.lvChart.UseCompatibleStateImageBehavior = False
        '
        'chkChartData
        '
        Me.chkChartData.Location = New System.Drawing.Point(16, 16)
        Me.chkChartData.Name = "chkChartData"
        Me.chkChartData.Size = New System.Drawing.Size(448, 16)
        Me.chkChartData.TabIndex = 28
        Me.chkChartData.Text = "View Data Value"
        '
        'tbChartWidth
        '
        Me.tbChartWidth.AutoSize = False
        Me.tbChartWidth.LargeChange = 1
        Me.tbChartWidth.Location = New System.Drawing.Point(96, 83)
        Me.tbChartWidth.Maximum = 20
        Me.tbChartWidth.Minimum = 1
        Me.tbChartWidth.Name = "tbChartWidth"
        Me.tbChartWidth.Size = New System.Drawing.Size(112, 40)
        Me.tbChartWidth.TabIndex = 30
        Me.tbChartWidth.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.tbChartWidth.Value = 1
        '
        'pnlStep1DotDensity
        '
        Me.pnlStep1DotDensity.Controls.Add(Me.cboCustomCharacter)
        Me.pnlStep1DotDensity.Controls.Add(Me.cboCustomFont)
        Me.pnlStep1DotDensity.Controls.Add(Me.lblDotColor)
        Me.pnlStep1DotDensity.Controls.Add(Me.cboDotStyle)
        Me.pnlStep1DotDensity.Controls.Add(Me.txtDotValue)
        Me.pnlStep1DotDensity.Controls.Add(Me.nudDotSize)
        Me.pnlStep1DotDensity.Controls.Add(Me.lblDotSymbol)
        Me.pnlStep1DotDensity.Controls.Add(Me.lblCustomFont)
        Me.pnlStep1DotDensity.Controls.Add(Me.lblCustomCharacter)
        Me.pnlStep1DotDensity.Controls.Add(Me.lblDotValue)
        Me.pnlStep1DotDensity.Location = New System.Drawing.Point(0, 120)
        Me.pnlStep1DotDensity.Name = "pnlStep1DotDensity"
        Me.pnlStep1DotDensity.Size = New System.Drawing.Size(692, 336)
        Me.pnlStep1DotDensity.TabIndex = 20
        '
        'cboCustomCharacter
        '
        Me.cboCustomCharacter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomCharacter.Location = New System.Drawing.Point(157, 74)
        Me.cboCustomCharacter.MaxLength = 1
        Me.cboCustomCharacter.Name = "cboCustomCharacter"
        Me.cboCustomCharacter.Size = New System.Drawing.Size(44, 21)
        Me.cboCustomCharacter.TabIndex = 25
        '
        'cboCustomFont
        '
        Me.cboCustomFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomFont.Location = New System.Drawing.Point(16, 74)
        Me.cboCustomFont.Name = "cboCustomFont"
        Me.cboCustomFont.Size = New System.Drawing.Size(136, 21)
        Me.cboCustomFont.TabIndex = 24
        '
        'lblDotColor
        '
        Me.lblDotColor.BackColor = System.Drawing.Color.Black
        Me.lblDotColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDotColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblDotColor.Location = New System.Drawing.Point(16, 26)
        Me.lblDotColor.Name = "lblDotColor"
        Me.lblDotColor.Size = New System.Drawing.Size(16, 13)
        Me.lblDotColor.TabIndex = 21
        '
        'cboDotStyle
        '
        Me.cboDotStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboDotStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDotStyle.Location = New System.Drawing.Point(36, 26)
        Me.cboDotStyle.Name = "cboDotStyle"
        Me.cboDotStyle.Size = New System.Drawing.Size(69, 21)
        Me.cboDotStyle.TabIndex = 22
        '
        'txtDotValue
        '
        Me.txtDotValue.Location = New System.Drawing.Point(16, 125)
        Me.txtDotValue.Name = "txtDotValue"
        Me.txtDotValue.Size = New System.Drawing.Size(136, 20)
        Me.txtDotValue.TabIndex = 26
        '
        'nudDotSize
        '
        Me.nudDotSize.Location = New System.Drawing.Point(109, 26)
        Me.nudDotSize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudDotSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudDotSize.Name = "nudDotSize"
        Me.nudDotSize.Size = New System.Drawing.Size(44, 20)
        Me.nudDotSize.TabIndex = 23
        Me.nudDotSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudDotSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDotSymbol
        '
        Me.lblDotSymbol.AutoSize = True
        Me.lblDotSymbol.Location = New System.Drawing.Point(16, 9)
        Me.lblDotSymbol.Name = "lblDotSymbol"
        Me.lblDotSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblDotSymbol.TabIndex = 0
        Me.lblDotSymbol.Text = "Symbol"
        '
        'lblCustomFont
        '
        Me.lblCustomFont.AutoSize = True
        Me.lblCustomFont.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomFont.Location = New System.Drawing.Point(16, 58)
        Me.lblCustomFont.Name = "lblCustomFont"
        Me.lblCustomFont.Size = New System.Drawing.Size(66, 13)
        Me.lblCustomFont.TabIndex = 16
        Me.lblCustomFont.Text = "Custom Font"
        '
        'lblCustomCharacter
        '
        Me.lblCustomCharacter.AutoSize = True
        Me.lblCustomCharacter.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomCharacter.Location = New System.Drawing.Point(155, 57)
        Me.lblCustomCharacter.Name = "lblCustomCharacter"
        Me.lblCustomCharacter.Size = New System.Drawing.Size(53, 13)
        Me.lblCustomCharacter.TabIndex = 17
        Me.lblCustomCharacter.Text = "Character"
        '
        'lblDotValue
        '
        Me.lblDotValue.AutoSize = True
        Me.lblDotValue.Location = New System.Drawing.Point(16, 108)
        Me.lblDotValue.Name = "lblDotValue"
        Me.lblDotValue.Size = New System.Drawing.Size(54, 13)
        Me.lblDotValue.TabIndex = 0
        Me.lblDotValue.Text = "Dot Value"
        '
        'pnlStep2
        '
        Me.pnlStep2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep2.Controls.Add(Me.chkFootnote)
        Me.pnlStep2.Controls.Add(Me.pnlStep2Format)
        Me.pnlStep2.Controls.Add(Me.lblFontSetting)
        Me.pnlStep2.Controls.Add(Me.btnFontSave)
        Me.pnlStep2.Controls.Add(Me.btnFontDelete)
        Me.pnlStep2.Controls.Add(Me.btnFontNew)
        Me.pnlStep2.Controls.Add(Me.cmbFontTemplate)
        Me.pnlStep2.Controls.Add(Me.txtTitle)
        Me.pnlStep2.Controls.Add(Me.txtSubtitle)
        Me.pnlStep2.Controls.Add(Me.txtDisclaimer)
        Me.pnlStep2.Controls.Add(Me.lblFontItem)
        Me.pnlStep2.Controls.Add(Me.chkScale)
        Me.pnlStep2.Controls.Add(Me.lblTitle)
        Me.pnlStep2.Controls.Add(Me.lblSubTitle)
        Me.pnlStep2.Controls.Add(Me.lblDisclaimer)
        Me.pnlStep2.Controls.Add(Me.lblFontTemplate)
        Me.pnlStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep2.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(692, 486)
        Me.pnlStep2.TabIndex = 4
        '
        'chkFootnote
        '
        Me.chkFootnote.Location = New System.Drawing.Point(17, 423)
        Me.chkFootnote.Name = "chkFootnote"
        Me.chkFootnote.Size = New System.Drawing.Size(655, 16)
        Me.chkFootnote.TabIndex = 15
        Me.chkFootnote.Text = "Footnote"
        '
        'pnlStep2Format
        '
        Me.pnlStep2Format.Controls.Add(Me.GroupBox1)
        Me.pnlStep2Format.Controls.Add(Me.Splitter6)
        Me.pnlStep2Format.Controls.Add(Me.lvFontItem)
        Me.pnlStep2Format.Location = New System.Drawing.Point(16, 221)
        Me.pnlStep2Format.Name = "pnlStep2Format"
        Me.pnlStep2Format.Size = New System.Drawing.Size(661, 195)
        Me.pnlStep2Format.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.nudFontSize)
        Me.GroupBox1.Controls.Add(Me.cboFontStyle)
        Me.GroupBox1.Controls.Add(Me.cboFontName)
        Me.GroupBox1.Controls.Add(Me.lblFontForeColor)
        Me.GroupBox1.Controls.Add(Me.lblFontName)
        Me.GroupBox1.Controls.Add(Me.lblFontStyle)
        Me.GroupBox1.Controls.Add(Me.lblFontColor)
        Me.GroupBox1.Controls.Add(Me.lblFontSize)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(228, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(433, 195)
        Me.GroupBox1.TabIndex = 10
        '
        'nudFontSize
        '
        Me.nudFontSize.Location = New System.Drawing.Point(10, 123)
        Me.nudFontSize.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudFontSize.Name = "nudFontSize"
        Me.nudFontSize.Size = New System.Drawing.Size(48, 20)
        Me.nudFontSize.TabIndex = 13
        Me.nudFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFontSize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'cboFontStyle
        '
        Me.cboFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontStyle.Location = New System.Drawing.Point(10, 74)
        Me.cboFontStyle.Name = "cboFontStyle"
        Me.cboFontStyle.Size = New System.Drawing.Size(232, 21)
        Me.cboFontStyle.TabIndex = 12
        '
        'cboFontName
        '
        Me.cboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontName.Location = New System.Drawing.Point(10, 27)
        Me.cboFontName.Name = "cboFontName"
        Me.cboFontName.Size = New System.Drawing.Size(232, 21)
        Me.cboFontName.TabIndex = 11
        '
        'lblFontForeColor
        '
        Me.lblFontForeColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFontForeColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFontForeColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontForeColor.Location = New System.Drawing.Point(10, 171)
        Me.lblFontForeColor.Name = "lblFontForeColor"
        Me.lblFontForeColor.Size = New System.Drawing.Size(16, 13)
        Me.lblFontForeColor.TabIndex = 14
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(8, 11)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblFontName.TabIndex = 0
        Me.lblFontName.Text = "Font Name"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.Location = New System.Drawing.Point(8, 58)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblFontStyle.TabIndex = 0
        Me.lblFontStyle.Text = "Font Style"
        '
        'lblFontColor
        '
        Me.lblFontColor.AutoSize = True
        Me.lblFontColor.Location = New System.Drawing.Point(8, 155)
        Me.lblFontColor.Name = "lblFontColor"
        Me.lblFontColor.Size = New System.Drawing.Size(55, 13)
        Me.lblFontColor.TabIndex = 0
        Me.lblFontColor.Text = "Font Color"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(8, 107)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(51, 13)
        Me.lblFontSize.TabIndex = 0
        Me.lblFontSize.Text = "Font Size"
        '
        'Splitter6
        '
        Me.Splitter6.Location = New System.Drawing.Point(224, 0)
        Me.Splitter6.Name = "Splitter6"
        Me.Splitter6.Size = New System.Drawing.Size(4, 195)
        Me.Splitter6.TabIndex = 16
        Me.Splitter6.TabStop = False
        '
        'lvFontItem
        '
        Me.lvFontItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvFontItem.HideSelection = False
        Me.lvFontItem.Location = New System.Drawing.Point(0, 0)
        Me.lvFontItem.Name = "lvFontItem"
        Me.lvFontItem.Size = New System.Drawing.Size(224, 195)
        Me.lvFontItem.TabIndex = 9
        Me.lvFontItem.UseCompatibleStateImageBehavior = False
        Me.lvFontItem.View = System.Windows.Forms.View.Details
        '
        'lblFontSetting
        '
        Me.lblFontSetting.AutoSize = True
        Me.lblFontSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblFontSetting.Location = New System.Drawing.Point(363, 224)
        Me.lblFontSetting.Name = "lblFontSetting"
        Me.lblFontSetting.Size = New System.Drawing.Size(45, 13)
        Me.lblFontSetting.TabIndex = 0
        Me.lblFontSetting.Text = "Settings"
        Me.lblFontSetting.Visible = False
        '
        'btnFontSave
        '
        Me.btnFontSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFontSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFontSave.Location = New System.Drawing.Point(604, 194)
        Me.btnFontSave.Name = "btnFontSave"
        Me.btnFontSave.Size = New System.Drawing.Size(73, 21)
        Me.btnFontSave.TabIndex = 7
        Me.btnFontSave.Text = "Save"
        '
        'btnFontDelete
        '
        Me.btnFontDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFontDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFontDelete.Location = New System.Drawing.Point(525, 194)
        Me.btnFontDelete.Name = "btnFontDelete"
        Me.btnFontDelete.Size = New System.Drawing.Size(73, 21)
        Me.btnFontDelete.TabIndex = 6
        Me.btnFontDelete.Text = "Delete"
        '
        'btnFontNew
        '
        Me.btnFontNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFontNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFontNew.Location = New System.Drawing.Point(446, 194)
        Me.btnFontNew.Name = "btnFontNew"
        Me.btnFontNew.Size = New System.Drawing.Size(73, 21)
        Me.btnFontNew.TabIndex = 5
        Me.btnFontNew.Text = "New..."
        '
        'cmbFontTemplate
        '
        Me.cmbFontTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFontTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontTemplate.Location = New System.Drawing.Point(16, 194)
        Me.cmbFontTemplate.Name = "cmbFontTemplate"
        Me.cmbFontTemplate.Size = New System.Drawing.Size(419, 21)
        Me.cmbFontTemplate.TabIndex = 4
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(16, 23)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(661, 20)
        Me.txtTitle.TabIndex = 1
        '
        'txtSubtitle
        '
        Me.txtSubtitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubtitle.Location = New System.Drawing.Point(16, 69)
        Me.txtSubtitle.Name = "txtSubtitle"
        Me.txtSubtitle.Size = New System.Drawing.Size(661, 20)
        Me.txtSubtitle.TabIndex = 2
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDisclaimer.Location = New System.Drawing.Point(16, 115)
        Me.txtDisclaimer.Multiline = True
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.Size = New System.Drawing.Size(661, 53)
        Me.txtDisclaimer.TabIndex = 3
        '
        'lblFontItem
        '
        Me.lblFontItem.AutoSize = True
        Me.lblFontItem.BackColor = System.Drawing.Color.Transparent
        Me.lblFontItem.Location = New System.Drawing.Point(16, 224)
        Me.lblFontItem.Name = "lblFontItem"
        Me.lblFontItem.Size = New System.Drawing.Size(43, 13)
        Me.lblFontItem.TabIndex = 0
        Me.lblFontItem.Text = "Options"
        Me.lblFontItem.Visible = False
        '
        'chkScale
        '
        Me.chkScale.AutoSize = True
        Me.chkScale.Location = New System.Drawing.Point(16, 445)
        Me.chkScale.Name = "chkScale"
        Me.chkScale.Size = New System.Drawing.Size(60, 17)
        Me.chkScale.TabIndex = 16
        Me.chkScale.Text = "#Scale"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Location = New System.Drawing.Point(16, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(27, 13)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Title"
        '
        'lblSubTitle
        '
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblSubTitle.Location = New System.Drawing.Point(16, 53)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(49, 13)
        Me.lblSubTitle.TabIndex = 0
        Me.lblSubTitle.Text = "Sub Title"
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.AutoSize = True
        Me.lblDisclaimer.BackColor = System.Drawing.Color.Transparent
        Me.lblDisclaimer.Location = New System.Drawing.Point(16, 99)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(55, 13)
        Me.lblDisclaimer.TabIndex = 0
        Me.lblDisclaimer.Text = "Disclaimer"
        '
        'lblFontTemplate
        '
        Me.lblFontTemplate.AutoSize = True
        Me.lblFontTemplate.BackColor = System.Drawing.Color.Transparent
        Me.lblFontTemplate.Location = New System.Drawing.Point(16, 178)
        Me.lblFontTemplate.Name = "lblFontTemplate"
        Me.lblFontTemplate.Size = New System.Drawing.Size(28, 13)
        Me.lblFontTemplate.TabIndex = 0
        Me.lblFontTemplate.Text = "Font"
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.gbExcel)
        Me.pnlStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep4.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(692, 486)
        Me.pnlStep4.TabIndex = 5
        '
        'gbExcel
        '
        Me.gbExcel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbExcel.Location = New System.Drawing.Point(3, -1)
        Me.gbExcel.Name = "gbExcel"
        Me.gbExcel.Size = New System.Drawing.Size(685, 481)
        Me.gbExcel.TabIndex = 0
        Me.gbExcel.TabStop = False
        '
        'pnlBottomNavigation
        '
        Me.pnlBottomNavigation.Controls.Add(Me.lblCoords)
        Me.pnlBottomNavigation.Controls.Add(Me.btnResetLegend)
        Me.pnlBottomNavigation.Controls.Add(Me.btnSaveLegend)
        Me.pnlBottomNavigation.Controls.Add(Me.btnLoadLegend)
        Me.pnlBottomNavigation.Controls.Add(Me.DI5_NavBar)
        Me.pnlBottomNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomNavigation.Location = New System.Drawing.Point(0, 486)
        Me.pnlBottomNavigation.Name = "pnlBottomNavigation"
        Me.pnlBottomNavigation.Size = New System.Drawing.Size(692, 40)
        Me.pnlBottomNavigation.TabIndex = 6
        '
        'lblCoords
        '
        Me.lblCoords.AutoSize = True
        Me.lblCoords.Location = New System.Drawing.Point(8, 16)
        Me.lblCoords.Name = "lblCoords"
        Me.lblCoords.Size = New System.Drawing.Size(0, 13)
        Me.lblCoords.TabIndex = 10
        '
        'btnResetLegend
        '
        Me.btnResetLegend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnResetLegend.Location = New System.Drawing.Point(164, 13)
        Me.btnResetLegend.Name = "btnResetLegend"
        Me.btnResetLegend.Size = New System.Drawing.Size(73, 21)
        Me.btnResetLegend.TabIndex = 9
        Me.btnResetLegend.Text = "Reset"
        Me.btnResetLegend.Visible = False
        '
        'btnSaveLegend
        '
        Me.btnSaveLegend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveLegend.Location = New System.Drawing.Point(85, 13)
        Me.btnSaveLegend.Name = "btnSaveLegend"
        Me.btnSaveLegend.Size = New System.Drawing.Size(73, 21)
        Me.btnSaveLegend.TabIndex = 8
        Me.btnSaveLegend.Text = "Save..."
        Me.btnSaveLegend.Visible = False
        '
        'btnLoadLegend
        '
        Me.btnLoadLegend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLoadLegend.Location = New System.Drawing.Point(6, 13)
        Me.btnLoadLegend.Name = "btnLoadLegend"
        Me.btnLoadLegend.Size = New System.Drawing.Size(73, 21)
        Me.btnLoadLegend.TabIndex = 7
        Me.btnLoadLegend.Text = "Load"
        Me.btnLoadLegend.Visible = False
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.lstGallery)
        Me.pnlStep5.Controls.Add(Me.btnGallery)
        Me.pnlStep5.Controls.Add(Me.txtGallery)
        Me.pnlStep5.Controls.Add(Me.txtPresentation)
        Me.pnlStep5.Controls.Add(Me.lblGallery)
        Me.pnlStep5.Controls.Add(Me.lblPresentation)
        Me.pnlStep5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep5.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(692, 486)
        Me.pnlStep5.TabIndex = 7
        Me.pnlStep5.Visible = False
        '
        'lstGallery
        '
        Me.lstGallery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGallery.Location = New System.Drawing.Point(16, 104)
        Me.lstGallery.Name = "lstGallery"
        Me.lstGallery.Size = New System.Drawing.Size(661, 355)
        Me.lstGallery.TabIndex = 3
        '
        'btnGallery
        '
        Me.btnGallery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGallery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGallery.Location = New System.Drawing.Point(652, 28)
        Me.btnGallery.Name = "btnGallery"
        Me.btnGallery.Size = New System.Drawing.Size(25, 21)
        Me.btnGallery.TabIndex = 2
        Me.btnGallery.Text = "..."
        '
        'txtGallery
        '
        Me.txtGallery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGallery.Location = New System.Drawing.Point(16, 28)
        Me.txtGallery.Name = "txtGallery"
        Me.txtGallery.Size = New System.Drawing.Size(630, 20)
        Me.txtGallery.TabIndex = 1
        '
        'txtPresentation
        '
        Me.txtPresentation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPresentation.Location = New System.Drawing.Point(16, 77)
        Me.txtPresentation.Name = "txtPresentation"
        Me.txtPresentation.Size = New System.Drawing.Size(661, 20)
        Me.txtPresentation.TabIndex = 1
        '
        'lblGallery
        '
        Me.lblGallery.AutoSize = True
        Me.lblGallery.Location = New System.Drawing.Point(16, 11)
        Me.lblGallery.Name = "lblGallery"
        Me.lblGallery.Size = New System.Drawing.Size(83, 13)
        Me.lblGallery.TabIndex = 0
        Me.lblGallery.Text = "Gallery Location"
        '
        'lblPresentation
        '
        Me.lblPresentation.AutoSize = True
        Me.lblPresentation.Location = New System.Drawing.Point(16, 60)
        Me.lblPresentation.Name = "lblPresentation"
        Me.lblPresentation.Size = New System.Drawing.Size(97, 13)
        Me.lblPresentation.TabIndex = 0
        Me.lblPresentation.Text = "Presentation Name"
        '
        'cmLayer
        '
        Me.cmLayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMoveLayer, Me.MenuItem8, Me.mnuLabelSettings, Me.MenuItem11, Me.mnuZoomToLayer, Me.mnuLayerSettings, Me.mnuDelete})
        '
        'mnuMoveLayer
        '
        Me.mnuMoveLayer.Index = 0
        Me.mnuMoveLayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTop, Me.MenuItem3, Me.mnuUp, Me.mnuDown, Me.MenuItem6, Me.mnuBottom})
        Me.mnuMoveLayer.Text = "Move Layer"
        '
        'mnuTop
        '
        Me.mnuTop.Index = 0
        Me.mnuTop.Text = "Move To Top"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuUp
        '
        Me.mnuUp.Index = 2
        Me.mnuUp.Text = "Move Up"
        '
        'mnuDown
        '
        Me.mnuDown.Index = 3
        Me.mnuDown.Text = "Move Down"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'mnuBottom
        '
        Me.mnuBottom.Index = 5
        Me.mnuBottom.Text = "Move To Bottom"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "-"
        '
        'mnuLabelSettings
        '
        Me.mnuLabelSettings.Index = 2
        Me.mnuLabelSettings.Text = "Label Settings"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.Text = "-"
        '
        'mnuZoomToLayer
        '
        Me.mnuZoomToLayer.Index = 4
        Me.mnuZoomToLayer.Text = "Zoom To Layer"
        '
        'mnuLayerSettings
        '
        Me.mnuLayerSettings.Index = 5
        Me.mnuLayerSettings.Text = "Layer Settings"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 6
        Me.mnuDelete.Text = "Delete Layer"
        '
        'frmMap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(692, 526)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlStep5)
        Me.Controls.Add(Me.pnlBottomNavigation)
        Me.KeyPreview = True
        Me.Name = "frmMap"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MapWizard - Step 3 of 5"
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlMap.ResumeLayout(False)
        Me.pnlMap.PerformLayout()
        Me.pnlTimeArea.ResumeLayout(False)
        Me.tcAreaLevel.ResumeLayout(False)
        Me.tcTimePeriod.ResumeLayout(False)
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLegend.ResumeLayout(False)
        Me.pnlFeatures.ResumeLayout(False)
        Me.pnlFeatures.PerformLayout()
        Me.pnlLayers.ResumeLayout(False)
        Me.pnlLayers.PerformLayout()
        Me.pnlToolBar.ResumeLayout(False)
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1Theme.ResumeLayout(False)
        Me.pnlStep1Theme.PerformLayout()
        Me.pnlStep1ColorSetting.ResumeLayout(False)
        Me.pnlStep1ColorSetting.PerformLayout()
        CType(Me.dgvColorLegend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBorderSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBreakCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDecimalPrecision, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep1ChartSetting.ResumeLayout(False)
        Me.pnlStep1ChartSetting.PerformLayout()
        CType(Me.nudLeaderSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbChartSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbChartWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep1DotDensity.ResumeLayout(False)
        Me.pnlStep1DotDensity.PerformLayout()
        CType(Me.nudDotSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        Me.pnlStep2Format.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlBottomNavigation.ResumeLayout(False)
        Me.pnlBottomNavigation.PerformLayout()
        Me.pnlStep5.ResumeLayout(False)
        Me.pnlStep5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
