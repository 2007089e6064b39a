Partial Class frmMain
    Inherits RTLForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuReadEBook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGenTopics As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents lstNavigation As System.Windows.Forms.ImageList
    Friend WithEvents mnuProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTour As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpDesk As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents pnlPrgBar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlDate As System.Windows.Forms.StatusBarPanel
    Friend WithEvents pnlTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StBar As GaltaRio.UserInterface.Desktop.RTLStatusBar
    Friend WithEvents pnlNavigation As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents tmrStatusBar As System.Windows.Forms.Timer
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxSelHighlighted As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxAvlInfo As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxAvl As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_CtxSel As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_CtxClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxClearHighlighted As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_CtxSelInfo As System.Windows.Forms.MenuItem
    Friend WithEvents imgLst_16x16 As System.Windows.Forms.ImageList
    Friend WithEvents picUserPref As System.Windows.Forms.PictureBox
    Friend WithEvents picHome As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavLeft As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavButtons As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavIndicator As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents picNavIndLeft As System.Windows.Forms.PictureBox
    Friend WithEvents picNavIndRight As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavTime As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavTimeCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picNavTimeRight As System.Windows.Forms.PictureBox
    Friend WithEvents picNavTimeLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavIndCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlNavArea As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavAreaCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picNavAreaRight As System.Windows.Forms.PictureBox
    Friend WithEvents picNavAreaLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavData As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavDataCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picNavDataRight As System.Windows.Forms.PictureBox
    Friend WithEvents picNavDataLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavLeftBottom As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavRight As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavRightBottom As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavButtonsParent As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavButtonsTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavCenterBottom As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavGalleryCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picNavGalleryRight As System.Windows.Forms.PictureBox
    Friend WithEvents picNavGalleryLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pnlNavGallery As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents picPlaySound As System.Windows.Forms.PictureBox
    Friend WithEvents picMuteSound As System.Windows.Forms.PictureBox
    Friend WithEvents mnuDbSummaryreport As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlNavReports As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlNavReportsCenter As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents picNavReportsRight As System.Windows.Forms.PictureBox
    Friend WithEvents picNavReportsLeft As System.Windows.Forms.PictureBox
    Friend WithEvents mnuSelectRecommended As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuPrint = New System.Windows.Forms.MenuItem()
        Me.mnuDbSummaryreport = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuProperties = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuCut = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuPaste = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.mnuFind = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuReadEBook = New System.Windows.Forms.MenuItem()
        Me.mnuGenTopics = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuContent = New System.Windows.Forms.MenuItem()
        Me.mnuTour = New System.Windows.Forms.MenuItem()
        Me.mnuHelpDesk = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.lstNavigation = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlNavigation = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavButtonsParent = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavButtonsTop = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavButtons = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavReports = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavReportsCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavReportsRight = New System.Windows.Forms.PictureBox()
        Me.picNavReportsLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavGallery = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavGalleryCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavGalleryRight = New System.Windows.Forms.PictureBox()
        Me.picNavGalleryLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavData = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavDataCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavDataRight = New System.Windows.Forms.PictureBox()
        Me.picNavDataLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavArea = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavAreaCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavAreaRight = New System.Windows.Forms.PictureBox()
        Me.picNavAreaLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavTime = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavTimeCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavTimeRight = New System.Windows.Forms.PictureBox()
        Me.picNavTimeLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavIndicator = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavIndCenter = New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton()
        Me.picNavIndRight = New System.Windows.Forms.PictureBox()
        Me.picNavIndLeft = New System.Windows.Forms.PictureBox()
        Me.pnlNavCenterBottom = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavRight = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlNavRightBottom = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.picHome = New System.Windows.Forms.PictureBox()
        Me.picUserPref = New System.Windows.Forms.PictureBox()
        Me.pnlNavLeft = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.picMuteSound = New System.Windows.Forms.PictureBox()
        Me.picPlaySound = New System.Windows.Forms.PictureBox()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.pnlNavLeftBottom = New GaltaRio.UserInterface.Desktop.RTLPanel()
        Me.pnlPrgBar = New System.Windows.Forms.StatusBarPanel()
        Me.pnlDate = New System.Windows.Forms.StatusBarPanel()
        Me.pnlTime = New System.Windows.Forms.StatusBarPanel()
        Me.StBar = New GaltaRio.UserInterface.Desktop.RTLStatusBar()
        Me.imgLst_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrStatusBar = New System.Windows.Forms.Timer(Me.components)
        Me.mnu_CtxAvl = New System.Windows.Forms.ContextMenu()
        Me.mnu_CtxSelectAll = New System.Windows.Forms.MenuItem()
        Me.mnu_CtxSelHighlighted = New System.Windows.Forms.MenuItem()
        Me.mnuSelectRecommended = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnu_CtxAvlInfo = New System.Windows.Forms.MenuItem()
        Me.mnu_CtxSel = New System.Windows.Forms.ContextMenu()
        Me.mnu_CtxClearAll = New System.Windows.Forms.MenuItem()
        Me.mnu_CtxClearHighlighted = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnu_CtxSelInfo = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlNavigation.SuspendLayout()
        Me.pnlNavButtonsParent.SuspendLayout()
        Me.pnlNavButtons.SuspendLayout()
        Me.pnlNavReports.SuspendLayout()
        CType(Me.picNavReportsRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavReportsLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavGallery.SuspendLayout()
        CType(Me.picNavGalleryRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavGalleryLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavData.SuspendLayout()
        CType(Me.picNavDataRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavDataLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavArea.SuspendLayout()
        CType(Me.picNavAreaRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavAreaLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavTime.SuspendLayout()
        CType(Me.picNavTimeRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavTimeLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavIndicator.SuspendLayout()
        CType(Me.picNavIndRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNavIndLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavRight.SuspendLayout()
        CType(Me.picHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUserPref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavLeft.SuspendLayout()
        CType(Me.picMuteSound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlaySound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPrgBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.MenuItem6, Me.mnuPrint, Me.mnuDbSummaryreport, Me.MenuItem9, Me.mnuProperties, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Enabled = False
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New"
        Me.mnuNew.Visible = False
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Index = 2
        Me.mnuSave.Text = "Save"
        Me.mnuSave.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "-"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 4
        Me.mnuPrint.Text = "Print..."
        Me.mnuPrint.Visible = False
        '
        'mnuDbSummaryreport
        '
        Me.mnuDbSummaryreport.Index = 5
        Me.mnuDbSummaryreport.Text = "&Database Summary Report..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 6
        Me.MenuItem9.Text = "-"
        '
        'mnuProperties
        '
        Me.mnuProperties.Index = 7
        Me.mnuProperties.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mnuProperties.Text = "User Preferences..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 8
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.MenuItem16, Me.mnuSelectAll, Me.MenuItem18, Me.mnuFind})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Enabled = False
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "C&ut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Enabled = False
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "C&opy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Enabled = False
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "&Paste"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 3
        Me.MenuItem16.Text = "-"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Enabled = False
        Me.mnuSelectAll.Index = 4
        Me.mnuSelectAll.Text = "Select &All"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 5
        Me.MenuItem18.Text = "-"
        '
        'mnuFind
        '
        Me.mnuFind.Enabled = False
        Me.mnuFind.Index = 6
        Me.mnuFind.Text = "&Find"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReadEBook, Me.mnuGenTopics, Me.MenuItem5, Me.mnuContent, Me.mnuTour, Me.mnuHelpDesk, Me.MenuItem38, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuReadEBook
        '
        Me.mnuReadEBook.Index = 0
        Me.mnuReadEBook.Text = "Read eBooks"
        '
        'mnuGenTopics
        '
        Me.mnuGenTopics.Index = 1
        Me.mnuGenTopics.Text = "General Topics..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'mnuContent
        '
        Me.mnuContent.Index = 3
        Me.mnuContent.Text = "&Contents and Index"
        '
        'mnuTour
        '
        Me.mnuTour.Index = 4
        Me.mnuTour.Text = "Tour"
        '
        'mnuHelpDesk
        '
        Me.mnuHelpDesk.Index = 5
        Me.mnuHelpDesk.Text = "HelpDesk"
        '
        'MenuItem38
        '
        Me.MenuItem38.Index = 6
        Me.MenuItem38.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 7
        Me.mnuAbout.Text = "About..."
        '
        'lstNavigation
        '
        Me.lstNavigation.ImageStream = CType(resources.GetObject("lstNavigation.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstNavigation.TransparentColor = System.Drawing.Color.Transparent
        Me.lstNavigation.Images.SetKeyName(0, "")
        Me.lstNavigation.Images.SetKeyName(1, "")
        Me.lstNavigation.Images.SetKeyName(2, "")
        Me.lstNavigation.Images.SetKeyName(3, "")
        Me.lstNavigation.Images.SetKeyName(4, "")
        Me.lstNavigation.Images.SetKeyName(5, "")
        Me.lstNavigation.Images.SetKeyName(6, "")
        Me.lstNavigation.Images.SetKeyName(7, "")
        '
        'pnlNavigation
        '
        Me.pnlNavigation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlNavigation.Controls.Add(Me.pnlNavButtonsParent)
        Me.pnlNavigation.Controls.Add(Me.pnlNavRight)
        Me.pnlNavigation.Controls.Add(Me.pnlNavLeft)
        Me.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNavigation.Location = New System.Drawing.Point(0, 0)
        Me.pnlNavigation.Name = "pnlNavigation"
        Me.pnlNavigation.Size = New System.Drawing.Size(952, 41)
        Me.pnlNavigation.TabIndex = 6
        '
        'pnlNavButtonsParent
        '
        Me.pnlNavButtonsParent.BackColor = System.Drawing.Color.White
        Me.pnlNavButtonsParent.Controls.Add(Me.pnlNavButtonsTop)
        Me.pnlNavButtonsParent.Controls.Add(Me.pnlNavButtons)
        Me.pnlNavButtonsParent.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNavButtonsParent.Location = New System.Drawing.Point(176, 0)
        Me.pnlNavButtonsParent.Name = "pnlNavButtonsParent"
        Me.pnlNavButtonsParent.Size = New System.Drawing.Size(520, 41)
        Me.pnlNavButtonsParent.TabIndex = 9
        '
        'pnlNavButtonsTop
        '
        Me.pnlNavButtonsTop.BackColor = System.Drawing.Color.White
        Me.pnlNavButtonsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNavButtonsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlNavButtonsTop.Name = "pnlNavButtonsTop"
        Me.pnlNavButtonsTop.Size = New System.Drawing.Size(520, 8)
        Me.pnlNavButtonsTop.TabIndex = 0
        '
        'pnlNavButtons
        '
        Me.pnlNavButtons.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavButtons.Controls.Add(Me.pnlNavReports)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavGallery)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavData)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavArea)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavTime)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavIndicator)
        Me.pnlNavButtons.Controls.Add(Me.pnlNavCenterBottom)
        Me.pnlNavButtons.Location = New System.Drawing.Point(0, 8)
        Me.pnlNavButtons.Name = "pnlNavButtons"
        Me.pnlNavButtons.Size = New System.Drawing.Size(520, 33)
        Me.pnlNavButtons.TabIndex = 7
        '
        'pnlNavReports
        '
        Me.pnlNavReports.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavReports.Controls.Add(Me.pnlNavReportsCenter)
        Me.pnlNavReports.Controls.Add(Me.picNavReportsRight)
        Me.pnlNavReports.Controls.Add(Me.picNavReportsLeft)
        Me.pnlNavReports.Location = New System.Drawing.Point(453, 0)
        Me.pnlNavReports.Name = "pnlNavReports"
        Me.pnlNavReports.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavReports.TabIndex = 7
        '
        'pnlNavReportsCenter
        '
        Me.pnlNavReportsCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.BackgroundImage = CType(resources.GetObject("pnlNavReportsCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavReportsCenter.BorderSelected = False
        Me.pnlNavReportsCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavReportsCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavReportsCenter.Image = CType(resources.GetObject("pnlNavReportsCenter.Image"), System.Drawing.Image)
        Me.pnlNavReportsCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavReportsCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavReportsCenter.Name = "pnlNavReportsCenter"
        Me.pnlNavReportsCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavReportsCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavReportsCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavReportsCenter.TabIndex = 3
        Me.pnlNavReportsCenter.Text = "Reports"
        Me.pnlNavReportsCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavReportsCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavReportsRight
        '
        Me.picNavReportsRight.BackColor = System.Drawing.Color.Transparent
        Me.picNavReportsRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavReportsRight.Image = CType(resources.GetObject("picNavReportsRight.Image"), System.Drawing.Image)
        Me.picNavReportsRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavReportsRight.Name = "picNavReportsRight"
        Me.picNavReportsRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavReportsRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavReportsRight.TabIndex = 2
        Me.picNavReportsRight.TabStop = False
        '
        'picNavReportsLeft
        '
        Me.picNavReportsLeft.BackColor = System.Drawing.Color.Transparent
        Me.picNavReportsLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavReportsLeft.Image = CType(resources.GetObject("picNavReportsLeft.Image"), System.Drawing.Image)
        Me.picNavReportsLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavReportsLeft.Name = "picNavReportsLeft"
        Me.picNavReportsLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavReportsLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavReportsLeft.TabIndex = 1
        Me.picNavReportsLeft.TabStop = False
        '
        'pnlNavGallery
        '
        Me.pnlNavGallery.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavGallery.Controls.Add(Me.pnlNavGalleryCenter)
        Me.pnlNavGallery.Controls.Add(Me.picNavGalleryRight)
        Me.pnlNavGallery.Controls.Add(Me.picNavGalleryLeft)
        Me.pnlNavGallery.Location = New System.Drawing.Point(362, 0)
        Me.pnlNavGallery.Name = "pnlNavGallery"
        Me.pnlNavGallery.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavGallery.TabIndex = 6
        '
        'pnlNavGalleryCenter
        '
        Me.pnlNavGalleryCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.BackgroundImage = CType(resources.GetObject("pnlNavGalleryCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavGalleryCenter.BorderSelected = False
        Me.pnlNavGalleryCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavGalleryCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavGalleryCenter.Image = CType(resources.GetObject("pnlNavGalleryCenter.Image"), System.Drawing.Image)
        Me.pnlNavGalleryCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavGalleryCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavGalleryCenter.Name = "pnlNavGalleryCenter"
        Me.pnlNavGalleryCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavGalleryCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavGalleryCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavGalleryCenter.TabIndex = 3
        Me.pnlNavGalleryCenter.Text = "Gallery"
        Me.pnlNavGalleryCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavGalleryCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavGalleryRight
        '
        Me.picNavGalleryRight.BackColor = System.Drawing.Color.Transparent
        Me.picNavGalleryRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavGalleryRight.Image = CType(resources.GetObject("picNavGalleryRight.Image"), System.Drawing.Image)
        Me.picNavGalleryRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavGalleryRight.Name = "picNavGalleryRight"
        Me.picNavGalleryRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavGalleryRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavGalleryRight.TabIndex = 2
        Me.picNavGalleryRight.TabStop = False
        '
        'picNavGalleryLeft
        '
        Me.picNavGalleryLeft.BackColor = System.Drawing.Color.Transparent
        Me.picNavGalleryLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavGalleryLeft.Image = CType(resources.GetObject("picNavGalleryLeft.Image"), System.Drawing.Image)
        Me.picNavGalleryLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavGalleryLeft.Name = "picNavGalleryLeft"
        Me.picNavGalleryLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavGalleryLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavGalleryLeft.TabIndex = 1
        Me.picNavGalleryLeft.TabStop = False
        '
        'pnlNavData
        '
        Me.pnlNavData.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavData.Controls.Add(Me.pnlNavDataCenter)
        Me.pnlNavData.Controls.Add(Me.picNavDataRight)
        Me.pnlNavData.Controls.Add(Me.picNavDataLeft)
        Me.pnlNavData.Location = New System.Drawing.Point(270, 0)
        Me.pnlNavData.Name = "pnlNavData"
        Me.pnlNavData.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavData.TabIndex = 4
        '
        'pnlNavDataCenter
        '
        Me.pnlNavDataCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.BackgroundImage = CType(resources.GetObject("pnlNavDataCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavDataCenter.BorderSelected = False
        Me.pnlNavDataCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavDataCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavDataCenter.Image = CType(resources.GetObject("pnlNavDataCenter.Image"), System.Drawing.Image)
        Me.pnlNavDataCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavDataCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavDataCenter.Name = "pnlNavDataCenter"
        Me.pnlNavDataCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavDataCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavDataCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavDataCenter.TabIndex = 3
        Me.pnlNavDataCenter.Text = "Data"
        Me.pnlNavDataCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavDataCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavDataRight
        '
        Me.picNavDataRight.BackColor = System.Drawing.Color.Transparent
        Me.picNavDataRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavDataRight.Image = CType(resources.GetObject("picNavDataRight.Image"), System.Drawing.Image)
        Me.picNavDataRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavDataRight.Name = "picNavDataRight"
        Me.picNavDataRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavDataRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavDataRight.TabIndex = 2
        Me.picNavDataRight.TabStop = False
        '
        'picNavDataLeft
        '
        Me.picNavDataLeft.BackColor = System.Drawing.Color.Transparent
        Me.picNavDataLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavDataLeft.Image = CType(resources.GetObject("picNavDataLeft.Image"), System.Drawing.Image)
        Me.picNavDataLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavDataLeft.Name = "picNavDataLeft"
        Me.picNavDataLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavDataLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavDataLeft.TabIndex = 1
        Me.picNavDataLeft.TabStop = False
        '
        'pnlNavArea
        '
        Me.pnlNavArea.Controls.Add(Me.pnlNavAreaCenter)
        Me.pnlNavArea.Controls.Add(Me.picNavAreaRight)
        Me.pnlNavArea.Controls.Add(Me.picNavAreaLeft)
        Me.pnlNavArea.Location = New System.Drawing.Point(180, 0)
        Me.pnlNavArea.Name = "pnlNavArea"
        Me.pnlNavArea.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavArea.TabIndex = 3
        '
        'pnlNavAreaCenter
        '
        Me.pnlNavAreaCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.BackgroundImage = CType(resources.GetObject("pnlNavAreaCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavAreaCenter.BorderSelected = False
        Me.pnlNavAreaCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavAreaCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavAreaCenter.Image = CType(resources.GetObject("pnlNavAreaCenter.Image"), System.Drawing.Image)
        Me.pnlNavAreaCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavAreaCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavAreaCenter.Name = "pnlNavAreaCenter"
        Me.pnlNavAreaCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavAreaCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavAreaCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavAreaCenter.TabIndex = 3
        Me.pnlNavAreaCenter.Text = "Area"
        Me.pnlNavAreaCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavAreaCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavAreaRight
        '
        Me.picNavAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavAreaRight.Image = CType(resources.GetObject("picNavAreaRight.Image"), System.Drawing.Image)
        Me.picNavAreaRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavAreaRight.Name = "picNavAreaRight"
        Me.picNavAreaRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavAreaRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavAreaRight.TabIndex = 2
        Me.picNavAreaRight.TabStop = False
        '
        'picNavAreaLeft
        '
        Me.picNavAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavAreaLeft.Image = CType(resources.GetObject("picNavAreaLeft.Image"), System.Drawing.Image)
        Me.picNavAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavAreaLeft.Name = "picNavAreaLeft"
        Me.picNavAreaLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavAreaLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavAreaLeft.TabIndex = 1
        Me.picNavAreaLeft.TabStop = False
        '
        'pnlNavTime
        '
        Me.pnlNavTime.Controls.Add(Me.pnlNavTimeCenter)
        Me.pnlNavTime.Controls.Add(Me.picNavTimeRight)
        Me.pnlNavTime.Controls.Add(Me.picNavTimeLeft)
        Me.pnlNavTime.Location = New System.Drawing.Point(90, 0)
        Me.pnlNavTime.Name = "pnlNavTime"
        Me.pnlNavTime.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavTime.TabIndex = 2
        '
        'pnlNavTimeCenter
        '
        Me.pnlNavTimeCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.BackgroundImage = CType(resources.GetObject("pnlNavTimeCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavTimeCenter.BorderSelected = False
        Me.pnlNavTimeCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavTimeCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavTimeCenter.Image = CType(resources.GetObject("pnlNavTimeCenter.Image"), System.Drawing.Image)
        Me.pnlNavTimeCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavTimeCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavTimeCenter.Name = "pnlNavTimeCenter"
        Me.pnlNavTimeCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavTimeCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavTimeCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavTimeCenter.TabIndex = 3
        Me.pnlNavTimeCenter.Text = "Time"
        Me.pnlNavTimeCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavTimeCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavTimeRight
        '
        Me.picNavTimeRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavTimeRight.Image = CType(resources.GetObject("picNavTimeRight.Image"), System.Drawing.Image)
        Me.picNavTimeRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavTimeRight.Name = "picNavTimeRight"
        Me.picNavTimeRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavTimeRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavTimeRight.TabIndex = 2
        Me.picNavTimeRight.TabStop = False
        '
        'picNavTimeLeft
        '
        Me.picNavTimeLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavTimeLeft.Image = CType(resources.GetObject("picNavTimeLeft.Image"), System.Drawing.Image)
        Me.picNavTimeLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavTimeLeft.Name = "picNavTimeLeft"
        Me.picNavTimeLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavTimeLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavTimeLeft.TabIndex = 1
        Me.picNavTimeLeft.TabStop = False
        '
        'pnlNavIndicator
        '
        Me.pnlNavIndicator.Controls.Add(Me.pnlNavIndCenter)
        Me.pnlNavIndicator.Controls.Add(Me.picNavIndRight)
        Me.pnlNavIndicator.Controls.Add(Me.picNavIndLeft)
        Me.pnlNavIndicator.Location = New System.Drawing.Point(0, 0)
        Me.pnlNavIndicator.Name = "pnlNavIndicator"
        Me.pnlNavIndicator.Size = New System.Drawing.Size(88, 34)
        Me.pnlNavIndicator.TabIndex = 1
        '
        'pnlNavIndCenter
        '
        Me.pnlNavIndCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.BackColor1 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.BackColor2 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.BackgroundImage = CType(resources.GetObject("pnlNavIndCenter.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavIndCenter.ClickColor1 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.ClickColor2 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavIndCenter.HoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.HoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.HoverForeColor = System.Drawing.Color.Black
        Me.pnlNavIndCenter.Image = CType(resources.GetObject("pnlNavIndCenter.Image"), System.Drawing.Image)
        Me.pnlNavIndCenter.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pnlNavIndCenter.Location = New System.Drawing.Point(4, 0)
        Me.pnlNavIndCenter.Name = "pnlNavIndCenter"
        Me.pnlNavIndCenter.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.pnlNavIndCenter.SelectedColor1 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.SelectedColor2 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.SelectedHoverColor1 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.SelectedHoverColor2 = System.Drawing.Color.Transparent
        Me.pnlNavIndCenter.Size = New System.Drawing.Size(80, 34)
        Me.pnlNavIndCenter.TabIndex = 4
        Me.pnlNavIndCenter.Text = "Indicator"
        Me.pnlNavIndCenter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlNavIndCenter.TextQuality = DI5_XPControls.Forms.Controls.DI5_XPControlsEnums.TextRendering.XPSingleLine
        '
        'picNavIndRight
        '
        Me.picNavIndRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.picNavIndRight.Image = CType(resources.GetObject("picNavIndRight.Image"), System.Drawing.Image)
        Me.picNavIndRight.Location = New System.Drawing.Point(84, 0)
        Me.picNavIndRight.Name = "picNavIndRight"
        Me.picNavIndRight.Size = New System.Drawing.Size(4, 34)
        Me.picNavIndRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavIndRight.TabIndex = 2
        Me.picNavIndRight.TabStop = False
        '
        'picNavIndLeft
        '
        Me.picNavIndLeft.BackgroundImage = CType(resources.GetObject("picNavIndLeft.BackgroundImage"), System.Drawing.Image)
        Me.picNavIndLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.picNavIndLeft.Image = CType(resources.GetObject("picNavIndLeft.Image"), System.Drawing.Image)
        Me.picNavIndLeft.Location = New System.Drawing.Point(0, 0)
        Me.picNavIndLeft.Name = "picNavIndLeft"
        Me.picNavIndLeft.Size = New System.Drawing.Size(4, 34)
        Me.picNavIndLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNavIndLeft.TabIndex = 1
        Me.picNavIndLeft.TabStop = False
        '
        'pnlNavCenterBottom
        '
        Me.pnlNavCenterBottom.BackgroundImage = CType(resources.GetObject("pnlNavCenterBottom.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavCenterBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavCenterBottom.Location = New System.Drawing.Point(0, 26)
        Me.pnlNavCenterBottom.Name = "pnlNavCenterBottom"
        Me.pnlNavCenterBottom.Size = New System.Drawing.Size(520, 7)
        Me.pnlNavCenterBottom.TabIndex = 5
        '
        'pnlNavRight
        '
        Me.pnlNavRight.BackColor = System.Drawing.Color.White
        Me.pnlNavRight.Controls.Add(Me.pnlNavRightBottom)
        Me.pnlNavRight.Controls.Add(Me.picHome)
        Me.pnlNavRight.Controls.Add(Me.picUserPref)
        Me.pnlNavRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavRight.Location = New System.Drawing.Point(176, 0)
        Me.pnlNavRight.Name = "pnlNavRight"
        Me.pnlNavRight.Size = New System.Drawing.Size(776, 41)
        Me.pnlNavRight.TabIndex = 8
        '
        'pnlNavRightBottom
        '
        Me.pnlNavRightBottom.BackgroundImage = CType(resources.GetObject("pnlNavRightBottom.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavRightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavRightBottom.Location = New System.Drawing.Point(0, 34)
        Me.pnlNavRightBottom.Name = "pnlNavRightBottom"
        Me.pnlNavRightBottom.Size = New System.Drawing.Size(776, 7)
        Me.pnlNavRightBottom.TabIndex = 6
        '
        'picHome
        '
        Me.picHome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picHome.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHome.Image = CType(resources.GetObject("picHome.Image"), System.Drawing.Image)
        Me.picHome.Location = New System.Drawing.Point(741, 1)
        Me.picHome.Name = "picHome"
        Me.picHome.Size = New System.Drawing.Size(34, 32)
        Me.picHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHome.TabIndex = 5
        Me.picHome.TabStop = False
        '
        'picUserPref
        '
        Me.picUserPref.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUserPref.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picUserPref.Image = CType(resources.GetObject("picUserPref.Image"), System.Drawing.Image)
        Me.picUserPref.Location = New System.Drawing.Point(709, 1)
        Me.picUserPref.Name = "picUserPref"
        Me.picUserPref.Size = New System.Drawing.Size(34, 32)
        Me.picUserPref.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picUserPref.TabIndex = 4
        Me.picUserPref.TabStop = False
        '
        'pnlNavLeft
        '
        Me.pnlNavLeft.BackColor = System.Drawing.Color.White
        Me.pnlNavLeft.Controls.Add(Me.picMuteSound)
        Me.pnlNavLeft.Controls.Add(Me.picPlaySound)
        Me.pnlNavLeft.Controls.Add(Me.picBanner)
        Me.pnlNavLeft.Controls.Add(Me.pnlNavLeftBottom)
        Me.pnlNavLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNavLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlNavLeft.Name = "pnlNavLeft"
        Me.pnlNavLeft.Size = New System.Drawing.Size(176, 41)
        Me.pnlNavLeft.TabIndex = 6
        '
        'picMuteSound
        '
        Me.picMuteSound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMuteSound.Image = CType(resources.GetObject("picMuteSound.Image"), System.Drawing.Image)
        Me.picMuteSound.Location = New System.Drawing.Point(156, 8)
        Me.picMuteSound.Name = "picMuteSound"
        Me.picMuteSound.Size = New System.Drawing.Size(22, 22)
        Me.picMuteSound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picMuteSound.TabIndex = 3
        Me.picMuteSound.TabStop = False
        Me.picMuteSound.Visible = False
        '
        'picPlaySound
        '
        Me.picPlaySound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPlaySound.Image = CType(resources.GetObject("picPlaySound.Image"), System.Drawing.Image)
        Me.picPlaySound.Location = New System.Drawing.Point(144, 8)
        Me.picPlaySound.Name = "picPlaySound"
        Me.picPlaySound.Size = New System.Drawing.Size(22, 22)
        Me.picPlaySound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPlaySound.TabIndex = 2
        Me.picPlaySound.TabStop = False
        Me.picPlaySound.Visible = False
        '
        'picBanner
        '
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(8, 2)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(124, 29)
        Me.picBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBanner.TabIndex = 1
        Me.picBanner.TabStop = False
        '
        'pnlNavLeftBottom
        '
        Me.pnlNavLeftBottom.BackgroundImage = CType(resources.GetObject("pnlNavLeftBottom.BackgroundImage"), System.Drawing.Image)
        Me.pnlNavLeftBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavLeftBottom.Location = New System.Drawing.Point(0, 34)
        Me.pnlNavLeftBottom.Name = "pnlNavLeftBottom"
        Me.pnlNavLeftBottom.Size = New System.Drawing.Size(176, 7)
        Me.pnlNavLeftBottom.TabIndex = 0
        '
        'pnlPrgBar
        '
        Me.pnlPrgBar.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.pnlPrgBar.Name = "pnlPrgBar"
        Me.pnlPrgBar.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.pnlPrgBar.Width = 735
        '
        'pnlDate
        '
        Me.pnlDate.Name = "pnlDate"
        '
        'pnlTime
        '
        Me.pnlTime.Name = "pnlTime"
        '
        'StBar
        '
        Me.StBar.Location = New System.Drawing.Point(0, 419)
        Me.StBar.Name = "StBar"
        Me.StBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.pnlPrgBar, Me.pnlDate, Me.pnlTime})
        Me.StBar.ShowPanels = True
        Me.StBar.Size = New System.Drawing.Size(952, 22)
        Me.StBar.TabIndex = 8
        Me.StBar.Visible = False
        '
        'imgLst_16x16
        '
        Me.imgLst_16x16.ImageStream = CType(resources.GetObject("imgLst_16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst_16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLst_16x16.Images.SetKeyName(0, "")
        Me.imgLst_16x16.Images.SetKeyName(1, "")
        Me.imgLst_16x16.Images.SetKeyName(2, "")
        Me.imgLst_16x16.Images.SetKeyName(3, "")
        Me.imgLst_16x16.Images.SetKeyName(4, "")
        Me.imgLst_16x16.Images.SetKeyName(5, "")
        Me.imgLst_16x16.Images.SetKeyName(6, "")
        Me.imgLst_16x16.Images.SetKeyName(7, "")
        Me.imgLst_16x16.Images.SetKeyName(8, "")
        Me.imgLst_16x16.Images.SetKeyName(9, "")
        Me.imgLst_16x16.Images.SetKeyName(10, "")
        Me.imgLst_16x16.Images.SetKeyName(11, "")
        Me.imgLst_16x16.Images.SetKeyName(12, "")
        Me.imgLst_16x16.Images.SetKeyName(13, "")
        Me.imgLst_16x16.Images.SetKeyName(14, "")
        Me.imgLst_16x16.Images.SetKeyName(15, "")
        Me.imgLst_16x16.Images.SetKeyName(16, "")
        Me.imgLst_16x16.Images.SetKeyName(17, "")
        Me.imgLst_16x16.Images.SetKeyName(18, "")
        Me.imgLst_16x16.Images.SetKeyName(19, "Footnote_red.gif")
        Me.imgLst_16x16.Images.SetKeyName(20, "Footnote_black.gif")
        Me.imgLst_16x16.Images.SetKeyName(21, "Footnote_both.gif")
        Me.imgLst_16x16.Images.SetKeyName(22, "pin_vertical.gif")
        Me.imgLst_16x16.Images.SetKeyName(23, "pin_horizontal.gif")
        '
        'tmrStatusBar
        '
        '
        'mnu_CtxAvl
        '
        Me.mnu_CtxAvl.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_CtxSelectAll, Me.mnu_CtxSelHighlighted, Me.mnuSelectRecommended, Me.MenuItem4, Me.mnu_CtxAvlInfo})
        '
        'mnu_CtxSelectAll
        '
        Me.mnu_CtxSelectAll.Index = 0
        Me.mnu_CtxSelectAll.Text = "# Select All"
        '
        'mnu_CtxSelHighlighted
        '
        Me.mnu_CtxSelHighlighted.Index = 1
        Me.mnu_CtxSelHighlighted.Text = "# Select Highlighted"
        '
        'mnuSelectRecommended
        '
        Me.mnuSelectRecommended.Index = 2
        Me.mnuSelectRecommended.Text = "# Select Recommended"
        Me.mnuSelectRecommended.Visible = False
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'mnu_CtxAvlInfo
        '
        Me.mnu_CtxAvlInfo.Index = 4
        Me.mnu_CtxAvlInfo.Text = "# Show Information..."
        '
        'mnu_CtxSel
        '
        Me.mnu_CtxSel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_CtxClearAll, Me.mnu_CtxClearHighlighted, Me.MenuItem2, Me.mnu_CtxSelInfo})
        '
        'mnu_CtxClearAll
        '
        Me.mnu_CtxClearAll.Index = 0
        Me.mnu_CtxClearAll.Text = "# Clear All"
        '
        'mnu_CtxClearHighlighted
        '
        Me.mnu_CtxClearHighlighted.Index = 1
        Me.mnu_CtxClearHighlighted.Text = "# Clear Highlighted"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnu_CtxSelInfo
        '
        Me.mnu_CtxSelInfo.Index = 3
        Me.mnu_CtxSelInfo.Text = "# Show Information"
        '
        'OpenFileDialog1
        '
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(952, 441)
        Me.Controls.Add(Me.StBar)
        Me.Controls.Add(Me.pnlNavigation)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "GaltaRio 5.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlNavigation.ResumeLayout(False)
        Me.pnlNavButtonsParent.ResumeLayout(False)
        Me.pnlNavButtons.ResumeLayout(False)
        Me.pnlNavReports.ResumeLayout(False)
        Me.pnlNavReports.PerformLayout()
        CType(Me.picNavReportsRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavReportsLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavGallery.ResumeLayout(False)
        Me.pnlNavGallery.PerformLayout()
        CType(Me.picNavGalleryRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavGalleryLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavData.ResumeLayout(False)
        Me.pnlNavData.PerformLayout()
        CType(Me.picNavDataRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavDataLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavArea.ResumeLayout(False)
        Me.pnlNavArea.PerformLayout()
        CType(Me.picNavAreaRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavAreaLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavTime.ResumeLayout(False)
        Me.pnlNavTime.PerformLayout()
        CType(Me.picNavTimeRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavTimeLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavIndicator.ResumeLayout(False)
        Me.pnlNavIndicator.PerformLayout()
        CType(Me.picNavIndRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNavIndLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavRight.ResumeLayout(False)
        Me.pnlNavRight.PerformLayout()
        CType(Me.picHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUserPref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavLeft.ResumeLayout(False)
        Me.pnlNavLeft.PerformLayout()
        CType(Me.picMuteSound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlaySound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPrgBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
