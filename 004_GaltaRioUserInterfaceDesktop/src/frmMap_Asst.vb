' Runs the setup and teardown of a map wizard window and switches which panel of the wizard is
' shown. Load saves the current global assistant type and replaces it with MW3, notifies the main
' form, and then builds the status bar, localized texts, right-to-left layout and style lists. The
' first Activated event, guarded by mb_FormLoad, creates the map object and configures it from
' global colors, metadata and language strings. It then initializes the map with folders under
' gsFldrStock and copies the map's titles, title font, options and legends into the controls while
' moving the progress bar forward. On closing, the saved assistant type is restored and sent to
' the same receivers, the Excel object is closed, references are dropped and the temp folder is
' emptied.
Partial Public Class frmMap
    Inherits RTLForm

    ''' <summary>
    ''' Reverses what Load did: the saved assistant type goes back into the global and is sent out
    ''' again. The DX receiver is notified only when gsDX_Type equals "DXA" in any letter case, and
    ''' the DI assistant is always notified.
    ''' </summary>
    Private Sub frmMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        geDXA_AssistantType = meLastSelectedAssistant

        If gsDX_Type.ToUpper = "DXA" Then
            goFrmMain.SendMessageToDX(geDXA_AssistantType)
        End If
        goFrmMain.SendMessageToDIAssistant(geDXA_AssistantType)

        ' The empty Then branch means Close is called only when moExcel exists.
        If IsNothing(moExcel) Then
        Else
            moExcel.Close()
        End If
    End Sub

    Private Sub frmMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This must run before the global is overwritten with MW3 just below; otherwise
        ' FormClosing would restore MW3 instead of the caller's assistant type.
        meLastSelectedAssistant = geDXA_AssistantType
        Me.Icon = goFrmMain.Icon
        Me.DI5_NavBar.SendToBack()

        geDXA_AssistantType = ASSISTANT_TYPE.MW3
        If gsDX_Type.ToUpper = "DXA" Then
            goFrmMain.SendMessageToDX(geDXA_AssistantType)
        End If
        goFrmMain.SendMessageToDIAssistant(geDXA_AssistantType)

        lblDrag.Text = ""

        ' The status bar must exist before Activated uses moStatusBar.progressBar. ClearTempFolder
        ' is called here without a Try, so a missing Temp folder raises an exception from Load.
        InitializeStatusBar()
        ApplyLanguageSettings()
        PageFormatting()
        ClearTempFolder()
        SetSplitters(Me)
        tbLayers.Visible = False
    End Sub
    ''' <summary>
    ''' Activated fires every time the form gains focus. mb_FormLoad makes the map setup run once,
    ''' because it is set True on the failure path, on the no-themes path and on the success path.
    ''' </summary>
    Private Sub frmMap_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If mb_FormLoad = False Then
            Me.Cursor = Cursors.Hand
            ' After this call the progress value is set directly: 30 before Initialize, 60 after
            ' it, then 80, 90 and 100 as the three legends are built.
            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

            ' Only the Map folder is created here. Its Temp, SpatialMaps and Custom Feature Layers
            ' subfolders are passed to Initialize as they are.
            If Not System.IO.Directory.Exists(gsFldrStock & "Map") Then
                System.IO.Directory.CreateDirectory(gsFldrStock & "Map")
            End If

            ' The concatenation adds no separator, so gsFldrStock must already end with one. For
            ' example, "C:\Stock\" gives "C:\Stock\Map\SpatialMaps".
            Dim sSpatialMapPath As String = gsFldrStock & "Map\SpatialMaps"
            ' Every property, including the size read from picMap at this moment, is set before
            ' Initialize is called below.
            mo_Map = New GaltaRio.Userinterface.Mapping.Map
            mo_Map.SetDBConnection(goUserSelection)
            mo_Map.Width = picMap.Width
            mo_Map.Height = picMap.Height
            mo_Map.FirstColor = goMapColor1
            mo_Map.SecondColor = goMapColor2
            mo_Map.ThirdColor = goMapColor3
            mo_Map.FourthColor = goMapColor4
            mo_Map.Disclaimer = GetLngStringValue(GetLanguageFile, "MAPDISCLAIMER")
            mo_Map.ScaleUnitText = GetLngStringValue(GetLanguageFile, "KM")
            mo_Map.SpatialMapFolder = sSpatialMapPath
            mo_Map.MissingValue = GetLngStringValue(GetLanguageFile, "MISSINGVALUE")
            mo_Map.MDIndicator = goMDIndicator
            mo_Map.MDArea = goMDArea
            mo_Map.MDSource = goMDSource
            mo_Map.MDCaption = goMDCaption

            moStatusBar.progressBar.Value = 30
            ' Lets the status bar repaint the 30 percent value before the possibly long Initialize
            ' call blocks the UI thread.
            Application.DoEvents()
            ' Any exception from Initialize is caught here; its message is shown and the form
            ' closes without reading titles, fonts or themes from mo_Map.
            Try
                mo_Map.Initialize(gsFldrStock & "Map\Temp", sSpatialMapPath, _
                    gsFldrStock & "Map\Custom Feature Layers")
            Catch ex As Exception
                ' The flag is set before Close so that any later activation of this closing form
                ' does not start the setup again.
                mb_FormLoad = True
                Me.Cursor = Cursors.Default
                moStatusBar.progressBar.Visible = False
                MessageBox.Show(ex.Message)
                Me.Close()
                Exit Sub
            End Try
            moStatusBar.progressBar.Value = 60
            ' The time period and area level tabs come from the map's data and layers.
            Set_TimePeriod_AreaLevel()
            ' With gbSP2 set, each custom feature layer of the map is passed to frmMapCFL in index
            ' order. An empty CFL collection runs no iterations.
            If gbSP2 Then
                Dim i As Integer
                For i = 0 To mo_Map.CFL.Count - 1
                    frmMapCFL.SetCFLCaption(mo_Map.CFL(i))
                Next
            End If

            ' These values are read only after Initialize has succeeded, so they reflect what the
            ' map loaded.
            txtTitle.Text = mo_Map.Title
            txtSubtitle.Text = mo_Map.Subtitle
            txtDisclaimer.Text = mo_Map.Disclaimer

            SetFontItems()
            With mo_Map.TitleFont
                cboFontName.SelectedItem = .Name
                nudFontSize.Value = .Size
                ' The list index equals the numeric FontStyle value, so the cboFontStyle items
                ' must follow the enum order. For example, Bold (1) selects the second item and
                ' Regular (0) the first.
                cboFontStyle.SelectedIndex = CType(.Style, Integer)
            End With
            lblFontForeColor.BackColor = Color.Black
            chkFootnote.Checked = mo_Map.Footnote
            chkScale.Checked = mo_Map.Scale

            ' Legends are built only when the map has at least one theme. mb_Paint is cleared
            ' after them and set again just below, so any paint in between sees it False.
            If mo_Map.Themes.Count > 0 Then
                SetThemeLegend()
                moStatusBar.progressBar.Value = 80
                SetLayerLegend()
                moStatusBar.progressBar.Value = 90
                SetFeatureLegend()
                moStatusBar.progressBar.Value = 100
                mb_Paint = False
            End If
            lblDrag.Text = ""
            ' Step 3 matches the panel that PageFormatting made visible and the item that
            ' ApplyLanguageSettings selected.
            mi_CurrentStep = 3
            DI5_NavBar.diprop_SelectedItem = CStr(mi_CurrentStep)
            Me.Cursor = Cursors.Default
            moStatusBar.progressBar.Visible = False
            mb_FormLoad = True
            ' A map with no themes is reported and the form closes. mb_FormLoad is already True,
            ' so the setup does not repeat during closing.
            If mo_Map.Themes.Count = 0 Then
                ShowMsg(MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Me.Close()
            Else
                mb_Paint = True
                ' The picture box may have been painted blank while the map was built.
                picMap.Refresh()
            End If

        End If
    End Sub
    Private Sub frmMap_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        moExcel.Close()
        moStatusBar = Nothing

        ' The picture box image is released before the map object that produced it.
        picMap.Image = Nothing
        mo_Map = Nothing

        ' Any exception from emptying the temp folder, such as GetFiles failing on a missing
        ' folder, is swallowed so closing continues.
        Try
            ClearTempFolder()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Two panels are built: the first springs to fill the free width, and the second is fixed at
    ''' 60 percent of the form width. This runs before PageFormatting sets the width to 700, so the
    ''' designer width is used; for example, 800 pixels gives 480.
    ''' </summary>
    Private Sub InitializeStatusBar()
        Dim mnuStatusPanel As New StatusBarPanel
        Dim mnuStatusPanelProgress As StatusBarPanel

        mnuStatusPanel.AutoSize = StatusBarPanelAutoSize.Spring
        mnuStatusPanelProgress = New StatusBarPanel
        mnuStatusPanelProgress.Alignment = HorizontalAlignment.Center
        mnuStatusPanelProgress.Width = CInt(Me.Width * 0.6)

        With moStatusBar
            .Panels.Clear()
            .Panels.Add(mnuStatusPanel)
            .Panels.Add(mnuStatusPanelProgress)
            .ShowPanels = True
            .setProgressBar = 0
            .setProgressBar2 = 1
            .progressBar.Visible = False
        End With

        ' The status bar is added to the form only at runtime, after its panels are set up.
        Me.Controls.Add(moStatusBar)
    End Sub
    Private Sub ApplyLanguageSettings()
        'Apply language sensitive values to all text fields
        Dim lngDoc As Xml.XmlDocument = GetLanguageFile()

        'Set RightTOLeft dependent properties
        pnlBottomNavigation.Mirrored = gbRTL
        pnlLegend.Mirrored = gbRTL
        pnlMap.Mirrored = gbRTL
        pnlStep1.Mirrored = gbRTL
        pnlStep1Theme.Mirrored = gbRTL
        pnlStep1ColorSetting.Mirrored = gbRTL
        pnlStep1DotDensity.Mirrored = gbRTL
        pnlStep1ChartSetting.Mirrored = gbRTL
        lvChart.Mirrored = gbRTL
        pnlStep2.Mirrored = gbRTL
        GroupBox1.Mirrored = gbRTL
        pnlStep3.Mirrored = gbRTL
        pnlTimeArea.Mirrored = gbRTL
        pnlToolBar.Mirrored = gbRTL
        tcAreaLevel.Mirrored = gbRTL
        tcTimePeriod.Mirrored = gbRTL
        pnlStep4.Mirrored = gbRTL
        pnlStep5.Mirrored = gbRTL
        Splitter1.Mirrored = gbRTL
        Splitter2.Mirrored = gbRTL
        Splitter3.Mirrored = gbRTL
        Splitter4.Mirrored = gbRTL
        Splitter5.Mirrored = gbRTL
        Splitter6.Mirrored = gbRTL

        ' CInt(True) is -1 in Visual Basic, so negating it and taking Abs gives 1, and False gives
        ' 0. These match RightToLeft.Yes and RightToLeft.No for the casts below.
        Dim tempRTL As Integer = Math.Abs(-CInt(gbRTL))
        chkChartData.RightToLeft = CType(tempRTL, RightToLeft)
        cboCustomCharacter.RightToLeft = CType(tempRTL, RightToLeft)
        cboCustomFont.RightToLeft = CType(tempRTL, RightToLeft)
        cboTheme.RightToLeft = CType(tempRTL, RightToLeft)
        txtLegendTitle.RightToLeft = CType(tempRTL, RightToLeft)
        xptbsThemeLegend.RightToLeft = CType(tempRTL, RightToLeft)
        xptbsLayers.RightToLeft = CType(tempRTL, RightToLeft)
        xptbsInsets.RightToLeft = CType(tempRTL, RightToLeft)
        xptbsFeatures.RightToLeft = CType(tempRTL, RightToLeft)
        DI5_ToolBar1.RightToLeft = CType(tempRTL, RightToLeft)
        lstGallery.RightToLeft = CType(tempRTL, RightToLeft)
        cboBreakMethod.RightToLeft = CType(tempRTL, RightToLeft)
        cboDotStyle.RightToLeft = CType(tempRTL, RightToLeft)
        cboFillStyle.RightToLeft = CType(tempRTL, RightToLeft)
        cboMarkerStyle.RightToLeft = CType(tempRTL, RightToLeft)
        cboFontName.RightToLeft = CType(tempRTL, RightToLeft)
        cboFontStyle.RightToLeft = CType(tempRTL, RightToLeft)
        txtDisclaimer.RightToLeft = CType(tempRTL, RightToLeft)
        txtDotValue.RightToLeft = CType(tempRTL, RightToLeft)
        txtGallery.RightToLeft = CType(tempRTL, RightToLeft)
        txtMax.RightToLeft = CType(tempRTL, RightToLeft)
        txtMin.RightToLeft = CType(tempRTL, RightToLeft)
        txtPresentation.RightToLeft = CType(tempRTL, RightToLeft)
        txtSubtitle.RightToLeft = CType(tempRTL, RightToLeft)
        txtTitle.RightToLeft = CType(tempRTL, RightToLeft)
        dgvColorLegend.RightToLeft = CType(tempRTL, RightToLeft)
        ' lvFontItem uses the Mirrored property like the panels, not RightToLeft like its
        ' neighbours.
        lvFontItem.Mirrored = gbRTL
        cmbFontTemplate.RightToLeft = CType(tempRTL, RightToLeft)
        chkFootnote.RightToLeft = CType(tempRTL, RightToLeft)
        chkScale.RightToLeft = CType(tempRTL, RightToLeft)
        nudFontSize.RightToLeft = CType(tempRTL, RightToLeft)
        nudBreakCount.RightToLeft = CType(tempRTL, RightToLeft)
        nudDecimalPrecision.RightToLeft = CType(tempRTL, RightToLeft)
        nudBorderSize.RightToLeft = CType(tempRTL, RightToLeft)
        nudDotSize.RightToLeft = CType(tempRTL, RightToLeft)
        cboBorderStyle.RightToLeft = CType(tempRTL, RightToLeft)

        DI5_NavBar.diprop_CancelText = GetLngStringValue(lngDoc, "CANCEL")
        DI5_NavBar.diprop_NextText = GetLngStringValue(lngDoc, "NEXT")
        DI5_NavBar.diprop_BackText = GetLngStringValue(lngDoc, "BACK")
        DI5_NavBar.diprop_FinishText = GetLngStringValue(lngDoc, "FINISH")
        ' Bounds (4, 1) give five rows of two columns: row i holds the step number i + 1 as text
        ' and its localized caption.
        Dim loLine(4, 1) As String
        loLine(0, 0) = "1"
        loLine(0, 1) = GetLngStringValue(lngDoc, "MAP_STEP1")
        loLine(1, 0) = "2"
        loLine(1, 1) = GetLngStringValue(lngDoc, "MAP_STEP2")
        loLine(2, 0) = "3"
        loLine(2, 1) = GetLngStringValue(lngDoc, "MAP_STEP3")
        loLine(3, 0) = "4"
        loLine(3, 1) = GetLngStringValue(lngDoc, "MAP_STEP4")
        loLine(4, 0) = "5"
        loLine(4, 1) = GetLngStringValue(lngDoc, "MAP_STEP5")
        DI5_NavBar.diprop_SetForms = loLine
        ' Step 3 is selected to match pnlStep3, which PageFormatting shows first.
        DI5_NavBar.diprop_SelectedItem = "3"

        lblTheme.Text = GetLngStringValue(lngDoc, "MAPTHEME")
        lblLegendTitle.Text = GetLngStringValue(lngDoc, "LEGENDTITLE")
        ' The items are added in this fixed order, so a selected index of 0 to 3 maps to equal
        ' count, equal size, continuous or discontinuous.
        cboBreakMethod.Items.Add(GetLngStringValue(lngDoc, "EQUALCOUNT"))
        cboBreakMethod.Items.Add(GetLngStringValue(lngDoc, "EQUALSIZE"))
        cboBreakMethod.Items.Add(GetLngStringValue(lngDoc, "CONTINUOUS"))
        cboBreakMethod.Items.Add(GetLngStringValue(lngDoc, "DISCONTINUOUS"))
        lblBreakCount.Text = GetLngStringValue(lngDoc, "NUMBEROFBREAKS")
        lblMin.Text = GetLngStringValue(lngDoc, "MIN")
        lblMax.Text = GetLngStringValue(lngDoc, "MAX")
        lblPrecision.Text = GetLngStringValue(lngDoc, "DECIMALPLACES")
        lblBorder.Text = GetLngStringValue(lngDoc, "BORDER")
        lblDotSymbol.Text = GetLngStringValue(lngDoc, "STYLE")
        lblDotValue.Text = GetLngStringValue(lngDoc, "VALUE")
        lblCustomFont.Text = GetLngStringValue(lngDoc, "CUSTOMFONT")
        lblCustomCharacter.Text = GetLngStringValue(lngDoc, "CUSTOMCHARACTER")
        chkChartData.Text = GetLngStringValue(lngDoc, "CHARTDATA")
        lblChartSize.Text = GetLngStringValue(lngDoc, "CHARTSIZE")
        chkLeaderLine.Text = GetLngStringValue(lngDoc, "LEADERLINE")
        lblTitle.Text = GetLngStringValue(lngDoc, "TITLE")
        lblSubTitle.Text = GetLngStringValue(lngDoc, "SUBTITLE")
        lblDisclaimer.Text = GetLngStringValue(lngDoc, "DISCLAIMER")
        lblFontTemplate.Text = GetLngStringValue(lngDoc, "TEMPLATE")
        lblFontName.Text = GetLngStringValue(lngDoc, "FONTNAME")
        lblFontStyle.Text = GetLngStringValue(lngDoc, "FONTSTYLE")
        lblFontSize.Text = GetLngStringValue(lngDoc, "FONTSIZE")
        lblFontColor.Text = GetLngStringValue(lngDoc, "COLOR")
        chkFootnote.Text = GetLngStringValue(lngDoc, "FOOTNOTES")
        chkScale.Text = GetLngStringValue(lngDoc, "MAP_SCALE")

        ' The casts reach HeaderText on the XPTaskBox type of these task boxes.
        CType(Me.xptbsLayers, SteepValley.Windows.Forms.ThemedControls.XPTaskBox).HeaderText = GetLngStringValue(lngDoc, "LAYER")
        CType(Me.xptbsFeatures, SteepValley.Windows.Forms.ThemedControls.XPTaskBox).HeaderText = GetLngStringValue(lngDoc, "FEATURES")
        CType(Me.xptbsInsets, SteepValley.Windows.Forms.ThemedControls.XPTaskBox).HeaderText = GetLngStringValue(lngDoc, "INSETS")
        CType(Me.xptbsThemeLegend, SteepValley.Windows.Forms.ThemedControls.XPTaskBox).HeaderText = GetLngStringValue(lngDoc, "MAPTHEME")

        With DI5_ToolBar1
            .diprop_BackColor = Color.White
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.TextOnly
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SELECT, GetLngStringValue(lngDoc, "SELECT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.FULLEXTENT, GetLngStringValue(lngDoc, "FULLEXTENT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ZOOMIN_RUBBER, GetLngStringValue(lngDoc, "ZOOMINRUB"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ZOOMIN, GetLngStringValue(lngDoc, "ZOOMIN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ZOOMOUT, GetLngStringValue(lngDoc, "ZOOMOUT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.PAN, GetLngStringValue(lngDoc, "PAN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.INFORMATION, GetLngStringValue(lngDoc, "INFORMATION"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SELECTTOHIGHLIGHT, GetLngStringValue(lngDoc, "SELECTTOHIGHLIGHT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.REMOVEHIGHLIGHTED, GetLngStringValue(lngDoc, "REMOVEHIGHLIGHTED"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ZOOMTOHIGHLIGHT, GetLngStringValue(lngDoc, "ZOOMTOHIGHLIGHT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.LABELS, GetLngStringValue(lngDoc, "LABELS"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.LABELNUDGE, GetLngStringValue(lngDoc, "LABELNUDGE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.EDITLABEL, GetLngStringValue(lngDoc, "EDITLABEL"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.NORTH, GetLngStringValue(lngDoc, "NORTH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.HIDELEFTPANEL, GetLngStringValue(lngDoc, "HIDELEFTPANEL"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ADDLAYER, GetLngStringValue(lngDoc, "ADDLAYER"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.CHANGEBASELAYER, GetLngStringValue(lngDoc, "CHANGEBASELAYER"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.BUFFER, GetLngStringValue(lngDoc, "BUFFER"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.ADDTOINSET, GetLngStringValue(lngDoc, "ADDTOINSET"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.WORLDWIND, GetLngStringValue(lngDoc, "WORLDWIND"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME, GetLngStringValue(lngDoc, "SHOWBYTIME"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA, GetLngStringValue(lngDoc, "SHOWBYAREA"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.FULLSCREEN, GetLngStringValue(lngDoc, "FULLSCREEN"))
            ' All captions and the small bar size are set before diMet_LoadToolBarButtons is
            ' called.
            .diprop_BigToolBar = False
            .diMet_LoadToolBarButtons()
        End With

        mnuMoveLayer.Text = GetLngStringValue(lngDoc, "MOVE")
        mnuTop.Text = GetLngStringValue(lngDoc, "MOVETOP")
        mnuUp.Text = GetLngStringValue(lngDoc, "MOVEUP")
        mnuDown.Text = GetLngStringValue(lngDoc, "MOVEDOWN")
        mnuBottom.Text = GetLngStringValue(lngDoc, "MOVEBOTTOM")
        mnuDelete.Text = GetLngStringValue(lngDoc, "DELETE")
        mnuLabelSettings.Text = GetLngStringValue(lngDoc, "EDITLABEL")
        mnuLayerSettings.Text = GetLngStringValue(lngDoc, "LAYERSETTINGS")
        ' The zoom menu item and both zoom tool buttons below reuse the ZOOMIN caption.
        mnuZoomToLayer.Text = GetLngStringValue(lngDoc, "ZOOMIN")

        tbbLayerTop.ToolTipText = GetLngStringValue(lngDoc, "MOVETOP")
        tbbLayerUp.ToolTipText = GetLngStringValue(lngDoc, "MOVEUP")
        tbbLayerDown.ToolTipText = GetLngStringValue(lngDoc, "MOVEDOWN")
        tbbLayerBotom.ToolTipText = GetLngStringValue(lngDoc, "MOVEBOTTOM")
        tbbLayerZoom.ToolTipText = GetLngStringValue(lngDoc, "ZOOMIN")

        tbbFeatureTop.ToolTipText = GetLngStringValue(lngDoc, "MOVETOP")
        tbbFeatureUp.ToolTipText = GetLngStringValue(lngDoc, "MOVEUP")
        tbbFeatureDown.ToolTipText = GetLngStringValue(lngDoc, "MOVEDOWN")
        tbbFeatureBotom.ToolTipText = GetLngStringValue(lngDoc, "MOVEBOTTOM")
        tbbFeatureZoom.ToolTipText = GetLngStringValue(lngDoc, "ZOOMIN")

        tbbCFL.ToolTipText = GetLngStringValue(lngDoc, "ADVMAP_CUST_FEAT_LYR")

        lblGallery.Text = GetLngStringValue(lngDoc, "GALLERYLOCATION")
        lblPresentation.Text = GetLngStringValue(lngDoc, "PRESENTATIONNAME")

        With oToolTip
            .SetToolTip(lblThemeType, GetLngStringValue(lngDoc, "TYPE"))
            .SetToolTip(btnThemeNew, GetLngStringValue(lngDoc, "NEW"))
            .SetToolTip(btnThemeEdit, GetLngStringValue(lngDoc, "EDIT"))
            .SetToolTip(btnThemeDelete, GetLngStringValue(lngDoc, "DELETE"))
            .SetToolTip(btnBreakApply, GetLngStringValue(lngDoc, "APPLY"))
            .SetToolTip(btnSmooth, GetLngStringValue(lngDoc, "SMOOTH"))
            .SetToolTip(btnLoadLegend, GetLngStringValue(lngDoc, "LOAD"))
            .SetToolTip(btnSaveLegend, GetLngStringValue(lngDoc, "SAVE"))
            .SetToolTip(btnResetLegend, GetLngStringValue(lngDoc, "RESET"))
            .SetToolTip(btnChartReset, GetLngStringValue(lngDoc, "RESET"))
            .SetToolTip(btnFontNew, GetLngStringValue(lngDoc, "NEW"))
            .SetToolTip(btnFontDelete, GetLngStringValue(lngDoc, "DELETE"))
            .SetToolTip(btnFontSave, GetLngStringValue(lngDoc, "SAVE"))
            .SetToolTip(btnGallery, GetLngStringValue(lngDoc, "BROWSE"))
        End With
    End Sub
    Private Sub PageFormatting()
        ' The form gets a fixed starting size of 700 by 560, centered on screen.
        Me.Width = 700
        Me.Height = 560
        Me.WindowState = FormWindowState.Normal
        Me.StartPosition = FormStartPosition.CenterScreen
        ' The Cancel button of the navigation bar is disabled for the whole session, since nothing
        ' in this file enables it again.
        DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Cancel) = False
        Dim oFontFamilies() As FontFamily
        Dim oFontFamily As FontFamily

        Dim i As Integer

        ' The lists hold plain integers: 53 fill styles (0 to 52), 4 marker styles (0 to 3), 5 dot
        ' styles and 5 leader styles (each 0 to 4).
        For i = 0 To 52
            cboFillStyle.Items.Add(i)
        Next

        For i = 0 To 3
            cboMarkerStyle.Items.Add(i)
        Next

        cboFillStyle.ItemHeight = 12
        cboMarkerStyle.ItemHeight = 12
        ' Both style lists become child controls of the color legend grid and are hidden here.
        With dgvColorLegend
            .Controls.Add(cboFillStyle)
            .Controls.Add(cboMarkerStyle)
        End With
        cboFillStyle.Visible = False
        cboMarkerStyle.Visible = False

        nudDotSize.Minimum = 1
        nudDotSize.Maximum = 20
        nudDotSize.TextAlign = HorizontalAlignment.Center
        For i = 0 To 4
            cboDotStyle.Items.Add(i)
        Next

        ' The Using block disposes the temporary Graphics once the installed font families for it
        ' have been listed.
        Using oGraphics As Graphics = picMap.CreateGraphics
            oFontFamilies = FontFamily.GetFamilies(oGraphics)
        End Using
        For i = 0 To oFontFamilies.Length - 1
            oFontFamily = CType(oFontFamilies(i), FontFamily)
            cboCustomFont.Items.Add(oFontFamily.Name)
        Next

        ' Item index equals character code, giving 256 entries from Chr(0) to Chr(255). Codes
        ' above 127 come from the current ANSI code page.
        For i = 0 To 255
            cboCustomCharacter.Items.Add(Chr(i))
        Next
        oFontFamily.Dispose()

        cboLeaderStyle.Items.Clear()
        For i = 0 To 4
            cboLeaderStyle.Items.Add(i)
        Next

        ' lblDrag becomes a hidden, zero-size child of picMap, with its text emptied in Load.
        lblDrag.Width = 0
        lblDrag.Height = 0
        lblDrag.Visible = False
        picMap.Controls.Add(lblDrag)

        pnlStep1.Visible = False
        pnlStep3.Visible = True

        xptbsThemeLegend.AutoScroll = False
        xptbsLayers.AutoScroll = False
        xptbsFeatures.AutoScroll = False
        xptbsInsets.AutoScroll = False

        ' Each of the three splitters keeps at least 100 pixels for the control it sizes.
        Splitter2.MinSize = 100
        Splitter3.MinSize = 100
        Splitter4.MinSize = 100

    End Sub
    ''' <summary>
    ''' Deletes the files directly inside gsFldrStock &amp; "Temp", leaving subfolders alone. A file
    ''' that cannot be deleted is skipped, but a missing folder makes GetFiles throw to the caller.
    ''' </summary>
    Private Sub ClearTempFolder()
        Dim sFile As String

        For Each sFile In System.IO.Directory.GetFiles(gsFldrStock & "Temp")
            Try
                System.IO.File.Delete(sFile)
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Hides all five step panels and then shows the one numbered 1 to 5. Any other index leaves
    ''' them all hidden. The legend buttons and coordinate label are hidden on every call.
    ''' </summary>
    Private Sub SetPanelVisible(ByVal pnlIndex As Integer)
        pnlStep1.Visible = False
        pnlStep3.Visible = False

        pnlStep2.Visible = False
        pnlStep4.Visible = False
        pnlStep5.Visible = False

        Select Case pnlIndex
            Case 1
                pnlStep1.Visible = True
            Case 2
                pnlStep2.Visible = True
            Case 3
                pnlStep3.Visible = True
            Case 4
                pnlStep4.Visible = True
            Case 5
                pnlStep5.Visible = True
        End Select

        btnLoadLegend.Visible = False
        btnSaveLegend.Visible = False
        btnResetLegend.Visible = False

        lblCoords.Visible = False

    End Sub

End Class
