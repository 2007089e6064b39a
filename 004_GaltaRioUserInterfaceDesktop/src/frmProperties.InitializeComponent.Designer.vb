Partial Class frmProperties
	Inherits RTLForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Me.components = New System.ComponentModel.Container()
           Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProperties))
           Me.Tabs = New RTLTabControl()
           Me.tbGeneral = New RTLTabPage()
           Me.pnlGeneral = New RTLPanel()
           Me.chkClassicView = New System.Windows.Forms.CheckBox()
           Me.chkPaging = New System.Windows.Forms.CheckBox()
           Me.chkRecSourceColor = New System.Windows.Forms.CheckBox()
           Me.chkGlobalColor = New System.Windows.Forms.CheckBox()
           Me.chkAutoSelectFilter = New System.Windows.Forms.CheckBox()
           Me.txtPagesize = New System.Windows.Forms.TextBox()
           Me.chkAreaTree = New System.Windows.Forms.CheckBox()
           Me.lblRecSourceColor = New System.Windows.Forms.Label()
           Me.lblGlobalColor = New System.Windows.Forms.Label()
           Me.txtProductPath = New System.Windows.Forms.TextBox()
           Me.txtProductName = New System.Windows.Forms.TextBox()
           Me.lblProductPath = New System.Windows.Forms.Label()
           Me.lblProductName = New System.Windows.Forms.Label()
           Me.tbLanguage = New RTLTabPage()
           Me.pnlLanguage = New RTLPanel()
           Me.btnBrowseLngFile = New System.Windows.Forms.Button()
           Me.cmbFontSize1 = New System.Windows.Forms.NumericUpDown()
           Me.pnlPreview = New RTLPanel()
           Me.lblPreview = New System.Windows.Forms.Label()
           Me.lblPreviewText = New System.Windows.Forms.Label()
           Me.cmbFontStyle = New System.Windows.Forms.ComboBox()
           Me.cmbDatabaseLanguage = New System.Windows.Forms.ComboBox()
           Me.cmbFontName = New System.Windows.Forms.ComboBox()
           Me.lblInterfaceLanguage = New System.Windows.Forms.Label()
           Me.cmbLanguages = New System.Windows.Forms.ComboBox()
           Me.lblLanguageName = New System.Windows.Forms.Label()
           Me.lblFontName = New System.Windows.Forms.Label()
           Me.lblFontStyle = New System.Windows.Forms.Label()
           Me.lblFontSize = New System.Windows.Forms.Label()
           Me.lblDatabaseLanguage = New System.Windows.Forms.Label()
           Me.tbIndicator = New RTLTabPage()
           Me.pnlTvwSelection = New RTLPanel()
           Me.chkShowIUS = New System.Windows.Forms.CheckBox()
           Me.chkConvention = New System.Windows.Forms.CheckBox()
           Me.optConvention = New System.Windows.Forms.RadioButton()
           Me.chkInstitution = New System.Windows.Forms.CheckBox()
           Me.optInstitution = New System.Windows.Forms.RadioButton()
           Me.chkSource = New System.Windows.Forms.CheckBox()
           Me.optSource = New System.Windows.Forms.RadioButton()
           Me.chkTheme = New System.Windows.Forms.CheckBox()
           Me.optTheme = New System.Windows.Forms.RadioButton()
           Me.chkCF = New System.Windows.Forms.CheckBox()
           Me.optCF = New System.Windows.Forms.RadioButton()
           Me.chkGoal = New System.Windows.Forms.CheckBox()
           Me.optGoal = New System.Windows.Forms.RadioButton()
           Me.chkSector = New System.Windows.Forms.CheckBox()
           Me.optSector = New System.Windows.Forms.RadioButton()
           Me.lblSelectIndicatorsBy = New System.Windows.Forms.Label()
           Me.tbDataView = New RTLTabPage()
           Me.pnlDV = New RTLPanel()
           Me.pnlDataView = New RTLPanel()
           Me.pnlDVSel = New RTLPanel()
           Me.lstDVSel = New RTLListView()
           Me.ilCheckBoxes = New System.Windows.Forms.ImageList(Me.components)
           Me.pnlS1SelGrad2 = New RTLPanel()
           Me.pnlS1SelGrad1 = New RTLPanel()
           Me.pnlDVSelTop = New RTLPanel()
           Me.lblDVSelHeader = New DI5_LabelPanel.DI5_LabelPanel()
           Me.btnDVRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.lblSortSep = New System.Windows.Forms.Label()
           Me.btnDVUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.btnDvdown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.spltSort = New RTLSplitter()
           Me.pnlDVAvl = New RTLPanel()
           Me.lstDVAvl = New RTLListView()
           Me.pnlAvlGrad2 = New RTLPanel()
           Me.pnlAvlGrad1 = New RTLPanel()
           Me.pnlDVAvlTop = New RTLPanel()
           Me.lblAvlHeader = New DI5_LabelPanel.DI5_LabelPanel()
           Me.btnDVSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.btnDVSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.lblDVAltClr = New System.Windows.Forms.Label()
           Me.chkDVAltClr = New System.Windows.Forms.CheckBox()
           Me.lblColumnArrangement = New System.Windows.Forms.Label()
           Me.tbMap = New System.Windows.Forms.TabPage()
           Me.pnlMap = New RTLPanel()
           Me.btnSmooth = New System.Windows.Forms.Button()
           Me.lblMapClr4Fill = New System.Windows.Forms.Label()
           Me.lblMapClr3Fill = New System.Windows.Forms.Label()
           Me.lblMapClr2Fill = New System.Windows.Forms.Label()
           Me.lblMapClr1Fill = New System.Windows.Forms.Label()
           Me.lblMapDefClrs = New System.Windows.Forms.Label()
           Me.tbSound = New RTLTabPage()
           Me.pnlSound = New RTLPanel()
           Me.btnPlay = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
           Me.bntSoundsBrowse = New System.Windows.Forms.Button()
           Me.cmbSounds = New System.Windows.Forms.ComboBox()
           Me.lblSound = New System.Windows.Forms.Label()
           Me.ColorDialog = New System.Windows.Forms.ColorDialog()
           Me.btnApply = New System.Windows.Forms.Button()
           Me.btnCancel = New System.Windows.Forms.Button()
           Me.btnOk = New System.Windows.Forms.Button()
           Me.chkShowComments = New System.Windows.Forms.CheckBox()
           Me.Tabs.SuspendLayout()
           Me.tbGeneral.SuspendLayout()
           Me.pnlGeneral.SuspendLayout()
           Me.tbLanguage.SuspendLayout()
           Me.pnlLanguage.SuspendLayout()
           CType(Me.cmbFontSize1, System.ComponentModel.ISupportInitialize).BeginInit()
           Me.pnlPreview.SuspendLayout()
           Me.tbIndicator.SuspendLayout()
           Me.pnlTvwSelection.SuspendLayout()
           Me.tbDataView.SuspendLayout()
           Me.pnlDV.SuspendLayout()
           Me.pnlDataView.SuspendLayout()
           Me.pnlDVSel.SuspendLayout()
           Me.pnlDVSelTop.SuspendLayout()
           Me.pnlDVAvl.SuspendLayout()
           Me.pnlDVAvlTop.SuspendLayout()
           Me.tbMap.SuspendLayout()
           Me.pnlMap.SuspendLayout()
           Me.tbSound.SuspendLayout()
           Me.pnlSound.SuspendLayout()
           Me.SuspendLayout()
           '
           'Tabs
           '
           Me.Tabs.Controls.Add(Me.tbGeneral)
           Me.Tabs.Controls.Add(Me.tbLanguage)
           Me.Tabs.Controls.Add(Me.tbIndicator)
           Me.Tabs.Controls.Add(Me.tbDataView)
           Me.Tabs.Controls.Add(Me.tbMap)
           Me.Tabs.Controls.Add(Me.tbSound)
           Me.Tabs.Location = New System.Drawing.Point(15, 7)
           Me.Tabs.Name = "Tabs"
           Me.Tabs.SelectedIndex = 0
           Me.Tabs.Size = New System.Drawing.Size(449, 377)
           Me.Tabs.TabIndex = 0
           '
           'tbGeneral
           '
           Me.tbGeneral.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbGeneral.Controls.Add(Me.pnlGeneral)
           Me.tbGeneral.Location = New System.Drawing.Point(4, 22)
           Me.tbGeneral.Name = "tbGeneral"
           Me.tbGeneral.Size = New System.Drawing.Size(441, 351)
           Me.tbGeneral.TabIndex = 0
           Me.tbGeneral.Text = "# General"
           '
           'pnlGeneral
           '
           Me.pnlGeneral.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlGeneral.Controls.Add(Me.chkShowComments)
           Me.pnlGeneral.Controls.Add(Me.chkClassicView)
           Me.pnlGeneral.Controls.Add(Me.chkPaging)
           Me.pnlGeneral.Controls.Add(Me.chkRecSourceColor)
           Me.pnlGeneral.Controls.Add(Me.chkGlobalColor)
           Me.pnlGeneral.Controls.Add(Me.chkAutoSelectFilter)
           Me.pnlGeneral.Controls.Add(Me.txtPagesize)
           Me.pnlGeneral.Controls.Add(Me.chkAreaTree)
           Me.pnlGeneral.Controls.Add(Me.lblRecSourceColor)
           Me.pnlGeneral.Controls.Add(Me.lblGlobalColor)
           Me.pnlGeneral.Controls.Add(Me.txtProductPath)
           Me.pnlGeneral.Controls.Add(Me.txtProductName)
           Me.pnlGeneral.Controls.Add(Me.lblProductPath)
           Me.pnlGeneral.Controls.Add(Me.lblProductName)
           Me.pnlGeneral.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlGeneral.Location = New System.Drawing.Point(0, 0)
           Me.pnlGeneral.Name = "pnlGeneral"
           Me.pnlGeneral.Size = New System.Drawing.Size(441, 351)
           Me.pnlGeneral.TabIndex = 9
           '
           'chkClassicView
           '
           Me.chkClassicView.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkClassicView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkClassicView.Location = New System.Drawing.Point(13, 199)
           Me.chkClassicView.Name = "chkClassicView"
           Me.chkClassicView.Size = New System.Drawing.Size(385, 24)
           Me.chkClassicView.TabIndex = 42
           Me.chkClassicView.Text = "# Show Classic View"
           '
           'chkPaging
           '
           Me.chkPaging.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkPaging.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkPaging.Location = New System.Drawing.Point(13, 175)
           Me.chkPaging.Name = "chkPaging"
           Me.chkPaging.Size = New System.Drawing.Size(185, 24)
           Me.chkPaging.TabIndex = 9
           Me.chkPaging.Text = "# Paging / Lines per page"
           '
           'chkRecSourceColor
           '
           Me.chkRecSourceColor.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkRecSourceColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkRecSourceColor.Location = New System.Drawing.Point(13, 223)
           Me.chkRecSourceColor.Name = "chkRecSourceColor"
           Me.chkRecSourceColor.Size = New System.Drawing.Size(185, 24)
           Me.chkRecSourceColor.TabIndex = 6
           Me.chkRecSourceColor.Text = "# Recommended Source"
           '
           'chkGlobalColor
           '
           Me.chkGlobalColor.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkGlobalColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkGlobalColor.Location = New System.Drawing.Point(13, 151)
           Me.chkGlobalColor.Name = "chkGlobalColor"
           Me.chkGlobalColor.Size = New System.Drawing.Size(185, 24)
           Me.chkGlobalColor.TabIndex = 6
           Me.chkGlobalColor.Text = "# Global Color"
           '
           'chkAutoSelectFilter
           '
           Me.chkAutoSelectFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkAutoSelectFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkAutoSelectFilter.Location = New System.Drawing.Point(13, 103)
           Me.chkAutoSelectFilter.Name = "chkAutoSelectFilter"
           Me.chkAutoSelectFilter.Size = New System.Drawing.Size(385, 24)
           Me.chkAutoSelectFilter.TabIndex = 2
           Me.chkAutoSelectFilter.Text = "# Auto Select filter options"
           '
           'txtPagesize
           '
           Me.txtPagesize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.txtPagesize.Location = New System.Drawing.Point(203, 176)
           Me.txtPagesize.MaxLength = 7
           Me.txtPagesize.Name = "txtPagesize"
           Me.txtPagesize.Size = New System.Drawing.Size(49, 20)
           Me.txtPagesize.TabIndex = 13
           '
           'chkAreaTree
           '
           Me.chkAreaTree.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkAreaTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkAreaTree.Location = New System.Drawing.Point(13, 127)
           Me.chkAreaTree.Name = "chkAreaTree"
           Me.chkAreaTree.Size = New System.Drawing.Size(385, 24)
           Me.chkAreaTree.TabIndex = 36
           Me.chkAreaTree.Text = "# Area tree sorted by Area ID"
           '
           'lblRecSourceColor
           '
           Me.lblRecSourceColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblRecSourceColor.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblRecSourceColor.Location = New System.Drawing.Point(203, 227)
           Me.lblRecSourceColor.Name = "lblRecSourceColor"
           Me.lblRecSourceColor.Size = New System.Drawing.Size(16, 13)
           Me.lblRecSourceColor.TabIndex = 8
           '
           'lblGlobalColor
           '
           Me.lblGlobalColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblGlobalColor.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblGlobalColor.Location = New System.Drawing.Point(203, 155)
           Me.lblGlobalColor.Name = "lblGlobalColor"
           Me.lblGlobalColor.Size = New System.Drawing.Size(16, 13)
           Me.lblGlobalColor.TabIndex = 8
           '
           'txtProductPath
           '
           Me.txtProductPath.Cursor = System.Windows.Forms.Cursors.Default
           Me.txtProductPath.Location = New System.Drawing.Point(13, 30)
           Me.txtProductPath.Name = "txtProductPath"
           Me.txtProductPath.Size = New System.Drawing.Size(400, 20)
           Me.txtProductPath.TabIndex = 33
           '
           'txtProductName
           '
           Me.txtProductName.Cursor = System.Windows.Forms.Cursors.Default
           Me.txtProductName.Location = New System.Drawing.Point(13, 76)
           Me.txtProductName.Name = "txtProductName"
           Me.txtProductName.Size = New System.Drawing.Size(400, 20)
           Me.txtProductName.TabIndex = 35
           '
           'lblProductPath
           '
           Me.lblProductPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.lblProductPath.AutoSize = True
           Me.lblProductPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblProductPath.Location = New System.Drawing.Point(13, 13)
           Me.lblProductPath.Name = "lblProductPath"
           Me.lblProductPath.Size = New System.Drawing.Size(79, 13)
           Me.lblProductPath.TabIndex = 32
           Me.lblProductPath.Text = "# Product Path"
           '
           'lblProductName
           '
           Me.lblProductName.AutoSize = True
           Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblProductName.Location = New System.Drawing.Point(13, 59)
           Me.lblProductName.Name = "lblProductName"
           Me.lblProductName.Size = New System.Drawing.Size(85, 13)
           Me.lblProductName.TabIndex = 34
           Me.lblProductName.Text = "# Product Name"
           '
           'tbLanguage
           '
           Me.tbLanguage.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbLanguage.Controls.Add(Me.pnlLanguage)
           Me.tbLanguage.Location = New System.Drawing.Point(4, 22)
           Me.tbLanguage.Name = "tbLanguage"
           Me.tbLanguage.Size = New System.Drawing.Size(441, 351)
           Me.tbLanguage.TabIndex = 1
           Me.tbLanguage.Text = "# Language"
           '
           'pnlLanguage
           '
           Me.pnlLanguage.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlLanguage.Controls.Add(Me.btnBrowseLngFile)
           Me.pnlLanguage.Controls.Add(Me.cmbFontSize1)
           Me.pnlLanguage.Controls.Add(Me.pnlPreview)
           Me.pnlLanguage.Controls.Add(Me.cmbFontStyle)
           Me.pnlLanguage.Controls.Add(Me.cmbDatabaseLanguage)
           Me.pnlLanguage.Controls.Add(Me.cmbFontName)
           Me.pnlLanguage.Controls.Add(Me.lblInterfaceLanguage)
           Me.pnlLanguage.Controls.Add(Me.cmbLanguages)
           Me.pnlLanguage.Controls.Add(Me.lblLanguageName)
           Me.pnlLanguage.Controls.Add(Me.lblFontName)
           Me.pnlLanguage.Controls.Add(Me.lblFontStyle)
           Me.pnlLanguage.Controls.Add(Me.lblFontSize)
           Me.pnlLanguage.Controls.Add(Me.lblDatabaseLanguage)
           Me.pnlLanguage.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlLanguage.Location = New System.Drawing.Point(0, 0)
           Me.pnlLanguage.Name = "pnlLanguage"
           Me.pnlLanguage.Size = New System.Drawing.Size(441, 351)
           Me.pnlLanguage.TabIndex = 9
           '
           'btnBrowseLngFile
           '
           Me.btnBrowseLngFile.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnBrowseLngFile.Location = New System.Drawing.Point(404, 52)
           Me.btnBrowseLngFile.Name = "btnBrowseLngFile"
           Me.btnBrowseLngFile.Size = New System.Drawing.Size(26, 23)
           Me.btnBrowseLngFile.TabIndex = 63
           Me.btnBrowseLngFile.Text = "..."
           '
           'cmbFontSize1
           '
           Me.cmbFontSize1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
           Me.cmbFontSize1.Location = New System.Drawing.Point(13, 198)
           Me.cmbFontSize1.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
           Me.cmbFontSize1.Name = "cmbFontSize1"
           Me.cmbFontSize1.Size = New System.Drawing.Size(48, 21)
           Me.cmbFontSize1.TabIndex = 62
           Me.cmbFontSize1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
           Me.cmbFontSize1.Value = New Decimal(New Integer() {40, 0, 0, 0})
           '
           'pnlPreview
           '
           Me.pnlPreview.BackColor = System.Drawing.Color.White
           Me.pnlPreview.Controls.Add(Me.lblPreview)
           Me.pnlPreview.Controls.Add(Me.lblPreviewText)
           Me.pnlPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.pnlPreview.Location = New System.Drawing.Point(296, 174)
           Me.pnlPreview.Name = "pnlPreview"
           Me.pnlPreview.Size = New System.Drawing.Size(109, 8)
           Me.pnlPreview.TabIndex = 35
           Me.pnlPreview.Visible = False
           '
           'lblPreview
           '
           Me.lblPreview.AutoSize = True
           Me.lblPreview.BackColor = System.Drawing.Color.White
           Me.lblPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblPreview.Location = New System.Drawing.Point(176, 24)
           Me.lblPreview.Name = "lblPreview"
           Me.lblPreview.Size = New System.Drawing.Size(52, 13)
           Me.lblPreview.TabIndex = 8
           Me.lblPreview.Text = "Preview"
           Me.lblPreview.Visible = False
           '
           'lblPreviewText
           '
           Me.lblPreviewText.AutoSize = True
           Me.lblPreviewText.BackColor = System.Drawing.Color.Transparent
           Me.lblPreviewText.Location = New System.Drawing.Point(0, -8)
           Me.lblPreviewText.Name = "lblPreviewText"
           Me.lblPreviewText.Size = New System.Drawing.Size(52, 13)
           Me.lblPreviewText.TabIndex = 39
           Me.lblPreviewText.Text = "Preview"
           Me.lblPreviewText.Visible = False
           '
           'cmbFontStyle
           '
           Me.cmbFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.cmbFontStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.cmbFontStyle.Location = New System.Drawing.Point(13, 150)
           Me.cmbFontStyle.Name = "cmbFontStyle"
           Me.cmbFontStyle.Size = New System.Drawing.Size(171, 21)
           Me.cmbFontStyle.TabIndex = 33
           '
           'cmbDatabaseLanguage
           '
           Me.cmbDatabaseLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.cmbDatabaseLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.cmbDatabaseLanguage.ItemHeight = 13
           Me.cmbDatabaseLanguage.Location = New System.Drawing.Point(13, 257)
           Me.cmbDatabaseLanguage.Name = "cmbDatabaseLanguage"
           Me.cmbDatabaseLanguage.Size = New System.Drawing.Size(408, 21)
           Me.cmbDatabaseLanguage.TabIndex = 61
           '
           'cmbFontName
           '
           Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.cmbFontName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.cmbFontName.Location = New System.Drawing.Point(13, 100)
           Me.cmbFontName.Name = "cmbFontName"
           Me.cmbFontName.Size = New System.Drawing.Size(171, 21)
           Me.cmbFontName.TabIndex = 32
           '
           'lblInterfaceLanguage
           '
           Me.lblInterfaceLanguage.AutoSize = True
           Me.lblInterfaceLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblInterfaceLanguage.Location = New System.Drawing.Point(13, 11)
           Me.lblInterfaceLanguage.Name = "lblInterfaceLanguage"
           Me.lblInterfaceLanguage.Size = New System.Drawing.Size(130, 13)
           Me.lblInterfaceLanguage.TabIndex = 59
           Me.lblInterfaceLanguage.Text = "# Interface Language"
           '
           'cmbLanguages
           '
           Me.cmbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.cmbLanguages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.cmbLanguages.ItemHeight = 13
           Me.cmbLanguages.Location = New System.Drawing.Point(13, 52)
           Me.cmbLanguages.Name = "cmbLanguages"
           Me.cmbLanguages.Size = New System.Drawing.Size(387, 21)
           Me.cmbLanguages.TabIndex = 30
           '
           'lblLanguageName
           '
           Me.lblLanguageName.AutoSize = True
           Me.lblLanguageName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblLanguageName.Location = New System.Drawing.Point(13, 35)
           Me.lblLanguageName.Name = "lblLanguageName"
           Me.lblLanguageName.Size = New System.Drawing.Size(35, 13)
           Me.lblLanguageName.TabIndex = 31
           Me.lblLanguageName.Text = "Name"
           '
           'lblFontName
           '
           Me.lblFontName.AutoSize = True
           Me.lblFontName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblFontName.Location = New System.Drawing.Point(13, 83)
           Me.lblFontName.Name = "lblFontName"
           Me.lblFontName.Size = New System.Drawing.Size(28, 13)
           Me.lblFontName.TabIndex = 36
           Me.lblFontName.Text = "Font"
           '
           'lblFontStyle
           '
           Me.lblFontStyle.AutoSize = True
           Me.lblFontStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblFontStyle.Location = New System.Drawing.Point(13, 133)
           Me.lblFontStyle.Name = "lblFontStyle"
           Me.lblFontStyle.Size = New System.Drawing.Size(30, 13)
           Me.lblFontStyle.TabIndex = 37
           Me.lblFontStyle.Text = "Style"
           '
           'lblFontSize
           '
           Me.lblFontSize.AutoSize = True
           Me.lblFontSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblFontSize.Location = New System.Drawing.Point(13, 181)
           Me.lblFontSize.Name = "lblFontSize"
           Me.lblFontSize.Size = New System.Drawing.Size(27, 13)
           Me.lblFontSize.TabIndex = 38
           Me.lblFontSize.Text = "Size"
           '
           'lblDatabaseLanguage
           '
           Me.lblDatabaseLanguage.AutoSize = True
           Me.lblDatabaseLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblDatabaseLanguage.Location = New System.Drawing.Point(13, 240)
           Me.lblDatabaseLanguage.Name = "lblDatabaseLanguage"
           Me.lblDatabaseLanguage.Size = New System.Drawing.Size(133, 13)
           Me.lblDatabaseLanguage.TabIndex = 60
           Me.lblDatabaseLanguage.Text = "# Database Language"
           '
           'tbIndicator
           '
           Me.tbIndicator.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbIndicator.Controls.Add(Me.pnlTvwSelection)
           Me.tbIndicator.Location = New System.Drawing.Point(4, 22)
           Me.tbIndicator.Name = "tbIndicator"
           Me.tbIndicator.Size = New System.Drawing.Size(441, 351)
           Me.tbIndicator.TabIndex = 4
           Me.tbIndicator.Text = "# Indicator"
           '
           'pnlTvwSelection
           '
           Me.pnlTvwSelection.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlTvwSelection.Controls.Add(Me.chkShowIUS)
           Me.pnlTvwSelection.Controls.Add(Me.chkConvention)
           Me.pnlTvwSelection.Controls.Add(Me.optConvention)
           Me.pnlTvwSelection.Controls.Add(Me.chkInstitution)
           Me.pnlTvwSelection.Controls.Add(Me.optInstitution)
           Me.pnlTvwSelection.Controls.Add(Me.chkSource)
           Me.pnlTvwSelection.Controls.Add(Me.optSource)
           Me.pnlTvwSelection.Controls.Add(Me.chkTheme)
           Me.pnlTvwSelection.Controls.Add(Me.optTheme)
           Me.pnlTvwSelection.Controls.Add(Me.chkCF)
           Me.pnlTvwSelection.Controls.Add(Me.optCF)
           Me.pnlTvwSelection.Controls.Add(Me.chkGoal)
           Me.pnlTvwSelection.Controls.Add(Me.optGoal)
           Me.pnlTvwSelection.Controls.Add(Me.chkSector)
           Me.pnlTvwSelection.Controls.Add(Me.optSector)
           Me.pnlTvwSelection.Controls.Add(Me.lblSelectIndicatorsBy)
           Me.pnlTvwSelection.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlTvwSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.pnlTvwSelection.Location = New System.Drawing.Point(0, 0)
           Me.pnlTvwSelection.Name = "pnlTvwSelection"
           Me.pnlTvwSelection.Size = New System.Drawing.Size(441, 351)
           Me.pnlTvwSelection.TabIndex = 45
           '
           'chkShowIUS
           '
           Me.chkShowIUS.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkShowIUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkShowIUS.Location = New System.Drawing.Point(13, 214)
           Me.chkShowIUS.Name = "chkShowIUS"
           Me.chkShowIUS.Size = New System.Drawing.Size(389, 24)
           Me.chkShowIUS.TabIndex = 59
           Me.chkShowIUS.Text = "# Show Unit and Subgroups"
           '
           'chkConvention
           '
           Me.chkConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkConvention.Location = New System.Drawing.Point(43, 176)
           Me.chkConvention.Name = "chkConvention"
           Me.chkConvention.Size = New System.Drawing.Size(389, 24)
           Me.chkConvention.TabIndex = 57
           Me.chkConvention.Text = "Convention"
           '
           'optConvention
           '
           Me.optConvention.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optConvention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optConvention.Location = New System.Drawing.Point(13, 176)
           Me.optConvention.Name = "optConvention"
           Me.optConvention.Size = New System.Drawing.Size(14, 24)
           Me.optConvention.TabIndex = 56
           Me.optConvention.Tag = "6"
           '
           'chkInstitution
           '
           Me.chkInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkInstitution.Location = New System.Drawing.Point(43, 152)
           Me.chkInstitution.Name = "chkInstitution"
           Me.chkInstitution.Size = New System.Drawing.Size(389, 24)
           Me.chkInstitution.TabIndex = 55
           Me.chkInstitution.Text = "Institution"
           '
           'optInstitution
           '
           Me.optInstitution.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optInstitution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optInstitution.Location = New System.Drawing.Point(13, 152)
           Me.optInstitution.Name = "optInstitution"
           Me.optInstitution.Size = New System.Drawing.Size(14, 24)
           Me.optInstitution.TabIndex = 54
           Me.optInstitution.Tag = "5"
           '
           'chkSource
           '
           Me.chkSource.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkSource.Location = New System.Drawing.Point(43, 128)
           Me.chkSource.Name = "chkSource"
           Me.chkSource.Size = New System.Drawing.Size(389, 24)
           Me.chkSource.TabIndex = 53
           Me.chkSource.Text = "Source"
           '
           'optSource
           '
           Me.optSource.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optSource.Location = New System.Drawing.Point(13, 128)
           Me.optSource.Name = "optSource"
           Me.optSource.Size = New System.Drawing.Size(14, 24)
           Me.optSource.TabIndex = 52
           Me.optSource.Tag = "4"
           '
           'chkTheme
           '
           Me.chkTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkTheme.Location = New System.Drawing.Point(43, 104)
           Me.chkTheme.Name = "chkTheme"
           Me.chkTheme.Size = New System.Drawing.Size(389, 24)
           Me.chkTheme.TabIndex = 51
           Me.chkTheme.Text = "Theme"
           '
           'optTheme
           '
           Me.optTheme.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optTheme.Location = New System.Drawing.Point(13, 104)
           Me.optTheme.Name = "optTheme"
           Me.optTheme.Size = New System.Drawing.Size(14, 24)
           Me.optTheme.TabIndex = 50
           Me.optTheme.Tag = "3"
           '
           'chkCF
           '
           Me.chkCF.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkCF.Location = New System.Drawing.Point(43, 80)
           Me.chkCF.Name = "chkCF"
           Me.chkCF.Size = New System.Drawing.Size(389, 24)
           Me.chkCF.TabIndex = 49
           Me.chkCF.Text = "Conceptual Framework"
           '
           'optCF
           '
           Me.optCF.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optCF.Location = New System.Drawing.Point(13, 80)
           Me.optCF.Name = "optCF"
           Me.optCF.Size = New System.Drawing.Size(14, 24)
           Me.optCF.TabIndex = 48
           Me.optCF.Tag = "2"
           '
           'chkGoal
           '
           Me.chkGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkGoal.Location = New System.Drawing.Point(42, 56)
           Me.chkGoal.Name = "chkGoal"
           Me.chkGoal.Size = New System.Drawing.Size(390, 24)
           Me.chkGoal.TabIndex = 47
           Me.chkGoal.Text = "Goal"
           '
           'optGoal
           '
           Me.optGoal.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optGoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optGoal.Location = New System.Drawing.Point(13, 56)
           Me.optGoal.Name = "optGoal"
           Me.optGoal.Size = New System.Drawing.Size(14, 24)
           Me.optGoal.TabIndex = 46
           Me.optGoal.Tag = "1"
           '
           'chkSector
           '
           Me.chkSector.Enabled = False
           Me.chkSector.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkSector.Location = New System.Drawing.Point(43, 32)
           Me.chkSector.Name = "chkSector"
           Me.chkSector.Size = New System.Drawing.Size(389, 24)
           Me.chkSector.TabIndex = 45
           Me.chkSector.Text = "Sector"
           '
           'optSector
           '
           Me.optSector.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.optSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.optSector.Location = New System.Drawing.Point(13, 32)
           Me.optSector.Name = "optSector"
           Me.optSector.Size = New System.Drawing.Size(14, 24)
           Me.optSector.TabIndex = 44
           Me.optSector.Tag = "0"
           '
           'lblSelectIndicatorsBy
           '
           Me.lblSelectIndicatorsBy.AutoSize = True
           Me.lblSelectIndicatorsBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.lblSelectIndicatorsBy.Location = New System.Drawing.Point(13, 13)
           Me.lblSelectIndicatorsBy.Name = "lblSelectIndicatorsBy"
           Me.lblSelectIndicatorsBy.Size = New System.Drawing.Size(133, 13)
           Me.lblSelectIndicatorsBy.TabIndex = 58
           Me.lblSelectIndicatorsBy.Text = "# Select Indicators By"
           '
           'tbDataView
           '
           Me.tbDataView.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbDataView.Controls.Add(Me.pnlDV)
           Me.tbDataView.Location = New System.Drawing.Point(4, 22)
           Me.tbDataView.Name = "tbDataView"
           Me.tbDataView.Size = New System.Drawing.Size(441, 351)
           Me.tbDataView.TabIndex = 2
           Me.tbDataView.Text = "# Data View"
           '
           'pnlDV
           '
           Me.pnlDV.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlDV.Controls.Add(Me.pnlDataView)
           Me.pnlDV.Controls.Add(Me.lblDVAltClr)
           Me.pnlDV.Controls.Add(Me.chkDVAltClr)
           Me.pnlDV.Controls.Add(Me.lblColumnArrangement)
           Me.pnlDV.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlDV.Location = New System.Drawing.Point(0, 0)
           Me.pnlDV.Name = "pnlDV"
           Me.pnlDV.Size = New System.Drawing.Size(441, 351)
           Me.pnlDV.TabIndex = 9
           '
           'pnlDataView
           '
           Me.pnlDataView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
           Me.pnlDataView.Controls.Add(Me.pnlDVSel)
           Me.pnlDataView.Controls.Add(Me.spltSort)
           Me.pnlDataView.Controls.Add(Me.pnlDVAvl)
           Me.pnlDataView.Location = New System.Drawing.Point(13, 34)
           Me.pnlDataView.Name = "pnlDataView"
           Me.pnlDataView.Size = New System.Drawing.Size(412, 271)
           Me.pnlDataView.TabIndex = 16
           '
           'pnlDVSel
           '
           Me.pnlDVSel.Controls.Add(Me.lstDVSel)
           Me.pnlDVSel.Controls.Add(Me.pnlS1SelGrad2)
           Me.pnlDVSel.Controls.Add(Me.pnlS1SelGrad1)
           Me.pnlDVSel.Controls.Add(Me.pnlDVSelTop)
           Me.pnlDVSel.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlDVSel.Location = New System.Drawing.Point(204, 0)
           Me.pnlDVSel.Name = "pnlDVSel"
           Me.pnlDVSel.Size = New System.Drawing.Size(204, 267)
           Me.pnlDVSel.TabIndex = 6
           '
           'lstDVSel
           '
           Me.lstDVSel.AllowDrop = True
           Me.lstDVSel.BorderStyle = System.Windows.Forms.BorderStyle.None
           Me.lstDVSel.Dock = System.Windows.Forms.DockStyle.Fill
           Me.lstDVSel.FullRowSelect = True
           Me.lstDVSel.Location = New System.Drawing.Point(0, 27)
           Me.lstDVSel.Name = "lstDVSel"
           Me.lstDVSel.Size = New System.Drawing.Size(204, 240)
           Me.lstDVSel.SmallImageList = Me.ilCheckBoxes
           Me.lstDVSel.TabIndex = 5
           Me.lstDVSel.UseCompatibleStateImageBehavior = False
           Me.lstDVSel.View = System.Windows.Forms.View.List
           '
           'ilCheckBoxes
           '
           Me.ilCheckBoxes.ImageStream = CType(resources.GetObject("ilCheckBoxes.ImageStream"), System.Windows.Forms.ImageListStreamer)
           Me.ilCheckBoxes.TransparentColor = System.Drawing.Color.Transparent
           Me.ilCheckBoxes.Images.SetKeyName(0, "Unchecked.jpg")
           Me.ilCheckBoxes.Images.SetKeyName(1, "Checked.jpg")
           Me.ilCheckBoxes.Images.SetKeyName(2, "Partially-checked.gif")
           '
           'pnlS1SelGrad2
           '
           Me.pnlS1SelGrad2.BackColor = System.Drawing.Color.DarkGray
           Me.pnlS1SelGrad2.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlS1SelGrad2.Location = New System.Drawing.Point(0, 26)
           Me.pnlS1SelGrad2.Name = "pnlS1SelGrad2"
           Me.pnlS1SelGrad2.Size = New System.Drawing.Size(204, 1)
           Me.pnlS1SelGrad2.TabIndex = 10
           '
           'pnlS1SelGrad1
           '
           Me.pnlS1SelGrad1.BackColor = System.Drawing.Color.Gainsboro
           Me.pnlS1SelGrad1.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlS1SelGrad1.Location = New System.Drawing.Point(0, 25)
           Me.pnlS1SelGrad1.Name = "pnlS1SelGrad1"
           Me.pnlS1SelGrad1.Size = New System.Drawing.Size(204, 1)
           Me.pnlS1SelGrad1.TabIndex = 9
           '
           'pnlDVSelTop
           '
           Me.pnlDVSelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(79, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(172, Byte), Integer))
           Me.pnlDVSelTop.Controls.Add(Me.lblDVSelHeader)
           Me.pnlDVSelTop.Controls.Add(Me.btnDVRemove)
           Me.pnlDVSelTop.Controls.Add(Me.lblSortSep)
           Me.pnlDVSelTop.Controls.Add(Me.btnDVUp)
           Me.pnlDVSelTop.Controls.Add(Me.btnDvdown)
           Me.pnlDVSelTop.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlDVSelTop.Location = New System.Drawing.Point(0, 0)
           Me.pnlDVSelTop.Name = "pnlDVSelTop"
           Me.pnlDVSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
           Me.pnlDVSelTop.Size = New System.Drawing.Size(204, 25)
           Me.pnlDVSelTop.TabIndex = 4
           '
           'lblDVSelHeader
           '
           Me.lblDVSelHeader.Location = New System.Drawing.Point(6, 4)
           Me.lblDVSelHeader.Name = "lblDVSelHeader"
           Me.lblDVSelHeader.Size = New System.Drawing.Size(129, 19)
           Me.lblDVSelHeader.TabIndex = 52
           '
           'btnDVRemove
           '
           Me.btnDVRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnDVRemove.BackColor = System.Drawing.Color.Transparent
           Me.btnDVRemove.BackColor1 = System.Drawing.Color.Transparent
           Me.btnDVRemove.BackColor2 = System.Drawing.Color.Transparent
           Me.btnDVRemove.BorderHover = True
           Me.btnDVRemove.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnDVRemove.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnDVRemove.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnDVRemove.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnDVRemove.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnDVRemove.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnDVRemove.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnDVRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnDVRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnDVRemove.Location = New System.Drawing.Point(135, 3)
           Me.btnDVRemove.Name = "btnDVRemove"
           Me.btnDVRemove.Size = New System.Drawing.Size(20, 20)
           Me.btnDVRemove.TabIndex = 40
           '
           'lblSortSep
           '
           Me.lblSortSep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.lblSortSep.AutoSize = True
           Me.lblSortSep.Location = New System.Drawing.Point(155, 5)
           Me.lblSortSep.Name = "lblSortSep"
           Me.lblSortSep.Size = New System.Drawing.Size(9, 13)
           Me.lblSortSep.TabIndex = 43
           Me.lblSortSep.Text = "|"
           '
           'btnDVUp
           '
           Me.btnDVUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnDVUp.BackColor = System.Drawing.Color.Transparent
           Me.btnDVUp.BackColor1 = System.Drawing.Color.Transparent
           Me.btnDVUp.BackColor2 = System.Drawing.Color.Transparent
           Me.btnDVUp.BorderHover = True
           Me.btnDVUp.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnDVUp.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnDVUp.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnDVUp.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnDVUp.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnDVUp.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnDVUp.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnDVUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnDVUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnDVUp.Location = New System.Drawing.Point(162, 4)
           Me.btnDVUp.Name = "btnDVUp"
           Me.btnDVUp.Size = New System.Drawing.Size(20, 20)
           Me.btnDVUp.TabIndex = 40
           '
           'btnDvdown
           '
           Me.btnDvdown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnDvdown.BackColor = System.Drawing.Color.Transparent
           Me.btnDvdown.BackColor1 = System.Drawing.Color.Transparent
           Me.btnDvdown.BackColor2 = System.Drawing.Color.Transparent
           Me.btnDvdown.BorderHover = True
           Me.btnDvdown.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnDvdown.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnDvdown.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnDvdown.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnDvdown.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnDvdown.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnDvdown.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnDvdown.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnDvdown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnDvdown.Location = New System.Drawing.Point(183, 4)
           Me.btnDvdown.Name = "btnDvdown"
           Me.btnDvdown.Size = New System.Drawing.Size(20, 20)
           Me.btnDvdown.TabIndex = 40
           '
           'spltSort
           '
           Me.spltSort.Location = New System.Drawing.Point(200, 0)
           Me.spltSort.MinSize = 150
           Me.spltSort.Name = "spltSort"
           Me.spltSort.Size = New System.Drawing.Size(4, 267)
           Me.spltSort.TabIndex = 5
           Me.spltSort.TabStop = False
           '
           'pnlDVAvl
           '
           Me.pnlDVAvl.Controls.Add(Me.lstDVAvl)
           Me.pnlDVAvl.Controls.Add(Me.pnlAvlGrad2)
           Me.pnlDVAvl.Controls.Add(Me.pnlAvlGrad1)
           Me.pnlDVAvl.Controls.Add(Me.pnlDVAvlTop)
           Me.pnlDVAvl.Dock = System.Windows.Forms.DockStyle.Left
           Me.pnlDVAvl.Location = New System.Drawing.Point(0, 0)
           Me.pnlDVAvl.Name = "pnlDVAvl"
           Me.pnlDVAvl.Size = New System.Drawing.Size(200, 267)
           Me.pnlDVAvl.TabIndex = 4
           '
           'lstDVAvl
           '
           Me.lstDVAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
           Me.lstDVAvl.Dock = System.Windows.Forms.DockStyle.Fill
           Me.lstDVAvl.FullRowSelect = True
           Me.lstDVAvl.Location = New System.Drawing.Point(0, 27)
           Me.lstDVAvl.Name = "lstDVAvl"
           Me.lstDVAvl.Size = New System.Drawing.Size(200, 240)
           Me.lstDVAvl.TabIndex = 3
           Me.lstDVAvl.UseCompatibleStateImageBehavior = False
           Me.lstDVAvl.View = System.Windows.Forms.View.List
           '
           'pnlAvlGrad2
           '
           Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
           Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 26)
           Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
           Me.pnlAvlGrad2.Size = New System.Drawing.Size(200, 1)
           Me.pnlAvlGrad2.TabIndex = 10
           '
           'pnlAvlGrad1
           '
           Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
           Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 25)
           Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
           Me.pnlAvlGrad1.Size = New System.Drawing.Size(200, 1)
           Me.pnlAvlGrad1.TabIndex = 9
           '
           'pnlDVAvlTop
           '
           Me.pnlDVAvlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(79, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(172, Byte), Integer))
           Me.pnlDVAvlTop.Controls.Add(Me.lblAvlHeader)
           Me.pnlDVAvlTop.Controls.Add(Me.btnDVSelect)
           Me.pnlDVAvlTop.Controls.Add(Me.btnDVSelectAll)
           Me.pnlDVAvlTop.Dock = System.Windows.Forms.DockStyle.Top
           Me.pnlDVAvlTop.Location = New System.Drawing.Point(0, 0)
           Me.pnlDVAvlTop.Name = "pnlDVAvlTop"
           Me.pnlDVAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
           Me.pnlDVAvlTop.Size = New System.Drawing.Size(200, 25)
           Me.pnlDVAvlTop.TabIndex = 2
           '
           'lblAvlHeader
           '
           Me.lblAvlHeader.Location = New System.Drawing.Point(6, 4)
           Me.lblAvlHeader.Name = "lblAvlHeader"
           Me.lblAvlHeader.Size = New System.Drawing.Size(129, 19)
           Me.lblAvlHeader.TabIndex = 42
           '
           'btnDVSelect
           '
           Me.btnDVSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnDVSelect.BackColor = System.Drawing.Color.Transparent
           Me.btnDVSelect.BackColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelect.BackColor2 = System.Drawing.Color.Transparent
           Me.btnDVSelect.BorderHover = True
           Me.btnDVSelect.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnDVSelect.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnDVSelect.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnDVSelect.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelect.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnDVSelect.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnDVSelect.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnDVSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnDVSelect.Location = New System.Drawing.Point(153, 3)
           Me.btnDVSelect.Name = "btnDVSelect"
           Me.btnDVSelect.Size = New System.Drawing.Size(20, 20)
           Me.btnDVSelect.TabIndex = 40
           '
           'btnDVSelectAll
           '
           Me.btnDVSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnDVSelectAll.BackColor = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.BackColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.BackColor2 = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.BorderHover = True
           Me.btnDVSelectAll.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnDVSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnDVSelectAll.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnDVSelectAll.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnDVSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnDVSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnDVSelectAll.Location = New System.Drawing.Point(175, 3)
           Me.btnDVSelectAll.Name = "btnDVSelectAll"
           Me.btnDVSelectAll.Size = New System.Drawing.Size(20, 20)
           Me.btnDVSelectAll.TabIndex = 40
           '
           'lblDVAltClr
           '
           Me.lblDVAltClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblDVAltClr.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblDVAltClr.Location = New System.Drawing.Point(325, 317)
           Me.lblDVAltClr.Name = "lblDVAltClr"
           Me.lblDVAltClr.Size = New System.Drawing.Size(16, 13)
           Me.lblDVAltClr.TabIndex = 19
           '
           'chkDVAltClr
           '
           Me.chkDVAltClr.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.chkDVAltClr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.chkDVAltClr.Location = New System.Drawing.Point(13, 312)
           Me.chkDVAltClr.Name = "chkDVAltClr"
           Me.chkDVAltClr.Size = New System.Drawing.Size(304, 24)
           Me.chkDVAltClr.TabIndex = 17
           Me.chkDVAltClr.Text = "# Data View Alternate Color"
           '
           'lblColumnArrangement
           '
           Me.lblColumnArrangement.AutoSize = True
           Me.lblColumnArrangement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
           Me.lblColumnArrangement.Location = New System.Drawing.Point(13, 13)
           Me.lblColumnArrangement.Name = "lblColumnArrangement"
           Me.lblColumnArrangement.Size = New System.Drawing.Size(141, 13)
           Me.lblColumnArrangement.TabIndex = 0
           Me.lblColumnArrangement.Text = "# Column Arrangements"
           '
           'tbMap
           '
           Me.tbMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbMap.Controls.Add(Me.pnlMap)
           Me.tbMap.Location = New System.Drawing.Point(4, 22)
           Me.tbMap.Name = "tbMap"
           Me.tbMap.Size = New System.Drawing.Size(441, 351)
           Me.tbMap.TabIndex = 6
           Me.tbMap.Text = "# Map"
           '
           'pnlMap
           '
           Me.pnlMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlMap.Controls.Add(Me.btnSmooth)
           Me.pnlMap.Controls.Add(Me.lblMapClr4Fill)
           Me.pnlMap.Controls.Add(Me.lblMapClr3Fill)
           Me.pnlMap.Controls.Add(Me.lblMapClr2Fill)
           Me.pnlMap.Controls.Add(Me.lblMapClr1Fill)
           Me.pnlMap.Controls.Add(Me.lblMapDefClrs)
           Me.pnlMap.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlMap.Location = New System.Drawing.Point(0, 0)
           Me.pnlMap.Name = "pnlMap"
           Me.pnlMap.Size = New System.Drawing.Size(441, 351)
           Me.pnlMap.TabIndex = 9
           '
           'btnSmooth
           '
           Me.btnSmooth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnSmooth.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnSmooth.Location = New System.Drawing.Point(16, 57)
           Me.btnSmooth.Name = "btnSmooth"
           Me.btnSmooth.Size = New System.Drawing.Size(74, 21)
           Me.btnSmooth.TabIndex = 20
           Me.btnSmooth.Text = "&Smooth"
           '
           'lblMapClr4Fill
           '
           Me.lblMapClr4Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblMapClr4Fill.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblMapClr4Fill.Location = New System.Drawing.Point(88, 33)
           Me.lblMapClr4Fill.Name = "lblMapClr4Fill"
           Me.lblMapClr4Fill.Size = New System.Drawing.Size(16, 13)
           Me.lblMapClr4Fill.TabIndex = 19
           '
           'lblMapClr3Fill
           '
           Me.lblMapClr3Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblMapClr3Fill.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblMapClr3Fill.Location = New System.Drawing.Point(64, 33)
           Me.lblMapClr3Fill.Name = "lblMapClr3Fill"
           Me.lblMapClr3Fill.Size = New System.Drawing.Size(16, 13)
           Me.lblMapClr3Fill.TabIndex = 16
           '
           'lblMapClr2Fill
           '
           Me.lblMapClr2Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblMapClr2Fill.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblMapClr2Fill.Location = New System.Drawing.Point(40, 33)
           Me.lblMapClr2Fill.Name = "lblMapClr2Fill"
           Me.lblMapClr2Fill.Size = New System.Drawing.Size(16, 13)
           Me.lblMapClr2Fill.TabIndex = 13
           '
           'lblMapClr1Fill
           '
           Me.lblMapClr1Fill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
           Me.lblMapClr1Fill.Cursor = System.Windows.Forms.Cursors.Hand
           Me.lblMapClr1Fill.Location = New System.Drawing.Point(16, 33)
           Me.lblMapClr1Fill.Name = "lblMapClr1Fill"
           Me.lblMapClr1Fill.Size = New System.Drawing.Size(16, 13)
           Me.lblMapClr1Fill.TabIndex = 10
           '
           'lblMapDefClrs
           '
           Me.lblMapDefClrs.AutoSize = True
           Me.lblMapDefClrs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
           Me.lblMapDefClrs.Location = New System.Drawing.Point(13, 13)
           Me.lblMapDefClrs.Name = "lblMapDefClrs"
           Me.lblMapDefClrs.Size = New System.Drawing.Size(127, 13)
           Me.lblMapDefClrs.TabIndex = 1
           Me.lblMapDefClrs.Text = "# Default Map Colors"
           '
           'tbSound
           '
           Me.tbSound.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.tbSound.Controls.Add(Me.pnlSound)
           Me.tbSound.Location = New System.Drawing.Point(4, 22)
           Me.tbSound.Name = "tbSound"
           Me.tbSound.Size = New System.Drawing.Size(441, 351)
           Me.tbSound.TabIndex = 3
           Me.tbSound.Text = "# Sound"
           '
           'pnlSound
           '
           Me.pnlSound.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
           Me.pnlSound.Controls.Add(Me.btnPlay)
           Me.pnlSound.Controls.Add(Me.bntSoundsBrowse)
           Me.pnlSound.Controls.Add(Me.cmbSounds)
           Me.pnlSound.Controls.Add(Me.lblSound)
           Me.pnlSound.Dock = System.Windows.Forms.DockStyle.Fill
           Me.pnlSound.Location = New System.Drawing.Point(0, 0)
           Me.pnlSound.Name = "pnlSound"
           Me.pnlSound.Size = New System.Drawing.Size(441, 351)
           Me.pnlSound.TabIndex = 0
           '
           'btnPlay
           '
           Me.btnPlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnPlay.BackColor = System.Drawing.Color.Transparent
           Me.btnPlay.BackColor1 = System.Drawing.Color.Transparent
           Me.btnPlay.BackColor2 = System.Drawing.Color.Transparent
           Me.btnPlay.BorderHover = True
           Me.btnPlay.BorderHoverColor = System.Drawing.Color.Gray
           Me.btnPlay.BorderNormalColor = System.Drawing.Color.Transparent
           Me.btnPlay.BorderSelectedColor = System.Drawing.Color.Gray
           Me.btnPlay.ClickColor1 = System.Drawing.Color.Transparent
           Me.btnPlay.ClickColor2 = System.Drawing.Color.Transparent
           Me.btnPlay.Cursor = System.Windows.Forms.Cursors.Hand
           Me.btnPlay.HoverColor1 = System.Drawing.Color.Transparent
           Me.btnPlay.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
           Me.btnPlay.Image = CType(resources.GetObject("btnPlay.Image"), System.Drawing.Image)
           Me.btnPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
           Me.btnPlay.Location = New System.Drawing.Point(412, 31)
           Me.btnPlay.Name = "btnPlay"
           Me.btnPlay.Size = New System.Drawing.Size(25, 25)
           Me.btnPlay.TabIndex = 41
           '
           'bntSoundsBrowse
           '
           Me.bntSoundsBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.bntSoundsBrowse.Location = New System.Drawing.Point(383, 30)
           Me.bntSoundsBrowse.Name = "bntSoundsBrowse"
           Me.bntSoundsBrowse.Size = New System.Drawing.Size(26, 23)
           Me.bntSoundsBrowse.TabIndex = 1
           Me.bntSoundsBrowse.Text = "..."
           '
           'cmbSounds
           '
           Me.cmbSounds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.cmbSounds.Location = New System.Drawing.Point(13, 30)
           Me.cmbSounds.Name = "cmbSounds"
           Me.cmbSounds.Size = New System.Drawing.Size(365, 21)
           Me.cmbSounds.TabIndex = 0
           '
           'lblSound
           '
           Me.lblSound.AutoSize = True
           Me.lblSound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
           Me.lblSound.Location = New System.Drawing.Point(13, 13)
           Me.lblSound.Name = "lblSound"
           Me.lblSound.Size = New System.Drawing.Size(55, 13)
           Me.lblSound.TabIndex = 4
           Me.lblSound.Text = "# Sound"
           '
           'btnApply
           '
           Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnApply.Enabled = False
           Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnApply.Location = New System.Drawing.Point(384, 392)
           Me.btnApply.Name = "btnApply"
           Me.btnApply.Size = New System.Drawing.Size(74, 21)
           Me.btnApply.TabIndex = 8
           Me.btnApply.Text = "&Apply"
           '
           'btnCancel
           '
           Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnCancel.Location = New System.Drawing.Point(304, 392)
           Me.btnCancel.Name = "btnCancel"
           Me.btnCancel.Size = New System.Drawing.Size(74, 21)
           Me.btnCancel.TabIndex = 7
           Me.btnCancel.Text = "&Cancel"
           '
           'btnOk
           '
           Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me.btnOk.Location = New System.Drawing.Point(224, 392)
           Me.btnOk.Name = "btnOk"
           Me.btnOk.Size = New System.Drawing.Size(74, 21)
           Me.btnOk.TabIndex = 6
           Me.btnOk.Text = "&OK"
           '
           'chkShowComments
           '
           Me.chkShowComments.AutoSize = True
           Me.chkShowComments.Location = New System.Drawing.Point(13, 250)
           Me.chkShowComments.Name = "chkShowComments"
           Me.chkShowComments.Size = New System.Drawing.Size(85, 17)
           Me.chkShowComments.TabIndex = 43
           Me.chkShowComments.Text = "# Comments"
           Me.chkShowComments.UseVisualStyleBackColor = True
           '
           'frmProperties
           '
           Me.AcceptButton = Me.btnOk
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.BackColor = System.Drawing.SystemColors.Control
           Me.ClientSize = New System.Drawing.Size(480, 422)
           Me.ControlBox = False
           Me.Controls.Add(Me.btnApply)
           Me.Controls.Add(Me.btnCancel)
           Me.Controls.Add(Me.btnOk)
           Me.Controls.Add(Me.Tabs)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
           Me.MaximizeBox = False
           Me.Name = "frmProperties"
           Me.ShowInTaskbar = False
           Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
           Me.Text = "User Preferences"
           Me.Tabs.ResumeLayout(False)
           Me.tbGeneral.ResumeLayout(False)
           Me.pnlGeneral.ResumeLayout(False)
           Me.pnlGeneral.PerformLayout()
           Me.tbLanguage.ResumeLayout(False)
           Me.pnlLanguage.ResumeLayout(False)
           Me.pnlLanguage.PerformLayout()
           CType(Me.cmbFontSize1, System.ComponentModel.ISupportInitialize).EndInit()
           Me.pnlPreview.ResumeLayout(False)
           Me.pnlPreview.PerformLayout()
           Me.tbIndicator.ResumeLayout(False)
           Me.pnlTvwSelection.ResumeLayout(False)
           Me.pnlTvwSelection.PerformLayout()
           Me.tbDataView.ResumeLayout(False)
           Me.pnlDV.ResumeLayout(False)
           Me.pnlDV.PerformLayout()
           Me.pnlDataView.ResumeLayout(False)
           Me.pnlDVSel.ResumeLayout(False)
           Me.pnlDVSelTop.ResumeLayout(False)
           Me.pnlDVSelTop.PerformLayout()
           Me.pnlDVAvl.ResumeLayout(False)
           Me.pnlDVAvlTop.ResumeLayout(False)
           Me.tbMap.ResumeLayout(False)
           Me.pnlMap.ResumeLayout(False)
           Me.pnlMap.PerformLayout()
           Me.tbSound.ResumeLayout(False)
           Me.pnlSound.ResumeLayout(False)
           Me.pnlSound.PerformLayout()
           Me.ResumeLayout(False)

       End Sub

End Class
