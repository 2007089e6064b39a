' A wizard step in which the user sets a From and a To period for each selected time period in a
' grid, and the choices are stored in the shared hashtable gHTTimeRange and in
' report.capreport.Timeperiods. On activation the grid is rebuilt from gHTTimeRange, which is
' first reconciled with the report's selected periods, then bound and given a drop-down list of
' periods. Cell edits, navigation and Import call SaveSelectedTimeRanges, which clears both stores
' and refills them from the grid rows. A string snapshot of Timeperiods, taken on activation, is
' compared on Next or on selecting another form to set gbDataChanged. mbRangesSnapshotTaken makes
' sure the snapshot is taken again only after one of those comparisons.
Imports DI5_NavigationBar.DI5_NavigationBar
Imports System.IO
Imports DI5_SelectionList.CSVList
Imports DI5_CustomReport
Imports System.Collections
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Printing
Imports System.Drawing

Public Class frmTimeRange
    ''' <summary>
    ''' Holds the gsLastSelectedFile value the grid was last set up for; when the global differs,
    ''' Activated reapplies preferences and discards mArrRange before rebuilding.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Holds the single table bound to the grid; each table builder replaces it with a new DataSet,
    ''' so any earlier reference to its table stops tracking the grid.
    ''' </summary>
    Public mdts As New DataSet
    ''' <summary>
    ''' Snapshot from GetTimeperiodsInTimeRanges, laid out as year,from,to for each range and joined
    ''' by commas.
    ''' </summary>
    Public mTempTimeRanges As String = String.Empty
    ''' <summary>
    ''' Keeps reactivations, such as the form regaining focus, from overwriting the snapshot, so
    ''' edits made before a reactivation still count as changes on Next.
    ''' </summary>
    Private mbRangesSnapshotTaken As Boolean = False
    '===================================================================================
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '-----------------------------------------------------------------------------------
        ' PURPOSE: To initialize form
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Same file: only the grid is rebuilt. Different file: the caption and navigation combo
        ' are refreshed and the row array from the old file is dropped first.
        If gsLastSelectedFile = msLastFilePath Then
            Customizegrid()
        Else
            ApplyUserPreferences()
            mArrRange = Nothing
            Customizegrid()
            msLastFilePath = gsLastSelectedFile
        End If
        ' Snapshot of the ranges, taken again only after Next or form selection has compared
        ' against it to decide whether to set gbDataChanged, not on every reactivation.
        If Not mbRangesSnapshotTaken Then
            ' Reads Timeperiods, which holds what SaveSelectedTimeRanges last wrote, not the grid
            ' that was just rebuilt.
            mTempTimeRanges = GetTimeperiodsInTimeRanges()
            mbRangesSnapshotTaken = True
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '-----------------------------------------------------------------------------------
        ' PURPOSE: To initialize form
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------
        Trace.WriteLine(CStr(Now) & ":" & FN_FILE_GRIDRANGE & ":" & "Form_Load", TRACELEVEL2_LOW)

        ' The GoTo button is disabled for this step; only Next, Back, Cancel and the form combo
        ' navigate.
        ucDI5NavigationBar.diprop_EnableButton(ButtonType.GoTo) = False
        ApplyLanguageSettings()
        Trace.WriteLine(MN_LOAD_COMPLETED, TRACELEVEL2_LOW)

        ' The toolbar's Import button is handled by ucDI5ToolBar_DI_ToolBar_Button_Clicked below.
        LoadToolbar(ucDI5ToolBar, False)
    End Sub
    '=========================================================================================================
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        '-----------------------------------------------------------------------------------
        ' PURPOSE: Displays the form as defined by the navigation bar
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------
        If mTempTimeRanges <> GetTimeperiodsInTimeRanges() Then
            ' Compared before saving. AfterCellUpdate has already saved each edit, so this catches
            ' any change made since the snapshot.
            gbDataChanged = True
        End If
        ' Cleared so the next activation of this form takes a fresh snapshot of the ranges as they
        ' are now.
        mbRangesSnapshotTaken = False
        ' Saving happens after the comparison, so the comparison measures changes since activation
        ' and not since this save.
        SaveSelectedTimeRanges()
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        '-----------------------------------------------------------------------------------
        ' PURPOSE: To cancel the existing navigation,resets the navigation form
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        '-----------------------------------------------------------------------------------
        ' PURPOSE: Moves to the previous form
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------
        SaveSelectedTimeRanges()
        ' Back neither compares nor resets the snapshot flag, so on returning to this form a later
        ' Next still compares against the snapshot taken before leaving.
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        '-----------------------------------------------------------------------------------
        'PURPOSE: To display the selected form
        '
        'INPUTS:  sFormName : String containing the name of the form

        'RETURNS: None
        '-----------------------------------------------------------------------------------
        If sFormName <> Me.Name Then
            ' Same check as Next, done only when a different form is chosen; choosing this form in
            ' the combo does nothing at all.
            If (mTempTimeRanges <> GetTimeperiodsInTimeRanges()) Then
                gbDataChanged = True
            End If
            mbRangesSnapshotTaken = False
            SaveSelectedTimeRanges()
            ' The form actually shown is the one checkFormToDisplay returns, which need not be the
            ' name picked in the combo.
            sFormName = checkFormToDisplay(sFormName)
            FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub
    '============================================================================================
    Public Sub ApplyUserPreferences()
        '--------------------------------------------------------------------------
        'PURPOSE: To read and apply user specified preferences

        'INPUTS:  None

        'RETURNS: None
        '--------------------------------------------------------------------------
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1)
        ' The combo is rebuilt before this form is marked as selected in it, so the selection
        ' applies to the new item list.
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name


    End Sub
    Private Sub ApplyLanguageSettings()
        '-----------------------------------------------------------------------
        'PURPOSE: To apply new language to form

        'INPUTS:  None

        'RETURNS: None
        '-----------------------------------------------------------------------
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        ' The same language file also supplies the YEAR, FROM and TO captions that name the grid
        ' columns, and every column lookup in this form resolves names through those keys.
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlDoc, "FINISH")
        ucDI5NavigationBar.diprop_RTL = gbRTL
        SetNavigationBarText(xmlDoc, ucDI5NavigationBar)
        xmlDoc = Nothing

    End Sub
    Private Sub SaveSelectedValue()
        '-----------------------------------------------------------------------
        'PURPOSE: To save selected values to XML file

        'INPUTS:  None

        'RETURNS: None
        '-----------------------------------------------------------------------
    End Sub

    Private Sub SaveSelectedTimeRanges()
        ' PURPOSE: To save the TimeRanges selected by the user to a hashtable
        '
        ' INPUTS:  None
        '
        ' RETURNS: None
        '
        '-----------------------------------------------------------------------------------------
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        ' One row of three texts per grid row; the array is rebuilt on every save, so it always
        ' matches the current row count.
        ReDim mArrRange(UltraGrid1.Rows.Count - 1, 2)
        Dim days As String = String.Empty
        'Resetting data Start
        report.capreport.Timeperiods.Clear()
        gHTTimeRange.Clear()
        'Resetting data End

        For i As Integer = 0 To UltraGrid1.Rows.Count - 1
            ' Any exception inside a row skips the rest of that row silently: it is left out of
            ' both stores, and its mArrRange entries may be only partly filled.
            Try
                ' Stored in gHTTimeRange in the form "from,to", for example From 2004 and To 2006
                ' give "2004,2006"; CreateDataTable later splits this on the comma to refill the
                ' grid.
                days = UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "FROM")).Text + "," + UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "TO")).Text
                ' Year, From and To are each looked up by their text; the first match supplies the
                ' id and the stored period text, and no match gives a Timeperiod with id 0 and the
                ' cell text.
                Dim drTime1 As DataView = report.capreport.DataHelper.GetTimeByPeriod(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "YEAR")).Text)
                Dim year As Timeperiod
                If drTime1.Count > 0 Then
                    year = New Timeperiod(CInt(drTime1.Item(0).Item("Timeperiod_Nid").ToString), drTime1.Item(0).Item("Timeperiod").ToString)
                Else
                    year = New Timeperiod(0, UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "YEAR")).Text)
                End If
                Dim drTime2 As DataView = report.capreport.DataHelper.GetTimeByPeriod(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "FROM")).Text)
                Dim StartTime As Timeperiod
                If drTime2.Count > 0 Then
                    StartTime = New Timeperiod(CInt(drTime2.Item(0).Item("Timeperiod_Nid").ToString), drTime2.Item(0).Item("Timeperiod").ToString)
                Else
                    StartTime = New Timeperiod(0, UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "FROM")).Text)
                End If
                Dim drTime3 As DataView = report.capreport.DataHelper.GetTimeByPeriod(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "TO")).Text)
                Dim EndTime As Timeperiod
                If drTime3.Count > 0 Then
                    EndTime = New Timeperiod(CInt(drTime3.Item(0).Item("Timeperiod_Nid").ToString), drTime3.Item(0).Item("Timeperiod").ToString)
                Else
                    EndTime = New Timeperiod(0, UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "TO")).Text)
                End If

                If StartTime IsNot Nothing And EndTime IsNot Nothing Then
                    Dim trimeRng As New TimeRange(StartTime, EndTime)
                    ' The range is keyed by the year's Timeperiod object, which
                    ' GetTimeperiodsInTimeRanges later walks to build the snapshot.
                    report.capreport.Timeperiods.Add(year, trimeRng)
                End If

                ' Copies cells by position, which follows the Year, From, To column order set in
                ' GetTimeRangeDataTable.
                For j As Integer = 0 To 2
                    mArrRange(i, j) = UltraGrid1.Rows(i).Cells(j).Text
                Next
                Try
                    ' Only the first row for a given year text is kept in the hashtable; later
                    ' rows for the same year are still added to Timeperiods.
                    If Not gHTTimeRange.ContainsKey(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "YEAR")).Text) Then
                        gHTTimeRange.Add(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlDoc, "YEAR")).Text, days)
                    End If
                Catch
                End Try
                StartTime = Nothing
                EndTime = Nothing
            Catch
            End Try
        Next
    End Sub
    Sub Customizegrid(Optional ByVal ForImport As Boolean = False)
        '----------------------------------------------------------------------------------------
        ' PURPOSE:   To set the appearance Options of the UltraGrid
        '
        ' INPUT:    None
        '
        ' RETURNS:  None
        '
        '-----------------------------------------------------------------------------------------
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")

        'Setting Grid Appearance
        With UltraGrid1
            .DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted

            .DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Appearance.BackColor = Color.White
        End With
        ' Order matters: the table must exist and be bound before PopulateTimePeriodValueList
        ' reads its rows, and the list must exist before the columns fetch it by the key
        ' "TimePeriods".
        CreateDataTable(ForImport)
        xmlDoc = GetLanguageFile("")
        UltraGrid1.DataSource = mdts.Tables(0)
        UltraGrid1.DataBind()
        PopulateTimePeriodValueList()

        ' From and To both become drop-downs limited to the shared period list; Year gets no list
        ' because it is not meant to be edited.
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "FROM")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods")
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "FROM")).Style = ColumnStyle.DropDownList
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "FROM")).Width = 300
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "TO")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods")
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "TO")).Style = ColumnStyle.DropDownList
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "YEAR")).Width = 400
        ' Year cells can be focused but not changed, so the key of each range stays fixed.
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "YEAR")).CellActivation = Activation.ActivateOnly
        UltraGrid1.DisplayLayout.Bands(0).Columns(GetLngStringValue(xmlDoc, "YEAR")).SortIndicator = SortIndicator.Ascending
        'Hide the Group by Box
        UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
        xmlDoc = Nothing
    End Sub


    Private Sub PopulateTimePeriodValueList()
        '----------------------------------------------------------------------------------------
        ' PURPOSE:   Populates the Value list for time periods
        '
        ' INPUT:    None
        '
        ' RETURNS:  None
        '
        '-----------------------------------------------------------------------------------------
        Dim ilImages As New ImageList

        ' Clear removes every value list on the layout, not only TimePeriods, and the list is then
        ' rebuilt from scratch on each call.
        If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods") Then
            UltraGrid1.DisplayLayout.ValueLists.Clear()
        End If
        Dim tps As ValueList = UltraGrid1.DisplayLayout.ValueLists.Add("TimePeriods")
        Dim alPeriods As New ArrayList
        'Populating the Value list
        For i As Integer = 1980 To 2015
            tps.ValueListItems.Add(i.ToString)
            alPeriods.Add(i.ToString)
        Next
        ' Periods already present in the grid are added as well, so they stay selectable.
        For Each drPeriod As DataRow In mdts.Tables(0).Rows
            For j As Integer = 0 To 2
                ' Empty cells are skipped, and alPeriods stops duplicates. For example, a row
                ' whose From is "2004-2005" adds that text once, even if several rows use it.
                If drPeriod(j).ToString.Length > 0 AndAlso Not alPeriods.Contains(drPeriod(j).ToString) Then
                    tps.ValueListItems.Add(drPeriod(j).ToString)
                    alPeriods.Add(drPeriod(j).ToString)
                End If
            Next
        Next
        ' Descending sort shows the latest periods first in the drop-down.
        tps.SortStyle = ValueListSortStyle.Descending
    End Sub

    ''' <summary>
    ''' Saving on every committed cell keeps Timeperiods current, so the Next and form-selection
    ''' comparisons see each edit.
    ''' </summary>
    Private Sub UltraGrid1_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.AfterCellUpdate
        '----------------------------------------------------------------------------------------
        ' PURPOSE:   user may change the Row, or Edit the period from the UltraGrid while entering the Quotes easily
        '
        ' INPUT:     Sender,Events
        '
        ' RETURNS:  None
        '
        '-----------------------------------------------------------------------------------------
        SaveSelectedTimeRanges()
    End Sub
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' The ranges are saved before the modal import dialog opens, so the import starts from
            ' what the grid shows now.
            Case ToolBarButtonLocation.Import
                SaveSelectedTimeRanges()
                Dim frmImp As New frmImport()
                frmImp.mbShowAllFiles = False
                frmImp.ShowDialog()
                Me.Refresh()
                frmImp.Dispose()
        End Select

    End Sub
    ''' <summary>
    ''' Builds one year,from,to triple per Timeperiods entry, in key enumeration order; two ranges
    ''' give, for example, "2005,2004,2006,2007,2007,2007". An exception part way through returns
    ''' whatever was built up to that point.
    ''' </summary>
    Private Function GetTimeperiodsInTimeRanges() As String
        Dim strTimeperiodsInTimeRanges As String = String.Empty
        Try
            For Each tp As Timeperiod In report.capreport.Timeperiods.Keys
                If strTimeperiodsInTimeRanges.Length > 0 Then
                    strTimeperiodsInTimeRanges &= ","
                End If
                strTimeperiodsInTimeRanges = strTimeperiodsInTimeRanges & tp.Value & "," & report.capreport.Timeperiods.Item(tp).FromTimeperiod.Value & "," & report.capreport.Timeperiods.Item(tp).ToTimeperiod.Value
            Next
        Catch ex As Exception

        End Try
        Return strTimeperiodsInTimeRanges
    End Function
    Private Function GetTimeRangeDataTable() As DataTable
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        ' Three columns named by the translated YEAR, FROM and TO captions, in that order; the
        ' positional indices 0, 1 and 2 used elsewhere depend on this order.
        Dim dt As New DataTable("TimeRange")
        Try
            Dim dcyear As New DataColumn(GetLngStringValue(xmlDoc, "YEAR"))
            dcyear.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(dcyear)

            Dim dcFrom As New DataColumn(GetLngStringValue(xmlDoc, "FROM"))
            dcFrom.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(dcFrom)

            Dim dcTo As New DataColumn(GetLngStringValue(xmlDoc, "TO"))
            dcFrom.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(dcTo)


        Catch
        End Try
        Return dt
    End Function

    Public Sub createDataTableFromDataBase()
        '<summary>
        '   Purpose: To initialize datatable from master table of timeperiod in frmtimerange
        '</summary>
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        ' Each non-empty selected period becomes a row whose From and To equal the period itself,
        ' so "2005" gives 2005, 2005, 2005.
        Dim years As String = report.capreport.getSelectedTimeperiodsWithOutQuotes
        Dim year() As String = years.Split(CChar(","))
        Dim i As Integer = 0
        Dim dt As DataTable = GetTimeRangeDataTable()
        Dim dr As DataRow
        While i < year.Length

            If year(i).Length <> 0 Then
                dr = dt.NewRow
                dr(0) = year(i)
                dr(1) = year(i)
                dr(2) = year(i)
                dt.Rows.Add(dr)
            End If
            i = i + 1
        End While
        mdts = New DataSet
        mdts.Tables.Add(dt)
        ' AcceptChanges marks the new rows as unchanged, so the table starts with no pending
        ' edits.
        mdts.AcceptChanges()
    End Sub

    ''' <summary>
    '''  Purpose: To initialize datatable for Time range grid i.e. To store selected timeperiod from grid and concatenate them in a TimeRange HashTable
    '''  Modified: Removed the Concatenation logic and used Report.vb's function to get the time by period(using Timeperiod table in mainData.mdb  
    '''  Modified: Removed CheckingYear() (11-Sep-09). 
    ''' </summary>
    ''' <param name="ForImport"></param>
    ''' <remarks></remarks>
    Private Sub CreateDataTable(Optional ByVal ForImport As Boolean = False)
        Dim de As DictionaryEntry
        Dim I As Integer = 0
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")
        Dim dr As DataRow
        'Filling Grid from Timeperiod List--------------------------------
        Dim dt As DataTable = GetTimeRangeDataTable()
        Dim sTimeperiod() As String = report.capreport.getSelectedTimeperiodsWithOutQuotes().Split(CChar(","))
        Dim yr As String = String.Empty
        ' Years no longer selected are removed first; missing years are then added when the counts
        ' differ. Keys already present keep their stored range, so a range the user edited
        ' survives the form being activated again.
        Dim staleKeys As New ArrayList
        ' Keys are collected first and removed afterwards because a Hashtable cannot be changed
        ' while it is being enumerated.
        For Each key As Object In gHTTimeRange.Keys
            If Array.IndexOf(sTimeperiod, key.ToString()) < 0 Then
                staleKeys.Add(key)
            End If
        Next
        For Each key As Object In staleKeys
            gHTTimeRange.Remove(key)
        Next
        ' After the removal every key is a selected period, so equal counts mean nothing is
        ' missing. For example, with 2005, 2006 and 2007 selected and keys 2005 and 2008, 2008 is
        ' removed, the count 1 differs from 3, and 2006 and 2007 get default ranges.
        If sTimeperiod.Length <> gHTTimeRange.Count Then
            For I = 0 To sTimeperiod.Length - 1
                If gHTTimeRange.ContainsKey(sTimeperiod(I)) = False Then
                    yr = sTimeperiod(I)
                    If yr.Length > 4 Then
                        yr = yr.Substring(0, 4)
                    End If
                    If gHTTimeRange.ContainsKey(sTimeperiod(I)) = False Then
                        gHTTimeRange.Add(sTimeperiod(I), report.capreport.getConcatenatedTimeRange(sTimeperiod(I)))
                    End If
                End If
            Next
        End If
        ' Rows follow Hashtable enumeration order, not selection order. Each stored value must
        ' contain a comma, since the text before it becomes From and the text after it becomes To.
        For Each de In gHTTimeRange
            dr = dt.NewRow
            dr(0) = de.Key
            Dim ar() As String = de.Value.ToString().Split(CChar(","))
            dr(1) = ar(0)
            dr(2) = ar(1)
            dt.Rows.Add(dr)
        Next
        ' Unlike createDataTableFromDataBase, AcceptChanges is not called here, so the rows stay
        ' in the Added state.
        mdts = New DataSet
        mdts.Tables.Add(dt)
    End Sub


    ''' <summary>
    ''' Fills gHTTimeRange and the grid table like CreateDataTable, but keys for years that are no
    ''' longer selected are kept and shown as rows.
    ''' </summary>
    Private Sub CreateDataTableFromArray()
        Dim de As DictionaryEntry
        Dim I As Integer = 0
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile("")

        Dim dr As DataRow
        'Filling Grid from Timeperiod List--------------------------------
        Dim dt As DataTable = GetTimeRangeDataTable()
        Dim sTimeperiod() As String = report.capreport.getSelectedTimeperiodsWithOutQuotes.Split(CChar(","))
        Dim yr As String = String.Empty
        ' With no stale-key removal, equal counts can hide a missing year. For example, with 2005
        ' and 2006 selected and keys 2005 and 2009, both counts are 2, so 2006 is not added.
        If sTimeperiod.Length <> gHTTimeRange.Count Then
            For I = 0 To sTimeperiod.Length - 1
                If gHTTimeRange.ContainsKey(sTimeperiod(I)) = False Then
                    yr = sTimeperiod(I)
                    If yr.Length > 4 Then
                        yr = yr.Substring(0, 4)
                    End If
                    Try
                        ' An error while adding one year is swallowed, and the loop goes on to the
                        ' next selected period.
                        gHTTimeRange.Add(sTimeperiod(I), report.capreport.getConcatenatedTimeRange(sTimeperiod(I)))
                    Catch
                    End Try
                End If
            Next
        End If
        For Each de In gHTTimeRange
            dr = dt.NewRow
            dr(0) = de.Key
            Dim ar() As String = de.Value.ToString().Split(CChar(","))
            dr(1) = ar(0)
            dr(2) = ar(1)
            dt.Rows.Add(dr)
        Next
        mdts = New DataSet
        mdts.Tables.Add(dt)
    End Sub
End Class
