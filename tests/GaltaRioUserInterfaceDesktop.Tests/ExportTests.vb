Imports System.Xml.Linq

''' <summary>
''' Export and print on the sample database: each format picked in the export dialog of a
''' screen that offers it, as a user picks it, and the file it writes.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Created by the field initializer, so the start it sets up runs before the constructor body
    ''' copies the templates; it is disposed last, after the timer stops.
    ''' </summary>
    Private ReadOnly moStart As New StartTests
    ''' <summary>
    ''' Every 100 ms the Tick handler looks for an open modal dialog. This lets a test click a
    ''' toolbar button or menu item that blocks on a dialog, because the dialog is answered from the
    ''' tick while its own loop is running.
    ''' </summary>
    Private ReadOnly moTimer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Suffix of the radio button looked up as "rad" &amp; msFormat in the export dialog. It has to
    ''' be set before the click that opens the dialog, since the tick reads it while the dialog is
    ''' open.
    ''' </summary>
    Private msFormat As String
    ''' <summary>
    ''' Text typed into the combo box of any dialog whose title starts with "Save". Tests that check
    ''' a saved file set it first, for example to Data_DevInfo.xls or Exported.mdb.
    ''' </summary>
    Private msSaveAs As String = Path.Combine(gsAppPath, "Saved")

    Public Sub New()
        ' The templates the exports copy (out/Bin) beside the program folder's copy.
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "Bin", "Templates"), Path.Combine(gsAppPath, "Bin", "Templates"))
        ' Answers the dialogs as a user: the format in the export dialog, a name in the save
        ' dialog, and the first button of a message.
        AddHandler moTimer.Tick, AddressOf AnswerDialogs
        ' Started only after the handler is attached, so no tick runs without it.
        moTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopped before the start is disposed, so no tick can click buttons in dialogs that open
        ' during teardown.
        moTimer.Stop()
        moStart.Dispose()
    End Sub

    ''' <summary>
    ''' Answers at most one dialog per tick: every branch that acts returns, and the next dialog in
    ''' a chain (export options, then file name, then save, then a message) is handled on a later
    ''' tick.
    ''' </summary>
    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms
            ' Hidden and modeless forms, the main window among them, are never touched.
            If Not oForm.Visible OrElse Not oForm.Modal Then Continue For
            If TypeOf oForm Is frmExportOptions Then
                With CType(oForm, frmExportOptions)
                    ' A format the dialog doesn't show is cancelled, as a user can't pick it.
                    Dim oFormat As RadioButton = CType(.panelMain.Controls("rad" & msFormat), RadioButton)
                    ' Checking the radio only when it is visible means OK is clicked with the
                    ' requested format picked. Otherwise Cancel closes the dialog and nothing is
                    ' written.
                    oFormat.Checked = oFormat.Visible
                    If oFormat.Visible Then .cmdOK.PerformClick() Else .cmdCancel.PerformClick()
                End With
                Return
            ElseIf TypeOf oForm Is frmGetFileName Then
                ' A fixed name, "Selection", which is why the XML test reads Data\Selection.xml.
                CType(oForm, frmGetFileName).txtFileName.Text = "Selection"
                CType(oForm, frmGetFileName).btnOk.PerformClick()
                Return
            End If
            ' The name goes in before Save is clicked.
            For Each oControl As Control In AllControls(oForm).OrderBy(Function(oItem) Not TypeOf oItem Is ComboBox)
                If TypeOf oControl Is ComboBox AndAlso oForm.Text.StartsWith("Save") Then
                    oControl.Text = msSaveAs
                ElseIf TypeOf oControl Is Button AndAlso (oControl.Text = "Save" OrElse oControl.Text = "&Save" _
                        OrElse (Not oForm.Text.StartsWith("Save") AndAlso oControl.Visible)) Then
                    CType(oControl, Button).PerformClick()
                    Return
                End If
            Next
        Next
    End Sub

    Private Shared Function AllControls(ByVal oParent As Control) As List(Of Control)
        ' Collects descendants depth-first, each control followed by its own children, so nested
        ' buttons and combos inside panels are found too.
        Dim oList As New List(Of Control)
        For Each oControl As Control In oParent.Controls
            oList.Add(oControl)
            oList.AddRange(AllControls(oControl))
        Next
        Return oList
    End Function

    ''' <summary>The screen with every item of the sample added to its selection, as frmImport adds them.</summary>
    Private Shared Function SelectAll(ByVal sPage As String) As Form
        goFrmMain.ShowRequiredPage(sPage)
        ' Held as Object so that AddToList is bound late. The three screens take different
        ' argument lists, and each call below passes the form its own.
        Dim oForm As Object = IsFormLoaded(sPage)
        ' Always opened as an Access database on the program's database file, whatever server type
        ' the user selection holds.
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, goUserSelection.DbName, "", "", "")
            ' A page name other than the three listed is shown and returned with nothing added.
            Select Case sPage
                Case "frmIndicator"
                    For Each oRow As DataRowView In oDb.ExtractDataView("SELECT Indicator_NId, Indicator_Name FROM UT_Indicator_en")
                        oForm.AddToList(True, oRow(0).ToString, oRow(1).ToString, False, "", False, "", False)
                    Next
                Case "frmTime"
                    For Each oRow As DataRowView In oDb.ExtractDataView("SELECT TimePeriod_NId, TimePeriod FROM UT_TimePeriod")
                        oForm.AddToList(True, oRow(0).ToString, oRow(1).ToString)
                    Next
                Case "frmArea"
                    For Each oRow As DataRowView In oDb.ExtractDataView("SELECT Area_NId, Area_Name, Area_ID, Area_Level FROM UT_Area_en")
                        ' Area_Level is converted to Integer for the last argument. A NULL level
                        ' would make CInt throw.
                        oForm.AddToList(True, oRow(0).ToString, oRow(1).ToString, False, oRow(2).ToString, CInt(oRow(3)))
                    Next
            End Select
        End Using
        Return oForm
    End Function

    ''' <summary>The data screen of every indicator, time and area of the sample.</summary>
    Private Shared Function DataScreen() As frmData
        ' All three selections are filled before the data page is shown, so the data view is built
        ' from every indicator, time period and area.
        SelectAll("frmIndicator")
        SelectAll("frmTime")
        SelectAll("frmArea")
        goFrmMain.ShowRequiredPage("frmData")
        Dim oData As frmData = CType(IsFormLoaded("frmData"), frmData)
        ' Guards the count comparisons in the tests: an empty view would make them equal trivially
        ' at zero.
        Assert.True(oData.dgdata.Rows.Count > 0)
        Return oData
    End Function

    ''' <summary>Clicks Export on the screen with sFormat picked and returns the file written in Stock\Temp.</summary>
    Private Function Export(ByVal oScreen As Form, ByVal sFormat As String) As String
        ' Stored before the toolbar click, because the export dialog is answered from a timer tick
        ' during that click.
        msFormat = sFormat
        ' Searches all nested controls and takes the first control with that name.
        ClickToolBar(oScreen.Controls.Find("DI5_ToolBar1", True)(0), "Export")
        Return NewestExport()
    End Function

    Private Shared Function NewestExport() As String
        ' Only Stock\Temp is searched; files saved elsewhere through the Save dialog are not found
        ' here.
        Dim asFiles As String() = Directory.GetFiles(Path.Combine(gsAppPath, "Stock", "Temp"))
        ' Sorted oldest to newest by last write time, so the last entry is the most recently
        ' written file. An empty folder makes the indexing throw.
        Array.Sort(asFiles, Function(a, b) File.GetLastWriteTime(a).CompareTo(File.GetLastWriteTime(b)))
        Return asFiles(asFiles.Length - 1)
    End Function

    <Fact>
    Public Sub Print_FromTheMainMenu_WritesThePdfOfTheSelectedIndicators()
        SelectAll("frmIndicator")
        goFrmMain.mnuPrint.PerformClick()
        Dim oReader As New iTextSharp.text.pdf.PdfReader(NewestExport())
        Assert.True(oReader.NumberOfPages >= 1)
        ' The PDF's Title metadata is expected to be the application name and version, joined by
        ' one space.
        Assert.Equal(gsAppName & " " & gsAppVer, oReader.Info("Title"))
    End Sub

    <Fact>
    Public Sub Xml_FromTheAreaScreen_SavesTheSelectionByAreaId()
        Dim oArea As frmArea = CType(SelectAll("frmArea"), frmArea)
        msFormat = "XML"
        ClickToolBar(oArea.DI5_ToolBar1, "Export")
        Dim oDs As New DataSet
        oDs.ReadXml(Path.Combine(gsAppPath, "Data", "Selection.xml"))
        ' One AREA row is expected for each item in the area screen's selected list.
        Assert.Equal(oArea.lstSel.Items.Count, oDs.Tables("AREA").Rows.Count)
        ' Column 0 of the AREA rows is compared with the second subitem of the first selected
        ' item.
        Assert.Contains(oDs.Tables("AREA").Rows.Cast(Of DataRow)(), Function(oRow) oRow(0).Equals(oArea.lstSel.Items(0).SubItems(1).Text))
    End Sub

    <Fact>
    Public Sub Csv_FromTheTimeScreen_HoldsTheSelectedPeriods()
        Dim oTime As frmTime = CType(SelectAll("frmTime"), frmTime)
        ' Read as UTF-16 (Encoding.Unicode). A file written in another encoding would not decode
        ' to the same text.
        Dim asLines As String() = File.ReadAllLines(Export(oTime, "CSV"), Text.Encoding.Unicode)
        ' One line per selected period plus a header line, so 5 periods give 6 lines.
        Assert.Equal(oTime.lstSel.Items.Count + 1, asLines.Length)
        ' The first period appears in quotes on line index 1, right after the header.
        Assert.Contains("""" & oTime.lstSel.Items(0).Text & """", asLines(1))
    End Sub

    <Fact>
    Public Sub Xls_FromTheDataScreen_HoldsTheGridsRows()
        Dim oData As frmData = DataScreen()
        Using oStream As New FileStream(Export(oData, "XLS"), FileMode.Open, FileAccess.Read)
            Dim oSheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(oStream).GetSheetAt(0)
            ' The data screen exports its complete view, not only the grid's page.
            Assert.Equal(CType(ExecuteMethod("AvailableDataView", True), DataView).Count, oSheet.LastRowNum)
        End Using
    End Sub

    <Fact>
    Public Sub Html_FromTheDataScreen_HoldsTheGridsRows()
        Dim oData As frmData = DataScreen()
        Dim sHtml As String = File.ReadAllText(Export(oData, "HTML"))
        ' The pattern is case-sensitive, so only uppercase "<TR" tags count. The +1 is the header
        ' row.
        Assert.Equal(CType(ExecuteMethod("AvailableDataView", True), DataView).Count + 1, Text.RegularExpressions.Regex.Matches(sHtml, "<TR").Count)
    End Sub

    <Fact>
    Public Sub Des_FromTheDataScreen_WritesADataEntrySheetPerIndicatorAndUnit()
        ' Set before the export so the Save dialog types this path; the file is then read from the
        ' same path.
        msSaveAs = Path.Combine(gsAppPath, "Data_DevInfo.xls")
        Dim oData As frmData = DataScreen()
        msFormat = "DES"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oStream As New FileStream(msSaveAs, FileMode.Open, FileAccess.Read)
            Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook(oStream)
            ' As in Excel, each sheet added goes before the active one: Data 1 is found by name.
            Dim oSheet As NPOI.SS.UserModel.ISheet = oBook.GetSheet("Data 1")
            ' NPOI indices are zero-based: row 4, cell 1 is the fifth row's second cell.
            Assert.False(String.IsNullOrEmpty(oSheet.GetRow(4).GetCell(1).StringCellValue))
            Assert.False(String.IsNullOrEmpty(oSheet.GetRow(10).GetCell(0).StringCellValue))
        End Using
    End Sub

    <Fact>
    Public Sub Mdb_FromTheDataScreen_IsANewDatabaseOfTheData()
        msSaveAs = Path.Combine(gsAppPath, "Exported.mdb")
        Dim oData As frmData = DataScreen()
        msFormat = "MDB"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msSaveAs, "", "", "")
            ' The database name is expected to be the saved file's name without its extension.
            Assert.Equal("Exported", oDb.ExecuteScalar("SELECT AvlDB_Name FROM DB_Available_Databases"))
            ' Access returns COUNT(*) as a Long, so the view count is converted with CLng for the
            ' comparison to match.
            Assert.Equal(CLng(CType(ExecuteMethod("AvailableDataView", True), DataView).Count), oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data"))
            ' Every area of the data and its parents up to the top.
            Assert.Equal(0L, oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Area_en A WHERE A.Area_Parent_NId <> -1 AND NOT EXISTS (SELECT * FROM UT_Area_en P WHERE P.Area_NId = A.Area_Parent_NId)"))
            ' The sample maps area 1 on layer 1 and the other areas on layer 2.
            Assert.Equal(2L, oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Area_Map_Layer"))
        End Using
    End Sub

    ''' <summary>Runs sSQL on the open sample database (the copy the program reads).</summary>
    Private Shared Sub ChangeSample(ByVal ParamArray asSQL As String())
        ' Changes are written before DataScreen builds the view, so the exported data reflects
        ' them.
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, goUserSelection.DbName, "", "", "")
            For Each sSQL As String In asSQL
                oDb.ExecuteNonQuery(sSQL)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Mdb_FromTheDataScreen_KeepsEmptyValuesEmpty()
        ' A data value and an area's map name left empty (NULL) in the database.
        ChangeSample("UPDATE UT_Data SET Data_Value = NULL WHERE Data_NId = 1", "UPDATE UT_Area_en SET Area_Map = NULL WHERE Area_NId = 2")
        msSaveAs = Path.Combine(gsAppPath, "Exported.mdb")
        Dim oData As frmData = DataScreen()
        msFormat = "MDB"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msSaveAs, "", "", "")
            Assert.Equal(CLng(CType(ExecuteMethod("AvailableDataView", True), DataView).Count), oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data"))
            ' The NULL value must stay NULL, not be turned into zero or an empty string.
            Assert.Equal(1L, oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data WHERE Data_NId = 1 AND Data_Value IS NULL"))
            ' The area row is still exported, under its name, although its map name is NULL.
            Assert.Equal("North", oDb.ExecuteScalar("SELECT Area_Name FROM UT_Area_en WHERE Area_NId = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub Mdb_FromTheDataScreen_KeepsEachAreaOnItsOwnLayer()
        ' A template whose layer numbering has moved on (a layer once added and deleted): the new
        ' database numbers the sample's layers 1 and 2 as 2 and 3.
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, gsFldrFileTemplates & "GaltaRio_v5.mdb", "", "", "")
            ' Access keeps its AutoNumber counter after a DELETE, so this insert uses up a layer
            ' number even though the row is removed at once.
            oDb.ExecuteNonQuery("INSERT INTO UT_Area_Map_Layer (Layer_Size) VALUES ('0')")
            oDb.ExecuteNonQuery("DELETE FROM UT_Area_Map_Layer")
        End Using
        msSaveAs = Path.Combine(gsAppPath, "Exported.mdb")
        Dim oData As frmData = DataScreen()
        msFormat = "MDB"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msSaveAs, "", "", "")
            ' The sample maps area 1 on its layer 1 (size 485) and the other areas on layer 2 (1233).
            Dim sLayerSize As String = "SELECT L.Layer_Size FROM UT_Area_Map M INNER JOIN UT_Area_Map_Layer L ON L.Layer_NId = M.Layer_NId WHERE M.Area_NId = "
            ' Checked through the join on Layer_NId. A map row that kept the sample's old layer
            ' number would point at the wrong layer, or at none.
            Assert.Equal("485", oDb.ExecuteScalar(sLayerSize & "1"))
            Assert.Equal("1233", oDb.ExecuteScalar(sLayerSize & "2"))
        End Using
    End Sub

    <Fact>
    Public Sub Mdb_FromTheDataScreen_HoldsTheAreasAndMapsOfDataFiledUnderNoClassification()
        ' With no links left to classifications, data still has to reach the new database with its
        ' areas and map layers.
        ChangeSample("DELETE FROM UT_Indicator_Classifications_IUS")
        msSaveAs = Path.Combine(gsAppPath, "Exported.mdb")
        Dim oData As frmData = DataScreen()
        msFormat = "MDB"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, msSaveAs, "", "", "")
            Assert.Equal(CLng(CType(ExecuteMethod("AvailableDataView", True), DataView).Count), oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data"))
            ' Each exported data row must find its area in the area table.
            Assert.Equal(0L, oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Data D WHERE NOT EXISTS (SELECT * FROM UT_Area_en A WHERE A.Area_NId = D.Area_NId)"))
            Assert.Equal(2L, oDb.ExecuteScalar("SELECT COUNT(*) FROM UT_Area_Map_Layer"))
        End Using
    End Sub

    <Fact>
    Public Sub Des_FromTheDataScreen_WritesAnEmptyValueAsABlank()
        ' The first value of indicator 1 left empty (NULL): every indicator and unit still gets its sheet.
        ChangeSample("UPDATE UT_Data SET Data_Value = NULL WHERE Data_NId = 1")
        msSaveAs = Path.Combine(gsAppPath, "Data_DevInfo.xls")
        Dim oData As frmData = DataScreen()
        msFormat = "DES"
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Using oStream As New FileStream(msSaveAs, FileMode.Open, FileAccess.Read)
            Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook(oStream)
            ' ToTable(True, ...) keeps distinct Indicator_NId and Unit_NId pairs only. For
            ' example, 3 indicators with 2 units each give 6 pairs, so 6 sheets named "Data ...".
            Dim iPairs As Integer = CType(ExecuteMethod("AvailableDataView", True), DataView).ToTable(True, "Indicator_NId", "Unit_NId").Rows.Count
            Assert.Equal(iPairs, Enumerable.Range(0, oBook.NumberOfSheets).Count(Function(i) oBook.GetSheetName(i).StartsWith("Data ")))
        End Using
    End Sub

    <Fact>
    Public Sub Des_FromTheDataScreen_AsksForTheFileEachTime()
        ' Exported twice, under two names, where the folder can't be opened afterwards (no
        ' opener on the machine).
        Dim oData As frmData = DataScreen()
        msFormat = "DES"
        ' The timer types the current msSaveAs each time a Save dialog appears, so the second
        ' export gets the second name only if the dialog is shown again.
        msSaveAs = Path.Combine(gsAppPath, "First.xls")
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        msSaveAs = Path.Combine(gsAppPath, "Second.xls")
        ClickToolBar(oData.DI5_ToolBar1, "Export")
        Assert.True(File.Exists(Path.Combine(gsAppPath, "First.xls")))
        Assert.True(File.Exists(Path.Combine(gsAppPath, "Second.xls")))
    End Sub

    <Fact>
    Public Sub Sdmx_FromTheIndicatorScreen_WritesTheObservationsOfTheSelectedIndicators()
        ' SDMX turned on in the copy's DI5UI.xml, which the start reads.
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(Path.Combine(gsAppPath, "DI5UI.xml"))
        ' The setting is written back to the same file and the settings are reloaded. Without the
        ' reload the SDMX radio stays hidden, and the export dialog would be cancelled.
        oIni.SetIniValue("application", "sdmx", "True")
        oIni.OutputFilename = Path.Combine(gsAppPath, "DI5UI.xml")
        oIni.Save()
        LoadSystemSettings()
        goFrmMain.ShowRequiredPage("frmIndicator")
        Dim oIndicator As frmIndicator = CType(IsFormLoaded("frmIndicator"), frmIndicator)
        ' Only indicators 2 and 3 are selected, so the expected rows are limited to them.
        Dim asSelected As String() = {"2", "3"}
        Dim asExpected As New List(Of String)
        Using oDb As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, goUserSelection.DbName, "", "", "")
            For Each oRow As DataRowView In oDb.ExtractDataView("SELECT Indicator_NId, Indicator_Name FROM UT_Indicator_en")
                If asSelected.Contains(oRow(0).ToString) Then oIndicator.AddToList(True, oRow(0).ToString, oRow(1).ToString, False, "", False, "", False)
            Next
            ' The LEFT JOIN keeps values that have no footnote. Their FootNote is DBNull, and
            ' String.Join writes that as an empty string, matching the "" used on the written
            ' side.
            For Each oRow As DataRowView In oDb.ExtractDataView("SELECT IUS.Indicator_NId, I.Indicator_GId, U.Unit_GId, S.Subgroup_Val_GId, A.Area_ID, T.TimePeriod, D.Data_Value, IC.IC_Name, FN.FootNote " & _
                    "FROM UT_Data D INNER JOIN UT_Indicator_Unit_Subgroup IUS ON IUS.IUSNId = D.IUSNId INNER JOIN UT_Indicator_en I ON I.Indicator_NId = IUS.Indicator_NId " & _
                    "INNER JOIN UT_Unit_en U ON U.Unit_NId = IUS.Unit_NId INNER JOIN UT_Subgroup_Vals_en S ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId " & _
                    "INNER JOIN UT_Area_en A ON A.Area_NId = D.Area_NId INNER JOIN UT_TimePeriod T ON T.TimePeriod_NId = D.TimePeriod_NId " & _
                    "INNER JOIN UT_Indicator_Classifications_en IC ON IC.IC_NId = D.Source_NId LEFT JOIN UT_FootNote_en FN ON FN.FootNote_NId = D.FootNote_NId")
                ' Indicator_NId is used only to filter rows; Skip(1) leaves the GIds, area ID,
                ' period, value, source name and footnote in that order.
                If asSelected.Contains(oRow(0).ToString) Then asExpected.Add(String.Join("|", oRow.Row.ItemArray.Skip(1)))
            Next
        End Using

        Dim oFile As XDocument = XDocument.Load(Export(oIndicator, "SDMX"))
        Dim oGeneric As XNamespace = "http://www.SDMX.org/resources/SDMXML/schemas/v2_0/generic"
        Dim asWritten As New List(Of String)
        For Each oSeries As XElement In oFile.Descendants(oGeneric + "Series")
            ' Series key values become "concept=value" pairs joined by "|", in the order they are
            ' written.
            Dim sKey As String = String.Join("|", oSeries.Element(oGeneric + "SeriesKey").Elements().Select(Function(oValue) oValue.@concept & "=" & oValue.@value))
            Assert.StartsWith("INDICATOR=", sKey)
            For Each oObs As XElement In oSeries.Elements(oGeneric + "Obs")
                Dim oAttributes = oObs.Descendants(oGeneric + "Value").ToDictionary(Function(oValue) oValue.@concept, Function(oValue) oValue.@value)
                ' Each observation is rebuilt in the same field order as the expected rows: the
                ' key values, then time, observation value, source and footnote. A missing
                ' FOOTNOTE attribute becomes "".
                asWritten.Add(String.Join("|", sKey.Split("|"c).Select(Function(sPart) sPart.Split("="c)(1))) & "|" & oObs.Element(oGeneric + "Time").Value & "|" & _
                    oObs.Element(oGeneric + "ObsValue").@value & "|" & oAttributes("SOURCE") & "|" & If(oAttributes.ContainsKey("FOOTNOTE"), oAttributes("FOOTNOTE"), ""))
            Next
        Next
        ' Both lists are sorted, so the order of series and observations in the file does not
        ' matter.
        asExpected.Sort()
        asWritten.Sort()
        ' Ensures the comparison is not between two empty lists.
        Assert.True(asExpected.Count > 0)
        Assert.Equal(asExpected, asWritten)
    End Sub

End Class
