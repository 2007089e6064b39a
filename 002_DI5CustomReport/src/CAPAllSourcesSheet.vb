' Builds a country profile worksheet with SpreadsheetGear from an indicator DataView and a
' CAPReport that supplies the selected areas, regions, time periods and data lookups.
' FillDetailedExcel gives each distinct time period two columns (a value and a footnote), then
' adds a latest regional value column and a source column. It writes a heading once per goal and
' one row per indicator, unit and subgroup, and ends with a numbered footnote list. Area and
' regional cells share one footnote table, so a footnote keeps one number across the sheet.
' Progress is reported by raising SetProgressBar once and SetProgressBarValue once per data row.
Imports SpreadsheetGear

<Serializable()>
Public Class CAPAllSourcesSheet

    ''' <summary>
    ''' Raised once per DataView row, always with a value of 1, while the sheet is filled.
    ''' </summary>
    Public Event SetProgressBarValue(ByVal value As Integer)

    ''' <summary>
    ''' Raised once before the row loop, with 1 and the DataView row count as arguments.
    ''' </summary>
    Public Event SetProgressBar(ByVal maxValue As Integer, ByVal minValue As Integer)

    ''' <summary>
    ''' Not raised anywhere in FillDetailedExcel.
    ''' </summary>
    Public Event HideProgressBar()

    ''' <summary>
    ''' Writes into the given worksheet in place. The outer Catch swallows every exception, so a
    ''' failure leaves a partly written sheet and no error reaches the caller. With no Return
    ''' statement the function yields Nothing; its only output is the sheet content.
    ''' </summary>
    Public Function FillDetailedExcel(ByRef sheet As IWorksheet, ByVal DVData As DataView, _
                               ByVal capreport As CAPReport, Optional ByVal languageFile As Xml.XmlDocument = Nothing)

        Dim sub_group As String
        Dim indicatorname As String
        Dim tempstring As String
        Dim ResultString As String
        Dim flag As Boolean

        ' Keys are Goal_Name concatenated with IUSN_Nid. A present key means that indicator row is
        ' already written, so later DataView rows for the same combination are skipped, because
        ' each written row already gathers every period itself.
        Dim rowChartDic As New Hashtable()
        Dim trIndex, colIndex, colIFoot, i, k, substartC, sheetRow, yearIndex, subcolumns1, labelCol As Integer

        Dim footnoteIndex As Integer
        ' Maps a footnote key to "n.text", where n is the running footnote number. The part before
        ' the first dot becomes the symbol shown in data cells.
        Dim footnoteHash As New Hashtable()
        ' Goal headings already written, keyed by the third |-separated part of GetICNAME's
        ' result.
        Dim htsgdisplayed As New Hashtable()

        ' Row 1 holds titles, row 2 the year headings and row 3 a label. Indicator rows start at
        ' row 4, because sheetRow is reset to 4 inside the year-heading loop, which runs at least
        ' once since Split always returns one element.
        trIndex = 1
        colIndex = 1
        i = 1
        substartC = 5
        yearIndex = 2
        colIFoot = 1
        sheetRow = 3
        labelCol = 1
        subcolumns1 = 2

        ' Maps each distinct period text, then "LatestData" and "Source", to a column. Each period
        ' takes two columns: the value, then its footnote.
        Dim rowColDic As New Hashtable()
        Dim foot As String = ""
        Dim saveitem As String = ""
        Dim Unitname As String
        Dim IUSN_Nid As String = String.Empty
        Dim Goal_Name As String = ""
        ' Footnote keys in the order their numbers were assigned, so the final list comes out in
        ' number order.
        Dim arraylistFootnote As New ArrayList()
        Dim Data_Nid As String = String.Empty
        Dim isRegionalIndex As Boolean
        Dim footnotetext As String
        Dim ls_goal As String
        Dim xmlnode As Xml.XmlDocument

        Dim sAreaNames As String
        Dim sAreaIds As String
        Dim sAreaNids As String

        Dim sRegionNames As String
        Dim sRegionIds As String
        Dim sRegionNids As String

        Dim tp_string As String
        Dim tp_word As String()
        Dim ls_timeperiod As String
        Dim ls_timeperiod_nids As String
        Dim l_datakey As String

        Dim ls_datavalueandsourcenid As String
        Dim ls_footnotenid As String
        Dim ls_datavalue As String
        Dim rangeIndex As Integer
        Dim countrynidArray() As String
        Dim datatypeArray As String
        Dim ls_upperboundnid As String
        Dim SubGroupStr As String
        Dim ls_regionperiod As String
        Dim ls_regionfoot As String
        Dim range As String
        Dim years As String()

        sAreaNames = capreport.getSelectedAreaNames
        sAreaIds = capreport.getSelectedAreaIds
        sAreaNids = capreport.getSelectedAreaNids

        sRegionNames = capreport.getSelectedRegionNames
        sRegionIds = capreport.getSelectedRegionIds
        sRegionNids = capreport.getSelectedRegionNids

        Dim tp As String
        tp = capreport.GetTimeperiods()
        tp_string = tp

        ' Split keeps empty entries; a trailing comma, for example, yields an empty last element,
        ' which is skipped when years are written and data is fetched.
        tp_word = tp_string.Split(New Char() {","c})

        ls_timeperiod_nids = capreport.GetTimeperiodNids()

        RaiseEvent SetProgressBar(1, DVData.Count)

        xmlnode = languageFile

        flag = False

        Try

            'Create Dictionary of ranges for each year
            Dim hash_ranges As New Hashtable
            ' Maps each time period to a set of years. GetRange later turns that set into the
            ' comma-separated list of years searched for one column.
            hash_ranges = Utility.GenerateRanges(capreport.Timeperiods, capreport.DataHelper)

            footnoteHash.Clear()
            arraylistFootnote.Clear()

            footnoteIndex = 1

            'Format the heading cell of the sheet
            Utility.FormatCellColor(sheet, sheet.Range(1, 1))

            'Fill Cell with Area Name
            Utility.InsertValue(sheet, sheet.Range(trIndex, colIndex), sAreaNames & " Country Profile", 11, True, False)

            'hashtable to store the column of each timeperiod
            rowColDic.Clear()
            Dim rowcolscount As Integer = 1

            ' With periods "2000,2005,2000", the distinct ones get 2000→1 and 2005→3, leaving
            ' rowcolscount at 5, so LatestData is 5 and Source is 7.
            For k = 0 To tp_word.Length() - 1

                If Not rowColDic.ContainsKey(tp_word(k)) Then

                    rowColDic.Add(tp_word(k), rowcolscount)
                    rowcolscount = rowcolscount + 2
                End If

            Next

            'column of latest data
            rowColDic.Add("LatestData", rowcolscount)

            'column of source
            rowColDic.Add("Source", rowcolscount + 2)

            'write years in row 2
            For yearIndex = 0 To tp_word.Length() - 1
                sheetRow = 4
                ' IndexOf returns the first occurrence, so a repeated period is written only once.
                ' colIFoot steps by two like the column map and ends on the first column after the
                ' period columns.
                If tp_word(yearIndex).Length <> 0 AndAlso Array.IndexOf(tp_word, tp_word(yearIndex)) = yearIndex Then
                    sheet.Cells(2, colIFoot).Value = tp_word(yearIndex)
                    sheet.Cells(2, colIFoot).ColumnWidth = 15
                    colIFoot = colIFoot + 2

                End If
            Next

            'formatting columns
            sheet.Range(1, rowColDic("Source") - 1).ColumnWidth = 1

            ' The region name and the "Regional Data" heading go at colIFoot, which for a period
            ' list with no empty entries is the LatestData column.
            Utility.InsertValue(sheet, sheet.Range(trIndex, colIFoot), sRegionNames, 10, True, False)
            sheet.Range(trIndex, colIFoot, trIndex, colIFoot).HorizontalAlignment = 1
            ' The coloured title band is widened by about one column per ten characters of region
            ' name, so a long name stays inside it.
            Utility.FormatCellColor(sheet, sheet.Range(trIndex, colIndex, 1, colIFoot + IIf(sRegionNames.Length > 10, sRegionNames.Length / 10, 0)))
            ' White text is set over the coloured band so the titles stay readable.
            sheet.Range(trIndex, colIndex, 1, colIFoot).Font.Color = System.Drawing.ColorTranslator.FromHtml("WHITE")


            Utility.InsertValue(sheet, sheet.Range(2, colIFoot), "Regional Data", 8, True, False)
            sheet.Range(2, colIFoot, 2, colIFoot).HorizontalAlignment = 3
            sheet.Range(2, colIFoot, 2, colIFoot).ColumnWidth = 15

            Utility.InsertValue(sheet, sheet.Range(3, 0), "TALMENEX Assessment of likelihood of reaching MDG", 8, True, False)
            ' Sorting by goal first keeps each goal's indicators together under the heading
            ' written for that goal.
            DVData.Sort = "Goal ASC,Indicator_Name ASC,Unit_Name ASC,Subgroup_Val ASC"

            For i = 0 To DVData.Count - 1

                RaiseEvent SetProgressBarValue(1)
                indicatorname = DVData.Item(i)("Indicator_Nid").ToString()
                tempstring = DVData.Item(i)("Indicator_Name").ToString()
                ls_timeperiod = DVData.Item(i)("Timeperiod").ToString()

                ResultString = DVData.Item(i)("Data_Value").ToString()

                sub_group = DVData.Item(i)("subgroup_val").ToString()
                Unitname = DVData.Item(i)("Unit_Name").ToString()
                IUSN_Nid = DVData.Item(i)("IUSNid").ToString()
                Goal_Name = DVData.Item(i)("IC_Name").ToString()
                Data_Nid = DVData.Item(i)("Data_Nid").ToString()

                ' Column 0 holds the labels; value columns start at 1, as the column map assigns.
                labelCol = 0

                ' Goal information comes back |-separated: part 0 and part 2 are written as the
                ' heading, and part 2 identifies the goal. A result with fewer than three parts
                ' throws, and the outer Catch then ends the whole fill.
                ls_goal = capreport.GetICNAME(indicatorname, capreport.DVICName)
                countrynidArray = ls_goal.Split(New Char() {"|"c})
                ' htsgdisplayed stops a heading from repeating even when a goal's rows are not
                ' adjacent; saveitem only compares with the last heading written.
                If htsgdisplayed.Contains(countrynidArray(2)) = True Then
                Else

                    If saveitem <> countrynidArray(2) Then


                        ' A failure here skips the heading without advancing sheetRow, so the
                        ' indicator row takes its place.
                        Try
                            ' The heading text is appended to whatever the cell already holds.
                            Utility.InsertValue(sheet, sheet.Range(sheetRow, labelCol), _
                                                sheet.Range(sheetRow, labelCol).Value + countrynidArray(0).ToString(), 8, False, False)

                            Utility.InsertValue(sheet, sheet.Range(sheetRow, labelCol + 1), _
                                                sheet.Range(sheetRow, labelCol + 1).Value + countrynidArray(2).ToString(), 8, True, False)

                            sheet.Range(sheetRow, labelCol, sheetRow, labelCol).ColumnWidth = 70

                            ' The heading band spans at least up to column 13, or further when
                            ' there are more period columns.
                            Utility.FormatCellColor(sheet, sheet.Range(sheetRow, labelCol, sheetRow, labelCol + IIf(colIFoot > 13, colIFoot, 13)))
                            sheet.Range(sheetRow, labelCol + 2, sheetRow, labelCol + rowColDic.Count + 1).WrapText = True
                            sheet.Range(sheetRow, labelCol + 2, sheetRow, labelCol + rowColDic.Count + 1).HorizontalAlignment = 6

                            saveitem = countrynidArray(2).ToString()
                            sheetRow = sheetRow + 1
                        Catch
                        End Try

                    End If
                    ' Added only after the Contains check fails, so this Add never meets a
                    ' duplicate key.
                    htsgdisplayed.Add(countrynidArray(2), countrynidArray(2))

                End If

                'next indicator
                isRegionalIndex = False


                '*** GET Data for Selected Areas row wise ***

                If rowChartDic.ContainsKey(Goal_Name + IUSN_Nid) Then

                Else
                    ' Each period column is filled on its own, and flag is reset for every period.
                    For yearIndex = 0 To tp_word.Length() - 1
                        flag = False

                        If tp_word(yearIndex).Length <> 0 Then

                            l_datakey = tp_word(yearIndex)
                            ' Single quotes are removed before splitting, so a range such as
                            ' '2005','2004' becomes the year list 2005 and 2004.
                            range = capreport.GetRange(l_datakey, hash_ranges).Replace("'", "")
                            years = range.Split(New Char() {","c})

                            For rangeIndex = 0 To years.Length - 1

                                ' Result format is value#footnoteNid#source#decimals; a result
                                ' with no # means no data for that year. The four parts are
                                ' indexed below, so a result with two or three parts throws.
                                ls_datavalueandsourcenid = capreport.GetDataValueAndFootnoteNid(indicatorname, years(rangeIndex), IUSN_Nid, sAreaNames, Goal_Name)

                                countrynidArray = ls_datavalueandsourcenid.Split(New Char() {"#"c})

                                If countrynidArray.Length > 1 Then

                                    ls_datavalue = countrynidArray(0)
                                    ls_footnotenid = countrynidArray(1)
                                    ls_upperboundnid = countrynidArray(2)

                                    datatypeArray = countrynidArray(3)
                                    SubGroupStr = String.Empty

                                    SubGroupStr = years(rangeIndex)

                                    ' Rounding is done by evaluating a worksheet ROUND formula;
                                    ' for example, value 12.3456 with decimals 2 gives 12.35. If
                                    ' the evaluation fails, the value is kept as it was.
                                    If datatypeArray.Length() <> 0 And IsNumeric(ls_datavalue) Then
                                        Try
                                            ls_datavalue = sheet.EvaluateValue("Round(" + ls_datavalue + "," + datatypeArray + ")")
                                        Catch
                                        End Try
                                    End If

                                    Dim col_endyear As String
                                    Dim col_beginyear As String
                                    Dim rowCount As Integer

                                    ' Only the first four characters of each period are compared,
                                    ' so a period such as "2000-2005" counts as 2000.
                                    If l_datakey.Length > 4 Then
                                        col_endyear = l_datakey.Substring(0, 4)
                                    Else
                                        col_endyear = l_datakey
                                    End If

                                    If years(rangeIndex).ToString.Length > 4 Then
                                        col_beginyear = years(rangeIndex).ToString.Substring(0, 4)
                                    Else
                                        col_beginyear = years(rangeIndex).ToString
                                    End If

                                    ' Non-zero when the value came from a year other than the
                                    ' column's own. For example, column 2005 filled from 2003
                                    ' gives -2, and the actual year is then shown in the footnote
                                    ' cell.
                                    rowCount = CInt(col_beginyear) - CInt(col_endyear)

                                    ' ***FOOTNOTE changes

                                    If Not ls_footnotenid = "-1" Then

                                        'Look whether the footnote id already part of Hashtable
                                        If Not footnoteHash.ContainsKey(ls_footnotenid) Then

                                            'GET footnotes corresponding to the footnoteNid
                                            'loop is used to get the footnotetext for multiple footnotes
                                            Dim temp As DataView
                                            ' One Nid can yield several footnote rows, and each
                                            ' gets the next number. A key already present gets
                                            ' "#n" appended so Add does not fail, and
                                            ' arraylistFootnote records the key for the final
                                            ' list.
                                            temp = capreport.DataHelper.GetFootnote(ls_footnotenid)

                                            Dim row As DataRowView
                                            For Each row In temp

                                                'Add footnote to Hashtable, add symbols incrementing
                                                Dim footKey As String = row("FootNote_Nid").ToString
                                                If footnoteHash.ContainsKey(footKey) Then footKey = footKey + "#" + footnoteIndex.ToString
                                                footnoteHash.Add(footKey, footnoteIndex.ToString + "." + row("FootNote").ToString)

                                                arraylistFootnote.Add(footKey)

                                                footnoteIndex = footnoteIndex + 1

                                            Next

                                        End If

                                        ' Default text before the symbol lookup. If the lookup
                                        ' throws, for example because the Nid is not stored under
                                        ' that exact key, the cell still shows the actual year or
                                        ' nothing.
                                        foot = IIf(rowCount <> 0, SubGroupStr, "")
                                        Try
                                            Dim dotindex As Integer
                                            Dim footnoteSym As String
                                            ' For a stored "3.Estimate", the dot is at index 1, so
                                            ' the symbol is "3". The foot becomes "2003,3" when
                                            ' the year differs, otherwise "3".
                                            dotindex = footnoteHash.Item(ls_footnotenid).ToString.IndexOf(".")
                                            footnoteSym = footnoteHash.Item(ls_footnotenid).ToString.Substring(0, dotindex)

                                            If rowCount <> 0 Then
                                                foot = SubGroupStr + "," + footnoteSym
                                            Else

                                                foot = footnoteSym
                                            End If

                                        Catch
                                        End Try

                                        ' Writes the value in the period column, the foot in the
                                        ' column to its right and the source in the Source column.
                                        Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic(tp_word(yearIndex))), ls_datavalue, 8, False, False)

                                        Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic(tp_word(yearIndex)) + 1), foot, 8, False, False)

                                        Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("Source")), ls_upperboundnid, 8, False, False)
                                        subcolumns1 += 1

                                        Try
                                            ' A failure to superscript is ignored, so the foot
                                            ' text still remains in the cell.
                                            Utility.makeCellValueSuperScript(sheet, sheetRow, rowColDic(tp_word(yearIndex)) + 1)
                                        Catch
                                        End Try

                                    Else

                                        ' With no footnote, the foot cell shows only the actual
                                        ' year, and only when it differs from the column's year.
                                        If rowCount <> 0 Then
                                            foot = SubGroupStr
                                        Else
                                            foot = ""
                                        End If

                                        'Enter the Data Value in the corresponding Column at the specific Row
                                        If foot.Length() = 0 Then

                                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic(tp_word(yearIndex))), ls_datavalue, 8, False, False)

                                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("Source")), ls_upperboundnid, 8, False, False)
                                            subcolumns1 += 1

                                        Else


                                            ' In the branch that shows a year beside the value,
                                            ' the value cell is first set to text format.
                                            sheet.Cells(sheetRow, rowColDic(tp_word(yearIndex))).NumberFormat = "@" 'string

                                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic(tp_word(yearIndex))), ls_datavalue, 8, False, False)

                                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic(tp_word(yearIndex)) + 1), foot, 8, False, False)

                                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("Source")), ls_upperboundnid, 8, False, False)
                                            Utility.makeCellValueSuperScript(sheet, sheetRow, rowColDic(tp_word(yearIndex)) + 1)
                                            subcolumns1 += 1
                                        End If

                                    End If

                                    ' Alignment 3 centres the value; the same code is used for the
                                    ' LatestData value below.
                                    sheet.Range(sheetRow, rowColDic(tp_word(yearIndex)), sheetRow, rowColDic(tp_word(yearIndex))).HorizontalAlignment = 3

                                    Utility.FormatFont(sheet.Range(sheetRow, rowColDic(tp_word(yearIndex))), False, 8, False)

                                    flag = True

                                    ' flag is always True at this point. The label is written, and
                                    ' Exit For stops at the first year in the range order that has
                                    ' data, so later years in the range never overwrite it.
                                    If flag = True Then
                                        sheet.Cells(sheetRow, labelCol).Value = " " + tempstring + " (" + Unitname + " " + sub_group + ")"
                                        sheet.Cells(sheetRow, labelCol).HorizontalAlignment = 1


                                        Utility.FormatFont(sheet.Range(sheetRow, labelCol), False, 8, False)
                                        ' isRegionalIndex marks that the current row already has
                                        ' area content; the regional part reads it to decide
                                        ' whether to write the label and the source.
                                        isRegionalIndex = True
                                        Exit For

                                    End If

                                End If

                            Next

                        End If

                    Next

                    ' Formats the cell of the period named in the current DataView row.
                    Utility.FormatFont(sheet.Range(sheetRow, rowColDic(ls_timeperiod)), False, 8, False)
                    Try
                        ' Records the combination so later DataView rows for it are skipped.
                        rowChartDic.Add(Goal_Name + IUSN_Nid, Goal_Name + IUSN_Nid)
                    Catch
                    End Try

                    'Regional Data

                    capreport.DVMRDForRegion = capreport.DataHelper.CAP_GetMRD(indicatorname, sRegionNids, "", IUSN_Nid, True)

                    Dim row1 As DataRowView
                    ' Only the first regional row is used, because of the unconditional Exit For
                    ' at the end of the body. The query result is also kept in
                    ' capreport.DVMRDForRegion.
                    For Each row1 In capreport.DVMRDForRegion

                        ' The label is written here only when no area data produced it.
                        If isRegionalIndex = False Then
                            sheet.Cells(sheetRow, labelCol).Value = " " + tempstring + " (" + Unitname + " " + sub_group + ")"
                            sheet.Cells(sheetRow, labelCol).HorizontalAlignment = 1
                            Utility.FormatFont(sheet.Range(sheetRow, labelCol), False, 8, False)
                        End If



                        ' Returns the same value#footnoteNid#source#decimals format as the area
                        ' lookup, for the regional row's period.
                        ls_datavalueandsourcenid = capreport.GetDataValueAndFootnoteNidForRegion(indicatorname, CStr(row1("Timeperiod")), IUSN_Nid, sRegionNames, Goal_Name)


                        countrynidArray = ls_datavalueandsourcenid.Split(New Char() {"#"c})

                        If countrynidArray.Length > 1 Then

                            ls_datavalue = countrynidArray(0)
                            ls_footnotenid = countrynidArray(1)
                            ls_regionperiod = String.Empty

                            datatypeArray = countrynidArray(3)
                            footnotetext = String.Empty

                            ls_upperboundnid = countrynidArray(2)
                            ls_regionfoot = String.Empty

                            ' Same ROUND-based rounding as for area values.
                            If datatypeArray.Length() <> 0 And IsNumeric(ls_datavalue) Then
                                Try
                                    ls_datavalue = sheet.EvaluateValue("Round(" + ls_datavalue + "," + datatypeArray + ")")
                                Catch
                                End Try
                            End If

                            ' ***FOOTNOTE changes

                            If Not ls_footnotenid = "-1" Then


                                footnotetext = capreport.GetFootNote(ls_footnotenid, capreport.DVFootNotes)
                                'Look whether the footnote id already part of Hashtable
                                If Not footnoteHash.ContainsKey(ls_footnotenid) Then

                                    'GET footnotes corresponding to the footnoteNid
                                    'loop is used to get the footnotetext for multiple footnotes
                                    footnotetext = capreport.GetFootNote(ls_footnotenid, capreport.DVFootNotes)
                                    Dim temp As DataView
                                    ' Uses the same numbering and collision handling as the area
                                    ' footnotes, so a footnote seen in either place keeps one
                                    ' number.
                                    temp = capreport.DataHelper.GetFootnote(ls_footnotenid)
                                    Dim row2 As DataRowView
                                    For Each row2 In temp

                                        'Add footnote to Hashtable, add symbols incrementing
                                        Dim footKey As String = row2("FootNote_Nid").ToString
                                        If footnoteHash.ContainsKey(footKey) Then footKey = footKey + "#" + footnoteIndex.ToString
                                        footnoteHash.Add(footKey, footnoteIndex.ToString + "." + row2("FootNote").ToString)

                                        arraylistFootnote.Add(footKey)

                                        footnoteIndex = footnoteIndex + 1

                                    Next


                                End If

                                Try
                                    Dim dotindex As Integer

                                    ' The symbol is the number before the first dot of the stored
                                    ' text.
                                    dotindex = footnoteHash.Item(ls_footnotenid).ToString.IndexOf(".")

                                    ls_regionfoot = (footnoteHash.Item(ls_footnotenid).ToString.Substring(0, dotindex))

                                Catch
                                End Try

                            End If

                            ' Builds text such as "2004,3" when a footnote symbol exists, or just
                            ' "2004" when it does not.
                            If ls_regionfoot.Length <> 0 Then
                                ls_regionperiod = row1("TimePeriod").ToString + "," + ls_regionfoot
                            Else
                                ls_regionperiod = row1("TimePeriod").ToString
                            End If


                            ' The regional value goes in LatestData, and its period with the
                            ' footnote symbol goes in the next column as superscript.
                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("LatestData")), ls_datavalue, 8, False, False)
                            sheet.Range(sheetRow, rowColDic("LatestData"), sheetRow, rowColDic("LatestData")).HorizontalAlignment = 3

                            Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("LatestData") + 1), ls_regionperiod, 8, False, False)
                            Utility.makeCellValueSuperScript(sheet, sheetRow, rowColDic("LatestData") + 1)
                            ' The area source takes precedence; the regional source is written
                            ' only when the row had no area data.
                            If isRegionalIndex = False Then
                                Utility.InsertValue(sheet, sheet.Range(sheetRow, rowColDic("Source")), ls_upperboundnid, 8, False, False)
                            End If

                            isRegionalIndex = True
                        End If
                        ' Leaves after the first regional row, whatever its result.
                        Exit For

                    Next

                    ' The row advances only when area or regional data wrote something; otherwise
                    ' the next indicator reuses it. If a regional row existed but its result had
                    ' no #, the label written above stays until the next indicator overwrites it.
                    If isRegionalIndex = True Then
                        sheetRow = sheetRow + 1
                    End If


                End If

            Next

            'Enumerator object used to move through the Hashtable
            Dim enumerator As System.Collections.IDictionaryEnumerator = _
                                            rowColDic.GetEnumerator()

            ' Each map value plus one is a footnote column, or for Source the column after it.
            ' These columns are autofitted from row 5 down to the used row count, then
            ' left-aligned. Hashtable order does not matter, since each column is handled on its
            ' own.
            While enumerator.MoveNext()
                Dim h As DictionaryEntry
                h = CType(enumerator.Current, DictionaryEntry)

                Try
                    sheet.Range(5, CInt(h.Value + 1), sheet.UsedRange.RowCount, CInt(h.Value + 1)).Columns.AutoFit()
                    sheet.Range(5, CInt(h.Value + 1)).EntireColumn.HorizontalAlignment = 1
                Catch
                End Try

            End While

            Try

                ' Autofits the LatestData column to its widest content, from row 1 down.
                sheet.Range(1, rowColDic("LatestData")).Columns.AutoFit()
            Catch
            End Try

            'Construct and store the footnotes
            sheetRow = sheetRow + 3 ' two lines spaces
            ' The footnote heading goes three rows below the row after the last indicator.
            Utility.InsertValue(sheet, sheet.Range(sheetRow, 0), "Footnotes", 8, True, False)
            sheetRow = sheetRow + 1
            Dim prevfootnote As String = ""

            If DVData.Count <> 0 Then
                ' Lists footnotes in number order. Each entry is the stored "n.text", so a number
                ' precedes each text.
                For k = 0 To arraylistFootnote.Count - 1

                    'SET the values of the footnote
                    Utility.InsertValue(sheet, sheet.Range(sheetRow, 0), footnoteHash(arraylistFootnote(k).ToString), 8, False, False)
                    ' The footnote text is shown in dark grey to set it apart from the data above.
                    sheet.Range(sheetRow, 0, sheetRow, 0).Font.Color = System.Drawing.ColorTranslator.FromHtml("DarkGray")
                    sheetRow += 1

                Next

            End If

        Catch ex As System.Exception

        End Try

    End Function

End Class
