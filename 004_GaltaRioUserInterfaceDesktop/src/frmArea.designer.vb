Partial Class frmArea
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmArea))
        Me.pnlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New System.Windows.Forms.Panel
        Me.pnlClassification = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblMap = New System.Windows.Forms.Label
        Me.lblSepArea = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.pnlBottom = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlSel = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlSelGrad2 = New System.Windows.Forms.Panel
        Me.pnlSelGrad1 = New System.Windows.Forms.Panel
        Me.lstSel = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.selAreaName = New System.Windows.Forms.ColumnHeader
        Me.selAreaID = New System.Windows.Forms.ColumnHeader
        Me.selAreaLevel = New System.Windows.Forms.ColumnHeader
        Me.pnlSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnClearHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnClearAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.splAvl = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnlAvl = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlMapper = New System.Windows.Forms.Panel
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.PanelRB = New System.Windows.Forms.Label
        Me.pnlMapperToolBar = New System.Windows.Forms.Panel
        Me.DI5_ToolBar2 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlAvlGrad2 = New System.Windows.Forms.Panel
        Me.pnlAvlGrad1 = New System.Windows.Forms.Panel
        Me.lstAvl = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.AreaName = New System.Windows.Forms.ColumnHeader
        Me.AreaID = New System.Windows.Forms.ColumnHeader
        Me.AreaLevel = New System.Windows.Forms.ColumnHeader
        Me.pnlAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnAvlTopSelectHighLighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnavltopselectall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnAvlAutoSelect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.splTrv = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnlTreeView = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlTreeGrad2 = New System.Windows.Forms.Panel
        Me.pnlTreeGrad1 = New System.Windows.Forms.Panel
        Me.trvArea = New GaltaRio.UserInterface.Desktop.RTLTreeView
        Me.pnlTreeTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.CmbLevel = New System.Windows.Forms.ComboBox
        Me.cmdSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btntrautoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.pnlTop.SuspendLayout()
        Me.pnlClassification.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlMapper.SuspendLayout()
        Me.pnlMapperToolBar.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Controls.Add(Me.pnlClassification)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(680, 72)
        Me.pnlTop.TabIndex = 0
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = gbRTL
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(680, 45)
        Me.DI5_ToolBar1.TabIndex = 36
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(680, 1)
        Me.pnlToolBarBottom.TabIndex = 35
        '
        'pnlClassification
        '
        Me.pnlClassification.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlClassification.BackgroundImage = CType(resources.GetObject("pnlClassification.BackgroundImage"), System.Drawing.Image)
        Me.pnlClassification.Controls.Add(Me.lblMap)
        Me.pnlClassification.Controls.Add(Me.lblSepArea)
        Me.pnlClassification.Controls.Add(Me.lblName)
        Me.pnlClassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassification.DockPadding.Left = 10
        Me.pnlClassification.DockPadding.Top = 3
        Me.pnlClassification.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Size = New System.Drawing.Size(680, 26)
        Me.pnlClassification.TabIndex = 34
        '
        'lblMap
        '
        Me.lblMap.AutoSize = True
        Me.lblMap.BackColor = System.Drawing.Color.Transparent
        Me.lblMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMap.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMap.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMap.ForeColor = System.Drawing.Color.White
        Me.lblMap.Location = New System.Drawing.Point(54, 3)
        Me.lblMap.Name = "lblMap"
        Me.lblMap.Size = New System.Drawing.Size(28, 17)
        Me.lblMap.TabIndex = 34
        Me.lblMap.Tag = "1"
        Me.lblMap.Text = "Map"
        Me.lblMap.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSepArea
        '
        Me.lblSepArea.AutoSize = True
        Me.lblSepArea.BackColor = System.Drawing.Color.Transparent
        Me.lblSepArea.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSepArea.Location = New System.Drawing.Point(47, 3)
        Me.lblSepArea.Name = "lblSepArea"
        Me.lblSepArea.Size = New System.Drawing.Size(7, 16)
        Me.lblSepArea.TabIndex = 33
        Me.lblSepArea.Text = "|"
        Me.lblSepArea.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.White
        Me.lblName.Location = New System.Drawing.Point(10, 3)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(37, 17)
        Me.lblName.TabIndex = 32
        Me.lblName.Tag = "0"
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.pnlSel)
        Me.pnlBottom.Controls.Add(Me.splAvl)
        Me.pnlBottom.Controls.Add(Me.pnlAvl)
        Me.pnlBottom.Controls.Add(Me.splTrv)
        Me.pnlBottom.Controls.Add(Me.pnlTreeView)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 72)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(680, 280)
        Me.pnlBottom.TabIndex = 1
        '
        'pnlSel
        '
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(508, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(172, 280)
        Me.pnlSel.TabIndex = 4
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad2.TabIndex = 5
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(172, 1)
        Me.pnlSelGrad1.TabIndex = 4
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.selAreaName, Me.selAreaID, Me.selAreaLevel})
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.Location = New System.Drawing.Point(0, 27)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(172, 253)
        Me.lstSel.TabIndex = 3
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'selAreaName
        '
        Me.selAreaName.Text = "Area Name"
        Me.selAreaName.Width = 85
        '
        'selAreaID
        '
        Me.selAreaID.Text = "Area ID"
        Me.selAreaID.Width = 148
        '
        'selAreaLevel
        '
        Me.selAreaLevel.Text = "Area Level"
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnClearHighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnClearAll)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.DockPadding.Top = 2
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(172, 27)
        Me.pnlSelTop.TabIndex = 2
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 41
        '
        'btnClearHighlighted
        '
        Me.btnClearHighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearHighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BorderHover = True
        Me.btnClearHighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnClearHighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnClearHighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearHighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnClearHighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearHighlighted.Location = New System.Drawing.Point(122, 4)
        Me.btnClearHighlighted.Name = "btnClearHighlighted"
        Me.btnClearHighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnClearHighlighted.TabIndex = 40
        '
        'btnClearAll
        '
        Me.btnClearAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearAll.BackColor = System.Drawing.Color.Transparent
        Me.btnClearAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnClearAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnClearAll.BorderHover = True
        Me.btnClearAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnClearAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnClearAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnClearAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnClearAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnClearAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnClearAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearAll.Location = New System.Drawing.Point(147, 4)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(20, 20)
        Me.btnClearAll.TabIndex = 40
        '
        'splAvl
        '
        Me.splAvl.Location = New System.Drawing.Point(504, 0)
        Me.splAvl.MinSize = 250
        Me.splAvl.Name = "splAvl"
        Me.splAvl.Size = New System.Drawing.Size(4, 280)
        Me.splAvl.TabIndex = 3
        Me.splAvl.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.BackColor = System.Drawing.Color.White
        Me.pnlAvl.Controls.Add(Me.pnlMapper)
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(260, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 280)
        Me.pnlAvl.TabIndex = 2
        '
        'pnlMapper
        '
        Me.pnlMapper.Controls.Add(Me.picMap)
        Me.pnlMapper.Controls.Add(Me.PanelRB)
        Me.pnlMapper.Controls.Add(Me.pnlMapperToolBar)
        Me.pnlMapper.Location = New System.Drawing.Point(8, 40)
        Me.pnlMapper.Name = "pnlMapper"
        Me.pnlMapper.Size = New System.Drawing.Size(224, 72)
        Me.pnlMapper.TabIndex = 11
        '
        'picMap
        '
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 32)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(224, 40)
        Me.picMap.TabIndex = 14
        Me.picMap.TabStop = False
        '
        'PanelRB
        '
        Me.PanelRB.BackColor = System.Drawing.Color.Transparent
        Me.PanelRB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRB.Location = New System.Drawing.Point(24, 43)
        Me.PanelRB.Name = "PanelRB"
        Me.PanelRB.Size = New System.Drawing.Size(56, 24)
        Me.PanelRB.TabIndex = 13
        Me.PanelRB.Visible = False
        '
        'pnlMapperToolBar
        '
        Me.pnlMapperToolBar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMapperToolBar.Controls.Add(Me.DI5_ToolBar2)
        Me.pnlMapperToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMapperToolBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlMapperToolBar.Name = "pnlMapperToolBar"
        Me.pnlMapperToolBar.Size = New System.Drawing.Size(224, 32)
        Me.pnlMapperToolBar.TabIndex = 11
        '
        'DI5_ToolBar2
        '
        Me.DI5_ToolBar2.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar2.diprop_BigToolBar = False
        Me.DI5_ToolBar2.diprop_HorizontalSpacing = 4
        Me.DI5_ToolBar2.diprop_RTL = gbRTL
        Me.DI5_ToolBar2.diprop_SearchValue = ""
        Me.DI5_ToolBar2.diprop_ShowToolTips = True
        Me.DI5_ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar2.Name = "DI5_ToolBar2"
        Me.DI5_ToolBar2.Size = New System.Drawing.Size(224, 32)
        Me.DI5_ToolBar2.TabIndex = 0
        '
        'pnlAvlGrad2
        '
        Me.pnlAvlGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAvlGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlAvlGrad2.Name = "pnlAvlGrad2"
        Me.pnlAvlGrad2.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad2.TabIndex = 9
        '
        'pnlAvlGrad1
        '
        Me.pnlAvlGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlAvlGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlAvlGrad1.Name = "pnlAvlGrad1"
        Me.pnlAvlGrad1.Size = New System.Drawing.Size(244, 1)
        Me.pnlAvlGrad1.TabIndex = 8
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AreaName, Me.AreaID, Me.AreaLevel})
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 120)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(244, 176)
        Me.lstAvl.TabIndex = 2
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'AreaName
        '
        Me.AreaName.Text = "Area Name"
        Me.AreaName.Width = 104
        '
        'AreaID
        '
        Me.AreaID.Text = "Area ID"
        Me.AreaID.Width = 66
        '
        'AreaLevel
        '
        Me.AreaLevel.Text = "Area Level"
        Me.AreaLevel.Width = 47
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlTopSelectHighLighted)
        Me.pnlAvlTop.Controls.Add(Me.btnavltopselectall)
        Me.pnlAvlTop.Controls.Add(Me.btnAvlAutoSelect)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.DockPadding.Top = 2
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(244, 27)
        Me.pnlAvlTop.TabIndex = 1
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 40
        '
        'btnAvlTopSelectHighLighted
        '
        Me.btnAvlTopSelectHighLighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlTopSelectHighLighted.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BorderHover = True
        Me.btnAvlTopSelectHighLighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlTopSelectHighLighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlTopSelectHighLighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlTopSelectHighLighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlTopSelectHighLighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlTopSelectHighLighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlTopSelectHighLighted.Location = New System.Drawing.Point(169, 4)
        Me.btnAvlTopSelectHighLighted.Name = "btnAvlTopSelectHighLighted"
        Me.btnAvlTopSelectHighLighted.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlTopSelectHighLighted.TabIndex = 40
        '
        'btnavltopselectall
        '
        Me.btnavltopselectall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnavltopselectall.BackColor = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BackColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BackColor2 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BorderHover = True
        Me.btnavltopselectall.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnavltopselectall.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnavltopselectall.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnavltopselectall.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnavltopselectall.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnavltopselectall.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnavltopselectall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnavltopselectall.Location = New System.Drawing.Point(194, 4)
        Me.btnavltopselectall.Name = "btnavltopselectall"
        Me.btnavltopselectall.Size = New System.Drawing.Size(20, 20)
        Me.btnavltopselectall.TabIndex = 40
        '
        'btnAvlAutoSelect
        '
        Me.btnAvlAutoSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvlAutoSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BorderHover = True
        Me.btnAvlAutoSelect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAvlAutoSelect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAvlAutoSelect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvlAutoSelect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAvlAutoSelect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAvlAutoSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlAutoSelect.Location = New System.Drawing.Point(219, 4)
        Me.btnAvlAutoSelect.Name = "btnAvlAutoSelect"
        Me.btnAvlAutoSelect.Size = New System.Drawing.Size(20, 20)
        Me.btnAvlAutoSelect.TabIndex = 40
        '
        'splTrv
        '
        Me.splTrv.Location = New System.Drawing.Point(256, 0)
        Me.splTrv.MinSize = 250
        Me.splTrv.Name = "splTrv"
        Me.splTrv.Size = New System.Drawing.Size(4, 280)
        Me.splTrv.TabIndex = 1
        Me.splTrv.TabStop = False
        '
        'pnlTreeView
        '
        Me.pnlTreeView.Controls.Add(Me.trvArea)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeTop)
        Me.pnlTreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTreeView.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeView.Name = "pnlTreeView"
        Me.pnlTreeView.Size = New System.Drawing.Size(256, 280)
        Me.pnlTreeView.TabIndex = 0
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(256, 1)
        Me.pnlTreeGrad2.TabIndex = 3
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTreeGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
        Me.pnlTreeGrad1.Size = New System.Drawing.Size(256, 1)
        Me.pnlTreeGrad1.TabIndex = 2
        '
        'trvArea
        '
        Me.trvArea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvArea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.trvArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvArea.HideSelection = False
        Me.trvArea.ImageIndex = -1
        Me.trvArea.Location = New System.Drawing.Point(0, 27)
        Me.trvArea.Name = "trvArea"
        Me.trvArea.SelectedImageIndex = -1
        Me.trvArea.Size = New System.Drawing.Size(256, 253)
        Me.trvArea.TabIndex = 1
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
        Me.pnlTreeTop.Controls.Add(Me.CmbLevel)
        Me.pnlTreeTop.Controls.Add(Me.cmdSelectAll)
        Me.pnlTreeTop.Controls.Add(Me.btntrautoselect)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.DockPadding.Top = 2
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
        Me.pnlTreeTop.Size = New System.Drawing.Size(256, 27)
        Me.pnlTreeTop.TabIndex = 0
        '
        'lblPanTreeHeader
        '
        Me.lblPanTreeHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanTreeHeader.Name = "lblPanTreeHeader"
        Me.lblPanTreeHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanTreeHeader.TabIndex = 28
        '
        'CmbLevel
        '
        Me.CmbLevel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.CmbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLevel.Location = New System.Drawing.Point(144, 4)
        Me.CmbLevel.Name = "CmbLevel"
        Me.CmbLevel.Size = New System.Drawing.Size(56, 21)
        Me.CmbLevel.TabIndex = 9
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BackColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BackColor2 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BorderHover = True
        Me.cmdSelectAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.cmdSelectAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.cmdSelectAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.cmdSelectAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSelectAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.cmdSelectAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSelectAll.Location = New System.Drawing.Point(206, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.cmdSelectAll.TabIndex = 40
        '
        'btntrautoselect
        '
        Me.btntrautoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btntrautoselect.BackColor = System.Drawing.Color.Transparent
        Me.btntrautoselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btntrautoselect.BorderHover = True
        Me.btntrautoselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btntrautoselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btntrautoselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btntrautoselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btntrautoselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btntrautoselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btntrautoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btntrautoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btntrautoselect.Location = New System.Drawing.Point(231, 4)
        Me.btntrautoselect.Name = "btntrautoselect"
        Me.btntrautoselect.Size = New System.Drawing.Size(20, 20)
        Me.btntrautoselect.TabIndex = 40
        '
        'frmArea
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArea"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlClassification.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlMapper.ResumeLayout(False)
        Me.pnlMapperToolBar.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlTreeView.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents pnlTreeView As RTLPanel
    Friend WithEvents splTrv As RTLSplitter
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents splAvl As RTLSplitter
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents trvArea As RTLTreeView
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents cmdSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents CmbLevel As System.Windows.Forms.ComboBox
    Friend WithEvents AreaName As System.Windows.Forms.ColumnHeader
    Friend WithEvents AreaID As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaName As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents btnAvlAutoSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnAvlTopSelectHighLighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlToolBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlClassification As RTLPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlTreeGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTreeGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents AreaLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents selAreaLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMap As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents pnlMapper As System.Windows.Forms.Panel
    Friend WithEvents pnlMapperToolBar As System.Windows.Forms.Panel
    Friend WithEvents PanelRB As System.Windows.Forms.Label
    Friend WithEvents DI5_ToolBar2 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents btntrautoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnavltopselectall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents lblSepArea As System.Windows.Forms.Label

#End Region

End Class
