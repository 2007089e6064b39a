' Exports the wizard's current data into the open Excel workbook mxlBook, filling its "Data View",
' "Source" and "Table" sheets and advancing the status bars along the way. It first builds a flat
' grid in which row 0 holds localized headings and each later row holds one row of goDataView;
' when gbSP2 is set, metadata columns, classification columns and note captions are added, and the
' whole grid is written to the sheet in one range assignment. Distinct sources then go to the
' source sheet. The available data is reloaded, optionally tagged with footnote ids, sorted by the
' fields in lstRows and pivoted by a tables instance into series data for the "Table" sheet. That
' sheet's value cells are rewritten as numbers or blanks, footnotes are attached, optional sorting
' is applied, titles are set and the final source list is appended below, with the source row
' count plus one returned through iSourceRows.
Partial Public Class frmGraphWizard
    Inherits RTLForm

    ''' <summary>
    ''' sDecimalSymbol is applied only to the Data_Value column; iSourceRows is an output set at the
    ''' end from the final distinct-source count.
    ''' </summary>
    Private Sub FillExcel(ByRef iSourceRows As Integer, Optional ByVal sDecimalSymbol As String = "")
        Dim aoData(,) As Double
        Dim asStringArray(,), asSourcesList(,) As String, aoSources(,), aData(,) As Object, strSplit() As String
        Dim liRow, liCol As Integer
        Dim row As DataRow
        Dim DV As DataView
        Dim enumData As IDictionaryEnumerator
        Dim lLastCol As Integer
        Dim lFirstRow As Integer
        Dim liMaxCol As Integer
        Dim liWorkSourceRows As Integer
        Dim asSourcesFinal(,) As String
        Dim AlXMLDoc As System.Xml.XmlDocument = GetLanguageFile()
        Dim lColName As String
        Dim lColValue As String
        Dim lsCaption As String = ""
        Dim lsNote As String = ""
        ' In SP2 mode this reserves exactly one extra grid column for the note captions written
        ' into column 8.
        Dim llngNotesPerRow As Integer = 1

        ' liMaxCol is the highest column index, not a count; the base value 7 covers the fixed
        ' columns 0 (TimePeriod) through 7 (IC_Name).
        liMaxCol = 7
        Dim liIndColCount As Integer
        Dim alIndCol As ArrayList, alAreaCol As ArrayList, alSrcCol As ArrayList

        alIndCol = New ArrayList()
        alAreaCol = New ArrayList()
        alSrcCol = New ArrayList()

        Dim hashColIndex As Hashtable = New Hashtable

        If gbSP2 Then
            For Each lCol As String In gsDataViewCols.Split(",")
                If lCol.StartsWith("MD_IND_") Then
                    alIndCol.Add(lCol)
                ElseIf lCol.StartsWith("MD_AREA_") Then
                    alAreaCol.Add(lCol)
                ElseIf lCol.StartsWith("MD_SRC_") Then
                    alSrcCol.Add(lCol)
                End If
            Next

            ' Example: two MD_IND_ columns, one MD_AREA_ column, no MD_SRC_ columns and three
            ' classification captions give 7+2+1+0+3+1 = 14, so grid columns run from 0 to 14.
            liMaxCol = liMaxCol + alIndCol.Count + alAreaCol.Count + alSrcCol.Count() + goICCaption.Count + llngNotesPerRow
        End If

        ' Dimensions are inclusive upper bounds, so the grid has Rows.Count+1 rows (row 0 for
        ' headings) and liMaxCol+1 columns.
        ReDim asStringArray(goDataView.Rows.Count, liMaxCol) 'First row will Contain Column Headings 
        liCol = 0
        ' Each pass handles one fixed column index from 0 to 8; the pass with liCol = 9 appends
        ' the metadata columns in SP2 mode and moves liCol past them, so the loop always ends
        ' after that pass.
        Do  'First Column will be 'TimePeriod', Lng Code for Lang Table, Column Alias
            lColName = ""
            Select Case liCol
                Case 0
                    lColName = "TimePeriod"
                    lColValue = GetLngStringValue(AlXMLDoc, "TIMEPERIOD")
                Case 1
                    lColName = "Area_ID"
                    lColValue = GetLngStringValue(AlXMLDoc, "AREAID")
                Case 2
                    lColName = "Area_Name"
                    lColValue = GetLngStringValue(AlXMLDoc, "AREANAME")
                Case 3
                    lColName = "Indicator_Name"
                    lColValue = GetLngStringValue(AlXMLDoc, "INDICATOR")
                Case 4
                    lColName = "Data_Value"
                    lColValue = GetLngStringValue(AlXMLDoc, "DATAVALUE")
                Case 5
                    lColName = "Unit_Name"
                    lColValue = GetLngStringValue(AlXMLDoc, "UNIT")
                Case 6
                    lColName = "Subgroup_Val"
                    lColValue = GetLngStringValue(AlXMLDoc, "SUBGROUP")
                Case 7
                    lColName = "IC_Name"
                    lColValue = GetLngStringValue(AlXMLDoc, "SOURCECOMMON")
                Case 8
                    lColName = "Comments"
                    lColValue = GetLngStringValue(AlXMLDoc, "NOTES_NOTES")
            End Select

            If gbSP2 Then
                'Add Indicator and Area fields
                Try
                    ' This is true only on the liCol = 9 pass, so metadata headings start at
                    ' column 9, directly after Comments.
                    If liCol > 8 And liMaxCol > 8 Then
                        hashColIndex.Clear()
                        For Each lCol As String In gsDataViewCols.Split(",")
                            If lCol.StartsWith("MD_") Then
                                asStringArray(0, liCol) = goMDCaption(lCol)
                                ' hashColIndex remembers the grid column of each metadata field so
                                ' per-row values can be placed by key; a duplicate name in
                                ' gsDataViewCols throws here, and the catch below reports it,
                                ' leaving later columns unlabeled.
                                hashColIndex.Add(lCol, liCol)
                                liCol = liCol + 1
                            ElseIf lCol.StartsWith("CLS_") Then
                                asStringArray(0, liCol) = goICCaption(lCol)
                                hashColIndex.Add(lCol, liCol)
                                liCol = liCol + 1
                            End If
                        Next
                    End If
                Catch exp As Exception
                    ShowErrorMessage(exp)
                End Try

                Try
                    ' Once the headings have been appended, liCol has reached or passed liMaxCol,
                    ' and every data row is filled with its metadata values.
                    If liMaxCol > 7 And liCol >= liMaxCol Then
                        liIndColCount = liCol
                        For iRowCount As Integer = 1 To goDataView.DefaultView.Count
                            liCol = 9

                            ' Indicator metadata is looked up by the row's Indicator_NId passed
                            ' through GetValue; each value lands in the column hashColIndex gives
                            ' for its key, not at liCol.
                            If alIndCol.Count > 0 AndAlso goMDIndicator.ContainsKey(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("Indicator_NId")), False, "_")) Then
                                enumData = DirectCast(goMDIndicator(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("Indicator_NId")), False, "_")), Hashtable).GetEnumerator()
                                While enumData.MoveNext()

                                    ' Values longer than 800 characters are cut to their first 800
                                    ' before being written to the cell.
                                    If enumData.Value.ToString().Length > 800 Then
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value.ToString().Substring(0, 800)
                                    Else
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value

                                    End If
                                    liCol = liCol + 1
                                End While

                            End If

                            ' Area metadata follows the same pattern, keyed by the row's Area_Id.
                            If alAreaCol.Count > 0 AndAlso goMDArea.ContainsKey(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("Area_Id")), False, "_")) Then
                                enumData = DirectCast(goMDArea(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("Area_Id")), False, "_")), Hashtable).GetEnumerator()
                                While enumData.MoveNext()

                                    If enumData.Value.ToString().Length > 800 Then
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value.ToString().Substring(0, 800)
                                    Else
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value

                                    End If
                                    liCol = liCol + 1
                                End While
                            End If

                            ' Source metadata follows the same pattern, keyed by the row's IC_NId.
                            If alSrcCol.Count > 0 AndAlso goMDSource.ContainsKey(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("IC_NId")), False, "_")) Then
                                enumData = DirectCast(goMDSource(GetValue(CStr(goDataView.DefaultView(iRowCount - 1).Item("IC_NId")), False, "_")), Hashtable).GetEnumerator()
                                While enumData.MoveNext()

                                    If enumData.Value.ToString().Length > 800 Then
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value.ToString().Substring(0, 800)
                                    Else
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value

                                    End If
                                    liCol = liCol + 1
                                End While
                            End If

                            ' Classification info is keyed by the row's integer IUSNId directly,
                            ' without GetValue.
                            If goICCaption.Count > 0 AndAlso goICInfo.ContainsKey(CInt(goDataView.DefaultView(iRowCount - 1).Item("IUSNId"))) Then
                                enumData = DirectCast(goICInfo(CInt(goDataView.DefaultView(iRowCount - 1).Item("IUSNId"))), Hashtable).GetEnumerator()
                                While enumData.MoveNext()

                                    If enumData.Value.ToString().Length > 800 Then
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value.ToString().Substring(0, 800)
                                    Else
                                        asStringArray(iRowCount, hashColIndex(enumData.Key)) = enumData.Value
                                    End If
                                    liCol = liCol + 1
                                End While
                            End If

                        Next
                        ' This restores liCol to one past the last appended metadata column, so
                        ' the increment below pushes it above 9 and the loop stops.
                        liCol = liIndColCount
                    End If
                Catch exp As Exception
                    ShowErrorMessage(exp)
                End Try

            End If
            ' Only the fixed columns get a localized heading here. Without SP2, liMaxCol is 7, so
            ' no Comments heading is written.
            If liCol < 9 AndAlso liCol <= liMaxCol Then
                asStringArray(0, liCol) = lColValue
            End If
            ' The detail progress bar runs from 1 to the row count for each column pass.
            SetLocalProgressbar(moStatusBar.progressBar1, 1, goDataView.Rows.Count)

            For iRow As Integer = 1 To goDataView.DefaultView.Count    'Loop thru all the rows of dataview
                If (liCol = 4) Then                          'Column is 'Data_Value'
                    ' Data_Value is the only column whose text is passed through
                    ' SetDecimalSeparator, which uses the caller's decimal symbol.
                    asStringArray(iRow, liCol) = SetDecimalSeparator(goDataView.DefaultView(iRow - 1).Item(lColName).ToString(), sDecimalSymbol)
                ElseIf liCol < 8 Then
                    ' Columns 0–3 and 5–7 are copied as text; column 8 (notes) and the pass at
                    ' liCol 9 write nothing in this loop.
                    asStringArray(iRow, liCol) = goDataView.DefaultView(iRow - 1).Item(lColName).ToString()
                End If
                moStatusBar.progressBar1.Value = iRow
            Next

            Dim liNotesCount As Integer = 0
            ' Notes are filled only in SP2 mode, because otherwise liMaxCol is 7 and the check
            ' against liMaxCol fails; gbNotesExists must also be set.
            If (liCol = 8) And gbNotesExists = True And liCol <= liMaxCol Then  'Column is 'Comments' i.e Notes 
                Dim DVNotes As New DataView()
                Dim vSplitter As String = " "
                DVNotes = goDataView.DefaultView
                For Each rowView As DataRowView In DVNotes
                    liNotesCount = liNotesCount + 1
                    ' Rows whose Data_Value contains a space are skipped, so their notes cell
                    ' stays empty.
                    If rowView("Data_Value").ToString().IndexOf(vSplitter) = -1 Then

                        lsNote = ExecuteMethod("GetNotes", New Object() {rowView("Data_NId").ToString()}).Table.Rows(0)(0).ToString()

                        If lsNote.Length = 0 Then
                            lsNote = "-1"
                            asStringArray(liNotesCount, liCol) = "" ' Raw data comments column without a note stays blank
                        Else
                            ' The notes id list ends with one trailing character that is dropped
                            ' before splitting. For example, "12,15," becomes "12,15", and only
                            ' the first id, 12, has its text fetched for the cell.
                            lsNote = lsNote.Substring(0, lsNote.Length - 1)
                            Dim lsNotes() As String = Split(lsNote, ",")
                            lsCaption = ExecuteMethod("GetNotesString", New Object() {lsNotes(0)}).Table.Rows(0)(0).ToString()
                            asStringArray(liNotesCount, liCol) = lsCaption
                        End If
                    End If
                Next rowView
            End If 'Comments Column 
            liCol = liCol + 1
        Loop Until liCol > 9

        Dim objDataSheet As Object

        objDataSheet = mxlBook.Sheets("Data View")
        Try
            ' The target range spans Rows.Count+1 rows from row 3 and liMaxCol+1 columns, matching
            ' the grid bounds; any exception from the write is swallowed.
            objDataSheet.Range(objDataSheet.Cells(3, 1), objDataSheet.Cells(goDataView.Rows.Count + 3, liMaxCol + 1)).Value = asStringArray
        Catch ex As Exception
        End Try

        For liCol = 1 To liMaxCol + 1
            objDataSheet.Columns(liCol).EntireColumn.AutoFit()
        Next


        objDataSheet = Nothing

        ''' ' Fill in the data in the worksheet 'Source' above where caption for Source and the Source name are there
        ' Eg .Cells(1, 1) = "Source" , MAPs etc

        moStatusBar.progressBar.Value = 60
        objDataSheet = mxlBook.Sheets("Source")

        ' The source caption and database name go in the first cell of the Source sheet.
        objDataSheet.Cells(1, 1) = GetLngStringValue(AlXMLDoc, "SOURCECOMMON") & ": " & goUserSelection.DbName
        liCol = 0


        ' This fills asSourcesList with three columns per source and sets liWorkSourceRows to the
        ' number of rows used for the range below.
        GetDistinctSources(asSourcesList, liWorkSourceRows, True)  'if false then do not add code

        ' fill ADO into  sheet
        mxlBook.Sheets(3).Range(mxlBook.Sheets(3).Cells(1, 1), _
                        mxlBook.Sheets(3).Cells(liWorkSourceRows, 3)).Value = asSourcesList

        objDataSheet = Nothing

        moStatusBar.progressBar.Value = 80

        '' Populate the DataTable
        SetLocalProgressbar(moStatusBar.progressBar1, 1, 3)

        ' The data is reloaded here for the Table sheet; the flat grid above came from goDataView
        ' instead.
        DV = ExecuteMethod("AvailableDataView", New Object() {True})

        moStatusBar.progressBar1.Value = 1
        If chkFootnotes.Checked = True Then
            ' The unmodified table is kept in tblOrgContent, and tblFootnotes is rebuilt from
            ' scratch to map each distinct footnote id to a serial number.
            tblOrgContent = DV.Table
            tblFootnotes = Nothing
            tblFootnotes = New DataTable
            With tblFootnotes
                Dim strFoot(1) As String
                ' Sno is auto-numbered from 1 in steps of 1, so footnotes are numbered in the
                ' order their ids first appear in DV.
                .Columns.Add("Sno").DataType = GetType(System.Int32)
                .Columns("Sno").AutoIncrement = True
                .Columns("Sno").AutoIncrementSeed = 1
                .Columns("Sno").AutoIncrementStep = 1
                .Columns.Add("Footnote_Nid")
                For liCol = 0 To DV.Table.Rows.Count - 1
                    ' Select is used as an existence check to keep ids distinct; id -1 is never
                    ' added.
                    If tblFootnotes.Select("Footnote_Nid='" & DV.Table.Rows(liCol)("Footnote_Nid") & "'").Length = 0 Then
                        If DV.Table.Rows(liCol)("Footnote_Nid") <> -1 Then
                            strFoot(1) = DV.Table.Rows(liCol)("Footnote_Nid")
                            ' strFoot(0) is left empty so the auto-increment supplies Sno, and
                            ' strFoot(1) carries the id.
                            .Rows.Add(strFoot)
                        End If
                    End If

                Next liCol
            End With

            tblFootnotes.Columns.Add("Footnote")
            tblFootnotes.AcceptChanges()

            ' All collected ids are joined with commas so one GetFootNote call fetches every
            ' footnote text.
            Dim StrFootIds As String = ""
            For Each row In tblFootnotes.Rows
                If row("Footnote_Nid").ToString <> "" Then
                    If StrFootIds.Length > 0 Then StrFootIds = StrFootIds & ","
                    StrFootIds = StrFootIds & row("Footnote_Nid").ToString
                End If
            Next
            If StrFootIds.Length > 0 Then
                Dim dtFoot As DataView
                dtFoot = ExecuteMethod("GetFootNote", New Object() {StrFootIds})
                ' With more than one result column, each returned text is matched to its
                ' tblFootnotes row by id; otherwise only the first returned row is used.
                If dtFoot.Table.Columns.Count > 1 Then

                    For Each row In dtFoot.Table.Rows
                        Dim rows() As DataRow = tblFootnotes.Select("Footnote_Nid ='" & row("FootNote_NId") & "'")
                        Dim dr As DataRow
                        For Each dr In rows
                            dr("Footnote") = row("Footnote")
                        Next
                    Next

                Else
                    tblFootnotes.Select("Footnote_Nid ='" & dtFoot.Table.Rows(0)("FootNote_NId") & "'")(0)("Footnote") = dtFoot.Table.Rows(0)("Footnote")
                End If
                dtFoot = Nothing
            End If
            tblFootnotes.AcceptChanges()

            For Each rowView As DataRowView In DV
                ' Each value gets its footnote id appended after FOOTNOTES_DELIMITER, so the id
                ' travels through series generation and can be split back out per cell further
                ' down.
                If rowView("Data_Value").ToString.IndexOf(FOOTNOTES_DELIMITER) = -1 Then
                    rowView("Data_Value") = rowView("Data_Value").ToString & FOOTNOTES_DELIMITER & rowView("Footnote_Nid").ToString
                End If
            Next
        End If

        '' Apply Sort criteria
        Dim StrSort As String = ""
        For liCol = 0 To Me.lstRows.Items.Count - 1
            ' Row fields with no tag, or with MD_ or CLS_ tags, add no sort key; the rest map to
            ' their data columns in list order.
            If (Not (lstRows.Items(liCol).Tag Is Nothing)) AndAlso (Not lstRows.Items(liCol).Tag.ToString.ToUpper().StartsWith("MD_") AndAlso Not lstRows.Items(liCol).Tag.ToString.ToUpper().StartsWith("CLS_")) Then
                If StrSort.Length > 0 Then
                    StrSort = StrSort & ", "
                End If
                Select Case lstRows.Items(liCol).Tag.ToString.ToLower
                    Case "AreaID".ToLower
                        StrSort = StrSort & "Area_ID ASC"
                    Case "AreaName".ToLower
                        StrSort = StrSort & "Area_Name ASC"
                    Case "TimePeriod".ToLower
                        StrSort = StrSort & "Timeperiod ASC"
                    Case "Source".ToLower
                        StrSort = StrSort & "IC_Name ASC"
                    Case "Subgroup".ToLower
                        StrSort = StrSort & "Subgroup_Val ASC"
                    Case "Indicator".ToLower
                        StrSort = StrSort & "Indicator_Name ASC"
                    Case "Unit".ToLower
                        StrSort = StrSort & "Unit_Name ASC"
                    Case "Sex".ToLower
                        StrSort = StrSort & "Subgroup_Val_Sex ASC"
                    Case "Location".ToLower
                        StrSort = StrSort & "Subgroup_Val_Location ASC"
                    Case "Age".ToLower
                        StrSort = StrSort & "Subgroup_Val_Age ASC"
                    Case "Others".ToLower
                        StrSort = StrSort & "Subgroup_Val_Others ASC"
                End Select
            End If
        Next liCol
        ' Example: row tags AreaName then TimePeriod give "Area_Name ASC, Timeperiod ASC".
        DV.Sort = StrSort

        '' Generate the data from DV

        Dim tb As New tables
        tb.ColumnFields = msAvlCols
        tb.RowFields = msAvlRows

        ' lLastCol is the row-field count minus one. For example, msAvlRows "Area,Time" gives 1,
        ' so value columns begin at column lLastCol+2 = 3.
        lLastCol = UBound(Split(msAvlRows, ","))

        Dim DV1 As DataView
        DV1 = tb.GenerateSeriesData(DV, False)

        moStatusBar.progressBar1.Value = 2
        ' The sort is cleared before the array is built.
        DV1.Sort = ""

        ' After this call, liWorkSourceRows and lFirstRow are used as the row count and the last
        ' column of the block written to the sheet.
        aoSources = tb.MakeArrayUsingDataView(DV1, liWorkSourceRows, lFirstRow)
        moStatusBar.progressBar1.Value = 3
        ''  Fill First Sheet 'Table' with the Series Data

        moStatusBar.progressBar.Value = 82
        objDataSheet = mxlBook.Sheets("Table")
        ' The block starts at row 4; values read back below start one row lower, at row 5.
        objDataSheet.Range(objDataSheet.Cells(4, 1), objDataSheet.Cells(liWorkSourceRows + 4, lFirstRow)).Value = aoSources

        objDataSheet.Range(objDataSheet.Cells(5, lLastCol + 2), objDataSheet.Cells(liWorkSourceRows + 5, lFirstRow)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        'Since Footnote is appended to string sentence and of type text
        'and if first value in the columm is number and second is 
        'Text(sentence both footnote and original comment) there is some bug in the 
        'Excel object Model .Woraround is to set the Range Alignment

        aData = objDataSheet.Range(objDataSheet.Cells(5, lLastCol + 2), objDataSheet.Cells(liWorkSourceRows + 5, lFirstRow)).Value
        ReDim aoData(aData.GetUpperBound(0), aData.GetUpperBound(1) - 1)
        SetLocalProgressbar(moStatusBar.progressBar1, 0, aData.GetUpperBound(1) + aData.GetUpperBound(0))
        ' The loops cover every row and column of the read-back block except the last of each, and
        ' their exit values are reused below as extents.
        For liCol = 0 To aData.GetUpperBound(1) - 1
            For liRow = 0 To aData.GetUpperBound(0) - 1
                If (chkFootnotes.Checked = True) Then

                    ' In footnote mode each cell holds "value" & delimiter & "id". For example,
                    ' "12.5" with id 7 gets footnote number Sno for id 7 attached, and the cell
                    ' becomes 12.5.
                    strSplit = Split(aData(liRow + 1, liCol + 1), FOOTNOTES_DELIMITER)
                    ' First save footnotes

                    If strSplit.Length = 2 AndAlso strSplit(strSplit.Length - 1) <> -1 Then
                        AddFootnotes(5 + liRow, lLastCol + 2 + liCol, tblFootnotes.Select("Footnote_Nid = '" & strSplit(1) & "'")(0)("Sno"))
                    End If

                    ' Non-numeric values and zeros both become blank cells; every other value is
                    ' written as a Double.
                    If Not IsNumeric(strSplit(0)) Then
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = ""
                    ElseIf strSplit(0) <> 0 Then
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = CDbl(strSplit(0))
                    Else
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = ""
                    End If
                Else
                    ' Without footnotes, the same rule applies to the raw cell value.
                    If Not IsNumeric(aData(liRow + 1, liCol + 1)) Then
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = ""
                    ElseIf CDbl(aData(liRow + 1, liCol + 1)) <> 0 Then
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = CDbl(aData(liRow + 1, liCol + 1))
                    Else
                        objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol) = ""
                    End If
                End If
            Next liRow
            moStatusBar.progressBar1.Value = liCol + liRow
        Next liCol

        moStatusBar.progressBar.Value = 85
        ' After the For loops, liRow and liCol hold their upper bounds plus one, so the selection
        ' covers the whole value block.
        objDataSheet.Range(objDataSheet.Cells(4, 1), objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol)).Select()

        SetLocalProgressbar(moStatusBar.progressBar1, 1, lFirstRow)
        If chkSort.Checked = True Then

            ' Apply Sort criteria to Sheet Table
            Dim objDataRange As Object
            ' The sort range starts at row 5, below the header row, and its key is the first value
            ' column.
            objDataRange = objDataSheet.Range(objDataSheet.Cells(5, 1), objDataSheet.Cells(5 + liRow, lLastCol + 2 + liCol))
            Dim objRange As Object 'Excel.Range

            objRange = objDataSheet.Range(objDataSheet.Cells(5, lLastCol + 2), objDataSheet.Cells(5 + liRow, lLastCol + 2))

            If mbSortOrderAsc Then
                objDataRange.Sort( _
               Key1:=objRange, Order1:=Excel.XlSortOrder.xlAscending, _
               Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
               Orientation:=Excel.Constants.xlTopToBottom)
            Else : objDataRange.Sort( _
            Key1:=objRange, Order1:=Excel.XlSortOrder.xlDescending, _
            Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
            Orientation:=Excel.Constants.xlTopToBottom)
            End If

        End If

        ' Columns from lstRows.Items.Count+1 through lFirstRow, including the header row 4, are
        ' reordered from left to right in ascending order.
        Dim theSortOrder1 As Object = objDataSheet.Range(objDataSheet.Cells(4, lstRows.Items.Count + 1), objDataSheet.Cells(liWorkSourceRows + 4, lFirstRow))
        theSortOrder1.Sort( _
           Key1:=theSortOrder1, Order1:=Excel.XlSortOrder.xlAscending, _
           Header:=Excel.XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, _
           Orientation:=Excel.Constants.xlLeftToRight)


        With objDataSheet
            ' Title and subtitle text and fonts are copied from the form's text boxes into cells
            ' A1 and A2.
            .Cells(1, 1).Font.Name = txtTitle.Font.Name
            .Cells(1, 1).Font.FontStyle = txtTitle.Font.Style
            .Cells(1, 1).Font.Size = txtTitle.Font.Size
            .Cells(1, 1) = txtTitle.Text

            .Cells(2, 1).Font.Name = txtSubTitle.Font.Name
            .Cells(2, 1).Font.FontStyle = txtSubTitle.Font.Style
            .Cells(2, 1).Font.Size = txtSubTitle.Font.Size
            .Cells(2, 1) = txtSubTitle.Text
        End With

        moStatusBar.progressBar.Value = 90

        ' Only columns 2 through lLastCol are auto-fitted here.
        For liCol = 2 To lLastCol ' number of index fields plus  indicator ,value ,note,unit,source 
            objDataSheet.Columns(liCol).EntireColumn.AutoFit()
        Next

        ReDim asSourcesFinal(0, 0)
        ' The second call also resets liWorkSourceRows, which then sizes the appended block and
        ' the returned count.
        GetDistinctSources(asSourcesFinal, liWorkSourceRows, False)

        With mxlBook.Sheets(1)
            ' The final source list is placed two rows below the row count reported by UsedRange
            ' on the first sheet, three columns wide.
            .Range(.Cells(.UsedRange.Rows.Count + 2, 1), .Cells(.UsedRange.Rows.Count + liWorkSourceRows + 2, 3)).Value = asSourcesFinal
        End With

        ' The caller receives the final distinct-source row count plus one.
        iSourceRows = liWorkSourceRows + 1
        mbRegenrateGraph = False
        asStringArray = Nothing
        asSourcesList = Nothing
        aoSources = Nothing
        objDataSheet = Nothing
        AlXMLDoc = Nothing
        DV = Nothing

    End Sub

End Class
