' Lets the user pick, from a grid of candidate data sources, which source's value to use for each
' indicator, area and time period of the report being built, as one step in a chain of wizard
' forms. On activation the grid is rebuilt from the report's shared source table whenever the
' selected file or the shared data-changed flag has changed. FillList binds and sorts the table,
' restores ticks from a saved report's XML, and colours and ticks recommended sources. Leaving by
' Next, Back or the navigation combo calls SaveSelectedValue, which turns the ticked rows into the
' report's Sources collection before another form is shown.
Option Explicit On 

Imports DI5_CustomReport.MDGReport
Imports DI5_CustomReport

Public Class frmSource

#Region "variable declarations"

    Private iLoadingPos As Integer
    Private msSource As String = ""

    ''' <summary>
    ''' File path the grid was last loaded for; Frm_Activated compares it with
    ''' AppGeneral.gsLastSelectedFile to decide whether the grid must be rebuilt.
    ''' </summary>
    Private msLastFilePath As String = ""

    Private msIUSNID_TimePeriod As String = String.Empty
    Private msLastSelectedIndicators As String = String.Empty
    Private msLastSelectedTimes As String = String.Empty
    Private flag As Boolean = False

    Private mhtIUS As New Hashtable
    Private mhtIUSTimeperiod As New Hashtable

    Private _DV As DataView
    ''' <summary>
    ''' Points at the report's own source table once FillList has run, so a sort set on its
    ''' DefaultView reorders the grid directly.
    ''' </summary>
    Public sourceData As DataTable

#End Region


#Region "************************************************************************** Window Events and function calling *******************************************************************************"
    ''' <summary>
    ''' The rebuild runs only when the selected file differs from the one last loaded or another
    ''' step has set gbDataChanged; otherwise the grid keeps its rows and ticks between visits.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        AppGeneral.goFrmMain.ResetMDIForm()
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If AppGeneral.gsLastSelectedFile <> msLastFilePath Or AppGeneral.gbDataChanged = True Then
            btnTrSelAll.Visible = False
            btnAvlSelHighlighted.Visible = False

            btnTrSelAll.Visible = False

            ' Resets the navigation combo and blanks the count label before FillList fills the
            ' grid and writes the new count.
            ApplyUserPreferences()
            Application.DoEvents()
            updateTimeperiods()
            FillList(True)
            ' Stored only after a successful reload, so the next activation for the same file
            ' skips the rebuild unless gbDataChanged is set again.
            msLastFilePath = AppGeneral.gsLastSelectedFile
        End If
        ' This runs on every activation, so recommended rows are recoloured even when the grid
        ' was not reloaded. Ticks are left as the user set them.
        ColorRecommendedRows()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The toolbar is cleared first and only Import, Sort and Expand are turned back on before
        ' the buttons are loaded, so those are the only active tools here.
        ApplyUserPreferences()
        Me.ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False
        ApplyLanguageSettings()
        DisableAllToolBarButtons(Me.ucDI5ToolBar)
        Me.ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
        Me.ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, True)
        Me.ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Expand, True)
        Me.ucDI5ToolBar.diMet_LoadToolBarButtons()

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked '2.5.2 Moved to next form
        ' Ticked rows are written into the report before moving on, so the next form sees the
        ' current choices.
        SaveSelectedValue()
        AppGeneral.FindAndDisplayThisAppForm((AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked ' 2.5.5 Cancel Report Generation
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedValue()
        ' Clearing the flag means a later return to this form for the same file keeps its grid
        ' instead of rebuilding it.
        AppGeneral.gbDataChanged = False
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Picking this same form in the combo does nothing, so the current ticks are not saved
        ' again or reloaded.
        If (sFormName = Me.Name) Then
            Exit Sub
        End If
        SaveSelectedValue()
        ' The requested form may be redirected; if the redirect lands back on this form, the combo
        ' is reset to show it and no navigation happens.
        sFormName = AppGeneral.checkFormToDisplay(sFormName)
        ' The data-changed flag survives only when heading to frmMDGReport, so that form can still
        ' see that choices were changed here.
        If sFormName <> "frmMDGReport" Then
            AppGeneral.gbDataChanged = False
        End If
        If (sFormName = Me.Name) Then
            Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            Exit Sub
        End If
        AppGeneral.FindAndDisplayThisAppForm(sFormName)
    End Sub

    ''' <summary>
    ''' Called on Load and on every grid rebuild; the count label is set blank here and filled later
    ''' by ShowCount.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral.MakeNavigationCombo(Me.ucDI5NavigationBar)
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        AppGeneral.SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")

    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xDocLanguage As Xml.XmlDocument = AppGeneral.GetLanguageFile("")
        ' Right-to-left layout is chosen when the language file's PAGEDIRECTION value is "rtl" in
        ' any letter case; the result is stored globally for other forms.
        AppGeneral.gbRTL = (AppGeneral.GetLngStringValue(xDocLanguage, "PAGEDIRECTION").ToLower = "rtl")
        Dim iOffset As Integer = Math.Abs(AppGeneral.gbRTL * -1)

        Me.pnlSelectList.Mirrored = AppGeneral.gbRTL
        Me.pnlAvlTop.Mirrored = AppGeneral.gbRTL

        ''''''''''''''''''NavigationBar Change''''''''''''''''''''''''
        Me.ucDI5NavigationBar.diprop_RTL = AppGeneral.gbRTL

        ' RotateFlip changes the button images in place, so each call flips them again; in this
        ' form it is called only from Frm_Load.
        If AppGeneral.gbRTL Then
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If


        ''''''''''''''''''NavigationBar Change End'''''''''''''''''''

        'Set tooltip
        Dim tt As New ToolTip
        With tt
            .SetToolTip(btnAvlSelHighlighted, AppGeneral.GetLngStringValue(xDocLanguage, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnTrSelAll, AppGeneral.GetLngStringValue(xDocLanguage, "SELECTALL"))
        End With
        ' Button captions come from the same language file, so switching language needs no code
        ' change here.
        Me.ucDI5NavigationBar.diprop_CancelText = AppGeneral.GetLngStringValue(xDocLanguage, "CANCEL")
        Me.ucDI5NavigationBar.diprop_NextText = AppGeneral.GetLngStringValue(xDocLanguage, "NEXT")
        Me.ucDI5NavigationBar.diprop_BackText = AppGeneral.GetLngStringValue(xDocLanguage, "BACK")
        Me.ucDI5NavigationBar.diprop_FinishText = AppGeneral.GetLngStringValue(xDocLanguage, "FINISH")
        AppGeneral.SetNavigationBarText(xDocLanguage, Me.ucDI5NavigationBar)
        xDocLanguage = Nothing

    End Sub

    ' Columns are named as the source table spells them: DataGridView finds a column by its name
    ' with case under Mono.
    Private Sub ApplyLanguageHandlingToGridView()
        ' Must run after the grid is bound, because these columns exist only once DataGridView1
        ' has generated them from the source table.
        Dim xDocLanguage As Xml.XmlDocument = AppGeneral.GetLanguageFile("")
        DataGridView1.Columns("checkboxvalue").HeaderText = ""
        DataGridView1.Columns("IC_Name").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "SOURCE")
        DataGridView1.Columns("DATA_VALUE").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "DATAVALUE")
        DataGridView1.Columns("Area_Name").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "AREA")
        DataGridView1.Columns("Indicator_Name").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "INDICATOR")
        DataGridView1.Columns("Unit_Name").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "UNIT")
        DataGridView1.Columns("Subgroup_Val").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "SUBGROUP")
        DataGridView1.Columns("TimePeriod").HeaderText = AppGeneral.GetLngStringValue(xDocLanguage, "TIMEPERIOD")
    End Sub

    ''' <summary>
    ''' The first (tick) column gets 30 pixels and each other column an equal share of the rest,
    ''' e.g. a 730-pixel display with 8 columns shown gives (730 - 30) / 7 = 100 pixels each. Any
    ''' exception is swallowed, leaving widths as they were.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Try
            If (DataGridView1.Columns.Count > 0) Then
                DataGridView1.Columns.Item(0).Width = 30
                DataGridView1.Columns.Item(1).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(2).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(3).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(4).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(5).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(6).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns.Item(7).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region


#Region "*************************************************************** Timeperiod, Resize, Select All, Clear all and Count function ********************************************************************"

    ''' <summary>
    ''' Rebuilds the report's Timeperiods collection from its first and last year, pairing each year
    ''' with a TimeRange built from its start and end dates, so the collection ends with those two
    ''' entries in that order.
    ''' </summary>
    Private Sub updateTimeperiods()
        'Latest Timeperiod is the lastyear value of mdgreport
        'First Timeperiod is the firstyear value of mdgreport
        Try
            AppGeneral.report.mdgreport.Timeperiods.Clear()
            Dim tp1 As New Timeperiod(AppGeneral.report.mdgreport.FirstYearNid, AppGeneral.report.mdgreport.FirstYear)
            Dim tp1Start As New Timeperiod(AppGeneral.report.mdgreport.FirstYearStartDateNid, AppGeneral.report.mdgreport.FirstYearStartDate)
            Dim tp1End As New Timeperiod(AppGeneral.report.mdgreport.FirstYearEndDateNid, AppGeneral.report.mdgreport.FirstYearEndDate)
            Dim tp1TimeRange As New TimeRange(tp1Start, tp1End)

            Dim tp2 As New Timeperiod(AppGeneral.report.mdgreport.LastYearNid, AppGeneral.report.mdgreport.LastYear)
            Dim tp2Start As New Timeperiod(AppGeneral.report.mdgreport.LastYearStartDateNid, AppGeneral.report.mdgreport.LastYearStartDate)
            Dim tp2End As New Timeperiod(AppGeneral.report.mdgreport.LastYearEndDateNid, AppGeneral.report.mdgreport.LastYearEndDate)
            Dim tp2TimeRange As New TimeRange(tp2Start, tp2End)

            AppGeneral.report.mdgreport.Timeperiods.Add(tp1, tp1TimeRange)
            AppGeneral.report.mdgreport.Timeperiods.Add(tp2, tp2TimeRange)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the available-items panel at just under half the form's width when the form is
        ' resized.
        Me.pnlAvl.Width = (Me.Width / 2) - 3

    End Sub

    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Rebuilds the report's Sources from scratch from the ticked rows, taking one Source per
    ''' IUSNID, time period and area name. Rows are visited in grid order, so if two sources are
    ''' ticked for the same combination only the first one shown is kept; sorting therefore changes
    ''' which one wins.
    ''' </summary>
    Private Sub SaveSelectedValue()
        AppGeneral.report.mdgreport.Sources.Clear()

        Dim sAreaGIDVal As String, sAreaIdVal As String, sDataVal As String
        Dim iDataNid As Integer = 0
        Dim sSourceNameVal As String = String.Empty
        Dim iIUSNid As Integer = 0
        Dim sIUSGID As String = String.Empty
        Dim sFullTitle As String = String.Empty
        Dim sAreaNameVal As String = String.Empty
        Dim sTimePeriodVal As String = String.Empty
        Dim sAreaGID As String = String.Empty
        Dim sAreaID As String = String.Empty
        Dim bIsRecommendedSource As Boolean = False
        Dim htSelected As New Hashtable

        For Each row As DataGridViewRow In DataGridView1.Rows
            If (row.Cells(0).Value = "True") Then
                sSourceNameVal = CType((row.Cells("IC_Name").Value), String)
                sDataVal = CType((row.Cells("Data_Value").Value), String)

                sTimePeriodVal = CType((row.Cells("Timeperiod").Value), String)
                sAreaNameVal = CType((row.Cells("Area_Name").Value), String)
                sIUSGID = CType((row.Cells("IUSGID").Value), String)
                sAreaGID = CType((row.Cells("AreaGid").Value), String)
                sAreaID = CType((row.Cells("AreaId").Value), String)
                iDataNid = CType((row.Cells("Data_Nid").Value), Integer)
                bIsRecommendedSource = CType((row.Cells("RECOMMENDEDSOURCE").Value), Boolean)
                iIUSNid = CType((row.Cells("IUSNID").Value), Integer)


                ' The key joins IUSNID, time period and area name with "#"; the source name is
                ' stored as the value but is not part of the key.
                If Not htSelected.ContainsKey(row.Cells("IUSNID").Value & "#" & row.Cells("TIMEPERIOD").Value & "#" & row.Cells("AREA_NAME").Value) Then
                    htSelected.Add(row.Cells("IUSNID").Value & "#" & row.Cells("TIMEPERIOD").Value & "#" & row.Cells("AREA_NAME").Value, row.Cells("IC_NAME").Value)

                    Dim objSource As New Source(iIUSNid, sIUSGID, sAreaNameVal, sAreaID, sAreaGID, sTimePeriodVal, sSourceNameVal, iDataNid, sDataVal, bIsRecommendedSource)
                    ' Entries are keyed by the row's Data_Nid value.
                    AppGeneral.report.mdgreport.Sources.Add(iDataNid, objSource)
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Shows the grid's row count on the label, or a blank count when the grid has no rows.
    ''' </summary>
    Public Sub ShowCount()
        If DataGridView1.Rows.Count > 0 Then
            AppGeneral.SetLabelPanel(Me.lblPanAvl, "AVAILABLE", DataGridView1.Rows.Count)
        Else
            AppGeneral.SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
        End If
    End Sub
    ''' <summary>
    ''' Colours recommended-source rows and, unless a saved report is being edited, also ticks them.
    ''' Runs after every bind and every header sort, so in a new report recommended sources are
    ''' ticked again after each user sort.
    ''' </summary>
    Public Sub ApplyColorToRecommendedSources()
        Try

            For Each row As DataGridViewRow In DataGridView1.Rows
                ' The cell value is compared as upper-case text, so both Boolean True and the
                ' string "true" count as recommended.
                If row.Cells("RecommendedSource").Value.ToString.ToUpper = "TRUE" Then
                    DataGridView1.Rows(row.Index).DefaultCellStyle.BackColor = AppGeneral.goRSourceColor
                    If Not AppGeneral.bIsSavedReport Then
                        DataGridView1.Rows(row.Index).Cells("checkboxvalue").Value = True
                    End If
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Colours only, without touching ticks; used where the grid was reordered but the user's
    ''' choices must stay.
    ''' </summary>
    Private Sub ColorRecommendedRows()
        Try
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.Cells("RecommendedSource").Value.ToString.ToUpper = "TRUE" Then
                    row.DefaultCellStyle.BackColor = AppGeneral.goRSourceColor
                End If
            Next
        Catch
        End Try
    End Sub

#End Region


#Region "***********************************************Fill List,clearSelections and other grid related events****************************************************************"
    ''' <summary>
    ''' Order matters: the grid is bound and columns hidden before widths and counts are computed,
    ''' saved ticks are restored before recommended sources are applied, and headers and read-only
    ''' flags are set last because they need the generated columns.
    ''' </summary>
    Private Sub FillList(ByVal BothSingleAndMultiple As Boolean)
        Dim ins As New Hashtable
        Dim selTimes As String = String.Empty
        Dim selIndicators As String = String.Empty
        Dim sSourceName As String = String.Empty
        Dim bgray As Color = Color.LightGray
        Me.Cursor = Cursors.WaitCursor


        'Remove all columns from GridView before setting the data source
        DataGridView1.Columns.Clear()

        If Not sourceData Is Nothing Then
            sourceData.Clear()
        End If

        'get the source data for the entire report only once
        sourceData = AppGeneral.report.mdgreport.SourceDataView.Table
        ' With no sort chosen yet, rows are ordered by area, indicator, unit, subgroup, time
        ' period and then source name; the choice is stored on the report so later visits and the
        ' Sort dialog reuse it.
        If AppGeneral.report.mdgreport.SourceSorting.Length = 0 Then
            AppGeneral.report.mdgreport.SourceSorting = "Area_Name ASC,Indicator_Name ASC,Unit_Name ASC,Subgroup_Val ASC,TimePeriod ASC,IC_Name ASC"
        End If
        'the default view is set everytime to the sort order
        sourceData.DefaultView.Sort = AppGeneral.report.mdgreport.SourceSorting


        ' The same sort string is copied to the user-selection view so its order matches the
        ' grid's.
        AppGeneral.report.mdgreport.datahelper.userSelection.Sort = AppGeneral.report.mdgreport.SourceSorting

        DataGridView1.DataSource = sourceData.DefaultView

        DataGridView1.ShowEditingIcon = False

        DataGridView1.RowHeadersVisible = False

        DataGridView1.Columns("DATA_VALUE").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Identifier and helper columns stay in the table for SaveSelectedValue and the
        ' saved-selection matching, but are hidden from the user.
        DataGridView1.Columns("IUSGID").Visible = False
        DataGridView1.Columns("AREAGID").Visible = False
        DataGridView1.Columns("AREAID").Visible = False
        DataGridView1.Columns("DATA_NID").Visible = False
        DataGridView1.Columns("RECOMMENDEDSOURCE").Visible = False
        DataGridView1.Columns("IUSNID").Visible = False
        DataGridView1.Columns("FOOTNOTE").Visible = False
        DataGridView1.Columns("Indicator_Nid").Visible = False
        DataGridView1.Columns("Goal").Visible = False

        ResizeColumnWidths()

        ShowCount()

        'check for saved selection
        If AppGeneral.bIsSavedReport Then
            SelectSavedReportSelections()
        End If

        ApplyColorToRecommendedSources()
        ApplyLanguageHandlingToGridView()


        'Disable Grid Columns
        DisableGridColumns()

        Me.Cursor = Cursors.Default
        flag = False
    End Sub

    ''' <summary>
    ''' When no data change is pending, all ticks are cleared before the saved ones are restored;
    ''' otherwise only rows sharing an indicator, area and time period with a saved entry are
    ''' cleared, keeping the user's other ticks. Either way each saved combination ends with only
    ''' its saved source ticked.
    ''' </summary>
    Private Sub SelectSavedReportSelections()
        If AppGeneral.gbDataChanged = False Then
            ClearSelections()
        Else
            ClearSavedSelections()
        End If
        Dim xdData As New DataSet
        ' Rereads the saved report's XML on every call; only its IUSTimeperiodSource table is
        ' used.
        xdData.ReadXml(AppGeneral.sXMLFilePath)
        If xdData.Tables.Contains("IUSTimeperiodSource") Then
            For Each sourceRow As DataRow In xdData.Tables("IUSTimeperiodSource").Rows
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' The grid key has four parts and the saved key six, so they are equal only
                    ' when the IUSGID cell already holds the indicator, unit and subgroup GIDs
                    ' joined by "#", and the saved Area value equals the row's AREAGID.
                    Dim value As String = row.Cells("IUSGID").Value & "#" & row.Cells("AREAGID").Value & "#" & row.Cells("TIMEPERIOD").Value & "#" & row.Cells("IC_NAME").Value
                    Dim sourceIUSGID As String = sourceRow("IndicatorGid").ToString & "#" & sourceRow("UnitGid").ToString & "#" & sourceRow("SubgroupGid").ToString & "#" & sourceRow("Area").ToString & "#" & sourceRow("TimePeriod").ToString & "#" & sourceRow("Source").ToString
                    If value = sourceIUSGID Then
                        Dim cb As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
                        cb.Value = True
                    End If
                Next
            Next
        End If

    End Sub


    ''' <summary>
    ''' Same matching as SelectSavedReportSelections but without the source name, so every candidate
    ''' source for a saved indicator, area and time period is unticked.
    ''' </summary>
    Private Sub ClearSavedSelections()
        Dim xdData As New DataSet
        xdData.ReadXml(AppGeneral.sXMLFilePath)
        If xdData.Tables.Contains("IUSTimeperiodSource") Then
            For Each sourceRow As DataRow In xdData.Tables("IUSTimeperiodSource").Rows
                For Each row As DataGridViewRow In DataGridView1.Rows
                    Dim value As String = row.Cells("IUSGID").Value & "#" & row.Cells("AREAGID").Value & "#" & row.Cells("TIMEPERIOD").Value
                    Dim sourceIUSGID As String = sourceRow("IndicatorGid").ToString & "#" & sourceRow("UnitGid").ToString & "#" & sourceRow("SubgroupGid").ToString & "#" & sourceRow("Area").ToString & "#" & sourceRow("TimePeriod").ToString
                    If value = sourceIUSGID Then
                        Dim cb As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
                        cb.Value = False
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Unticks every row through the first cell, which holds the tick box.
    ''' </summary>
    Private Sub ClearSelections()
        'clear all selection
        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim cb As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
            cb.Value = False
        Next
    End Sub

    ''' <summary>
    ''' Leaves only the tick column editable; any error, such as a missing column, is swallowed so
    ''' the grid still loads.
    ''' </summary>
    Private Sub DisableGridColumns()
        Try
            DataGridView1.Columns("IC_Name").ReadOnly = True
            DataGridView1.Columns("DATA_VALUE").ReadOnly = True
            DataGridView1.Columns("TimePeriod").ReadOnly = True
            DataGridView1.Columns("Area_Name").ReadOnly = True
            DataGridView1.Columns("Indicator_Name").ReadOnly = True
            DataGridView1.Columns("Subgroup_Val").ReadOnly = True
            DataGridView1.Columns("Unit_Name").ReadOnly = True
            DataGridView1.Columns("RECOMMENDEDSOURCE").ReadOnly = True
        Catch
        End Try
    End Sub

#End Region


#Region " Wait Cursor setting for different events."
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' The outer and inner Select Case test the same value, so each inner block runs exactly
        ' when its outer case matches.
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Import
                Select Case iButtonLocation
                    Case DI5_ToolBar.clsButton.ButtonTypes.Import
                        Dim miForm As New frmImport
                        miForm.mbShowAllFiles = True
                        ' Closing the modal import dialog reactivates this form, and Frm_Activated
                        ' then reloads the grid if the selected file or the data-changed flag has
                        ' changed.
                        miForm.ShowDialog()
                        Me.Refresh()
                        miForm.Dispose()
                End Select
            Case DI5_ToolBar.clsButton.ButtonTypes.Sort
                Select Case iButtonLocation
                    Case DI5_ToolBar.clsButton.ButtonTypes.Sort
                        Dim miForm As New frmDataSort
                        ' Getsort loads the current sort into the dialog before it is shown.
                        miForm.Getsort()
                        miForm.ShowDialog()
                        If miForm.ChangeRequired Then
                            ' Reapplying the sort to the bound view reorders the grid in place;
                            ' rows are recoloured because the colouring is tied to grid rows,
                            ' while ticks are left alone.
                            sourceData.DefaultView.Sort = AppGeneral.report.mdgreport.SourceSorting
                            ColorRecommendedRows()
                        End If
                        miForm.Dispose()
                        miForm = Nothing
                End Select
        End Select
    End Sub
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ' Only a click in the tick column marks the data as changed, which forces a rebuild on the
        ' next activation and changes how saved selections are restored.
        If e.ColumnIndex = 0 Then
            AppGeneral.gbDataChanged = True
        End If
    End Sub
    Private Sub DataGridView1_CellStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles DataGridView1.CellStateChanged
    End Sub
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
    End Sub
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        'check for change in sort

        If DataGridView1.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
            AppGeneral.report.mdgreport.datahelper.userSelection.Sort = sourceData.Columns(e.ColumnIndex).ToString & " ASC"
        Else
            AppGeneral.report.mdgreport.datahelper.userSelection.Sort = sourceData.Columns(e.ColumnIndex).ToString & " DESC"
        End If

    End Sub
    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' A key released with Alt held also counts as a change to the selection.
        If e.Alt = True Then
            AppGeneral.gbDataChanged = True
        End If
    End Sub
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged

    End Sub
    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        ' A header sort reorders the rows, so colouring (and, for a new report, ticking) of
        ' recommended sources is applied again.
        ApplyColorToRecommendedSources()
    End Sub

#End Region

End Class
