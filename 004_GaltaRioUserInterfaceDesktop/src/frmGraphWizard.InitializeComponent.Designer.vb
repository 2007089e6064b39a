Partial Class frmGraphWizard
    Inherits RTLForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGraphWizard))
        Me.pnlStep4 = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lblGalleryLocation = New System.Windows.Forms.Label()
        Me.lblPresentationName = New System.Windows.Forms.Label()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtGalleryLocation = New System.Windows.Forms.TextBox()
        Me.pnlStep2 = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlTemplate = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlTemplatesettigs = New System.Windows.Forms.Panel()
        Me.grpTitleSetting = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.txtTitleBGColor = New System.Windows.Forms.TextBox()
        Me.btnTitleBGClr = New System.Windows.Forms.Button()
        Me.txtTitleFColor = New System.Windows.Forms.TextBox()
        Me.btnTitleFClr = New System.Windows.Forms.Button()
        Me.txtTitleFont = New System.Windows.Forms.TextBox()
        Me.btnTitleFont = New System.Windows.Forms.Button()
        Me.grpSubTitleSet = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.txtSTitleBGColor = New System.Windows.Forms.TextBox()
        Me.btnSTitleBGClr = New System.Windows.Forms.Button()
        Me.txtSTitleFColor = New System.Windows.Forms.TextBox()
        Me.btnSTitleFClr = New System.Windows.Forms.Button()
        Me.txtSTitleFont = New System.Windows.Forms.TextBox()
        Me.btnSTitleFont = New System.Windows.Forms.Button()
        Me.grpRowHdr = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.txtRowBGColor = New System.Windows.Forms.TextBox()
        Me.btnRowHdrBGClr = New System.Windows.Forms.Button()
        Me.txtRowHdrFColor = New System.Windows.Forms.TextBox()
        Me.btnRowHdrFClr = New System.Windows.Forms.Button()
        Me.txtRowHdrFont = New System.Windows.Forms.TextBox()
        Me.btnRowHdrFont = New System.Windows.Forms.Button()
        Me.grpContent = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.txtContentBGClr = New System.Windows.Forms.TextBox()
        Me.btnContentBGClr = New System.Windows.Forms.Button()
        Me.txtContentFClr = New System.Windows.Forms.TextBox()
        Me.btnContentFClr = New System.Windows.Forms.Button()
        Me.txtContentFont = New System.Windows.Forms.TextBox()
        Me.btnContentFont = New System.Windows.Forms.Button()
        Me.grpColHdr = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.txtColBGColor = New System.Windows.Forms.TextBox()
        Me.btnColHdrBGClr = New System.Windows.Forms.Button()
        Me.txtColHdrFColor = New System.Windows.Forms.TextBox()
        Me.btnColHdrFClr = New System.Windows.Forms.Button()
        Me.txtColHdrFont = New System.Windows.Forms.TextBox()
        Me.btnColHdrFont = New System.Windows.Forms.Button()
        Me.btnTemplateSave = New System.Windows.Forms.Button()
        Me.spltTemplateLst = New GaltaRio.UserInterface.Desktop.RTLSplitter()
        Me.lstTemplate = New System.Windows.Forms.ListBox()
        Me.pnlS2Top = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.rbPie = New System.Windows.Forms.RadioButton()
        Me.rbLine = New System.Windows.Forms.RadioButton()
        Me.rbColumn = New System.Windows.Forms.RadioButton()
        Me.rbBar = New System.Windows.Forms.RadioButton()
        Me.chkFootnotes = New System.Windows.Forms.CheckBox()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.pnlTemplateSeperator = New System.Windows.Forms.Panel()
        Me.txtSelTemplate = New System.Windows.Forms.TextBox()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.btnTemplateNew = New System.Windows.Forms.Button()
        Me.btnSort = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.chkSort = New System.Windows.Forms.CheckBox()
        Me.txtSubTitle = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblChartType = New System.Windows.Forms.Label()
        Me.pnlNavigation = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.NvBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlStep1 = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlS1RowPrvw = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlPreview = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lstPreview = New GaltaRio.UserInterface.Desktop.RTLListView()
        Me.pnlS1PreviewGrad2 = New System.Windows.Forms.Panel()
        Me.pnlS1PrviewGrad1 = New System.Windows.Forms.Panel()
        Me.pnlS1PreviewTop = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.spltRowPreview = New GaltaRio.UserInterface.Desktop.RTLSplitter()
        Me.pnlRows = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lstRows = New GaltaRio.UserInterface.Desktop.RTLListView()
        Me.pnlS1RowsGrad2 = New System.Windows.Forms.Panel()
        Me.pnlS1RowsGrad1 = New System.Windows.Forms.Panel()
        Me.pnlS1RowsTop = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lblRowsHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnRowRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblRowsSortSep = New System.Windows.Forms.Label()
        Me.btnRowSortUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.spltBottom = New GaltaRio.UserInterface.Desktop.RTLSplitter()
        Me.spltTopBottom = New GaltaRio.UserInterface.Desktop.RTLSplitter()
        Me.pnlS1AvlCol = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlCol = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lstColumns = New GaltaRio.UserInterface.Desktop.RTLListView()
        Me.pnlS1ColsGrad2 = New System.Windows.Forms.Panel()
        Me.pnlS1ColsGrad1 = New System.Windows.Forms.Panel()
        Me.pnlS1ColsTop = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lblColsHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.btnColRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnColRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblColSortSep = New System.Windows.Forms.Label()
        Me.btncolsortup = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnColSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.spltAvlCol = New GaltaRio.UserInterface.Desktop.RTLSplitter()
        Me.pnlAvl = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lstAvl = New GaltaRio.UserInterface.Desktop.RTLListView()
        Me.pnlAvlGrad2 = New System.Windows.Forms.Panel()
        Me.pnlAvlGrad1 = New System.Windows.Forms.Panel()
        Me.pnlS1AvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.lblAvlHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.pnlSettings = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.pnlStep3 = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.fraExcel = New System.Windows.Forms.GroupBox()
        Me.pnlStep4.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.pnlTemplate.SuspendLayout()
        Me.pnlTemplatesettigs.SuspendLayout()
        Me.grpTitleSetting.SuspendLayout()
        Me.grpSubTitleSet.SuspendLayout()
        Me.grpRowHdr.SuspendLayout()
        Me.grpContent.SuspendLayout()
        Me.grpColHdr.SuspendLayout()
        Me.pnlS2Top.SuspendLayout()
        Me.pnlNavigation.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        Me.pnlS1RowPrvw.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlRows.SuspendLayout()
        Me.pnlS1RowsTop.SuspendLayout()
        Me.pnlS1AvlCol.SuspendLayout()
        Me.pnlCol.SuspendLayout()
        Me.pnlS1ColsTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlS1AvlTop.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.lblGalleryLocation)
        Me.pnlStep4.Controls.Add(Me.lblPresentationName)
        Me.pnlStep4.Controls.Add(Me.lstFiles)
        Me.pnlStep4.Controls.Add(Me.txtFileName)
        Me.pnlStep4.Controls.Add(Me.btnBrowse)
        Me.pnlStep4.Controls.Add(Me.txtGalleryLocation)
        Me.pnlStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep4.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(694, 483)
        Me.pnlStep4.TabIndex = 11
        '
        'lblGalleryLocation
        '
        Me.lblGalleryLocation.AutoSize = True
        Me.lblGalleryLocation.Location = New System.Drawing.Point(16, 8)
        Me.lblGalleryLocation.Name = "lblGalleryLocation"
        Me.lblGalleryLocation.Size = New System.Drawing.Size(83, 13)
        Me.lblGalleryLocation.TabIndex = 6
        Me.lblGalleryLocation.Text = "Gallery Location"
        '
        'lblPresentationName
        '
        Me.lblPresentationName.AutoSize = True
        Me.lblPresentationName.Location = New System.Drawing.Point(16, 57)
        Me.lblPresentationName.Name = "lblPresentationName"
        Me.lblPresentationName.Size = New System.Drawing.Size(97, 13)
        Me.lblPresentationName.TabIndex = 5
        Me.lblPresentationName.Text = "Presentation Name"
        '
        'lstFiles
        '
        Me.lstFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFiles.Location = New System.Drawing.Point(16, 104)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(661, 368)
        Me.lstFiles.TabIndex = 4
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(16, 77)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(661, 20)
        Me.txtFileName.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(652, 28)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'txtGalleryLocation
        '
        Me.txtGalleryLocation.Location = New System.Drawing.Point(16, 28)
        Me.txtGalleryLocation.Name = "txtGalleryLocation"
        Me.txtGalleryLocation.Size = New System.Drawing.Size(628, 20)
        Me.txtGalleryLocation.TabIndex = 1
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.pnlTemplate)
        Me.pnlStep2.Controls.Add(Me.pnlS2Top)
        Me.pnlStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep2.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(694, 483)
        Me.pnlStep2.TabIndex = 9
        '
        'pnlTemplate
        '
        Me.pnlTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTemplate.Controls.Add(Me.pnlTemplatesettigs)
        Me.pnlTemplate.Controls.Add(Me.spltTemplateLst)
        Me.pnlTemplate.Controls.Add(Me.lstTemplate)
        Me.pnlTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTemplate.Location = New System.Drawing.Point(0, 184)
        Me.pnlTemplate.Name = "pnlTemplate"
        Me.pnlTemplate.Size = New System.Drawing.Size(694, 299)
        Me.pnlTemplate.TabIndex = 37
        Me.pnlTemplate.Visible = False
        '
        'pnlTemplatesettigs
        '
        Me.pnlTemplatesettigs.Controls.Add(Me.grpTitleSetting)
        Me.pnlTemplatesettigs.Controls.Add(Me.grpSubTitleSet)
        Me.pnlTemplatesettigs.Controls.Add(Me.grpRowHdr)
        Me.pnlTemplatesettigs.Controls.Add(Me.grpContent)
        Me.pnlTemplatesettigs.Controls.Add(Me.grpColHdr)
        Me.pnlTemplatesettigs.Controls.Add(Me.btnTemplateSave)
        Me.pnlTemplatesettigs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTemplatesettigs.Location = New System.Drawing.Point(196, 0)
        Me.pnlTemplatesettigs.Name = "pnlTemplatesettigs"
        Me.pnlTemplatesettigs.Size = New System.Drawing.Size(496, 297)
        Me.pnlTemplatesettigs.TabIndex = 46
        '
        'grpTitleSetting
        '
        Me.grpTitleSetting.Controls.Add(Me.txtTitleBGColor)
        Me.grpTitleSetting.Controls.Add(Me.btnTitleBGClr)
        Me.grpTitleSetting.Controls.Add(Me.txtTitleFColor)
        Me.grpTitleSetting.Controls.Add(Me.btnTitleFClr)
        Me.grpTitleSetting.Controls.Add(Me.txtTitleFont)
        Me.grpTitleSetting.Controls.Add(Me.btnTitleFont)
        Me.grpTitleSetting.Location = New System.Drawing.Point(0, 0)
        Me.grpTitleSetting.Name = "grpTitleSetting"
        Me.grpTitleSetting.Size = New System.Drawing.Size(432, 152)
        Me.grpTitleSetting.TabIndex = 41
        '
        'txtTitleBGColor
        '
        Me.txtTitleBGColor.BackColor = System.Drawing.Color.White
        Me.txtTitleBGColor.Location = New System.Drawing.Point(16, 64)
        Me.txtTitleBGColor.Name = "txtTitleBGColor"
        Me.txtTitleBGColor.ReadOnly = True
        Me.txtTitleBGColor.Size = New System.Drawing.Size(176, 20)
        Me.txtTitleBGColor.TabIndex = 15
        '
        'btnTitleBGClr
        '
        Me.btnTitleBGClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTitleBGClr.Location = New System.Drawing.Point(200, 64)
        Me.btnTitleBGClr.Name = "btnTitleBGClr"
        Me.btnTitleBGClr.Size = New System.Drawing.Size(73, 21)
        Me.btnTitleBGClr.TabIndex = 16
        Me.btnTitleBGClr.Text = "&BackColor..."
        '
        'txtTitleFColor
        '
        Me.txtTitleFColor.BackColor = System.Drawing.Color.Black
        Me.txtTitleFColor.Location = New System.Drawing.Point(16, 96)
        Me.txtTitleFColor.Name = "txtTitleFColor"
        Me.txtTitleFColor.ReadOnly = True
        Me.txtTitleFColor.Size = New System.Drawing.Size(176, 20)
        Me.txtTitleFColor.TabIndex = 13
        '
        'btnTitleFClr
        '
        Me.btnTitleFClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTitleFClr.Location = New System.Drawing.Point(200, 96)
        Me.btnTitleFClr.Name = "btnTitleFClr"
        Me.btnTitleFClr.Size = New System.Drawing.Size(73, 21)
        Me.btnTitleFClr.TabIndex = 14
        Me.btnTitleFClr.Text = "&ForeColor..."
        '
        'txtTitleFont
        '
        Me.txtTitleFont.Location = New System.Drawing.Point(16, 32)
        Me.txtTitleFont.Name = "txtTitleFont"
        Me.txtTitleFont.ReadOnly = True
        Me.txtTitleFont.Size = New System.Drawing.Size(176, 20)
        Me.txtTitleFont.TabIndex = 0
        Me.txtTitleFont.Text = "Title Font"
        '
        'btnTitleFont
        '
        Me.btnTitleFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTitleFont.Location = New System.Drawing.Point(200, 32)
        Me.btnTitleFont.Name = "btnTitleFont"
        Me.btnTitleFont.Size = New System.Drawing.Size(73, 21)
        Me.btnTitleFont.TabIndex = 12
        Me.btnTitleFont.Text = "&Font..."
        '
        'grpSubTitleSet
        '
        Me.grpSubTitleSet.Controls.Add(Me.txtSTitleBGColor)
        Me.grpSubTitleSet.Controls.Add(Me.btnSTitleBGClr)
        Me.grpSubTitleSet.Controls.Add(Me.txtSTitleFColor)
        Me.grpSubTitleSet.Controls.Add(Me.btnSTitleFClr)
        Me.grpSubTitleSet.Controls.Add(Me.txtSTitleFont)
        Me.grpSubTitleSet.Controls.Add(Me.btnSTitleFont)
        Me.grpSubTitleSet.Location = New System.Drawing.Point(0, 0)
        Me.grpSubTitleSet.Name = "grpSubTitleSet"
        Me.grpSubTitleSet.Size = New System.Drawing.Size(432, 152)
        Me.grpSubTitleSet.TabIndex = 42
        '
        'txtSTitleBGColor
        '
        Me.txtSTitleBGColor.BackColor = System.Drawing.Color.White
        Me.txtSTitleBGColor.Location = New System.Drawing.Point(16, 64)
        Me.txtSTitleBGColor.Name = "txtSTitleBGColor"
        Me.txtSTitleBGColor.ReadOnly = True
        Me.txtSTitleBGColor.Size = New System.Drawing.Size(176, 20)
        Me.txtSTitleBGColor.TabIndex = 15
        '
        'btnSTitleBGClr
        '
        Me.btnSTitleBGClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSTitleBGClr.Location = New System.Drawing.Point(200, 64)
        Me.btnSTitleBGClr.Name = "btnSTitleBGClr"
        Me.btnSTitleBGClr.Size = New System.Drawing.Size(73, 21)
        Me.btnSTitleBGClr.TabIndex = 16
        Me.btnSTitleBGClr.Text = "&BackColor..."
        '
        'txtSTitleFColor
        '
        Me.txtSTitleFColor.BackColor = System.Drawing.Color.Black
        Me.txtSTitleFColor.Location = New System.Drawing.Point(16, 96)
        Me.txtSTitleFColor.Name = "txtSTitleFColor"
        Me.txtSTitleFColor.ReadOnly = True
        Me.txtSTitleFColor.Size = New System.Drawing.Size(176, 20)
        Me.txtSTitleFColor.TabIndex = 13
        '
        'btnSTitleFClr
        '
        Me.btnSTitleFClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSTitleFClr.Location = New System.Drawing.Point(200, 96)
        Me.btnSTitleFClr.Name = "btnSTitleFClr"
        Me.btnSTitleFClr.Size = New System.Drawing.Size(73, 21)
        Me.btnSTitleFClr.TabIndex = 14
        Me.btnSTitleFClr.Text = "&ForeColor..."
        '
        'txtSTitleFont
        '
        Me.txtSTitleFont.Location = New System.Drawing.Point(16, 32)
        Me.txtSTitleFont.Name = "txtSTitleFont"
        Me.txtSTitleFont.ReadOnly = True
        Me.txtSTitleFont.Size = New System.Drawing.Size(176, 20)
        Me.txtSTitleFont.TabIndex = 0
        Me.txtSTitleFont.Text = "SubTitle Font"
        '
        'btnSTitleFont
        '
        Me.btnSTitleFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSTitleFont.Location = New System.Drawing.Point(200, 32)
        Me.btnSTitleFont.Name = "btnSTitleFont"
        Me.btnSTitleFont.Size = New System.Drawing.Size(73, 21)
        Me.btnSTitleFont.TabIndex = 12
        Me.btnSTitleFont.Text = "&Font..."
        '
        'grpRowHdr
        '
        Me.grpRowHdr.Controls.Add(Me.txtRowBGColor)
        Me.grpRowHdr.Controls.Add(Me.btnRowHdrBGClr)
        Me.grpRowHdr.Controls.Add(Me.txtRowHdrFColor)
        Me.grpRowHdr.Controls.Add(Me.btnRowHdrFClr)
        Me.grpRowHdr.Controls.Add(Me.txtRowHdrFont)
        Me.grpRowHdr.Controls.Add(Me.btnRowHdrFont)
        Me.grpRowHdr.Location = New System.Drawing.Point(0, 0)
        Me.grpRowHdr.Name = "grpRowHdr"
        Me.grpRowHdr.Size = New System.Drawing.Size(432, 152)
        Me.grpRowHdr.TabIndex = 37
        Me.grpRowHdr.Text = "Row Settings"
        '
        'txtRowBGColor
        '
        Me.txtRowBGColor.BackColor = System.Drawing.Color.White
        Me.txtRowBGColor.Location = New System.Drawing.Point(16, 64)
        Me.txtRowBGColor.Name = "txtRowBGColor"
        Me.txtRowBGColor.ReadOnly = True
        Me.txtRowBGColor.Size = New System.Drawing.Size(176, 20)
        Me.txtRowBGColor.TabIndex = 15
        '
        'btnRowHdrBGClr
        '
        Me.btnRowHdrBGClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRowHdrBGClr.Location = New System.Drawing.Point(200, 64)
        Me.btnRowHdrBGClr.Name = "btnRowHdrBGClr"
        Me.btnRowHdrBGClr.Size = New System.Drawing.Size(73, 21)
        Me.btnRowHdrBGClr.TabIndex = 16
        Me.btnRowHdrBGClr.Text = "&BackColor..."
        '
        'txtRowHdrFColor
        '
        Me.txtRowHdrFColor.BackColor = System.Drawing.Color.Black
        Me.txtRowHdrFColor.Location = New System.Drawing.Point(16, 96)
        Me.txtRowHdrFColor.Name = "txtRowHdrFColor"
        Me.txtRowHdrFColor.ReadOnly = True
        Me.txtRowHdrFColor.Size = New System.Drawing.Size(176, 20)
        Me.txtRowHdrFColor.TabIndex = 13
        '
        'btnRowHdrFClr
        '
        Me.btnRowHdrFClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRowHdrFClr.Location = New System.Drawing.Point(200, 96)
        Me.btnRowHdrFClr.Name = "btnRowHdrFClr"
        Me.btnRowHdrFClr.Size = New System.Drawing.Size(73, 21)
        Me.btnRowHdrFClr.TabIndex = 14
        Me.btnRowHdrFClr.Text = "&ForeColor..."
        '
        'txtRowHdrFont
        '
        Me.txtRowHdrFont.Location = New System.Drawing.Point(16, 32)
        Me.txtRowHdrFont.Name = "txtRowHdrFont"
        Me.txtRowHdrFont.ReadOnly = True
        Me.txtRowHdrFont.Size = New System.Drawing.Size(176, 20)
        Me.txtRowHdrFont.TabIndex = 0
        Me.txtRowHdrFont.Text = "Row Header Font"
        '
        'btnRowHdrFont
        '
        Me.btnRowHdrFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRowHdrFont.Location = New System.Drawing.Point(200, 32)
        Me.btnRowHdrFont.Name = "btnRowHdrFont"
        Me.btnRowHdrFont.Size = New System.Drawing.Size(73, 21)
        Me.btnRowHdrFont.TabIndex = 12
        Me.btnRowHdrFont.Text = "&Font..."
        '
        'grpContent
        '
        Me.grpContent.Controls.Add(Me.txtContentBGClr)
        Me.grpContent.Controls.Add(Me.btnContentBGClr)
        Me.grpContent.Controls.Add(Me.txtContentFClr)
        Me.grpContent.Controls.Add(Me.btnContentFClr)
        Me.grpContent.Controls.Add(Me.txtContentFont)
        Me.grpContent.Controls.Add(Me.btnContentFont)
        Me.grpContent.Location = New System.Drawing.Point(0, 0)
        Me.grpContent.Name = "grpContent"
        Me.grpContent.Size = New System.Drawing.Size(432, 152)
        Me.grpContent.TabIndex = 38
        '
        'txtContentBGClr
        '
        Me.txtContentBGClr.BackColor = System.Drawing.Color.White
        Me.txtContentBGClr.Location = New System.Drawing.Point(16, 64)
        Me.txtContentBGClr.Name = "txtContentBGClr"
        Me.txtContentBGClr.ReadOnly = True
        Me.txtContentBGClr.Size = New System.Drawing.Size(176, 20)
        Me.txtContentBGClr.TabIndex = 15
        '
        'btnContentBGClr
        '
        Me.btnContentBGClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContentBGClr.Location = New System.Drawing.Point(200, 64)
        Me.btnContentBGClr.Name = "btnContentBGClr"
        Me.btnContentBGClr.Size = New System.Drawing.Size(73, 21)
        Me.btnContentBGClr.TabIndex = 16
        Me.btnContentBGClr.Text = "&BackColor..."
        '
        'txtContentFClr
        '
        Me.txtContentFClr.BackColor = System.Drawing.Color.Black
        Me.txtContentFClr.Location = New System.Drawing.Point(16, 96)
        Me.txtContentFClr.Name = "txtContentFClr"
        Me.txtContentFClr.ReadOnly = True
        Me.txtContentFClr.Size = New System.Drawing.Size(176, 20)
        Me.txtContentFClr.TabIndex = 13
        '
        'btnContentFClr
        '
        Me.btnContentFClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContentFClr.Location = New System.Drawing.Point(200, 96)
        Me.btnContentFClr.Name = "btnContentFClr"
        Me.btnContentFClr.Size = New System.Drawing.Size(73, 21)
        Me.btnContentFClr.TabIndex = 14
        Me.btnContentFClr.Text = "&ForeColor..."
        '
        'txtContentFont
        '
        Me.txtContentFont.Location = New System.Drawing.Point(16, 32)
        Me.txtContentFont.Name = "txtContentFont"
        Me.txtContentFont.ReadOnly = True
        Me.txtContentFont.Size = New System.Drawing.Size(176, 20)
        Me.txtContentFont.TabIndex = 0
        Me.txtContentFont.Text = "Content Font"
        '
        'btnContentFont
        '
        Me.btnContentFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContentFont.Location = New System.Drawing.Point(200, 32)
        Me.btnContentFont.Name = "btnContentFont"
        Me.btnContentFont.Size = New System.Drawing.Size(73, 21)
        Me.btnContentFont.TabIndex = 12
        Me.btnContentFont.Text = "&Font..."
        '
        'grpColHdr
        '
        Me.grpColHdr.Controls.Add(Me.txtColBGColor)
        Me.grpColHdr.Controls.Add(Me.btnColHdrBGClr)
        Me.grpColHdr.Controls.Add(Me.txtColHdrFColor)
        Me.grpColHdr.Controls.Add(Me.btnColHdrFClr)
        Me.grpColHdr.Controls.Add(Me.txtColHdrFont)
        Me.grpColHdr.Controls.Add(Me.btnColHdrFont)
        Me.grpColHdr.Location = New System.Drawing.Point(0, 0)
        Me.grpColHdr.Name = "grpColHdr"
        Me.grpColHdr.Size = New System.Drawing.Size(432, 152)
        Me.grpColHdr.TabIndex = 36
        '
        'txtColBGColor
        '
        Me.txtColBGColor.BackColor = System.Drawing.Color.White
        Me.txtColBGColor.Location = New System.Drawing.Point(16, 64)
        Me.txtColBGColor.Name = "txtColBGColor"
        Me.txtColBGColor.ReadOnly = True
        Me.txtColBGColor.Size = New System.Drawing.Size(176, 20)
        Me.txtColBGColor.TabIndex = 15
        '
        'btnColHdrBGClr
        '
        Me.btnColHdrBGClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnColHdrBGClr.Location = New System.Drawing.Point(200, 64)
        Me.btnColHdrBGClr.Name = "btnColHdrBGClr"
        Me.btnColHdrBGClr.Size = New System.Drawing.Size(73, 21)
        Me.btnColHdrBGClr.TabIndex = 16
        Me.btnColHdrBGClr.Text = "&BackColor..."
        '
        'txtColHdrFColor
        '
        Me.txtColHdrFColor.BackColor = System.Drawing.Color.Black
        Me.txtColHdrFColor.Location = New System.Drawing.Point(16, 96)
        Me.txtColHdrFColor.Name = "txtColHdrFColor"
        Me.txtColHdrFColor.ReadOnly = True
        Me.txtColHdrFColor.Size = New System.Drawing.Size(176, 20)
        Me.txtColHdrFColor.TabIndex = 13
        '
        'btnColHdrFClr
        '
        Me.btnColHdrFClr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnColHdrFClr.Location = New System.Drawing.Point(200, 96)
        Me.btnColHdrFClr.Name = "btnColHdrFClr"
        Me.btnColHdrFClr.Size = New System.Drawing.Size(73, 21)
        Me.btnColHdrFClr.TabIndex = 14
        Me.btnColHdrFClr.Text = "&ForeColor..."
        '
        'txtColHdrFont
        '
        Me.txtColHdrFont.Location = New System.Drawing.Point(16, 32)
        Me.txtColHdrFont.Name = "txtColHdrFont"
        Me.txtColHdrFont.ReadOnly = True
        Me.txtColHdrFont.Size = New System.Drawing.Size(176, 20)
        Me.txtColHdrFont.TabIndex = 0
        Me.txtColHdrFont.Text = "Column Header Font"
        '
        'btnColHdrFont
        '
        Me.btnColHdrFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnColHdrFont.Location = New System.Drawing.Point(200, 32)
        Me.btnColHdrFont.Name = "btnColHdrFont"
        Me.btnColHdrFont.Size = New System.Drawing.Size(73, 21)
        Me.btnColHdrFont.TabIndex = 12
        Me.btnColHdrFont.Text = "&Font..."
        '
        'btnTemplateSave
        '
        Me.btnTemplateSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnTemplateSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTemplateSave.Location = New System.Drawing.Point(200, 160)
        Me.btnTemplateSave.Name = "btnTemplateSave"
        Me.btnTemplateSave.Size = New System.Drawing.Size(73, 21)
        Me.btnTemplateSave.TabIndex = 43
        Me.btnTemplateSave.Text = "&Save"
        Me.btnTemplateSave.UseVisualStyleBackColor = False
        '
        'spltTemplateLst
        '
        Me.spltTemplateLst.Location = New System.Drawing.Point(192, 0)
        Me.spltTemplateLst.Name = "spltTemplateLst"
        Me.spltTemplateLst.Size = New System.Drawing.Size(4, 297)
        Me.spltTemplateLst.TabIndex = 45
        Me.spltTemplateLst.TabStop = False
        '
        'lstTemplate
        '
        Me.lstTemplate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstTemplate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstTemplate.Location = New System.Drawing.Point(0, 0)
        Me.lstTemplate.Name = "lstTemplate"
        Me.lstTemplate.Size = New System.Drawing.Size(192, 286)
        Me.lstTemplate.TabIndex = 35
        '
        'pnlS2Top
        '
        Me.pnlS2Top.BackColor = System.Drawing.SystemColors.Control
        Me.pnlS2Top.Controls.Add(Me.rbPie)
        Me.pnlS2Top.Controls.Add(Me.rbLine)
        Me.pnlS2Top.Controls.Add(Me.rbColumn)
        Me.pnlS2Top.Controls.Add(Me.rbBar)
        Me.pnlS2Top.Controls.Add(Me.chkFootnotes)
        Me.pnlS2Top.Controls.Add(Me.lblSort)
        Me.pnlS2Top.Controls.Add(Me.pnlTemplateSeperator)
        Me.pnlS2Top.Controls.Add(Me.txtSelTemplate)
        Me.pnlS2Top.Controls.Add(Me.cmbTemplate)
        Me.pnlS2Top.Controls.Add(Me.btnTemplateNew)
        Me.pnlS2Top.Controls.Add(Me.btnSort)
        Me.pnlS2Top.Controls.Add(Me.chkSort)
        Me.pnlS2Top.Controls.Add(Me.txtSubTitle)
        Me.pnlS2Top.Controls.Add(Me.txtTitle)
        Me.pnlS2Top.Controls.Add(Me.lblTitle)
        Me.pnlS2Top.Controls.Add(Me.lblSubTitle)
        Me.pnlS2Top.Controls.Add(Me.lblChartType)
        Me.pnlS2Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS2Top.Location = New System.Drawing.Point(0, 0)
        Me.pnlS2Top.Name = "pnlS2Top"
        Me.pnlS2Top.Size = New System.Drawing.Size(694, 184)
        Me.pnlS2Top.TabIndex = 0
        '
        'rbPie
        '
        Me.rbPie.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPie.BackgroundImage = CType(ComponentResourceManager.GetObject("rbPie.BackgroundImage"), System.Drawing.Image)
        Me.rbPie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rbPie.Location = New System.Drawing.Point(120, 151)
        Me.rbPie.Name = "rbPie"
        Me.rbPie.Size = New System.Drawing.Size(25, 25)
        Me.rbPie.TabIndex = 43
        Me.rbPie.TabStop = True
        Me.rbPie.UseVisualStyleBackColor = True
        '
        'rbLine
        '
        Me.rbLine.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbLine.BackgroundImage = CType(ComponentResourceManager.GetObject("rbLine.BackgroundImage"), System.Drawing.Image)
        Me.rbLine.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rbLine.Location = New System.Drawing.Point(86, 151)
        Me.rbLine.Name = "rbLine"
        Me.rbLine.Size = New System.Drawing.Size(25, 25)
        Me.rbLine.TabIndex = 43
        Me.rbLine.TabStop = True
        Me.rbLine.UseVisualStyleBackColor = True
        '
        'rbColumn
        '
        Me.rbColumn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbColumn.BackgroundImage = CType(ComponentResourceManager.GetObject("rbColumn.BackgroundImage"), System.Drawing.Image)
        Me.rbColumn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rbColumn.Location = New System.Drawing.Point(18, 151)
        Me.rbColumn.Name = "rbColumn"
        Me.rbColumn.Size = New System.Drawing.Size(25, 25)
        Me.rbColumn.TabIndex = 43
        Me.rbColumn.TabStop = True
        Me.rbColumn.UseVisualStyleBackColor = True
        '
        'rbBar
        '
        Me.rbBar.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBar.BackgroundImage = CType(ComponentResourceManager.GetObject("rbBar.BackgroundImage"), System.Drawing.Image)
        Me.rbBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rbBar.Location = New System.Drawing.Point(52, 151)
        Me.rbBar.Name = "rbBar"
        Me.rbBar.Size = New System.Drawing.Size(25, 25)
        Me.rbBar.TabIndex = 43
        Me.rbBar.TabStop = True
        Me.rbBar.UseVisualStyleBackColor = True
        '
        'chkFootnotes
        '
        Me.chkFootnotes.BackColor = System.Drawing.Color.Transparent
        Me.chkFootnotes.Location = New System.Drawing.Point(16, 112)
        Me.chkFootnotes.Name = "chkFootnotes"
        Me.chkFootnotes.Size = New System.Drawing.Size(240, 15)
        Me.chkFootnotes.TabIndex = 41
        Me.chkFootnotes.Text = "#Footnotes"
        Me.chkFootnotes.UseVisualStyleBackColor = False
        '
        'lblSort
        '
        Me.lblSort.AutoSize = True
        Me.lblSort.Location = New System.Drawing.Point(58, 91)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(52, 13)
        Me.lblSort.TabIndex = 40
        Me.lblSort.Text = "Sort Data"
        '
        'pnlTemplateSeperator
        '
        Me.pnlTemplateSeperator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTemplateSeperator.Location = New System.Drawing.Point(187, 166)
        Me.pnlTemplateSeperator.Name = "pnlTemplateSeperator"
        Me.pnlTemplateSeperator.Size = New System.Drawing.Size(674, 1)
        Me.pnlTemplateSeperator.TabIndex = 39
        Me.pnlTemplateSeperator.Visible = False
        '
        'txtSelTemplate
        '
        Me.txtSelTemplate.Location = New System.Drawing.Point(213, 151)
        Me.txtSelTemplate.Name = "txtSelTemplate"
        Me.txtSelTemplate.Size = New System.Drawing.Size(657, 20)
        Me.txtSelTemplate.TabIndex = 38
        Me.txtSelTemplate.Visible = False
        '
        'cmbTemplate
        '
        Me.cmbTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Location = New System.Drawing.Point(193, 146)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(592, 21)
        Me.cmbTemplate.TabIndex = 36
        Me.cmbTemplate.Visible = False
        '
        'btnTemplateNew
        '
        Me.btnTemplateNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTemplateNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnTemplateNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTemplateNew.Location = New System.Drawing.Point(612, 125)
        Me.btnTemplateNew.Name = "btnTemplateNew"
        Me.btnTemplateNew.Size = New System.Drawing.Size(73, 21)
        Me.btnTemplateNew.TabIndex = 37
        Me.btnTemplateNew.Text = "New"
        Me.btnTemplateNew.UseVisualStyleBackColor = False
        Me.btnTemplateNew.Visible = False
        '
        'btnSort
        '
        Me.btnSort.BackColor = System.Drawing.Color.Transparent
        Me.btnSort.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSort.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSort.BorderHover = True
        Me.btnSort.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSort.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSort.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSort.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSort.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSort.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSort.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSort.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSort.Location = New System.Drawing.Point(38, 87)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(20, 20)
        Me.btnSort.TabIndex = 40
        '
        'chkSort
        '
        Me.chkSort.BackColor = System.Drawing.Color.Transparent
        Me.chkSort.Location = New System.Drawing.Point(16, 90)
        Me.chkSort.Name = "chkSort"
        Me.chkSort.Size = New System.Drawing.Size(15, 15)
        Me.chkSort.TabIndex = 10
        Me.chkSort.UseVisualStyleBackColor = False
        '
        'txtSubTitle
        '
        Me.txtSubTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubTitle.Location = New System.Drawing.Point(16, 60)
        Me.txtSubTitle.Name = "txtSubTitle"
        Me.txtSubTitle.Size = New System.Drawing.Size(661, 20)
        Me.txtSubTitle.TabIndex = 3
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(16, 20)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(661, 20)
        Me.txtTitle.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Location = New System.Drawing.Point(16, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(27, 13)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Title"
        '
        'lblSubTitle
        '
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblSubTitle.Location = New System.Drawing.Point(16, 44)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(46, 13)
        Me.lblSubTitle.TabIndex = 4
        Me.lblSubTitle.Text = "SubTitle"
        '
        'lblChartType
        '
        Me.lblChartType.AutoSize = True
        Me.lblChartType.Location = New System.Drawing.Point(13, 135)
        Me.lblChartType.Name = "lblChartType"
        Me.lblChartType.Size = New System.Drawing.Size(59, 13)
        Me.lblChartType.TabIndex = 42
        Me.lblChartType.Text = "Chart Type"
        '
        'pnlNavigation
        '
        Me.pnlNavigation.Controls.Add(Me.NvBar)
        Me.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavigation.Location = New System.Drawing.Point(0, 483)
        Me.pnlNavigation.Name = "pnlNavigation"
        Me.pnlNavigation.Size = New System.Drawing.Size(694, 45)
        Me.pnlNavigation.TabIndex = 7
        '
        'NvBar
        '
        Me.NvBar.diprop_BackText = "Back"
        Me.NvBar.diprop_ButtonWidthMin = 64
        Me.NvBar.diprop_CancelText = "Cancel"
        Me.NvBar.diprop_FinishText = "Finish"
        Me.NvBar.diprop_GotoText = "Goto"
        Me.NvBar.diprop_NextText = "Next"
        Me.NvBar.diprop_RTL = False
        Me.NvBar.diprop_SelectedItem = Nothing
        Me.NvBar.diprop_SetForms = Nothing
        Me.NvBar.diprop_ShowtoolTip = True
        Me.NvBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.NvBar.Location = New System.Drawing.Point(0, 0)
        Me.NvBar.Name = "NvBar"
        Me.NvBar.Size = New System.Drawing.Size(694, 45)
        Me.NvBar.TabIndex = 0
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.pnlS1RowPrvw)
        Me.pnlStep1.Controls.Add(Me.spltTopBottom)
        Me.pnlStep1.Controls.Add(Me.pnlS1AvlCol)
        Me.pnlStep1.Controls.Add(Me.pnlSettings)
        Me.pnlStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(694, 483)
        Me.pnlStep1.TabIndex = 8
        '
        'pnlS1RowPrvw
        '
        Me.pnlS1RowPrvw.Controls.Add(Me.pnlPreview)
        Me.pnlS1RowPrvw.Controls.Add(Me.spltRowPreview)
        Me.pnlS1RowPrvw.Controls.Add(Me.pnlRows)
        Me.pnlS1RowPrvw.Controls.Add(Me.spltBottom)
        Me.pnlS1RowPrvw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlS1RowPrvw.Location = New System.Drawing.Point(0, 228)
        Me.pnlS1RowPrvw.Name = "pnlS1RowPrvw"
        Me.pnlS1RowPrvw.Size = New System.Drawing.Size(694, 255)
        Me.pnlS1RowPrvw.TabIndex = 7
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.lstPreview)
        Me.pnlPreview.Controls.Add(Me.pnlS1PreviewGrad2)
        Me.pnlPreview.Controls.Add(Me.pnlS1PrviewGrad1)
        Me.pnlPreview.Controls.Add(Me.pnlS1PreviewTop)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(356, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(338, 251)
        Me.pnlPreview.TabIndex = 10
        '
        'lstPreview
        '
        Me.lstPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPreview.Location = New System.Drawing.Point(0, 29)
        Me.lstPreview.Name = "lstPreview"
        Me.lstPreview.Size = New System.Drawing.Size(338, 222)
        Me.lstPreview.TabIndex = 12
        Me.lstPreview.UseCompatibleStateImageBehavior = False
        Me.lstPreview.View = System.Windows.Forms.View.List
        '
        'pnlS1PreviewGrad2
        '
        Me.pnlS1PreviewGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1PreviewGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PreviewGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1PreviewGrad2.Name = "pnlS1PreviewGrad2"
        Me.pnlS1PreviewGrad2.Size = New System.Drawing.Size(338, 1)
        Me.pnlS1PreviewGrad2.TabIndex = 11
        '
        'pnlS1PrviewGrad1
        '
        Me.pnlS1PrviewGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1PrviewGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PrviewGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1PrviewGrad1.Name = "pnlS1PrviewGrad1"
        Me.pnlS1PrviewGrad1.Size = New System.Drawing.Size(338, 1)
        Me.pnlS1PrviewGrad1.TabIndex = 9
        '
        'pnlS1PreviewTop
        '
        Me.pnlS1PreviewTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1PreviewTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PreviewTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1PreviewTop.Name = "pnlS1PreviewTop"
        Me.pnlS1PreviewTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1PreviewTop.Size = New System.Drawing.Size(338, 27)
        Me.pnlS1PreviewTop.TabIndex = 2
        '
        'spltRowPreview
        '
        Me.spltRowPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltRowPreview.Enabled = False
        Me.spltRowPreview.Location = New System.Drawing.Point(352, 0)
        Me.spltRowPreview.Name = "spltRowPreview"
        Me.spltRowPreview.Size = New System.Drawing.Size(4, 251)
        Me.spltRowPreview.TabIndex = 9
        Me.spltRowPreview.TabStop = False
        '
        'pnlRows
        '
        Me.pnlRows.Controls.Add(Me.lstRows)
        Me.pnlRows.Controls.Add(Me.pnlS1RowsGrad2)
        Me.pnlRows.Controls.Add(Me.pnlS1RowsGrad1)
        Me.pnlRows.Controls.Add(Me.pnlS1RowsTop)
        Me.pnlRows.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRows.Location = New System.Drawing.Point(0, 0)
        Me.pnlRows.Name = "pnlRows"
        Me.pnlRows.Size = New System.Drawing.Size(352, 251)
        Me.pnlRows.TabIndex = 8
        '
        'lstRows
        '
        Me.lstRows.AllowDrop = True
        Me.lstRows.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRows.FullRowSelect = True
        Me.lstRows.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstRows.Location = New System.Drawing.Point(0, 29)
        Me.lstRows.Name = "lstRows"
        Me.lstRows.Size = New System.Drawing.Size(352, 222)
        Me.lstRows.TabIndex = 11
        Me.lstRows.UseCompatibleStateImageBehavior = False
        Me.lstRows.View = System.Windows.Forms.View.Details
        '
        'pnlS1RowsGrad2
        '
        Me.pnlS1RowsGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1RowsGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1RowsGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1RowsGrad2.Name = "pnlS1RowsGrad2"
        Me.pnlS1RowsGrad2.Size = New System.Drawing.Size(352, 1)
        Me.pnlS1RowsGrad2.TabIndex = 10
        '
        'pnlS1RowsGrad1
        '
        Me.pnlS1RowsGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1RowsGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1RowsGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1RowsGrad1.Name = "pnlS1RowsGrad1"
        Me.pnlS1RowsGrad1.Size = New System.Drawing.Size(352, 1)
        Me.pnlS1RowsGrad1.TabIndex = 9
        '
        'pnlS1RowsTop
        '
        Me.pnlS1RowsTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1RowsTop.Controls.Add(Me.lblRowsHeader)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowRemove)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowRemoveAll)
        Me.pnlS1RowsTop.Controls.Add(Me.lblRowsSortSep)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowSortUp)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowSortDown)
        Me.pnlS1RowsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1RowsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1RowsTop.Name = "pnlS1RowsTop"
        Me.pnlS1RowsTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1RowsTop.Size = New System.Drawing.Size(352, 27)
        Me.pnlS1RowsTop.TabIndex = 2
        '
        'lblRowsHeader
        '
        Me.lblRowsHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblRowsHeader.Name = "lblRowsHeader"
        Me.lblRowsHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblRowsHeader.TabIndex = 51
        '
        'btnRowRemove
        '
        Me.btnRowRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnRowRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowRemove.BorderHover = True
        Me.btnRowRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowRemove.Location = New System.Drawing.Point(250, 4)
        Me.btnRowRemove.Name = "btnRowRemove"
        Me.btnRowRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnRowRemove.TabIndex = 40
        '
        'btnRowRemoveAll
        '
        Me.btnRowRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.BorderHover = True
        Me.btnRowRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowRemoveAll.Location = New System.Drawing.Point(270, 4)
        Me.btnRowRemoveAll.Name = "btnRowRemoveAll"
        Me.btnRowRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRowRemoveAll.TabIndex = 40
        '
        'lblRowsSortSep
        '
        Me.lblRowsSortSep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowsSortSep.AutoSize = True
        Me.lblRowsSortSep.Location = New System.Drawing.Point(290, 5)
        Me.lblRowsSortSep.Name = "lblRowsSortSep"
        Me.lblRowsSortSep.Size = New System.Drawing.Size(9, 13)
        Me.lblRowsSortSep.TabIndex = 48
        Me.lblRowsSortSep.Text = "|"
        '
        'btnRowSortUp
        '
        Me.btnRowSortUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowSortUp.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortUp.BorderHover = True
        Me.btnRowSortUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortUp.Location = New System.Drawing.Point(300, 4)
        Me.btnRowSortUp.Name = "btnRowSortUp"
        Me.btnRowSortUp.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortUp.TabIndex = 40
        '
        'btnRowSortDown
        '
        Me.btnRowSortDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRowSortDown.BackColor = System.Drawing.Color.Transparent
        Me.btnRowSortDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortDown.BorderHover = True
        Me.btnRowSortDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRowSortDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRowSortDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRowSortDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRowSortDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRowSortDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRowSortDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRowSortDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRowSortDown.Location = New System.Drawing.Point(320, 4)
        Me.btnRowSortDown.Name = "btnRowSortDown"
        Me.btnRowSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortDown.TabIndex = 40
        '
        'spltBottom
        '
        Me.spltBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spltBottom.Enabled = False
        Me.spltBottom.Location = New System.Drawing.Point(0, 251)
        Me.spltBottom.Name = "spltBottom"
        Me.spltBottom.Size = New System.Drawing.Size(694, 4)
        Me.spltBottom.TabIndex = 7
        Me.spltBottom.TabStop = False
        '
        'spltTopBottom
        '
        Me.spltTopBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltTopBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.spltTopBottom.Enabled = False
        Me.spltTopBottom.Location = New System.Drawing.Point(0, 224)
        Me.spltTopBottom.Name = "spltTopBottom"
        Me.spltTopBottom.Size = New System.Drawing.Size(694, 4)
        Me.spltTopBottom.TabIndex = 6
        Me.spltTopBottom.TabStop = False
        '
        'pnlS1AvlCol
        '
        Me.pnlS1AvlCol.Controls.Add(Me.pnlCol)
        Me.pnlS1AvlCol.Controls.Add(Me.spltAvlCol)
        Me.pnlS1AvlCol.Controls.Add(Me.pnlAvl)
        Me.pnlS1AvlCol.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1AvlCol.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1AvlCol.Name = "pnlS1AvlCol"
        Me.pnlS1AvlCol.Size = New System.Drawing.Size(694, 224)
        Me.pnlS1AvlCol.TabIndex = 5
        '
        'pnlCol
        '
        Me.pnlCol.Controls.Add(Me.lstColumns)
        Me.pnlCol.Controls.Add(Me.pnlS1ColsGrad2)
        Me.pnlCol.Controls.Add(Me.pnlS1ColsGrad1)
        Me.pnlCol.Controls.Add(Me.pnlS1ColsTop)
        Me.pnlCol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCol.Location = New System.Drawing.Point(356, 0)
        Me.pnlCol.Name = "pnlCol"
        Me.pnlCol.Size = New System.Drawing.Size(338, 224)
        Me.pnlCol.TabIndex = 3
        '
        'lstColumns
        '
        Me.lstColumns.AllowDrop = True
        Me.lstColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstColumns.FullRowSelect = True
        Me.lstColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstColumns.Location = New System.Drawing.Point(0, 29)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(338, 195)
        Me.lstColumns.TabIndex = 10
        Me.lstColumns.UseCompatibleStateImageBehavior = False
        Me.lstColumns.View = System.Windows.Forms.View.Details
        '
        'pnlS1ColsGrad2
        '
        Me.pnlS1ColsGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1ColsGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1ColsGrad2.Name = "pnlS1ColsGrad2"
        Me.pnlS1ColsGrad2.Size = New System.Drawing.Size(338, 1)
        Me.pnlS1ColsGrad2.TabIndex = 9
        '
        'pnlS1ColsGrad1
        '
        Me.pnlS1ColsGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1ColsGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1ColsGrad1.Name = "pnlS1ColsGrad1"
        Me.pnlS1ColsGrad1.Size = New System.Drawing.Size(338, 1)
        Me.pnlS1ColsGrad1.TabIndex = 8
        '
        'pnlS1ColsTop
        '
        Me.pnlS1ColsTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1ColsTop.Controls.Add(Me.lblColsHeader)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColRemove)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColRemoveAll)
        Me.pnlS1ColsTop.Controls.Add(Me.lblColSortSep)
        Me.pnlS1ColsTop.Controls.Add(Me.btncolsortup)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColSortDown)
        Me.pnlS1ColsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1ColsTop.Name = "pnlS1ColsTop"
        Me.pnlS1ColsTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1ColsTop.Size = New System.Drawing.Size(338, 27)
        Me.pnlS1ColsTop.TabIndex = 2
        '
        'lblColsHeader
        '
        Me.lblColsHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblColsHeader.Name = "lblColsHeader"
        Me.lblColsHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblColsHeader.TabIndex = 51
        '
        'btnColRemove
        '
        Me.btnColRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnColRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnColRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnColRemove.BorderHover = True
        Me.btnColRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnColRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnColRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnColRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnColRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnColRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnColRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnColRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnColRemove.Location = New System.Drawing.Point(240, 4)
        Me.btnColRemove.Name = "btnColRemove"
        Me.btnColRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnColRemove.TabIndex = 40
        '
        'btnColRemoveAll
        '
        Me.btnColRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.BorderHover = True
        Me.btnColRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnColRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnColRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnColRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnColRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnColRemoveAll.Location = New System.Drawing.Point(260, 4)
        Me.btnColRemoveAll.Name = "btnColRemoveAll"
        Me.btnColRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnColRemoveAll.TabIndex = 40
        '
        'lblColSortSep
        '
        Me.lblColSortSep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblColSortSep.AutoSize = True
        Me.lblColSortSep.Location = New System.Drawing.Point(280, 5)
        Me.lblColSortSep.Name = "lblColSortSep"
        Me.lblColSortSep.Size = New System.Drawing.Size(9, 13)
        Me.lblColSortSep.TabIndex = 48
        Me.lblColSortSep.Text = "|"
        '
        'btncolsortup
        '
        Me.btncolsortup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btncolsortup.BackColor = System.Drawing.Color.Transparent
        Me.btncolsortup.BackColor1 = System.Drawing.Color.Transparent
        Me.btncolsortup.BackColor2 = System.Drawing.Color.Transparent
        Me.btncolsortup.BorderHover = True
        Me.btncolsortup.BorderHoverColor = System.Drawing.Color.Gray
        Me.btncolsortup.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btncolsortup.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btncolsortup.ClickColor1 = System.Drawing.Color.Transparent
        Me.btncolsortup.ClickColor2 = System.Drawing.Color.Transparent
        Me.btncolsortup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btncolsortup.HoverColor1 = System.Drawing.Color.Transparent
        Me.btncolsortup.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btncolsortup.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btncolsortup.Location = New System.Drawing.Point(290, 4)
        Me.btncolsortup.Name = "btncolsortup"
        Me.btncolsortup.Size = New System.Drawing.Size(20, 20)
        Me.btncolsortup.TabIndex = 40
        '
        'btnColSortDown
        '
        Me.btnColSortDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColSortDown.BackColor = System.Drawing.Color.Transparent
        Me.btnColSortDown.BackColor1 = System.Drawing.Color.Transparent
        Me.btnColSortDown.BackColor2 = System.Drawing.Color.Transparent
        Me.btnColSortDown.BorderHover = True
        Me.btnColSortDown.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnColSortDown.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnColSortDown.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnColSortDown.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnColSortDown.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnColSortDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColSortDown.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnColSortDown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnColSortDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnColSortDown.Location = New System.Drawing.Point(310, 4)
        Me.btnColSortDown.Name = "btnColSortDown"
        Me.btnColSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnColSortDown.TabIndex = 40
        '
        'spltAvlCol
        '
        Me.spltAvlCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltAvlCol.Enabled = False
        Me.spltAvlCol.Location = New System.Drawing.Point(352, 0)
        Me.spltAvlCol.Name = "spltAvlCol"
        Me.spltAvlCol.Size = New System.Drawing.Size(4, 224)
        Me.spltAvlCol.TabIndex = 2
        Me.spltAvlCol.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.pnlS1AvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(352, 224)
        Me.pnlAvl.TabIndex = 0
        '
        'lstAvl
        '
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(352, 195)
        Me.lstAvl.TabIndex = 10
        Me.lstAvl.UseCompatibleStateImageBehavior = False
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(352, 1)
        Me.pnlAvlGrad2.TabIndex = 9
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(352, 1)
        Me.pnlAvlGrad1.TabIndex = 8
        '
        'pnlS1AvlTop
        '
        Me.pnlS1AvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1AvlTop.Controls.Add(Me.lblAvlHeader)
        Me.pnlS1AvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1AvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1AvlTop.Name = "pnlS1AvlTop"
        Me.pnlS1AvlTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1AvlTop.Size = New System.Drawing.Size(352, 27)
        Me.pnlS1AvlTop.TabIndex = 1
        '
        'lblAvlHeader
        '
        Me.lblAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblAvlHeader.Name = "lblAvlHeader"
        Me.lblAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblAvlHeader.TabIndex = 28
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.btnLoad)
        Me.pnlSettings.Controls.Add(Me.btnSave)
        Me.pnlSettings.Controls.Add(Me.btnReset)
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSettings.Location = New System.Drawing.Point(0, 483)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.pnlSettings.Size = New System.Drawing.Size(694, 0)
        Me.pnlSettings.TabIndex = 1
        '
        'btnLoad
        '
        Me.btnLoad.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoad.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLoad.Location = New System.Drawing.Point(424, 8)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(73, 21)
        Me.btnLoad.TabIndex = 2
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(512, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 21)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReset.Location = New System.Drawing.Point(600, 8)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(73, 21)
        Me.btnReset.TabIndex = 0
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'pnlStep3
        '
        Me.pnlStep3.Controls.Add(Me.fraExcel)
        Me.pnlStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep3.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(694, 483)
        Me.pnlStep3.TabIndex = 12
        '
        'fraExcel
        '
        Me.fraExcel.BackColor = System.Drawing.SystemColors.Control
        Me.fraExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraExcel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExcel.Location = New System.Drawing.Point(0, 0)
        Me.fraExcel.Name = "fraExcel"
        Me.fraExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraExcel.Size = New System.Drawing.Size(694, 483)
        Me.fraExcel.TabIndex = 2
        Me.fraExcel.TabStop = False
        '
        'frmGraphWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(694, 528)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlNavigation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGraphWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlStep4.PerformLayout()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlTemplate.ResumeLayout(False)
        Me.pnlTemplatesettigs.ResumeLayout(False)
        Me.grpTitleSetting.ResumeLayout(False)
        Me.grpTitleSetting.PerformLayout()
        Me.grpSubTitleSet.ResumeLayout(False)
        Me.grpSubTitleSet.PerformLayout()
        Me.grpRowHdr.ResumeLayout(False)
        Me.grpRowHdr.PerformLayout()
        Me.grpContent.ResumeLayout(False)
        Me.grpContent.PerformLayout()
        Me.grpColHdr.ResumeLayout(False)
        Me.grpColHdr.PerformLayout()
        Me.pnlS2Top.ResumeLayout(False)
        Me.pnlS2Top.PerformLayout()
        Me.pnlNavigation.ResumeLayout(False)
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlS1RowPrvw.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlRows.ResumeLayout(False)
        Me.pnlS1RowsTop.ResumeLayout(False)
        Me.pnlS1RowsTop.PerformLayout()
        Me.pnlS1AvlCol.ResumeLayout(False)
        Me.pnlCol.ResumeLayout(False)
        Me.pnlS1ColsTop.ResumeLayout(False)
        Me.pnlS1ColsTop.PerformLayout()
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlS1AvlTop.ResumeLayout(False)
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlStep3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
