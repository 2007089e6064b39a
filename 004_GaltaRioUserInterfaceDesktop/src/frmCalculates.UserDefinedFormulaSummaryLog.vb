' Builds a user-defined formula summary and log as an Excel workbook, then shows it inside the
' form. A copy of the log template is opened, and its first sheet becomes the summary and its
' second the log. The summary lists each distinct area, with one column of data values for each
' selected indicator-subgroup pair and a final column holding the user's formula, translated to
' cell references and filled down. The log sheet gets a header row and each matched record,
' written in one block from an object array. Values picked for each area are also kept in the
' shared msDataArray field.
Imports MySql.Data.MySqlClient
Imports Microsoft.Office.Core
Imports System.IO
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmCalculates
    Inherits RTLForm


#Region "FillUserDefinedFormulaSummaryLog"
    ''Fill Output to file
    Private Sub FillUserDefinedFormulaSummaryLog()
        Dim lodvData As DataView
        Dim loWorkBook As Object
        Dim loWorkSheet As Object
        Dim loWorkSheetData As Object
        Dim liInd As Integer
        Dim liInd1 As Integer
        Dim liRowTracking As Integer
        Dim liExcelRowInd As Integer
        Dim liRow As Integer
        Dim liExcelColInd As Integer
        Dim liReportEndRow As Integer
        Dim lsIndSGFilter As String
        Dim lasData() As String
        Dim lsID As String
        Dim lsSGVal As String
        Dim lararrReportValues(,) As Object
        Dim lsFormula As String
        Dim lsExcelReportRNg As String
        Dim loCellFrmRange As Object = Nothing
        Dim lbIsDataAvailable As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            liRowTracking = 0
            lsID = ""
            lsSGVal = ""

            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

            ' Copying with overwrite leaves the template untouched. When msLogFile is missing,
            ' whatever file already sits at msTempLogFile is opened instead.
            If File.Exists(msLogFile) Then
                File.Copy(msLogFile, msTempLogFile, True)
            End If

            moExcel.LoadExcel()
            moExcelApp = moExcel.ExcelApp
            moExcelApp.Workbooks.Open(msTempLogFile)

            ' Sheets are taken by position, so the template must hold at least two sheets.
            loWorkBook = moExcelApp.ActiveWorkbook
            loWorkSheet = loWorkBook.Sheets(1)
            loWorkSheetData = loWorkBook.Sheets(2)
            loWorkSheet.Name = msLangugeString.SUMMARY
            loWorkSheetData.name = msLangugeString.LOG


            moStatusBar.progressBar.Value = 10

            ' The view's existing RowFilter is kept and joined into every later filter, so rows it
            ' already excludes never reach the report.
            lodvData = ExecuteMethod("AvailableDataView", True) 'get available data from database

            'array data for excel data entry
            ReDim lararrReportValues(0, 7)


            With loWorkSheet
                .Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp

                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_User Defined Formula (" & msTimeStamp & ").xls"

                .Cells(7, 1) = msLangugeString.DECIMALPLACES
                .Cells(7, 2) = nud6_2_Decimals.Value


                .Cells(10, 1) = msLangugeString.AREAID
                .Cells(10, 2) = msLangugeString.AREANAME
                .Cells(10, 2 + miSelNId.Count + 1) = txt6_1_FullFormula.Text

                moStatusBar.progressBar.Value = 25

                ' Each miSelNId entry splits on "_" into an indicator id and a subgroup id, and
                ' miSelNId2 holds the matching list view index at the same position, so the two
                ' lists must stay aligned. For example, "12_3" then "15_7" give the id list
                ' "12,15" and the subgroup list "3,7".
                For liInd = 0 To miSelNId.Count - 1
                    lasData = miSelNId(liInd).Split("_")

                    If liInd = 0 Then
                        lsID = lasData(0)
                        lsSGVal = lasData(1)

                    Else
                        lsID = lsID & "," & lasData(0)
                        lsSGVal = lsSGVal & "," & lasData(1)

                    End If

                    .Cells(9, 3 + liInd) = lv6_1_Available.Items(miSelNId2(liInd)).SubItems(0).Text
                    .Cells(10, 3 + liInd) = lv6_1_Available.Items(miSelNId2(liInd)).SubItems(1).Text
                Next

                ' Without subgroups shown, only the indicator list narrows the rows here, though
                ' each cell lookup below still matches a subgroup id.
                If mbShowSubgroup Then
                    lsIndSGFilter = "Indicator_NId IN (" & lsID & ") AND Subgroup_Val_NId IN (" & lsSGVal & ")"
                Else
                    lsIndSGFilter = "Indicator_NId IN (" & lsID & ")"
                End If

                If lodvData.RowFilter = "" Then
                Else
                    lsIndSGFilter = lodvData.RowFilter & " AND " & lsIndSGFilter
                End If

                ' Sorting puts equal Area_ID values side by side, so comparing with the cell just
                ' written keeps only distinct areas. Row 11 is empty, so the first area always
                ' lands at row 12. The area list comes from the view before the indicator filter
                ' is applied.
                lodvData.Sort = " Area_ID ASC"
                liExcelRowInd = 12
                For liInd = 0 To lodvData.Count - 1
                    If (lodvData(liInd)("Area_ID") <> .Cells(liRowTracking + liExcelRowInd - 1, 1).Value & "") Then

                        .Cells(liRowTracking + liExcelRowInd, 1) = lodvData(liInd)("Area_ID")
                        .Cells(liRowTracking + liExcelRowInd, 2) = lodvData(liInd)("Area_Name")
                        liRowTracking = liRowTracking + 1
                    End If
                Next

                ' With 4 distinct areas, rows 12 to 15 are used and liReportEndRow is 15.
                liReportEndRow = liExcelRowInd + liRowTracking - 1
                moStatusBar.progressBar.Value = 35


                ' There is one row per area. Columns 0, 1, 2, 4 and 5 are filled below from the
                ' first matching record, and areas with no match leave their row empty.
                ReDim msDataArray(liRowTracking - 1, 5)

                ' Each area can add one row per pair plus a blank separator, and the header and a
                ' blank line take two more. With 3 areas and 2 pairs the upper bound is 3*2+3+2 =
                ' 11, and the last row that can be reached is index 10.
                ReDim lararrReportValues(liRowTracking * miSelNId.Count + liRowTracking + 2, 7)
                'Fill Header 
                lararrReportValues(0, 0) = msLangugeString.AREAID
                lararrReportValues(0, 1) = msLangugeString.AREANAME
                lararrReportValues(0, 2) = msLangugeString.INDICATOR
                lararrReportValues(0, 3) = msLangugeString.SUBGROUP
                lararrReportValues(0, 4) = msLangugeString.TIME
                lararrReportValues(0, 5) = msLangugeString.DATAVALUE
                lararrReportValues(0, 6) = msLangugeString.UNIT
                lararrReportValues(0, 7) = msLangugeString.SOURCE


                ' liRow starts at 0, so data begins at index 2 and index 1 stays blank under the
                ' header.
                liRow = liRow + 2
                For liInd = liExcelRowInd To liReportEndRow
                    For liInd1 = 0 To miSelNId.Count - 1
                        liExcelColInd = 3 + liInd1
                        lasData = miSelNId(liInd1).Split("_")
                        ' The filter is rebuilt for each area and pair, adding an exact Area_ID
                        ' (quoted as text) and the pair's ids; only the first matching row is
                        ' used.
                        lodvData.RowFilter = lsIndSGFilter & " AND Area_ID = '" & .Cells(liInd, 1).Value & "'"
                        lodvData.RowFilter &= " AND Indicator_NId=" & lasData(0) & " AND Subgroup_Val_NId =" & lasData(1)

                        If lodvData.Count > 0 Then
                            .Cells(liInd, liExcelColInd) = lodvData(0)("Data_Value")

                            ' The area columns and the msDataArray row are set once per area, from
                            ' the first pair that has data. The flag is reset after each area.
                            If lbIsDataAvailable = False Then
                                lararrReportValues(liRow, 0) = lodvData(0)("Area_ID")
                                lararrReportValues(liRow, 1) = lodvData(0)("Area_Name")
                                msDataArray(liInd - liExcelRowInd, 0) = lodvData(0)("TimePeriod")
                                msDataArray(liInd - liExcelRowInd, 1) = lodvData(0)("Area_ID")
                                msDataArray(liInd - liExcelRowInd, 2) = lodvData(0)("Area_Name")
                                msDataArray(liInd - liExcelRowInd, 4) = cbo6_2_Subgroup.Text
                                msDataArray(liInd - liExcelRowInd, 5) = lodvData(0)("IC_Name")
                                lbIsDataAvailable = True
                            End If

                            lararrReportValues(liRow, 2) = lodvData(0)("Indicator_Name")
                            lararrReportValues(liRow, 3) = lodvData(0)("Subgroup_Val")
                            lararrReportValues(liRow, 4) = lodvData(0)("TimePeriod")
                            lararrReportValues(liRow, 5) = lodvData(0)("Data_Value")
                            lararrReportValues(liRow, 6) = lodvData(0)("Unit_Name")
                            lararrReportValues(liRow, 7) = lodvData(0)("IC_Name")

                            liRow = liRow + 1
                        End If
                    Next

                    ' This leaves a blank log row after every area, even one with no data.
                    liRow = liRow + 1
                    lbIsDataAvailable = False
                Next

                liExcelColInd = 3 + miSelNId.Count
                lsFormula = txt6_1_Formula.Text
                ' Each identifier is wrapped in underscores so that it is replaced below as a
                ' whole token; with identifiers A and B, "A+B" becomes "_A_+_B_".
                For liInd = 0 To msIdentifierChar.Count - 1
                    lsFormula = lsFormula.Replace(msIdentifierChar(liInd), "_" & msIdentifierChar(liInd) & "_")
                Next

                ' Each pair's identifier, its third subitem, becomes the relative address of its
                ' first data cell, so "_A_+_B_" becomes "C12+D12".
                For liInd = 0 To miSelNId.Count - 1
                    lsFormula = lsFormula.Replace("_" & lv6_1_Available.Items(miSelNId2(liInd)).SubItems(2).Text & "_", Replace(.Cells(liExcelRowInd, 3 + liInd).Address, "$", ""))

                Next

                ' Excel's TYPE returns 16 for an error value, so a failing formula shows an empty
                ' cell. Otherwise the result is rounded to the decimals in B7, whose absolute
                ' address $B$7 does not move when filled down.
                lsFormula = "IF(TYPE(" & lsFormula & ")=16,""""," & "ROUND(" & lsFormula & "," & .Cells(7, 2).Address & "))"


                Dim lsStartCell As String
                lsStartCell = .Cells(liExcelRowInd, liExcelColInd).Address
                'to Fill single value

                Dim lobCurrentRange As Object
                ' The formula goes into the column right after the last pair column, whose row 10
                ' header holds the full formula text.
                .Range(lsStartCell).Formula = "= " & lsFormula

                lobCurrentRange = .Range(Replace(.Cells(liExcelRowInd, liExcelColInd).Address, "$", ""))


                ' Fill-down runs only when there is more than one area row, and relative
                ' references shift by row, so row 13 gets C13+D13.
                If Replace(.Cells(liExcelRowInd, liExcelColInd).Address, "$", "") <> Replace(.Cells(liReportEndRow, liExcelColInd).Address, "$", "") Then
                    'to Auto fill the formula
                    lsExcelReportRNg = Replace(.Cells(liExcelRowInd, liExcelColInd).Address, "$", "") & ":" & Replace(.Cells(liReportEndRow, liExcelColInd).Address, "$", "")
                    loCellFrmRange = .Range(lsExcelReportRNg)
                    lobCurrentRange.AutoFill(Destination:=loCellFrmRange)

                End If

                .Application.Range(.Cells(1, 1), .Cells(liReportEndRow, liExcelColInd + 4)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(liReportEndRow, liExcelColInd + 4)).Font.Size = giAppFontSize

                .Application.Range(.Cells(7, 1), .Cells(liReportEndRow, liExcelColInd + 4)).Columns.AutoFit()

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize

            End With


            moStatusBar.progressBar.Value = 45

            ' Log Sheet
            With loWorkSheetData


                'To fill lang strng in sheet 
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME

                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME

                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp

                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_User Defined Formula (" & msTimeStamp & ").xls"

                liExcelRowInd = 9

                ' The array is written in one assignment from row 9. Its 8 columns match columns 1
                ' to 8, and its row count sets the range height.
                .Application.Range(.Cells(liExcelRowInd, 1), .Cells(liExcelRowInd + lararrReportValues.GetLength(0) - 1, 8)).Value = lararrReportValues


                .Application.Range(.Cells(liExcelRowInd - 2, 1), .Cells(liExcelRowInd + lararrReportValues.GetLength(0) - 1, 8)).Columns.AutoFit()

                .Application.Range(.Cells(1, 1), .Cells(liExcelRowInd + lararrReportValues.GetLength(0) - 1, 8)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(liExcelRowInd + lararrReportValues.GetLength(0) - 1, 8)).Font.Size = giAppFontSize

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize

            End With


            moStatusBar.progressBar.Value = 100

            'visible woorkbook

            loWorkBook.Sheets(1).Cells(1, 1).Activate()

            ' The panel's handle and the panel itself are passed to moExcel before Excel is made
            ' visible.
            moExcel.SetParent(pnl6_3.Handle.ToInt32)
            moExcel.SetAppSize(pnl6_3, False, True)
            moExcelApp.Visible = True
            ' The active workbook is the temporary copy opened above, so saving changes that copy
            ' and not msLogFile.
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            loWorkSheet = Nothing
            loWorkSheetData = Nothing
            loWorkBook = Nothing


        Catch ex As Exception
            ' Errors are written to the console and shown to the user. The cursor is still restored in Finally.
            Console.Write(ex.Message)
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MessageBox.Show(ex.Message, msLangugeString.VAR_WIZARD_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region


End Class
