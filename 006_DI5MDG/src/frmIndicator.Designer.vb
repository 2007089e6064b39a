Partial Class frmIndicator
    Inherits RTLForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnIUS As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlSelGrad1 As RTLPanel
    Friend WithEvents pnlTopToolbar As RTLPanel
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents pnlCenter As RTLPanel
    Friend WithEvents lstSel As RTLListView
    Friend WithEvents btnDvdown As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnDVUp As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents pnlTreeView As RTLPanel
    Friend WithEvents splTrv As RTLSplitter
    Friend WithEvents pnlAvl As RTLPanel
    Friend WithEvents splAvl As RTLSplitter
    Friend WithEvents pnlSel As RTLPanel
    Friend WithEvents trvArea As RTLTreeView
    Friend WithEvents cmdSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents AreaName As System.Windows.Forms.ColumnHeader
    Friend WithEvents AreaID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstAvl As RTLListView
    Friend WithEvents btnAvlTopSelectHighLighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearHighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnClearAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlTreeGrad1 As RTLPanel
    Friend WithEvents pnlTreeGrad2 As RTLPanel
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents pnlAvlTop As RTLPanel
    Friend WithEvents pnlSelTop As RTLPanel
    Friend WithEvents AreaLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnavltopselectall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndicator))
        Me.pnlBottom = New RTLPanel
        Me.pnlSel = New RTLPanel
        Me.lstSel = New RTLListView
        Me.pnlSelGrad1 = New RTLPanel
        Me.pnlSelTop = New RTLPanel
        Me.btnDvdown = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnDVUp = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnClearHighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnClearAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.splAvl = New RTLSplitter
        Me.pnlAvl = New RTLPanel
        Me.lstAvl = New RTLListView
        Me.AreaName = New System.Windows.Forms.ColumnHeader
        Me.AreaID = New System.Windows.Forms.ColumnHeader
        Me.AreaLevel = New System.Windows.Forms.ColumnHeader
        Me.pnlAvlTop = New RTLPanel
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnAvlTopSelectHighLighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnavltopselectall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.splTrv = New RTLSplitter
        Me.pnlTreeView = New RTLPanel
        Me.pnlTreeGrad2 = New RTLPanel
        Me.pnlTreeGrad1 = New RTLPanel
        Me.trvArea = New RTLTreeView
        Me.pnlTreeTop = New RTLPanel
        Me.btnIUS = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.cmdSelectAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.pnlTopToolbar = New RTLPanel
        Me.ucDI5ToolBar = New DI5_ToolBar.DI5_ToolBar
        Me.pnlCenter = New RTLPanel
        Me.pnlBottom.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.pnlTopToolbar.SuspendLayout()
        Me.pnlCenter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.pnlSel)
        Me.pnlBottom.Controls.Add(Me.splAvl)
        Me.pnlBottom.Controls.Add(Me.pnlAvl)
        Me.pnlBottom.Controls.Add(Me.splTrv)
        Me.pnlBottom.Controls.Add(Me.pnlTreeView)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(793, 259)
        Me.pnlBottom.TabIndex = 1
        '
        'pnlSel
        '
        Me.pnlSel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.Location = New System.Drawing.Point(508, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(285, 259)
        Me.pnlSel.TabIndex = 4
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.AutoArrange = False
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.HideSelection = False
        Me.lstSel.Location = New System.Drawing.Point(0, 28)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(285, 231)
        Me.lstSel.TabIndex = 5
        Me.lstSel.UseCompatibleStateImageBehavior = False
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(285, 1)
        Me.pnlSelGrad1.TabIndex = 4
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.btnDvdown)
        Me.pnlSelTop.Controls.Add(Me.btnDVUp)
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnClearHighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnClearAll)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlSelTop.Size = New System.Drawing.Size(285, 27)
        Me.pnlSelTop.TabIndex = 2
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
        Me.btnDvdown.Image = My.Resources.Resources.move_down
        Me.btnDvdown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDvdown.Location = New System.Drawing.Point(211, 4)
        Me.btnDvdown.Name = "btnDvdown"
        Me.btnDvdown.Size = New System.Drawing.Size(20, 20)
        Me.btnDvdown.TabIndex = 46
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
        Me.btnDVUp.Image = My.Resources.Resources.move_up
        Me.btnDVUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDVUp.Location = New System.Drawing.Point(188, 4)
        Me.btnDVUp.Name = "btnDVUp"
        Me.btnDVUp.Size = New System.Drawing.Size(20, 20)
        Me.btnDVUp.TabIndex = 45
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
        Me.btnClearHighlighted.Image = CType(resources.GetObject("btnClearHighlighted.Image"), System.Drawing.Image)
        Me.btnClearHighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearHighlighted.Location = New System.Drawing.Point(233, 4)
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
        Me.btnClearAll.Image = CType(resources.GetObject("btnClearAll.Image"), System.Drawing.Image)
        Me.btnClearAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClearAll.Location = New System.Drawing.Point(258, 4)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(20, 20)
        Me.btnClearAll.TabIndex = 40
        '
        'splAvl
        '
        Me.splAvl.Location = New System.Drawing.Point(504, 0)
        Me.splAvl.MinSize = 250
        Me.splAvl.Name = "splAvl"
        Me.splAvl.Size = New System.Drawing.Size(4, 259)
        Me.splAvl.TabIndex = 3
        Me.splAvl.TabStop = False
        '
        'pnlAvl
        '
        Me.pnlAvl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(260, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 259)
        Me.pnlAvl.TabIndex = 2
        '
        'lstAvl
        '
        Me.lstAvl.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AreaName, Me.AreaID, Me.AreaLevel})
        Me.lstAvl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 27)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(244, 232)
        Me.lstAvl.TabIndex = 2
        Me.lstAvl.UseCompatibleStateImageBehavior = False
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
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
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
        Me.btnAvlTopSelectHighLighted.Image = CType(resources.GetObject("btnAvlTopSelectHighLighted.Image"), System.Drawing.Image)
        Me.btnAvlTopSelectHighLighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAvlTopSelectHighLighted.Location = New System.Drawing.Point(216, 4)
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
        Me.btnavltopselectall.Image = CType(resources.GetObject("btnavltopselectall.Image"), System.Drawing.Image)
        Me.btnavltopselectall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnavltopselectall.Location = New System.Drawing.Point(191, 4)
        Me.btnavltopselectall.Name = "btnavltopselectall"
        Me.btnavltopselectall.Size = New System.Drawing.Size(20, 20)
        Me.btnavltopselectall.TabIndex = 40
        '
        'splTrv
        '
        Me.splTrv.Location = New System.Drawing.Point(256, 0)
        Me.splTrv.MinSize = 250
        Me.splTrv.Name = "splTrv"
        Me.splTrv.Size = New System.Drawing.Size(4, 259)
        Me.splTrv.TabIndex = 1
        Me.splTrv.TabStop = False
        '
        'pnlTreeView
        '
        Me.pnlTreeView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlTreeView.Controls.Add(Me.trvArea)
        Me.pnlTreeView.Controls.Add(Me.pnlTreeTop)
        Me.pnlTreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTreeView.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeView.Name = "pnlTreeView"
        Me.pnlTreeView.Size = New System.Drawing.Size(256, 259)
        Me.pnlTreeView.TabIndex = 0
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(256, 1)
        Me.pnlTreeGrad2.TabIndex = 3
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.WhiteSmoke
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
        Me.trvArea.Location = New System.Drawing.Point(0, 27)
        Me.trvArea.Name = "trvArea"
        Me.trvArea.Size = New System.Drawing.Size(256, 232)
        Me.trvArea.TabIndex = 1
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeTop.Controls.Add(Me.btnIUS)
        Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
        Me.pnlTreeTop.Controls.Add(Me.cmdSelectAll)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
        Me.pnlTreeTop.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlTreeTop.Size = New System.Drawing.Size(256, 27)
        Me.pnlTreeTop.TabIndex = 0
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
        Me.btnIUS.Location = New System.Drawing.Point(144, 3)
        Me.btnIUS.Name = "btnIUS"
        Me.btnIUS.Size = New System.Drawing.Size(57, 20)
        Me.btnIUS.TabIndex = 41
        '
        'lblPanTreeHeader
        '
        Me.lblPanTreeHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanTreeHeader.Name = "lblPanTreeHeader"
        Me.lblPanTreeHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanTreeHeader.TabIndex = 28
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
        Me.cmdSelectAll.Image = CType(resources.GetObject("cmdSelectAll.Image"), System.Drawing.Image)
        Me.cmdSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSelectAll.Location = New System.Drawing.Point(227, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(20, 20)
        Me.cmdSelectAll.TabIndex = 40
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 304)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(793, 48)
        Me.ucDI5NavigationBar.TabIndex = 6
        '
        'pnlTopToolbar
        '
        Me.pnlTopToolbar.Controls.Add(Me.ucDI5ToolBar)
        Me.pnlTopToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopToolbar.Name = "pnlTopToolbar"
        Me.pnlTopToolbar.Size = New System.Drawing.Size(793, 45)
        Me.pnlTopToolbar.TabIndex = 7
        '
        'ucDI5ToolBar
        '
        Me.ucDI5ToolBar.BackColor = System.Drawing.Color.White
        Me.ucDI5ToolBar.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.ucDI5ToolBar.diprop_BigToolBar = False
        Me.ucDI5ToolBar.diprop_HorizontalSpacing = 1
        Me.ucDI5ToolBar.diprop_RTL = False
        Me.ucDI5ToolBar.diprop_SearchValue = ""
        Me.ucDI5ToolBar.diprop_ShowToolTips = True
        Me.ucDI5ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5ToolBar.Name = "ucDI5ToolBar"
        Me.ucDI5ToolBar.Size = New System.Drawing.Size(793, 45)
        Me.ucDI5ToolBar.TabIndex = 55
        '
        'pnlCenter
        '
        Me.pnlCenter.Controls.Add(Me.pnlBottom)
        Me.pnlCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCenter.Location = New System.Drawing.Point(0, 45)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(793, 259)
        Me.pnlCenter.TabIndex = 8
        '
        'frmIndicator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(793, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlCenter)
        Me.Controls.Add(Me.pnlTopToolbar)
        Me.Controls.Add(Me.ucDI5NavigationBar)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIndicator"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.pnlTreeView.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlTopToolbar.ResumeLayout(False)
        Me.pnlCenter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
