' Builds the 100-minus summary log for the selected indicator in an Excel workbook copied from a
' template, then shows Excel inside a form panel and saves the workbook. Fill100MinusSummaryLog
' filters the available data view to the first selected indicator and packs the rows into two
' object arrays, one per sheet. It also looks up subgroup names and GUIDs and stores them in
' moDESheetInfo. The Summary sheet gets a live ROUND(100 - value) formula tied to a decimal-places
' cell, while the Log sheet gets the 100-minus value as plain numbers. Excel must be loaded
' through moExcel before moExcelApp is read, and progress is reported through moStatusBar.
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.SQLGeneration
Imports GaltaRio.Lib.DI_LibDAL.Enumerations
Imports GaltaRio.Lib.DI_LibSPL
Imports GaltaRio.Lib.DI_LibDAL.Structure
Imports System.Collections.Specialized

Partial Public Class frmCalculates : Inherits RTLForm

#Region "Private functions / subs"

#Region "Summation Log Creation procedures"

    ''' <summary>
    ''' Expects at least one item in lv2_1_Selected. Its Tag is used as the indicator NId, and the
    ''' text of its first subitem becomes the data-column header; if there is no item, the error
    ''' falls to the Catch block.
    ''' </summary>
    Private Sub Fill100MinusSummaryLog()
        Dim drv As DataRowView
        Dim dtv As DataView
        Dim oAppBook As Object
        Dim lRow As Integer
        Dim lAppReportRow As Integer
        Dim iAreaCounter As Integer
        Dim asData(,) As Object
        Dim asDbfData(,) As Object
        Dim strArrListAreaID As StringCollection
        Dim oxlSheet As Object
        Dim oxlSheet1 As Object
        Dim lEndRow As Integer
        Dim lMyColCount As Integer
        Dim oNewRange As Object
        Dim sStartingCellAddress As String
        Dim sFormula As String
        Dim oDestRange As Object
        Dim sDestRangeAddress As String

        Try

            Me.Cursor = Cursors.WaitCursor
            iAreaCounter = 0
            strArrListAreaID = New StringCollection()
            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

            'Copy the Template Log File from Application Path to Export Path.
            If File.Exists(msLogFile) = True Then
                ' The template overwrites any earlier temp file, so each run starts from a fresh
                ' workbook; if the template is missing, the temp file path is opened as it stands.
                File.Copy(msLogFile, msTempLogFile, True)
            End If

            'Load Excel
            moExcel.LoadExcel()

            ' moExcelApp is only read after LoadExcel, so this order must be kept.
            moExcelApp = moExcel.ExcelApp
            moExcelApp.Workbooks.Open(msTempLogFile)

            oAppBook = moExcelApp.ActiveWorkbook
            ' Sheet 1 becomes the Summary sheet and sheet 2 the Log sheet, so the template must
            ' hold at least two sheets.
            oxlSheet = oAppBook.Sheets(1)
            oxlSheet1 = oAppBook.Sheets(2)

            oxlSheet.Name = msLangugeString.SUMMARY
            oxlSheet1.name = msLangugeString.LOG

            ' ====================================
            ' Begin: Get the data
            ' ====================================

            moStatusBar.progressBar.Value = 10

            dtv = CType(ExecuteMethod("AvailableDataView", True), DataView)
            ' An existing row filter is kept and narrowed with AND, so earlier selections still
            ' apply; otherwise the indicator filter becomes the whole filter.
            If dtv.RowFilter = "" Then
                dtv.RowFilter = "Indicator_NId = " & lv2_1_Selected.Items(0).Tag
            Else
                CType(dtv, DataView).RowFilter &= " AND Indicator_NId = " & lv2_1_Selected.Items(0).Tag
            End If


            ' Sorting by Area_ID keeps each area's rows together, which both loops below rely on
            ' when they detect a new area by comparing with the previous Area_ID.
            dtv.Sort = " Area_ID ASC"

            ReDim msDataArray(dtv.Count - 1, 5)
            ' Row 0 of asData is the header and row 1 stays blank, so data starts at index 2; with
            ' 3 rows in the view the array has 5 rows and 8 columns.
            ReDim asData(dtv.Count - 1 + 2, 7)
            asData(0, 0) = msLangugeString.AREAID ' "Area_ID"
            asData(0, 1) = msLangugeString.AREANAME 'Area_Name
            asData(0, 2) = lv2_1_Selected.Items(0).SubItems(0).Text
            asData(0, 3) = msLangugeString.VAR_WIZARD_NAME 'Subgroup - Data Value
            asData(0, 4) = msLangugeString.SUBGROUP 'Subgroup
            asData(0, 5) = msLangugeString.TIME 'TimePeriod
            asData(0, 6) = msLangugeString.UNIT 'Unit_Name
            asData(0, 7) = msLangugeString.SOURCE 'IC_Name

            Dim sID As String = ""
            ' lRow starts at its default of 0, so the first data row goes to index 2.
            lRow += 2
            For Each drv In dtv
                ' Area ID and name are written only on the first row of each area. iAreaCounter ends
                ' up as the number of distinct areas.
                If sID <> drv.Item("Area_ID") Then
                    iAreaCounter += 1
                    sID = drv.Item("Area_ID")
                    asData(lRow, 0) = drv.Item("Area_ID")
                    asData(lRow, 1) = drv.Item("Area_Name")
                End If
                asData(lRow, 2) = drv.Item("Data_Value")
                ' This is the raw difference; on the Summary sheet it is overwritten by the
                ' rounded formula below.
                asData(lRow, 3) = 100 - drv.Item("Data_Value")
                asData(lRow, 4) = drv.Item("Subgroup_Val")

                ' Gathers the distinct Subgroup_Val_NId values in first-seen order; they drive the
                ' subgroup lookup further down.
                If (strArrListAreaID.Contains(CType(drv.Item("Subgroup_Val_NId"), String)) = False) Then
                    strArrListAreaID.Add(CType(drv.Item("Subgroup_Val_NId"), String))
                End If

                asData(lRow, 5) = drv.Item("TimePeriod")
                asData(lRow, 6) = drv.Item("Unit_Name")
                asData(lRow, 7) = drv.Item("IC_Name")

                ' msDataArray is indexed from 0, hence lRow - 2; its column 3 is not filled here.
                msDataArray(lRow - 2, 0) = CType(drv.Item("TimePeriod"), String)
                msDataArray(lRow - 2, 1) = CType(drv.Item("Area_ID"), String)
                msDataArray(lRow - 2, 2) = CType(drv.Item("Area_Name"), String)
                msDataArray(lRow - 2, 4) = CType(drv.Item("Subgroup_Val"), String)
                msDataArray(lRow - 2, 5) = CType(drv.Item("IC_Name"), String)
                lRow += 1
            Next

            ' One extra row per area is reserved because the second loop leaves a blank row each
            ' time the area changes.
            ReDim asDbfData(dtv.Count - 1 + iAreaCounter + 2, 8)
            asDbfData(0, 0) = msLangugeString.AREAID ' "Area_ID"
            asDbfData(0, 1) = msLangugeString.AREANAME 'Area_Name
            asDbfData(0, 2) = msLangugeString.INDICATOR 'Indicator_Name
            asDbfData(0, 3) = msLangugeString.SUBGROUP 'Subgroup
            asDbfData(0, 4) = msLangugeString.TIME 'TimePeriod
            asDbfData(0, 5) = msLangugeString.DATAVALUE 'Data_Value
            asDbfData(0, 6) = msLangugeString.UNIT 'Unit_Name
            asDbfData(0, 7) = msLangugeString.SOURCE 'IC_Name
            asDbfData(0, 8) = msLangugeString.VAR_WIZARD_NAME 'Subgroup - Data Value

            sID = ""
            ' lRow starts at 1 and the first area bumps it to 2, so row 1 stays blank. Each later
            ' area bumps it once more, for example areas A (2 rows) and B (1 row) fill rows 2, 3
            ' and then 5, with row 4 blank.
            lRow = 1

            dtv.GetEnumerator.Reset()

            For Each drv In dtv
                If sID <> drv.Item("Area_ID") Then
                    lRow += 1
                    sID = drv.Item("Area_ID")
                    asDbfData(lRow, 0) = drv.Item("Area_ID")
                    asDbfData(lRow, 1) = drv.Item("Area_Name")
                End If
                asDbfData(lRow, 2) = drv.Item("Indicator_Name")
                asDbfData(lRow, 3) = drv.Item("Subgroup_Val")
                asDbfData(lRow, 4) = drv.Item("TimePeriod")
                asDbfData(lRow, 5) = drv.Item("Data_Value")
                asDbfData(lRow, 6) = drv.Item("Unit_Name")
                asDbfData(lRow, 7) = drv.Item("IC_Name")
                asDbfData(lRow, 8) = 100 - drv.Item("Data_Value")

                lRow += 1
            Next


            ReDim moDESheetInfo.Subgroup(strArrListAreaID.Count - 1)
            ReDim moDESheetInfo.SubgroupGUID(strArrListAreaID.Count - 1)

            ' lRow is reused as the index into the subgroup NIds. When no element details are
            ' found, a new GUID is made and that Subgroup entry stays Nothing.
            For lRow = 0 To strArrListAreaID.Count - 1
                dtv = CType(ExecuteMethod("GetElementDetails", strArrListAreaID(lRow), 1, 3), DataView)
                If dtv.Count > 0 Then
                    moDESheetInfo.Subgroup(lRow) = dtv(0)("Subgroup_Val")
                    moDESheetInfo.SubgroupGUID(lRow) = dtv(0)("Subgroup_Val_GId")
                Else
                    moDESheetInfo.SubgroupGUID(lRow) = System.Guid.NewGuid.ToString
                End If

            Next

            ' ====================================
            ' End: Get the data
            ' ====================================

            ' ====================================
            ' Begin: Summary Sheet part
            ' ====================================

            With oxlSheet
                'Title Information in Log
                .Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME 'Subgroup - Data Value
                .Cells(3, 1) = msLangugeString.sMODULE 'Module
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME   'Subgroup - Data Value
                .Cells(4, 1) = msLangugeString.DATE_TIME 'Date and Time
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME 'Logfile Name
                .Cells(5, 2) = "Log_100 Minus (" & msTimeStamp & ").xls"

                'Added to Export Decimal places in the log file.
                .Cells(7, 1) = msLangugeString.DECIMALPLACES 'Decimal places
                .Cells(7, 2) = nud2_2_Decimals.Value

                moStatusBar.progressBar.Value = 25

                ' asData is written in one block starting at row 9, so its header lands on row 9,
                ' the blank row on 10 and the first data row on 11.
                .Application.Range(.Cells(9, 1), .Cells(9 + (asData.GetLength(0) - 1), 8)).Value = asData

                moStatusBar.progressBar.Value = 35

                lAppReportRow = 11
                ' lEndRow is the last data row: with 3 data rows asData has 5 rows and fills rows
                ' 9 to 13, and 11 + 5 - 1 - 2 gives 13.
                lEndRow = lAppReportRow + asData.GetLength(0) - 1 - 2
                lMyColCount = 4
                sFormula = ""

                'create formula
                sFormula = "ROUND(100 - " + Replace(.Cells(lAppReportRow, 3).Address, "$", "") & "," & .Cells(7, 2).Address & ")"

                'Now insert this formula in cell
                sStartingCellAddress = .Cells(lAppReportRow, lMyColCount).Address
                ' The value address has its $ signs removed so AutoFill shifts it row by row,
                ' while the decimal-places address keeps them and stays fixed. Row 11 gets
                ' =ROUND(100 - C11,$B$7) in D11, replacing the raw difference written from asData.
                .Range(sStartingCellAddress).Formula = "= " + sFormula

                oNewRange = .Range(Replace(.Cells(lAppReportRow, lMyColCount).Address, "$", ""))

                ' AutoFill runs only when there is more than one data row; with a single row, the
                ' formula in the first cell already covers all the data.
                If Replace(.Cells(lAppReportRow, lMyColCount).Address, "$", "") <> Replace(.Cells(lEndRow, lMyColCount).Address, "$", "") Then
                    sDestRangeAddress = Replace(.Cells(lAppReportRow, lMyColCount).Address, "$", "") & ":" & Replace(.Cells(lEndRow, lMyColCount).Address, "$", "")

                    oDestRange = .Range(sDestRangeAddress)
                    oNewRange.AutoFill(Destination:=oDestRange)
                End If

                lMyColCount = 8

                'formating
                .Application.Range(.Cells(1, 1), .Cells(lEndRow, lMyColCount)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(lEndRow, lMyColCount)).Font.Size = giAppFontSize

                .Application.Range(.Cells(9, 1), .Cells(lEndRow, lMyColCount)).Columns.AutoFit()

                ' -4131 is Excel's left horizontal alignment constant, applied to the subgroup
                ' values in column E on the data rows.
                .Application.Range(.Cells(lAppReportRow, 5), .Cells(lEndRow, 5)).HorizontalAlignment = -4131

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
            End With

            moStatusBar.progressBar.Value = 45

            ' ====================================
            ' Begin: Log Sheet part
            ' ====================================

            With oxlSheet1
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_100 Minus (" & msTimeStamp & ").xls"

                lAppReportRow = 9

                ' asDbfData is written from row 9 across 9 columns. The header lands on row 9, and
                ' the area groups start at row 11 with a blank row between areas.
                .Application.Range(.Cells(lAppReportRow, 1), _
                    .Cells(lAppReportRow + asDbfData.GetLength(0) - 1, 9)).Value = asDbfData

                .Application.Range(.Cells(lAppReportRow, 1), _
                    .Cells(lAppReportRow + asDbfData.GetLength(0) - 1, 9)).Columns.AutoFit()

                'formating
                .Application.Range(.Cells(lAppReportRow, 5), _
                    .Cells(lAppReportRow + asDbfData.GetLength(0) - 1, 5)).HorizontalAlignment = -4131

                .Application.Range(.Cells(1, 1), _
                    .Cells(lAppReportRow + asDbfData.GetLength(0) - 1, 9)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), _
                    .Cells(lAppReportRow + asDbfData.GetLength(0) - 1, 9)).Font.Size = giAppFontSize

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
            End With

            moStatusBar.progressBar.Value = 100

            ' Activating A1 of the Summary sheet makes it the sheet in view when Excel is shown.
            oAppBook.Sheets(1).Cells(1, 1).Activate()

            ' The Excel window is reparented into pnl2_3 and sized to it before it is made
            ' visible, so it appears inside the form.
            moExcel.SetParent(pnl2_3.Handle.ToInt32)
            moExcel.SetAppSize(pnl2_3, False, True)

            moExcelApp.Visible = True
            ' Save writes to msTempLogFile, the file that was opened, and leaves the template
            ' untouched.
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False

            ' Only the local sheet and workbook references are cleared; moExcelApp stays set.
            oxlSheet = Nothing
            oxlSheet1 = Nothing
            oAppBook = Nothing

        Catch ex As Exception
            ' Failures are written to the console and shown to the user, and the method returns
            ' normally.
            Console.Write(ex.Message)
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MessageBox.Show(ex.Message)
        Finally
            ' The cursor is restored whether the log was built or an error was caught.
            Me.Cursor = Cursors.Default
        End Try
    End Sub


#End Region

#End Region

End Class
