' Builds a two-sheet Excel workbook that compares the summed numerator indicators selected in
' lv1_1_Selected with the summed denominator indicators in lv1_2_Selected, as a percent per area.
' FillPercentSummaryLog reads the records from the "AvailableDataView" data view. It writes the
' latest value of each selected indicator into a summary grid, one row per area. It then adds live
' Excel formulas for the numerator total, the denominator total and the percent. A second sheet
' receives a log of every record used plus a computed percent line per area. The workbook is
' embedded in panel pnl1_4 and saved.
#Region "Imports"

Imports GaltaRio.Lib.DI_LibBAL
Imports System
Imports System.IO
Imports System.Drawing.Printing
Imports System.Collections
Imports Infragistics.Win
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms
#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

#Region "Fill Percent Summary Log"

    ''' <summary>
    ''' Runs in a fixed order: open workbook, header, area rows, values and log, formulas,
    ''' formatting, log sheet, embed and save. Each step relies on row and column positions set by
    ''' the earlier steps. Summary layout with n1 numerator and n2 denominator items: numerators in
    ''' columns 3 to 2+n1, numerator total at 3+n1, denominators from 4+n1, denominator total at
    ''' 4+n1+n2, target at 5+n1+n2. It also fills msDataArray with one row per area.
    ''' </summary>
    Private Sub FillPercentSummaryLog()
        Dim oWorkBook As Object
        Dim i As Integer
        Dim iStartRowDesignSheet As Integer
        Dim iEndRowDesignSheet As Integer
        Dim iColIndex As Integer
        Dim iRow As Integer
        Dim ilv1 As Integer
        Dim ilv2 As Integer
        Dim oResultSheet As Object
        Dim oDesignSheet As Object
        Dim sFormula As String
        Dim sFormulaCell As String
        Dim oRange As Object
        Dim sFailRange As String
        Dim oFiCell As Object
        Dim fTotal As Single
        Dim fTotal1 As Single
        Dim iTempLogRow As Integer
        Dim oDv As System.Data.DataView
        Dim iUpperLimit As Integer
        Dim bIsDupLicate As Boolean
        Dim sRangeTotal As String
        Dim sLastRangeNumerator As String
        Dim sOrigFilter As String
        Dim lResultStartRow As Integer
        Try
            ' The cursor set here is restored in Finally, whether the fill succeeds or fails.
            Me.Cursor = Cursors.WaitCursor
            iUpperLimit = lv1_1_Selected.Items.Count
            i = 0
            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)
            ' The workbook is opened from the temp copy, so the log file itself is never written.
            ' If msLogFile is missing, the open uses whatever file is already at msTempLogFile.
            If File.Exists(msLogFile) Then
                File.Copy(msLogFile, msTempLogFile, True)
            End If
            moExcel.LoadExcel()
            moExcelApp = moExcel.ExcelApp
            moExcelApp.Workbooks.Open(msTempLogFile)
            oWorkBook = moExcelApp.ActiveWorkbook

            ' Sheet 1 becomes the summary grid and sheet 2 the record log. The workbook must
            ' already contain both sheets.
            oDesignSheet = oWorkBook.Sheets(1)

            oResultSheet = oWorkBook.Sheets(2)
            oDesignSheet.Name = msLangugeString.SUMMARY
            oResultSheet.name = msLangugeString.LOG

            moStatusBar.progressBar.Value = 10
            ' Only a placeholder; it is ReDimmed to its real size once the number of areas is
            ' known.
            Dim sArrDesign(0, 8) As Object
            oDesignSheet.Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME


            oDesignSheet.Cells(3, 1) = msLangugeString.sMODULE
            oDesignSheet.Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME

            oDesignSheet.Cells(4, 1) = msLangugeString.DATE_TIME
            oDesignSheet.Cells(4, 2) = msTimeStamp

            oDesignSheet.Cells(5, 1) = msLangugeString.LOG_FILE_NAME

            oDesignSheet.Cells(5, 2) = "Log_Percent (" & msTimeStamp & ").xls"

            oDesignSheet.Cells(7, 1) = msLangugeString.DECIMALPLACES
            oDesignSheet.Cells(7, 2) = nud1_3_Decimals.Value
            oDesignSheet.Cells(8, 3) = msLangugeString.NUMERATOR
            ' Example with n1=2 and n2=1: Numerator in column C, Denominator in F, Target in H.
            ' This leaves one column after each group for its total.
            oDesignSheet.Cells(8, 3 + lv1_1_Selected.Items.Count + 1) = msLangugeString.DENOMINATOR
            oDesignSheet.Cells(8, 3 + lv1_1_Selected.Items.Count + 1 + lv1_2_Selected.Items.Count + 1) = msLangugeString.TARGET


            oDesignSheet.Cells(11, 1) = msLangugeString.AREAID
            oDesignSheet.Cells(11, 2) = msLangugeString.AREANAME

            moStatusBar.progressBar.Value = 25

            ' Each item's Tag holds "indicatorId_subgroupId". These id lists drive the IN filter
            ' below.
            Dim arlInd As New ArrayList   'bind indIds etc.
            Dim arlSubGrp As New ArrayList    'bind subgrp ids etc.
            For iRow = 0 To lv1_1_Selected.Items.Count - 1
                oDesignSheet.Cells(10, 3 + iRow) = lv1_1_Selected.Items(iRow).SubItems(0).Text
                oDesignSheet.Cells(11, 3 + iRow) = lv1_1_Selected.Items(iRow).SubItems(1).Text

                ' A Tag without an underscore would make sArrTemp(1) fail and end the whole fill
                ' through the Catch.
                Dim sArrTemp() As String = lv1_1_Selected.Items(iRow).Tag.ToString.Split("_")
                arlInd.Add(sArrTemp(0))
                arlSubGrp.Add(sArrTemp(1))
            Next
            ' After the loop iRow equals n1, so TOTAL lands in the numerator total column, 3+n1.
            oDesignSheet.Cells(11, 3 + iRow) = msLangugeString.TOTAL

            For iRow = 0 To lv1_2_Selected.Items.Count - 1
                oDesignSheet.Cells(10, 3 + lv1_1_Selected.Items.Count + 1 + iRow) = lv1_2_Selected.Items(iRow).SubItems(0).Text
                oDesignSheet.Cells(11, 3 + lv1_1_Selected.Items.Count + 1 + iRow) = lv1_2_Selected.Items(iRow).SubItems(1).Text

                Dim sArrTemp() As String = lv1_2_Selected.Items(iRow).Tag.ToString.Split("_")

                ' Ids already collected are skipped here, while the numerator loop adds every id,
                ' duplicates included. A repeated id in an IN list does not change the filter
                ' result.
                If Not arlInd.Contains(sArrTemp(0)) Then
                    arlInd.Add(sArrTemp(0))
                End If

                If Not arlSubGrp.Contains(sArrTemp(1)) Then
                    arlSubGrp.Add(sArrTemp(1))
                End If
            Next

            ' iRow is now n2, which puts TOTAL in the denominator total column.
            oDesignSheet.Cells(11, 3 + lv1_1_Selected.Items.Count + 1 + iRow) = msLangugeString.TOTAL

            ' Moves one column further, to the target column headed in row 8, which receives the
            ' indicator and unit labels.
            iRow += 1

            oDesignSheet.Cells(10, 3 + lv1_1_Selected.Items.Count + 1 + iRow) = moDESheetInfo.Indicator
            oDesignSheet.Cells(11, 3 + lv1_1_Selected.Items.Count + 1 + iRow) = moDESheetInfo.Unit

            oDv = ExecuteMethod("AvailableDataView", True)
            ' An existing filter is kept and narrowed with AND, so only records allowed by both
            ' filters are used.
            If oDv.RowFilter = "" Then
                oDv.RowFilter = "Indicator_NId IN (" & String.Join(",", arlInd.ToArray()) & ") AND Subgroup_Val_NId IN (" & String.Join(",", arlSubGrp.ToArray()) & ")"
            Else
                oDv.RowFilter = oDv.RowFilter & " AND Indicator_NId IN (" & String.Join(",", arlInd.ToArray()) & ") AND Subgroup_Val_NId IN (" & String.Join(",", arlSubGrp.ToArray()) & ")"
            End If

            ' Saved so every per-area filter below can be rebuilt from this base instead of piling
            ' up clauses.
            sOrigFilter = oDv.RowFilter
            ' The sort makes rows of one area adjacent for the de-duplication below. It also makes
            ' Item(0) of each later filtered view the first record in descending TimePeriod order.
            ' The sort stays in effect when RowFilter changes.
            oDv.Sort = " Area_ID ASC, TimePeriod DESC"

            ' Area rows begin at row 13; rows 10 and 11 hold the column headers.
            iStartRowDesignSheet = 13

            For iRow = 0 To oDv.Count - 1
                ' Writes an area only when its id differs from the one just written above it.
                ' Because of the sort, this yields each area once. For the first record the cell
                ' read is row 12, which this method leaves empty; & "" turns an empty cell into a
                ' string for the comparison.
                If oDv.Item(iRow).Item("Area_ID") <> oDesignSheet.Cells(i + iStartRowDesignSheet - 1, 1).Value & "" Then
                    oDesignSheet.Cells(i + iStartRowDesignSheet, 1) = oDv.Item(iRow).Item("Area_ID")
                    oDesignSheet.Cells(i + iStartRowDesignSheet, 2) = oDv.Item(iRow).Item("Area_Name")
                    i += 1
                End If
            Next

            ' i is the number of distinct areas. With 3 areas, rows 13 to 15 are used and
            ' iEndRowDesignSheet is 15.
            iEndRowDesignSheet = iStartRowDesignSheet + i - 1
            moStatusBar.progressBar.Value = 35


            ' One row per area, indexed by sheet row minus 13, with six columns.
            ReDim msDataArray(i - 1, 5)

            ' Each area uses at most n1+n2 record lines, one percent line and one blank line. Rows
            ' 0 and 1 are the header and a blank. Example: n1=2, n2=1, i=3 gives upper bound 17
            ' (18 rows), while at most 17 rows are ever used.
            ReDim sArrDesign(i * (lv1_1_Selected.Items.Count + lv1_2_Selected.Items.Count + 2) + 2, 8)

            sArrDesign(0, 0) = msLangugeString.AREAID
            sArrDesign(0, 1) = msLangugeString.AREANAME
            sArrDesign(0, 2) = msLangugeString.ELEMENT
            sArrDesign(0, 3) = msLangugeString.INDICATOR
            sArrDesign(0, 4) = msLangugeString.SUBGROUP
            sArrDesign(0, 5) = msLangugeString.TIME
            sArrDesign(0, 6) = msLangugeString.DATAVALUE
            sArrDesign(0, 7) = msLangugeString.UNIT
            sArrDesign(0, 8) = msLangugeString.SOURCE


            ' iTempLogRow starts at 0, so log entries begin at row 2, leaving row 1 blank under
            ' the header.
            iTempLogRow += 2
            'Save data
            For iRow = iStartRowDesignSheet To iEndRowDesignSheet
                fTotal = 0.0
                fTotal1 = 0.0
                ' Stays 0 unless a numerator record is found for this area. It then points at the
                ' first numerator log line, whose columns the percent line copies.
                lResultStartRow = 0
                For ilv1 = 0 To lv1_1_Selected.Items.Count - 1
                    iColIndex = 3 + ilv1
                    ' The filter is rebuilt from sOrigFilter for every item. The area id comes
                    ' from the summary cell and is quoted as text.
                    oDv.RowFilter = sOrigFilter & " AND Area_ID = '" & oDesignSheet.Cells(iRow, 1).Value & "'"
                    Dim sArrTemp() As String = lv1_1_Selected.Items(ilv1).Tag.ToString.Split("_")   ''ind_subgrp

                    oDv.RowFilter &= " AND Indicator_NId=" & sArrTemp(0) & " AND Subgroup_Val_NId =" & sArrTemp(1)

                    ' An indicator with no record leaves its cell empty and adds nothing to the
                    ' total.
                    If oDv.Count > 0 Then
                        If lResultStartRow = 0 Then
                            lResultStartRow = iTempLogRow
                        End If
                        oDesignSheet.Cells(iRow, iColIndex) = oDv.Item(0).Item("Data_Value")
                        fTotal += oDv.Item(0).Item("Data_Value")
                        ' bIsDupLicate marks that the area id and name were already written for
                        ' this area. Only the first record found per area fills its log line and
                        ' its msDataArray row.
                        If Not bIsDupLicate Then
                            sArrDesign(iTempLogRow, 0) = oDv.Item(0).Item("Area_ID")
                            sArrDesign(iTempLogRow, 1) = oDv.Item(0).Item("Area_Name")
                            msDataArray((iRow - 13), 0) = oDv.Item(0).Item("TimePeriod")
                            msDataArray((iRow - 13), 1) = oDv.Item(0).Item("Area_ID")
                            msDataArray((iRow - 13), 2) = oDv.Item(0).Item("Area_Name")
                            msDataArray((iRow - 13), 3) = oDv.Item(0).Item("Data_Value")
                            msDataArray((iRow - 13), 4) = Me.cbo1_3_Subgroup.Text
                            msDataArray((iRow - 13), 5) = oDv.Item(0).Item("IC_Name")
                            bIsDupLicate = True
                        End If
                        ' Each record found gets its own log line, labelled as numerator.
                        sArrDesign(iTempLogRow, 2) = msLangugeString.NUMERATOR
                        sArrDesign(iTempLogRow, 3) = oDv.Item(0).Item("Indicator_Name")
                        sArrDesign(iTempLogRow, 4) = oDv.Item(0).Item("Subgroup_Val")
                        sArrDesign(iTempLogRow, 5) = oDv.Item(0).Item("TimePeriod")
                        sArrDesign(iTempLogRow, 6) = oDv.Item(0).Item("Data_Value")
                        sArrDesign(iTempLogRow, 7) = oDv.Item(0).Item("Unit_Name")
                        sArrDesign(iTempLogRow, 8) = oDv.Item(0).Item("IC_Name")
                        iTempLogRow += 1
                    End If
                Next
                ' Mirrors the numerator loop over the denominator columns, summing into fTotal1.
                ' It never sets lResultStartRow, so an area with denominators only gets no percent
                ' line.
                For ilv2 = 0 To lv1_2_Selected.Items.Count - 1
                    iColIndex = 3 + lv1_1_Selected.Items.Count + 1 + ilv2
                    oDv.RowFilter = sOrigFilter & " AND Area_ID = '" & oDesignSheet.Cells(iRow, 1).Value & "'"
                    Dim sArrTemp() As String = lv1_2_Selected.Items(ilv2).Tag.ToString.Split("_")
                    oDv.RowFilter &= " AND Indicator_NId=" & sArrTemp(0) & " AND Subgroup_Val_NId =" & sArrTemp(1)

                    If oDv.Count > 0 Then
                        oDesignSheet.Cells(iRow, iColIndex) = oDv.Item(0).Item("Data_Value")
                        fTotal1 += oDv.Item(0).Item("Data_Value")
                        ' When the area had no numerator record, the first denominator record
                        ' fills the area's log and msDataArray row. Column 3 of msDataArray is not
                        ' set here.
                        If Not bIsDupLicate Then
                            sArrDesign(iTempLogRow, 0) = oDv.Item(0).Item("Area_ID")
                            sArrDesign(iTempLogRow, 1) = oDv.Item(0).Item("Area_Name")
                            msDataArray((iRow - 13), 0) = oDv.Item(0).Item("TimePeriod")
                            msDataArray((iRow - 13), 1) = oDv.Item(0).Item("Area_ID")
                            msDataArray((iRow - 13), 2) = oDv.Item(0).Item("Area_Name")
                            msDataArray((iRow - 13), 4) = Me.cbo1_3_Subgroup.Text
                            msDataArray((iRow - 13), 5) = oDv.Item(0).Item("IC_Name")
                            bIsDupLicate = True
                        End If
                        sArrDesign(iTempLogRow, 2) = msLangugeString.DENOMINATOR
                        sArrDesign(iTempLogRow, 3) = oDv.Item(0).Item("Indicator_Name")
                        sArrDesign(iTempLogRow, 4) = oDv.Item(0).Item("Subgroup_Val")
                        sArrDesign(iTempLogRow, 5) = oDv.Item(0).Item("TimePeriod")
                        sArrDesign(iTempLogRow, 6) = oDv.Item(0).Item("Data_Value")
                        sArrDesign(iTempLogRow, 7) = oDv.Item(0).Item("Unit_Name")
                        sArrDesign(iTempLogRow, 8) = oDv.Item(0).Item("IC_Name")
                        iTempLogRow += 1
                    End If
                Next

                ' The percent line reuses indicator, subgroup, time and source from the first
                ' numerator line. Example: fTotal=30, fTotal1=120 and 1 decimal give Round(25.0,
                ' 1) = 25.
                If lResultStartRow > 0 Then
                    sArrDesign(iTempLogRow, 2) = msLangugeString.PERCENT
                    sArrDesign(iTempLogRow, 3) = sArrDesign(lResultStartRow, 3)
                    sArrDesign(iTempLogRow, 4) = sArrDesign(lResultStartRow, 4)
                    sArrDesign(iTempLogRow, 5) = sArrDesign(lResultStartRow, 5)
                    ' With a zero denominator total, the value cell of the percent line stays
                    ' empty instead of dividing by zero.
                    If fTotal1 <> 0 Then
                        sArrDesign(iTempLogRow, 6) = Math.Round(100 * fTotal / fTotal1, Convert.ToInt32(Me.nud1_3_Decimals.Value))
                    End If
                    sArrDesign(iTempLogRow, 7) = msLangugeString.PERCENT
                    sArrDesign(iTempLogRow, 8) = sArrDesign(lResultStartRow, 8)
                End If

                ' Skips one blank row between areas; this extra row is counted in the sizing
                ' above.
                iTempLogRow += 2

                ' Reset so the next area writes its own id and name.
                bIsDupLicate = False
            Next

            'Numerator
            sFormula = ""
            ' Builds a sum of the first area row's numerator cells, e.g. "C13 + D13". The $ signs
            ' are removed so the references stay relative when the formula is filled down.
            For ilv1 = 0 To lv1_1_Selected.Items.Count - 1
                iColIndex = 3 + ilv1
                If Trim(sFormula) = "" Then
                    sFormula = Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "")
                Else
                    sFormula = sFormula & " + " & Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "")
                End If
            Next

            ' An empty result shows as an empty cell instead of 0. With C13 and D13 the formula
            ' reads IF(C13 + D13="","",C13 + D13).
            sFormula = "IF(" & sFormula & "="""",""""," & sFormula & ")"

            ' After the loop iColIndex is the last numerator column, so iColIndex + 1 is the
            ' numerator total column.
            sFormulaCell = oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address
            oDesignSheet.Range(sFormulaCell).Formula = "= " & sFormula

            ' The formula is written only in the first area row. AutoFill copies it down, shifting
            ' the row numbers for each area.
            oFiCell = oDesignSheet.Range(Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", ""))
            ' With a single area, the start and end cells are the same and nothing is filled.
            If Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", "") <> Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex + 1).Address, "$", "") Then
                sFailRange = Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", "") & ":" & Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex + 1).Address, "$", "")
                oRange = oDesignSheet.Range(sFailRange)
                oFiCell.AutoFill(Destination:=oRange)
            End If

            'Denominator
            sFormula = ""
            ' Same as the numerator block, for the denominator columns. The formula goes in the
            ' denominator total column, 4+n1+n2.
            For ilv2 = 0 To lv1_2_Selected.Items.Count - 1
                iColIndex = 3 + lv1_1_Selected.Items.Count + 1 + ilv2
                If Trim(sFormula) = "" Then
                    sFormula = Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "")
                Else
                    sFormula = sFormula & " + " & Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "")
                End If
            Next

            sFormula = "IF(" & sFormula & "="""",""""," & sFormula & ")"

            sFormulaCell = oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address
            oDesignSheet.Range(sFormulaCell).Formula = "= " & sFormula

            oFiCell = oDesignSheet.Range(Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", ""))
            If Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", "") <> Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex + 1).Address, "$", "") Then
                sFailRange = Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex + 1).Address, "$", "") & ":" & Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex + 1).Address, "$", "")
                oRange = oDesignSheet.Range(sFailRange)
                oFiCell.AutoFill(Destination:=oRange)
            End If

            'Percent
            sFormula = ""
            ' The target column, 5+n1+n2, receives the percent formula.
            iColIndex = 3 + lv1_1_Selected.Items.Count + 1 + lv1_2_Selected.Items.Count + 1

            ' Numerator total cell of the first area row.
            sRangeTotal = Replace(oDesignSheet.Cells(iStartRowDesignSheet, 3 + lv1_1_Selected.Items.Count).Address, "$", "")
            ' Despite its name, this is the denominator total cell of the first area row.
            sLastRangeNumerator = Replace(oDesignSheet.Cells(iStartRowDesignSheet, 3 + lv1_1_Selected.Items.Count + 1 + lv1_2_Selected.Items.Count).Address, "$", "")

            ' Either total empty gives an empty cell; otherwise the numerator total times 100 over
            ' the denominator total, rounded. The decimal count comes from B7, and its address
            ' keeps the $ signs, so every filled row still points at B7. Example n1=2, n2=1:
            ' IF(OR(E13="" ,G13=""),"",ROUND((E13 * 100 / G13),$B$7)).
            sFormula = "IF(OR(" & sRangeTotal & "="""" ," & sLastRangeNumerator & "=""""),"""",ROUND((" & sRangeTotal & " * 100 / " & sLastRangeNumerator & ")," & oDesignSheet.Cells(7, 2).Address & "))"

            sFormulaCell = oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address
            oDesignSheet.Range(sFormulaCell).Formula = "= " & sFormula

            oFiCell = oDesignSheet.Range(Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", ""))
            If Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "") <> Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex).Address, "$", "") Then
                sFailRange = Replace(oDesignSheet.Cells(iStartRowDesignSheet, iColIndex).Address, "$", "") & ":" & Replace(oDesignSheet.Cells(iEndRowDesignSheet, iColIndex).Address, "$", "")
                oRange = oDesignSheet.Range(sFailRange)
                oFiCell.AutoFill(Destination:=oRange)
            End If

            'Format the summary sheet
            oDesignSheet.Application.Range(oDesignSheet.Cells(1, 1), oDesignSheet.Cells(iEndRowDesignSheet, iColIndex)).Font.Name = gsAppFontName
            oDesignSheet.Application.Range(oDesignSheet.Cells(1, 1), oDesignSheet.Cells(iEndRowDesignSheet, iColIndex)).Font.Size = giAppFontSize
            ' Autofit starts at row 8 so that the long title in row 1 does not widen column A.
            oDesignSheet.Application.Range(oDesignSheet.Cells(8, 1), oDesignSheet.Cells(iEndRowDesignSheet, iColIndex)).Columns.AutoFit()
            ' Right-aligns the whole value and formula area, from column 3 to the target column.
            oDesignSheet.Application.Range(oDesignSheet.Cells(iStartRowDesignSheet, 3), oDesignSheet.Cells(iEndRowDesignSheet, iColIndex)).HorizontalAlignment = Excel.Constants.xlRight

            oDesignSheet.Cells(1, 1).Font.Bold = True
            oDesignSheet.Cells(1, 1).Font.Italic = True
            oDesignSheet.Cells(1, 1).Font.SIZE = miTitleFontSize

            ' Bolds the Numerator, Denominator and Target group headers.
            oDesignSheet.Application.Range(oDesignSheet.Cells(8, 1), oDesignSheet.Cells(8, iColIndex)).Font.Bold = True

            moStatusBar.progressBar.Value = 45
            With oResultSheet
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME

                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp

                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_Percent (" & msTimeStamp & ").xls"


                ' The variable is reused for the log sheet, whose table starts at row 9.
                iStartRowDesignSheet = 9

                ' The whole log array, header row included, is written in one assignment to a
                ' range exactly its size and 9 columns wide.
                .Application.Range(.Cells(iStartRowDesignSheet, 1), .Cells(iStartRowDesignSheet + sArrDesign.GetLength(0) - 1, 9)).Value = sArrDesign
                .Application.Range(.Cells(iStartRowDesignSheet - 2, 1), .Cells(iStartRowDesignSheet + sArrDesign.GetLength(0) - 1, 9)).Columns.AutoFit()
                ' Left-aligns the first six log columns, so ids and time periods read as text; the
                ' value, unit and source columns keep their default alignment.
                .Application.Range(.Cells(iStartRowDesignSheet, 1), .Cells(iStartRowDesignSheet + sArrDesign.GetLength(0) - 1, 6)).HorizontalAlignment = Excel.Constants.xlLeft

                .Application.Range(.Cells(1, 1), .Cells(iStartRowDesignSheet + sArrDesign.GetLength(0) - 1, 9)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(iStartRowDesignSheet + sArrDesign.GetLength(0) - 1, 9)).Font.Size = giAppFontSize

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
            End With
            moStatusBar.progressBar.Value = 100

            ' Activating A1 of the summary sheet makes it the visible sheet once Excel is shown.
            oWorkBook.Sheets(1).Cells(1, 1).Activate()
            'anchor the workbook in the panel
            moExcel.SetParent(pnl1_4.Handle.ToInt32)
            ' Places the Excel window inside pnl1_4 before it is made visible.
            moExcel.SetAppSize(pnl1_4, False, True)

            moExcelApp.Visible = True
            ' The save goes to the temp copy that was opened, not to msLogFile.
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False

            ' Only the local references are cleared; Excel stays open and embedded in the panel.
            oDesignSheet = Nothing
            oResultSheet = Nothing
            oWorkBook = Nothing
        Catch ex As Exception
            ' Any failure stops the fill where it is, is written to the console and shown to
            ' the user. The Finally still restores the cursor.
            System.Console.Write(ex.Message)
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
