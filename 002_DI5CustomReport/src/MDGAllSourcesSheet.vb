' Builds an MDG detailed report on a SpreadsheetGear worksheet. The report has a title, then a
' header row with area, time period and source, plus one column per selected
' indicator/unit/subgroup. Below it are one row per distinct area, time period and source, the
' data values at each row/column crossing, and a numbered footnote list. Two hashtables link the
' passes: one maps an area+timeperiod+IC key to its sheet row, the other maps an IUS name to its
' column. The row pass must run before the value pass, because values are placed through the row
' map.
Imports SpreadsheetGear
Imports System.Collections
Imports System.Data
Imports System.Xml
Imports System.Drawing
<System.Serializable()> _
Public Class MDGAllSourcesSheet


    ''' <summary>
    ''' Writes into sheet from row 1 onward and returns True whenever it finishes; when
    ''' SourceDataTable is Nothing the sheet is left untouched. languageFile supplies the localized
    ''' header and footnote captions through Utility.GetLngStringValue.
    ''' </summary>
    Public Shared Function FillMDGAllSources(ByRef sheet As SpreadsheetGear.IWorksheet, ByVal SourceDataTable As System.Data.DataView, ByVal mdgReport As MDGReport, Optional ByVal languageFile As XmlDocument = Nothing) As Boolean

        Dim sourceView As New DataView()
        ' Maps footnote text to its numbered label "n.text", so a footnote repeated across rows
        ' keeps a single number.
        Dim countryFootnote As New Hashtable
        Dim footnotesList As ArrayList
        Dim selectedIUSList As ArrayList
        ' Maps each selected IUS name to the worksheet column holding its values, starting at
        ' column 4.
        Dim ICFootnote As New Hashtable

        Dim languageXML As XmlDocument = languageFile


        If SourceDataTable Is Nothing = False Then

            Dim row As Integer = 1
            ' Columns 1 to 3 are fixed; indicator columns start at 4, and after the header loop
            ' col is one past the last indicator column.
            Dim col As Integer = 4
            selectedIUSList = mdgReport.getSelectedIUSName(mdgReport.datahelper)

            With sheet
                sheet.WindowInfo.DisplayGridlines = False

                '-------------------------------------------------
                '1. creating headings and headers
                '-------------------------------------------------
                .Range(row, 1, row, 1).Value = "MDG Detailed Report"
                .Range(row, 1, row, 1).Font.Bold = True
                .Range(row, 1, row, 1).Font.Size = 14
                .Range(row, 1, row, 1).HorizontalAlignment = SpreadsheetGear.HAlign.Left
                .Range(row, 1, row, 1).VerticalAlignment = SpreadsheetGear.VAlign.Center

                ' Skips a blank line so the header row is row 3 and data starts at row 4, which
                ' the final formatting ranges rely on.
                row += 2
                .Range(row, 1, row, 1).Value = Utility.GetLngStringValue(languageXML, "AREANAME")
                .Range(row, 1, row, 1).Font.Bold = True
                .Range(row, 1, row, 1).Columns.AutoFit()
                .Range(row, 1, row, 1).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                .Range(row, 1, row, 1).VerticalAlignment = SpreadsheetGear.VAlign.Center

                .Range(row, 2, row, 2).Value = Utility.GetLngStringValue(languageXML, "TIMEPERIOD")
                .Range(row, 2, row, 2).Font.Bold = True
                .Range(row, 2, row, 2).Columns.AutoFit()
                .Range(row, 2, row, 2).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                .Range(row, 2, row, 2).VerticalAlignment = SpreadsheetGear.VAlign.Center

                .Range(row, 3, row, 3).Value = Utility.GetLngStringValue(languageXML, "SOURCE")
                .Range(row, 3, row, 3).Font.Bold = True
                .Range(row, 3, row, 3).Columns.AutoFit()
                .Range(row, 3, row, 3).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                .Range(row, 3, row, 3).VerticalAlignment = SpreadsheetGear.VAlign.Center

                Utility.FormatHeaders(sheet, .Range(row, 1, row, 3), False)
                For i As Integer = 0 To selectedIUSList.Count - 1
                    .Range(row, col, row, col).Value = selectedIUSList(i)
                    Utility.FormatHeaders(sheet, .Range(row, col, row, col), False)
                    .Range(row, col, row, col).Font.Size = 8
                    .Range(row, col, row, col).Font.Bold = True
                    .Range(row, col, row, col).WrapText = True
                    .Range(row, col, row, col).ColumnWidth = 25
                    .Range(row, col, row, col).EntireColumn.HorizontalAlignment = SpreadsheetGear.HAlign.Center
                    .Range(row, col, row, col).EntireColumn.VerticalAlignment = SpreadsheetGear.VAlign.Center
                    ' A duplicated IUS name still gets its own header column, but values go only
                    ' to the first column recorded for it.
                    If ICFootnote.ContainsKey(selectedIUSList(i)) = False Then
                        ICFootnote.Add(selectedIUSList(i), col)
                    End If
                    col += 1
                Next

                ' Shades the whole header row; for example, 5 selected IUS names shade columns 1
                ' through 8.
                .Range(row, 1, row, selectedIUSList.Count + 3).Interior.Color = System.Drawing.ColorTranslator.FromHtml("#E0DFE3")

                row += 1

                '2. Data
                Dim sourceDetailRow As New Hashtable
                Dim areatimeperiodICRow As Hashtable
                For Each drv As System.Data.DataRowView In SourceDataTable

                    ' The key joins the three fields with no separator. The first record with a
                    ' key claims the next row, and later records with the same key reuse that row.
                    If sourceDetailRow.ContainsKey(drv("Area_Name") & drv("Timeperiod") & drv("IC_name")) = False Then
                        .Range(row, 1, row, 1).Value = drv("Area_Name")
                        .Range(row, 2, row, 2).Value = drv("Timeperiod")
                        .Range(row, 3, row, 3).Value = drv("IC_NAME")

                        ' The flag is compared as upper-cased text, and any failure to read or
                        ' apply the colour is ignored.
                        If drv("RECOMMENDEDSOURCE").ToString().ToUpper() = "TRUE" Then
                            Try
                                .Range(row, 3, row, 3).Interior.Color = mdgReport.globalObjects.RecommendedSourceColor
                            Catch
                            End Try
                        End If


                        .Range(row, 2, row, 2).HorizontalAlignment = SpreadsheetGear.HAlign.Left
                        ' Records the row so the value pass below can find it by the same key.
                        sourceDetailRow.Add(drv("Area_Name") & drv("Timeperiod") & drv("IC_name"), row)
                        row += 1
                    End If
                Next

                .UsedRange.Columns.AutoFit()

                '4. footnotes
                Dim footnoteIndex As Integer = 1

                footnotesList = New ArrayList

                ' Lookup keyed by "IUSNid#Timeperiod#Area_Name" whose value is compared with the
                ' IC name to mark the selected source.
                areatimeperiodICRow = mdgReport.getSelectedSources()
                For Each drv As System.Data.DataRowView In SourceDataTable
                    If Not drv("Footnote").ToString() = "" Then
                        If Not countryFootnote.ContainsKey(drv("Footnote")) Then
                            ' Numbers follow first appearance: the first distinct footnote becomes
                            ' "1.text", the next "2.text", and so on.
                            countryFootnote.Add(drv("Footnote"), footnoteIndex.ToString() + "." + drv("FootNote"))
                            footnotesList.Add(footnoteIndex.ToString() + "." + drv("FootNote"))
                            footnoteIndex += 1
                        End If

                        ' Reads the number back from the label; the label always begins with
                        ' digits and a dot, so a dot inside the text cannot interfere, e.g.
                        ' "2.Adj. data" gives "2".
                        Dim index As Integer = countryFootnote(drv("Footnote")).ToString().IndexOf(".")
                        Dim newIndex As String = countryFootnote(drv("Footnote")).ToString().Substring(0, index)


                        Try

                            ' The column comes from ICFootnote using an "Indicator,Unit,Subgroup"
                            ' key, so a value lands only when the selected IUS name has that
                            ' comma-joined form; lookup failures are swallowed and leave the cell
                            ' empty.
                            .Range(sourceDetailRow(drv("Area_Name") & drv("Timeperiod") & drv("IC_name")), ICFootnote(drv("Indicator_name") & "," & drv("Unit_Name") & "," & drv("Subgroup_Val"))).Value = drv("DATA_VALUE") & " " & newIndex


                        Catch

                        End Try
                        ' Passes the footnote number with the same row and column to
                        ' Utility.makeSuperScript for the value just written.
                        Utility.makeSuperScript(sheet, newIndex, sourceDetailRow(drv("Area_Name") & drv("Timeperiod") & drv("IC_name")), ICFootnote(drv("Indicator_name") & "," & drv("Unit_Name") & "," & drv("Subgroup_Val")))

                    Else
                        Try
                            ' Without a footnote the raw value is written; any failed lookup
                            ' leaves the cell blank.
                            .Range(sourceDetailRow(drv("Area_Name") & drv("Timeperiod") & drv("IC_name")), ICFootnote(drv("Indicator_name") & "," & drv("Unit_Name") & "," & drv("Subgroup_Val"))).Value = drv("DATA_VALUE")

                        Catch

                        End Try

                    End If

                    ' When this record's source matches the one chosen for its IUS, time period
                    ' and area, its value cell is shaded in the header gray.
                    If areatimeperiodICRow.ContainsKey(drv("IUSNid") & "#" & drv("Timeperiod") & "#" & drv("Area_Name")) Then
                        Try
                            If drv("IC_name") = areatimeperiodICRow(drv("IUSNid") & "#" & drv("Timeperiod") & "#" & drv("Area_Name")) Then
                                .Range(sourceDetailRow(drv("Area_Name") & drv("Timeperiod") & drv("IC_name")), ICFootnote(drv("Indicator_name") & "," & drv("Unit_Name") & "," & drv("Subgroup_Val"))).Interior.Color = System.Drawing.ColorTranslator.FromHtml("#E0DFE3")
                            End If
                        Catch

                        End Try


                    End If
                Next

                ' Leaves one blank line between the data block and the footnotes.
                row += 1

                If footnotesList.Count <> 0 Then
                    '' Loop through footnote objects and add footnotes to the worksheet 
                    .Range(row, 1, row, 1).Value = Utility.GetLngStringValue(languageXML, "Footnotes")
                    .Range(row, 1, row, 1).Font.Size = 8
                    .Range(row, 1, row, 1).Font.Bold = True
                    row += 1

                    ' Lists each distinct footnote once, in numbering order.
                    For index As Integer = 0 To footnotesList.Count - 1
                        .Range(row, 1, row, 1).Value = footnotesList.Item(index).ToString()
                        .Range(row, 1, row, 1).Font.Size = 8
                        .Range(row, 1, row, 1).WrapText = False
                        .Range(row, 1, row, 1).Font.Color = ColorTranslator.FromHtml("DarkGray")
                        row += 1
                    Next
                    row += 1
                End If

                'Format the report cells
                Utility.FormatValues(sheet, .Range(4, 1, row - 1, 3))
                Utility.FormatHeaders(sheet, .Range(4, 4, row - 1, col - 1), True)


            End With


        End If

        Return True
    End Function

End Class
