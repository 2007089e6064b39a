' Switches the data form between its data grid, source, unit, subgroup, statistics and calculate
' panels, and answers the toolbar buttons shown over them. ChangeView resets every view label and
' toolbar button to a default state, then highlights one view, brings its panel forward, loads it
' and re-enables the buttons that view supports. The grid is rebuilt only when gbChangeDataview is
' set: the Sort, Filter and Search buttons set that flag and call ChangeView(0), and ChangeView
' clears it. ReLoadAll and ImportReport reset or reshape the shared goUserSelection state before
' the grid is fetched again through GetData.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmData
    Inherits RTLForm

#Region "GlobalDeclarations"

#End Region

#Region "CommonSub"

    ''' <summary>
    ''' Change the current view
    ''' </summary>
    ''' <param name="iValue">  0->DataView, 1->SourceView, 2->UnitView, 3->SubgroupView, 4->StatisticView, 5->CalculateView </param>
    Public Sub ChangeView(ByVal iValue As Integer, Optional ByVal bReloadAll As Boolean = False, Optional ByVal preserveFilters As Boolean = False)

        ' Every label goes back to gsLabelColor first, so that only the label of the view chosen
        ' below ends up in gsLabelSelColor; without the reset the previous view would stay
        ' highlighted.
        lblView.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblUnit.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSubgroup.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblStatistics.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblCalculate.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblPresentationTable.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblPresentationGraph.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblPresentationMap.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        lblSepCalculate.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSepSubgroup.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        ' Only the separators beside Calculate and Subgroup show a bar; the others are padded with
        ' spaces.
        lblSepCalculate.Text = "  |  "
        lblSepSubgroup.Text = "  |  "

        lblsepView.Text = "     "
        lblSepSource.Text = "     "
        lblSepUnit.Text = "     "
        lblSepStatistics.Text = "     "
        lblSepTable.Text = "     "
        lblSepGraph.Text = "     "

        ' The toolbar is set up again on every call, with Info, Doc_Horiz, Sort, Filter and Search
        ' disabled by default; the view cases below enable some of them, and nothing is applied
        ' until diMet_LoadToolBarButtons at the end.
        With DI5_ToolBar1
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.ToolBar_Custom
            .diprop_BigToolBar = gbBigToolBar
            .diprop_BackColor = goToolBarBgColor
            .diprop_ShowToolTips = True

            ' Open is disabled for the DXA and DXN modes; here gsDX_Type is compared as written,
            ' while the view cases below compare it upper-cased.
            If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Open, False)
            Else
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Open, True)
            End If
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Doc_Horiz, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Filter, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search, False)

            ' Button captions come from the current language file, looked up by key.
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Open, GetLngStringValue(GetLanguageFile, "OPEN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print, GetLngStringValue(GetLanguageFile, "PRINT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import, GetLngStringValue(GetLanguageFile, "IMPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export, GetLngStringValue(GetLanguageFile, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Info, GetLngStringValue(GetLanguageFile, "INFORMATION"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Doc_Horiz, GetLngStringValue(GetLanguageFile, "DOCKHORIZONTALLY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort, GetLngStringValue(GetLanguageFile, "SORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Filter, GetLngStringValue(GetLanguageFile, "FILTERS"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search, GetLngStringValue(GetLanguageFile, "SEARCH"))
        End With

        ' A value outside 0 to 5 matches no case, so only the reset labels and default toolbar
        ' above are applied.
        Select Case iValue
            Case 0
                ' The DX only hears of the view change in DXA mode, while the DI assistant is
                ' always told, and geDXA_AssistantType records the view in every mode.
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.DATA_VIEW)
                End If
                geDXA_AssistantType = ASSISTANT_TYPE.DATA_VIEW
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.DATA_VIEW)

                lblView.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlDataview.BringToFront()
                ' Layout stays suspended until ResumeLayout at the end of this case, so the panel
                ' is not laid out over and over while the grid and toolbar change.
                pnlDataview.SuspendLayout()
                ' Without gbChangeDataview the panel only comes forward with the rows it already
                ' has; the flag is cleared at the end, so a later switch back to this view does
                ' not fetch again.
                If gbChangeDataview Then
                    ' mbProcessing is raised while the page combo is emptied, which marks the
                    ' change as made by code for anything that reads the flag.
                    mbProcessing = True
                    cmbPages.SelectedIndex = -1
                    mbProcessing = False

                    ' Clears the search text and the two search boxes of the home child window,
                    ' found by a case-insensitive name match; any exception, such as a form with
                    ' no MDI parent, is ignored.
                    gsSearchString = ""
                    Try
                        For Each frm As Form In Me.ParentForm.MdiChildren
                            If Not frm.Name.ToLower = "frmHome".ToLower Then Continue For

                            CType(frm, frmHome).txtSearch.Text = ""
                            CType(frm, frmHome).txtSearch_ClassicView.Text = ""
                            Exit For
                        Next
                    Catch ex As Exception
                    End Try

                    ' Metadata and IC caches are emptied so that nothing from the old result set
                    ' is reused with the new data.
                    goMDIndicator.Clear()
                    goMDArea.Clear()
                    goMDSource.Clear()
                    goMDCaption.Clear()
                    goICInfo.Clear()
                    goICCaption.Clear()
                    goICNId.Clear()

                    ' ReLoadAll has to run before GetData, so that the lists and, unless
                    ' preserved, the filters are reset before the data is read.
                    If bReloadAll Then ReLoadAll(preserveFilters)

                    GetData("", False, "")

                    ' The old mbProcessing value is restored instead of being set to False, so an
                    ' outer caller's flag survives; page 0 is selected only when pages exist,
                    ' since index 0 on an empty combo would throw.
                    Dim tmpProcessing As Boolean = mbProcessing
                    If cmbPages.Items.Count > 0 Then
                        mbProcessing = True
                        cmbPages.SelectedIndex = 0
                        mbProcessing = tmpProcessing
                    End If
                    gbChangeDataview = False
                End If
                With DI5_ToolBar1

                    ' Search is offered only when free text search is on, and the box shows
                    ' gsSearchString, which the rebuild above may just have emptied.
                    If gbFreeTextSearch Then .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search, True)
                    .diprop_SearchValue = gsSearchString
                    ' With rows, the output, Info, Sort and Filter buttons are enabled. With no
                    ' rows, Filter stays enabled only while some filter is active, so that a
                    ' filter that emptied the grid can still be loosened. For example, with no
                    ' filters and FilterType None it is disabled.
                    If dgdata.Rows.Count > 0 Then
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, True)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export, True)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, True)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, True)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Filter, True)
                    Else
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, False)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, False)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, False)
                        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export, False)
                        If goUserSelection.Filters.Length > 0 OrElse goUserSelection.FilterType <> Queries.CurrentFilterType.None Then
                            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Filter, True)
                        Else
                            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Filter, False)
                        End If
                    End If
                End With
                pnlDataview.ResumeLayout()
            ' Source, unit and subgroup follow the same pattern: notify, highlight, bring the
            ' panel forward, fill its lists and enable Info.
            Case 1
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.DATA_VIEW_SOURCE)
                End If
                geDXA_AssistantType = ASSISTANT_TYPE.DATA_VIEW_SOURCE
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.DATA_VIEW_SOURCE)
                lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlSource.BringToFront()

                GetSource()

                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, True)

            Case 2
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.DATA_VIEW_UNIT)
                End If
                geDXA_AssistantType = ASSISTANT_TYPE.DATA_VIEW_UNIT
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.DATA_VIEW_UNIT)
                lblUnit.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlUnit.BringToFront()

                GetUnit()

                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, True)

            Case 3
                If gsDX_Type.ToUpper = "DXA" Then
                    goFrmMain.SendMessageToDX(ASSISTANT_TYPE.DATA_VIEW_SUBGROUP)
                End If
                geDXA_AssistantType = ASSISTANT_TYPE.DATA_VIEW_SUBGROUP
                goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.DATA_VIEW_SUBGROUP)
                lblSubgroup.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlSubgroup.BringToFront()

                GetSubgrp()

                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Info, True)

            ' Statistics and Calculate notify no assistant and leave geDXA_AssistantType at the
            ' previous view's value.
            Case 4
                lblStatistics.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlStatistics.BringToFront()
                GetStats()

            Case 5
                lblCalculate.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
                pnlCalculate.BringToFront()
                FillCalculateOptions()
        End Select
        ' Applies every enable and caption change made above in a single step.
        DI5_ToolBar1.diMet_LoadToolBarButtons()
    End Sub

    ''' <summary>
    ''' Empties the available and selected lists of all three views and puts each hide toggle back
    ''' to its shown state, with the matching Tag and down image. Each old image is disposed before
    ''' it is replaced, because an image loaded with Image.FromFile holds its file and handles until
    ''' it is disposed.
    ''' </summary>
    Private Sub ReLoadAll(Optional ByVal preserveFilters As Boolean = False)
        lstUnitAvl.Items.Clear()
        lstUnitSel.Items.Clear()
        lstSourceAvl.Items.Clear()
        lstSourceSel.Items.Clear()
        lstSubgrpAvl.Items.Clear()
        lstSubgrpSel.Items.Clear()
        mbSrcHideIUS = False
        btnIUS.Tag = "IUS_SHOW"
        If btnIUS.Image IsNot Nothing Then btnIUS.Image.Dispose()
        btnIUS.Image = Image.FromFile(gsFldrCommonImages & "IUS_down.png")
        mbUnitHideInd = False
        btnUnitInd.Tag = "I_SHOW"
        If btnUnitInd.Image IsNot Nothing Then btnUnitInd.Image.Dispose()
        btnUnitInd.Image = Image.FromFile(gsFldrCommonImages & "IND_down.png")
        mbSGHideInd = False
        btnSGInd.Tag = "I_SHOW"
        If btnSGInd.Image IsNot Nothing Then btnSGInd.Image.Dispose()
        btnSGInd.Image = Image.FromFile(gsFldrCommonImages & "IND_down.png")

        ' Reset all the Filters
        If Not preserveFilters Then
            goIUSFilters = Nothing
            gsDataFilter = ""
            goUserSelection.ResetData()
        End If
    End Sub

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' Paints the split container with the shared bar gradient.
    ''' </summary>
    Private Sub SplitContainer1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Paint
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' iButtonLocation is the button's position on the toolbar; positions 9 and 10 are not handled
    ''' and do nothing.
    ''' </summary>
    Public Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 1 ' Open
                goFrmMain.ShowOpenDatabase()

            Case 2 ' Print
                Dim ctlToPrint As Object
                Me.Cursor = Cursors.WaitCursor

                UpdateMetaDataInfo()
                UpdateICInfo()

                ' Only views 0 to 4 map to a control to print; the calculate view has no entry
                ' here.
                Select Case miCurrentView
                    Case 0
                        ctlToPrint = dgdata
                    Case 1
                        ctlToPrint = lstSourceSel
                    Case 2
                        ctlToPrint = lstUnitSel
                    Case 3
                        ctlToPrint = lstSubgrpSel
                    Case 4
                        ctlToPrint = dgStats
                End Select

                ' Printing is a PDF export of the chosen control.
                ExportData.ExportDataValues(ctlToPrint, ExportData.DI5ExportType.PDF, "", True, Nothing, "", False, False, False, False, True)
                Me.Cursor = Cursors.Default

            Case 3 ' Import
                ImportReport()

            Case 4 ' Export
                ' Export stops when the data grid is empty, even when another view is current,
                ' because only dgdata is checked.
                If dgdata.Rows.Count = 0 Then
                    Exit Select
                End If
                Dim ctrlToExport As Object

                UpdateMetaDataInfo()
                UpdateICInfo()

                Select Case miCurrentView
                    Case 0
                        ctrlToExport = dgdata
                    Case 1
                        ctrlToExport = lstSourceSel
                    Case 2
                        ctrlToExport = lstUnitSel
                    Case 3
                        ctrlToExport = lstSubgrpSel
                    Case 4
                        ctrlToExport = dgStats
                End Select

                Dim m_Frm_ExportOptions As New frmExportOptions
                ' The data option in the export dialog is offered only when the data grid is being
                ' exported.
                m_Frm_ExportOptions.HideControls()

                If ctrlToExport Is dgdata Then
                    m_Frm_ExportOptions.EnableDataOption = True
                Else
                    m_Frm_ExportOptions.EnableDataOption = False
                End If
                m_Frm_ExportOptions.ShowDialog()
                Me.Refresh()
                If Not m_Frm_ExportOptions.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The MDB export asks for a target path and exports with no control. The file
                    ' path returned by ExportDataValues is then copied over the target, and any
                    ' existing file is deleted first. An IOException here shows the file-in-use
                    ' message.
                    If m_Frm_ExportOptions.GetExportOption = ExportData.DI5ExportType.MDB Then
                        ' Ask User for the Export Path
                        With goFrmMain.SaveFileDialog1
                            .InitialDirectory = gsFldrData
                            .FileName = ""
                            .OverwritePrompt = True
                            .CheckPathExists = True
                            .AddExtension = True
                            .Filter = "GaltaRio MDB Files |*.mdb"
                            .ShowDialog()
                        End With

                        ' Save the MDB
                        Dim sExportFileName As String = goFrmMain.SaveFileDialog1.FileName
                        ' An empty file name, as left when the save dialog is cancelled, skips the
                        ' export.
                        If sExportFileName.Length > 0 Then
                            Me.Refresh()
                            Me.Cursor = Cursors.WaitCursor

                            ' Export All the Elements to MDB
                            Dim sBackupFile As String = ExportData.ExportDataValues( _
                                Nothing, m_Frm_ExportOptions.GetExportOption, "", False, Nothing, _
                                System.IO.Path.GetFileNameWithoutExtension(sExportFileName), False, False, False, False, True)

                            If sBackupFile.Length > 0 Then
                                Try
                                    If System.IO.File.Exists(sExportFileName) Then
                                        System.IO.File.Delete(sExportFileName)
                                    End If
                                    IO.File.Copy(sBackupFile, sExportFileName)
                                Catch oEx As IO.IOException
                                    ShowMsg(MessageStrings.File_In_Use, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                                End Try
                            End If

                            Me.Cursor = Cursors.Default

                        End If
                    Else
                        ' The statistics grid differs from the other controls only in the seventh
                        ' argument, False instead of True.
                        If TypeOf (ctrlToExport) Is UltraGrid AndAlso _
                            CType(ctrlToExport, UltraGrid).Name = "dgStats" Then

                            ExportData.ExportDataValues(ctrlToExport, m_Frm_ExportOptions.GetExportOption, "", True, Nothing, "", False, False, False, False, True)

                        Else

                            ExportData.ExportDataValues(ctrlToExport, m_Frm_ExportOptions.GetExportOption, "", True, Nothing, "", True, False, False, False, True)
                        End If
                    End If

                    Me.Cursor = Cursors.Default
                    m_Frm_ExportOptions.Dispose()
                Else
                    m_Frm_ExportOptions.Dispose()
                End If

            Case 5 ' Information
                Select Case miCurrentView
                    Case 0
                        ' The three NIDs come from the grid's active row. With no active row they
                        ' keep whatever values they held before, and the sheet is skipped only
                        ' when all three are zero.
                        If Not (dgdata.ActiveRow Is Nothing) AndAlso Not dgdata.ActiveRow.Cells Is Nothing Then
                            With dgdata.ActiveRow
                                iIndNID = CInt(.Cells("Indicator_Nid").Value)
                                iAreaNID = CInt(.Cells("Area_Nid").Value)
                                iSourceNID = CInt(.Cells("IC_Nid").Value)
                            End With
                        End If
                        If iIndNID = 0 AndAlso iAreaNID = 0 AndAlso iSourceNID = 0 Then
                            Exit Select
                        End If
                        ShowInformation(Queries.InformationSheets.MetaDataInfo)
                        Exit Select

                    Case 1
                        If lstSourceSel.SelectedItems.Count <= 0 Then
                            Exit Select
                        End If
                        ' When IUS is hidden the Tag is the source NID itself. Otherwise the NID
                        ' is the second underscore-separated part with quotes removed, for example
                        ' "'12'_'34'" gives "'34'" and then 34.
                        If mbSrcHideIUS Then
                            iSourceNID = CInt(lstSourceSel.SelectedItems(0).Tag)
                            ShowInformation(Queries.InformationSheets.SourceInfo)
                            Exit Select
                        Else
                            iSourceNID = CInt(Replace(Split(CType(lstSourceSel.SelectedItems(0).Tag, String), "_")(1), "'", ""))
                            ShowInformation(Queries.InformationSheets.SourceInfo)
                            Exit Select
                        End If

                    Case 2
                        If lstUnitSel.SelectedItems.Count <= 0 Then
                            Exit Select
                        End If
                        ' With indicators hidden the unit items carry no indicator NID to show;
                        ' otherwise the indicator NID is the first part of the Tag.
                        If mbUnitHideInd Then
                            Exit Select

                        Else
                            iIndNID = CInt(Replace(Split(CType(lstUnitSel.SelectedItems(0).Tag, String), "_")(0), "'", ""))
                            ShowInformation(Queries.InformationSheets.IndicatorInfo)
                            Exit Select
                        End If


                    Case 3
                        If lstSubgrpSel.SelectedItems.Count <= 0 Then
                            Exit Select
                        End If
                        ' As in the unit view, the indicator NID is the first underscore part of
                        ' the Tag, quotes removed.
                        If mbSGHideInd Then
                            Exit Select
                        End If
                        iIndNID = CInt(Replace(Split(CType(lstSubgrpSel.SelectedItems(0).Tag, String), "_")(0), "'", ""))
                        ShowInformation(Queries.InformationSheets.IndicatorInfo)
                        Exit Select

                End Select


            ' Dock horizontally takes no action.
            Case 6 ' Dock horizontally

            Case 7 ' Sort
                ' A changed sort rebuilds the grid through ChangeView(0) without resetting lists
                ' or filters.
                Dim oForm As New frmDataSort
                oForm.Getsort()
                oForm.ShowDialog()
                If oForm.ChangeRequired Then
                    gbChangeDataview = True
                    ChangeView(0, False, False)
                End If
                oForm = Nothing

            Case 8 ' Filter
                ' The filter dialog's ResetData decides whether ReLoadAll runs; filters are never
                ' preserved in that case.
                Dim m_FrmDataFilters As New frmDataFilters
                m_FrmDataFilters.ShowDialog()
                If m_FrmDataFilters.changeRequired Then
                    gbChangeDataview = True
                    ChangeView(0, m_FrmDataFilters.ResetData, False)
                End If
                m_FrmDataFilters = Nothing

            Case 11 ' Search
                ' The search text is saved because ChangeView(0) overwrites diprop_SearchValue
                ' from gsSearchString and can clear the home search boxes; it is restored on both
                ' outcomes.
                Me.Cursor = Cursors.WaitCursor

                Dim sTempSearch As String = DI5_ToolBar1.diprop_SearchValue

                ' On success the data view is reopened with lists reset; the grid itself is
                ' rebuilt only if gbChangeDataview is set at that point.
                If LoadSearchResults(DI5_ToolBar1.diprop_SearchValue) Then
                    ChangeView(0, True, False)

                    Try
                        For Each frm As Form In Me.ParentForm.MdiChildren
                            If Not frm.Name.ToLower = "frmHome".ToLower Then Continue For
                            CType(frm, frmHome).txtSearch.Text = sTempSearch
                            CType(frm, frmHome).txtSearch_ClassicView.Text = sTempSearch
                            Exit For
                        Next
                    Catch ex As Exception
                    End Try

                Else
                    dgdata.Select()
                    ShowMsg(MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End If

                DI5_ToolBar1.diprop_SearchValue = sTempSearch
                Me.Cursor = Cursors.Default

        End Select
    End Sub

    ''' <summary>
    ''' Lets the user pick a report, takes the data NIDs that the report names, and stores in
    ''' goUserSelection.NormalDeleted the NIDs of every row the report does not list, then refreshes
    ''' the grid. A file that does not exist ends the import with no change.
    ''' </summary>
    Private Sub ImportReport()
        ' IMPORT REPORT
        Dim delim() As Char = {","c}
        Dim sReportFile As String = ""
        Dim mFrmReports As New frmReports(True)
        mFrmReports.ShowDialog()
        sReportFile = mFrmReports.SelcetdReport
        Dim mRptType As Report.ReportType = mFrmReports.ReportType
        mFrmReports.Dispose()
        mFrmReports = Nothing

        If IO.File.Exists(sReportFile) = False Then Exit Sub

        Dim sNormalIdList As String
        Dim Dv As DataView
        ' Report types other than Standard, CAP and MDG leave sNormalIdList as Nothing, which VB
        ' compares equal to "", so they take the no-list branch.
        If mRptType = Report.ReportType.Standard Then
            sNormalIdList = Report.GetDataNIdsFromStandardReport(sReportFile, goUserSelection)
        ElseIf mRptType = Report.ReportType.CAP Or mRptType = Report.ReportType.MDG Then
            sNormalIdList = Report.GetDataNIdsFromCustomReport(sReportFile, goUserSelection, DirectCast(dgdata.DataSource, DataTable))
        End If

        Try
            ' With no ids from the report, Dv keeps every row, so NormalDeleted receives every
            ' data NID of the current selection.
            If sNormalIdList = "" Then
                If goUserSelection.NotesFilter Then
                    '--------------------------for handle filter based on notes------------------
                    Dv = ExecuteMethod("Data_GetNotesDataView_Fast", goUserSelection.Notes_DataNIds, True)
                Else
                    Dv = ExecuteMethod("Data_GetDataNID_Fast")
                End If

            ElseIf sNormalIdList <> "" Then
                goUserSelection.NormalDeleted = ""
                If goUserSelection.NotesFilter Then
                    '--------------------------for handle filter based on notes------------------
                    Dv = ExecuteMethod("Data_GetNotesDataView_Fast", goUserSelection.Notes_DataNIds, True)
                Else
                    Dv = ExecuteMethod("Data_GetDataNID_Fast")
                End If

                ' The report ids are excluded from the view, for example "1,5,9" gives "Data_NId
                ' NOT IN(1,5,9)", so only rows outside the report are collected.
                Dv.RowFilter = "Data_NId NOT IN(" & sNormalIdList & ")"

            End If
            If Dv.Count = 0 Then
                goUserSelection.NormalDeleted = ""
            Else
                ' Each row's first column is appended with a comma; the capacity is only a size
                ' hint, 14 characters for 3 rows.
                Dim mStrBldr As New System.Text.StringBuilder("", 5 * Dv.Count - 1)
                Dim icount As Integer
                For icount = 0 To Dv.Count - 1
                    mStrBldr.Append(Dv(icount).Item(0) & ",")
                Next icount
                If mStrBldr.Length > 0 Then
                    goUserSelection.NormalDeleted = mStrBldr.ToString
                    ' The trailing comma is removed, so "4,7," becomes "4,7".
                    If goUserSelection.NormalDeleted.EndsWith(",") Then
                        goUserSelection.NormalDeleted = goUserSelection.NormalDeleted.Substring(0, goUserSelection.NormalDeleted.Length - 1)
                    End If
                End If

            End If

            ' The grid is refilled with the notes NIDs when the notes filter is on; any exception
            ' along the way is ignored, and NormalDeleted may then already have been changed.
            If goUserSelection.NotesFilter Then
                GetData("", True, goUserSelection.Notes_DataNIds)
            Else
                GetData("", False, "")
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
