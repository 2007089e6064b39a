' Drives the home page, an MDI child with two layouts, a classic view and a newer view, chosen by
' gbClassicView. Load applies language text and right-to-left mirroring, then sets up the chosen
' layout. It also fills a database combo with the .mdb files in gsFldrData and the online datasets
' listed in Pref.xml. Headings, links, pictures and home buttons open content files through the
' shell, show the gallery or support screens, or ask the MDI parent for the indicator, time, area
' or data page. Before those pages open, SetDatabaseSelection applies the combo choice; on a real
' change it switches databases, disposes the other MDI children and preloads the four pages again.
Imports GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons
Imports DI5_MessageBox

Public Class frmHome
#Region "Variable & Constant Declaration"
    ''' <summary>
    ''' Indent put before each database and dataset entry in the combo so they sit under their
    ''' header; SetDatabaseSelection strips it again before comparing names.
    ''' </summary>
    Const SPACER As String = "   "
    ''' <summary>
    ''' Stays True until InitializeComponent has run in the constructor; the two panel Resize
    ''' handlers check it so layout code does not run while the designer is still creating and
    ''' sizing controls.
    ''' </summary>
    Dim mbFormInitializing As Boolean = True

    ''' <summary>
    ''' The heading picture that last raised MouseMove; when the pointer reaches a different
    ''' heading, the previous heading's link labels are hidden before the new ones are shown.
    ''' </summary>
    Dim moPrevSender As Object
    ''' <summary>
    ''' Set just before the no-records message in FreeTextSearch; the next KeyUp in a search box
    ''' clears it and does nothing else, so the key release that follows that message does not start
    ''' the search again.
    ''' </summary>
    Private mbDialogPrompt As Boolean

    ''' <summary>
    ''' Localized texts kept by ApplyLanguageSettings: Data labels the first database combo entry,
    ''' and Search_Title is the search box placeholder that the search handlers compare against to
    ''' treat it as empty text.
    ''' </summary>
    Private _LanguageStrings As LanguageStrings
    Private Structure LanguageStrings
        Public Data As String
        Public Search_Title As String
    End Structure   ' LanguageStrings


#End Region

    ''' <summary>
    ''' The flag is cleared only after InitializeComponent, so Resize events raised while controls
    ''' are created are skipped; mirroring follows the global right-to-left setting.
    ''' </summary>
    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mbFormInitializing = False
        Me.Mirrored = gbRTL
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Order matters: ApplyLanguageSettings fills _LanguageStrings before FillDatabaseCombo uses
    ''' its Data text for the header entry, and CustomizeScreen docks and shows the chosen layout's
    ''' panel. The combo is filled only when the classic view is not both available and selected.
    ''' </summary>
    Private Sub frmHome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlClassicView.Visible = False

        ' Applies Language properties
        ApplyLanguageSettings()

        ' Set images
        CustomizeScreen()

        'Apply ClassicView settings
        If gbClassicView_Available AndAlso gbClassicView Then
            pnlClassicView.Visible = True
        Else
            FillDatabaseCombo()
        End If
    End Sub
    ''' <summary>
    ''' Each time the form becomes active, the hover link panel, its header and every link label are
    ''' hidden, so a menu left open on an earlier visit does not reappear.
    ''' </summary>
    Private Sub frmHome_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        'shud b invoked
        pnlNewLinksInner.Visible = False
        lblNewLinksHEader.Visible = False
        Dim ctlTemp As System.Windows.Forms.Control
        For Each ctlTemp In pnlNewLinksInnerInner.Controls
            If TypeOf ctlTemp Is System.Windows.Forms.Label Then
                CType(ctlTemp, System.Windows.Forms.Label).Visible = False
            End If
        Next

        picBanner_New.BackColor = Color.White

        ' An empty or blank search box gets the localized placeholder back; the search handlers
        ' treat that text as an empty search.
        If txtSearch.Text.Trim = "" Then
            txtSearch.Text = _LanguageStrings.Search_Title
        End If

    End Sub
    Private Sub pnlClassicView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlClassicView.Resize
        ' Resize events raised during InitializeComponent are ignored; see mbFormInitializing.
        If mbFormInitializing Then Exit Sub
        ResizeScreen()
    End Sub
    Private Sub pnlNewView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNewView.Resize
        If mbFormInitializing Then Exit Sub
        ResizeScreen()
    End Sub
    ''' <summary>
    ''' Shared Click handler for the four bottom labels. It derives the target page from the label's
    ''' own name: lblData lowercased to lbldata becomes frmdata. It then asks the MDI parent to show
    ''' that page. Without an available database it only shows a message and stays on the home page.
    ''' </summary>
    Private Sub lblBottomOptions(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblData.Click, lblArea.Click, lblTime.Click, lblIndicator.Click
        Dim frmMain As GaltaRio.UserInterface.Desktop.frmMain
        If Not DatabaseAvailable() Then
            ShowMsg(MessageStrings.Select_Database, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        frmMain = CType(Me.MdiParent, GaltaRio.UserInterface.Desktop.frmMain)
        'check if there's indicator selection in case of data
        If Replace(CType(sender, Label).Name.ToLower, "lbl", "frm") = "frmdata" Then
            If goUserSelection.Indicators.Length = 0 OrElse goUserSelection.Time.Length = 0 OrElse goUserSelection.Areas.Length = 0 Then
                ' Opening the data page with an empty indicator, time or area selection asks the
                ' user first; if the dialog returns its first button navigation is abandoned, and
                ' any other answer continues to the page.
                If ShowMsg(MessageStrings.Select_Where_data_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = frmMessage.Msg_Buttons.Button1 Then
                    Exit Sub
                End If
            End If
        End If
        ' When gbChangeDataview is set, the IUS filters, the selection's filter string and the
        ' global data filter are cleared before the page is shown, so the data page starts without
        ' the earlier filters.
        If gbChangeDataview Then
            'reset all data related variables
            goIUSFilters = Nothing
            goUserSelection.Filters = ""
            gsDataFilter = ""
        End If
        frmMain.ShowRequiredPage(Replace(CType(sender, Label).Name.ToLower, "lbl", "frm"))
        frmMain = Nothing
    End Sub

    ''' <summary>
    ''' Each bottom picture forwards to the handler of its matching label, passing that label as
    ''' sender so lblBottomOptions derives the page name from the label, not the picture.
    ''' </summary>
    Private Sub picIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picIndicator.Click, picTime.Click, picArea.Click, picData.Click
        Select Case CType(sender, PictureBox).Name.ToLower
            Case picIndicator.Name.ToLower
                lblBottomOptions(lblIndicator, e)
            Case picTime.Name.ToLower
                lblBottomOptions(lblTime, e)
            Case picArea.Name.ToLower
                lblBottomOptions(lblArea, e)
            Case picData.Name.ToLower
                lblBottomOptions(lblData, e)
        End Select
    End Sub

    ''' <summary>
    ''' Handles the classic view's heading options. Presentations and images open their own screens,
    ''' Search goes to the indicator page through lblBottomOptions, and Helpdesk opens support. The
    ''' remaining options resolve a content file with GetFileName from a subfolder of gsFldrContent
    ''' and two setting keys for file name and extension.
    ''' </summary>
    Private Sub lblOrganization_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lblOrganization.Click, lblProduct.Click, lblTour.Click, _
    lblContent.Click, lblImages.Click, lblHelpdesk.Click, _
    lblPresentation.Click, lblSearch.Click
        Dim oLabel As Label
        Dim sFileName As String
        oLabel = CType(sender, Label)

        sFileName = ""
        If oLabel.Name.ToLower = lblPresentation.Name.ToLower Then
            ShowGallery()
            Exit Sub
        ElseIf oLabel.Name.ToLower = lblImages.Name.ToLower Then
            ShowImages()
            Exit Sub
        End If
        Select Case oLabel.Name.ToLower
            Case lblProduct.Name.ToLower
                sFileName = GetFileName(gsFldrContent & "Information\Product\", "product_file_name", "product_file_ext")
            Case lblOrganization.Name.ToLower
                sFileName = GetFileName(gsFldrContent & "Information\Organization\", "organization_file_name", "organization_file_ext")
            Case lblSearch.Name.ToLower
                lblBottomOptions(lblIndicator, Nothing)
                Exit Sub
            Case lblTour.Name.ToLower
                sFileName = GetFileName(gsFldrContent & "Tour\", "tour_file_name", "tour_file_ext")
            Case lblContent.Name.ToLower
                sFileName = GetFileName(gsFldrContent & "Help\", "help_file_name", "help_file_ext")
            Case lblHelpdesk.Name.ToLower
                ShowSupport()
                Exit Sub
            Case Else
                Exit Sub
        End Select

        ' An empty file name means nothing is launched; an exception from StartShell is reported
        ' as an invalid file format message instead of being raised.
        If sFileName.Length > 0 Then
            Dim ProcessStartInfo As New System.Diagnostics.ProcessStartInfo(sFileName)
            Dim procStart As System.Diagnostics.Process
            ProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            Try
                procStart = UtilityComp.GaltaRio.StartShell(ProcessStartInfo)
            Catch Ex As Exception
                ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
    End Sub
    Private Sub picBottom2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBottom2.Click
        ' The bottom link picture does nothing only when the home page link is off and no picture
        ' was loaded; if either is present, the file from Information\Link is opened through the
        ' shell.
        If Not gsShow_Link_home_page AndAlso picBottom2.Image Is Nothing Then Exit Sub
        Dim sFileName As String
        sFileName = GetFileName(gsFldrContent & "Information\Link\", "link_file_name", "link_file_ext")
        If sFileName.Length > 0 Then
            Dim ProcessStartInfo As New System.Diagnostics.ProcessStartInfo(sFileName)
            Dim procStart As System.Diagnostics.Process
            ProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            procStart = UtilityComp.GaltaRio.StartShell(ProcessStartInfo)
        End If
    End Sub
    Private Sub picBottom2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBottom2.MouseHover
        ' Uses the same test as the click handler, so the hand cursor appears exactly when a click
        ' would try to open the link file.
        If Not gsShow_Link_home_page AndAlso picBottom2.Image Is Nothing Then Exit Sub
        picBottom2.Cursor = Cursors.Hand
    End Sub
    ''' <summary>
    ''' Hovering a heading picture in the new view shows the floating link panel and fills it with
    ''' that heading's localized links. AddLink reuses a label by name, so repeated MouseMove events
    ''' only update text and position rather than adding controls.
    ''' </summary>
    Private Sub PicNewHeadLinks_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNewLink_Hd_Data.MouseMove, picNewLink_Hd_Gallery.MouseMove, picNewLink_Hd_Help.MouseMove, picNewLink_Hd_Info.MouseMove, picNewLink_Hd_Others.MouseMove
        Dim oLabel As Label
        Dim oXML As Xml.XmlDocument
        Dim ctlTemp As Control
        pnlNewLinksInner.Visible = True
        lblNewLinksHEader.Visible = True

        If Not moPrevSender Is Nothing Then
            ' Compared through late binding on Name; labels are hidden only when the pointer moved
            ' to a different heading, so moves within one heading keep the current links.
            If moPrevSender.name <> sender.name Then
                For Each ctlTemp In pnlNewLinksInnerInner.Controls
                    If TypeOf ctlTemp Is System.Windows.Forms.Label Then
                        CType(ctlTemp, System.Windows.Forms.Label).Visible = False
                    End If
                Next
            End If
        End If
        moPrevSender = sender
        lblNewLinksHEader.Font = New Font(gsAppFontName, giAppFontSize + 2, FontStyle.Bold)
        oXML = GetLanguageFile()
        Select Case CType(sender, PictureBox).Name.ToLower
            Case picNewLink_Hd_Info.Name.ToLower
                lblNewLinksHEader.Text = GetLngStringValue(oXML, "INFORMATION")
                ' Each AddLink call gets the previous label as reference, which stacks the links 4
                ' pixels apart from top 4 downward.
                oLabel = AddLink("lblNewLinkProdInfo", GetLngStringValue(oXML, "PRODUCT"), Nothing)
                oLabel = AddLink("lblNewLinkOrg", GetLngStringValue(oXML, "ORGANIZATION"), oLabel)
            Case picNewLink_Hd_Data.Name.ToLower
                lblNewLinksHEader.Text = GetLngStringValue(oXML, "DATA")
                oLabel = AddLink("lblNewLinkIndicator", GetLngStringValue(oXML, "INDICATOR"), Nothing)
                oLabel = AddLink("lblNewLinkTime", GetLngStringValue(oXML, "TIME"), oLabel)
                oLabel = AddLink("lblNewLinkArea", GetLngStringValue(oXML, "AREA"), oLabel)
                oLabel = AddLink("lblNewLinkData", GetLngStringValue(oXML, "DATA"), oLabel)
            Case picNewLink_Hd_Gallery.Name.ToLower
                lblNewLinksHEader.Text = GetLngStringValue(oXML, "GALLERY")
                oLabel = AddLink("lblNewLinkPresentation", GetLngStringValue(oXML, "PRESENTATIONS"), Nothing)
                oLabel = AddLink("lblNewLinkImages", GetLngStringValue(oXML, "IMAGES"), oLabel)
            Case picNewLink_Hd_Help.Name.ToLower
                lblNewLinksHEader.Text = GetLngStringValue(oXML, "HELP")
                oLabel = AddLink("lblNewLinkContents", GetLngStringValue(oXML, "CONTENT"), Nothing)
                oLabel = AddLink("lblNewLinkTour", GetLngStringValue(oXML, "TOUR"), oLabel)
                oLabel = AddLink("lblNewLinkHelpdesk", GetLngStringValue(oXML, "HELPDESK"), oLabel)
            Case picNewLink_Hd_Others.Name.ToLower
                lblNewLinksHEader.Text = GetLngStringValue(oXML, "OTHERS")
                ' oLabel is still unassigned in this branch, so the single link is placed at the
                ' top like the first link under the other headings.
                oLabel = AddLink("lblNewLinkOthers", GetLngStringValue(oXML, "OTHERS"), oLabel)
        End Select
        ' The header is shown uppercased whatever case the language file returns.
        lblNewLinksHEader.Text = lblNewLinksHEader.Text.ToUpper
        oXML = Nothing
    End Sub
    ''' <summary>
    ''' Click handler that AddLink attaches to every hover link. The four data links first apply the
    ''' combo's database choice and show the open database dialog instead of the page when no
    ''' database is available afterwards. The other links follow lblOrganization_Click, plus an
    ''' Others link that opens the file from Information\Link.
    ''' </summary>
    Private Sub LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oLabel As Label
        Dim sFileName As String
        Dim ProcessStartInfo As System.Diagnostics.ProcessStartInfo
        Dim procStart As System.Diagnostics.Process

        oLabel = CType(sender, Label)
        sFileName = ""
        If oLabel.Name.ToLower = "lblNewLinkIndicator".ToLower Or _
        oLabel.Name.ToLower = "lblNewLinkTime".ToLower Or _
        oLabel.Name.ToLower = "lblNewLinkArea".ToLower Or _
        oLabel.Name.ToLower = "lblNewLinkData".ToLower Then
            SetDatabaseSelection()
            If Not DatabaseAvailable() Then
                goFrmMain.ShowOpenDatabase()
                Exit Sub
            End If
            Select Case CType(sender, Label).Name.ToLower
                Case "lblNewLinkIndicator".ToLower
                    goFrmMain.ShowRequiredPage("frmIndicator")
                Case "lblNewLinkTime".ToLower
                    goFrmMain.ShowRequiredPage("frmTime")
                Case "lblNewLinkArea".ToLower
                    goFrmMain.ShowRequiredPage("frmArea")
                Case "lblNewLinkData".ToLower
                    'check if there's indicator selection in case of data
                    If goUserSelection.Indicators.Length = 0 OrElse goUserSelection.Time.Length = 0 OrElse goUserSelection.Areas.Length = 0 Then
                        ' Same check as in lblBottomOptions: with an empty indicator, time or area
                        ' selection, the first dialog button cancels.
                        If ShowMsg(MessageStrings.Select_Where_data_exists, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = frmMessage.Msg_Buttons.Button1 Then
                            Exit Sub
                        End If
                    End If
                    If gbChangeDataview Then
                        'reset all data related variables
                        goIUSFilters = Nothing
                        gsDataFilter = ""
                        goUserSelection.Filters = ""
                    End If
                    goFrmMain.ShowRequiredPage("frmData")
            End Select
            Exit Sub
        End If
        If oLabel.Name.ToLower = "lblNewLinkPresentation".ToLower Then
            ShowGallery()
            Exit Sub
        ElseIf oLabel.Name.ToLower = "lblNewLinkImages".ToLower Then
            ShowImages()
            Exit Sub
        End If
        Select Case oLabel.Name.ToLower
            Case "lblNewLinkProdInfo".ToLower
                sFileName = GetFileName(gsFldrContent & "Information\Product\", "product_file_name", "product_file_ext")
            Case "lblNewLinkOrg".ToLower
                sFileName = GetFileName(gsFldrContent & "Information\Organization\", "organization_file_name", "organization_file_ext")
            Case "lblNewLinkTour".ToLower
                sFileName = GetFileName(gsFldrContent & "Tour\", "tour_file_name", "tour_file_ext")
            Case "lblNewLinkContents".ToLower
                sFileName = GetFileName(gsFldrContent & "Help\", "help_file_name", "help_file_ext")
            ' Written in lowercase, which matches the ToLower form used by the other cases.
            Case "lblnewlinkothers"
                sFileName = GetFileName(gsFldrContent & "Information\Link\", "link_file_name", "link_file_ext")
            Case "lblNewLinkHelpdesk".ToLower
                ShowSupport()
                Exit Sub
            Case Else
                Exit Sub
        End Select

        If sFileName.Length > 0 Then
            ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(sFileName)
            ProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            Try
                procStart = UtilityComp.GaltaRio.StartShell(ProcessStartInfo)
            Catch Ex As Exception
                ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight for link labels: light gray while the pointer moves over a label,
    ''' transparent again on MouseLeave.
    ''' </summary>
    Private Sub LinkMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CType(sender, Label).BackColor = Color.LightGray
    End Sub
    Private Sub LinkMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        CType(sender, Label).BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Refreshes the form when it is shown again: language texts and the current layout's images
    ''' are reloaded and the hover link labels hidden.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        ApplyLanguageSettings()
        LoadImages()
        'shud b invoked
        lblNewLinksHEader.Visible = False
        Dim ctlTemp As Control
        For Each ctlTemp In pnlNewLinksInnerInner.Controls
            If TypeOf ctlTemp Is Label Then
                CType(ctlTemp, Label).Visible = False
            End If
        Next
    End Sub

#Region " Applying Language Settings "

    ''' <summary>
    ''' Loads the language file, applies the app font to the form, sets right-to-left on text inputs
    ''' and mirroring on every panel, then sets localized texts and fixed pixel positions. Any
    ''' exception inside the Try is swallowed, so the steps after the failing one are skipped
    ''' without a message.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        Dim oXml As Xml.XmlDocument
        oXml = GetLanguageFile()
        ApplyFont(Me)

        Try
            ' CInt(True) is -1 in VB, so Abs gives 1 (RightToLeft.Yes) for right-to-left and 0
            ' (RightToLeft.No) otherwise.
            Dim iRightToLeft As Integer = Math.Abs(CInt(gbRTL))
            cboDatabase.RightToLeft = iRightToLeft
            txtSearch.RightToLeft = iRightToLeft
            txtSearch_ClassicView.RightToLeft = iRightToLeft
            'Mirror current form
            pnlClassicView.Mirrored = gbRTL
            pnlClscCenter.Mirrored = gbRTL
            pnlClscCenterBottom.Mirrored = gbRTL
            pnlClscCenterInner.Mirrored = gbRTL
            pnlClscCenterMiddle.Mirrored = gbRTL
            pnlClscCenterTop.Mirrored = gbRTL
            pnlNewFlash.Mirrored = gbRTL
            pnlNewInner.Mirrored = gbRTL
            pnlNewLeft.Mirrored = gbRTL
            pnlNewLinks.Mirrored = gbRTL
            pnlNewLinksInner.Mirrored = gbRTL
            pnlNewLinksInnerInner.Mirrored = gbRTL
            pnlNewView.Mirrored = gbRTL
            pnlButton.Mirrored = gbRTL
            ' The four heading columns sit at fixed x positions 338, 477, 554 and 661 with
            ' headings at y 8; their options line up under the heading's Left at y 32, 54 and 76,
            ' 22 pixels apart.
            With lblInformationHd
                .Text = GetLngStringValue(oXml, "INFORMATION")
                .Font = New Font(gsAppFontName, giAppFontSize + 3, FontStyle.Bold)
                .Left = 338
                .Top = 8
            End With
            With lblOrganization
                .Text = GetLngStringValue(oXml, "ORGANIZATION")
                .Left = lblInformationHd.Left
                .Top = 32
            End With
            With lblProduct
                .Text = GetLngStringValue(oXml, "PRODUCT")
                .Left = lblInformationHd.Left
                .Top = 54
            End With
            With lblDataHd
                .Text = GetLngStringValue(oXml, "DATA")
                .Font = New Font(gsAppFontName, giAppFontSize + 3, FontStyle.Bold)
                .Left = 477
                .Top = 8
            End With
            With lblSearch
                .Text = GetLngStringValue(oXml, "SEARCH")
                .Left = lblDataHd.Left
                .Top = 32
            End With
            With lblGalleryHd
                .Text = GetLngStringValue(oXml, "GALLERY")
                .Font = New Font(gsAppFontName, giAppFontSize + 3, FontStyle.Bold)
                .Left = 554
                .Top = 8
            End With
            With lblPresentation
                .Text = GetLngStringValue(oXml, "PRESENTATIONS")
                .Left = lblGalleryHd.Left
                .Top = 32
            End With
            With lblImages
                .Text = GetLngStringValue(oXml, "IMAGES")
                .Left = lblGalleryHd.Left
                .Top = 54
            End With
            With lblHelpHd
                .Text = GetLngStringValue(oXml, "HELP")
                .Font = New Font(gsAppFontName, giAppFontSize + 3, FontStyle.Bold)
                .Left = 661
                .Top = 8
            End With
            With lblContent
                .Text = GetLngStringValue(oXml, "CONTENT")
                .Left = lblHelpHd.Left
                .Top = 32
            End With
            With lblTour
                .Text = GetLngStringValue(oXml, "TOUR")
                .Left = lblHelpHd.Left
                .Top = 54
            End With
            With lblHelpdesk
                .Text = GetLngStringValue(oXml, "HELPDESK")
                .Left = lblHelpHd.Left
                .Top = 76
            End With
            'Bottom
            With picIndicator
                ' The bottom pictures are 63 pixels apart (483, 546, 609, 672); their labels only
                ' get a top here, and LoadClassicViewImages centres them under the pictures once
                ' the images are loaded.
                .Left = 483
                .Top = 13
            End With
            With lblIndicator
                .Text = GetLngStringValue(oXml, "INDICATOR")
                .Top = 65
            End With
            With picTime
                .Left = 546
                .Top = 13
            End With
            With lblTime
                .Text = GetLngStringValue(oXml, "TIMEPERIOD")
                .Top = 65
            End With
            With picArea
                .Left = 609
                .Top = 13
            End With
            With lblArea
                .Text = GetLngStringValue(oXml, "AREA")
                .Top = 65
            End With
            With picData
                .Left = 672
                .Top = 13
            End With
            With lblData
                .Text = GetLngStringValue(oXml, "DATA")
                .Top = 65
            End With
            lblDatabase.Text = GetLngStringValue(oXml, "SELECTDATABASE")

            ' Cached so later code can compare against the placeholder and build the combo header
            ' without reading the language file again.
            With _LanguageStrings
                .Data = GetLngStringValue(oXml, "DATA")
                .Search_Title = GetLngStringValue(oXml, "SEARCH_TITLE")
            End With

            ' Resetting the search text here replaces anything typed before this method runs
            ' again.
            txtSearch.Text = _LanguageStrings.Search_Title
        Catch Ex As Exception

        End Try
        oXml = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Chooses the image loader for the current layout; ActivateForm calls this after
    ''' ApplyLanguageSettings.
    ''' </summary>
    Private Sub LoadImages()
        If gbClassicView Then
            LoadClassicViewImages()
        Else
            LoadNewImages()
        End If

    End Sub
    ''' <summary>
    ''' Docks the chosen layout's panel to fill the form and brings it to the front over the other
    ''' panel, then applies that layout's colors or buttons. In the new view the hover link panel
    ''' starts hidden.
    ''' </summary>
    Private Sub CustomizeScreen()
        If gbClassicView Then
            pnlClassicView.Dock = DockStyle.Fill
            pnlClassicView.BringToFront()
            CustomizeClassicView()
            pnlClassicView.Visible = True
        Else
            pnlNewView.Dock = DockStyle.Fill
            pnlNewView.BringToFront()
            CustomizeNewView()
            pnlNewView.Visible = True
            pnlNewLinksInner.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Called from both panel Resize handlers once construction has finished; only the active
    ''' layout is laid out.
    ''' </summary>
    Private Sub ResizeScreen()
        If gbClassicView Then
            ResizeClassicView()
        Else
            ResizeNewView()
        End If
    End Sub
    ''' <summary>
    ''' Fits the classic logo inside the top panel with a 5 pixel side margin and 2 pixels above and
    ''' below. A logo taller than the panel minus 4 is shrunk: panel height 104 and logo 120 gives
    ''' height 100. Otherwise the logo is bottom-aligned, and if that would put it above the panel's
    ''' top it is set 2 pixels below the top and resized to fit.
    ''' </summary>
    Private Sub SetImagePositioning()
        picLogo.Left = pnlClscCenterTop.Left + 5
        picLogo.Width = pnlClscCenterTop.Width - 10
        If (pnlClscCenterTop.Height - 4) - picLogo.Height < 0 Then
            picLogo.Height = pnlClscCenterTop.Height - 4
            picLogo.Top = pnlClscCenterTop.Top - 2
        Else
            picLogo.Top = pnlClscCenterTop.Height - 2 - picLogo.Height
            If picLogo.Top < pnlClscCenterTop.Top Then
                picLogo.Top = pnlClscCenterTop.Top + 2
                picLogo.Height = pnlClscCenterTop.Height - 4
            End If
        End If
    End Sub
    ' Loading images of Classic View
    Private Sub LoadClassicViewImages()
        'Load Background color
        If gbShowHomePgBGImage Then
            ' When the file exists, the background image is used for both this panel and the main
            ' form; otherwise a configured background color is copied to both.
            If IO.File.Exists(gsFldrAdaptaionImages & "BG.jpg") Then
                pnlClassicView.BackgroundImage = Image.FromFile(gsFldrAdaptaionImages & "BG.jpg")
                goFrmMain.BackgroundImage = Image.FromFile(gsFldrAdaptaionImages & "BG.jpg")
            End If
        Else
            If Not IsNothing(goHomePgBGColor) Then
                pnlClassicView.BackColor = goHomePgBGColor
                goFrmMain.BackColor = goHomePgBGColor
            End If
        End If


        ' All classic images load in one Try: a missing required file shows the error and skips
        ' the remaining images and the label centring. The two bottom banners are optional and
        ' loaded only when present.
        Try
            pnlClscCenterMiddle.BackgroundImage = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/prelude.jpg")
            picLogo.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/bannerleft.gif")
            SetImagePositioning()
            If IO.File.Exists(gsFldrAdaptaionImages & "ClassicView\BannerBottom.gif") Then
                picBottom1.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/BannerBottom.gif")
            End If
            If IO.File.Exists(gsFldrAdaptaionImages & "ClassicView\BannerBottom_Link.gif") Then
                picBottom2.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/BannerBottom_Link.gif")
            End If

            picIndicator.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/SPLASH_Indicator.gif")
            picTime.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/SPLASH_Years.gif")
            picArea.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/SPLASH_Area.gif")
            picData.Image = Image.FromFile(gsFldrAdaptaionImages & "ClassicView/SPLASH_Data.gif")

            ' Centres each label under its picture: a picture at 483 with width 50 and a label of
            ' width 40 gives 483 + 5 = 488. Each label then sits 2 pixels below its picture.
            lblIndicator.Left = picIndicator.Left + (picIndicator.Width - lblIndicator.Width) / 2
            lblTime.Left = picTime.Left + (picTime.Width - lblTime.Width) / 2
            lblArea.Left = picArea.Left + (picArea.Width - lblArea.Width) / 2
            lblData.Left = picData.Left + (picData.Width - lblData.Width) / 2
            lblIndicator.Top = picIndicator.Top + picIndicator.Height + 2
            lblTime.Top = picTime.Top + picTime.Height + 2
            lblArea.Top = picArea.Top + picArea.Height + 2
            lblData.Top = picData.Top + picData.Height + 2
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try
        ' The movie is loaded in its own Try so an image failure above does not stop it; Stop
        ' before setting Movie restarts playback with the new file.
        Try
            With AxShockwaveFlash1
                .Stop()
                .Movie = gsFldrAdaptaionImages & "ClassicView\Flash\home.swf"
                .Play()
            End With
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        Finally

        End Try

    End Sub

    ' Loading images of New View
    Private Sub LoadNewImages()
        'Load Background color
        If gbShowHomePgBGImage Then
            If IO.File.Exists(gsFldrAdaptaionImages & "BG.jpg") Then
                pnlNewView.BackgroundImage = Image.FromFile(gsFldrAdaptaionImages & "BG.jpg")
            End If
        Else
            If Not IsNothing(goHomePgBGColor) Then
                pnlNewView.BackColor = goHomePgBGColor
            End If
        End If

        picBanner_New.Image = Image.FromFile(gsFldrAdaptaionImages & "logos/bannerleft.gif")

        ' The underscored files are created once, crosswise: top_.png is copied from bottom.png
        ' and bottom_.png from top.png, and picNewD then shows top_.png and picNewB bottom_.png.
        ' Existing copies are left as they are.
        If Not IO.File.Exists(gsFldrAdaptaionImages & "homepage\top_.png") Then
            IO.File.Copy(gsFldrAdaptaionImages & "homepage\bottom.png", gsFldrAdaptaionImages & "homepage\top_.png")
        End If
        If Not IO.File.Exists(gsFldrAdaptaionImages & "homepage\bottom_.png") Then
            IO.File.Copy(gsFldrAdaptaionImages & "homepage\top.png", gsFldrAdaptaionImages & "homepage\bottom_.png")
        End If
        Try
            picNewD.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/top_.png")
            picNewB.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/bottom_.png")
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try

        ' For right-to-left the two side images are swapped between picNewA and picNewC.
        If gbRTL Then
            picNewA.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/right.png")
            picNewC.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/left.png")
        Else
            picNewA.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/left.png")
            picNewC.Image = Image.FromFile(gsFldrAdaptaionImages & "homepage/right.png")
        End If
        Try
            ' gbShowClassicImages selects the movie in the ClassicView folder instead of the new
            ' view's own Flash folder.
            If gbShowClassicImages Then
                With swf_new
                    .Stop()
                    .Movie = gsFldrAdaptaionImages & "ClassicView\Flash\home_new.swf"
                    .Play()
                End With
            Else
                With swf_new
                    .Stop()
                    .Movie = gsFldrAdaptaionImages & "Flash\home.swf"
                    .Play()
                End With
            End If

        Catch Ex As Exception
            ShowErrorMessage(Ex)
        Finally
        End Try
        Refresh()

    End Sub
    ''' <summary>
    ''' Shows the classic search controls only when free text search is enabled. Then it colors the
    ''' three centre panels and the heading, option and bottom labels from the graphics section of
    ''' DI5UI.xml. Each value goes through ColorTranslator.FromHtml, so entries are HTML color
    ''' strings or color names.
    ''' </summary>
    Private Sub CustomizeClassicView()
        'set search objects visibility
        picSearch_Classic.Visible = gbFreeTextSearch
        txtSearch_ClassicView.Visible = gbFreeTextSearch
        picGoClassic.Visible = gbFreeTextSearch

        'Set the front backcolor of Labels
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader
        oIniFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        With oIniFile
            pnlClscCenterTop.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "hometopbackcolor"))
            pnlClscCenterMiddle.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homemiddlebackcolor"))
            pnlClscCenterBottom.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottombackcolor"))

            lblInformationHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblDataHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblGalleryHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblHelpHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))

            lblOrganization.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblProduct.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblSearch.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblPresentation.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblContent.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblTour.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblIndicator.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblTime.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblArea.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblData.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
        End With
        oIniFile = Nothing

    End Sub
    ''' <summary>
    ''' Shows the new view's search controls only when free text search is enabled, sets the link
    ''' header color and rebuilds the top buttons.
    ''' </summary>
    Private Sub CustomizeNewView()
        'set search objects visibility
        picSearch_New.Visible = gbFreeTextSearch
        txtSearch.Visible = gbFreeTextSearch
        picGo.Visible = gbFreeTextSearch

        'Set the front backcolor of Labels
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader
        oIniFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        With oIniFile
            lblNewLinksHEader.ForeColor = Color.Black
        End With
        oIniFile = Nothing

        LoadHomeButtons()

    End Sub
    ''' <summary>
    ''' Builds a row of picture and label pairs in pnlButton from the buttons defined in DI5UI.xml
    ''' and the current language file. The panel is cleared first, so calling this again replaces
    ''' the row rather than adding to it.
    ''' </summary>
    Private Sub LoadHomeButtons()
        Dim oBtns As DIHomePageButtons
        Dim sImgPath As String = gsFldrAdaptaionImages & "Buttons/"
        Dim sImgName As String = ""
        Dim objGrahics As Drawing.Graphics
        Dim objFont As Drawing.Font
        oBtns = New DIHomePageButtons(gsAppPath & "\DI5UI.xml", gsFldrLng & gsLngName & ".xml")
        Dim iLeft As Integer = 0
        objFont = New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
        objGrahics = Me.CreateGraphics
        'remove existing buttons
        pnlButton.Controls.Clear()
        ' Each button adds a picture named pic plus the key and a label named lbl plus the key,
        ' both tagged with the button URL and both handled by HomeButton_Click. iLeft advances by
        ' the picture width plus 4, then by the measured text width plus 10: a 32 pixel picture at
        ' 0 puts its label at 36, and 50 pixels of text move the next picture to 96.
        For Each oKeyValue As KeyValuePair(Of String, DIHomePageButtons.DIHomePageButton) In oBtns.Buttons
            Dim oImg As New PictureBox
            Dim oLbl As Label
            Dim oSizeF As SizeF
            oImg.SizeMode = PictureBoxSizeMode.AutoSize
            oImg.Anchor = AnchorStyles.Bottom
            oImg.Name = "pic" & oKeyValue.Key
            oImg.Tag = oKeyValue.Value.URL
            'add image
            sImgName = sImgPath & oKeyValue.Value.Image
            ' A missing image file leaves the picture empty and without a hand cursor; it still
            ' takes its place in the row.
            If IO.File.Exists(sImgName) Then
                oImg.Image = Image.FromFile(sImgName)
                oImg.Cursor = Cursors.Hand
            End If
            oImg.Left = iLeft
            ' Pictures and labels are aligned to the panel's bottom edge and anchored there.
            oImg.Top = pnlButton.Height - CType(oImg.Height, Integer)
            iLeft += oImg.Width + 4
            AddHandler oImg.Click, AddressOf HomeButton_Click
            pnlButton.Controls.Add(oImg)

            'add associated label
            oLbl = New Label
            oLbl.Font = objFont
            oLbl.AutoSize = True
            oLbl.Anchor = AnchorStyles.Bottom
            oLbl.Name = "lbl" & oKeyValue.Key
            oLbl.Text = oKeyValue.Value.Text
            If oLbl.Text <> "" Then
                oLbl.Cursor = Cursors.Hand
            End If
            oLbl.Tag = oKeyValue.Value.URL
            oLbl.Left = iLeft
            oSizeF = objGrahics.MeasureString(oLbl.Text, objFont)
            iLeft = CInt(iLeft + (oSizeF.Width + 10))
            oLbl.Top = CInt(pnlButton.Height - oSizeF.Height)
            AddHandler oLbl.Click, AddressOf HomeButton_Click

            pnlButton.Controls.Add(oLbl)
            ' Sending each label to the back keeps the pictures above the labels where they
            ' overlap.
            oLbl.SendToBack()
        Next
        ' The Graphics from CreateGraphics is used only to measure label text and is disposed once
        ' the row is built.
        objGrahics.Dispose()
    End Sub
    Private Sub HomeButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sURL As String = ""
        sURL = CType(CType(sender, Control).Tag, String)
        If Not IsNothing(sURL) AndAlso sURL <> "" Then
            If sURL.StartsWith("file://") Then
                RunApplication(IO.Path.Combine(gsAppPath, sURL.Substring("file://".Length)))
            Else
                RunApplication(sURL)
            End If
        End If


    End Sub

#Region " Resizing Screen "

    ''' <summary>
    ''' Lays out the classic view with fixed sizes. Bands of 104, 206 and 104 pixels give an inner
    ''' height of 414, and the white outer frame adds 8 pixels on each side to make 761 by 430,
    ''' centred in the panel. The search row sits 10 pixels below the frame. The frame is hidden
    ''' while it is resized and shown again afterwards.
    ''' </summary>
    Private Sub ResizeClassicView()
        pnlClscCenter.Visible = False
        pnlClscCenterTop.Height = 104
        pnlClscCenterMiddle.Height = 206
        pnlClscCenterBottom.Height = 104

        With pnlClscCenterInner
            .Left = 8
            .Top = 8
            .Width = 745
            .Height = pnlClscCenterTop.Height + pnlClscCenterMiddle.Height + pnlClscCenterBottom.Height
        End With

        With pnlClscCenter
            .Width = pnlClscCenterInner.Width + 16
            .Height = pnlClscCenterInner.Height + 16
            .Left = pnlClassicView.Width / 2 - .Width / 2
            .Top = pnlClassicView.Height / 2 - .Height / 2
            .BackColor = Color.White
        End With
        pnlClscCenter.Visible = True
        Dim iTop As Integer
        iTop = pnlClscCenter.Top + pnlClscCenter.Height + 10
        'Search
        picSearch_Classic.Top = iTop - (picSearch_Classic.Height - txtSearch_ClassicView.Height) / 2
        picSearch_Classic.Left = pnlClscCenter.Left + 10
        txtSearch_ClassicView.Left = picSearch_Classic.Left + picSearch_Classic.Width + 5
        txtSearch_ClassicView.Top = iTop
        txtSearch_ClassicView.Width = pnlClscCenter.Width - picSearch_Classic.Width - picGoClassic.Width - 10
        picGoClassic.Left = txtSearch_ClassicView.Left + txtSearch_ClassicView.Width + 5
        picGoClassic.Top = iTop
    End Sub
    ''' <summary>
    ''' Centres a fixed 606 by 373 inner panel in the new view: a view 1000 pixels wide puts it at
    ''' left 500 - 303 = 197. The button panel fills the space above it between the side images, and
    ''' the links panel hangs off its right edge. The search row and database combo sit below it.
    ''' </summary>
    Private Sub ResizeNewView()
        pnlNewLinks.Width = 200
        'Inner Panel
        With pnlNewInner
            .Width = 606
            .Height = 373
            .Left = pnlNewView.Width / 2 - .Width / 2
            .Top = pnlNewView.Height / 2 - .Height / 2
        End With
        'Buttons Panel
        With pnlButton
            .Top = 0
            .Left = pnlNewInner.Left + picNewA.Width
            .Width = pnlNewInner.Width - picNewA.Width - picNewC.Width
            ' The height equals the inner panel's Top, so the buttons fill the whole strip above
            ' it, and LoadHomeButtons bottom-aligns them against this height.
            .Height = pnlNewInner.Top
        End With
        'Links Panel
        SetLinksPanel()

        Dim iTop As Integer
        iTop = pnlNewInner.Top + pnlNewInner.Height + 10

        'Search
        picSearch_New.Top = iTop - (picSearch_New.Height - txtSearch.Height) / 2
        picSearch_New.Left = pnlNewInner.Left + 10
        txtSearch.Left = picSearch_New.Left + picSearch_New.Width + 5
        txtSearch.Top = iTop
        txtSearch.Width = pnlNewInner.Width - picSearch_New.Width - picNewC.Width - 15
        picGo.Left = txtSearch.Left + txtSearch.Width + 5
        picGo.Top = iTop

        'Database
        lblDatabase.Top = txtSearch.Top + txtSearch.Height + 10
        lblDatabase.Left = txtSearch.Left
        cboDatabase.Top = lblDatabase.Top + lblDatabase.Height
        cboDatabase.Left = txtSearch.Left

    End Sub
#Region " Setting New Links "
    ''' <summary>
    ''' Places the 200 pixel wide, 160 pixel high links panel so it overlaps the inner panel's right
    ''' edge by 16 pixels, centred vertically on it: top = inner Top + 186.5 - 80.
    ''' </summary>
    Private Function SetLinksPanel() As Integer
        With pnlNewLinks
            .Width = 200
            .Left = pnlNewInner.Left + pnlNewInner.Width - 16
            .Height = 160
            .Top = pnlNewInner.Top + (pnlNewInner.Height / 2 - .Height / 2)
        End With
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Finds the link label with this name among the link panel's controls, ignoring case, or
    ''' creates one. Handlers are attached only to new labels, so reused labels are not wired twice.
    ''' The label goes at top 4, or 4 pixels below oRefLabel, and spans the panel width minus 4
    ''' pixels on each side.
    ''' </summary>
    Private Function AddLink(ByVal sLblName As String, ByVal sLblText As String, ByVal oRefLabel As Label) As Object
        Dim oLbl As Label
        Dim ctlTemp As Control

        For Each ctlTemp In pnlNewLinksInnerInner.Controls
            If TypeOf ctlTemp Is Label AndAlso CType(ctlTemp, Label).Name.ToLower = sLblName.ToLower Then
                oLbl = CType(ctlTemp, Label)
                Exit For
            End If
        Next
        If oLbl Is Nothing Then
            oLbl = New Label
            AddHandler oLbl.Click, AddressOf LinkClicked
            AddHandler oLbl.MouseMove, AddressOf LinkMouseMove
            AddHandler oLbl.MouseLeave, AddressOf LinkMouseLeave
        End If
        With oLbl
            .Name = sLblName
            .Text = sLblText
            .RightToLeft = Math.Abs(CInt(gbRTL))
            .Parent = pnlNewLinksInnerInner
            .Visible = True
            .Font = New Font(gsAppFontName, giAppFontSize, giAppFontStyle)
            .Left = 4
            .Cursor = Cursors.Hand
            If oRefLabel Is Nothing Then
                .Top = 4
            Else
                .Top = oRefLabel.Top + oRefLabel.Height + 4
            End If
            .Width = .Parent.Width - .Left * 2
        End With
        Return oLbl
    End Function
#Region "Free Text Search "

#Region "Data base Selection"
    ''' <summary>
    ''' Rebuilds the database combo. It adds a header with the localized Data text and value -1,
    ''' each .mdb file in gsFldrData with value 2, and for each online entry in Pref.xml a header
    ''' with value -1 followed by its datasets with value 1,prefix,second part. iCounter follows the
    ''' combo index of the last added item, so iStart ends as the current database's index, or -1.
    ''' </summary>
    Public Sub FillDatabaseCombo()
        Dim sFile As String
        Dim oFile As IO.FileInfo
        Dim oDbInfo As IO.DirectoryInfo
        Dim oFiles As IO.FileInfo()
        Dim iCounter As Integer = 0
        Dim iStart As Integer = -1
        cboDatabase.Items.Clear()

        cboDatabase.Items.Add(New ValueDescriptionPair(_LanguageStrings.Data, CType(-1, Integer)))
        'Set a Data Folder
        sFile = gsFldrData
        iCounter = 0

        oDbInfo = New System.IO.DirectoryInfo(sFile)
        oFiles = oDbInfo.GetFiles("*.mdb")
        'Only Show available databases
        For Each oFile In oFiles
            cboDatabase.Items.Add(New ValueDescriptionPair(SPACER & oFile.Name, 2))
            iCounter += 1
            ' A local file counts as current only in offline mode, and only when the stored full
            ' path matches, ignoring case.
            If geDBLocation = DBLocation.offline Then
                If goUserSelection.DbName.ToLower = oFile.FullName.ToLower Then
                    iStart = iCounter
                End If
            End If

        Next
        '*****************************
        'Read Online DBs information
        '*****************************
        Dim oIniFile As DI5_INIFile.DI5_IniFileReader
        Dim oCol As Specialized.StringCollection
        oIniFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\Pref.xml")
        Dim sConfigInfo As String
        Dim sTempArr() As String
        Dim asDBConnectionInfo() As String
        Dim asDBConnections() As String
        Dim iConCounter As Integer
        Dim sPrefix As String = ""

        sConfigInfo = ""
        ' Each row of the onlinedataset section is key=value. Only keys of exactly three
        ' characters are used, and the prefix is the key's third character: ab1 gives 1.
        oCol = oIniFile.AllItemsInSection("onlinedataset")
        For iConCounter = 0 To oCol.Count - 1
            Dim sRow As String = oCol(iConCounter)
            asDBConnectionInfo = sRow.Split(CChar("="))
            If asDBConnectionInfo(0).Length = 3 Then
                sPrefix = asDBConnectionInfo(0).Substring(2)
                cboDatabase.Items.Add( _
              New ValueDescriptionPair( _
                    oIniFile.GetIniValue("onlinedb", asDBConnectionInfo(0) & ".connection_name"), -1))
                iCounter += 1
                ' The value is split on braces into datasets, and each dataset on the pipe
                ' character into display name and second part: {A||x}{B||y} with prefix p adds
                ' items A and B with values 1,p,x and 1,p,y.
                asDBConnections = asDBConnectionInfo(1).Split("{}".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                For iCon As Integer = 0 To asDBConnections.Length - 1
                    sTempArr = asDBConnections(iCon).Split("||".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                    cboDatabase.Items.Add( _
                      New ValueDescriptionPair(SPACER & sTempArr(0), "1," & sPrefix & "," & sTempArr(1)) _
                      )
                    iCounter += 1
                    ' An online dataset counts as current only in online mode, and only when its
                    ' display name matches SelectedDbName, ignoring case.
                    If geDBLocation = DBLocation.online Then
                        If goUserSelection.SelectedDbName.ToLower = sTempArr(0).ToLower Then
                            iStart = iCounter
                        End If
                    End If
                Next iCon
            End If
        Next
        ' iStart stays -1 when nothing matched, which leaves the combo without a selection.
        cboDatabase.SelectedIndex = iStart
    End Sub
    ''' <summary>
    ''' Applies the combo choice before navigation or search. No selection, a header item, or the
    ''' database already open returns without change; otherwise ChangeDatabase switches to the
    ''' online dataset or the local file.
    ''' </summary>
    Private Sub SetDatabaseSelection()
        If cboDatabase.SelectedIndex = -1 Then Exit Sub
        Dim sValue As String
        Dim sDB As String
        Dim aTemp() As String
        ' The selected item's text without the indent is the dataset or file name. The first field
        ' of its value picks the kind: -1 header, 1 online, 2 local file.
        sDB = cboDatabase.SelectedItem.ToString.Replace(SPACER, "")
        sValue = CType(CType(cboDatabase.SelectedItem, ValueDescriptionPair).ItemData, String)
        aTemp = sValue.Split(CChar(","))
        If aTemp(0) = "-1" Then
            Exit Sub
        ElseIf aTemp(0) = "1" Then
            'Online DB
            If goUserSelection.SelectedDbName.ToLower = sDB.ToLower Then
                Exit Sub
            Else
                ' For online items aTemp(1) is the prefix taken from the key and aTemp(2) is the
                ' part after the pipe, passed with an underscore appended.
                ChangeDatabase(DBLocation.online, sDB, aTemp(1), aTemp(2) & "_")
            End If
        ElseIf aTemp(0) = "2" Then
            'Offline DB
            ' The full path, as the combo and the Open dialog name the file.
            sDB = IO.Path.GetFullPath(gsFldrData & sDB)
            If goUserSelection.DbName.ToLower = sDB.ToLower Then
                Exit Sub
            Else
                ChangeDatabase(DBLocation.offline, sDB, "", "")
            End If
        End If

        ' After a switch, every MDI child other than this home form is disposed. The indicator,
        ' time, area and data pages are then preloaded and the connection icon updated, so those
        ' pages are created again after the change.
        Try
            Dim frmChild As Form
            For Each frmChild In Me.ParentForm.MdiChildren
                If frmChild.Name.ToLower <> "frmHome".ToLower Then
                    frmChild.Dispose()
                End If
            Next
        Catch Ex As Exception
            ShowErrorMessage(Ex)
        End Try

        PreloadForms(PreloadForm.frmIndicator)
        PreloadForms(PreloadForm.frmTime)
        PreloadForms(PreloadForm.frmArea)
        PreloadForms(PreloadForm.frmData)
        ChangeConnectionIcon()
    End Sub
#End Region

    ''' <summary>
    ''' Clicking empty space in the new view hides the floating link panel.
    ''' </summary>
    Private Sub pnlNewView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNewView.Click
        pnlNewLinksInner.Visible = False
    End Sub
    Private Sub txtSearch_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSearch.MouseClick
        ' The placeholder is cleared on click so the user can type.
        If txtSearch.Text = _LanguageStrings.Search_Title Then
            txtSearch.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter in either search box starts a search. The placeholder text counts as an empty search,
    ''' which FreeTextSearch turns into opening the indicator page.
    ''' </summary>
    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp, txtSearch_ClassicView.KeyUp
        Dim sSearchText As String = ""
        If mbDialogPrompt Then
            mbDialogPrompt = False
            Return
        End If

        If e.KeyData = Keys.Enter Then
            sSearchText = CType(sender, TextBox).Text.Trim()
            If sSearchText = _LanguageStrings.Search_Title Then
                FreeTextSearch("")
            Else
                FreeTextSearch(sSearchText)
            End If
        End If
    End Sub

    Private Sub picGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picGo.Click
        ' Same as pressing Enter in the new view's search box.
        If txtSearch.Text = _LanguageStrings.Search_Title Then
            FreeTextSearch("")
        Else
            FreeTextSearch(txtSearch.Text.Trim)
        End If
    End Sub
    Private Sub picGoClassic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picGoClassic.Click
        ' The classic box is never filled with the placeholder in this form, so its trimmed text
        ' is passed without that check.
        FreeTextSearch(txtSearch_ClassicView.Text.Trim)
    End Sub
    ''' <summary>
    ''' Returns True only when results were loaded and the data page opened. Without a database it
    ''' marks the search as pending and shows the open database dialog. With empty text it opens the
    ''' indicator page. With no results it shows a message and returns False.
    ''' </summary>
    Public Function FreeTextSearch(ByVal sSearchText As String) As Boolean
        SetDatabaseSelection()
        If Not DatabaseAvailable() Then
            gbHomeSearchPending = True
            goFrmMain.ShowOpenDatabase()
            Return False
        End If
        If sSearchText = "" Then
            goFrmMain.ShowRequiredPage("frmIndicator")
            Return False
        End If
        ' The wait cursor covers only the result load and the page or message that follows.
        Cursor = Cursors.WaitCursor
        If LoadSearchResults(sSearchText) Then
            FreeTextSearch = True
            goFrmMain.ShowRequiredPage("frmData")
        Else
            mbDialogPrompt = True
            ShowMsg(MessageStrings.No_records_found, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
        Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' The new view's banner applies the combo choice, then opens the indicator page, or the open
    ''' database dialog when no database is available.
    ''' </summary>
    Private Sub picBanner_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBanner_New.Click
        'if no db selected show database form

        SetDatabaseSelection()
        If DatabaseAvailable() Then
            goFrmMain.ShowRequiredPage("frmIndicator")
        Else
            goFrmMain.ShowOpenDatabase()
        End If
    End Sub
#End Region


End Class
