''' <summary>
''' The data view and its dialogs and the database summary report on the
''' sample database, with the data of a search from the home page as the program opens them.
''' </summary>
Public Class DataViewTests
    Implements IDisposable

    Private ReadOnly moStart As New StartTests
    Private ReadOnly moData As frmData

    Public Sub New()
        Assert.True(LoadSearchResults("Population"))
        goFrmMain.ShowRequiredPage("frmData")
        moData = CType(IsFormLoaded("frmData"), frmData)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moStart.Dispose()
    End Sub

    <Fact>
    Public Sub Data_ShowsTheSelectionAndItsUnitSubgroupAndSourceViews()
        Assert.Equal(28, moData.dgdata.Rows.Count)
        moData.ChangeView(2)
        ' The one unit of the selection, listed as available and as selected.
        Assert.Equal(New Integer() {1, 1}, New Integer() {moData.lstUnitSel.Items.Count, moData.lstUnitAvl.Items.Count})
        moData.ChangeView(1)
        Assert.True(moData.lstSourceSel.Items.Count + moData.lstSourceAvl.Items.Count >= 2)
        moData.ChangeView(0)
        Assert.Equal(28, moData.dgdata.Rows.Count)

        ' Loaded again (2000 double-clicked off the time screen's selected list), the grid shows
        ' the check-box column first: a click there ticks the row off, and ctrl+A then selects
        ' every row and opens no edit box.
        Click(goFrmMain.pnlNavTimeCenter, New Drawing.Point(20, 10))
        ClickItem(CType(IsFormLoaded("frmTime"), frmTime).lstSel.Items(1), 2)
        Click(goFrmMain.pnlNavDataCenter, New Drawing.Point(20, 10))
        Dim oGrid As DataGridView = moData.dgdata
        Assert.Equal(22, oGrid.Rows.Count)
        Dim rRow As Drawing.Rectangle = oGrid.GetRowDisplayRectangle(0, False)
        Dim oAt As New Drawing.Point(If(oGrid.RowHeadersVisible, oGrid.RowHeadersWidth, 0) + 7, rRow.Top + rRow.Height \ 2)
        Assert.Equal("Selected", oGrid.Columns(oGrid.HitTest(oAt.X, oAt.Y).ColumnIndex).Name)
        Click(oGrid, oAt, "key ctrl+a")
        Assert.False(CBool(oGrid.Rows(0).Cells("Selected").Value))
        Assert.Equal(CStr(oGrid.Rows(0).Cells("Data_NId").Value), goUserSelection.NormalDeleted)
        Assert.Equal(22, moData.dgdata.Selected.Rows.Count)
        Assert.False(oGrid.IsCurrentCellInEditMode)
    End Sub

    <Fact>
    Public Sub Sources_RemoveAllFromTheListMenuLeavesNoSourceSelected()
        ' The Source label of the view bar, clicked.
        Click(moData.lblSource, New Drawing.Point(5, 5))
        Assert.Equal(2, moData.lstSourceSel.Items.Count)
        SelectScreensTests.ClickFirstMenuItem(goFrmMain.mnu_CtxSel, moData.lstSourceSel)
        Assert.Equal(0, moData.lstSourceSel.Items.Count)
    End Sub

    <Fact>
    Public Sub Filters_KeepOnlyTheValuesAboveTheOneGiven()
        Dim oFilters As New frmDataFilters
        oFilters.Show()
        oFilters.cmbFilter.SelectedIndex = 2
        oFilters.txtFValue.Text = "40"
        oFilters.btnOk.PerformClick()
        Assert.True(oFilters.changeRequired)
        gbChangeDataview = True
        moData.ChangeView(0, oFilters.ResetData, False)
        Assert.Equal(2, moData.dgdata.Rows.Count)
    End Sub

    <Fact>
    Public Sub Sort_SavesTheSortChosenAndTheViewFollowsIt()
        Dim oSort As New frmDataSort
        oSort.Getsort()
        oSort.Show()
        oSort.lstSortAvl.Items(0).Selected = True
        oSort.btnSortSelect.PerformClick()
        oSort.btnOk.PerformClick()
        Assert.True(oSort.ChangeRequired)
        Assert.NotEqual("", goUserSelection.Sort)
        gbChangeDataview = True
        moData.ChangeView(0)
        Assert.Equal(28, moData.dgdata.Rows.Count)
    End Sub

    <Fact>
    Public Sub Sort_MovesTwoChosenFieldsDownTogether()
        Dim oSort As New frmDataSort
        oSort.Getsort()
        oSort.Show()
        ' Time period, area ID and area name chosen, then the first two moved down one place.
        For i As Integer = 0 To 2
            oSort.lstSortAvl.Items(i).Selected = True
        Next
        oSort.btnSortSelect.PerformClick()
        For Each oItem As ListViewItem In oSort.lstSortSel.Items
            oItem.Selected = oItem.Index < 2
        Next
        oSort.btnSortDown.PerformClick()
        oSort.btnOk.PerformClick()
        Assert.Equal("Area_Name ASC,TimePeriod ASC,Area_ID ASC", goUserSelection.Sort)
    End Sub

    <Fact>
    Public Sub Sort_PagedBySexHeaderSortsTheWholeDataAndTheGroupByBoxButtonUngroups()
        ' Ten rows a page: the 84 enrolment rows on 9 pages, the first holding Female rows only.
        goUserSelection.PageSize = 10
        Assert.True(LoadSearchResults("enrolment"))
        moData.ChangeView(0)
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = moData.dgdata
        Dim oView As DataGridView = oGrid
        Assert.Equal(9, moData.cmbPages.Items.Count)
        ' The window made wide enough to show the subgroup columns (grid menu, when hidden), Sex among them.
        goFrmMain.Size = New Drawing.Size(1280, 800)
        If oGrid.DisplayLayout.Bands(0).Columns("Subgroup_Sex").Hidden Then moData.mnuExpandSubgroup.PerformClick()
        Application.DoEvents()
        ' The header is found where it is drawn at each press, as the columns may be laid out again.
        Dim oHeader As Func(Of Drawing.Point) = Function()
                                                     Dim rHeader As Drawing.Rectangle = oView.GetCellDisplayRectangle(oView.Columns("Subgroup_Sex").Index, -1, False)
                                                     Return New Drawing.Point(rHeader.Left + rHeader.Width \ 2, rHeader.Bottom - 6)
                                                 End Function
        Dim oSexes As Func(Of String) = Function() String.Join(",", oView.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Subgroup_Sex").Value)))
        Assert.Equal(String.Join(",", Enumerable.Repeat("Female", 10)), oSexes())
        ' Each click on the header fetches page 1 of all the data sorted by sex: ascending, the
        ' rows with no sex; again, descending, Male rows.
        Click(oView, oHeader())
        Assert.Equal("subgroup_val_sex ASC", goUserSelection.Sort)
        Assert.Equal(String.Join(",", Enumerable.Repeat("", 10)), oSexes())
        Click(oView, oHeader())
        Assert.Equal("subgroup_val_sex DESC", goUserSelection.Sort)
        Assert.Equal(String.Join(",", Enumerable.Repeat("Male", 10)), oSexes())
        ' Grouped by Sex (header dropped on the group-by box), then the column's button in the box
        ' clicked: the page is shown ungrouped again.
        Drag(oView, oHeader(), New Drawing.Point(40, 8))
        Assert.Equal(1, oGrid.Rows.Count)
        Click(oView, New Drawing.Point(20, 10))
        Assert.Equal(10, oGrid.Rows.Count)
        Assert.Equal(String.Join(",", Enumerable.Repeat("Male", 10)), oSexes())
    End Sub

    <Fact>
    Public Sub Footnotes_ShowTheFootnoteOfTheDataValue()
        Dim oFootnotes As New frmFootnotes
        oFootnotes.Data_NId = "5"
        oFootnotes.Show()
        Assert.Equal("Preliminary estimate", oFootnotes.lblfootNote.Text)
        oFootnotes.Close()
    End Sub

    <Fact>
    Public Sub Information_ShowsTheIndicatorSheetThroughItsStylesheet()
        Dim oInfo As New frmInformation
        oInfo.SetParams(Galtario.Userinterface.Queries.InformationSheets.IndicatorInfo, 1, -1, -1, -1, False)
        oInfo.Show()
        Assert.Contains("<html>", CStr(oInfo.WBInfo.Document))
        oInfo.Close()
    End Sub

    <Fact>
    Public Sub Notes_ListTheNotesOfARowAndApplyFindsTheRowsWithNotes()
        Directory.CreateDirectory(gsFldrStock & "Temp")
        ' The notes panel as the program shows it with the comments option on (Apply is only clickable then).
        moData.SplitContainer1.Panel2Collapsed = False
        With moData.UctNotes11
            .di_prp_TablePrefix = goUserSelection.DataPrefix
            .di_prp_Language = goUserSelection.DefaultLanguage.Substring(1)
            .di_prp_Connection = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, "", "", "")
            .di_prp_NIds = "1"
            Assert.Equal("Survey estimate, revised in the 2000 round.", .lvwNotes.Items(0).SubItems(3).Text)
            .rdoDatabase.Checked = True
            .chkWithComments.Checked = True
            .btnApply.PerformClick()
        End With
        Assert.Equal(2, moData.dgdata.Rows.Count)
    End Sub

    <Fact>
    Public Sub SummaryReport_WritesTheCountsOfTheDatabaseToXls()
        Dim oReport As New DI5_DB_SummaryReport.DI5_DB_SummaryReport
        Dim iLast As Integer = -1
        AddHandler oReport.DI_ProcessAt, Sub(iAt As Integer) iLast = iAt
        With oReport
            .diprop_Database_type = goUserSelection.ServerType
            .diprop_Database_Name = goUserSelection.DbName
            .diprop_Database_Language_code = goUserSelection.DefaultLanguage
            .diprop_Database_Prefix = goUserSelection.DataPrefix
            .diprop_LanguageFile = gsFldrLng & gsLngName & ".xml"
            .diprop_FileDestination = Path.Combine(gsAppPath, "Reports", "Summary.xls")
            .dimet_GetSummaryReport(False)
        End With
        Assert.Equal(100, iLast)
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(oReport.diprop_FileDestination)
        Assert.Equal("Data", oBook.Worksheets(1).Cells(17, 1).Text)
        Assert.Equal("140", oBook.Worksheets(1).Cells(17, 2).Text)
        Assert.Equal("Population below $1 a day", oBook.Worksheets(2).Cells(5, 1).Text)
    End Sub

    <Fact>
    Public Sub Data_ShowsTheWholeValueBesideItsFootnoteImage()
        ' The first two values (38, 30.6) carry a footnote image: drawn as the grid shows them, the
        ' text right of the image is as wide as the whole value.
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = moData.dgdata
        Dim oBitmap As New Drawing.Bitmap(oGrid.Width, oGrid.Height)
        oGrid.DrawToBitmap(oBitmap, New Drawing.Rectangle(0, 0, oGrid.Width, oGrid.Height))
        For iRow As Integer = 0 To 1
            Dim oCell As Infragistics.Win.UltraWinGrid.UltraGridCell = oGrid.Rows(iRow).Cells("data_value")
            Dim oImage As Drawing.Image = CType(oCell.Appearance.Image, Drawing.Image)
            Dim oCells As DataGridViewCellCollection = CType(oGrid, DataGridView).Rows(iRow).Cells
            Dim iColumn As Integer = oCells.Cast(Of DataGridViewCell)().First(Function(c) c.OwningColumn.Name.ToLower = "data_value").ColumnIndex
            Dim rCell As Drawing.Rectangle = oGrid.GetCellDisplayRectangle(iColumn, iRow, False)
            Dim iLeft As Integer = rCell.Right, iRight As Integer = 0
            For x As Integer = rCell.Left + oImage.Width + 4 To rCell.Right - 2
                For y As Integer = rCell.Top + 1 To rCell.Bottom - 2
                    If oBitmap.GetPixel(x, y).GetBrightness() < 0.5 Then
                        iLeft = Math.Min(iLeft, x)
                        iRight = Math.Max(iRight, x)
                    End If
                Next
            Next
            Dim iWidth As Integer = TextRenderer.MeasureText(oCell.Text, oCells(iColumn).InheritedStyle.Font, Drawing.Size.Empty, TextFormatFlags.NoPadding).Width
            Assert.InRange(iRight - iLeft + 1, iWidth - 3, iWidth + 3)
        Next
    End Sub
End Class
