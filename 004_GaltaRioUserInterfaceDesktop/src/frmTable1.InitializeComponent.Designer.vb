#Region "Namespace Imports"
Imports Infragistics.Win
Imports Lassalle.Flow
Imports GaltaRio.Lib.DI_LibBAL.Utility.GridUtil
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports System.Resources
#End Region ' Namespace Imports

Partial Public Class frmTable1
    Inherits RTLForm


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlNavigation = New RTLPanel()
        Me.btnSaveReport = New System.Windows.Forms.Button()
        Me.NvBar = New DI5_NavigationBar.DI5_NavigationBar()
        Me.pnlStep1 = New RTLPanel()
        Me.pnlS1RowPrvw = New RTLPanel()
        Me.spltRowPreview = New RTLSplitter()
        Me.pnlPreview = New RTLPanel()
        Me.chkSuppressDuplicate = New System.Windows.Forms.CheckBox()
        Me.pnlS1PreviewGrad2 = New RTLPanel()
        Me.pnlS1PrviewGrad1 = New RTLPanel()
        Me.cmbRowsList = New System.Windows.Forms.ComboBox()
        Me.chkAggrFunc = New System.Windows.Forms.CheckBox()
        Me.rdoAverage = New System.Windows.Forms.RadioButton()
        Me.rdoCount = New System.Windows.Forms.RadioButton()
        Me.rdoSum = New System.Windows.Forms.RadioButton()
        Me.pnlS1PreviewTop = New RTLPanel()
        Me.lblAggreHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.lblRows = New System.Windows.Forms.Label()
        Me.pnlRows = New RTLPanel()
        Me.lstRows = New RTLListView()
        Me.pnlS1RowsGrad2 = New RTLPanel()
        Me.pnlS1RowsGrad1 = New RTLPanel()
        Me.pnlS1RowsTop = New RTLPanel()
        Me.btnRowSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowSortUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblRowsHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.lblRowSeperator = New System.Windows.Forms.Label()
        Me.spltTopBottom = New RTLSplitter()
        Me.pnlS1AvlCol = New RTLPanel()
        Me.pnlCol = New RTLPanel()
        Me.lstColumns = New RTLListView()
        Me.pnlS1ColsGrad2 = New RTLPanel()
        Me.pnlS1ColsGrad1 = New RTLPanel()
        Me.pnlS1ColsTop = New RTLPanel()
        Me.lblColSeperator = New System.Windows.Forms.Label()
        Me.btnColSortDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnColSortUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnColRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnColRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblColsHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.spltAvlCol = New RTLSplitter()
        Me.pnlAvl = New RTLPanel()
        Me.lstAvl = New RTLListView()
        Me.pnlAvlGrad2 = New RTLPanel()
        Me.pnlAvlGrad1 = New RTLPanel()
        Me.pnlS1AvlTop = New RTLPanel()
        Me.lblAvlHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.lblSortSep = New System.Windows.Forms.Label()
        Me.pnlStep2 = New RTLPanel()
        Me.pnlApplyColor = New RTLPanel()
        Me.dgrange = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlRange = New RTLPanel()
        Me.nudDecimal = New System.Windows.Forms.NumericUpDown()
        Me.nudBreaks = New System.Windows.Forms.NumericUpDown()
        Me.txtMaximum = New System.Windows.Forms.TextBox()
        Me.txtMinimum = New System.Windows.Forms.TextBox()
        Me.btnApplyRangeSettings = New System.Windows.Forms.Button()
        Me.cmbHighGood = New System.Windows.Forms.ComboBox()
        Me.cmbBreaks = New System.Windows.Forms.ComboBox()
        Me.lblNumBreaks = New System.Windows.Forms.Label()
        Me.lblMinimum = New System.Windows.Forms.Label()
        Me.lblMaximum = New System.Windows.Forms.Label()
        Me.lblDecimal = New System.Windows.Forms.Label()
        Me.lblHighGood = New System.Windows.Forms.Label()
        Me.cmbIndicator = New System.Windows.Forms.ComboBox()
        Me.lblIndicator = New System.Windows.Forms.Label()
        Me.pnlTitleSubtitle = New RTLPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkApplyColor = New System.Windows.Forms.CheckBox()
        Me.chkNotesInline = New System.Windows.Forms.CheckBox()
        Me.chkFootnotes = New System.Windows.Forms.CheckBox()
        Me.chkInLine = New System.Windows.Forms.CheckBox()
        Me.chkNotes = New System.Windows.Forms.CheckBox()
        Me.btnsort = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.chkSort = New System.Windows.Forms.CheckBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtSubTitle = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.pnlStep6 = New RTLPanel()
        Me.fraExcel = New System.Windows.Forms.GroupBox()
        Me.pnlStep7 = New RTLPanel()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtGalleryLocation = New System.Windows.Forms.TextBox()
        Me.lblGalleryLocation = New System.Windows.Forms.Label()
        Me.lblPresentationName = New System.Windows.Forms.Label()
        Me.chkh = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.PictureBox4 = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.ListView5 = New RTLListView()
        Me.ListView3 = New RTLListView()
        Me.pnlStep3 = New RTLPanel()
        Me.pnlColumnArrange = New RTLPanel()
        Me.chkColArrang = New System.Windows.Forms.CheckBox()
        Me.lstColVal = New RTLListView()
        Me.pnlColMove = New RTLPanel()
        Me.btnColUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btncoldown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.pnlRowArrange = New RTLPanel()
        Me.pnlRowLists = New RTLPanel()
        Me.lstRowVal = New RTLListView()
        Me.spltRow = New RTLSplitter()
        Me.lstRowSel = New RTLListView()
        Me.pnlRowMove = New RTLPanel()
        Me.chkRowArrang = New System.Windows.Forms.CheckBox()
        Me.btnrowup = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.pnlIndiClassi = New RTLPanel()
        Me.pnlICLists = New RTLPanel()
        Me.lstClassiVal = New RTLListView()
        Me.spltClassi = New RTLSplitter()
        Me.lstClassi = New RTLListView()
        Me.pnlClassiMove = New RTLPanel()
        Me.txtClassiLevel = New System.Windows.Forms.NumericUpDown()
        Me.txtClassiLevel1 = New System.Windows.Forms.TextBox()
        Me.btnclassiup = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnClassiDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.chkICArrang = New System.Windows.Forms.CheckBox()
        Me.pnlStep4 = New RTLPanel()
        Me.pnlRowSortSel = New RTLPanel()
        Me.lstRowsSortSel = New RTLListView()
        Me.pnlRowSortSelGrad2 = New RTLPanel()
        Me.pnlRowSortSelGrad1 = New RTLPanel()
        Me.pnlRSSelTop = New RTLPanel()
        Me.btnRowsSortSelMoveDown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowsSortSelMoveUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowSortRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowSortRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblRowSortSelHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.Splitter1 = New RTLSplitter()
        Me.pnlRowSortAvl = New RTLPanel()
        Me.lstRowsSortAvl = New RTLListView()
        Me.pnlRowSortAvlGrad2 = New RTLPanel()
        Me.pnlRowSortAvlGrad1 = New RTLPanel()
        Me.pnlRSAvlTop = New RTLPanel()
        Me.btnRowSortSel = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.btnRowSortSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.lblRowSortAvlHeader = New DI5_LabelPanel.DI5_LabelPanel()
        Me.pnlSortGrad2 = New RTLPanel()
        Me.pnlSortGrad1 = New RTLPanel()
        Me.pnlS4Top = New RTLPanel()
        Me.lblSortBy = New System.Windows.Forms.Label()
        Me.pnlStep5 = New RTLPanel()
        Me.chkBorderLines = New System.Windows.Forms.CheckBox()
        Me.btnTemplateDelete = New System.Windows.Forms.Button()
        Me.PnlTemplate = New RTLPanel()
        Me.pnlTemplateSettings = New RTLPanel()
        Me.pnlTitle = New RTLPanel()
        Me.btnTitleBackColor = New RTLPanel()
        Me.btnTitleForeColor = New RTLPanel()
        Me.lblTitleForeColor = New System.Windows.Forms.Label()
        Me.lblTitleBackcolor = New System.Windows.Forms.Label()
        Me.cmbTitleFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblTitleFontStyle = New System.Windows.Forms.Label()
        Me.nudTitle = New System.Windows.Forms.NumericUpDown()
        Me.lblTitleFontSize = New System.Windows.Forms.Label()
        Me.cmbTitlefontName = New System.Windows.Forms.ComboBox()
        Me.lblTitleFontName = New System.Windows.Forms.Label()
        Me.pnlSubTitle = New RTLPanel()
        Me.btnSubTitleBackColor = New RTLPanel()
        Me.btnSubTitleForeColor = New RTLPanel()
        Me.lblSubTitleForeColor = New System.Windows.Forms.Label()
        Me.lblSubTitleBackcolor = New System.Windows.Forms.Label()
        Me.cmbSubTitleFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblSubTitleFontStyle = New System.Windows.Forms.Label()
        Me.nudSubTitle = New System.Windows.Forms.NumericUpDown()
        Me.lblSubTitleFontSize = New System.Windows.Forms.Label()
        Me.cmbSubTitleFontName = New System.Windows.Forms.ComboBox()
        Me.lblSubTitleFontName = New System.Windows.Forms.Label()
        Me.pnlFootnotes = New RTLPanel()
        Me.btnFootnotesBgclr = New RTLPanel()
        Me.btnFootnotesFClr = New RTLPanel()
        Me.lblFootnotesFClr = New System.Windows.Forms.Label()
        Me.cmbFootnotesFStyle = New System.Windows.Forms.ComboBox()
        Me.nudFootnotesFSize = New System.Windows.Forms.NumericUpDown()
        Me.cmbFootnotesFName = New System.Windows.Forms.ComboBox()
        Me.lblFootnotesFStyle = New System.Windows.Forms.Label()
        Me.lblFootnotesFName = New System.Windows.Forms.Label()
        Me.lblFootnotesFSize = New System.Windows.Forms.Label()
        Me.lblFootnotesBgClr = New System.Windows.Forms.Label()
        Me.pnlNotes = New RTLPanel()
        Me.btnNotesBgclr = New RTLPanel()
        Me.btnNotesFClr = New RTLPanel()
        Me.lblNotesFClr = New System.Windows.Forms.Label()
        Me.cmbNotesFStyle = New System.Windows.Forms.ComboBox()
        Me.nudNotesFSize = New System.Windows.Forms.NumericUpDown()
        Me.cmbNotesFName = New System.Windows.Forms.ComboBox()
        Me.lblNotesFStyle = New System.Windows.Forms.Label()
        Me.lblNotesFName = New System.Windows.Forms.Label()
        Me.lblNotesFSize = New System.Windows.Forms.Label()
        Me.lblNotesBgClr = New System.Windows.Forms.Label()
        Me.pnlLegend = New RTLPanel()
        Me.btnLegendBgClr = New RTLPanel()
        Me.btnLegendForeClr = New RTLPanel()
        Me.lblLegendFClr = New System.Windows.Forms.Label()
        Me.lblLegendBgClr = New System.Windows.Forms.Label()
        Me.cmbLegendFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblLegendFontStyle = New System.Windows.Forms.Label()
        Me.nudLegendFSize = New System.Windows.Forms.NumericUpDown()
        Me.lblLegendFSize = New System.Windows.Forms.Label()
        Me.cmbLegendFName = New System.Windows.Forms.ComboBox()
        Me.lblLegendFName = New System.Windows.Forms.Label()
        Me.pnlGrpHdr = New RTLPanel()
        Me.btnGrpHdrBgColor = New RTLPanel()
        Me.btnGrpHdrFColor = New RTLPanel()
        Me.lblGrpHdrFColor = New System.Windows.Forms.Label()
        Me.lblGrpHdrBgColor = New System.Windows.Forms.Label()
        Me.cmbGrpHdrFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblGrpHdrFontStyle = New System.Windows.Forms.Label()
        Me.nudGrpHdr = New System.Windows.Forms.NumericUpDown()
        Me.lblGrpHdrFontSize = New System.Windows.Forms.Label()
        Me.cmbGrpHdrFontName = New System.Windows.Forms.ComboBox()
        Me.lblGrpHdrFontName = New System.Windows.Forms.Label()
        Me.pnlGAgg = New RTLPanel()
        Me.btnGAggBackColor = New RTLPanel()
        Me.btnGAggForeColor = New RTLPanel()
        Me.lblGAggForeColor = New System.Windows.Forms.Label()
        Me.lblGAggBackcolor = New System.Windows.Forms.Label()
        Me.cmbGAggFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblGAggFontStyle = New System.Windows.Forms.Label()
        Me.nudGAgg = New System.Windows.Forms.NumericUpDown()
        Me.lblGAggFontSize = New System.Windows.Forms.Label()
        Me.cmbGAggFontName = New System.Windows.Forms.ComboBox()
        Me.lblGAggFontName = New System.Windows.Forms.Label()
        Me.pnlAggregate = New RTLPanel()
        Me.btnAggBackColor = New RTLPanel()
        Me.btnAggForeColor = New RTLPanel()
        Me.lblAggForeColor = New System.Windows.Forms.Label()
        Me.lblAggBackColor = New System.Windows.Forms.Label()
        Me.cmbAggFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblAggFontStyle = New System.Windows.Forms.Label()
        Me.nudAggFontSize = New System.Windows.Forms.NumericUpDown()
        Me.lblAggFontSize = New System.Windows.Forms.Label()
        Me.cmbAggFontName = New System.Windows.Forms.ComboBox()
        Me.lblAggFontName = New System.Windows.Forms.Label()
        Me.pnlContent = New RTLPanel()
        Me.btnContentBgColor = New RTLPanel()
        Me.btnContentForeColor = New RTLPanel()
        Me.cmbContentAlign = New System.Windows.Forms.ComboBox()
        Me.lblContentAlignment = New System.Windows.Forms.Label()
        Me.lblContentForeColor = New System.Windows.Forms.Label()
        Me.lblContentBgColor = New System.Windows.Forms.Label()
        Me.cmbContentFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblContentFontStyle = New System.Windows.Forms.Label()
        Me.nudContent = New System.Windows.Forms.NumericUpDown()
        Me.lblContentFontSize = New System.Windows.Forms.Label()
        Me.cmbContentFName = New System.Windows.Forms.ComboBox()
        Me.lblContentFName = New System.Windows.Forms.Label()
        Me.pnlRowHdr = New RTLPanel()
        Me.btnRowHdrBackColor = New RTLPanel()
        Me.btnRowHdrForeColor = New RTLPanel()
        Me.lblRowHdrForeColor = New System.Windows.Forms.Label()
        Me.lblRowHdrBackColor = New System.Windows.Forms.Label()
        Me.cmbRowHdrFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblRowHdrFontStyle = New System.Windows.Forms.Label()
        Me.nudRowHdr = New System.Windows.Forms.NumericUpDown()
        Me.lblRowHdrFontSize = New System.Windows.Forms.Label()
        Me.cmbRowHdrFontName = New System.Windows.Forms.ComboBox()
        Me.lblRowHdrFontName = New System.Windows.Forms.Label()
        Me.pnlColHdr = New RTLPanel()
        Me.btnColHdrBackColor = New RTLPanel()
        Me.btnColHdrForeColor = New RTLPanel()
        Me.lblColHdrForeColor = New System.Windows.Forms.Label()
        Me.lblColHdrBackColor = New System.Windows.Forms.Label()
        Me.cmbColHdrFontStyle = New System.Windows.Forms.ComboBox()
        Me.lblColHdrFontStyle = New System.Windows.Forms.Label()
        Me.nudColHdr = New System.Windows.Forms.NumericUpDown()
        Me.lblColHdrFontSize = New System.Windows.Forms.Label()
        Me.cmbColHdrFontName = New System.Windows.Forms.ComboBox()
        Me.lblcolHdrFontName = New System.Windows.Forms.Label()
        Me.sptTemplateLst = New RTLSplitter()
        Me.lstTemplate = New RTLListView()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.btnTemplateNew = New System.Windows.Forms.Button()
        Me.btnTemplateSave = New System.Windows.Forms.Button()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.pnlNavigation.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        Me.pnlS1RowPrvw.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlS1PreviewTop.SuspendLayout()
        Me.pnlRows.SuspendLayout()
        Me.pnlS1RowsTop.SuspendLayout()
        Me.pnlS1AvlCol.SuspendLayout()
        Me.pnlCol.SuspendLayout()
        Me.pnlS1ColsTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlS1AvlTop.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.pnlApplyColor.SuspendLayout()
        CType(Me.dgrange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRange.SuspendLayout()
        CType(Me.nudDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBreaks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitleSubtitle.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlStep6.SuspendLayout()
        Me.pnlStep7.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlColumnArrange.SuspendLayout()
        Me.pnlColMove.SuspendLayout()
        Me.pnlRowArrange.SuspendLayout()
        Me.pnlRowLists.SuspendLayout()
        Me.pnlRowMove.SuspendLayout()
        Me.pnlIndiClassi.SuspendLayout()
        Me.pnlICLists.SuspendLayout()
        Me.pnlClassiMove.SuspendLayout()
        CType(Me.txtClassiLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep4.SuspendLayout()
        Me.pnlRowSortSel.SuspendLayout()
        Me.pnlRSSelTop.SuspendLayout()
        Me.pnlRowSortAvl.SuspendLayout()
        Me.pnlRSAvlTop.SuspendLayout()
        Me.pnlS4Top.SuspendLayout()
        Me.pnlStep5.SuspendLayout()
        Me.PnlTemplate.SuspendLayout()
        Me.pnlTemplateSettings.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        CType(Me.nudTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubTitle.SuspendLayout()
        CType(Me.nudSubTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFootnotes.SuspendLayout()
        CType(Me.nudFootnotesFSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotes.SuspendLayout()
        CType(Me.nudNotesFSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLegend.SuspendLayout()
        CType(Me.nudLegendFSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrpHdr.SuspendLayout()
        CType(Me.nudGrpHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGAgg.SuspendLayout()
        CType(Me.nudGAgg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAggregate.SuspendLayout()
        CType(Me.nudAggFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.nudContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRowHdr.SuspendLayout()
        CType(Me.nudRowHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlColHdr.SuspendLayout()
        CType(Me.nudColHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlNavigation
        '
        Me.pnlNavigation.Controls.Add(Me.btnSaveReport)
        Me.pnlNavigation.Controls.Add(Me.NvBar)
        Me.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavigation.Location = New System.Drawing.Point(0, 481)
        Me.pnlNavigation.Name = "pnlNavigation"
        Me.pnlNavigation.Size = New System.Drawing.Size(692, 45)
        Me.pnlNavigation.TabIndex = 2
        '
        'btnSaveReport
        '
        Me.btnSaveReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveReport.Location = New System.Drawing.Point(16, 16)
        Me.btnSaveReport.Name = "btnSaveReport"
        Me.btnSaveReport.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveReport.TabIndex = 1
        Me.btnSaveReport.Text = "Save Report"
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
        Me.NvBar.Size = New System.Drawing.Size(692, 45)
        Me.NvBar.TabIndex = 0
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.pnlS1RowPrvw)
        Me.pnlStep1.Controls.Add(Me.spltTopBottom)
        Me.pnlStep1.Controls.Add(Me.pnlS1AvlCol)
        Me.pnlStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep1.TabIndex = 3
        '
        'pnlS1RowPrvw
        '
        Me.pnlS1RowPrvw.Controls.Add(Me.spltRowPreview)
        Me.pnlS1RowPrvw.Controls.Add(Me.pnlPreview)
        Me.pnlS1RowPrvw.Controls.Add(Me.pnlRows)
        Me.pnlS1RowPrvw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlS1RowPrvw.Location = New System.Drawing.Point(0, 228)
        Me.pnlS1RowPrvw.Name = "pnlS1RowPrvw"
        Me.pnlS1RowPrvw.Size = New System.Drawing.Size(692, 253)
        Me.pnlS1RowPrvw.TabIndex = 7
        '
        'spltRowPreview
        '
        Me.spltRowPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltRowPreview.Enabled = False
        Me.spltRowPreview.Location = New System.Drawing.Point(352, 0)
        Me.spltRowPreview.Name = "spltRowPreview"
        Me.spltRowPreview.Size = New System.Drawing.Size(4, 253)
        Me.spltRowPreview.TabIndex = 4
        Me.spltRowPreview.TabStop = False
        '
        'pnlPreview
        '
        Me.pnlPreview.BackColor = System.Drawing.Color.White
        Me.pnlPreview.Controls.Add(Me.chkSuppressDuplicate)
        Me.pnlPreview.Controls.Add(Me.pnlS1PreviewGrad2)
        Me.pnlPreview.Controls.Add(Me.pnlS1PrviewGrad1)
        Me.pnlPreview.Controls.Add(Me.cmbRowsList)
        Me.pnlPreview.Controls.Add(Me.chkAggrFunc)
        Me.pnlPreview.Controls.Add(Me.rdoAverage)
        Me.pnlPreview.Controls.Add(Me.rdoCount)
        Me.pnlPreview.Controls.Add(Me.rdoSum)
        Me.pnlPreview.Controls.Add(Me.pnlS1PreviewTop)
        Me.pnlPreview.Controls.Add(Me.lblRows)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(352, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(340, 253)
        Me.pnlPreview.TabIndex = 3
        '
        'chkSuppressDuplicate
        '
        Me.chkSuppressDuplicate.Location = New System.Drawing.Point(16, 192)
        Me.chkSuppressDuplicate.Name = "chkSuppressDuplicate"
        Me.chkSuppressDuplicate.Size = New System.Drawing.Size(312, 24)
        Me.chkSuppressDuplicate.TabIndex = 13
        Me.chkSuppressDuplicate.Text = "Suppress Duplicate"
        '
        'pnlS1PreviewGrad2
        '
        Me.pnlS1PreviewGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1PreviewGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PreviewGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1PreviewGrad2.Name = "pnlS1PreviewGrad2"
        Me.pnlS1PreviewGrad2.Size = New System.Drawing.Size(340, 1)
        Me.pnlS1PreviewGrad2.TabIndex = 12
        '
        'pnlS1PrviewGrad1
        '
        Me.pnlS1PrviewGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1PrviewGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PrviewGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1PrviewGrad1.Name = "pnlS1PrviewGrad1"
        Me.pnlS1PrviewGrad1.Size = New System.Drawing.Size(340, 1)
        Me.pnlS1PrviewGrad1.TabIndex = 10
        '
        'cmbRowsList
        '
        Me.cmbRowsList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRowsList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRowsList.Location = New System.Drawing.Point(16, 158)
        Me.cmbRowsList.Name = "cmbRowsList"
        Me.cmbRowsList.Size = New System.Drawing.Size(316, 21)
        Me.cmbRowsList.TabIndex = 8
        '
        'chkAggrFunc
        '
        Me.chkAggrFunc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAggrFunc.Location = New System.Drawing.Point(16, 34)
        Me.chkAggrFunc.Name = "chkAggrFunc"
        Me.chkAggrFunc.Size = New System.Drawing.Size(316, 24)
        Me.chkAggrFunc.TabIndex = 7
        Me.chkAggrFunc.Text = "Aggregate Functions"
        '
        'rdoAverage
        '
        Me.rdoAverage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoAverage.Location = New System.Drawing.Point(41, 95)
        Me.rdoAverage.Name = "rdoAverage"
        Me.rdoAverage.Size = New System.Drawing.Size(291, 24)
        Me.rdoAverage.TabIndex = 6
        Me.rdoAverage.Text = "Average"
        '
        'rdoCount
        '
        Me.rdoCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoCount.Location = New System.Drawing.Point(41, 74)
        Me.rdoCount.Name = "rdoCount"
        Me.rdoCount.Size = New System.Drawing.Size(291, 24)
        Me.rdoCount.TabIndex = 5
        Me.rdoCount.Text = "Count"
        '
        'rdoSum
        '
        Me.rdoSum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoSum.Location = New System.Drawing.Point(41, 55)
        Me.rdoSum.Name = "rdoSum"
        Me.rdoSum.Size = New System.Drawing.Size(291, 24)
        Me.rdoSum.TabIndex = 4
        Me.rdoSum.Text = "Sum"
        '
        'pnlS1PreviewTop
        '
        Me.pnlS1PreviewTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1PreviewTop.Controls.Add(Me.lblAggreHeader)
        Me.pnlS1PreviewTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1PreviewTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1PreviewTop.Name = "pnlS1PreviewTop"
        Me.pnlS1PreviewTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1PreviewTop.Size = New System.Drawing.Size(340, 27)
        Me.pnlS1PreviewTop.TabIndex = 2
        '
        'lblAggreHeader
        '
        Me.lblAggreHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblAggreHeader.Name = "lblAggreHeader"
        Me.lblAggreHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblAggreHeader.TabIndex = 53
        '
        'lblRows
        '
        Me.lblRows.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRows.AutoSize = True
        Me.lblRows.Location = New System.Drawing.Point(16, 141)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(62, 13)
        Me.lblRows.TabIndex = 9
        Me.lblRows.Text = "Select Field"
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
        Me.pnlRows.Size = New System.Drawing.Size(352, 253)
        Me.pnlRows.TabIndex = 2
        '
        'lstRows
        '
        Me.lstRows.AllowDrop = True
        Me.lstRows.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRows.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstRows.Location = New System.Drawing.Point(0, 29)
        Me.lstRows.Name = "lstRows"
        Me.lstRows.Size = New System.Drawing.Size(352, 224)
        Me.lstRows.TabIndex = 12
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
        Me.pnlS1RowsGrad2.TabIndex = 11
        '
        'pnlS1RowsGrad1
        '
        Me.pnlS1RowsGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1RowsGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1RowsGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1RowsGrad1.Name = "pnlS1RowsGrad1"
        Me.pnlS1RowsGrad1.Size = New System.Drawing.Size(352, 1)
        Me.pnlS1RowsGrad1.TabIndex = 10
        '
        'pnlS1RowsTop
        '
        Me.pnlS1RowsTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowSortDown)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowSortUp)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowRemoveAll)
        Me.pnlS1RowsTop.Controls.Add(Me.btnRowRemove)
        Me.pnlS1RowsTop.Controls.Add(Me.lblRowsHeader)
        Me.pnlS1RowsTop.Controls.Add(Me.lblRowSeperator)
        Me.pnlS1RowsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1RowsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1RowsTop.Name = "pnlS1RowsTop"
        Me.pnlS1RowsTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1RowsTop.Size = New System.Drawing.Size(352, 27)
        Me.pnlS1RowsTop.TabIndex = 2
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
        Me.btnRowSortDown.Location = New System.Drawing.Point(325, 3)
        Me.btnRowSortDown.Name = "btnRowSortDown"
        Me.btnRowSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortDown.TabIndex = 60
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
        Me.btnRowSortUp.Location = New System.Drawing.Point(300, 3)
        Me.btnRowSortUp.Name = "btnRowSortUp"
        Me.btnRowSortUp.Size = New System.Drawing.Size(20, 20)
        Me.btnRowSortUp.TabIndex = 59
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
        Me.btnRowRemoveAll.Location = New System.Drawing.Point(265, 3)
        Me.btnRowRemoveAll.Name = "btnRowRemoveAll"
        Me.btnRowRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRowRemoveAll.TabIndex = 58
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
        Me.btnRowRemove.Location = New System.Drawing.Point(240, 3)
        Me.btnRowRemove.Name = "btnRowRemove"
        Me.btnRowRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnRowRemove.TabIndex = 57
        '
        'lblRowsHeader
        '
        Me.lblRowsHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblRowsHeader.Name = "lblRowsHeader"
        Me.lblRowsHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblRowsHeader.TabIndex = 52
        '
        'lblRowSeperator
        '
        Me.lblRowSeperator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRowSeperator.AutoSize = True
        Me.lblRowSeperator.Location = New System.Drawing.Point(290, 5)
        Me.lblRowSeperator.Name = "lblRowSeperator"
        Me.lblRowSeperator.Size = New System.Drawing.Size(9, 13)
        Me.lblRowSeperator.TabIndex = 48
        Me.lblRowSeperator.Text = "|"
        '
        'spltTopBottom
        '
        Me.spltTopBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.spltTopBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.spltTopBottom.Enabled = False
        Me.spltTopBottom.Location = New System.Drawing.Point(0, 224)
        Me.spltTopBottom.Name = "spltTopBottom"
        Me.spltTopBottom.Size = New System.Drawing.Size(692, 4)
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
        Me.pnlS1AvlCol.Size = New System.Drawing.Size(692, 224)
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
        Me.pnlCol.Size = New System.Drawing.Size(336, 224)
        Me.pnlCol.TabIndex = 1
        '
        'lstColumns
        '
        Me.lstColumns.AllowDrop = True
        Me.lstColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstColumns.Location = New System.Drawing.Point(0, 29)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(336, 195)
        Me.lstColumns.TabIndex = 11
        Me.lstColumns.UseCompatibleStateImageBehavior = False
        Me.lstColumns.View = System.Windows.Forms.View.Details
        '
        'pnlS1ColsGrad2
        '
        Me.pnlS1ColsGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1ColsGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1ColsGrad2.Name = "pnlS1ColsGrad2"
        Me.pnlS1ColsGrad2.Size = New System.Drawing.Size(336, 1)
        Me.pnlS1ColsGrad2.TabIndex = 10
        '
        'pnlS1ColsGrad1
        '
        Me.pnlS1ColsGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1ColsGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1ColsGrad1.Name = "pnlS1ColsGrad1"
        Me.pnlS1ColsGrad1.Size = New System.Drawing.Size(336, 1)
        Me.pnlS1ColsGrad1.TabIndex = 9
        '
        'pnlS1ColsTop
        '
        Me.pnlS1ColsTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlS1ColsTop.Controls.Add(Me.lblColSeperator)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColSortDown)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColSortUp)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColRemoveAll)
        Me.pnlS1ColsTop.Controls.Add(Me.btnColRemove)
        Me.pnlS1ColsTop.Controls.Add(Me.lblColsHeader)
        Me.pnlS1ColsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlS1ColsTop.Name = "pnlS1ColsTop"
        Me.pnlS1ColsTop.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.pnlS1ColsTop.Size = New System.Drawing.Size(336, 27)
        Me.pnlS1ColsTop.TabIndex = 2
        '
        'lblColSeperator
        '
        Me.lblColSeperator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblColSeperator.AutoSize = True
        Me.lblColSeperator.Location = New System.Drawing.Point(279, 5)
        Me.lblColSeperator.Name = "lblColSeperator"
        Me.lblColSeperator.Size = New System.Drawing.Size(9, 13)
        Me.lblColSeperator.TabIndex = 57
        Me.lblColSeperator.Text = "|"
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
        Me.btnColSortDown.Location = New System.Drawing.Point(314, 3)
        Me.btnColSortDown.Name = "btnColSortDown"
        Me.btnColSortDown.Size = New System.Drawing.Size(20, 20)
        Me.btnColSortDown.TabIndex = 56
        '
        'btnColSortUp
        '
        Me.btnColSortUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnColSortUp.BackColor = System.Drawing.Color.Transparent
        Me.btnColSortUp.BackColor1 = System.Drawing.Color.Transparent
        Me.btnColSortUp.BackColor2 = System.Drawing.Color.Transparent
        Me.btnColSortUp.BorderHover = True
        Me.btnColSortUp.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnColSortUp.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnColSortUp.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnColSortUp.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnColSortUp.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnColSortUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColSortUp.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnColSortUp.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnColSortUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnColSortUp.Location = New System.Drawing.Point(289, 3)
        Me.btnColSortUp.Name = "btnColSortUp"
        Me.btnColSortUp.Size = New System.Drawing.Size(20, 20)
        Me.btnColSortUp.TabIndex = 55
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
        Me.btnColRemoveAll.Location = New System.Drawing.Point(254, 3)
        Me.btnColRemoveAll.Name = "btnColRemoveAll"
        Me.btnColRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnColRemoveAll.TabIndex = 54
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
        Me.btnColRemove.Location = New System.Drawing.Point(229, 3)
        Me.btnColRemove.Name = "btnColRemove"
        Me.btnColRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnColRemove.TabIndex = 53
        '
        'lblColsHeader
        '
        Me.lblColsHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblColsHeader.Name = "lblColsHeader"
        Me.lblColsHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblColsHeader.TabIndex = 52
        '
        'spltAvlCol
        '
        Me.spltAvlCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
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
        Me.lstAvl.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(352, 195)
        Me.lstAvl.TabIndex = 11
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
        Me.pnlAvlGrad2.TabIndex = 10
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(352, 1)
        Me.pnlAvlGrad1.TabIndex = 9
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
        Me.lblAvlHeader.TabIndex = 29
        '
        'lblSortSep
        '
        Me.lblSortSep.AutoSize = True
        Me.lblSortSep.Location = New System.Drawing.Point(288, 5)
        Me.lblSortSep.Name = "lblSortSep"
        Me.lblSortSep.Size = New System.Drawing.Size(7, 16)
        Me.lblSortSep.TabIndex = 48
        Me.lblSortSep.Text = "|"
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.pnlApplyColor)
        Me.pnlStep2.Controls.Add(Me.pnlTitleSubtitle)
        Me.pnlStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStep2.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(692, 481)
        Me.pnlStep2.TabIndex = 4
        '
        'pnlApplyColor
        '
        Me.pnlApplyColor.BackColor = System.Drawing.SystemColors.Control
        Me.pnlApplyColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlApplyColor.Controls.Add(Me.dgrange)
        Me.pnlApplyColor.Controls.Add(Me.pnlRange)
        Me.pnlApplyColor.Controls.Add(Me.cmbIndicator)
        Me.pnlApplyColor.Controls.Add(Me.lblIndicator)
        Me.pnlApplyColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlApplyColor.Location = New System.Drawing.Point(0, 176)
        Me.pnlApplyColor.Name = "pnlApplyColor"
        Me.pnlApplyColor.Padding = New System.Windows.Forms.Padding(5, 3, 5, 0)
        Me.pnlApplyColor.Size = New System.Drawing.Size(692, 305)
        Me.pnlApplyColor.TabIndex = 24
        Me.pnlApplyColor.Visible = False
        '
        'dgrange
        '
        Me.dgrange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgrange.DisplayLayout.Appearance = Appearance1
        Me.dgrange.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgrange.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

#End Region

End Class
