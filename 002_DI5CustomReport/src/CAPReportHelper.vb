Imports System
Imports Microsoft.Office.Interop
Imports SpreadsheetGear
Imports SpreadsheetGear.Charts
Imports System.Drawing

#Region "CAP Report Helper"

Public Class CAPReportHelper
    ''' <summary>
    ''' Builds the top header block: country title, the time period row, the region heading after
    ''' the last period, and the "Regional Data" label under it.
    ''' </summary>
    Public Shared Sub InsertHeaders(ByRef sheet As IWorksheet, areaName As String, regionName As String, timeperiods As String)
        Dim rowNumber As Integer = 1
        Dim colNumber As Integer = 1
        Dim startColumn = 1
        'Insert country name
        Utility.FormatCellColor(sheet, sheet.Range(1, 1, 1, 1))
        ' The title goes into the first cell before the periods, so the periods start in the same
        ' column count as the title.
        Utility.InsertValue(sheet, sheet.Range(colNumber, startColumn), areaName + " Country Profile", 11)
        'Insert time periods
        InsertTimeperiods(timeperiods, sheet, 2, rowNumber, False, True)
        'insert region value
        InsertRegion(regionName, sheet, sheet.Range(colNumber, rowNumber))
        ' The colored band covers the title through the region heading column, so it grows with
        ' the number of periods.
        Utility.FormatCellColor(sheet, sheet.Range(colNumber, startColumn, 1, rowNumber))
        'Make region heading text white
        SetFontColor(sheet.Range(colNumber, startColumn, 1, rowNumber), Color.White)
        'Insert regional data text
        Utility.InsertValue(sheet, sheet.Range(2, rowNumber), "Regional Data")
        sheet.Range(2, rowNumber, 2, rowNumber).HorizontalAlignment = HAlign.Center
        sheet.Range(2, rowNumber, 2, rowNumber).ColumnWidth = 15 '15 newly added

        Utility.InsertValue(sheet, sheet.Range(3, 0), "TALMENEX Assessment of likelihood of reaching MDG")
    End Sub
    ''' <summary>
    ''' Periods are always written to row 2, whatever rowNumber is. Each counter advances only when
    ''' its flag is set, so callers read the updated counters back through ByRef. The input is split
    ''' on plain commas, and an empty string still writes one empty cell.
    ''' </summary>
    Public Shared Sub InsertTimeperiods(ByVal timeperiod As String, ByRef sheet As IWorksheet, ByRef rowNumber As Integer, ByRef colNumber As Integer, incrementRowNumber As Boolean, incrementColNumber As Boolean)
        'Insert time periods
        Dim timeperiods As String() = timeperiod.Split(",")
        For Each period As String In timeperiods
            sheet.Cells(2, colNumber).Value = period
            If incrementRowNumber = True Then
                rowNumber += 1
            End If
            If incrementColNumber = True Then
                colNumber += 1
            End If
        Next
    End Sub
    Public Shared Sub InsertRegion(ByVal regionName As String, ByRef sheet As IWorksheet, ByRef range As IRange)
        Utility.InsertValue(sheet, range, regionName, 10)
        SetHorizontalAlignment(range, HAlign.Center)
    End Sub
    ''' <summary>
    ''' The classification and target fill the first two cells. The colored band spans range.Column
    ''' through range.Column + totalTimeperiods. The cell just past the band is prepared for long,
    ''' wrapped text.
    ''' </summary>
    Public Shared Sub InsertIndicatorClassificationAndTarget(ByVal classification As String, ByVal target As String, ByRef sheet As IWorksheet, ByRef range As IRange, totalTimeperiods As Integer)
        'Insert classification name
        Utility.InsertValue(sheet, range, classification, 8, False)
        range.ColumnWidth = 70


        'Insert target Text

        Utility.InsertValue(sheet, sheet.Range(range.Row, range.Column + 1), target)

        'paint classification and Target value with background to lavendar
        Utility.FormatCellColor(sheet, sheet.Range(range.Row, range.Column, range.Row, range.Column + totalTimeperiods))

        sheet.Range(range.Row, range.Column + totalTimeperiods + 1).WrapText = True
        sheet.Range(range.Row, range.Column + totalTimeperiods + 1).HorizontalAlignment = HAlign.Justify
    End Sub
    ''' <summary>
    ''' Returns "value,timeperiodNid,year,footnoteNid" for the first period, in range order, that
    ''' has data. Returns an empty string if none has data or any step throws. InsertDataValue reads
    ''' the fields in this same order.
    ''' </summary>
    Public Shared Function GetDataValue(ByVal sheet As IWorksheet, ByVal timeperiod As String, ByVal capreport As CAPReport, ByVal indicatorNid As String, ByVal iusNid As String, ByVal areaName As String) As String
        Dim dataAndFootnote As String = String.Empty
        Try

            Dim timeperiods As String
            Dim timeperiodNids As String
            Dim exitloop As Boolean = False
            timeperiodNids = timeperiod

            Dim rangeAddress As String = String.Empty
            ' Single quotes are stripped so the periods can be passed on, and their first four
            ' characters used as the year.
            timeperiods = capreport.GetRange(timeperiodNids, capreport.GenerateRanges(capreport.Timeperiods, capreport.DataHelper)).Replace("'", "")
            Dim timeperiodArray = timeperiods.Split(",")
            For count As Integer = 0 To timeperiodArray.Length - 1
                Dim footnote As String = String.Empty
                Dim dataAndFootnoteNid As String = capreport.GetDataValueAndFootnoteNid(indicatorNid, timeperiodArray(count), iusNid, areaName, "")
                Dim dataAndFootnoteNidArray = dataAndFootnoteNid.Split("#")
                ' A lookup with no "#" means no data for that period. When a "#" is present, four
                ' parts are required. Fewer parts throw, and the outer Catch turns the whole
                ' result into "".
                If dataAndFootnoteNidArray.Length > 1 Then
                    Dim dataValue As String = dataAndFootnoteNidArray(0)
                    Dim footnoteNid As String = dataAndFootnoteNidArray(1)
                    Dim timeperiodNid As String = dataAndFootnoteNidArray(2)
                    Dim decimalPlaces As String = dataAndFootnoteNidArray(3)

                    'Format Data
                    If decimalPlaces.Length <> 0 And IsNumeric(dataValue) And decimalPlaces <> "0" Then
                        Try
                            ' Rounding is done by evaluating a worksheet formula. If evaluation
                            ' fails, the unrounded value is kept.
                            dataValue = sheet.EvaluateValue("Round(" + dataValue + "," + decimalPlaces + ")")
                        Catch
                        End Try
                    End If
                    ' Any period shorter than four characters throws here and empties the result.
                    dataAndFootnote += dataValue + "," + timeperiodNid + "," + timeperiodArray(count).Substring(0, 4) + "," + footnoteNid
                    exitloop = True
                    If exitloop = True Then
                        Exit For
                    End If
                End If
            Next
        Catch
            dataAndFootnote = ""
        End Try
        Return dataAndFootnote
    End Function
    ''' <summary>
    ''' Writes one data cell from a GetDataValue string. Any parse failure, including an empty
    ''' string, is swallowed and leaves the cell untouched.
    ''' </summary>
    Public Shared Function InsertDataValue(ByRef sheet As IWorksheet, ByVal range As IRange, ByVal values As String, ByVal selectedTimeperiod As String, ByVal capreport As CAPReport, ByVal nextFootnoteNumber As Integer)
        Dim valuesArray As String() = values.Split(",")
        Dim val As String = String.Empty
        Dim footnoteNid As String = String.Empty
        Dim footnote As String = String.Empty
        Dim timePeriod As Integer
        Dim difference As Integer
        Dim timeperiodNid As String

        Try

            val = valuesArray(0)
            timeperiodNid = valuesArray(1)
            timePeriod = valuesArray(2)
            footnoteNid = valuesArray(3)
            ' This is the offset of the data year from the selected year. For example, data from
            ' 2012 with 2010 selected gives +2, and 2007 gives -3. The offset is shown as a
            ' superscript.
            difference = timePeriod - CInt(selectedTimeperiod)
            ' "-1" marks a value with no footnote. Otherwise the footnote is registered under
            ' nextFootnoteNumber before it is shown.
            If footnoteNid <> "-1" Then
                capreport.AddFootnoteNidtoHashtable(footnoteNid, nextFootnoteNumber)
                If difference <> 0 Then
                    ' An offset and a footnote are joined as "+2,5". A footnote alone is just "5".
                    footnote = IIf(difference > 0, "+" + difference.ToString, difference).ToString + "," & nextFootnoteNumber
                Else
                    footnote = nextFootnoteNumber
                End If

                'Insert data
                Utility.InsertValue(sheet, range, val + " " + footnote, 8, False)

                'Convert the footnote text to superscript
                'try catch is because when there is a single digit in footnote lenght is 1 and makeSuperscript fails
                Try
                    Utility.makeSuperScript(sheet, footnote, range.Row, range.Column)
                Catch
                End Try
            Else

                footnote = IIf(difference > 0, "+" + difference.ToString, difference).ToString
                If CInt(footnote) = 0 Then
                    Utility.InsertValue(sheet, range, val, 8, False)
                Else
                    ' Text format keeps the "value offset" string from being read as a number.
                    range.NumberFormat = "@"
                    Utility.InsertValue(sheet, range, val + " " + footnote, 8, False)
                    Utility.makeSuperScript(sheet, footnote, range.Row, range.Column)
                End If
            End If

        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Writes a centered heading cell: white text on the shared header color.
    ''' </summary>
    Public Shared Sub InsertValue(ByVal value As String, ByRef sheet As IWorksheet, ByRef range As IRange)
        Utility.InsertValue(sheet, range, value, 10)
        range.HorizontalAlignment = HAlign.Center
        'paint classification name value with background to lavendar
        Utility.FormatCellColor(sheet, range)
        'Make class name text as white
        SetFontColor(range, Color.White)
    End Sub
    Public Shared Sub SetHorizontalAlignment(ByRef range As IRange, ByVal alignment As HAlign)
        range.HorizontalAlignment = alignment
    End Sub
    Public Shared Sub SetVerticalAlignment(ByRef range As IRange, ByVal alignment As VAlign)
        range.VerticalAlignment = alignment
    End Sub
    Public Shared Sub SetFontColor(ByRef range As IRange, ByVal color As Color)
        range.Font.Color = color
    End Sub
End Class
#End Region
