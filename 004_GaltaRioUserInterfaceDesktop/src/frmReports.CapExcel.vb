' Builds an Excel report for the first item selected in lstAvl, whose Tag holds the path to an XML
' file. The file is read into a DataSet, and the sheet gets a title from TypeInfo, the country and
' region names, and a Year / Valid From / Valid To table built from TimeperiodInfo rows. The
' worksheet and the next free row are then passed to GetIndicators, which continues filling the
' same sheet. Excel is driven through late-bound Object calls, which is why Option Strict is off.
' The thread culture is switched to en-US while Excel is written and is restored afterwards.
Option Strict Off
Option Explicit On

Partial Public Class frmReports
    Inherits RTLForm

#Region "Export to Excel for CountryAtAGlance"
    Private Sub GenerateXLSForCAP()
        Dim dataFile As ListViewItem
        For Each dataFile In lstAvl.SelectedItems
            Dim fileName As String = CStr(dataFile.Tag)
            ' The check is case-sensitive, so a path ending in ".XML" also ends the whole routine
            ' without a report.
            If Not fileName.EndsWith(".xml") Then
                Exit Sub
            End If

            Dim myDs As New DataSet
            ' ReadXml and the Rows(0) lookups below run outside the Try block. A missing file, a
            ' missing table or an empty table raises an exception to the caller instead of showing
            ' a message box.
            myDs.ReadXml(fileName)

            Dim objINI As DI5_INIFile.DI5_IniFileReader
            objINI = New DI5_INIFile.DI5_IniFileReader(fileName)

            Dim indicatorType As String = myDs.Tables("TypeInfo").Rows(0)("Type").ToString
            Dim AreaName As String = myDs.Tables("Area").Rows(0)("Areaname").ToString
            Dim RegionName As String = myDs.Tables("Region").Rows(0)("Regionname").ToString

            Dim iRowIndex As Integer = 1
            Dim iColumnIndex As Integer = 1

            'Apply CUltureInfo to return values indepedently of user culture settings.
            Dim currentCulture As System.Threading.Thread = System.Threading.Thread.CurrentThread
            ' The culture is saved here so that the Finally block can restore it, even if Excel
            ' fails partway through.
            Dim previousCulture As System.Globalization.CultureInfo = currentCulture.CurrentCulture

            Try
                currentCulture.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                ' CreateObject starts Excel through COM. If Excel cannot be created, the Catch
                ' block shows the error message.
                Dim oXcelBookkAppCAP As Object = CreateObject("Excel.Application")
                oXcelBookkAppCAP.Workbooks.Add()
                Dim oXlBookCAP As Object = oXcelBookkAppCAP.Workbooks(1)
                Dim oXlsheetCAP As Object = oXlBookCAP.Worksheets(1)

                ' Excel is made visible at this point, so the sheet is shown while its cells are
                ' filled.
                oXcelBookkAppCAP.Visible = True

                'Type(Which is in Language Selected)
                Dim objRange As Object
                objRange = oXlsheetCAP
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = indicatorType & " - Report"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Font.Bold = True
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).ColumnWidth = 20
                ' The row layout is as follows: title in row 1, "Country" in row 3 with its name
                ' in row 4, "Region" in row 6 with its name in row 7, and the table header in row
                ' 9.
                iRowIndex = iRowIndex + 2

                'Area Name
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = "Country"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Font.Bold = True
                iRowIndex = iRowIndex + 1
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = AreaName
                iRowIndex = iRowIndex + 2

                'Region Name
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = "Region"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Font.Bold = True
                iRowIndex = iRowIndex + 1
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = RegionName
                iRowIndex = iRowIndex + 2

                'Year
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Value = "Year"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex), objRange.cells(iRowIndex, iColumnIndex)).Font.Bold = True

                'Timeperiod From & To
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 1), objRange.cells(iRowIndex, iColumnIndex + 1)).Value = "Valid From"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 1), objRange.cells(iRowIndex, iColumnIndex + 1)).Font.Bold = True
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 1), objRange.cells(iRowIndex, iColumnIndex + 1)).ColumnWidth = 15
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 2), objRange.cells(iRowIndex, iColumnIndex + 2)).Value = "Valid To"
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 2), objRange.cells(iRowIndex, iColumnIndex + 2)).Font.Bold = True
                objRange.Range(objRange.cells(iRowIndex, iColumnIndex + 2), objRange.cells(iRowIndex, iColumnIndex + 2)).ColumnWidth = 15
                iRowIndex = iRowIndex + 1

                objRange = Nothing

                'Timeperiod Range ( From  and To)
                Dim i As Integer = 1
                ' Each time period fills columns 1 to 3 of one row, starting at row 10. With 4
                ' periods, iRowIndex ends at 14.
                For Each row As DataRow In myDs.Tables("TimeperiodInfo").Rows
                    Dim objRanger As Object = oXlsheetCAP
                    objRanger.Range(objRanger.cells(iRowIndex, iColumnIndex), objRanger.cells(iRowIndex, iColumnIndex)).Value = row("Timeperiod").ToString
                    objRanger.Range(objRanger.cells(iRowIndex, iColumnIndex + 1), objRanger.cells(iRowIndex, iColumnIndex + 1)).Value = row("RangeFrom").ToString
                    objRanger.Range(objRanger.cells(iRowIndex, iColumnIndex + 2), objRanger.cells(iRowIndex, iColumnIndex + 2)).Value = row("RangeTo").ToString
                    iRowIndex = iRowIndex + 1
                    objRanger = Nothing
                Next

                Dim objAlign As Object = oXlsheetCAP
                ' The alignment covers rows 1 to iRowIndex, which includes the blank row after the
                ' last period.
                objAlign.Range(objAlign.cells(1, 1), objAlign.cells(iRowIndex, 3)).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                objAlign = Nothing

                ' iRowIndex is the first unused row, so GetIndicators writes below the time-period
                ' table.
                GetIndicators(fileName, oXlsheetCAP, iRowIndex)

                oXcelBookkAppCAP.Visible = True
                ' Only the reference is released; Excel stays open for the user.
                oXcelBookkAppCAP = Nothing
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            Finally
                currentCulture.CurrentCulture = previousCulture
            End Try
            ' Exiting here means that only the first selected item is ever exported.
            Exit Sub

        Next
    End Sub
#End Region

End Class
