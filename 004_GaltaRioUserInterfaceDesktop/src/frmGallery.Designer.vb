Partial Class frmGallery

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents spltExcel As RTLSplitter
    Friend WithEvents pnlFolders As RTLPanel
    Friend WithEvents pnlExcel As RTLPanel
    Friend WithEvents spltPPT As RTLSplitter
    Friend WithEvents pnlPPT As RTLPanel
    Friend WithEvents pnlTreeTop As RTLPanel
    Friend WithEvents lblPanTreeHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlTreeGrad1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTreeGrad2 As System.Windows.Forms.Panel
    Friend WithEvents trvFolders As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlExlHEader As RTLPanel
    Friend WithEvents lblPanExlHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents pnlExlApp As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RtlPanel1 As RTLPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pnlPPTApp As System.Windows.Forms.Panel
    Friend WithEvents lblPanPPTHeader As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents butDelPresentation As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents butCopytoPPT As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents cmdClosePPT As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGallery))
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.pnlFolders = New RTLPanel
        Me.trvFolders = New System.Windows.Forms.TreeView
        Me.pnlTreeGrad2 = New System.Windows.Forms.Panel
        Me.pnlTreeGrad1 = New System.Windows.Forms.Panel
        Me.pnlTreeTop = New RTLPanel
        Me.butDelPresentation = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanTreeHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.spltExcel = New RTLSplitter
        Me.pnlExcel = New RTLPanel
        Me.pnlExlApp = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlExlHEader = New RTLPanel
        Me.butCopytoPPT = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanExlHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.spltPPT = New RTLSplitter
        Me.pnlPPT = New RTLPanel
        Me.pnlPPTApp = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RtlPanel1 = New RTLPanel
        Me.cmdClosePPT = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Me.lblPanPPTHeader = New DI5_LabelPanel.DI5_LabelPanel
        Me.pnlFolders.SuspendLayout()
        Me.pnlTreeTop.SuspendLayout()
        Me.pnlExcel.SuspendLayout()
        Me.pnlExlHEader.SuspendLayout()
        Me.pnlPPT.SuspendLayout()
        Me.RtlPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(624, 32)
        Me.DI5_ToolBar1.TabIndex = 36
        '
        'pnlFolders
        '
        Me.pnlFolders.Controls.Add(Me.trvFolders)
        Me.pnlFolders.Controls.Add(Me.pnlTreeGrad2)
        Me.pnlFolders.Controls.Add(Me.pnlTreeGrad1)
        Me.pnlFolders.Controls.Add(Me.pnlTreeTop)
        Me.pnlFolders.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFolders.Location = New System.Drawing.Point(0, 32)
        Me.pnlFolders.Name = "pnlFolders"
        Me.pnlFolders.Size = New System.Drawing.Size(208, 446)
        Me.pnlFolders.TabIndex = 39
        '
        'trvFolders
        '
        Me.trvFolders.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFolders.ImageIndex = -1
        Me.trvFolders.Location = New System.Drawing.Point(0, 29)
        Me.trvFolders.Name = "trvFolders"
        Me.trvFolders.SelectedImageIndex = -1
        Me.trvFolders.Size = New System.Drawing.Size(208, 417)
        Me.trvFolders.TabIndex = 4
        '
        'pnlTreeGrad2
        '
        Me.pnlTreeGrad2.BackColor = System.Drawing.Color.DarkGray
        Me.pnlTreeGrad2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad2.Location = New System.Drawing.Point(0, 28)
        Me.pnlTreeGrad2.Name = "pnlTreeGrad2"
        Me.pnlTreeGrad2.Size = New System.Drawing.Size(208, 1)
        Me.pnlTreeGrad2.TabIndex = 3
        '
        'pnlTreeGrad1
        '
        Me.pnlTreeGrad1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTreeGrad1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeGrad1.Location = New System.Drawing.Point(0, 27)
        Me.pnlTreeGrad1.Name = "pnlTreeGrad1"
        Me.pnlTreeGrad1.Size = New System.Drawing.Size(208, 1)
        Me.pnlTreeGrad1.TabIndex = 2
        '
        'pnlTreeTop
        '
        Me.pnlTreeTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTreeTop.Controls.Add(Me.butDelPresentation)
        Me.pnlTreeTop.Controls.Add(Me.lblPanTreeHeader)
        Me.pnlTreeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTreeTop.DockPadding.Top = 2
        Me.pnlTreeTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTreeTop.Name = "pnlTreeTop"
        Me.pnlTreeTop.Size = New System.Drawing.Size(208, 27)
        Me.pnlTreeTop.TabIndex = 1
        '
        'butDelPresentation
        '
        Me.butDelPresentation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDelPresentation.BackColor = System.Drawing.Color.Transparent
        Me.butDelPresentation.BackColor1 = System.Drawing.Color.Transparent
        Me.butDelPresentation.BackColor2 = System.Drawing.Color.Transparent
        Me.butDelPresentation.BorderHover = True
        Me.butDelPresentation.BorderHoverColor = System.Drawing.Color.Gray
        Me.butDelPresentation.BorderNormalColor = System.Drawing.Color.Transparent
        Me.butDelPresentation.BorderSelectedColor = System.Drawing.Color.Gray
        Me.butDelPresentation.ClickColor1 = System.Drawing.Color.Transparent
        Me.butDelPresentation.ClickColor2 = System.Drawing.Color.Transparent
        Me.butDelPresentation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butDelPresentation.HoverColor1 = System.Drawing.Color.Transparent
        Me.butDelPresentation.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.butDelPresentation.Image = CType(resources.GetObject("butDelPresentation.Image"), System.Drawing.Image)
        Me.butDelPresentation.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.butDelPresentation.Location = New System.Drawing.Point(181, 3)
        Me.butDelPresentation.Name = "butDelPresentation"
        Me.butDelPresentation.Size = New System.Drawing.Size(20, 20)
        Me.butDelPresentation.TabIndex = 41
        '
        'lblPanTreeHeader
        '
        Me.lblPanTreeHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanTreeHeader.Name = "lblPanTreeHeader"
        Me.lblPanTreeHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanTreeHeader.TabIndex = 27
        '
        'spltExcel
        '
        Me.spltExcel.Location = New System.Drawing.Point(208, 32)
        Me.spltExcel.Name = "spltExcel"
        Me.spltExcel.Size = New System.Drawing.Size(4, 446)
        Me.spltExcel.TabIndex = 40
        Me.spltExcel.TabStop = False
        '
        'pnlExcel
        '
        Me.pnlExcel.Controls.Add(Me.pnlExlApp)
        Me.pnlExcel.Controls.Add(Me.Panel2)
        Me.pnlExcel.Controls.Add(Me.Panel1)
        Me.pnlExcel.Controls.Add(Me.pnlExlHEader)
        Me.pnlExcel.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlExcel.Location = New System.Drawing.Point(212, 32)
        Me.pnlExcel.Name = "pnlExcel"
        Me.pnlExcel.Size = New System.Drawing.Size(220, 446)
        Me.pnlExcel.TabIndex = 41
        '
        'pnlExlApp
        '
        Me.pnlExlApp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlExlApp.Location = New System.Drawing.Point(0, 29)
        Me.pnlExlApp.Name = "pnlExlApp"
        Me.pnlExlApp.Size = New System.Drawing.Size(220, 417)
        Me.pnlExlApp.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 28)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 1)
        Me.Panel2.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(220, 1)
        Me.Panel1.TabIndex = 4
        '
        'pnlExlHEader
        '
        Me.pnlExlHEader.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlExlHEader.Controls.Add(Me.butCopytoPPT)
        Me.pnlExlHEader.Controls.Add(Me.lblPanExlHeader)
        Me.pnlExlHEader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExlHEader.DockPadding.Top = 2
        Me.pnlExlHEader.Location = New System.Drawing.Point(0, 0)
        Me.pnlExlHEader.Name = "pnlExlHEader"
        Me.pnlExlHEader.Size = New System.Drawing.Size(220, 27)
        Me.pnlExlHEader.TabIndex = 3
        '
        'butCopytoPPT
        '
        Me.butCopytoPPT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCopytoPPT.BackColor = System.Drawing.Color.Transparent
        Me.butCopytoPPT.BackColor1 = System.Drawing.Color.Transparent
        Me.butCopytoPPT.BackColor2 = System.Drawing.Color.Transparent
        Me.butCopytoPPT.BorderHover = True
        Me.butCopytoPPT.BorderHoverColor = System.Drawing.Color.Gray
        Me.butCopytoPPT.BorderNormalColor = System.Drawing.Color.Transparent
        Me.butCopytoPPT.BorderSelectedColor = System.Drawing.Color.Gray
        Me.butCopytoPPT.ClickColor1 = System.Drawing.Color.Transparent
        Me.butCopytoPPT.ClickColor2 = System.Drawing.Color.Transparent
        Me.butCopytoPPT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butCopytoPPT.HoverColor1 = System.Drawing.Color.Transparent
        Me.butCopytoPPT.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.butCopytoPPT.Image = CType(resources.GetObject("butCopytoPPT.Image"), System.Drawing.Image)
        Me.butCopytoPPT.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.butCopytoPPT.Location = New System.Drawing.Point(195, 3)
        Me.butCopytoPPT.Name = "butCopytoPPT"
        Me.butCopytoPPT.Size = New System.Drawing.Size(20, 20)
        Me.butCopytoPPT.TabIndex = 42
        '
        'lblPanExlHeader
        '
        Me.lblPanExlHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanExlHeader.Name = "lblPanExlHeader"
        Me.lblPanExlHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanExlHeader.TabIndex = 27
        '
        'spltPPT
        '
        Me.spltPPT.Location = New System.Drawing.Point(432, 32)
        Me.spltPPT.Name = "spltPPT"
        Me.spltPPT.Size = New System.Drawing.Size(4, 446)
        Me.spltPPT.TabIndex = 42
        Me.spltPPT.TabStop = False
        '
        'pnlPPT
        '
        Me.pnlPPT.Controls.Add(Me.pnlPPTApp)
        Me.pnlPPT.Controls.Add(Me.Panel4)
        Me.pnlPPT.Controls.Add(Me.Panel3)
        Me.pnlPPT.Controls.Add(Me.RtlPanel1)
        Me.pnlPPT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPPT.Location = New System.Drawing.Point(436, 32)
        Me.pnlPPT.Name = "pnlPPT"
        Me.pnlPPT.Size = New System.Drawing.Size(188, 446)
        Me.pnlPPT.TabIndex = 43
        '
        'pnlPPTApp
        '
        Me.pnlPPTApp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPPTApp.Location = New System.Drawing.Point(0, 29)
        Me.pnlPPTApp.Name = "pnlPPTApp"
        Me.pnlPPTApp.Size = New System.Drawing.Size(188, 417)
        Me.pnlPPTApp.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.DarkGray
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 28)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(188, 1)
        Me.Panel4.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 27)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(188, 1)
        Me.Panel3.TabIndex = 4
        '
        'RtlPanel1
        '
        Me.RtlPanel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RtlPanel1.Controls.Add(Me.cmdClosePPT)
        Me.RtlPanel1.Controls.Add(Me.lblPanPPTHeader)
        Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlPanel1.DockPadding.Top = 2
        Me.RtlPanel1.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel1.Name = "RtlPanel1"
        Me.RtlPanel1.Size = New System.Drawing.Size(188, 27)
        Me.RtlPanel1.TabIndex = 3
        '
        'cmdClosePPT
        '
        Me.cmdClosePPT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClosePPT.BackColor = System.Drawing.Color.Transparent
        Me.cmdClosePPT.BackColor1 = System.Drawing.Color.Transparent
        Me.cmdClosePPT.BackColor2 = System.Drawing.Color.Transparent
        Me.cmdClosePPT.BorderHover = True
        Me.cmdClosePPT.BorderHoverColor = System.Drawing.Color.Gray
        Me.cmdClosePPT.BorderNormalColor = System.Drawing.Color.Transparent
        Me.cmdClosePPT.BorderSelectedColor = System.Drawing.Color.Gray
        Me.cmdClosePPT.ClickColor1 = System.Drawing.Color.Transparent
        Me.cmdClosePPT.ClickColor2 = System.Drawing.Color.Transparent
        Me.cmdClosePPT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClosePPT.HoverColor1 = System.Drawing.Color.Transparent
        Me.cmdClosePPT.HoverColor2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdClosePPT.Image = CType(resources.GetObject("cmdClosePPT.Image"), System.Drawing.Image)
        Me.cmdClosePPT.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdClosePPT.Location = New System.Drawing.Point(162, 3)
        Me.cmdClosePPT.Name = "cmdClosePPT"
        Me.cmdClosePPT.Size = New System.Drawing.Size(20, 20)
        Me.cmdClosePPT.TabIndex = 43
        '
        'lblPanPPTHeader
        '
        Me.lblPanPPTHeader.Location = New System.Drawing.Point(6, 4)
        Me.lblPanPPTHeader.Name = "lblPanPPTHeader"
        Me.lblPanPPTHeader.Size = New System.Drawing.Size(129, 19)
        Me.lblPanPPTHeader.TabIndex = 27
        '
        'frmGallery
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 478)
        Me.Controls.Add(Me.pnlPPT)
        Me.Controls.Add(Me.spltPPT)
        Me.Controls.Add(Me.pnlExcel)
        Me.Controls.Add(Me.spltExcel)
        Me.Controls.Add(Me.pnlFolders)
        Me.Controls.Add(Me.DI5_ToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGallery"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gallery"
        Me.pnlFolders.ResumeLayout(False)
        Me.pnlTreeTop.ResumeLayout(False)
        Me.pnlExcel.ResumeLayout(False)
        Me.pnlExlHEader.ResumeLayout(False)
        Me.pnlPPT.ResumeLayout(False)
        Me.RtlPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
