' Builds an Excel workbook that shows a unit transformation for one indicator and embeds it in a
' form panel. It copies the log template to a temporary path, opens it through the shared Excel
' wrapper, and fills two sheets. The summary sheet lists each data row with its conversion factor,
' and the converted value is a live ROUND formula. The log sheet groups rows by area. Data comes
' from the available-data view filtered to the first selected indicator, with factors read from
' the conversion grid. Along the way it also rebuilds msDataArray and the subgroup name and GUID
' arrays of moDESheetInfo.
#Region "Imports"
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports System.IO

Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Selection
#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

#Region "Transform Unit Log..."
    ''' <summary>
    ''' Needs at least one item in lv5_1_Selected and a conversion grid bound to a DataView;
    ''' otherwise the exception lands in the Catch below.
    ''' </summary>
    Private Sub FillTransformUnitSummaryLog()
        Dim oE1 As Object, oE2 As Object
        Try


            Me.Cursor = Cursors.WaitCursor

            Dim iAreaCounter As Integer = 0
            Dim arlSubgroup As New Collections.Specialized.StringCollection
            Dim astrArray(,) As Object
            Dim astrLogArray(,) As Object

            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)

            ' The template is copied over any earlier temp file, so each run starts from the
            ' template; if there is no template, the existing temp file is opened as it is.
            If File.Exists(msLogFile) Then
                File.Copy(msLogFile, msTempLogFile, True)
            End If

            moExcel.LoadExcel()
            moExcelApp = moExcel.ExcelApp
            moExcelApp.Workbooks.Open(msTempLogFile)
            Dim oWkB As Object = moExcelApp.ActiveWorkbook
            oE1 = oWkB.Sheets(1)
            oE2 = oWkB.Sheets(2)
            ' The workbook must have at least two sheets; they are renamed with the localized
            ' summary and log names.
            oE1.Name = msLangugeString.SUMMARY
            oE2.name = msLangugeString.LOG


            moStatusBar.progressBar.Value = 10

            Dim dvDataView As DataView = ExecuteMethod("AvailableDataView", True)
            ' The indicator condition is appended with AND, so any filter the view already carries
            ' is kept.
            If dvDataView.RowFilter = "" Then
                dvDataView.RowFilter = "Indicator_NId = " & lv5_1_Selected.Items(0).Tag
            Else
                dvDataView.RowFilter &= " AND Indicator_NId = " & lv5_1_Selected.Items(0).Tag

            End If
            ' Sorting by Area_ID keeps each area's rows together, which the area counting and the
            ' per-area log layout below both rely on.
            dvDataView.Sort = " Area_ID ASC, Unit_Name Asc"
            Dim arlSourceUnitData As New Collections.Specialized.StringDictionary

            ' Maps each grid Unit_NId to its Factor. StringDictionary keys are case-insensitive
            ' strings, and a repeated Unit_NId makes Add throw.
            For Each drUnit As DataRowView In CType(dg5_2_Conversion.DataSource, DataView)
                arlSourceUnitData.Add(drUnit.Item("Unit_NId"), drUnit.Item("Factor"))
            Next

            ReDim msDataArray(dvDataView.Count - 1, 5)
            ' Summary layout: header row 0, blank row 1, data from row 2, so Count + 2 rows by 9
            ' columns; for example, 3 view rows give rows 0..4.
            ReDim astrArray((dvDataView.Count + 1), 8)

            astrArray(0, 0) = msLangugeString.AREAID
            astrArray(0, 1) = msLangugeString.AREANAME
            astrArray(0, 2) = msLangugeString.UNIT
            astrArray(0, 3) = msLangugeString.DATAVALUE
            astrArray(0, 4) = msLangugeString.CONVERSION_FACTOR
            ' The column 5 header is the target unit text; its data cells stay empty here and are
            ' filled by the formula written later.
            astrArray(0, 5) = txt5_2_Unit.Text
            astrArray(0, 6) = msLangugeString.SUBGROUP
            astrArray(0, 7) = msLangugeString.TIME
            astrArray(0, 8) = msLangugeString.SOURCE

            Dim iRowCounter As Integer
            Dim attributeName As String = ""
            iRowCounter = 2
            For Each drArea As DataRowView In dvDataView
                ' Because the view is sorted, each change of Area_ID starts a new area, so
                ' iAreaCounter ends as the number of distinct areas, which sizes the log array.
                If (attributeName <> drArea("Area_ID")) Then
                    iAreaCounter = iAreaCounter + 1
                    attributeName = drArea("Area_ID")
                End If
                astrArray(iRowCounter, 0) = drArea("Area_ID")
                astrArray(iRowCounter, 1) = drArea("Area_Name")
                astrArray(iRowCounter, 2) = drArea("Unit_Name")
                astrArray(iRowCounter, 3) = drArea("Data_Value")
                astrArray(iRowCounter, 4) = arlSourceUnitData(CStr(drArea("Unit_NId")))
                astrArray(iRowCounter, 6) = drArea("Subgroup_Val")
                ' Distinct subgroup NIds are gathered as strings for the detail lookup after the
                ' loops.
                If Not arlSubgroup.Contains(drArea("Subgroup_Val_NId")) Then
                    arlSubgroup.Add(drArea("Subgroup_Val_NId"))
                End If
                astrArray(iRowCounter, 7) = drArea("TimePeriod")
                astrArray(iRowCounter, 8) = drArea("IC_Name")
                ' The row index is offset by 2 so msDataArray is 0-based and in view order; column
                ' 3 is not filled here.
                msDataArray(iRowCounter - 2, 0) = drArea("TimePeriod")
                msDataArray(iRowCounter - 2, 1) = drArea("Area_ID")
                msDataArray(iRowCounter - 2, 2) = drArea("Area_Name")
                msDataArray(iRowCounter - 2, 4) = drArea("Subgroup_Val")
                msDataArray(iRowCounter - 2, 5) = drArea("IC_Name")
                iRowCounter = iRowCounter + 1

            Next
            arlSourceUnitData = Nothing


            ' Log layout: header row 0, a blank row before each area, then one row per view row.
            ' For example, with areas A, A, B, iAreaCounter is 2 and the rows are 0..6: A fills
            ' rows 2 and 3, B fills row 5, rows 1 and 4 stay blank, and row 6 is left over.
            ReDim astrLogArray(dvDataView.Count + (iAreaCounter) + 1, 7)

            astrLogArray(0, 0) = msLangugeString.AREAID
            astrLogArray(0, 1) = msLangugeString.AREANAME
            astrLogArray(0, 2) = msLangugeString.INDICATOR
            astrLogArray(0, 3) = msLangugeString.SUBGROUP
            astrLogArray(0, 4) = msLangugeString.TIME
            astrLogArray(0, 5) = msLangugeString.DATAVALUE
            astrLogArray(0, 6) = msLangugeString.UNIT
            astrLogArray(0, 7) = msLangugeString.SOURCE

            Dim iRowCount As Integer

            attributeName = ""
            iRowCount = 1

            dvDataView.GetEnumerator().Reset()
            For Each drlog As DataRowView In dvDataView


                ' iRowCount is bumped before the area's first row to leave the separating blank
                ' row; area ID and name appear only on that first row.
                If (attributeName <> drlog("Area_ID")) Then
                    iRowCount += 1
                    attributeName = drlog("Area_ID")
                    astrLogArray(iRowCount, 0) = drlog("Area_ID")
                    astrLogArray(iRowCount, 1) = drlog("Area_Name")
                End If
                astrLogArray(iRowCount, 2) = drlog("Indicator_Name")
                astrLogArray(iRowCount, 3) = drlog("Subgroup_Val")
                astrLogArray(iRowCount, 4) = drlog("TimePeriod")
                astrLogArray(iRowCount, 5) = drlog("Data_Value")
                astrLogArray(iRowCount, 6) = drlog("Unit_Name")
                astrLogArray(iRowCount, 7) = drlog("IC_Name")
                iRowCount += 1
            Next

            ' Both arrays are sized to the distinct subgroups. When a subgroup has no details, its
            ' Subgroup entry stays Nothing and a new GUID is generated.
            ReDim moDESheetInfo.Subgroup(arlSubgroup.Count - 1)
            ReDim moDESheetInfo.SubgroupGUID(arlSubgroup.Count - 1)
            For i As Integer = 0 To arlSubgroup.Count - 1
                ' dvDataView is reused for each lookup, so the filtered view is no longer
                ' referenced after this point.
                dvDataView = ExecuteMethod("GetElementDetails", arlSubgroup(i), 1, 3)
                If dvDataView.Count > 0 Then
                    moDESheetInfo.Subgroup(i) = dvDataView(0)("Subgroup_Val")
                    moDESheetInfo.SubgroupGUID(i) = dvDataView(0)("Subgroup_Val_GId")
                Else
                    moDESheetInfo.SubgroupGUID(i) = System.Guid.NewGuid.ToString()
                End If
            Next

            With oE1
                .Cells(1, 1) = msLangugeString.VAR_WIZARD_NAME ' Var/Wizard Name
                .Cells(3, 1) = msLangugeString.sMODULE ' Module
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME ' Var/Wizard Name
                .Cells(4, 1) = msLangugeString.DATE_TIME ' Date/Time
                .Cells(4, 2) = msTimeStamp ' Date/Time
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME ' Log file name
                ' The log file name is display text built from msTimeStamp; the file actually
                ' saved is the temp file.
                .Cells(5, 2) = "Log_Transform Unit (" & msTimeStamp & ").xls"

                .Cells(7, 1) = msLangugeString.DECIMALPLACES 'Decimal Places
                ' B7 holds the decimals and is referenced absolutely by the ROUND formula, so
                ' editing B7 in Excel reworks every converted value.
                .Cells(7, 2) = nud5_3_Decimals.Value 'Decimal Places

                .Cells(8, 3) = lv5_1_Selected.Items(0).SubItems(0).Text
            End With
            moStatusBar.progressBar.Value = 25
            Dim iStartRow As Integer, iEndRow As Integer, iEndColumn As Integer

            '============ For Data insertion in Excel sheet
            iEndRow = 9 + (astrArray.GetLength(0) - 1)
            iEndColumn = 9

            ' Assigning the 2-D array to the range writes it in one call. Array row 0 lands on
            ' sheet row 9, so with 3 view rows it fills A9:I13: header in row 9, blank row 10,
            ' data in rows 11..13.
            oE1.Application.Range(oE1.Cells(9, 1), oE1.Cells(iEndRow, iEndColumn)).Value = astrArray
            oE1.Application.Range(oE1.Cells(9, 1), oE1.Cells(iEndRow, iEndColumn)).Columns.AutoFit()

            oE1.Application.Range(oE1.Cells(8, 1), oE1.Cells(iEndRow, iEndColumn)).HorizontalAlignment = Excel.Constants.xlLeft
            ' The left alignment above covers the whole block; this then right-aligns columns D..F
            ' (value, factor, converted).
            oE1.Application.Range(oE1.Cells(9, 4), oE1.Cells(iEndRow, 6)).HorizontalAlignment = Excel.Constants.xlRight

            moStatusBar.progressBar.Value = 35
            Dim ir As Integer, ic As Integer
            ' Row 11 is the first data row and column 6 (F) is the converted-value column.
            ir = 11
            ic = 6
            Dim sEquation As String = ""
            Dim sCellEq As String = "ROUND("
            ' Address returns absolute text such as $D$11. Stripping the dollars makes the D and E
            ' references relative, while B7 stays absolute, giving =ROUND(D11*E11,$B$7).
            sCellEq = sCellEq & Replace(oE1.Cells(ir, 4).Address, "$", "") & "*"
            sCellEq = sCellEq & Replace(oE1.Cells(ir, 5).Address, "$", "") & ","

            sEquation = sCellEq & oE1.Cells(7, 2).Address
            sEquation = sEquation & ")"

            Dim strRange As String
            strRange = oE1.Cells(ir, ic).Address
            oE1.Range(strRange).Formula = "= " & sEquation

            Dim RangeFrom As Object
            Dim RangeTo As Object
            RangeFrom = oE1.Range(Replace(oE1.Cells(ir, ic).Address, "$", ""))
            ' Fills F11 down to the last row and shifts the relative references, so F13 gets
            ' ROUND(D13*E13,$B$7). It is skipped when there is one data row, because source and
            ' target would be the same cell.
            If (Replace(oE1.Cells(ir, ic).Address, "$", "") <> Replace(oE1.Cells(iEndRow, ic).Address, "$", "")) Then
                strRange = Replace(oE1.Cells(ir, ic).Address, "$", "")
                strRange = strRange & ":"
                strRange = strRange & Replace(oE1.Cells(iEndRow, ic).Address, "$", "")
                RangeTo = oE1.Range(strRange)
                RangeFrom.AutoFill(Destination:=RangeTo)
            End If
            ic = 9

            ' The app font covers everything from the title down to the last data row before the
            ' title and the header cell are given their own styles.
            oE1.Application.Range(oE1.Cells(1, 1), oE1.Cells(iEndRow, ic)).Font.Name = gsAppFontName
            oE1.Application.Range(oE1.Cells(1, 1), oE1.Cells(iEndRow, ic)).Font.Size = giAppFontSize
            oE1.Cells(1, 1).Font.Bold = True
            oE1.Cells(1, 1).Font.Italic = True
            oE1.Cells(1, 1).Font.SIZE = miTitleFontSize
            oE1.Cells(8, 3).Font.Bold = True
            moStatusBar.progressBar.Value = 45

            With oE2
                .Cells(1, 1) = msLangugeString.VAR_LOG_NAME ' Log Name
                .Cells(3, 1) = msLangugeString.sMODULE ' Module
                .Cells(3, 2) = msLangugeString.VAR_WIZARD_NAME ' Var/Wizard Name
                .Cells(4, 1) = msLangugeString.DATE_TIME ' Date/Time
                .Cells(4, 2) = msTimeStamp ' Date/Time
                .Cells(5, 1) = msLangugeString.LOG_FILE_NAME ' Log file name
                .Cells(5, 2) = "Log_Transform Unit (" & msTimeStamp & ").xls"
            End With
            iStartRow = 9
            ' The log block starts at row 9; seven log rows end at row 15, across columns A..H.
            iEndRow = iStartRow + astrLogArray.GetLength(0) - 1

            iEndColumn = 8

            'area wise data insertion in Log
            oE2.Application.Range(oE2.Cells(iStartRow, 1), oE2.Cells(iEndRow, iEndColumn)).Value = astrLogArray

            oE2.Application.Range(oE2.Cells(iStartRow, 1), oE2.Cells(iEndRow, iEndColumn)).Columns.AutoFit()

            ' Column E holds the time periods and is left-aligned, overriding Excel's right
            ' alignment of numeric entries.
            oE2.Application.Range(oE2.Cells(iStartRow, 5), oE2.Cells(iEndRow, 5)).HorizontalAlignment = Excel.Constants.xlLeft

            oE2.Application.Range(oE2.Cells(1, 1), oE2.Cells(iEndRow, iEndColumn)).Font.Name = gsAppFontName
            oE2.Application.Range(oE2.Cells(1, 1), oE2.Cells(iEndRow, iEndColumn)).Font.Size = giAppFontSize

            oE2.Cells(1, 1).Font.Bold = True
            oE2.Cells(1, 1).Font.Italic = True
            oE2.Cells(1, 1).Font.SIZE = miTitleFontSize
            moStatusBar.progressBar.Value = 100

            With oWkB.Sheets(1)
                .Cells(1, 1).Activate()
            End With

            ' The Excel window is parented into pnl5_4 by its handle and sized to the panel before
            ' it is shown. Save writes to msTempLogFile, the path the workbook was opened from.
            moExcel.SetParent(pnl5_4.Handle.ToInt32())
            moExcel.SetAppSize(pnl5_4, False, True)
            moExcelApp.Visible = True
            moExcelApp.ActiveWorkbook.Save()

            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            oE1 = Nothing
            oE2 = Nothing
            oWkB = Nothing
        Catch ex As Exception
            ' Failures are written to the console and shown to the user. The cursor is still
            ' restored in Finally.
            Console.Write(ex.Message)
            ' The progress bars are hidden on failure as on success, so none is left visible after
            ' an error.
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False
            MsgBox(ex.Message)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
