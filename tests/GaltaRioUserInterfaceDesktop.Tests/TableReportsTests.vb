''' <summary>
''' The table wizard (frmTable1) and the reports screen (frmReports) on a copy of the shipped
''' folder (out/), started as the program starts, with the data of a search selected.
''' </summary>
Public Class TableReportsTests
    Implements IDisposable

    Private ReadOnly moStart As New StartTests
    Private ReadOnly msFolder As String = gsAppPath

    Public Sub New()
        ' The rest of out/ beside the start's copy.
        Dim sOut As String = StartTests.msOut
        For Each sDir As String In Directory.GetDirectories(sOut, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(msFolder & sDir.Substring(sOut.Length))
        Next
        For Each sFrom As String In Directory.GetFiles(sOut, "*", SearchOption.AllDirectories)
            Dim sTo As String = msFolder & sFrom.Substring(sOut.Length)
            ' The gallery starts empty, as the build lays it out.
            If Not sTo.EndsWith(".dll") AndAlso Not sFrom.StartsWith(Path.Combine(sOut, "Gallery")) AndAlso Not File.Exists(sTo) Then File.Copy(sFrom, sTo)
        Next
        Assert.True(LoadSearchResults("mortality"))
        goFrmMain.ShowRequiredPage("frmData")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moStart.Dispose()
    End Sub

    ''' <summary>Answers the next modal dialog: types sText into its text box (if any) and clicks sButton. The timer returned stops once it has.</summary>
    Private Shared Function AnswerNextDialog(ByVal sText As String, Optional ByVal sButton As String = "btnOk") As Timer
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If Not oForm.Modal Then Continue For
                                        oTimer.Stop()
                                        For Each oText As TextBox In oForm.Controls.Find("txtFileName", True).OfType(Of TextBox)()
                                            oText.Text = sText
                                        Next
                                        CType(oForm.Controls.Find(sButton, True)(0), Button).PerformClick()
                                        Return
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    <Fact>
    Public Sub TableWizard_SavesTheWorkbookToTheGalleryAndTheReport()
        Dim oTable As New frmTable1
        oTable.Show()
        ' Steps 1 to 6 (the preview workbook), where the table can be saved as a report; on the
        ' way, a new template on the templates step, and the notes shown inline on step 2.
        Dim oError As Timer = Nothing
        For iStep As Integer = 1 To 6
            If iStep = 6 Then oError = AnswerNextDialog("", "btn1")
            oTable.NvBar.diprop_SelectedItem = iStep
            Application.DoEvents()
            If iStep = 2 Then
                oTable.chkNotes.Checked = True
                oTable.chkNotesInline.Checked = True
            End If
            If iStep = 5 Then
                AnswerNextDialog("MPfmt")
                oTable.btnTemplateNew.PerformClick()
            End If
        Next
        ' The preview came with no message, though no value of the selection has a note.
        Assert.True(oError.Enabled)
        oError.Stop()
        ' Saved in the folder that the templates step lists.
        Assert.Equal("MPfmt", oTable.cmbTemplate.Text)
        Assert.True(File.Exists(Path.Combine(msFolder, "Stock", "Table", "Step2", "MPfmt.xml")))
        AnswerNextDialog("Mortality")
        oTable.btnSaveReport.PerformClick()
        Dim oReport As New DI5_INIFile.DI5_IniFileReader(gsFldrReports & "Mortality.xml")
        Assert.NotEqual("", oReport.GetIniValue("selections", "ius_gids"))
        Assert.Equal("DevInfo.mdb", oReport.GetIniValue("userselections", "selecteddbname"))
        oTable.NvBar.diprop_SelectedItem = 7
        oTable.txtGalleryLocation.Text = gsFldrGall
        oTable.txtFileName.Text = "Mortality"
        CType(oTable.NvBar.Controls.Find("btnFinish", True)(0), Button).PerformClick()
        Assert.True(File.Exists(Path.Combine(gsFldrGall, "Mortality - Table.xls")))
        Assert.True(oTable.IsDisposed)
    End Sub

    <Fact>
    Public Sub TableWizard_ApplyColourMakesRangesOfTheIndicatorValues()
        Dim oTable As New frmTable1
        oTable.Show()
        oTable.NvBar.diprop_SelectedItem = 2
        oTable.chkApplyColor.Checked = True
        ' Four ranges (the default), at the one decimal place of the values (149.7, 154.0 ...).
        Assert.Equal(4, CType(oTable.dgrange.DataSource, DataTable).Rows.Count)
        Assert.Equal(1, oTable.nudDecimal.Value)
        ' The third range's label typed (a click on the second, a key down), then an upper bound
        ' clicked and left as it was, which changes no range. Next with the mouse from each step: the
        ' label is kept as the grid is left (the table code then reloads the grid).
        Dim oGrid As DataGridView = oTable.dgrange
        Dim oLabel As Drawing.Rectangle = oGrid.GetCellDisplayRectangle(oGrid.Columns("Range").Index, 1, False)
        Click(oGrid, New Drawing.Point(oLabel.X + 10, oLabel.Y + 10), "key Down ctrl+a type High")
        Dim oTo As Drawing.Rectangle = oGrid.GetCellDisplayRectangle(oGrid.Columns("RangeTo").Index, 0, False)
        Click(oGrid, New Drawing.Point(oTo.X + 10, oTo.Y + 10))
        Dim oNext As Button = CType(oTable.NvBar.Controls.Find("btnNext", True)(0), Button)
        For iStep As Integer = 3 To 7
            Click(oNext, New Drawing.Point(10, 10))
        Next
        Assert.Equal("7", oTable.NvBar.diprop_SelectedItem)
        Dim oRanges As DataTable = CType(oTable.dgrange.DataSource, DataTable)
        Assert.Equal("High", oRanges.Rows(2)("Range"))
        Assert.Equal({"7", "7", "7", "7"}, oRanges.Rows.Cast(Of DataRow)().Select(Function(r) r("Count").ToString()))
        oTable.txtGalleryLocation.Text = gsFldrGall
        oTable.txtFileName.Text = "Colours"
        CType(oTable.NvBar.Controls.Find("btnFinish", True)(0), Button).PerformClick()
        ' In the workbook each value (column D) has the colour of its range; the legend names the ranges.
        Using oStream As New FileStream(Path.Combine(gsFldrGall, "Colours - Table.xls"), FileMode.Open, FileAccess.Read)
            Dim oSheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(oStream).GetSheetAt(0)
            Dim Fill = Function(oCell As NPOI.SS.UserModel.ICell) CType(oCell.CellStyle.FillForegroundColorColor, NPOI.HSSF.Util.HSSFColor).GetTriplet()
            Dim Html = Function(sColor As Object) New Byte() {Drawing.ColorTranslator.FromHtml(sColor).R, Drawing.ColorTranslator.FromHtml(sColor).G, Drawing.ColorTranslator.FromHtml(sColor).B}
            Dim iValues As Integer = 0
            Dim arrLegend() As Byte = Nothing
            For iRow As Integer = 0 To oSheet.LastRowNum
                Dim oRow As NPOI.SS.UserModel.IRow = oSheet.GetRow(iRow)
                If oRow Is Nothing Then Continue For
                If oRow.GetCell(1)?.ToString() = "High" Then arrLegend = Fill(oRow.GetCell(0))
                Dim sValue As String = If(oRow.GetCell(3)?.ToString().Split(" "c)(0), "")
                If Not IsNumeric(sValue) Then Continue For
                Dim oRange As DataRow = oRanges.Select("Convert(RangeFrom, 'System.Double') <= " & sValue & " AND Convert(RangeTo, 'System.Double') >= " & sValue)(0)
                Assert.Equal(Html(oRange("Color")), Fill(oRow.GetCell(3)))
                iValues += 1
            Next
            Assert.Equal(28, iValues)
            Assert.Equal(Html(oRanges.Rows(2)("Color")), arrLegend)
        End Using
    End Sub

    <Fact>
    Public Sub TableWizard_ReportKeepsTheAreasOfTheColumnArrangement()
        Dim oTable As New frmTable1
        oTable.Show()
        oTable.NvBar.diprop_SelectedItem = 1
        Dim oArea As ListViewItem = oTable.lstRows.Items.Cast(Of ListViewItem)().First(Function(i) i.Tag.ToString.ToLower = "areaname")
        oTable.lstRows.Items.Remove(oArea)
        oTable.lstColumns.Items.Add(oArea)
        ' On the sort step every sort field is removed.
        For iStep As Integer = 2 To 6
            oTable.NvBar.diprop_SelectedItem = iStep
            Application.DoEvents()
            If iStep = 4 Then oTable.btnRowSortRemoveAll.PerformClick()
        Next
        oTable.chkColArrang.Checked = True
        ' The last area column moved to the front.
        Dim oLast As ListViewItem = oTable.lstColVal.Items(oTable.lstColVal.Items.Count - 1)
        oTable.lstColVal.Items.Remove(oLast)
        oTable.lstColVal.Items.Insert(0, oLast)
        AnswerNextDialog("Areas")
        oTable.btnSaveReport.PerformClick()
        oTable.Close()
        Dim sCombinations As String = New DI5_INIFile.DI5_IniFileReader(gsFldrReports & "Areas.xml").GetIniValue("column_arrangement", "combinations")
        Assert.Contains("UTO005", sCombinations.Split(New String() {"{[#]}"}, StringSplitOptions.None))
        ' Opened again as a report, with no message (the answer to one still waits), the area
        ' columns come in the saved order.
        gbReport = True
        Dim oReport As New frmTable1 With {.ReportName = "Areas"}
        Dim oAnswer As Timer = AnswerNextDialog("", "btn1")
        oReport.Show()
        Assert.True(oAnswer.Enabled)
        oAnswer.Stop()
        Assert.Equal(oLast.Text, oReport.lstColVal.Items(0).Text)
        oReport.Close()
    End Sub

    <Fact>
    Public Sub TableWizard_SortStepMovesTwoSelectedFieldsDownTogether()
        Dim oTable As New frmTable1
        oTable.Show()
        ' On the sort step (Area Name, Time Period, Source, Data Value), the middle two fields
        ' selected and moved down: they pass Data Value together, in their order.
        oTable.NvBar.diprop_SelectedItem = 4
        Application.DoEvents()
        Dim oSel As ListView = oTable.lstRowsSortSel
        Dim asBefore As String() = oSel.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        Assert.Equal(4, asBefore.Length)
        oSel.Items(1).Selected = True
        oSel.Items(2).Selected = True
        oTable.btnRowsSortSelMoveDown.PerformClick()
        Assert.Equal({asBefore(0), asBefore(3), asBefore(1), asBefore(2)}, oSel.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        oTable.Close()
    End Sub

    <Fact>
    Public Sub Reports_ListTheSavedReportAndSetTheSelectionsFromIt()
        Dim oTable As New frmTable1
        oTable.Show()
        AnswerNextDialog("Mortality")
        oTable.btnSaveReport.PerformClick()
        oTable.Close()
        Dim sTime As String = goUserSelection.Time
        goUserSelection.Indicators = ""
        goUserSelection.Time = ""
        ShowReports()
        Dim oReports As frmReports = CType(IsFormLoaded("frmReports"), frmReports)
        Assert.Contains("Mortality", oReports.lstReports.Items.Cast(Of String)())
        Assert.True(Report.SetUserSelectonFromReports(gsFldrReports & "Mortality.xml", goUserSelection, False))
        Assert.Equal(sTime, goUserSelection.Time)
        Assert.NotEqual("", goUserSelection.Indicators)
        ' Delete (tool bar location 3), confirmed with Yes.
        oReports.lstReports.SelectedItem = "Mortality"
        AnswerNextDialog("", "btn1")
        oReports.TLBRReports.Controls.OfType(Of ToolStrip)().First().Items.Find("diDeleteButton", False)(0).PerformClick()
        Assert.False(File.Exists(gsFldrReports & "Mortality.xml"))
        Assert.Empty(oReports.lstReports.Items)
        ' The bar keeps its four buttons; with the list empty, delete is off.
        Dim oItems As ToolStripItemCollection = oReports.TLBRReports.Controls.OfType(Of ToolStrip)().First().Items
        Assert.Equal(4, oItems.Count)
        Assert.False(oItems("diDeleteButton").Enabled)
    End Sub

    <Fact>
    Public Sub Reports_CustomReportsTabListsTheReportWizardsOfTheBuild()
        ShowReports()
        Dim oReports As frmReports = CType(IsFormLoaded("frmReports"), frmReports)
        Assert.Contains(oReports.TPSR, oReports.RtlTCReports.TabPages.Cast(Of TabPage)())
        Dim oWizards = oReports.trvReports.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).OrderBy(Function(s) s)
        Assert.Equal({"DI5CAP", "DI5MDG"}, oWizards)
    End Sub

End Class
