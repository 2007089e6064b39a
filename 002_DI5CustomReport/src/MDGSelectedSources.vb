' Builds a worksheet report that lays out, for each selected area, a grid of data values by time
' period and source against the selected indicators, with numbered footnotes beneath.
' FillMDGSelectedSources first copies the report's data array into an in-memory DataTable through
' CreateSelectedSourceDataTable and AddToTable. It then walks the selected areas, writing an area
' heading, a header row of indicator names, one row per distinct time period and source pair, and
' the footnote list. Columns come from a shared indicator-to-column map and rows from a per-area
' time period and source map, so values land in cells by lookup rather than by read order.
Imports Microsoft.Office.Interop
<Serializable()> Public Class MDGSelectedSources

    ' for MDG output
    Public Function FillMDGSelectedSources(ByRef sheet As SpreadsheetGear.IWorksheet, ByVal mdgreport As MDGReport, Optional ByVal languageFile As Xml.XmlDocument = Nothing)

        Dim reportRows As Object
        Dim SelectedSourceDataTable As DataTable = Me.CreateSelectedSourceDataTable

        Dim mdgselectedsourcedatarow As DataRow
        Dim counter As Integer = 0
        ' DataArray is read as a two-dimensional array of nine cells per row, addressed below by
        ' column numbers 1 to 9.
        reportRows = mdgreport.dataSheet.DataArray
        ' get the entire data from the sheet
        For count As Integer = 4 To reportRows.length / 9
            Try
                If reportRows(count, 9) Is Nothing Then
                    Exit For
                Else
                    ' Sheet columns map as 1 time period, 3 area, 4 indicator, 5 value, 6 unit, 7
                    ' subgroup, 8 source and 9 footnote, passed in AddToTable's own parameter
                    ' order.
                    Me.AddToTable(SelectedSourceDataTable, reportRows(count, 8), reportRows(count, 1), reportRows(count, 3), reportRows(count, 5), reportRows(count, 4), reportRows(count, 6), reportRows(count, 7), reportRows(count, 9))
                End If

            Catch

            End Try
        Next
       
        SelectedSourceDataTable.DefaultView.Sort = "Area_Name,Timeperiod"


        ' Each name here becomes one header column, from column 3 on, in this order, for every
        ' area.
        Dim selectedIUSArray As ArrayList = mdgreport.getSelectedIUSName(mdgreport.datahelper)

        Dim areaname As String
        Dim selectedareastring As String = mdgreport.getSelectedAreaNames
        ' Area names arrive as one string joined by "^", so "A^B" gives two areas, processed in
        ' that order.
        Dim selectedareas() As String = selectedareastring.Split("^")
        Dim iusSelectedRows() As DataRow
        Dim lang As Xml.XmlDocument = languageFile


        Dim row As Integer = 1
        ' Maps indicator name to sheet column and is filled across all areas; because every area's
        ' header starts at column 3 with the same list, the positions agree, and a repeated name
        ' keeps its first column.
        Dim iusColumnPositions As New Hashtable
        ' Maps footnote text to its numbered "N.text" form and is cleared per area, so footnote
        ' numbering restarts at 1 in each area block.
        Dim footnotes As New Hashtable
        Dim counter1 As Integer = 0

        ' Any exception ends the sheet and is passed on to the caller.
        Try

            With sheet
                .WindowInfo.DisplayGridlines = False
                .Range(row, 1, row, 1).Value = Utility.GetLngStringValue(lang, "MDG_REPORT")
                .Range(row, 1, row, 1).Font.Size = 14
                .Range(row, 1, row, 1).Font.Bold = True

                row = row + 2

                For Each areaname In selectedareas
                    footnotes.Clear()

                    ' Single quotes are doubled for the filter expression, so d'Ivoire becomes
                    ' 'd''Ivoire'. Column names are matched without regard to case, so Area_name
                    ' finds AREA_NAME. Rows come back sorted by time period within the area.
                    iusSelectedRows = SelectedSourceDataTable.Select("Area_name='" + areaname.Replace("'", "''") + "'", "Area_Name,Timeperiod")
                    ' An area with no data gets no heading and does not move row forward.
                    If iusSelectedRows.Length = 0 Then
                        Continue For
                    End If
                    Dim column As Integer = 3
                    .Range(row, 1, row, 1).Value = areaname
                    .Range(row, 1, row, 1).Font.Size = 14
                    .Range(row, 1, row, 1).Font.Bold = True
                    .Range(row, 1, row, 1).Font.Italic = True
                    ' The fill spans the two fixed columns, time period and source, plus one per
                    ' indicator, so four indicators colour columns 1 to 6.
                    .Range(row, 1, row, selectedIUSArray.Count + 2).Interior.Color = System.Drawing.ColorTranslator.FromHtml("#FECC99")

                    row = row + 1
                    .Range(row, 1, row, 1).Value = Utility.GetLngStringValue(lang, "TIMEPERIOD")
                    .Range(row, 1, row, 1).Font.Size = 8
                    .Range(row, 1, row, 1).Font.Bold = True
                    .Range(row, 2, row, 2).Value = Utility.GetLngStringValue(lang, "Source")
                    .Range(row, 2, row, 2).Font.Size = 8
                    .Range(row, 2, row, 2).Font.Bold = True
                    .Range(row, 2, row, 2).EntireColumn.AutoFit()
                    .Range(row, 1, row, 1).Columns.AutoFit()

                    .Range(row, 1, row, 1).HorizontalAlignment = 2
                    .Range(row, 1, row, 1).VerticalAlignment = 1
                    .Range(row, 2, row, 2).HorizontalAlignment = 2
                    .Range(row, 2, row, 2).VerticalAlignment = 1

                    For counter = 0 To (selectedIUSArray.Count - 1)
                        .Range(row, column, row, column).Value = selectedIUSArray.Item(counter)
                        .Range(row, column, row, column).Font.Size = 8
                        .Range(row, column, row, column).Font.Bold = True
                        .Range(row, column, row, column).WrapText = True
                        .Range(row, column, row, column).ColumnWidth = 25
                        .Range(row, column, row, column).EntireColumn.HorizontalAlignment = 2
                        .Range(row, column, row, column).EntireColumn.VerticalAlignment = 1
                        If Not iusColumnPositions.ContainsKey(selectedIUSArray.Item(counter)) Then
                            iusColumnPositions.Add(selectedIUSArray.Item(counter), column)
                        End If
                        column = column + 1
                    Next
                    ' column has moved one past the last indicator, so column - 1 is the last
                    ' header column.
                    .Range(row, 1, row, (column - 1)).Interior.Color = System.Drawing.ColorTranslator.FromHtml("#E0DFE3")

                    Utility.FormatHeaders(sheet, .Range(row, 1, row, (column - 1)), True)
                    row = row + 1
                    ' Marks the first data row so the whole block, footnotes included, can be
                    ' formatted at the end.
                    Dim StartCutRow As Integer = row
                    'IDENTIFY the values for that area based on IC,Indicators and subgroup val

                    Dim timeperiodICHash As New Hashtable
                    ' First pass: one sheet row per distinct time period and source pair, in
                    ' sorted order. The pair is keyed by plain concatenation, so "2005" & "Census"
                    ' gives "2005Census", mapped to its row. Records that differ only by
                    ' indicator, unit or subgroup share that row.
                    For Each mdgselectedsourcedatarow In iusSelectedRows
                        If Not timeperiodICHash.ContainsKey(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name")) Then
                            .Range(row, 1, row, 1).Value = mdgselectedsourcedatarow("Timeperiod")
                            .Range(row, 2, row, 2).Value = mdgselectedsourcedatarow("IC_NAME")
                            .Range(row, 2, row, 2).HorizontalAlignment = 1
                            timeperiodICHash.Add(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"), row)
                            row = row + 1
                        End If
                    Next
                    Dim footnoteCount As Integer = 1
                    Dim footnotesArray As New ArrayList

                    ' Second pass puts each value at the row of its pair and the column of its
                    ' indicator; a later record for the same cell, such as another unit or
                    ' subgroup, overwrites the earlier one.
                    For Each mdgselectedsourcedatarow In iusSelectedRows


                        ' The cell marker uses the number of a footnote's first occurrence,
                        ' and footnotesArray lists each footnote once under that number. Rows
                        ' with footnotes A, B, A list 1.A and 2.B, while the third cell shows
                        ' 1.
                        If (Not (mdgselectedsourcedatarow("Footnote") = "")) Then
                            If Not footnotes.ContainsKey(mdgselectedsourcedatarow("Footnote")) Then
                                footnotes.Add(mdgselectedsourcedatarow("Footnote"), footnoteCount.ToString + "." + mdgselectedsourcedatarow("FootNote"))
                                footnotesArray.Add(footnoteCount.ToString + "." + mdgselectedsourcedatarow("FootNote"))
                                footnoteCount = footnoteCount + 1
                            End If
                            ' The text before the first "." is the footnote number, since the
                            ' stored form is "N.text" and N has no dot; "12.Provisional" gives
                            ' index 2 and number "12".
                            Dim length As Integer = footnotes.Item(mdgselectedsourcedatarow("Footnote")).ToString.IndexOf(".")
                            Dim footnotenumber As String
                            footnotenumber = footnotes.Item(mdgselectedsourcedatarow("Footnote")).ToString().Substring(0, length)
                            ' The cell gets value, a space and the number, such as "45.3 1", and
                            ' makeSuperScript then receives the same number and cell coordinates.
                            .Range(CInt(timeperiodICHash.Item(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"))), CInt(iusColumnPositions.Item(mdgselectedsourcedatarow("Indicator_name"))), CInt(timeperiodICHash.Item(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"))), CInt(iusColumnPositions.Item(mdgselectedsourcedatarow("Indicator_name")))).Value = mdgselectedsourcedatarow("DATA_VALUE") & " " & footnotenumber

                            'CALL make superScript
                            Utility.makeSuperScript(sheet, footnotenumber, CInt(timeperiodICHash.Item(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"))), CInt(iusColumnPositions.Item(mdgselectedsourcedatarow("Indicator_name"))))
                        Else
                            .Range(CInt(timeperiodICHash.Item(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"))), CInt(iusColumnPositions.Item(mdgselectedsourcedatarow("Indicator_name"))), CInt(timeperiodICHash.Item(mdgselectedsourcedatarow("Timeperiod") & mdgselectedsourcedatarow("IC_name"))), CInt(iusColumnPositions.Item(mdgselectedsourcedatarow("Indicator_name")))).Value = mdgselectedsourcedatarow("DATA_VALUE")
                        End If


                    Next
                    ' Leaves one blank row between the data rows and the footnote block.
                    row = row + 1
                    If footnotesArray.Count <> 0 Then
                        .Range(row, 1, row, 1).Value = Utility.GetLngStringValue(lang, "Footnotes")
                        .Range(row, 1, row, 1).Font.Size = 8
                        .Range(row, 1, row, 1).Font.Bold = True
                        row = row + 1
                        For counter1 = 0 To (footnotesArray.Count - 1)
                            .Range(row, 1, row, 1).Value = footnotesArray.Item(counter1).ToString
                            .Range(row, 1, row, 1).Font.Size = 8
                            .Range(row, 1, row, 1).WrapText = False
                            .Range(row, 1, row, 1).Font.Color = System.Drawing.ColorTranslator.FromHtml("DarkGray")
                            row = row + 1
                        Next
                        ' A further blank row separates this area's footnotes from the next area's
                        ' heading.
                        row = row + 1
                    End If
                    ' now format
                    Utility.FormatValues(sheet, .Range(StartCutRow, 1, row, (column - 1)))
                Next

            End With
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Function


    ''' <summary>
    ''' Writes by position, so the item order must match the column order in
    ''' CreateSelectedSourceDataTable: item 0 is IC_NAME and receives Source, then value, time
    ''' period, area, indicator, unit, subgroup and footnote. A failure drops only this row.
    ''' </summary>
    Private Sub AddToTable(ByRef tb1 As System.Data.DataTable, ByVal Source As String, ByVal Timeperiod As String, ByVal Areaname As String, ByVal DataValue As String, ByVal Indicator As String, ByVal Unit As String, ByVal Subgroup As String, ByVal Footnote As String)

        Try

            Dim dtr1 As DataRow
            dtr1 = tb1.NewRow
            dtr1.Item(0) = Source
            dtr1.Item(1) = DataValue
            dtr1.Item(2) = Timeperiod
            dtr1.Item(3) = Areaname
            dtr1.Item(4) = Indicator
            dtr1.Item(5) = Unit
            dtr1.Item(6) = Subgroup
            dtr1.Item(7) = Footnote

            tb1.Rows.Add(dtr1)
            ' Marks the new row as unchanged right away, so the table holds no pending row state.
            tb1.AcceptChanges()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Creates eight string columns in the order AddToTable relies on; if creation fails, the
    ''' method returns Nothing rather than a partial table.
    ''' </summary>
    Private Function CreateSelectedSourceDataTable() As DataTable
        Dim tempDataTables As New DataTable
        Try

            Dim Timeperiod As DataColumn
            Dim AreaName As DataColumn
            Dim DataValue As DataColumn
            Dim Indicator As DataColumn
            Dim Subgroup As DataColumn
            Dim Footnote As DataColumn
            Dim Source As DataColumn


            ' The source is stored under the name IC_NAME, which is the name the report code reads
            ' back for the source column.
            Source = New DataColumn("IC_NAME")
            Source.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Source)

            DataValue = New DataColumn("DATA_VALUE")
            DataValue.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(DataValue)

            Timeperiod = New DataColumn("TIMEPERIOD")
            Timeperiod.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Timeperiod)

            AreaName = New DataColumn("AREA_NAME")
            AreaName.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(AreaName)

            Indicator = New DataColumn("INDICATOR_NAME")
            Indicator.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Indicator)

            Dim Units As New DataColumn("UNIT_NAme")
            Units.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Units)


            Subgroup = New DataColumn("SUBGROUP_VAL")
            Subgroup.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Subgroup)

            Footnote = New DataColumn("FOOTNOTE")
            Footnote.DataType = System.Type.GetType("System.String")
            tempDataTables.Columns.Add(Footnote)

        Catch
            tempDataTables = Nothing
        End Try
        Return tempDataTables
    End Function

End Class
