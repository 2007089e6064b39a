' Lets the user choose a From and To year for each first-year entry of the current report in a
' grid, and writes the first row's choice back to the report's first-year start and end dates. On
' activation the grid is rebuilt only when the selected file or the report's FirstYear has
' changed, and a "start,end" snapshot of the report range is taken then. Every navigation handler
' and the import toolbar button first call SaveSelectedValue, which copies the grid into
' gHTFirstYearRange and mArrRange and resolves the first row's years through the data helper. The
' navigation handlers then compare the report's range with the snapshot to raise gbDataChanged
' before moving to another form.
Imports DI5_MDG.Constants
Imports System.Xml
Public Class frmFirstYearRange

    Private msTimePeriod As String = "" 'global variable to save the timeperiod XML value
    ''' <summary>
    ''' File path the grid was last built for, compared with gsLastSelectedFile in Frm_Activated and
    ''' CreateDataTable.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Report FirstYear at the last rebuild; a different value forces a rebuild on activation.
    ''' </summary>
    Private msFirstYear As String = ""      ''ch01 24-july
    ''' <summary>
    ''' Holds the single "TimeRange" table bound to the grid; a new DataSet replaces it each time a
    ''' table is built.
    ''' </summary>
    Public mdts As New DataSet
    ''' <summary>
    ''' "start,end" snapshot of the report's first-year dates taken at rebuild, compared by the
    ''' navigation handlers to detect user changes.
    ''' </summary>
    Private msTempFirstYearRange As String = String.Empty

#Region "Form Events"
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        Me.Cursor = Cursors.Default
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Rebuilding on every activation would discard unsaved grid edits, so the grid is rebuilt
        ' only when the file or the first year differs from what it was built for.
        If gsLastSelectedFile <> msLastFilePath Or report.mdgreport.FirstYear.ToString <> msFirstYear Then
            ApplyUserPreferences()
            'delete the list if it is already exist
            If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods") Then
                UltraGrid1.DisplayLayout.ValueLists.Remove("TimePeriods")
                UltraGrid1.DisplayLayout.ValueLists.Remove("TimePeriods2")
            End If
            ' Cleared so CreateDataTable does not take its mArrRange branch on this rebuild.
            mArrRange = Nothing ''ch01 24-july

            Customizegrid()
            ' Recorded after Customizegrid, so CreateDataTable's saved-report test still compares
            ' against the previous path during this rebuild.
            msLastFilePath = gsLastSelectedFile
            msFirstYear = report.mdgreport.FirstYear ''ch01 24-july
            ' Example: start "1990" and end "1992" give "1990,1992"; any later mismatch means the
            ' user changed the range.
            msTempFirstYearRange = report.mdgreport.FirstYearStartDate & "," & report.mdgreport.FirstYearEndDate
        End If
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()
        ' Next starts disabled; the navigation bar decides when it is re-enabled.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
        ApplyLanguageSettings()
        LoadToolbar(ucDI5ToolBar)
    End Sub

#End Region

#Region "Navigation Bar"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Saving first updates the report dates that the following comparison reads.
        SaveSelectedValue()
        'If the user changed anything before clicking next
        If msTempFirstYearRange <> report.mdgreport.FirstYearStartDate & "," & report.mdgreport.FirstYearEndDate Then  '1024
            gbDataChanged = True
        End If
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedValue() ''ch01 24-july
        'If the user changed anything before clicking previous
        If msTempFirstYearRange <> report.mdgreport.FirstYearStartDate & "," & report.mdgreport.FirstYearEndDate Then  '1024
            gbDataChanged = True
        End If
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Reselecting this same form does nothing, so the grid is neither saved nor re-read.
        If sFormName <> Me.Name Then
            ''ch01 24-july
            SaveSelectedValue()
            'also if we are on the same form, no need for the below
            sFormName = checkFormToDisplay(sFormName)
            'If the user changed anything before selecting a new form in the navigation
            If msTempFirstYearRange <> report.mdgreport.FirstYearStartDate & "," & report.mdgreport.FirstYearEndDate Then
                gbDataChanged = True
            End If
            FindAndDisplayThisAppForm(sFormName)

        End If
    End Sub
#End Region

#Region "Form Specific"
    Public Sub ApplyUserPreferences()
        ' The caption comes from a fixed slot of gsFormsArray, so the form's position in that
        ' array must not change.
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1)
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        msTimePeriod = "Time Period"

    End Sub

    'set the language for the form
    Private Sub ApplyLanguageSettings()
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")
        ' Any case of "rtl" turns on right-to-left layout; any other value turns it off.
        gbRTL = (GetLngStringValue(xmlLanguageDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(xmlLanguageDoc, "USERPREFRENCES")
        Dim ibRTL As Integer = Math.Abs(CInt(gbRTL))
        pnlSelectList.Mirrored = gbRTL
        ucDI5NavigationBar.diprop_RTL = gbRTL
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlLanguageDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlLanguageDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlLanguageDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlLanguageDoc, "FINISH")

        SetNavigationBarText(xmlLanguageDoc, ucDI5NavigationBar)

        xmlLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Copies every grid row into gHTFirstYearRange (year to "from,to") and into mArrRange (Year,
    ''' From, To by column index), then sets the report's first-year start and end from the first
    ''' row only.
    ''' </summary>
    Private Sub SaveSelectedValue()
        'clear the hashtable
        gHTFirstYearRange.Clear()
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")
        ' With zero rows the first dimension has length zero and the loop below does not run.
        mArrRange = New String(UltraGrid1.Rows.Count - 1, 2) {}

        For i As Integer = 0 To UltraGrid1.Rows.Count - 1 Step 1
            Dim strRange As String = UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlLanguageDoc, "FROM")).Text & "," & UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlLanguageDoc, "TO")).Text
            ' A repeated year throws on Add and is swallowed, so only the first row for that year
            ' stays in the hashtable while mArrRange still gets every row.
            Try

                gHTFirstYearRange.Add(UltraGrid1.Rows(i).Cells(GetLngStringValue(xmlLanguageDoc, "YEAR")).Text, strRange) ''ch01 24-july

            Catch
            End Try
            ' Indexes 0 to 2 depend on the tables being built with columns Year, From, To in that
            ' order.
            For j As Integer = 0 To 2 'year is zero based, from is one based, and to is two based
                mArrRange(i, j) = UltraGrid1.Rows(i).Cells(j).Text

            Next
        Next
        Dim sTimePeriodRow As DataView
        Dim sTimePeriodRowSt, sTimePeriodRowEnd As String
        Dim Rowst, Rowend As DataRowView

        ' With no rows the report's start and end dates keep their previous values.
        If UltraGrid1.Rows.Count = 0 Then Exit Sub
        sTimePeriodRowSt = UltraGrid1.Rows(0).Cells(GetLngStringValue(xmlLanguageDoc, "FROM")).Text
        sTimePeriodRow = report.mdgreport.datahelper.GetTimeByPeriod(sTimePeriodRowSt)
        If sTimePeriodRow.Count > 0 Then
            ' If the lookup returns several rows, the loop overwrites each time, so the last row's
            ' period and Nid are kept.
            For Each Rowst In sTimePeriodRow
                report.mdgreport.FirstYearStartDate = Rowst("Timeperiod").ToString
                report.mdgreport.FirstYearStartDateNid = CInt(Rowst("Timeperiod_Nid").ToString)
            Next
        Else
            ' A year not found by the data helper is stored as typed, with Nid 0.
            report.mdgreport.FirstYearStartDate = sTimePeriodRowSt
            report.mdgreport.FirstYearStartDateNid = 0
        End If
        sTimePeriodRowEnd = UltraGrid1.Rows(0).Cells(GetLngStringValue(xmlLanguageDoc, "TO")).Text
        sTimePeriodRow = report.mdgreport.datahelper.GetTimeByPeriod(sTimePeriodRowEnd)
        If sTimePeriodRow.Count > 0 Then
            For Each Rowend In sTimePeriodRow
                report.mdgreport.FirstYearEndDate = Rowend("Timeperiod").ToString
                report.mdgreport.FirstYearEndDateNid = CInt(Rowend("Timeperiod_Nid").ToString)
            Next
        Else
            report.mdgreport.FirstYearEndDate = sTimePeriodRowEnd
            report.mdgreport.FirstYearEndDateNid = 0
        End If


    End Sub

    ''' <summary>
    ''' Styles the grid, rebuilds and binds the table, then attaches the year lists to the From and
    ''' To columns; the lists and the bound columns must both exist before they can be attached,
    ''' hence this order.
    ''' </summary>
    Public Sub Customizegrid(Optional ByVal ForImport As Boolean = False)
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")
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
        CreateDataTable(ForImport)
        UltraGrid1.DataSource = mdts.Tables(0)
        UltraGrid1.DataBind()
        PopulateTimePeriodValueList()
        xmlLanguageDoc = GetLanguageFile("")
        ' From and To get separate lists, each with its own list object.
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "FROM")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods") ''22-Sep
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "FROM")).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList ''22-Sep
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "FROM")).Width = 300 ''22-Sep ''ch01-20Jul2010
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "TO")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods2")  ''22-Sep
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "TO")).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList ''22-Sep
        ' The Year column is read-only, so rows can only change their range, not the year they
        ' belong to.
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "YEAR")).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit ''22-Sep
        Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Item(GetLngStringValue(xmlLanguageDoc, "YEAR")).Width = 400 ''ch01-20Jul2010
        Me.UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
        xmlLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Picks the table source: an import, a saved report opened from a new file, or a pending
    ''' mArrRange all build the single row from the report's stored range; otherwise one row per
    ''' year in FirstYear.
    ''' </summary>
    Private Sub CreateDataTable(Optional ByVal ForImport As Boolean = False)
        If ForImport Then
            CreateDataTableFromArray()
            Exit Sub
        End If
        If bIsSavedReport = True And gsLastSelectedFile <> msLastFilePath Then
            CreateDataTableFromArray()
            Exit Sub
        End If
        ' mArrRange is cleared after use, so only the next rebuild takes this branch.
        If Not mArrRange Is Nothing Then
            CreateDataTableFromArray()
            mArrRange = Nothing
            Exit Sub
        End If
        createDataTableFromDataBase()
    End Sub
    ''' <summary>
    ''' Splits FirstYear on commas and gives each year a row whose From and To both default to that
    ''' year. Example: "1990,,1995" gives 1990/1990/1990 and 1995/1995/1995.
    ''' </summary>
    Public Sub createDataTableFromDataBase()
        Dim dtTableCrossTab As New DataTable("TimeRange")
        Dim xmlLanguageDoc As XmlDocument
        Dim dataRowCrossTab As DataRow
        xmlLanguageDoc = GetLanguageFile("")
        Try
            Dim YearColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "YEAR"))
            YearColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(YearColumn)
            Dim FromColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "FROM"))
            FromColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(FromColumn)
            Dim ToColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "TO"))
            ToColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(ToColumn)
            Dim arrYears() As String = report.mdgreport.FirstYear.Split(CChar(","))
            For i As Integer = 0 To arrYears.Length - 1 Step 1
                ' Empty entries from doubled or trailing commas are skipped rather than producing
                ' blank rows.
                If arrYears(i).Length = 0 Then Continue For
                dataRowCrossTab = dtTableCrossTab.NewRow
                dataRowCrossTab(0) = arrYears(i)
                dataRowCrossTab(1) = arrYears(i)
                dataRowCrossTab(2) = arrYears(i)
                dtTableCrossTab.Rows.Add(dataRowCrossTab)
            Next
        Catch

        End Try
        ' Any exception above is swallowed, so the dataset still receives the table with whatever
        ' columns and rows were added before the failure.
        mdts = New DataSet
        mdts.Tables.Add(dtTableCrossTab)
    End Sub

    ''' <summary>
    ''' Builds one row from the report itself: FirstYear as the year and the stored start and end
    ''' dates as From and To.
    ''' </summary>
    Private Sub CreateDataTableFromArray()
        Dim xmlLanguageDoc As XmlDocument
        xmlLanguageDoc = GetLanguageFile("")

        Dim counter As Integer = 0
        Dim dataRowCrossTab As DataRow
        Dim aFirstYearRange As Hashtable
        Dim dtTableCrossTab As New DataTable("TimeRange")
        aFirstYearRange = New Hashtable
        Dim arRange As System.Collections.DictionaryEntry
        Try
            Dim YearColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "YEAR"))
            YearColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(YearColumn)
            Dim FromColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "FROM"))
            FromColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(FromColumn)
            Dim ToColumn As New DataColumn(GetLngStringValue(xmlLanguageDoc, "TO"))
            ToColumn.DataType = System.Type.GetType("System.String")
            dtTableCrossTab.Columns.Add(ToColumn)


            ' The value always contains a comma, so splitting it below yields at least two parts.
            aFirstYearRange.Add(report.mdgreport.FirstYear, report.mdgreport.FirstYearStartDate & "," & report.mdgreport.FirstYearEndDate)
            Dim aryRange() As String
            For Each arRange In aFirstYearRange
                dataRowCrossTab = dtTableCrossTab.NewRow
                dataRowCrossTab(0) = arRange.Key
                ' Example: FirstYear "1990", start "1989", end "1991" give the row 1990 / 1989 /
                ' 1991. Extra commas inside the dates would shift the parts.
                aryRange = arRange.Value.ToString.Split(CChar(","))
                dataRowCrossTab(1) = aryRange(0)
                dataRowCrossTab(2) = aryRange(1)
                dtTableCrossTab.Rows.Add(dataRowCrossTab)
            Next

        Catch
        End Try
        mdts = New DataSet
        mdts.Tables.Add(dtTableCrossTab)
    End Sub

    ''' <summary>
    ''' Creates the "TimePeriods" and "TimePeriods2" lists only when missing, so repeated calls keep
    ''' the existing lists.
    ''' </summary>
    Private Sub PopulateTimePeriodValueList()
        ' fills the year lists used by the From and To columns

        Dim imgList As New ImageList

        ' Leaving here also skips the "TimePeriods2" check, which is why both lists are always
        ' removed and created as a pair.
        If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods") Then
            Exit Sub
        Else
            With UltraGrid1.DisplayLayout.ValueLists.Add("TimePeriods")
                ' Years 1980 through 2015 inclusive, 36 items; descending sort puts 2015 at the
                ' top of the dropdown.
                For i As Integer = 1980 To 2015
                    .ValueListItems.Add(i.ToString)
                Next
                .SortStyle = Infragistics.Win.ValueListSortStyle.Descending
            End With
        End If
        If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods2") Then
            Exit Sub
        Else
            With UltraGrid1.DisplayLayout.ValueLists.Add("TimePeriods2")
                For i As Integer = 1980 To 2015
                    .ValueListItems.Add(i.ToString)
                Next
                .SortStyle = Infragistics.Win.ValueListSortStyle.Descending
            End With
        End If
    End Sub
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            ' Button 9 opens the import dialog; the grid is saved first so the report dates and
            ' gHTFirstYearRange reflect the current grid while the modal dialog is open.
            Case 9
                SaveSelectedValue()
                Dim frmImpo As New frmImport
                frmImpo.ShowDialog()
                Me.Refresh()
                frmImpo.Dispose()

        End Select
    End Sub
#End Region
    ''' <summary>
    ''' Cell edits are not handled here; grid values are read only when SaveSelectedValue runs.
    ''' </summary>
    Private Sub UltraGrid1_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.AfterCellUpdate
    End Sub
End Class
