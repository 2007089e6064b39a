' Builds the composite index log workbook in Excel from the indicators chosen in lv3_1_Selected
' and the weights in dg3_2_Weight. It copies the log template to a temporary path, opens it
' through moExcel and fills two sheets. The summary sheet gets the settings, one row per area
' holding each indicator's data value, and per-indicator normalised-score formulas, all filled
' down the area rows. A weighted score and a rescaled, rounded index are added the same way. The
' log sheet gets a flat table of the source rows, and the workbook is then embedded in pnl3_4,
' shown and saved.
#Region "Imports"
Imports System.IO
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBAL
Imports Excel = Microsoft.Office.Interop.Excel
Imports dotText.Utility
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Metadata
Imports GaltaRio.Lib.DI_LibDAL.Structure
#End Region


Partial Public Class frmCalculates
    Inherits RTLForm

#Region "Log file and Genration"

    ' Function for filling common information section.
    Private Sub FillCompositeIndexSummaryLog()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim row, N, i, j, Col, rowcount, m As Integer
            Dim arrTemp As String()
            Dim arrSubgroupId As String()
            Dim arrIndicatorId As String()
            Dim arrCell As String()

            Dim strSubgroupId As String
            Dim strIndicatorId As String
            Dim DataArray(,) As Object
            Dim dvCompositeIndex As DataView

            ' Locates particular data present in data view.
            Dim strDataviewFilter As String
            Dim IndDataUnit() As Integer
            Dim lvSelc As Integer
            Dim Score() As Single
            Dim dSumN As Single
            Dim rowExcel As Object
            Dim colExcel As Object
            Dim loTempLogWs As Object
            Dim IndDataUnitFlag As Boolean
            Dim wsCompositeIndex As Object
            Dim wbLogExcel As Object

            Dim strA As String
            Dim strCell As String
            Dim strColumn As String
            Dim NumeratorFormula As String
            Dim DenominatorFormula As String
            Dim MinFormula As String
            Dim MaxFormula As String
            Dim tempFormula As String

            j = lv3_1_Selected.Items.Count
            i = 0
            strIndicatorId = ""
            strSubgroupId = ""
            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)
            ' The template is copied over any existing temp file so the template itself is never
            ' edited. If the template is absent, whatever file already sits at msTempLogFile is
            ' opened instead.
            If File.Exists(msLogFile) Then
                File.Copy(msLogFile, msTempLogFile, True)
            End If
            moExcel.LoadExcel()
            moExcelApp = moExcel.ExcelApp
            moExcelApp.Workbooks.Open(msTempLogFile)
            ' This sections fills common information like Wizard, Module etc.

            wbLogExcel = moExcelApp.ActiveWorkbook
            ' The opened workbook is read back as the active one, and it must have at least two
            ' sheets. Sheet 1 becomes the summary and sheet 2 the log.
            loTempLogWs = wbLogExcel.Sheets(1)
            wsCompositeIndex = wbLogExcel.Sheets(2)
            loTempLogWs.Name = msLangugeString.SUMMARY
            wsCompositeIndex.name = msLangugeString.LOG

            moStatusBar.progressBar.Value = 10

            ReDim DataArray(0, 7)

            With loTempLogWs
                .Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME      '"Composite Index"
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_Composite Index (" & msTimeStamp & ").xls"

                .Cells(7, 4) = msLangugeString.DECIMALPLACES
                .Cells(7, 5) = nud3_3_Decimals.Value
                .Cells(7, 1) = msLangugeString.SCALE_MIN
                .Cells(7, 2) = nud3_3_Min.Value
                .Cells(8, 1) = msLangugeString.SCALE_MAX
                .Cells(8, 2) = nud3_3_Max.Value
                .Cells(10, 1) = msLangugeString.PERCENT_WEIGHT
                .Cells(11, 1) = msLangugeString.HIGHISGOOD


                ' The loop visits only even columns, so m / 2 - 1 maps column 2 to grid row 0,
                ' column 4 to row 1, and so on. Grid column 1 (weight) goes to row 10, column 2
                ' (high-is-good flag) to row 11, and column 0 (indicator name) to header row 14.
                ' -4152 is Excel's right-alignment constant.
                For m = 2 To j * 2 Step 2
                    .Cells(10, m) = dg3_2_Weight(m / 2 - 1, 1).ToString
                    .Cells(11, m) = dg3_2_Weight(m / 2 - 1, 2).ToString
                    .Cells(11, m).HorizontalAlignment = -4152
                    .Cells(14, m) = dg3_2_Weight(m / 2 - 1, 0).ToString
                    .Cells(14, m + 1) = msLangugeString.INDEX  'Composite Index"
                Next
                ' After the For loop m is j*2+2, so the three trailing headers land directly after
                ' the last indicator pair.
                .Cells(14, 1) = "Area Name"
                .Cells(14, m) = "Score"
                .Cells(14, m + 1) = "Composite Index"
                .Cells(14, m + 2) = "Area Id"

                moStatusBar.progressBar.Value = 25

                For m = 0 To j - 1
                    ' Each item's Tag is "indicatorNId_subgroupNId". The ids are joined unquoted
                    ' into comma lists for IN clauses, so they must be numeric.
                    arrTemp = lv3_1_Selected.Items.Item(m).Tag.ToString.Split("_")

                    If m = 0 Then
                        If mbShowSubgroup Then
                            strIndicatorId = arrTemp(0)
                            strSubgroupId = arrTemp(1)
                        Else
                            strIndicatorId = arrTemp(0)
                        End If
                    Else
                        If mbShowSubgroup Then
                            strIndicatorId = strIndicatorId & "," & arrTemp(0)
                            strSubgroupId = strSubgroupId & "," & arrTemp(1)
                        Else
                            strIndicatorId = strIndicatorId & "," & arrTemp(0)
                        End If
                    End If

                Next

                'Get filtered data view.
                dvCompositeIndex = ExecuteMethod("AvailableDataView", True)

                If mbShowSubgroup Then
                    strDataviewFilter = "Indicator_NId IN (" & strIndicatorId & ") AND Subgroup_Val_NId IN (" & strSubgroupId & ")"
                Else
                    strDataviewFilter = "Indicator_NId IN (" & strIndicatorId & ")"
                End If

                ' Any filter the data view already carries is kept and combined with AND.
                If dvCompositeIndex.RowFilter = "" Then
                    dvCompositeIndex.RowFilter = strDataviewFilter
                Else
                    dvCompositeIndex.RowFilter &= " AND " & strDataviewFilter
                End If

                ' The combined filter is saved as the base that each per-area filter below is
                ' built from.
                strDataviewFilter = dvCompositeIndex.RowFilter
                dvCompositeIndex.Sort = " Area_ID ASC"

                ' Areas start at row 16, and each area's id is written in column j*2+4. Because
                ' the view is sorted by Area_ID, comparing each row with the id on the previous
                ' sheet row gives one sheet row per distinct area. i counts those areas.
                row = 16
                For m = 0 To dvCompositeIndex.Count - 1
                    If dvCompositeIndex.Item(m)("Area_ID") <> .Cells(i + row - 1, j * 2 + 4).Value & "" Then
                        .Cells(i + row, 1) = dvCompositeIndex.Item(m)("Area_Name")
                        .Cells(i + row, j * 2 + 4) = dvCompositeIndex.Item(m)("Area_ID")
                        i += 1
                    End If
                Next
                ' N is the last area row; three areas fill rows 16 to 18, so N = 18.
                N = row + i - 1
                moStatusBar.progressBar.Value = 35
                ReDim msDataArray(i - 1, 5)

                ' The array holds the header, one row per area and indicator, and one blank
                ' separator per area. rowcount starts at 2 (0 + 2), which leaves row 1 blank. With
                ' i = 3 and j = 2 the data rows use indexes 2 to 9 out of 0 to 11.
                ReDim DataArray(i * j + i + 2, 7)

                DataArray(0, 0) = msLangugeString.AREAID
                DataArray(0, 1) = msLangugeString.AREANAME
                DataArray(0, 2) = msLangugeString.INDICATOR
                DataArray(0, 3) = msLangugeString.SUBGROUP
                DataArray(0, 4) = msLangugeString.TIME
                DataArray(0, 5) = msLangugeString.DATAVALUE
                DataArray(0, 6) = msLangugeString.UNIT
                DataArray(0, 7) = msLangugeString.SOURCE


                rowcount = rowcount + 2
                NumeratorFormula = ""
                DenominatorFormula = ""
                ReDim IndDataUnit(j - 1)
                ReDim Score(j - 1)
                ReDim arrIndicatorId(j - 1)
                'Loop for getting Areas.
                For m = row To N
                    For Col = 0 To j - 1
                        lvSelc = (Col + 1) * 2
                        'Set Data Filter.
                        dvCompositeIndex.RowFilter = strDataviewFilter & " AND Area_ID = '" & .Cells(m, j * 2 + 4).Value & "'"

                        arrTemp = lv3_1_Selected.Items.Item(Col).Tag.ToString.Split("_")

                        ' Set subgroup and indicator id in data fiter and select related indicator based on area.
                        If mbShowSubgroup Then
                            dvCompositeIndex.RowFilter &= " AND Indicator_NId=" & arrTemp(0) & " AND Subgroup_Val_NId =" & arrTemp(1)
                        Else
                            dvCompositeIndex.RowFilter &= " AND Indicator_NId=" & arrTemp(0)
                        End If


                        ' A missing value gets a grey bold 0 placeholder, and its "row,col;"
                        ' position is appended to arrIndicatorId(Col). The placeholder is replaced
                        ' later by that indicator's average over the areas that have data.
                        If dvCompositeIndex.Count = 0 Then  ' If data for perticular indicator not present then put 0.
                            .Cells(m, lvSelc) = 0
                            .Cells(m, lvSelc).NumberFormat = "0.00"
                            .Cells(m, lvSelc).Font.Bold = True
                            .Cells(m, lvSelc).Font.ColorIndex = 15
                            arrIndicatorId(Col) = arrIndicatorId(Col) & m & "," & lvSelc & ";"
                        Else
                            ' Only the first matching row is used. Any further rows for the same
                            ' area and indicator are ignored.
                            .Cells(m, lvSelc) = dvCompositeIndex.Item(0)("Data_Value")


                            ' Fill common area information once per area.
                            If Not IndDataUnitFlag Then
                                DataArray(rowcount, 0) = dvCompositeIndex.Item(0)("Area_ID")
                                DataArray(rowcount, 1) = dvCompositeIndex.Item(0)("Area_Name")
                                msDataArray(m - row, 0) = dvCompositeIndex.Item(0)("TimePeriod")
                                msDataArray(m - row, 1) = dvCompositeIndex.Item(0)("Area_ID")
                                msDataArray(m - row, 2) = dvCompositeIndex.Item(0)("Area_Name")
                                msDataArray(m - row, 4) = cbo3_3_Subgroup.Text
                                msDataArray(m - row, 5) = dvCompositeIndex.Item(0)("IC_Name")

                                IndDataUnitFlag = True
                            End If

                            DataArray(rowcount, 2) = dvCompositeIndex.Item(0)("Indicator_Name")
                            DataArray(rowcount, 3) = dvCompositeIndex.Item(0)("Subgroup_Val")
                            DataArray(rowcount, 4) = dvCompositeIndex.Item(0)("TimePeriod")
                            DataArray(rowcount, 5) = dvCompositeIndex.Item(0)("Data_Value")
                            DataArray(rowcount, 6) = dvCompositeIndex.Item(0)("Unit_Name")
                            DataArray(rowcount, 7) = dvCompositeIndex.Item(0)("IC_Name")

                            ' These per-indicator counts and sums of the values found give the
                            ' averages used for the missing-value placeholders.
                            IndDataUnit(Col) = IndDataUnit(Col) + 1
                            Score(Col) = Score(Col) + dvCompositeIndex.Item(0)("Data_Value")
                            rowcount = rowcount + 1
                        End If

                        ' Formulas are written only on the first area row and then copied down to
                        ' N with AutoFill. Relative references shift as they are copied; the
                        ' $-absolute ones stay fixed.
                        If m = row Then
                            tempFormula = .Cells(11, lvSelc).Address
                            ' The value column's letters are taken from its row-1 address with the
                            ' "$" signs stripped, for example "B1" gives "B" and "AB1" gives "AB".
                            ' Appending row 16 then gives a relative reference such as "B16" that
                            ' AutoFill advances.
                            strCell = Replace(.Cells(1, lvSelc).Address, "$", "")
                            strCell = IIf(Len(strCell) = 3, Mid(strCell, 1, 2), Mid(strCell, 1, 1))
                            strCell &= row

                            MinFormula = "Min(" & .Cells(row, lvSelc).Address & ":" & .Cells(N, lvSelc).Address & ")"
                            MaxFormula = "Max(" & .Cells(row, lvSelc).Address & ":" & .Cells(N, lvSelc).Address & ")"

                            strA = .Cells(row, lvSelc + 1).Address
                            ' The normalised score is 1 when every area has the same value.
                            ' Otherwise, when the row-11 flag is true it is (x - min) / (max -
                            ' min), and when false it is (x - max) / (min - max). With min 10, max
                            ' 50 and x 20 this gives 0.25 or 0.75.
                            .Range(strA).Formula = "= IF((" & MaxFormula & " - " & MinFormula & ") = 0," & 1 & ",IF(" & tempFormula & ",(" & strCell & " - " & MinFormula & ") / (" & MaxFormula & " - " & MinFormula & "), (" & strCell & " - " & MaxFormula & ") / (" & MinFormula & " - " & MaxFormula & ")))"

                            rowExcel = .Range(Replace(.Cells(row, lvSelc + 1).Address, "$", ""))
                            ' Fill-down runs only when there is more than one area row.
                            If Replace(.Cells(row, lvSelc + 1).Address, "$", "") <> Replace(.Cells(N, lvSelc + 1).Address, "$", "") Then
                                MaxFormula = Replace(.Cells(row, lvSelc + 1).Address, "$", "") & ":" & Replace(.Cells(N, lvSelc + 1).Address, "$", "")
                                colExcel = .Range(MaxFormula)
                                rowExcel.AutoFill(Destination:=colExcel)
                            End If

                            ' The numerator builds up a sum of score × weight, and the denominator
                            ' a sum of weights. The weight cells in row 10 are absolute
                            ' references, while the score cells stay relative for fill-down.
                            If Trim(NumeratorFormula) = "" Then
                                NumeratorFormula = Replace(.Cells(row, lvSelc + 1).Address, "$", "") & "*" & .Cells(10, lvSelc).Address
                                DenominatorFormula = .Cells(10, lvSelc).Address
                            Else
                                NumeratorFormula = NumeratorFormula & " + " & Replace(.Cells(row, lvSelc + 1).Address, "$", "") & "*" & .Cells(10, lvSelc).Address
                                DenominatorFormula = DenominatorFormula & " + " & .Cells(10, lvSelc).Address
                            End If
                        End If
                    Next

                    ' This section fills formula for composite index column.
                    If m = row Then
                        strA = .Cells(row, lvSelc + 2).Address
                        .Range(strA).Formula = "= (" & NumeratorFormula & ") / (" & DenominatorFormula & ")"

                        rowExcel = .Range(Replace(.Cells(row, lvSelc + 2).Address, "$", ""))
                        If Replace(.Cells(row, lvSelc + 2).Address, "$", "") <> Replace(.Cells(N, lvSelc + 2).Address, "$", "") Then
                            MaxFormula = Replace(.Cells(row, lvSelc + 2).Address, "$", "") & ":" & Replace(.Cells(N, lvSelc + 2).Address, "$", "")
                            colExcel = .Range(MaxFormula)
                            rowExcel.AutoFill(Destination:=colExcel)
                        End If

                        ' MaxFormula now holds the Score fill range, such as "H16:H18". Its first
                        ' part tells whether the column has one letter or two: "AB16" has 4
                        ' characters.
                        strColumn = IIf(Len(Mid(MaxFormula, 1, InStr(1, MaxFormula, ":") - 1)) = 4, Mid(MaxFormula, 1, 2), Mid(MaxFormula, 1, 1))

                        MinFormula = "Min(" & .Cells(row, lvSelc + 2).Address & ":" & .Cells(N, lvSelc + 2).Address & ")"
                        MaxFormula = "Max(" & .Cells(row, lvSelc + 2).Address & ":" & .Cells(N, lvSelc + 2).Address & ")"

                        ' The index maps each Score linearly onto the scale from B7 (min) to B8
                        ' (max), or uses B8 when all Scores are equal. It is rounded to the
                        ' decimals in E7. On a 0–100 scale with Scores from 0.3 to 0.8, a Score of
                        ' 0.55 gives 50.
                        tempFormula = "IF((" & MaxFormula & " - " & MinFormula & ") = 0, $B$8,$B$7 + ( (" & strColumn & 16 & " - " & MinFormula & ") / (" & MaxFormula & " - " & MinFormula & ") ) * ($B$8 - $B$7))"
                        tempFormula = "ROUND(" & tempFormula & "," & .Cells(7, 5).Address & ")"

                        strA = .Cells(row, lvSelc + 3).Address
                        .Range(strA).Formula = "= " & tempFormula
                        .Cells(row, lvSelc + 3).NumberFormat = "General"

                        rowExcel = .Range(Replace(.Cells(row, lvSelc + 3).Address, "$", ""))
                        If Replace(.Cells(row, lvSelc + 3).Address, "$", "") <> Replace(.Cells(N, lvSelc + 3).Address, "$", "") Then
                            MaxFormula = Replace(.Cells(row, lvSelc + 3).Address, "$", "") & ":" & Replace(.Cells(N, lvSelc + 3).Address, "$", "")
                            colExcel = .Range(MaxFormula)
                            rowExcel.AutoFill(Destination:=colExcel)
                        End If
                    End If

                    rowcount = rowcount + 1
                    IndDataUnitFlag = False
                Next

                ' This section fill score values of subgroup.
                For m = 0 To j - 1
                    If Not IsNothing(arrIndicatorId(m)) Then
                        dSumN = Score(m) / IndDataUnit(m)
                        arrSubgroupId = arrIndicatorId(m).Split(";")
                        For Col = 0 To arrSubgroupId.Length() - 1
                            If arrSubgroupId(Col) <> "" Then
                                arrCell = arrSubgroupId(Col).Split(",")
                                .Cells(CInt(arrCell(0)), CInt(arrCell(1))) = dSumN
                            End If
                        Next
                    End If
                Next

                'Set Autofit.
                .Application.Range(.Cells(1, 1), .Cells(N, lvSelc + 4)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(N, lvSelc + 4)).Font.Size = giAppFontSize
                .Application.Range(.Cells(7, 1), .Cells(N, lvSelc + 4)).Columns.AutoFit()
                'End of Set Autofit.

                .Application.Range(.Cells(14, 2), .Cells(14, j * 2 + 4)).HorizontalAlignment = -4152
                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
            End With

            moStatusBar.progressBar.Value = 45

            With wsCompositeIndex
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME 'Log_Composite Index(" & msTimeStamp & ")
                .Cells(3, 1) = msLangugeString.sMODULE
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME       '"Composite Index"
                .Cells(4, 1) = msLangugeString.DATE_TIME
                .Cells(4, 2) = msTimeStamp
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME
                .Cells(5, 2) = "Log_Composite Index (" & msTimeStamp & ").xls"

                row = 9
                ' The whole array is written in a single Range.Value call starting at row 9,
                ' spanning 8 columns and DataArray.GetLength(0) rows. Elements that were never set
                ' come out as blank cells.
                .Application.Range(.Cells(row, 1), .Cells(row + DataArray.GetLength(0) - 1, 8)).Value = DataArray
                .Application.Range(.Cells(row - 2, 1), .Cells(row + DataArray.GetLength(0) - 1, 8)).Columns.AutoFit()
                .Application.Range(.Cells(1, 1), .Cells(row + DataArray.GetLength(0) - 1, 8)).Font.Name = gsAppFontName
                .Application.Range(.Cells(1, 1), .Cells(row + DataArray.GetLength(0) - 1, 8)).Font.Size = giAppFontSize

                .Cells(1, 1).Font.Bold = True
                .Cells(1, 1).Font.Italic = True
                .Cells(1, 1).Font.SIZE = miTitleFontSize
            End With

            moStatusBar.progressBar.Value = 100

            ' The summary is activated first, then Excel's window is parented into pnl3_4 by
            ' handle and sized to it. Saving writes to the temporary copy that was opened.
            wbLogExcel.Sheets(1).Cells(1, 1).Activate()
            moExcel.SetParent(pnl3_4.Handle.ToInt32)
            moExcel.SetAppSize(pnl3_4, False, True)
            moExcelApp.Visible = True
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False

            ' Local references to the sheets and workbook are released; the Excel application
            ' remains held in moExcelApp.
            loTempLogWs = Nothing
            wsCompositeIndex = Nothing
            wbLogExcel = Nothing
        Catch ex As Exception
            ' Exceptions are written to the console and shown to the user but not rethrown, so the
            ' workbook may be left partly filled.
            Console.Write(ex.Message)
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MessageBox.Show(ex.Message)
        Finally
            ' The wait cursor is reset here, so it is restored whether or not an exception
            ' occurred.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
