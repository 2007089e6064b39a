Partial Class frmTime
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlTop As GaltaRio.UserInterface.Desktop.RTLPanel

    Friend WithEvents pnlContent As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSel As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lstSel As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnlSelTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlAvl As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lstAvl As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnlAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnAutoselect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents TimePeriod As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter1 As GaltaRio.UserInterface.Desktop.RTLSplitter
    Friend WithEvents pnlClassification As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlAvlGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlAvlGrad2 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSelGrad2 As System.Windows.Forms.Panel
    Friend WithEvents lblPanAvl As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lblPanSel As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlToolBarBottom As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents btnrmvhighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnselecthighlighted As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnselectall As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTime))
        Me.pnlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlToolBarBottom = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlClassification = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlContent = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.Splitter1 = New GaltaRio.UserInterface.Desktop.RTLSplitter
        Me.pnlSel = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlSelGrad2 = New System.Windows.Forms.Panel
        Me.pnlSelGrad1 = New System.Windows.Forms.Panel
        Me.lstSel = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.pnlSelTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblPanSel = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnrmvhighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnRemoveAll = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblSelected = New System.Windows.Forms.Label
        Me.pnlAvl = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlAvlGrad2 = New System.Windows.Forms.Panel
        Me.pnlAvlGrad1 = New System.Windows.Forms.Panel
        Me.lstAvl = New GaltaRio.UserInterface.Desktop.RTLListView
        Me.TimePeriod = New System.Windows.Forms.ColumnHeader
        Me.pnlAvlTop = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblPanAvl = New DI5_LabelPanel.DI5_LabelPanel
        Me.btnselecthighlighted = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnselectall = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.btnAutoselect = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.pnlSel.SuspendLayout()
        Me.pnlSelTop.SuspendLayout()
        Me.pnlAvl.SuspendLayout()
        Me.pnlAvlTop.SuspendLayout()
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
        Me.pnlTop.Size = New System.Drawing.Size(576, 72)
        Me.pnlTop.TabIndex = 3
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
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(576, 45)
        Me.DI5_ToolBar1.TabIndex = 33
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(576, 1)
        Me.pnlToolBarBottom.TabIndex = 32
        '
        'pnlClassification
        '
        Me.pnlClassification.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlClassification.BackgroundImage = CType(resources.GetObject("pnlClassification.BackgroundImage"), System.Drawing.Image)
        Me.pnlClassification.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClassification.DockPadding.Top = 3
        Me.pnlClassification.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassification.Name = "pnlClassification"
        Me.pnlClassification.Size = New System.Drawing.Size(576, 26)
        Me.pnlClassification.TabIndex = 31
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.Splitter1)
        Me.pnlContent.Controls.Add(Me.pnlSel)
        Me.pnlContent.Controls.Add(Me.pnlAvl)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 72)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(576, 184)
        Me.pnlContent.TabIndex = 4
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Gainsboro
        Me.Splitter1.Location = New System.Drawing.Point(244, 0)
        Me.Splitter1.MinSize = 250
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 184)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'pnlSel
        '
        Me.pnlSel.Controls.Add(Me.lstSel)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad2)
        Me.pnlSel.Controls.Add(Me.pnlSelGrad1)
        Me.pnlSel.Controls.Add(Me.pnlSelTop)
        Me.pnlSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSel.DockPadding.Left = 4
        Me.pnlSel.Location = New System.Drawing.Point(244, 0)
        Me.pnlSel.Name = "pnlSel"
        Me.pnlSel.Size = New System.Drawing.Size(332, 184)
        Me.pnlSel.TabIndex = 7
        '
        'pnlSelGrad2
        '
        Me.pnlSelGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlSelGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad2.Location = New System.Drawing.Point(4, 28)
        Me.pnlSelGrad2.Name = "pnlSelGrad2"
        Me.pnlSelGrad2.Size = New System.Drawing.Size(328, 1)
        Me.pnlSelGrad2.TabIndex = 4
        '
        'pnlSelGrad1
        '
        Me.pnlSelGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlSelGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelGrad1.Location = New System.Drawing.Point(4, 27)
        Me.pnlSelGrad1.Name = "pnlSelGrad1"
        Me.pnlSelGrad1.Size = New System.Drawing.Size(328, 1)
        Me.pnlSelGrad1.TabIndex = 3
        '
        'lstSel
        '
        Me.lstSel.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstSel.AllowDrop = True
        Me.lstSel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstSel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSel.FullRowSelect = True
        Me.lstSel.Location = New System.Drawing.Point(4, 27)
        Me.lstSel.Name = "lstSel"
        Me.lstSel.Size = New System.Drawing.Size(328, 157)
        Me.lstSel.TabIndex = 2
        Me.lstSel.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Time Period"
        Me.ColumnHeader1.Width = 200
        '
        'pnlSelTop
        '
        Me.pnlSelTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSelTop.Controls.Add(Me.lblPanSel)
        Me.pnlSelTop.Controls.Add(Me.btnrmvhighlighted)
        Me.pnlSelTop.Controls.Add(Me.btnRemoveAll)
        Me.pnlSelTop.Controls.Add(Me.lblSelected)
        Me.pnlSelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelTop.Location = New System.Drawing.Point(4, 0)
        Me.pnlSelTop.Name = "pnlSelTop"
        Me.pnlSelTop.Size = New System.Drawing.Size(328, 27)
        Me.pnlSelTop.TabIndex = 1
        '
        'lblPanSel
        '
        Me.lblPanSel.Location = New System.Drawing.Point(6, 4)
        Me.lblPanSel.Name = "lblPanSel"
        Me.lblPanSel.Size = New System.Drawing.Size(109, 19)
        Me.lblPanSel.TabIndex = 41
        '
        'btnrmvhighlighted
        '
        Me.btnrmvhighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnrmvhighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.BorderHover = True
        Me.btnrmvhighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnrmvhighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnrmvhighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnrmvhighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnrmvhighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnrmvhighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnrmvhighlighted.Location = New System.Drawing.Point(278, 4)
        Me.btnrmvhighlighted.Name = "btnrmvhighlighted"
        Me.btnrmvhighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnrmvhighlighted.TabIndex = 40
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BackColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BackColor2 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BorderHover = True
        Me.btnRemoveAll.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnRemoveAll.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnRemoveAll.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnRemoveAll.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemoveAll.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnRemoveAll.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRemoveAll.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRemoveAll.Location = New System.Drawing.Point(303, 4)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(20, 20)
        Me.btnRemoveAll.TabIndex = 40
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = True
        Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSelected.Location = New System.Drawing.Point(0, 0)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(0, 16)
        Me.lblSelected.TabIndex = 1
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAvl
        '
        Me.pnlAvl.Controls.Add(Me.lstAvl)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad2)
        Me.pnlAvl.Controls.Add(Me.pnlAvlGrad1)
        Me.pnlAvl.Controls.Add(Me.pnlAvlTop)
        Me.pnlAvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvl.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvl.Name = "pnlAvl"
        Me.pnlAvl.Size = New System.Drawing.Size(244, 184)
        Me.pnlAvl.TabIndex = 6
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
        Me.lstAvl.AllowDrop = True
        Me.lstAvl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAvl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TimePeriod})
        Me.lstAvl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvl.FullRowSelect = True
        Me.lstAvl.Location = New System.Drawing.Point(0, 27)
        Me.lstAvl.Name = "lstAvl"
        Me.lstAvl.Size = New System.Drawing.Size(244, 157)
        Me.lstAvl.TabIndex = 4
        Me.lstAvl.View = System.Windows.Forms.View.Details
        '
        'TimePeriod
        '
        Me.TimePeriod.Text = "Time Period"
        Me.TimePeriod.Width = 189
        '
        'pnlAvlTop
        '
        Me.pnlAvlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAvlTop.Controls.Add(Me.lblPanAvl)
        Me.pnlAvlTop.Controls.Add(Me.btnselecthighlighted)
        Me.pnlAvlTop.Controls.Add(Me.btnselectall)
        Me.pnlAvlTop.Controls.Add(Me.btnAutoselect)
        Me.pnlAvlTop.Controls.Add(Me.lblAvailable)
        Me.pnlAvlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvlTop.DockPadding.Top = 2
        Me.pnlAvlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvlTop.Name = "pnlAvlTop"
        Me.pnlAvlTop.Size = New System.Drawing.Size(244, 27)
        Me.pnlAvlTop.TabIndex = 0
        '
        'lblPanAvl
        '
        Me.lblPanAvl.Location = New System.Drawing.Point(6, 4)
        Me.lblPanAvl.Name = "lblPanAvl"
        Me.lblPanAvl.Size = New System.Drawing.Size(109, 19)
        Me.lblPanAvl.TabIndex = 40
        '
        'btnselecthighlighted
        '
        Me.btnselecthighlighted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnselecthighlighted.BackColor = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.BackColor1 = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.BackColor2 = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.BorderHover = True
        Me.btnselecthighlighted.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnselecthighlighted.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnselecthighlighted.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnselecthighlighted.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnselecthighlighted.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnselecthighlighted.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnselecthighlighted.Location = New System.Drawing.Point(169, 4)
        Me.btnselecthighlighted.Name = "btnselecthighlighted"
        Me.btnselecthighlighted.Size = New System.Drawing.Size(20, 20)
        Me.btnselecthighlighted.TabIndex = 40
        '
        'btnselectall
        '
        Me.btnselectall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnselectall.BackColor = System.Drawing.Color.Transparent
        Me.btnselectall.BackColor1 = System.Drawing.Color.Transparent
        Me.btnselectall.BackColor2 = System.Drawing.Color.Transparent
        Me.btnselectall.BorderHover = True
        Me.btnselectall.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnselectall.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnselectall.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnselectall.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnselectall.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnselectall.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnselectall.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnselectall.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnselectall.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnselectall.Location = New System.Drawing.Point(194, 4)
        Me.btnselectall.Name = "btnselectall"
        Me.btnselectall.Size = New System.Drawing.Size(20, 20)
        Me.btnselectall.TabIndex = 40
        '
        'btnAutoselect
        '
        Me.btnAutoselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutoselect.BackColor = System.Drawing.Color.Transparent
        Me.btnAutoselect.BackColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.BackColor2 = System.Drawing.Color.Transparent
        Me.btnAutoselect.BorderHover = True
        Me.btnAutoselect.BorderHoverColor = System.Drawing.Color.Gray
        Me.btnAutoselect.BorderNormalColor = System.Drawing.Color.Transparent
        Me.btnAutoselect.BorderSelectedColor = System.Drawing.Color.Gray
        Me.btnAutoselect.ClickColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.ClickColor2 = System.Drawing.Color.Transparent
        Me.btnAutoselect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAutoselect.HoverColor1 = System.Drawing.Color.Transparent
        Me.btnAutoselect.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAutoselect.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAutoselect.Location = New System.Drawing.Point(219, 4)
        Me.btnAutoselect.Name = "btnAutoselect"
        Me.btnAutoselect.Size = New System.Drawing.Size(20, 20)
        Me.btnAutoselect.TabIndex = 40
        '
        'lblAvailable
        '
        Me.lblAvailable.AutoSize = True
        Me.lblAvailable.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAvailable.Location = New System.Drawing.Point(0, 2)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(0, 16)
        Me.lblAvailable.TabIndex = 0
        Me.lblAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTime
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(576, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTime"
        Me.TopMost = True
        Me.pnlTop.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlSel.ResumeLayout(False)
        Me.pnlSelTop.ResumeLayout(False)
        Me.pnlAvl.ResumeLayout(False)
        Me.pnlAvlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
