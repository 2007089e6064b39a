Partial Public Class frmData
    Inherits GaltaRio.UserInterface.Desktop.RTLForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmData))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlClassification = New RTLPanel
        Me.lblPresentationMap = New System.Windows.Forms.Label
        Me.lblSepGraph = New System.Windows.Forms.Label
        Me.lblPresentationGraph = New System.Windows.Forms.Label
        Me.lblSepTable = New System.Windows.Forms.Label
        Me.lblPresentationTable = New System.Windows.Forms.Label
        Me.lblSepCalculate = New System.Windows.Forms.Label
        Me.lblCalculate = New System.Windows.Forms.Label
        Me.lblSepStatistics = New System.Windows.Forms.Label
        Me.lblStatistics = New System.Windows.Forms.Label
        Me.lblSepSubgroup = New System.Windows.Forms.Label
        Me.lblSubgroup = New System.Windows.Forms.Label
        Me.lblSepUnit = New System.Windows.Forms.Label
        Me.lblUnit = New System.Windows.Forms.Label
        Me.lblSepSource = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblsepView = New System.Windows.Forms.Label
        Me.lblView = New System.Windows.Forms.Label
        Me.pnlDataview = New RTLPanel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.dgdata = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UctNotes11 = New DI5_Notes.uctNotes1
        Me.pnlPaging = New RTLPanel
        Me.pnlAvlPagingSeperator = New System.Windows.Forms.Panel
        Me.pnlPage = New RTLPanel
        Me.pnlPages = New RTLPanel
        Me.lblPagecount = New System.Windows.Forms.Label
        Me.pnlPageStatus = New RTLPanel
        Me.imgNext = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.imgLast = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.imgPrevious = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.imgFirst = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.cmbPages = New System.Windows.Forms.ComboBox
        Me.pnlMain = New RTLPanel
        Me.lblPageStatus = New System.Windows.Forms.Label
        Me.lblRecordCount = New System.Windows.Forms.Label
        Me.pnlStatistics = New RTLPanel
        Me.dgStats = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlSource = New RTLPanel
        Me.spltSource = New RTLSplitter
        Me.pnlSourceSel = New RTLPanel
        Me.lstSourceSel = New RTLListView
        Me.pnlSrcSelGrad2 = New System.Windows.Forms.Panel
        Me.pnlSrcSelGrad1 = New System.Windows.Forms.Panel
        Me.pnlSourceSelTop = New RTLPanel
        Me.lblSourceSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSrcRmv = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSrcRmvAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlSourceAvl = New RTLPanel
        Me.lstSourceAvl = New RTLListView
        Me.pnlSrcAVlGrad2 = New System.Windows.Forms.Panel
        Me.pnlSrcAvlGrad1 = New System.Windows.Forms.Panel
        Me.pnlSourceAvlTop = New RTLPanel
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSourceAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnsrcselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSrcSelAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlUnit = New RTLPanel
        Me.spltUnit = New RTLSplitter
        Me.pnlUnitSel = New RTLPanel
        Me.lstUnitSel = New RTLListView
        Me.pnlS1ColsGrad2 = New System.Windows.Forms.Panel
        Me.pnlS1ColsGrad1 = New System.Windows.Forms.Panel
        Me.pnlUnitSelTop = New RTLPanel
        Me.lblUnitSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnUnitRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnUnitRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlUnitAvl = New RTLPanel
        Me.lstUnitAvl = New RTLListView
        Me.pnlAvlGrad2 = New System.Windows.Forms.Panel
        Me.pnlAvlGrad1 = New System.Windows.Forms.Panel
        Me.pnlUnitAvlTop = New RTLPanel
        Me.btnUnitInd = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblUnitAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnunitselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnUnitSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlSubgroup = New RTLPanel
        Me.pnlSubgrpSel = New RTLPanel
        Me.lstSubgrpSel = New RTLListView
        Me.pnlSubgrpSelGrad2 = New System.Windows.Forms.Panel
        Me.pnlSubgrpSelGrad1 = New System.Windows.Forms.Panel
        Me.pnlSubgrpSelTop = New RTLPanel
        Me.lblSubgrpSelHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSubgrpRemove = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnsubgrpremoveall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.spltSubgrp = New RTLSplitter
        Me.pnlSubgroupAvl = New RTLPanel
        Me.lstSubgrpAvl = New RTLListView
        Me.pnlSubgrpAvlGrad2 = New System.Windows.Forms.Panel
        Me.pnlSubgrpAvlGrad1 = New System.Windows.Forms.Panel
        Me.pnlSubgrpAvlTop = New RTLPanel
        Me.btnSGInd = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSubgrpAvlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnSubgrpSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnSubgrpSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.mnuDatagrid = New System.Windows.Forms.ContextMenu
        Me.mnuExpandSubgroup = New System.Windows.Forms.MenuItem
        Me.mnuInfo = New System.Windows.Forms.MenuItem
        Me.mnuDenominator = New System.Windows.Forms.MenuItem
        Me.pnlTop = New RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New System.Windows.Forms.Panel
        Me.pnlCalculate = New System.Windows.Forms.Panel
        Me.lstCalculate = New System.Windows.Forms.ListBox
        Me.pnlCalculateHeader = New RTLPanel
        Me.DI5_LabelPanel1 = New DI5_LabelPanel.DI5_LabelPanel
        Me.pnlClassification.SuspendLayout()
        Me.pnlDataview.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgdata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPaging.SuspendLayout()
        Me.pnlPage.SuspendLayout()
        Me.pnlPages.SuspendLayout()
        Me.pnlPageStatus.SuspendLayout()
        Me.pnlStatistics.SuspendLayout()
        CType(Me.dgStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSource.SuspendLayout()
        Me.pnlSourceSel.SuspendLayout()
        Me.pnlSourceSelTop.SuspendLayout()
        Me.pnlSourceAvl.SuspendLayout()
        Me.pnlSourceAvlTop.SuspendLayout()
        Me.pnlUnit.SuspendLayout()
        Me.pnlUnitSel.SuspendLayout()
        Me.pnlUnitSelTop.SuspendLayout()
        Me.pnlUnitAvl.SuspendLayout()
        Me.pnlUnitAvlTop.SuspendLayout()
        Me.pnlSubgroup.SuspendLayout()
        Me.pnlSubgrpSel.SuspendLayout()
        Me.pnlSubgrpSelTop.SuspendLayout()
        Me.pnlSubgroupAvl.SuspendLayout()
        Me.pnlSubgrpAvlTop.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlCalculate.SuspendLayout()
        Me.pnlCalculateHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlClassification
        '
        Me.pnlClassification.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlClassification.BackgroundImage = CType(resources.GetObject("pnlClassification.BackgroundImage"), System.Drawing.Image)
        Me.pnlClassification.Controls.Add(Me.lblPresentationMap)
        Me.pnlClassification.Controls.Add(Me.lblSepGraph)
        Me.pnlClassification.Controls.Add(Me.lblPresentationGraph)
        Me.pnlClassification.Controls.Add(Me.lblSepTable)
        Me.pnlClassification.Controls.Add(Me.lblPresentationTable)
        Me.pnlClassification.Controls.Add(Me.lblSepCalculate)
        Me.pnlClassification.Controls.Add(Me.lblCalculate)
        Me.pnlClassification.Controls.Add(Me.lblSepStatistics)
        Me.pnlClassification.Controls.Add(Me.lblStatistics)
        Me.pnlClassification.Controls.Add(Me.lblSepSubgroup)
        Me.pnlClassification.Controls.Add(Me.lblSubgroup)
        Me.pnlClassification.Controls.Add(Me.lblSepUnit)
        Me.pnlClassification.Controls.Add(Me.lblUnit)
        Me.pnlClassification.Controls.Add(Me.lblSepSource)
        Me.pnlClassification.Controls.Add(Me.lblSource)
        Me.pnlClassification.Controls.Add(Me.lblsepView)
        Me.pnlClassification.Controls.Add(Me.lblView)
        Me.pnlClassification.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlClassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassification.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Padding = New System.Windows.Forms.Padding(10, 3, 0, 0)
        Me.pnlClassification.Size = New System.Drawing.Size(936, 26)
        Me.pnlClassification.TabIndex = 9
        '
        'lblPresentationMap
        '
        Me.lblPresentationMap.AutoSize = True
        Me.lblPresentationMap.BackColor = System.Drawing.Color.Transparent
        Me.lblPresentationMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPresentationMap.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPresentationMap.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentationMap.Location = New System.Drawing.Point(428, 3)
        Me.lblPresentationMap.Name = "lblPresentationMap"
        Me.lblPresentationMap.Size = New System.Drawing.Size(30, 13)
        Me.lblPresentationMap.TabIndex = 8
        Me.lblPresentationMap.Tag = "8"
        Me.lblPresentationMap.Text = "Map"
        Me.lblPresentationMap.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepGraph
        '
        Me.lblSepGraph.AutoSize = True
        Me.lblSepGraph.BackColor = System.Drawing.Color.Transparent
        Me.lblSepGraph.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepGraph.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepGraph.Location = New System.Drawing.Point(416, 3)
        Me.lblSepGraph.Name = "lblSepGraph"
        Me.lblSepGraph.Size = New System.Drawing.Size(12, 13)
        Me.lblSepGraph.TabIndex = 20
        Me.lblSepGraph.Text = "|"
        Me.lblSepGraph.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblPresentationGraph
        '
        Me.lblPresentationGraph.AutoSize = True
        Me.lblPresentationGraph.BackColor = System.Drawing.Color.Transparent
        Me.lblPresentationGraph.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPresentationGraph.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPresentationGraph.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentationGraph.Location = New System.Drawing.Point(374, 3)
        Me.lblPresentationGraph.Name = "lblPresentationGraph"
        Me.lblPresentationGraph.Size = New System.Drawing.Size(42, 13)
        Me.lblPresentationGraph.TabIndex = 7
        Me.lblPresentationGraph.Tag = "7"
        Me.lblPresentationGraph.Text = "Graph"
        Me.lblPresentationGraph.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepTable
        '
        Me.lblSepTable.AutoSize = True
        Me.lblSepTable.BackColor = System.Drawing.Color.Transparent
        Me.lblSepTable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepTable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepTable.Location = New System.Drawing.Point(362, 3)
        Me.lblSepTable.Name = "lblSepTable"
        Me.lblSepTable.Size = New System.Drawing.Size(12, 13)
        Me.lblSepTable.TabIndex = 19
        Me.lblSepTable.Text = "|"
        Me.lblSepTable.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblPresentationTable
        '
        Me.lblPresentationTable.AutoSize = True
        Me.lblPresentationTable.BackColor = System.Drawing.Color.Transparent
        Me.lblPresentationTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPresentationTable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPresentationTable.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentationTable.Location = New System.Drawing.Point(324, 3)
        Me.lblPresentationTable.Name = "lblPresentationTable"
        Me.lblPresentationTable.Size = New System.Drawing.Size(38, 13)
        Me.lblPresentationTable.TabIndex = 6
        Me.lblPresentationTable.Tag = "6"
        Me.lblPresentationTable.Text = "Table"
        Me.lblPresentationTable.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepCalculate
        '
        Me.lblSepCalculate.AutoSize = True
        Me.lblSepCalculate.BackColor = System.Drawing.Color.Transparent
        Me.lblSepCalculate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepCalculate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepCalculate.Location = New System.Drawing.Point(312, 3)
        Me.lblSepCalculate.Name = "lblSepCalculate"
        Me.lblSepCalculate.Size = New System.Drawing.Size(12, 13)
        Me.lblSepCalculate.TabIndex = 13
        Me.lblSepCalculate.Text = "|"
        Me.lblSepCalculate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCalculate
        '
        Me.lblCalculate.AutoSize = True
        Me.lblCalculate.BackColor = System.Drawing.Color.Transparent
        Me.lblCalculate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCalculate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCalculate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalculate.Location = New System.Drawing.Point(252, 3)
        Me.lblCalculate.Name = "lblCalculate"
        Me.lblCalculate.Size = New System.Drawing.Size(60, 13)
        Me.lblCalculate.TabIndex = 5
        Me.lblCalculate.Tag = "5"
        Me.lblCalculate.Text = "Calculate"
        Me.lblCalculate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepStatistics
        '
        Me.lblSepStatistics.AutoSize = True
        Me.lblSepStatistics.BackColor = System.Drawing.Color.Transparent
        Me.lblSepStatistics.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepStatistics.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepStatistics.Location = New System.Drawing.Point(252, 3)
        Me.lblSepStatistics.Name = "lblSepStatistics"
        Me.lblSepStatistics.Size = New System.Drawing.Size(0, 13)
        Me.lblSepStatistics.TabIndex = 15
        '
        'lblStatistics
        '
        Me.lblStatistics.AutoSize = True
        Me.lblStatistics.BackColor = System.Drawing.Color.Transparent
        Me.lblStatistics.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblStatistics.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblStatistics.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatistics.Location = New System.Drawing.Point(194, 3)
        Me.lblStatistics.Name = "lblStatistics"
        Me.lblStatistics.Size = New System.Drawing.Size(58, 13)
        Me.lblStatistics.TabIndex = 4
        Me.lblStatistics.Tag = "4"
        Me.lblStatistics.Text = "Statistics"
        Me.lblStatistics.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepSubgroup
        '
        Me.lblSepSubgroup.AutoSize = True
        Me.lblSepSubgroup.BackColor = System.Drawing.Color.Transparent
        Me.lblSepSubgroup.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepSubgroup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepSubgroup.Location = New System.Drawing.Point(182, 3)
        Me.lblSepSubgroup.Name = "lblSepSubgroup"
        Me.lblSepSubgroup.Size = New System.Drawing.Size(12, 13)
        Me.lblSepSubgroup.TabIndex = 16
        Me.lblSepSubgroup.Text = "|"
        Me.lblSepSubgroup.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSubgroup
        '
        Me.lblSubgroup.AutoSize = True
        Me.lblSubgroup.BackColor = System.Drawing.Color.Transparent
        Me.lblSubgroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubgroup.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSubgroup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubgroup.Location = New System.Drawing.Point(120, 3)
        Me.lblSubgroup.Name = "lblSubgroup"
        Me.lblSubgroup.Size = New System.Drawing.Size(62, 13)
        Me.lblSubgroup.TabIndex = 3
        Me.lblSubgroup.Tag = "3"
        Me.lblSubgroup.Text = "Subgroup"
        Me.lblSubgroup.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepUnit
        '
        Me.lblSepUnit.AutoSize = True
        Me.lblSepUnit.BackColor = System.Drawing.Color.Transparent
        Me.lblSepUnit.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepUnit.Location = New System.Drawing.Point(120, 3)
        Me.lblSepUnit.Name = "lblSepUnit"
        Me.lblSepUnit.Size = New System.Drawing.Size(0, 13)
        Me.lblSepUnit.TabIndex = 7
        Me.lblSepUnit.Tag = ""
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.BackColor = System.Drawing.Color.Transparent
        Me.lblUnit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUnit.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit.Location = New System.Drawing.Point(91, 3)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(29, 13)
        Me.lblUnit.TabIndex = 2
        Me.lblUnit.Tag = "2"
        Me.lblUnit.Text = "Unit"
        Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepSource
        '
        Me.lblSepSource.AutoSize = True
        Me.lblSepSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSepSource.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepSource.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepSource.Location = New System.Drawing.Point(91, 3)
        Me.lblSepSource.Name = "lblSepSource"
        Me.lblSepSource.Size = New System.Drawing.Size(0, 13)
        Me.lblSepSource.TabIndex = 17
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSource.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSource.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSource.Location = New System.Drawing.Point(44, 3)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(47, 13)
        Me.lblSource.TabIndex = 1
        Me.lblSource.Tag = "1"
        Me.lblSource.Text = "Source"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblsepView
        '
        Me.lblsepView.AutoSize = True
        Me.lblsepView.BackColor = System.Drawing.Color.Transparent
        Me.lblsepView.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblsepView.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsepView.Location = New System.Drawing.Point(44, 3)
        Me.lblsepView.Name = "lblsepView"
        Me.lblsepView.Size = New System.Drawing.Size(0, 13)
        Me.lblsepView.TabIndex = 18
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblView.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblView.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(10, 3)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(34, 13)
        Me.lblView.TabIndex = 0
        Me.lblView.Tag = "0"
        Me.lblView.Text = "View"
        Me.lblView.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlDataview
        '
        Me.pnlDataview.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlDataview.Controls.Add(Me.SplitContainer1)
        Me.pnlDataview.Controls.Add(Me.pnlPaging)
        Me.pnlDataview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDataview.Location = New System.Drawing.Point(0, 72)
        Me.pnlDataview.Name = "pnlDataview"
        Me.pnlDataview.Size = New System.Drawing.Size(936, 674)
        Me.pnlDataview.TabIndex = 10
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgdata)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.UctNotes11)
        Me.SplitContainer1.Panel2MinSize = 30
        Me.SplitContainer1.Size = New System.Drawing.Size(936, 642)
        Me.SplitContainer1.SplitterDistance = 608
        Me.SplitContainer1.TabIndex = 14
        '
        'dgdata
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgdata.DisplayLayout.Appearance = Appearance1
        Me.dgdata.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgdata.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.dgdata.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgdata.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.dgdata.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgdata.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.dgdata.DisplayLayout.MaxColScrollRegions = 1
        Me.dgdata.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgdata.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgdata.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.dgdata.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgdata.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.dgdata.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgdata.DisplayLayout.Override.CellAppearance = Appearance8
        Me.dgdata.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgdata.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.dgdata.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlign = Infragistics.Win.HAlign.Left
        Me.dgdata.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.dgdata.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgdata.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.dgdata.DisplayLayout.Override.RowAppearance = Appearance11
        Me.dgdata.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgdata.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.dgdata.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgdata.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgdata.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgdata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgdata.Location = New System.Drawing.Point(0, 0)
        Me.dgdata.Name = "dgdata"
        Me.dgdata.Size = New System.Drawing.Size(936, 608)
        Me.dgdata.TabIndex = 14
        '
        'UctNotes11
        '
        Me.UctNotes11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.UctNotes11.di_prp_Action = -1
        Me.UctNotes11.di_prp_Captions.All = ""
        Me.UctNotes11.di_prp_Captions.Approved = ""
        Me.UctNotes11.di_prp_Captions.Cancel = ""
        Me.UctNotes11.di_prp_Captions.CommentType = ""
        Me.UctNotes11.di_prp_Captions.Country = ""
        Me.UctNotes11.di_prp_Captions.Created = ""
        Me.UctNotes11.di_prp_Captions.EMailAddress = ""
        Me.UctNotes11.di_prp_Captions.Commnets = ""
        Me.UctNotes11.di_prp_Captions.OK = ""
        Me.UctNotes11.di_prp_Captions.Organization = ""
        Me.UctNotes11.di_prp_Captions.OrganizationType = ""
        Me.UctNotes11.di_prp_Captions.Author = ""
        Me.UctNotes11.di_prp_Captions.ProfileDetails = ""
        Me.UctNotes11.di_prp_Captions.ShowRelatedDetails = ""
        Me.UctNotes11.di_prp_Captions.UserName = ""
        Me.UctNotes11.di_prp_Captions.Warning = ""
        Me.UctNotes11.di_prp_ClassificationNId = "-1"
        Me.UctNotes11.di_prp_Connection = Nothing
        Me.UctNotes11.di_prp_DVNIdspath = ""
        Me.UctNotes11.di_prp_FilterCondition = -1
        Me.UctNotes11.di_prp_IsDataview = True
        Me.UctNotes11.di_prp_Language = "en"
        Me.UctNotes11.di_prp_LastProfileNId = ""
        Me.UctNotes11.di_prp_Mode = DI5_Notes.uctNotes1.Mode.UserMode
        Me.UctNotes11.di_prp_NIds = ""
        Me.UctNotes11.di_prp_NoteNId = "-1"
        Me.UctNotes11.di_prp_ProfileNId = ""
        Me.UctNotes11.di_prp_TablePrefix = ""
        Me.UctNotes11.di_prp_UserIsAdmin = True
        Me.UctNotes11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UctNotes11.Location = New System.Drawing.Point(0, 0)
        Me.UctNotes11.Name = "UctNotes11"
        Me.UctNotes11.Size = New System.Drawing.Size(936, 30)
        Me.UctNotes11.TabIndex = 1
        '
        'pnlPaging
        '
        Me.pnlPaging.Controls.Add(Me.pnlAvlPagingSeperator)
        Me.pnlPaging.Controls.Add(Me.pnlPage)
        Me.pnlPaging.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPaging.Location = New System.Drawing.Point(0, 642)
        Me.pnlPaging.Name = "pnlPaging"
        Me.pnlPaging.Size = New System.Drawing.Size(936, 32)
        Me.pnlPaging.TabIndex = 5
        '
        'pnlAvlPagingSeperator
        '
        Me.pnlAvlPagingSeperator.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlPagingSeperator.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlPagingSeperator.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlPagingSeperator.Name = "pnlAvlPagingSeperator"
        Me.pnlAvlPagingSeperator.Size = New System.Drawing.Size(936, 4)
        Me.pnlAvlPagingSeperator.TabIndex = 0
        '
        'pnlPage
        '
        Me.pnlPage.BackColor = System.Drawing.Color.Transparent
        Me.pnlPage.Controls.Add(Me.pnlPages)
        Me.pnlPage.Controls.Add(Me.lblRecordCount)
        Me.pnlPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPage.Location = New System.Drawing.Point(0, 0)
        Me.pnlPage.Name = "pnlPage"
        Me.pnlPage.Size = New System.Drawing.Size(936, 32)
        Me.pnlPage.TabIndex = 6
        '
        'pnlPages
        '
        Me.pnlPages.Controls.Add(Me.lblPagecount)
        Me.pnlPages.Controls.Add(Me.pnlPageStatus)
        Me.pnlPages.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPages.Location = New System.Drawing.Point(720, 0)
        Me.pnlPages.Name = "pnlPages"
        Me.pnlPages.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlPages.Size = New System.Drawing.Size(216, 32)
        Me.pnlPages.TabIndex = 12
        '
        'lblPagecount
        '
        Me.lblPagecount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPagecount.AutoSize = True
        Me.lblPagecount.Location = New System.Drawing.Point(0, 8)
        Me.lblPagecount.Name = "lblPagecount"
        Me.lblPagecount.Size = New System.Drawing.Size(49, 13)
        Me.lblPagecount.TabIndex = 7
        Me.lblPagecount.Text = "# Pg Cnt"
        Me.lblPagecount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPageStatus
        '
        Me.pnlPageStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPageStatus.BackColor = System.Drawing.Color.Transparent
        Me.pnlPageStatus.Controls.Add(Me.imgNext)
        Me.pnlPageStatus.Controls.Add(Me.imgLast)
        Me.pnlPageStatus.Controls.Add(Me.imgPrevious)
        Me.pnlPageStatus.Controls.Add(Me.imgFirst)
        Me.pnlPageStatus.Controls.Add(Me.cmbPages)
        Me.pnlPageStatus.Controls.Add(Me.pnlMain)
        Me.pnlPageStatus.Controls.Add(Me.lblPageStatus)
        Me.pnlPageStatus.Location = New System.Drawing.Point(80, 2)
        Me.pnlPageStatus.Name = "pnlPageStatus"
        Me.pnlPageStatus.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlPageStatus.Size = New System.Drawing.Size(133, 24)
        Me.pnlPageStatus.TabIndex = 6
        '
        'imgNext
        '
        Me.imgNext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgNext.BackColor = System.Drawing.Color.Transparent
        Me.imgNext.BackColor1 = System.Drawing.Color.Transparent
        Me.imgNext.BackColor2 = System.Drawing.Color.Transparent
        Me.imgNext.BorderHover = True
        Me.imgNext.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgNext.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgNext.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgNext.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgNext.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgNext.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgNext.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.imgNext.Image = CType(resources.GetObject("imgNext.Image"), System.Drawing.Image)
        Me.imgNext.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgNext.Location = New System.Drawing.Point(92, 3)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(20, 20)
        Me.imgNext.TabIndex = 40
        '
        'imgLast
        '
        Me.imgLast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgLast.BackColor = System.Drawing.Color.Transparent
        Me.imgLast.BackColor1 = System.Drawing.Color.Transparent
        Me.imgLast.BackColor2 = System.Drawing.Color.Transparent
        Me.imgLast.BorderHover = True
        Me.imgLast.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgLast.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgLast.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgLast.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgLast.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgLast.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgLast.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.imgLast.Image = CType(resources.GetObject("imgLast.Image"), System.Drawing.Image)
        Me.imgLast.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgLast.Location = New System.Drawing.Point(112, 3)
        Me.imgLast.Name = "imgLast"
        Me.imgLast.Size = New System.Drawing.Size(20, 20)
        Me.imgLast.TabIndex = 40
        '
        'imgPrevious
        '
        Me.imgPrevious.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgPrevious.BackColor = System.Drawing.Color.Transparent
        Me.imgPrevious.BackColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.BackColor2 = System.Drawing.Color.Transparent
        Me.imgPrevious.BorderHover = True
        Me.imgPrevious.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgPrevious.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgPrevious.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgPrevious.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgPrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgPrevious.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgPrevious.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.imgPrevious.Image = CType(resources.GetObject("imgPrevious.Image"), System.Drawing.Image)
        Me.imgPrevious.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgPrevious.Location = New System.Drawing.Point(20, 3)
        Me.imgPrevious.Name = "imgPrevious"
        Me.imgPrevious.Size = New System.Drawing.Size(20, 20)
        Me.imgPrevious.TabIndex = 40
        '
        'imgFirst
        '
        Me.imgFirst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgFirst.BackColor = System.Drawing.Color.Transparent
        Me.imgFirst.BackColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.BackColor2 = System.Drawing.Color.Transparent
        Me.imgFirst.BorderHover = True
        Me.imgFirst.BorderHoverColor = System.Drawing.Color.Gray
        Me.imgFirst.BorderNormalColor = System.Drawing.Color.Transparent
        Me.imgFirst.BorderSelectedColor = System.Drawing.Color.Gray
        Me.imgFirst.ClickColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.ClickColor2 = System.Drawing.Color.Transparent
        Me.imgFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgFirst.HoverColor1 = System.Drawing.Color.Transparent
        Me.imgFirst.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.imgFirst.Image = CType(resources.GetObject("imgFirst.Image"), System.Drawing.Image)
        Me.imgFirst.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.imgFirst.Location = New System.Drawing.Point(0, 3)
        Me.imgFirst.Name = "imgFirst"
        Me.imgFirst.Size = New System.Drawing.Size(20, 20)
        Me.imgFirst.TabIndex = 40
        '
        'cmbPages
        '
        Me.cmbPages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPages.DropDownWidth = 50
        Me.cmbPages.Location = New System.Drawing.Point(41, 3)
        Me.cmbPages.Name = "cmbPages"
        Me.cmbPages.Size = New System.Drawing.Size(50, 21)
        Me.cmbPages.TabIndex = 16
        '
        'pnlMain
        '
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(40, 16)
        Me.pnlMain.TabIndex = 15
        '
        'lblPageStatus
        '
        Me.lblPageStatus.AutoSize = True
        Me.lblPageStatus.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblPageStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblPageStatus.Location = New System.Drawing.Point(133, 3)
        Me.lblPageStatus.Name = "lblPageStatus"
        Me.lblPageStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblPageStatus.TabIndex = 0
        Me.lblPageStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRecordCount
        '
        Me.lblRecordCount.AutoSize = True
        Me.lblRecordCount.Location = New System.Drawing.Point(8, 7)
        Me.lblRecordCount.Name = "lblRecordCount"
        Me.lblRecordCount.Size = New System.Drawing.Size(77, 13)
        Me.lblRecordCount.TabIndex = 11
        Me.lblRecordCount.Text = "Total Records "
        Me.lblRecordCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlStatistics
        '
        Me.pnlStatistics.Controls.Add(Me.dgStats)
        Me.pnlStatistics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStatistics.Location = New System.Drawing.Point(0, 72)
        Me.pnlStatistics.Name = "pnlStatistics"
        Me.pnlStatistics.Size = New System.Drawing.Size(936, 674)
        Me.pnlStatistics.TabIndex = 11
        '
        'dgStats
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgStats.DisplayLayout.Appearance = Appearance13
        Me.dgStats.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgStats.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.dgStats.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgStats.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.dgStats.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgStats.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.dgStats.DisplayLayout.MaxColScrollRegions = 1
        Me.dgStats.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgStats.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgStats.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.dgStats.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgStats.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.dgStats.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgStats.DisplayLayout.Override.CellAppearance = Appearance20
        Me.dgStats.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgStats.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.dgStats.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlign = Infragistics.Win.HAlign.Left
        Me.dgStats.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.dgStats.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgStats.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.dgStats.DisplayLayout.Override.RowAppearance = Appearance23
        Me.dgStats.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgStats.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.dgStats.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgStats.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgStats.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgStats.Location = New System.Drawing.Point(0, 0)
        Me.dgStats.Name = "dgStats"
        Me.dgStats.Size = New System.Drawing.Size(936, 674)
        Me.dgStats.TabIndex = 0
        Me.dgStats.Text = "UltraGrid1"
        '
        'pnlSource
        '
        Me.pnlSource.Controls.Add(Me.spltSource)
        Me.pnlSource.Controls.Add(Me.pnlSourceSel)
        Me.pnlSource.Controls.Add(Me.pnlSourceAvl)
        Me.pnlSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSource.Location = New System.Drawing.Point(0, 0)
        Me.pnlSource.Name = "pnlSource"
        Me.pnlSource.Size = New System.Drawing.Size(936, 746)
        Me.pnlSource.TabIndex = 12
        '
        'spltSource
        '
        Me.spltSource.Location = New System.Drawing.Point(445, 0)
        Me.spltSource.Name = "spltSource"
        Me.spltSource.Size = New System.Drawing.Size(4, 746)
        Me.spltSource.TabIndex = 5
        Me.spltSource.TabStop = False
        '
        'pnlSourceSel
        '
        Me.pnlSourceSel.Controls.Add(Me.lstSourceSel)
        Me.pnlSourceSel.Controls.Add(Me.pnlSrcSelGrad2)
        Me.pnlSourceSel.Controls.Add(Me.pnlSrcSelGrad1)
        Me.pnlSourceSel.Controls.Add(Me.pnlSourceSelTop)
        Me.pnlSourceSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSourceSel.Location = New System.Drawing.Point(445, 0)
        Me.pnlSourceSel.Name = "pnlSourceSel"
        Me.pnlSourceSel.Size = New System.Drawing.Size(491, 746)
        Me.pnlSourceSel.TabIndex = 4
        '
        'lstSourceSel
        '
        Me.lstSourceSel.AllowDrop = True
        Me.lstSourceSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSourceSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSourceSel.FullRowSelect = True
        Me.lstSourceSel.Location = New System.Drawing.Point(0, 29)
        Me.lstSourceSel.Name = "lstSourceSel"
        Me.lstSourceSel.Size = New System.Drawing.Size(491, 717)
        Me.lstSourceSel.TabIndex = 6
        Me.lstSourceSel.UseCompatibleStateImageBehavior = False
        Me.lstSourceSel.View = System.Windows.Forms.View.Details
        '
        'pnlSrcSelGrad2
        '
        Me.pnlSrcSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSrcSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrcSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSrcSelGrad2.Name = "pnlSrcSelGrad2"
        Me.pnlSrcSelGrad2.Size = New System.Drawing.Size(491, 1)
        Me.pnlSrcSelGrad2.TabIndex = 11
        '
        'pnlSrcSelGrad1
        '
        Me.pnlSrcSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSrcSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrcSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSrcSelGrad1.Name = "pnlSrcSelGrad1"
        Me.pnlSrcSelGrad1.Size = New System.Drawing.Size(491, 1)
        Me.pnlSrcSelGrad1.TabIndex = 10
        '
        'pnlSourceSelTop
        '
        Me.pnlSourceSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSourceSelTop.Controls.Add(Me.lblSourceSelHeader)
        Me.pnlSourceSelTop.Controls.Add(Me.btnSrcRmv)
        Me.pnlSourceSelTop.Controls.Add(Me.btnSrcRmvAll)
        Me.pnlSourceSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSourceSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSourceSelTop.Name = "pnlSourceSelTop"
        Me.pnlSourceSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlSourceSelTop.Size = New System.Drawing.Size(491, 27)
        Me.pnlSourceSelTop.TabIndex = 4
        '
        'lblSourceSelHeader
        '
        Me.lblSourceSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSourceSelHeader.Name = "lblSourceSelHeader"
        Me.lblSourceSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSourceSelHeader.TabIndex = 52
        '
        'btnSrcRmv
        '
        Me.btnSrcRmv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSrcRmv.BackColor = System.Drawing.Color.Transparent
        Me.btnSrcRmv.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmv.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSrcRmv.BorderHover = True
        Me.btnSrcRmv.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSrcRmv.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSrcRmv.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSrcRmv.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmv.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSrcRmv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSrcRmv.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmv.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSrcRmv.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSrcRmv.Location = New System.Drawing.Point(435, 4)
        Me.btnSrcRmv.Name = "btnSrcRmv"
        Me.btnSrcRmv.Size = New System.Drawing.Size(20, 20)
        Me.btnSrcRmv.TabIndex = 40
        '
        'btnSrcRmvAll
        '
        Me.btnSrcRmvAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSrcRmvAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.BorderHover = True
        Me.btnSrcRmvAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSrcRmvAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSrcRmvAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSrcRmvAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSrcRmvAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSrcRmvAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSrcRmvAll.Location = New System.Drawing.Point(461, 4)
        Me.btnSrcRmvAll.Name = "btnSrcRmvAll"
        Me.btnSrcRmvAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSrcRmvAll.TabIndex = 40
        '
        'pnlSourceAvl
        '
        Me.pnlSourceAvl.Controls.Add(Me.lstSourceAvl)
        Me.pnlSourceAvl.Controls.Add(Me.pnlSrcAVlGrad2)
        Me.pnlSourceAvl.Controls.Add(Me.pnlSrcAvlGrad1)
        Me.pnlSourceAvl.Controls.Add(Me.pnlSourceAvlTop)
        Me.pnlSourceAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSourceAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlSourceAvl.Name = "pnlSourceAvl"
        Me.pnlSourceAvl.Size = New System.Drawing.Size(445, 746)
        Me.pnlSourceAvl.TabIndex = 3
        '
        'lstSourceAvl
        '
        Me.lstSourceAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSourceAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSourceAvl.FullRowSelect = True
        Me.lstSourceAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstSourceAvl.Name = "lstSourceAvl"
        Me.lstSourceAvl.Size = New System.Drawing.Size(445, 717)
        Me.lstSourceAvl.TabIndex = 4
        Me.lstSourceAvl.UseCompatibleStateImageBehavior = False
        Me.lstSourceAvl.View = System.Windows.Forms.View.Details
        '
        'pnlSrcAVlGrad2
        '
        Me.pnlSrcAVlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSrcAVlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrcAVlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSrcAVlGrad2.Name = "pnlSrcAVlGrad2"
        Me.pnlSrcAVlGrad2.Size = New System.Drawing.Size(445, 1)
        Me.pnlSrcAVlGrad2.TabIndex = 10
        '
        'pnlSrcAvlGrad1
        '
        Me.pnlSrcAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSrcAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrcAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSrcAvlGrad1.Name = "pnlSrcAvlGrad1"
        Me.pnlSrcAvlGrad1.Size = New System.Drawing.Size(445, 1)
        Me.pnlSrcAvlGrad1.TabIndex = 9
        '
        'pnlSourceAvlTop
        '
        Me.pnlSourceAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSourceAvlTop.Controls.Add(Me.btnIUS)
        Me.pnlSourceAvlTop.Controls.Add(Me.lblSourceAvlHeader)
        Me.pnlSourceAvlTop.Controls.Add(Me.btnsrcselect)
        Me.pnlSourceAvlTop.Controls.Add(Me.btnSrcSelAll)
        Me.pnlSourceAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSourceAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSourceAvlTop.Name = "pnlSourceAvlTop"
        Me.pnlSourceAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlSourceAvlTop.Size = New System.Drawing.Size(445, 27)
        Me.pnlSourceAvlTop.TabIndex = 2
        '
        'btnIUS
        '
        Me.btnIUS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIUS.BackColor = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.BackColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnIUS.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnIUS.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnIUS.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnIUS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIUS.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnIUS.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnIUS.Image = CType(resources.GetObject("btnIUS.Image"), System.Drawing.Image)
        Me.btnIUS.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIUS.Location = New System.Drawing.Point(328, 4)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 45
        '
        'lblSourceAvlHeader
        '
        Me.lblSourceAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSourceAvlHeader.Name = "lblSourceAvlHeader"
        Me.lblSourceAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSourceAvlHeader.TabIndex = 43
        '
        'btnsrcselect
        '
        Me.btnsrcselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnsrcselect.BackColor = System.Drawing.Color.Transparent
        Me.btnsrcselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnsrcselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnsrcselect.BorderHover = True
        Me.btnsrcselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnsrcselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnsrcselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnsrcselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnsrcselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnsrcselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnsrcselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnsrcselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnsrcselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnsrcselect.Location = New System.Drawing.Point(390, 4)
        Me.btnsrcselect.Name = "btnsrcselect"
        Me.btnsrcselect.Size = New System.Drawing.Size(20, 20)
        Me.btnsrcselect.TabIndex = 40
        '
        'btnSrcSelAll
        '
        Me.btnSrcSelAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSrcSelAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.BorderHover = True
        Me.btnSrcSelAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSrcSelAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSrcSelAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSrcSelAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSrcSelAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSrcSelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSrcSelAll.Location = New System.Drawing.Point(415, 4)
        Me.btnSrcSelAll.Name = "btnSrcSelAll"
        Me.btnSrcSelAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSrcSelAll.TabIndex = 40
        '
        'pnlUnit
        '
        Me.pnlUnit.Controls.Add(Me.spltUnit)
        Me.pnlUnit.Controls.Add(Me.pnlUnitSel)
        Me.pnlUnit.Controls.Add(Me.pnlUnitAvl)
        Me.pnlUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUnit.Location = New System.Drawing.Point(0, 72)
        Me.pnlUnit.Name = "pnlUnit"
        Me.pnlUnit.Size = New System.Drawing.Size(936, 674)
        Me.pnlUnit.TabIndex = 13
        '
        'spltUnit
        '
        Me.spltUnit.Location = New System.Drawing.Point(445, 0)
        Me.spltUnit.Name = "spltUnit"
        Me.spltUnit.Size = New System.Drawing.Size(4, 674)
        Me.spltUnit.TabIndex = 6
        Me.spltUnit.TabStop = False
        '
        'pnlUnitSel
        '
        Me.pnlUnitSel.Controls.Add(Me.lstUnitSel)
        Me.pnlUnitSel.Controls.Add(Me.pnlS1ColsGrad2)
        Me.pnlUnitSel.Controls.Add(Me.pnlS1ColsGrad1)
        Me.pnlUnitSel.Controls.Add(Me.pnlUnitSelTop)
        Me.pnlUnitSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUnitSel.Location = New System.Drawing.Point(445, 0)
        Me.pnlUnitSel.Name = "pnlUnitSel"
        Me.pnlUnitSel.Size = New System.Drawing.Size(491, 674)
        Me.pnlUnitSel.TabIndex = 5
        '
        'lstUnitSel
        '
        Me.lstUnitSel.AllowDrop = True
        Me.lstUnitSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstUnitSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstUnitSel.FullRowSelect = True
        Me.lstUnitSel.Location = New System.Drawing.Point(0, 29)
        Me.lstUnitSel.Name = "lstUnitSel"
        Me.lstUnitSel.Size = New System.Drawing.Size(491, 645)
        Me.lstUnitSel.TabIndex = 5
        Me.lstUnitSel.UseCompatibleStateImageBehavior = False
        Me.lstUnitSel.View = System.Windows.Forms.View.Details
        '
        'pnlS1ColsGrad2
        '
        Me.pnlS1ColsGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlS1ColsGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlS1ColsGrad2.Name = "pnlS1ColsGrad2"
        Me.pnlS1ColsGrad2.Size = New System.Drawing.Size(491, 1)
        Me.pnlS1ColsGrad2.TabIndex = 10
        '
        'pnlS1ColsGrad1
        '
        Me.pnlS1ColsGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlS1ColsGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlS1ColsGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlS1ColsGrad1.Name = "pnlS1ColsGrad1"
        Me.pnlS1ColsGrad1.Size = New System.Drawing.Size(491, 1)
        Me.pnlS1ColsGrad1.TabIndex = 9
        '
        'pnlUnitSelTop
        '
        Me.pnlUnitSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlUnitSelTop.Controls.Add(Me.lblUnitSelHeader)
        Me.pnlUnitSelTop.Controls.Add(Me.btnUnitRemove)
        Me.pnlUnitSelTop.Controls.Add(Me.btnUnitRemoveAll)
        Me.pnlUnitSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUnitSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlUnitSelTop.Name = "pnlUnitSelTop"
        Me.pnlUnitSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlUnitSelTop.Size = New System.Drawing.Size(491, 27)
        Me.pnlUnitSelTop.TabIndex = 4
        '
        'lblUnitSelHeader
        '
        Me.lblUnitSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblUnitSelHeader.Name = "lblUnitSelHeader"
        Me.lblUnitSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblUnitSelHeader.TabIndex = 44
        '
        'btnUnitRemove
        '
        Me.btnUnitRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnitRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnUnitRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnUnitRemove.BorderHover = True
        Me.btnUnitRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnUnitRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnUnitRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnUnitRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnUnitRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUnitRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnUnitRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUnitRemove.Location = New System.Drawing.Point(435, 4)
        Me.btnUnitRemove.Name = "btnUnitRemove"
        Me.btnUnitRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnUnitRemove.TabIndex = 40
        '
        'btnUnitRemoveAll
        '
        Me.btnUnitRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnitRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.BorderHover = True
        Me.btnUnitRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnUnitRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnUnitRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUnitRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnUnitRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnUnitRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUnitRemoveAll.Location = New System.Drawing.Point(461, 4)
        Me.btnUnitRemoveAll.Name = "btnUnitRemoveAll"
        Me.btnUnitRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnUnitRemoveAll.TabIndex = 40
        '
        'pnlUnitAvl
        '
        Me.pnlUnitAvl.Controls.Add(Me.lstUnitAvl)
        Me.pnlUnitAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlUnitAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlUnitAvl.Controls.Add(Me.pnlUnitAvlTop)
        Me.pnlUnitAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlUnitAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlUnitAvl.Name = "pnlUnitAvl"
        Me.pnlUnitAvl.Size = New System.Drawing.Size(445, 674)
        Me.pnlUnitAvl.TabIndex = 4
        '
        'lstUnitAvl
        '
        Me.lstUnitAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstUnitAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstUnitAvl.FullRowSelect = True
        Me.lstUnitAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstUnitAvl.Name = "lstUnitAvl"
        Me.lstUnitAvl.Size = New System.Drawing.Size(445, 645)
        Me.lstUnitAvl.TabIndex = 3
        Me.lstUnitAvl.UseCompatibleStateImageBehavior = False
        Me.lstUnitAvl.View = System.Windows.Forms.View.Details
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(445, 1)
        Me.pnlAvlGrad2.TabIndex = 10
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(445, 1)
        Me.pnlAvlGrad1.TabIndex = 9
        '
        'pnlUnitAvlTop
        '
        Me.pnlUnitAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlUnitAvlTop.Controls.Add(Me.btnUnitInd)
        Me.pnlUnitAvlTop.Controls.Add(Me.lblUnitAvlHeader)
        Me.pnlUnitAvlTop.Controls.Add(Me.btnunitselect)
        Me.pnlUnitAvlTop.Controls.Add(Me.btnUnitSelectAll)
        Me.pnlUnitAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUnitAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlUnitAvlTop.Name = "pnlUnitAvlTop"
        Me.pnlUnitAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlUnitAvlTop.Size = New System.Drawing.Size(445, 27)
        Me.pnlUnitAvlTop.TabIndex = 2
        '
        'btnUnitInd
        '
        Me.btnUnitInd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnitInd.BackColor = System.Drawing.Color.Transparent
        Me.btnUnitInd.BackColor1 = System.Drawing.Color.Transparent
        Me.btnUnitInd.BackColor2 = System.Drawing.Color.Transparent
        Me.btnUnitInd.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnUnitInd.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnUnitInd.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnUnitInd.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnUnitInd.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnUnitInd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUnitInd.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnUnitInd.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnUnitInd.Image = CType(resources.GetObject("btnUnitInd.Image"), System.Drawing.Image)
        Me.btnUnitInd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUnitInd.Location = New System.Drawing.Point(365, 4)
        Me.btnUnitInd.Name = "btnUnitInd"
        Me.btnUnitInd.Size = New System.Drawing.Size(20, 20)
        Me.btnUnitInd.TabIndex = 46
        '
        'lblUnitAvlHeader
        '
        Me.lblUnitAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblUnitAvlHeader.Name = "lblUnitAvlHeader"
        Me.lblUnitAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblUnitAvlHeader.TabIndex = 43
        '
        'btnunitselect
        '
        Me.btnunitselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnunitselect.BackColor = System.Drawing.Color.Transparent
        Me.btnunitselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnunitselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnunitselect.BorderHover = True
        Me.btnunitselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnunitselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnunitselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnunitselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnunitselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnunitselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnunitselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnunitselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnunitselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnunitselect.Location = New System.Drawing.Point(390, 4)
        Me.btnunitselect.Name = "btnunitselect"
        Me.btnunitselect.Size = New System.Drawing.Size(20, 20)
        Me.btnunitselect.TabIndex = 40
        '
        'btnUnitSelectAll
        '
        Me.btnUnitSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnitSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.BorderHover = True
        Me.btnUnitSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnUnitSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnUnitSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUnitSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnUnitSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnUnitSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUnitSelectAll.Location = New System.Drawing.Point(415, 4)
        Me.btnUnitSelectAll.Name = "btnUnitSelectAll"
        Me.btnUnitSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnUnitSelectAll.TabIndex = 40
        '
        'pnlSubgroup
        '
        Me.pnlSubgroup.Controls.Add(Me.pnlSubgrpSel)
        Me.pnlSubgroup.Controls.Add(Me.spltSubgrp)
        Me.pnlSubgroup.Controls.Add(Me.pnlSubgroupAvl)
        Me.pnlSubgroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSubgroup.Location = New System.Drawing.Point(0, 72)
        Me.pnlSubgroup.Name = "pnlSubgroup"
        Me.pnlSubgroup.Size = New System.Drawing.Size(936, 674)
        Me.pnlSubgroup.TabIndex = 14
        '
        'pnlSubgrpSel
        '
        Me.pnlSubgrpSel.Controls.Add(Me.lstSubgrpSel)
        Me.pnlSubgrpSel.Controls.Add(Me.pnlSubgrpSelGrad2)
        Me.pnlSubgrpSel.Controls.Add(Me.pnlSubgrpSelGrad1)
        Me.pnlSubgrpSel.Controls.Add(Me.pnlSubgrpSelTop)
        Me.pnlSubgrpSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSubgrpSel.Location = New System.Drawing.Point(449, 0)
        Me.pnlSubgrpSel.Name = "pnlSubgrpSel"
        Me.pnlSubgrpSel.Size = New System.Drawing.Size(487, 674)
        Me.pnlSubgrpSel.TabIndex = 7
        '
        'lstSubgrpSel
        '
        Me.lstSubgrpSel.AllowDrop = True
        Me.lstSubgrpSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSubgrpSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSubgrpSel.FullRowSelect = True
        Me.lstSubgrpSel.Location = New System.Drawing.Point(0, 29)
        Me.lstSubgrpSel.Name = "lstSubgrpSel"
        Me.lstSubgrpSel.Size = New System.Drawing.Size(487, 645)
        Me.lstSubgrpSel.TabIndex = 5
        Me.lstSubgrpSel.UseCompatibleStateImageBehavior = False
        Me.lstSubgrpSel.View = System.Windows.Forms.View.Details
        '
        'pnlSubgrpSelGrad2
        '
        Me.pnlSubgrpSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSubgrpSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSubgrpSelGrad2.Name = "pnlSubgrpSelGrad2"
        Me.pnlSubgrpSelGrad2.Size = New System.Drawing.Size(487, 1)
        Me.pnlSubgrpSelGrad2.TabIndex = 11
        '
        'pnlSubgrpSelGrad1
        '
        Me.pnlSubgrpSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSubgrpSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSubgrpSelGrad1.Name = "pnlSubgrpSelGrad1"
        Me.pnlSubgrpSelGrad1.Size = New System.Drawing.Size(487, 1)
        Me.pnlSubgrpSelGrad1.TabIndex = 10
        '
        'pnlSubgrpSelTop
        '
        Me.pnlSubgrpSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSubgrpSelTop.Controls.Add(Me.lblSubgrpSelHeader)
        Me.pnlSubgrpSelTop.Controls.Add(Me.btnSubgrpRemove)
        Me.pnlSubgrpSelTop.Controls.Add(Me.btnsubgrpremoveall)
        Me.pnlSubgrpSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubgrpSelTop.Name = "pnlSubgrpSelTop"
        Me.pnlSubgrpSelTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlSubgrpSelTop.Size = New System.Drawing.Size(487, 27)
        Me.pnlSubgrpSelTop.TabIndex = 4
        '
        'lblSubgrpSelHeader
        '
        Me.lblSubgrpSelHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSubgrpSelHeader.Name = "lblSubgrpSelHeader"
        Me.lblSubgrpSelHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSubgrpSelHeader.TabIndex = 52
        '
        'btnSubgrpRemove
        '
        Me.btnSubgrpRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubgrpRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.BorderHover = True
        Me.btnSubgrpRemove.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSubgrpRemove.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSubgrpRemove.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSubgrpRemove.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpRemove.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSubgrpRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSubgrpRemove.Location = New System.Drawing.Point(432, 4)
        Me.btnSubgrpRemove.Name = "btnSubgrpRemove"
        Me.btnSubgrpRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnSubgrpRemove.TabIndex = 40
        '
        'btnsubgrpremoveall
        '
        Me.btnsubgrpremoveall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnsubgrpremoveall.BackColor = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.BackColor1 = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.BackColor2 = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.BorderHover = True
        Me.btnsubgrpremoveall.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnsubgrpremoveall.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnsubgrpremoveall.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnsubgrpremoveall.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnsubgrpremoveall.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnsubgrpremoveall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnsubgrpremoveall.Location = New System.Drawing.Point(457, 4)
        Me.btnsubgrpremoveall.Name = "btnsubgrpremoveall"
        Me.btnsubgrpremoveall.Size = New System.Drawing.Size(20, 20)
        Me.btnsubgrpremoveall.TabIndex = 40
        '
        'spltSubgrp
        '
        Me.spltSubgrp.Location = New System.Drawing.Point(445, 0)
        Me.spltSubgrp.Name = "spltSubgrp"
        Me.spltSubgrp.Size = New System.Drawing.Size(4, 674)
        Me.spltSubgrp.TabIndex = 6
        Me.spltSubgrp.TabStop = False
        '
        'pnlSubgroupAvl
        '
        Me.pnlSubgroupAvl.Controls.Add(Me.lstSubgrpAvl)
        Me.pnlSubgroupAvl.Controls.Add(Me.pnlSubgrpAvlGrad2)
        Me.pnlSubgroupAvl.Controls.Add(Me.pnlSubgrpAvlGrad1)
        Me.pnlSubgroupAvl.Controls.Add(Me.pnlSubgrpAvlTop)
        Me.pnlSubgroupAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSubgroupAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubgroupAvl.Name = "pnlSubgroupAvl"
        Me.pnlSubgroupAvl.Size = New System.Drawing.Size(445, 674)
        Me.pnlSubgroupAvl.TabIndex = 5
        '
        'lstSubgrpAvl
        '
        Me.lstSubgrpAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSubgrpAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSubgrpAvl.FullRowSelect = True
        Me.lstSubgrpAvl.Location = New System.Drawing.Point(0, 29)
        Me.lstSubgrpAvl.Name = "lstSubgrpAvl"
        Me.lstSubgrpAvl.Size = New System.Drawing.Size(445, 645)
        Me.lstSubgrpAvl.TabIndex = 0
        Me.lstSubgrpAvl.UseCompatibleStateImageBehavior = False
        Me.lstSubgrpAvl.View = System.Windows.Forms.View.Details
        '
        'pnlSubgrpAvlGrad2
        '
        Me.pnlSubgrpAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSubgrpAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSubgrpAvlGrad2.Name = "pnlSubgrpAvlGrad2"
        Me.pnlSubgrpAvlGrad2.Size = New System.Drawing.Size(445, 1)
        Me.pnlSubgrpAvlGrad2.TabIndex = 10
        '
        'pnlSubgrpAvlGrad1
        '
        Me.pnlSubgrpAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSubgrpAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSubgrpAvlGrad1.Name = "pnlSubgrpAvlGrad1"
        Me.pnlSubgrpAvlGrad1.Size = New System.Drawing.Size(445, 1)
        Me.pnlSubgrpAvlGrad1.TabIndex = 9
        '
        'pnlSubgrpAvlTop
        '
        Me.pnlSubgrpAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSubgrpAvlTop.Controls.Add(Me.btnSGInd)
        Me.pnlSubgrpAvlTop.Controls.Add(Me.lblSubgrpAvlHeader)
        Me.pnlSubgrpAvlTop.Controls.Add(Me.btnSubgrpSelect)
        Me.pnlSubgrpAvlTop.Controls.Add(Me.btnSubgrpSelectAll)
        Me.pnlSubgrpAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubgrpAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubgrpAvlTop.Name = "pnlSubgrpAvlTop"
        Me.pnlSubgrpAvlTop.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlSubgrpAvlTop.Size = New System.Drawing.Size(445, 27)
        Me.pnlSubgrpAvlTop.TabIndex = 2
        '
        'btnSGInd
        '
        Me.btnSGInd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSGInd.BackColor = System.Drawing.Color.Transparent
        Me.btnSGInd.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSGInd.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSGInd.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSGInd.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSGInd.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSGInd.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSGInd.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSGInd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSGInd.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSGInd.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSGInd.Image = CType(resources.GetObject("btnSGInd.Image"), System.Drawing.Image)
        Me.btnSGInd.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSGInd.Location = New System.Drawing.Point(364, 4)
        Me.btnSGInd.Name = "btnSGInd"
        Me.btnSGInd.Size = New System.Drawing.Size(20, 20)
        Me.btnSGInd.TabIndex = 47
        '
        'lblSubgrpAvlHeader
        '
        Me.lblSubgrpAvlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblSubgrpAvlHeader.Name = "lblSubgrpAvlHeader"
        Me.lblSubgrpAvlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblSubgrpAvlHeader.TabIndex = 43
        '
        'btnSubgrpSelect
        '
        Me.btnSubgrpSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubgrpSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.BorderHover = True
        Me.btnSubgrpSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSubgrpSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSubgrpSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSubgrpSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSubgrpSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSubgrpSelect.Location = New System.Drawing.Point(390, 4)
        Me.btnSubgrpSelect.Name = "btnSubgrpSelect"
        Me.btnSubgrpSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnSubgrpSelect.TabIndex = 40
        '
        'btnSubgrpSelectAll
        '
        Me.btnSubgrpSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubgrpSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.BorderHover = True
        Me.btnSubgrpSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnSubgrpSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnSubgrpSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSubgrpSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnSubgrpSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSubgrpSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSubgrpSelectAll.Location = New System.Drawing.Point(415, 4)
        Me.btnSubgrpSelectAll.Name = "btnSubgrpSelectAll"
        Me.btnSubgrpSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.btnSubgrpSelectAll.TabIndex = 40
        '
        'mnuDatagrid
        '
        Me.mnuDatagrid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExpandSubgroup, Me.mnuInfo, Me.mnuDenominator})
        '
        'mnuExpandSubgroup
        '
        Me.mnuExpandSubgroup.Index = 0
        Me.mnuExpandSubgroup.RadioCheck = True
        Me.mnuExpandSubgroup.Text = "Expand Subgroup"
        '
        'mnuInfo
        '
        Me.mnuInfo.Index = 1
        Me.mnuInfo.Text = "Show Information"
        '
        'mnuDenominator
        '
        Me.mnuDenominator.Index = 2
        Me.mnuDenominator.RadioCheck = True
        Me.mnuDenominator.Text = "Denomiator"
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Controls.Add(Me.pnlClassification)
        Me.pnlTop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(936, 72)
        Me.pnlTop.TabIndex = 29
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(936, 45)
        Me.DI5_ToolBar1.TabIndex = 37
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(936, 1)
        Me.pnlToolBarBottom.TabIndex = 38
        '
        'pnlCalculate
        '
        Me.pnlCalculate.Controls.Add(Me.lstCalculate)
        Me.pnlCalculate.Controls.Add(Me.pnlCalculateHeader)
        Me.pnlCalculate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCalculate.Location = New System.Drawing.Point(0, 72)
        Me.pnlCalculate.Name = "pnlCalculate"
        Me.pnlCalculate.Size = New System.Drawing.Size(936, 674)
        Me.pnlCalculate.TabIndex = 12
        '
        'lstCalculate
        '
        Me.lstCalculate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstCalculate.Location = New System.Drawing.Point(0, 27)
        Me.lstCalculate.Name = "lstCalculate"
        Me.lstCalculate.Size = New System.Drawing.Size(936, 641)
        Me.lstCalculate.TabIndex = 4
        '
        'pnlCalculateHeader
        '
        Me.pnlCalculateHeader.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlCalculateHeader.Controls.Add(Me.DI5_LabelPanel1)
        Me.pnlCalculateHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCalculateHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlCalculateHeader.Name = "pnlCalculateHeader"
        Me.pnlCalculateHeader.Padding = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.pnlCalculateHeader.Size = New System.Drawing.Size(936, 27)
        Me.pnlCalculateHeader.TabIndex = 3
        '
        'DI5_LabelPanel1
        '
        Me.DI5_LabelPanel1.Location = New System.Drawing.Point(6, 4)
        Me.DI5_LabelPanel1.Name = "DI5_LabelPanel1"
        Me.DI5_LabelPanel1.Size = New System.Drawing.Size(129, 19)
        Me.DI5_LabelPanel1.TabIndex = 43
        '
        'frmData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(936, 746)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDataview)
        Me.Controls.Add(Me.pnlCalculate)
        Me.Controls.Add(Me.pnlStatistics)
        Me.Controls.Add(Me.pnlUnit)
        Me.Controls.Add(Me.pnlSubgroup)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlSource)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "0"
        Me.TopMost = True
        Me.pnlClassification.ResumeLayout(False)
        Me.pnlClassification.PerformLayout()
        Me.pnlDataview.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgdata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPaging.ResumeLayout(False)
        Me.pnlPage.ResumeLayout(False)
        Me.pnlPage.PerformLayout()
        Me.pnlPages.ResumeLayout(False)
        Me.pnlPages.PerformLayout()
        Me.pnlPageStatus.ResumeLayout(False)
        Me.pnlPageStatus.PerformLayout()
        Me.pnlStatistics.ResumeLayout(False)
        CType(Me.dgStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSource.ResumeLayout(False)
        Me.pnlSourceSel.ResumeLayout(False)
        Me.pnlSourceSelTop.ResumeLayout(False)
        Me.pnlSourceAvl.ResumeLayout(False)
        Me.pnlSourceAvlTop.ResumeLayout(False)
        Me.pnlUnit.ResumeLayout(False)
        Me.pnlUnitSel.ResumeLayout(False)
        Me.pnlUnitSelTop.ResumeLayout(False)
        Me.pnlUnitAvl.ResumeLayout(False)
        Me.pnlUnitAvlTop.ResumeLayout(False)
        Me.pnlSubgroup.ResumeLayout(False)
        Me.pnlSubgrpSel.ResumeLayout(False)
        Me.pnlSubgrpSelTop.ResumeLayout(False)
        Me.pnlSubgroupAvl.ResumeLayout(False)
        Me.pnlSubgrpAvlTop.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlCalculate.ResumeLayout(False)
        Me.pnlCalculateHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
