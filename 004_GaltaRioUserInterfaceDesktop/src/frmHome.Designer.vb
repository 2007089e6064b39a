Partial Class frmHome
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
    Friend WithEvents pnlClassicView As RTLPanel
    Friend WithEvents pnlClscCenter As RTLPanel
    Friend WithEvents pnlClscCenterInner As RTLPanel
    Friend WithEvents pnlClscCenterTop As RTLPanel
    Friend WithEvents pnlClscCenterMiddle As RTLPanel
    Friend WithEvents pnlClscCenterBottom As RTLPanel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrganization As System.Windows.Forms.Label
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents picBottom1 As System.Windows.Forms.PictureBox
    Friend WithEvents picBottom2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents lblInformationHd As System.Windows.Forms.Label
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents lblDataHd As System.Windows.Forms.Label
    Friend WithEvents lblPresentation As System.Windows.Forms.Label
    Friend WithEvents lblGalleryHd As System.Windows.Forms.Label
    Friend WithEvents lblTour As System.Windows.Forms.Label
    Friend WithEvents lblContent As System.Windows.Forms.Label
    Friend WithEvents lblHelpHd As System.Windows.Forms.Label
    Friend WithEvents Panel1 As RTLPanel
    Friend WithEvents Panel2 As RTLPanel
    Friend WithEvents picData As System.Windows.Forms.PictureBox
    Friend WithEvents picArea As System.Windows.Forms.PictureBox
    Friend WithEvents picTime As System.Windows.Forms.PictureBox
    Friend WithEvents picIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents AxShockwaveFlash1 As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents pnlNewView As RTLPanel
    Friend WithEvents pnlNewInner As RTLPanel
    Friend WithEvents picNewA As System.Windows.Forms.PictureBox
    Friend WithEvents picNewC As System.Windows.Forms.PictureBox
    Friend WithEvents picNewD As System.Windows.Forms.PictureBox
    Friend WithEvents picNewB As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNewFlash As RTLPanel
    Friend WithEvents pnlNewLeft As RTLPanel
    Friend WithEvents pnlNewLinks As RTLPanel
    Friend WithEvents pnlNewLinksInner As RTLPanel
    Friend WithEvents lblNewLinksHEader As System.Windows.Forms.Label
    Friend WithEvents picNewLink_Hd_Help As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Gallery As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Data As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Info As System.Windows.Forms.PictureBox
    Friend WithEvents picNewLink_Hd_Others As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNewLinksInnerInner As RTLPanel
    Friend WithEvents swf_new As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents picBanner_New As System.Windows.Forms.PictureBox
    Friend WithEvents lblImages As System.Windows.Forms.Label
    Friend WithEvents lblHelpdesk As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_ClassicView As System.Windows.Forms.TextBox
    Friend WithEvents picSearch_Classic As System.Windows.Forms.PictureBox
    Friend WithEvents picSearch_New As System.Windows.Forms.PictureBox
    Friend WithEvents picGo As System.Windows.Forms.PictureBox
    Friend WithEvents picGoClassic As System.Windows.Forms.PictureBox
    Friend WithEvents cboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents pnlButton As RTLPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHome))
        Me.pnlClassicView = New RTLPanel
        Me.picGoClassic = New System.Windows.Forms.PictureBox
        Me.picSearch_Classic = New System.Windows.Forms.PictureBox
        Me.txtSearch_ClassicView = New System.Windows.Forms.TextBox
        Me.pnlClscCenter = New RTLPanel
        Me.pnlClscCenterInner = New RTLPanel
        Me.pnlClscCenterBottom = New RTLPanel
        Me.lblData = New System.Windows.Forms.Label
        Me.lblArea = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.picData = New System.Windows.Forms.PictureBox
        Me.picArea = New System.Windows.Forms.PictureBox
        Me.picTime = New System.Windows.Forms.PictureBox
        Me.picIndicator = New System.Windows.Forms.PictureBox
        Me.picBottom2 = New System.Windows.Forms.PictureBox
        Me.picBottom1 = New System.Windows.Forms.PictureBox
        Me.pnlClscCenterMiddle = New RTLPanel
        Me.AxShockwaveFlash1 = New AxShockwaveFlashObjects.AxShockwaveFlash
        Me.Panel2 = New RTLPanel
        Me.Panel1 = New RTLPanel
        Me.pnlClscCenterTop = New RTLPanel
        Me.lblHelpdesk = New System.Windows.Forms.Label
        Me.lblImages = New System.Windows.Forms.Label
        Me.lblTour = New System.Windows.Forms.Label
        Me.lblContent = New System.Windows.Forms.Label
        Me.lblHelpHd = New System.Windows.Forms.Label
        Me.lblPresentation = New System.Windows.Forms.Label
        Me.lblGalleryHd = New System.Windows.Forms.Label
        Me.lblSearch = New System.Windows.Forms.Label
        Me.lblDataHd = New System.Windows.Forms.Label
        Me.lblProduct = New System.Windows.Forms.Label
        Me.lblOrganization = New System.Windows.Forms.Label
        Me.lblInformationHd = New System.Windows.Forms.Label
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.pnlNewView = New RTLPanel
        Me.cboDatabase = New System.Windows.Forms.ComboBox
        Me.picGo = New System.Windows.Forms.PictureBox
        Me.picSearch_New = New System.Windows.Forms.PictureBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.pnlNewLinks = New RTLPanel
        Me.picNewLink_Hd_Others = New System.Windows.Forms.PictureBox
        Me.pnlNewLinksInner = New RTLPanel
        Me.pnlNewLinksInnerInner = New RTLPanel
        Me.lblNewLinksHEader = New System.Windows.Forms.Label
        Me.picNewLink_Hd_Help = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Gallery = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Data = New System.Windows.Forms.PictureBox
        Me.picNewLink_Hd_Info = New System.Windows.Forms.PictureBox
        Me.pnlNewInner = New RTLPanel
        Me.pnlNewLeft = New RTLPanel
        Me.picBanner_New = New System.Windows.Forms.PictureBox
        Me.pnlNewFlash = New RTLPanel
        Me.swf_new = New AxShockwaveFlashObjects.AxShockwaveFlash
        Me.picNewB = New System.Windows.Forms.PictureBox
        Me.picNewD = New System.Windows.Forms.PictureBox
        Me.picNewC = New System.Windows.Forms.PictureBox
        Me.picNewA = New System.Windows.Forms.PictureBox
        Me.lblDatabase = New System.Windows.Forms.Label
        Me.pnlButton = New RTLPanel
        Me.pnlClassicView.SuspendLayout()
        CType(Me.picGoClassic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSearch_Classic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClscCenter.SuspendLayout()
        Me.pnlClscCenterInner.SuspendLayout()
        Me.pnlClscCenterBottom.SuspendLayout()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClscCenterMiddle.SuspendLayout()
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlClscCenterTop.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewView.SuspendLayout()
        CType(Me.picGo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSearch_New, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewLinks.SuspendLayout()
        CType(Me.picNewLink_Hd_Others, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewLinksInner.SuspendLayout()
        CType(Me.picNewLink_Hd_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Gallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewLink_Hd_Info, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewInner.SuspendLayout()
        Me.pnlNewLeft.SuspendLayout()
        CType(Me.picBanner_New, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewFlash.SuspendLayout()
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNewA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlClassicView
        '
        Me.pnlClassicView.BackColor = System.Drawing.Color.White
        Me.pnlClassicView.Controls.Add(Me.picGoClassic)
        Me.pnlClassicView.Controls.Add(Me.picSearch_Classic)
        Me.pnlClassicView.Controls.Add(Me.txtSearch_ClassicView)
        Me.pnlClassicView.Controls.Add(Me.pnlClscCenter)
        Me.pnlClassicView.Location = New System.Drawing.Point(0, 0)
        Me.pnlClassicView.Name = "pnlClassicView"
        Me.pnlClassicView.Size = New System.Drawing.Size(800, 496)
        Me.pnlClassicView.TabIndex = 1
        Me.pnlClassicView.Visible = False
        '
        'picGoClassic
        '
        Me.picGoClassic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGoClassic.Image = CType(resources.GetObject("picGoClassic.Image"), System.Drawing.Image)
        Me.picGoClassic.Location = New System.Drawing.Point(673, 469)
        Me.picGoClassic.Name = "picGoClassic"
        Me.picGoClassic.Size = New System.Drawing.Size(36, 20)
        Me.picGoClassic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGoClassic.TabIndex = 7
        Me.picGoClassic.TabStop = False
        '
        'picSearch_Classic
        '
        Me.picSearch_Classic.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picSearch_Classic.BackColor = System.Drawing.Color.Transparent
        Me.picSearch_Classic.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSearch_Classic.Image = CType(resources.GetObject("picSearch_Classic.Image"), System.Drawing.Image)
        Me.picSearch_Classic.Location = New System.Drawing.Point(78, 461)
        Me.picSearch_Classic.Name = "picSearch_Classic"
        Me.picSearch_Classic.Size = New System.Drawing.Size(39, 37)
        Me.picSearch_Classic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSearch_Classic.TabIndex = 6
        Me.picSearch_Classic.TabStop = False
        '
        'txtSearch_ClassicView
        '
        Me.txtSearch_ClassicView.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtSearch_ClassicView.Location = New System.Drawing.Point(121, 469)
        Me.txtSearch_ClassicView.Name = "txtSearch_ClassicView"
        Me.txtSearch_ClassicView.Size = New System.Drawing.Size(546, 20)
        Me.txtSearch_ClassicView.TabIndex = 5
        '
        'pnlClscCenter
        '
        Me.pnlClscCenter.BackColor = System.Drawing.Color.White
        Me.pnlClscCenter.Controls.Add(Me.pnlClscCenterInner)
        Me.pnlClscCenter.Location = New System.Drawing.Point(26, 23)
        Me.pnlClscCenter.Name = "pnlClscCenter"
        Me.pnlClscCenter.Size = New System.Drawing.Size(761, 417)
        Me.pnlClscCenter.TabIndex = 0
        '
        'pnlClscCenterInner
        '
        Me.pnlClscCenterInner.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterBottom)
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterMiddle)
        Me.pnlClscCenterInner.Controls.Add(Me.pnlClscCenterTop)
        Me.pnlClscCenterInner.Location = New System.Drawing.Point(9, 8)
        Me.pnlClscCenterInner.Name = "pnlClscCenterInner"
        Me.pnlClscCenterInner.Size = New System.Drawing.Size(745, 400)
        Me.pnlClscCenterInner.TabIndex = 0
        '
        'pnlClscCenterBottom
        '
        Me.pnlClscCenterBottom.BackColor = System.Drawing.Color.Transparent
        Me.pnlClscCenterBottom.Controls.Add(Me.lblData)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblArea)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblTime)
        Me.pnlClscCenterBottom.Controls.Add(Me.lblIndicator)
        Me.pnlClscCenterBottom.Controls.Add(Me.picData)
        Me.pnlClscCenterBottom.Controls.Add(Me.picArea)
        Me.pnlClscCenterBottom.Controls.Add(Me.picTime)
        Me.pnlClscCenterBottom.Controls.Add(Me.picIndicator)
        Me.pnlClscCenterBottom.Controls.Add(Me.picBottom2)
        Me.pnlClscCenterBottom.Controls.Add(Me.picBottom1)
        Me.pnlClscCenterBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterBottom.Location = New System.Drawing.Point(0, 310)
        Me.pnlClscCenterBottom.Name = "pnlClscCenterBottom"
        Me.pnlClscCenterBottom.Size = New System.Drawing.Size(745, 104)
        Me.pnlClscCenterBottom.TabIndex = 4
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblData.ForeColor = System.Drawing.Color.White
        Me.lblData.Location = New System.Drawing.Point(676, 65)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(33, 15)
        Me.lblData.TabIndex = 9
        Me.lblData.Text = "Data"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblArea.ForeColor = System.Drawing.Color.White
        Me.lblArea.Location = New System.Drawing.Point(613, 65)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(32, 15)
        Me.lblArea.TabIndex = 8
        Me.lblArea.Text = "Area"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.White
        Me.lblTime.Location = New System.Drawing.Point(550, 65)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(35, 15)
        Me.lblTime.TabIndex = 7
        Me.lblTime.Text = "Time"
        '
        'lblIndicator
        '
        Me.lblIndicator.AutoSize = True
        Me.lblIndicator.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIndicator.ForeColor = System.Drawing.Color.White
        Me.lblIndicator.Location = New System.Drawing.Point(480, 65)
        Me.lblIndicator.Name = "lblIndicator"
        Me.lblIndicator.Size = New System.Drawing.Size(54, 15)
        Me.lblIndicator.TabIndex = 6
        Me.lblIndicator.Text = "Indicator"
        '
        'picData
        '
        Me.picData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picData.Image = CType(resources.GetObject("picData.Image"), System.Drawing.Image)
        Me.picData.Location = New System.Drawing.Point(672, 13)
        Me.picData.Name = "picData"
        Me.picData.Size = New System.Drawing.Size(51, 51)
        Me.picData.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picData.TabIndex = 5
        Me.picData.TabStop = False
        '
        'picArea
        '
        Me.picArea.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picArea.Image = CType(resources.GetObject("picArea.Image"), System.Drawing.Image)
        Me.picArea.Location = New System.Drawing.Point(609, 13)
        Me.picArea.Name = "picArea"
        Me.picArea.Size = New System.Drawing.Size(51, 51)
        Me.picArea.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picArea.TabIndex = 4
        Me.picArea.TabStop = False
        '
        'picTime
        '
        Me.picTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picTime.Image = CType(resources.GetObject("picTime.Image"), System.Drawing.Image)
        Me.picTime.Location = New System.Drawing.Point(546, 13)
        Me.picTime.Name = "picTime"
        Me.picTime.Size = New System.Drawing.Size(51, 51)
        Me.picTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTime.TabIndex = 3
        Me.picTime.TabStop = False
        '
        'picIndicator
        '
        Me.picIndicator.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picIndicator.Image = CType(resources.GetObject("picIndicator.Image"), System.Drawing.Image)
        Me.picIndicator.Location = New System.Drawing.Point(483, 13)
        Me.picIndicator.Name = "picIndicator"
        Me.picIndicator.Size = New System.Drawing.Size(51, 51)
        Me.picIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIndicator.TabIndex = 2
        Me.picIndicator.TabStop = False
        '
        'picBottom2
        '
        Me.picBottom2.Location = New System.Drawing.Point(8, 80)
        Me.picBottom2.Name = "picBottom2"
        Me.picBottom2.Size = New System.Drawing.Size(464, 17)
        Me.picBottom2.TabIndex = 1
        Me.picBottom2.TabStop = False
        '
        'picBottom1
        '
        Me.picBottom1.Location = New System.Drawing.Point(8, 8)
        Me.picBottom1.Name = "picBottom1"
        Me.picBottom1.Size = New System.Drawing.Size(464, 72)
        Me.picBottom1.TabIndex = 0
        Me.picBottom1.TabStop = False
        '
        'pnlClscCenterMiddle
        '
        Me.pnlClscCenterMiddle.Controls.Add(Me.AxShockwaveFlash1)
        Me.pnlClscCenterMiddle.Controls.Add(Me.Panel2)
        Me.pnlClscCenterMiddle.Controls.Add(Me.Panel1)
        Me.pnlClscCenterMiddle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterMiddle.Location = New System.Drawing.Point(0, 104)
        Me.pnlClscCenterMiddle.Name = "pnlClscCenterMiddle"
        Me.pnlClscCenterMiddle.Size = New System.Drawing.Size(745, 206)
        Me.pnlClscCenterMiddle.TabIndex = 3
        '
        'AxShockwaveFlash1
        '
        Me.AxShockwaveFlash1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxShockwaveFlash1.Enabled = True
        Me.AxShockwaveFlash1.Location = New System.Drawing.Point(0, 8)
        Me.AxShockwaveFlash1.Name = "AxShockwaveFlash1"
        Me.AxShockwaveFlash1.OcxState = CType(resources.GetObject("AxShockwaveFlash1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxShockwaveFlash1.Size = New System.Drawing.Size(745, 190)
        Me.AxShockwaveFlash1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 198)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(745, 8)
        Me.Panel2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(745, 8)
        Me.Panel1.TabIndex = 0
        '
        'pnlClscCenterTop
        '
        Me.pnlClscCenterTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlClscCenterTop.Controls.Add(Me.lblHelpdesk)
        Me.pnlClscCenterTop.Controls.Add(Me.lblImages)
        Me.pnlClscCenterTop.Controls.Add(Me.lblTour)
        Me.pnlClscCenterTop.Controls.Add(Me.lblContent)
        Me.pnlClscCenterTop.Controls.Add(Me.lblHelpHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblPresentation)
        Me.pnlClscCenterTop.Controls.Add(Me.lblGalleryHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblSearch)
        Me.pnlClscCenterTop.Controls.Add(Me.lblDataHd)
        Me.pnlClscCenterTop.Controls.Add(Me.lblProduct)
        Me.pnlClscCenterTop.Controls.Add(Me.lblOrganization)
        Me.pnlClscCenterTop.Controls.Add(Me.lblInformationHd)
        Me.pnlClscCenterTop.Controls.Add(Me.picLogo)
        Me.pnlClscCenterTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClscCenterTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlClscCenterTop.Name = "pnlClscCenterTop"
        Me.pnlClscCenterTop.Size = New System.Drawing.Size(745, 104)
        Me.pnlClscCenterTop.TabIndex = 0
        '
        'lblHelpdesk
        '
        Me.lblHelpdesk.AutoSize = True
        Me.lblHelpdesk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelpdesk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpdesk.ForeColor = System.Drawing.Color.White
        Me.lblHelpdesk.Location = New System.Drawing.Point(661, 72)
        Me.lblHelpdesk.Name = "lblHelpdesk"
        Me.lblHelpdesk.Size = New System.Drawing.Size(69, 15)
        Me.lblHelpdesk.TabIndex = 13
        Me.lblHelpdesk.Text = "# Helpdesk"
        '
        'lblImages
        '
        Me.lblImages.AutoSize = True
        Me.lblImages.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblImages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImages.ForeColor = System.Drawing.Color.White
        Me.lblImages.Location = New System.Drawing.Point(554, 52)
        Me.lblImages.Name = "lblImages"
        Me.lblImages.Size = New System.Drawing.Size(58, 15)
        Me.lblImages.TabIndex = 12
        Me.lblImages.Text = "# Images"
        '
        'lblTour
        '
        Me.lblTour.AutoSize = True
        Me.lblTour.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTour.ForeColor = System.Drawing.Color.White
        Me.lblTour.Location = New System.Drawing.Point(661, 49)
        Me.lblTour.Name = "lblTour"
        Me.lblTour.Size = New System.Drawing.Size(32, 15)
        Me.lblTour.TabIndex = 11
        Me.lblTour.Text = "Tour"
        '
        'lblContent
        '
        Me.lblContent.AutoSize = True
        Me.lblContent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblContent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblContent.ForeColor = System.Drawing.Color.White
        Me.lblContent.Location = New System.Drawing.Point(661, 32)
        Me.lblContent.Name = "lblContent"
        Me.lblContent.Size = New System.Drawing.Size(49, 15)
        Me.lblContent.TabIndex = 10
        Me.lblContent.Text = "Content"
        '
        'lblHelpHd
        '
        Me.lblHelpHd.AutoSize = True
        Me.lblHelpHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpHd.ForeColor = System.Drawing.Color.White
        Me.lblHelpHd.Location = New System.Drawing.Point(661, 8)
        Me.lblHelpHd.Name = "lblHelpHd"
        Me.lblHelpHd.Size = New System.Drawing.Size(51, 22)
        Me.lblHelpHd.TabIndex = 9
        Me.lblHelpHd.Text = "Help"
        '
        'lblPresentation
        '
        Me.lblPresentation.AutoSize = True
        Me.lblPresentation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPresentation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPresentation.ForeColor = System.Drawing.Color.White
        Me.lblPresentation.Location = New System.Drawing.Point(554, 32)
        Me.lblPresentation.Name = "lblPresentation"
        Me.lblPresentation.Size = New System.Drawing.Size(76, 15)
        Me.lblPresentation.TabIndex = 7
        Me.lblPresentation.Text = "Presentation"
        '
        'lblGalleryHd
        '
        Me.lblGalleryHd.AutoSize = True
        Me.lblGalleryHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGalleryHd.ForeColor = System.Drawing.Color.White
        Me.lblGalleryHd.Location = New System.Drawing.Point(554, 8)
        Me.lblGalleryHd.Name = "lblGalleryHd"
        Me.lblGalleryHd.Size = New System.Drawing.Size(76, 22)
        Me.lblGalleryHd.TabIndex = 6
        Me.lblGalleryHd.Text = "Gallery"
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSearch.ForeColor = System.Drawing.Color.White
        Me.lblSearch.Location = New System.Drawing.Point(477, 32)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(46, 15)
        Me.lblSearch.TabIndex = 5
        Me.lblSearch.Text = "Search"
        '
        'lblDataHd
        '
        Me.lblDataHd.AutoSize = True
        Me.lblDataHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataHd.ForeColor = System.Drawing.Color.White
        Me.lblDataHd.Location = New System.Drawing.Point(477, 8)
        Me.lblDataHd.Name = "lblDataHd"
        Me.lblDataHd.Size = New System.Drawing.Size(52, 22)
        Me.lblDataHd.TabIndex = 4
        Me.lblDataHd.Text = "Data"
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblProduct.ForeColor = System.Drawing.Color.White
        Me.lblProduct.Location = New System.Drawing.Point(338, 49)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(49, 15)
        Me.lblProduct.TabIndex = 3
        Me.lblProduct.Text = "Product"
        '
        'lblOrganization
        '
        Me.lblOrganization.AutoSize = True
        Me.lblOrganization.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOrganization.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOrganization.ForeColor = System.Drawing.Color.White
        Me.lblOrganization.Location = New System.Drawing.Point(338, 32)
        Me.lblOrganization.Name = "lblOrganization"
        Me.lblOrganization.Size = New System.Drawing.Size(77, 15)
        Me.lblOrganization.TabIndex = 2
        Me.lblOrganization.Text = "Organization"
        '
        'lblInformationHd
        '
        Me.lblInformationHd.AutoSize = True
        Me.lblInformationHd.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformationHd.ForeColor = System.Drawing.Color.White
        Me.lblInformationHd.Location = New System.Drawing.Point(338, 8)
        Me.lblInformationHd.Name = "lblInformationHd"
        Me.lblInformationHd.Size = New System.Drawing.Size(116, 22)
        Me.lblInformationHd.TabIndex = 1
        Me.lblInformationHd.Text = "Information"
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Location = New System.Drawing.Point(8, 8)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(336, 91)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'pnlNewView
        '
        Me.pnlNewView.BackColor = System.Drawing.Color.White
        Me.pnlNewView.Controls.Add(Me.cboDatabase)
        Me.pnlNewView.Controls.Add(Me.picGo)
        Me.pnlNewView.Controls.Add(Me.picSearch_New)
        Me.pnlNewView.Controls.Add(Me.txtSearch)
        Me.pnlNewView.Controls.Add(Me.pnlNewLinks)
        Me.pnlNewView.Controls.Add(Me.pnlNewInner)
        Me.pnlNewView.Controls.Add(Me.lblDatabase)
        Me.pnlNewView.Controls.Add(Me.pnlButton)
        Me.pnlNewView.Location = New System.Drawing.Point(16, 8)
        Me.pnlNewView.Name = "pnlNewView"
        Me.pnlNewView.Size = New System.Drawing.Size(848, 497)
        Me.pnlNewView.TabIndex = 2
        Me.pnlNewView.Visible = False
        '
        'cboDatabase
        '
        Me.cboDatabase.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cboDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabase.FormattingEnabled = True
        Me.cboDatabase.Location = New System.Drawing.Point(83, 464)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(542, 21)
        Me.cboDatabase.TabIndex = 6
        '
        'picGo
        '
        Me.picGo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picGo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGo.Image = CType(resources.GetObject("picGo.Image"), System.Drawing.Image)
        Me.picGo.Location = New System.Drawing.Point(629, 416)
        Me.picGo.Name = "picGo"
        Me.picGo.Size = New System.Drawing.Size(36, 20)
        Me.picGo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGo.TabIndex = 5
        Me.picGo.TabStop = False
        '
        'picSearch_New
        '
        Me.picSearch_New.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picSearch_New.BackColor = System.Drawing.Color.Transparent
        Me.picSearch_New.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSearch_New.Image = CType(resources.GetObject("picSearch_New.Image"), System.Drawing.Image)
        Me.picSearch_New.Location = New System.Drawing.Point(38, 408)
        Me.picSearch_New.Name = "picSearch_New"
        Me.picSearch_New.Size = New System.Drawing.Size(39, 37)
        Me.picSearch_New.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSearch_New.TabIndex = 4
        Me.picSearch_New.TabStop = False
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtSearch.Location = New System.Drawing.Point(83, 416)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(542, 20)
        Me.txtSearch.TabIndex = 2
        '
        'pnlNewLinks
        '
        Me.pnlNewLinks.BackColor = System.Drawing.Color.Transparent
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Others)
        Me.pnlNewLinks.Controls.Add(Me.pnlNewLinksInner)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Help)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Gallery)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Data)
        Me.pnlNewLinks.Controls.Add(Me.picNewLink_Hd_Info)
        Me.pnlNewLinks.Location = New System.Drawing.Point(642, 104)
        Me.pnlNewLinks.Name = "pnlNewLinks"
        Me.pnlNewLinks.Size = New System.Drawing.Size(200, 160)
        Me.pnlNewLinks.TabIndex = 1
        '
        'picNewLink_Hd_Others
        '
        Me.picNewLink_Hd_Others.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Others.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNewLink_Hd_Others.Image = CType(resources.GetObject("picNewLink_Hd_Others.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Others.Location = New System.Drawing.Point(0, 128)
        Me.picNewLink_Hd_Others.Name = "picNewLink_Hd_Others"
        Me.picNewLink_Hd_Others.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Others.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Others.TabIndex = 5
        Me.picNewLink_Hd_Others.TabStop = False
        '
        'pnlNewLinksInner
        '
        Me.pnlNewLinksInner.Controls.Add(Me.pnlNewLinksInnerInner)
        Me.pnlNewLinksInner.Controls.Add(Me.lblNewLinksHEader)
        Me.pnlNewLinksInner.Location = New System.Drawing.Point(36, 0)
        Me.pnlNewLinksInner.Name = "pnlNewLinksInner"
        Me.pnlNewLinksInner.Size = New System.Drawing.Size(155, 160)
        Me.pnlNewLinksInner.TabIndex = 4
        Me.pnlNewLinksInner.Visible = False
        '
        'pnlNewLinksInnerInner
        '
        Me.pnlNewLinksInnerInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewLinksInnerInner.Location = New System.Drawing.Point(0, 24)
        Me.pnlNewLinksInnerInner.Name = "pnlNewLinksInnerInner"
        Me.pnlNewLinksInnerInner.Size = New System.Drawing.Size(155, 136)
        Me.pnlNewLinksInnerInner.TabIndex = 1
        '
        'lblNewLinksHEader
        '
        Me.lblNewLinksHEader.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.lblNewLinksHEader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNewLinksHEader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNewLinksHEader.Location = New System.Drawing.Point(0, 0)
        Me.lblNewLinksHEader.Name = "lblNewLinksHEader"
        Me.lblNewLinksHEader.Size = New System.Drawing.Size(155, 24)
        Me.lblNewLinksHEader.TabIndex = 0
        Me.lblNewLinksHEader.Text = "Information"
        Me.lblNewLinksHEader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picNewLink_Hd_Help
        '
        Me.picNewLink_Hd_Help.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Help.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNewLink_Hd_Help.Image = CType(resources.GetObject("picNewLink_Hd_Help.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Help.Location = New System.Drawing.Point(0, 96)
        Me.picNewLink_Hd_Help.Name = "picNewLink_Hd_Help"
        Me.picNewLink_Hd_Help.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Help.TabIndex = 3
        Me.picNewLink_Hd_Help.TabStop = False
        '
        'picNewLink_Hd_Gallery
        '
        Me.picNewLink_Hd_Gallery.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Gallery.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNewLink_Hd_Gallery.Image = CType(resources.GetObject("picNewLink_Hd_Gallery.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Gallery.Location = New System.Drawing.Point(0, 64)
        Me.picNewLink_Hd_Gallery.Name = "picNewLink_Hd_Gallery"
        Me.picNewLink_Hd_Gallery.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Gallery.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Gallery.TabIndex = 2
        Me.picNewLink_Hd_Gallery.TabStop = False
        '
        'picNewLink_Hd_Data
        '
        Me.picNewLink_Hd_Data.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Data.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNewLink_Hd_Data.Image = CType(resources.GetObject("picNewLink_Hd_Data.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Data.Location = New System.Drawing.Point(0, 32)
        Me.picNewLink_Hd_Data.Name = "picNewLink_Hd_Data"
        Me.picNewLink_Hd_Data.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Data.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Data.TabIndex = 1
        Me.picNewLink_Hd_Data.TabStop = False
        '
        'picNewLink_Hd_Info
        '
        Me.picNewLink_Hd_Info.BackColor = System.Drawing.Color.Silver
        Me.picNewLink_Hd_Info.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNewLink_Hd_Info.Image = CType(resources.GetObject("picNewLink_Hd_Info.Image"), System.Drawing.Image)
        Me.picNewLink_Hd_Info.Location = New System.Drawing.Point(0, 0)
        Me.picNewLink_Hd_Info.Name = "picNewLink_Hd_Info"
        Me.picNewLink_Hd_Info.Size = New System.Drawing.Size(34, 30)
        Me.picNewLink_Hd_Info.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picNewLink_Hd_Info.TabIndex = 0
        Me.picNewLink_Hd_Info.TabStop = False
        '
        'pnlNewInner
        '
        Me.pnlNewInner.Controls.Add(Me.pnlNewLeft)
        Me.pnlNewInner.Controls.Add(Me.pnlNewFlash)
        Me.pnlNewInner.Controls.Add(Me.picNewB)
        Me.pnlNewInner.Controls.Add(Me.picNewD)
        Me.pnlNewInner.Controls.Add(Me.picNewC)
        Me.pnlNewInner.Controls.Add(Me.picNewA)
        Me.pnlNewInner.Location = New System.Drawing.Point(42, 32)
        Me.pnlNewInner.Name = "pnlNewInner"
        Me.pnlNewInner.Size = New System.Drawing.Size(606, 373)
        Me.pnlNewInner.TabIndex = 0
        '
        'pnlNewLeft
        '
        Me.pnlNewLeft.Controls.Add(Me.picBanner_New)
        Me.pnlNewLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewLeft.Location = New System.Drawing.Point(27, 23)
        Me.pnlNewLeft.Name = "pnlNewLeft"
        Me.pnlNewLeft.Size = New System.Drawing.Size(287, 323)
        Me.pnlNewLeft.TabIndex = 5
        '
        'picBanner_New
        '
        Me.picBanner_New.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBanner_New.Location = New System.Drawing.Point(0, 0)
        Me.picBanner_New.Name = "picBanner_New"
        Me.picBanner_New.Size = New System.Drawing.Size(287, 323)
        Me.picBanner_New.TabIndex = 0
        Me.picBanner_New.TabStop = False
        '
        'pnlNewFlash
        '
        Me.pnlNewFlash.Controls.Add(Me.swf_new)
        Me.pnlNewFlash.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlNewFlash.Location = New System.Drawing.Point(314, 23)
        Me.pnlNewFlash.Name = "pnlNewFlash"
        Me.pnlNewFlash.Size = New System.Drawing.Size(264, 323)
        Me.pnlNewFlash.TabIndex = 4
        '
        'swf_new
        '
        Me.swf_new.Dock = System.Windows.Forms.DockStyle.Fill
        Me.swf_new.Enabled = True
        Me.swf_new.Location = New System.Drawing.Point(0, 0)
        Me.swf_new.Name = "swf_new"
        Me.swf_new.OcxState = CType(resources.GetObject("swf_new.OcxState"), System.Windows.Forms.AxHost.State)
        Me.swf_new.Size = New System.Drawing.Size(264, 323)
        Me.swf_new.TabIndex = 3
        '
        'picNewB
        '
        Me.picNewB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picNewB.Image = CType(resources.GetObject("picNewB.Image"), System.Drawing.Image)
        Me.picNewB.Location = New System.Drawing.Point(27, 346)
        Me.picNewB.Name = "picNewB"
        Me.picNewB.Size = New System.Drawing.Size(551, 27)
        Me.picNewB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNewB.TabIndex = 3
        Me.picNewB.TabStop = False
        '
        'picNewD
        '
        Me.picNewD.Dock = System.Windows.Forms.DockStyle.Top
        Me.picNewD.Image = CType(resources.GetObject("picNewD.Image"), System.Drawing.Image)
        Me.picNewD.Location = New System.Drawing.Point(27, 0)
        Me.picNewD.Name = "picNewD"
        Me.picNewD.Size = New System.Drawing.Size(551, 23)
        Me.picNewD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNewD.TabIndex = 2
        Me.picNewD.TabStop = False
        '
        'picNewC
        '
        Me.picNewC.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNewC.Image = CType(resources.GetObject("picNewC.Image"), System.Drawing.Image)
        Me.picNewC.Location = New System.Drawing.Point(578, 0)
        Me.picNewC.Name = "picNewC"
        Me.picNewC.Size = New System.Drawing.Size(28, 373)
        Me.picNewC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNewC.TabIndex = 1
        Me.picNewC.TabStop = False
        '
        'picNewA
        '
        Me.picNewA.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNewA.Image = CType(resources.GetObject("picNewA.Image"), System.Drawing.Image)
        Me.picNewA.Location = New System.Drawing.Point(0, 0)
        Me.picNewA.Name = "picNewA"
        Me.picNewA.Size = New System.Drawing.Size(27, 373)
        Me.picNewA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNewA.TabIndex = 0
        Me.picNewA.TabStop = False
        '
        'lblDatabase
        '
        Me.lblDatabase.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Location = New System.Drawing.Point(80, 447)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(93, 13)
        Me.lblDatabase.TabIndex = 7
        Me.lblDatabase.Text = "#Select Database"
        '
        'pnlButton
        '
        Me.pnlButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlButton.BackColor = System.Drawing.Color.Transparent
        Me.pnlButton.Location = New System.Drawing.Point(69, 0)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(551, 32)
        Me.pnlButton.TabIndex = 8
        '
        'frmHome
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(880, 498)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlNewView)
        Me.Controls.Add(Me.pnlClassicView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHome"
        Me.pnlClassicView.ResumeLayout(False)
        Me.pnlClassicView.PerformLayout()
        CType(Me.picGoClassic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSearch_Classic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClscCenter.ResumeLayout(False)
        Me.pnlClscCenterInner.ResumeLayout(False)
        Me.pnlClscCenterBottom.ResumeLayout(False)
        Me.pnlClscCenterBottom.PerformLayout()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBottom1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClscCenterMiddle.ResumeLayout(False)
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlClscCenterTop.ResumeLayout(False)
        Me.pnlClscCenterTop.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewView.ResumeLayout(False)
        Me.pnlNewView.PerformLayout()
        CType(Me.picGo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSearch_New, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewLinks.ResumeLayout(False)
        CType(Me.picNewLink_Hd_Others, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewLinksInner.ResumeLayout(False)
        CType(Me.picNewLink_Hd_Help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Gallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewLink_Hd_Info, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewInner.ResumeLayout(False)
        Me.pnlNewInner.PerformLayout()
        Me.pnlNewLeft.ResumeLayout(False)
        CType(Me.picBanner_New, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewFlash.ResumeLayout(False)
        CType(Me.swf_new, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNewA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
