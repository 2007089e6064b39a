' Builds an Excel worksheet report from the first selected XML file in lstAvl, using late-bound
' COM automation. The file is read into a DataSet. Its TypeInfo, Area, TimeperiodInfo and
' TrafficLights tables fill successive blocks of columns A to C, moving down through a single
' running row counter. The sheet and the next free row are then handed to GetIndicators. The
' thread culture is set to en-US for the Excel calls and restored afterwards.
Imports System.Globalization

Partial Public Class frmReports
    Inherits RTLForm

    ''' <summary>
    ''' Only the first selected item is processed, and only if its Tag path ends in ".xml";
    ''' otherwise the method returns without opening Excel.
    ''' </summary>
    Private Sub GenerateXLSForMDG()

        Dim item As ListViewItem
        For Each item In lstAvl.SelectedItems
            Dim fileName As String = item.Tag
            If Not fileName.EndsWith(".xml") Then
                Exit Sub
            End If

            Dim row As DataRow
            Dim Searchid As String

            Dim dataSet As New DataSet
            dataSet.ReadXml(fileName)
            Dim ini As New DI5_INIFile.DI5_IniFileReader(fileName)
            ' This is outside the Try, so a missing TypeInfo table or an empty one throws to the
            ' caller instead of being caught below.
            Searchid = dataSet.Tables("TypeInfo").Rows(0)("Type").ToString()
            Dim rowNum As Integer = 1
            Dim coloumnNum As Integer = 1

            Dim Ti As Threading.Thread

            Dim orgCult As CultureInfo
            Ti = Threading.Thread.CurrentThread
            orgCult = Ti.CurrentCulture
            Try
                ' The culture switch covers every Excel call, and the Finally restores the
                ' original culture whether or not the report succeeds.
                Ti.CurrentCulture = New CultureInfo("en-US")
                Dim objWB As Object
                Dim objWAk As Object
                Dim objWSH As Object
                ' Excel is started as a new instance and held as Object, so every member name such
                ' as Workbooks, cells and Range is resolved at run time.
                objWB = CreateObject("Excel.Application")
                objWB.Workbooks.Add()
                objWAk = objWB.Workbooks(1)
                objWSH = objWAk.Worksheets(1)
                objWB.Visible = True

                With objWSH
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = Searchid & " - Report"
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Font.Bold = True
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).ColumnWidth = 20

                    ' The layout has the title in row 1, a blank row 2 and the "Country" header in
                    ' row 3. Area names start in row 4. With two areas they fill rows 4 and 5,
                    ' leaving rowNum at 6, and the +3 below puts the Year header at row 9.
                    rowNum = rowNum + 2

                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = "Country"
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Font.Bold = True

                    rowNum = rowNum + 1

                    For Each row In dataSet.Tables("Area").Rows
                        .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = row.Item("Areaname").ToString()
                        rowNum = rowNum + 1
                    Next

                    rowNum = rowNum + 3

                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = "Year"
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Font.Bold = True

                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).Value = "Valid From"
                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).Font.Bold = True
                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).ColumnWidth = 15

                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).Value = "Valid To"
                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).Font.Bold = True
                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).ColumnWidth = 15

                    rowNum = rowNum + 1
                End With

                Dim i As Integer = 1
                'Timeperiod and ranges

                For Each row In dataSet.Tables("TimeperiodInfo").Rows
                    With objWSH
                        ' Each time period takes one row, with the period in column A and its
                        ' range bounds in columns B and C.
                        .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = row.Item("Timeperiod").ToString()
                        .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).Value = row.Item("RangeFrom").ToString()
                        .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).Value = row.Item("RangeTo").ToString()

                        rowNum = rowNum + 1
                    End With
                Next

                ' A single blank row separates the time periods from the traffic-light block.
                rowNum = rowNum + 1

                With objWSH
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = "Traffic Lights"
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Font.Bold = True

                    rowNum = rowNum + 1

                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Value = "Number"
                    .Range(.cells(rowNum, coloumnNum), .cells(rowNum, coloumnNum)).Font.Bold = True

                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).Value = "Caption"
                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).Font.Bold = True
                    .Range(.cells(rowNum, coloumnNum + 1), .cells(rowNum, coloumnNum + 1)).ColumnWidth = 15

                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).Value = "Color"
                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).Font.Bold = True
                    .Range(.cells(rowNum, coloumnNum + 2), .cells(rowNum, coloumnNum + 2)).ColumnWidth = 15
                End With

                rowNum = rowNum + 1

                Dim obj As Object

                For Each row In dataSet.Tables("TrafficLights").Rows

                    obj = objWSH
                    obj.Range(obj.cells(rowNum, coloumnNum), obj.cells(rowNum, coloumnNum)).Value = row.Item("Number").ToString()

                    obj.Range(obj.cells(rowNum, coloumnNum + 1), obj.cells(rowNum, coloumnNum + 1)).Value = row.Item("Caption").ToString()

                    ' The Color column gets no text, only a fill. FromHtml parses the stored HTML
                    ' color string, and ToOle converts it to the OLE color value that Excel's
                    ' Interior.Color takes.
                    obj.Range(obj.cells(rowNum, coloumnNum + 2), obj.cells(rowNum, coloumnNum + 2)).Interior.Color = ColorTranslator.ToOle(ColorTranslator.FromHtml(row.Item("Color").ToString))

                    rowNum = rowNum + 1

                    obj = Nothing
                Next

                With objWSH
                    ' rowNum now points one row past the last traffic light, so left alignment
                    ' covers columns A–C of every row written so far plus that empty row.
                    .Range(.cells(1, 1), .cells(rowNum, 3)).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With

                'Add indicators to a worksheet
                GetIndicators(fileName, objWSH, rowNum)
                objWB.Visible = True
                ' This only drops the reference; Excel stays open and visible for the user.
                objWB = Nothing

            Catch

            Finally
                Ti.CurrentCulture = orgCult
            End Try
            ' The loop always ends here on its first pass, so any further selected items are
            ' ignored.
            Exit Sub
        Next
    End Sub

End Class
