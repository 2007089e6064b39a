' Reshapes a flat DataView into new tables whose value columns follow the order the user set in
' lstColVal and whose rows can follow a user-set row order. GetColsOrdereDv and
' GetColumnHeaderFixed each copy the leading row-header columns, add one value column per
' lstColVal item named from its subitems, and then move each source cell into the column whose
' lstColVal Tag matches the source column name. GetRowsOrderDV builds the same header and fills
' rows through UpdateRowOrderedTable, one call per combination of row values. GetNextFieldString
' supplies the next row field to GetRowsOrderDV, walking lstRowSel in order. Each builder shows
' any error through ShowErrorMessage and then returns Nothing.
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Xml

Partial Public Class frmTable1
    Inherits RTLForm
#Region "Variables and Constants"
#End Region

#Region "Controls"
#End Region

#Region "Data Processing Support Methods"
    ''' <summary>
    ''' Returns a view on a new table that has the leading row columns followed by one column per
    ''' lstColVal item, in lstColVal order. iRowNum is the number of leading row columns. When
    ''' chkICArrang is checked and lstClassiVal has items, there is one extra leading column, so the
    ''' value columns start at iRowNum + 1 instead of iRowNum.
    ''' </summary>
    Private Function GetColsOrdereDv(ByRef _DVNoOrder As DataView, ByVal iRowNum As Integer, Optional ByVal bColumnFixed As Boolean = False) As DataView
        Try
            Dim i As Integer = 0
            Dim j As Integer = 2
            Dim iRows, iCols As Integer
            iRows = _DVNoOrder.Table.Rows.Count
            iCols = _DVNoOrder.Table.Columns.Count
            Dim RowSelected As Boolean = False
            Dim sCombinationColumnName As String = ""
            Dim dtTempTable As New DataTable
            ' With bColumnFixed the source column names are reused unchanged. Otherwise the value
            ' column names are rebuilt from lstColVal, and the header text follows the user's
            ' order instead of the source order.
            If bColumnFixed = False Then
                'Add all Row Columns
                For i = 0 To iCols - 1
                    Dim sName As String = _DVNoOrder.Table.Columns(i).ColumnName
                    If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                        If i <= iRowNum Then
                            dtTempTable.Columns.Add(sName)
                        End If
                    Else
                        If i < iRowNum Then
                            dtTempTable.Columns.Add(sName)
                        End If
                    End If
                Next
                'Add combination fields as per order
                For i = 0 To lstColVal.Items.Count - 1
                    sCombinationColumnName = ""
                    RowSelected = False
                    Dim _LVItem As New ListViewItem
                    _LVItem = lstColVal.Items(i)
                    For j = 0 To lstColumns.Items.Count - 1
                        ' With icons shown, each part of the name takes the _code_id suffix from a
                        ' matching source column. The k loop scans as many source value columns as
                        ' lstColVal has items. When several columns contain the text, the last one
                        ' found wins.
                        If mbShowIcons Then
                            Dim sRowName As String = ""
                            For k As Integer = 0 To lstColVal.Items.Count - 1
                                If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                                    If _DVNoOrder.Table.Columns(iRowNum + 1 + k).ColumnName.Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then
                                        sRowName = _DVNoOrder.Table.Columns(iRowNum + 1 + k).ColumnName
                                    End If
                                Else
                                    If _DVNoOrder.Table.Columns(iRowNum + k).ColumnName.Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then
                                        sRowName = _DVNoOrder.Table.Columns(iRowNum + k).ColumnName
                                    End If
                                End If
                            Next
                            ' Parts are split on real commas only. A comma inside a value is
                            ' stored as &#44;, so that value stays in one part and is decoded only
                            ' for the Contains test.
                            Dim _RowNames() As String = sRowName.Split(New Char() {","c})
                            Dim _VarName() As String
                            Dim sModifiedName As String = ""
                            ' The length check is needed because the matched source name may have
                            ' fewer comma parts than lstColumns has items. Part j must also
                            ' contain the subitem text itself, or the plain text is used.
                            If (_RowNames.Length - 1) >= j AndAlso _RowNames(j).Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then

                                _VarName = _RowNames(j).Split(New Char() {"_"c})

                                ' A part with fewer than three underscore pieces carries no
                                ' suffix, so the bare subitem text is used. Otherwise the last two
                                ' pieces are appended, for example subitem "A" with part "A_sc_7"
                                ' gives "A_sc_7".
                                If _VarName.Length < 3 Then
                                    sModifiedName = _LVItem.SubItems(j).Text
                                Else
                                    Dim _VarValue As String = _VarName(_VarName.Length - 2)
                                    Dim _Varid As String = _VarName(_VarName.Length - 1)
                                    ' An empty subitem whose code piece is one of the six listed
                                    ' codes gives an empty segment instead of a bare "_code_id"
                                    ' segment, so that name part is left blank between the
                                    ' separators.
                                    If _LVItem.SubItems(j).Text = "" AndAlso (_VarValue.ToLower = "sc" OrElse _VarValue.ToLower = "gl" OrElse _VarValue.ToLower = "it" OrElse _VarValue.ToLower = "th" OrElse _VarValue.ToLower = "sr" OrElse _VarValue.ToLower = "cv") Then
                                        sModifiedName = ""
                                    Else
                                        sModifiedName = _LVItem.SubItems(j).Text & "_" & _VarValue & "_" & _Varid
                                    End If
                                End If
                            Else
                                sModifiedName = _LVItem.SubItems(j).Text
                            End If
                            ' Segments are joined with "~#~". With two lstColumns items and
                            ' segments "A_sc_7" and "B_gl_9", the column name is
                            ' "A_sc_7~#~B_gl_9".
                            If sCombinationColumnName.Length > 0 Then
                                sCombinationColumnName &= "~#~" & sModifiedName
                            Else
                                sCombinationColumnName = sModifiedName
                            End If
                        Else
                            If sCombinationColumnName.Length > 0 Then
                                sCombinationColumnName &= "~#~" & _LVItem.SubItems(j).Text
                            Else
                                sCombinationColumnName = _LVItem.SubItems(j).Text
                            End If
                        End If
                    Next
                    ' Columns.Add throws on a duplicate name. The Catch then adds a column with a
                    ' default name, so the table keeps one value column per lstColVal item.
                    Try
                        dtTempTable.Columns.Add(sCombinationColumnName)
                    Catch ex As Exception
                        dtTempTable.Columns.Add().Caption = sCombinationColumnName
                    End Try
                Next
            Else
                ' iDVRowCount is a form-level field that is set only in this branch. Every source
                ' column is copied by name, so the row loop below writes leading cells to the same
                ' positions.
                iDVRowCount = _DVNoOrder.Table.Rows.Count
                For i = 0 To _DVNoOrder.Table.Columns.Count - 1
                    Dim strCoumnname As String = _DVNoOrder.Table.Columns(i).ColumnName
                    dtTempTable.Columns.Add(strCoumnname)
                Next
            End If
            ' Every source row produces exactly one output row. Cells whose source column matches
            ' no lstColVal Tag stay DBNull.
            For Each _DataRow As DataRow In _DVNoOrder.Table.Rows
                Dim NewRow As DataRow = dtTempTable.NewRow
                Dim bValidRow As Boolean = True
                Dim count As Integer = 0
                For i = 0 To iCols - 1
                    ' This test repeats the header rule above, so leading cells are copied by
                    ' position into the same leading columns that were added.
                    If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                        If i <= iRowNum Then
                            NewRow(i) = _DataRow(i)
                        Else
                            For j = 0 To lstColVal.Items.Count - 1
                                Dim colname As String = ""
                                colname = _DVNoOrder.Table.Columns(i).ColumnName

                                If mbShowIcons Then
                                    ' With icons shown, the source name is reduced before
                                    ' matching. Each comma part whose first underscore piece is MD
                                    ' or CLS (in any case) is kept whole, and any other part is
                                    ' cut down to its last piece. For example, "md_x,foo_bar_12"
                                    ' becomes "md_x,12".
                                    Dim _Columns() As String = colname.Split(New Char() {","c})
                                    colname = ""
                                    For k = 0 To _Columns.Length - 1
                                        Dim _VarName() As String = _Columns(k).Split(New Char() {"_"c})
                                        If colname.Length > 0 Then
                                            colname &= ","
                                        End If
                                        If _VarName(0).ToUpper = "MD" Or _VarName(0).ToUpper = "CLS" Then
                                            colname &= _Columns(k)
                                        Else
                                            colname &= _VarName(_VarName.Length - 1)
                                        End If
                                    Next
                                End If

                                ' Commas become underscores, so "md_x,12" is compared as "md_x_12"
                                ' against the item's Tag in lower case. On a match the cell goes
                                ' to the value column for item j, offset by the extra leading
                                ' column.
                                If Replace(colname, ",", "_") = lstColVal.Items(j).Tag.ToLower Then
                                    NewRow(iRowNum + 1 + j) = _DataRow(i)
                                End If
                            Next
                        End If
                    Else
                        If i < iRowNum Then
                            NewRow(i) = _DataRow(i)
                        Else
                            For j = 0 To lstColVal.Items.Count - 1
                                Dim colname As String = ""
                                colname = _DVNoOrder.Table.Columns(i).ColumnName

                                If mbShowIcons Then
                                    Dim _Columns() As String = colname.Split(New Char() {","c})
                                    colname = ""
                                    For k = 0 To _Columns.Length - 1
                                        Dim _VarName() As String = _Columns(k).Split(New Char() {"_"c})
                                        If colname.Length > 0 Then
                                            colname &= ","
                                        End If
                                        If _VarName(0).ToUpper = "MD" Or _VarName(0).ToUpper = "CLS" Then
                                            colname &= _Columns(k)
                                        Else
                                            colname &= _VarName(_VarName.Length - 1)
                                        End If
                                    Next
                                End If

                                ' The same match as the other branch, but without the extra
                                ' leading column, so item j's column is at iRowNum + j.
                                If Replace(colname, ",", "_") = lstColVal.Items(j).Tag.ToString.ToLower Then
                                    NewRow(iRowNum + j) = _DataRow(i)
                                End If
                            Next
                        End If
                    End If
                Next
                ' The row is added only after all its cells are set. This keeps one pass per
                ' source row.
                dtTempTable.Rows.Add(NewRow)

            Next

            Return dtTempTable.DefaultView
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Builds the same leading and lstColVal-ordered columns as GetColsOrdereDv, without the icon
    ''' suffix logic. It fills rows only when row arrangement is on. The rows are then added group
    ''' by group through UpdateRowOrderedTable, following the row values stored in dtRowValArrang.
    ''' </summary>
    Private Function GetRowsOrderDV(ByRef _DVNoOrder As DataView, ByVal iRowNum As Integer) As DataView
        Try
            Dim i As Integer = 0
            Dim j As Integer = 2
            Dim iRows, iCols As Integer
            iRows = _DVNoOrder.Table.Rows.Count
            iCols = _DVNoOrder.Table.Columns.Count
            Dim RowSelected As Boolean = False
            Dim sCombinationColumnName As String = ""
            Dim dtTempTable As New DataTable

            Dim sColWhere As String = ""
            Dim Row1 As String = ""
            Dim Row2 As String = ""
            Dim Row3 As String = ""
            Dim Row4 As String = ""
            Dim Row5 As String = ""
            Dim iNodeId As String = ""
            Dim iNodeId1 As String = ""
            Dim sFieldNode As String

            Dim FMPXMLImport As XmlDocument
            ' The language document turns each row field id into the column name used in the
            ' filter expressions below, through GetLngStringValue.
            FMPXMLImport = GetLanguageFile()

            'Add all Row Columns
            For i = 0 To iCols - 1
                Dim sName As String = _DVNoOrder.Table.Columns(i).ColumnName
                If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                    If i <= iRowNum Then
                        dtTempTable.Columns.Add(sName)
                    End If
                Else
                    If i < iRowNum Then
                        dtTempTable.Columns.Add(sName)
                    End If
                End If
            Next

            'Add combination fields as per order
            For i = 0 To lstColVal.Items.Count - 1
                sCombinationColumnName = ""
                RowSelected = False
                Dim _LVItem As New ListViewItem
                _LVItem = lstColVal.Items(i)
                For j = 0 To lstColumns.Items.Count - 1
                    If sCombinationColumnName.Length > 0 Then
                        sCombinationColumnName &= "~#~" & _LVItem.SubItems(j).Text
                    Else
                        sCombinationColumnName = _LVItem.SubItems(j).Text
                    End If
                Next
                ' There is no duplicate-name guard here. A repeated combination name throws, the
                ' outer Catch shows the error, and the method returns Nothing.
                dtTempTable.Columns.Add(sCombinationColumnName)
            Next
            '******* Code for Rows arrangement 
            If chkRowArrang.Checked Then
                Dim iLevel1, iLevel2, iLevel3, iLevel4, iLevel5 As String

                iLevel1 = ""
                iLevel2 = ""
                iLevel3 = ""
                iLevel4 = ""
                iLevel5 = ""

                If dtRowValArrang.Rows.Count > 0 Then

                    ' Passing an empty id asks GetNextFieldString for the first lstRowSel field
                    ' that has any rows in dtRowValArrang. An empty result means no level applies
                    ' and nothing is added.
                    sFieldNode = GetNextFieldString(iNodeId1)

                    If sFieldNode.Length > 0 Then
                        iLevel1 = sFieldNode
                        ' Each dtRowValArrang row for this field gives one value, taken from its
                        ' second column. The loops run in the table's row order, so that order
                        ' sets the order of the output groups.
                        For Each _row As DataRow In dtRowValArrang.Select("RowN = '" & iLevel1 & "'")
                            ' Single quotes in the value are doubled. This keeps the value a
                            ' single string literal in the DataView filter expression passed to
                            ' UpdateRowOrderedTable.
                            Row1 = "[" & GetLngStringValue(FMPXMLImport, iLevel1) & "] = '" & _row(1).ToString.Replace("'", "''") & "'"

                            sFieldNode = GetNextFieldString(iLevel1)

                            If Len(sFieldNode) > 0 Then
                                iLevel2 = sFieldNode

                                For Each _row2 As DataRow In dtRowValArrang.Select("RowN = '" & iLevel2 & "'")
                                    Row2 = "[" & GetLngStringValue(FMPXMLImport, iLevel2) & "] = '" & _row2(1).ToString.Replace("'", "''") & "'"
                                    ' Each level ANDs its test onto the parent's filter. With
                                    ' fields r1 and r2, values X and Y for r1 and P for r2, this
                                    ' gives "[n1] = 'X' AND [n2] = 'P'" and then "[n1] = 'Y' AND
                                    ' [n2] = 'P'", so the groups are added X first, then Y.
                                    Row2 = Row1 & " AND " & Row2

                                    sFieldNode = GetNextFieldString(iLevel2)

                                    If Len(sFieldNode) > 0 Then
                                        iLevel3 = sFieldNode

                                        For Each _row3 As DataRow In dtRowValArrang.Select("RowN = '" & iLevel3 & "'")
                                            Row3 = "[" & GetLngStringValue(FMPXMLImport, iLevel3) & "] = '" & _row3(1).ToString.Replace("'", "''") & "'"
                                            Row3 = Row2 & " AND " & Row3

                                            sFieldNode = GetNextFieldString(iLevel3)

                                            If Len(sFieldNode) > 0 Then
                                                iLevel4 = sFieldNode

                                                For Each _row4 As DataRow In dtRowValArrang.Select("RowN = '" & iLevel4 & "'")
                                                    Row4 = "[" & GetLngStringValue(FMPXMLImport, iLevel4) & "] = '" & _row4(1).ToString.Replace("'", "''") & "'"
                                                    Row4 = Row3 & " AND " & Row4

                                                    sFieldNode = GetNextFieldString(iLevel4)

                                                    If Len(sFieldNode) > 0 Then
                                                        iLevel5 = sFieldNode

                                                        ' Nesting stops at five levels. At this depth no
                                                        ' further field is looked up, so at most five
                                                        ' lstRowSel fields take part in the ordering.
                                                        For Each _row5 As DataRow In dtRowValArrang.Select("RowN = '" & iLevel5 & "'")
                                                            Row5 = "[" & GetLngStringValue(FMPXMLImport, iLevel5) & "] = '" & _row5(1).ToString.Replace("'", "''") & "'"
                                                            Row5 = Row4 & " AND " & Row5

                                                            UpdateRowOrderedTable(dtTempTable, _DVNoOrder, Row5)

                                                        Next  '_row5 For Next

                                                    Else
                                                        ' UpdateRowOrderedTable is called only at the
                                                        ' deepest level that has a following field. Each
                                                        ' full combination of values therefore adds its
                                                        ' matching rows once.
                                                        UpdateRowOrderedTable(dtTempTable, _DVNoOrder, Row4)
                                                    End If


                                                Next  '_row4 For Next
                                            Else
                                                UpdateRowOrderedTable(dtTempTable, _DVNoOrder, Row3)
                                            End If

                                        Next '_row3 For Next

                                    Else
                                        UpdateRowOrderedTable(dtTempTable, _DVNoOrder, Row2)
                                    End If

                                Next '_row2 For Next
                            Else
                                ' With a single row field, each value of the first level is passed
                                ' on by itself.
                                UpdateRowOrderedTable(dtTempTable, _DVNoOrder, Row1)
                            End If  '    Len(sFieldNode) > 0 
                        Next '_row  first for next
                    End If
                End If


            End If
            Return dtTempTable.DefaultView
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Works like the non-fixed path of GetColsOrdereDv, but the number of leading columns comes
    ''' from lstRows rather than a parameter, and lstColVal items with the same generated name share
    ''' one column instead of getting separate ones.
    ''' </summary>
    Private Function GetColumnHeaderFixed(ByRef _DVNoOrder As DataView) As DataView
        Try
            Dim i As Integer = 0
            Dim j As Integer = 2
            Dim iRows, iCols, iRowFixed As Integer
            iRows = _DVNoOrder.Table.Rows.Count
            iCols = _DVNoOrder.Table.Columns.Count
            ' iRowFixed plays the part of iRowNum, so this count must match the leading columns
            ' present in the source table.
            iRowFixed = lstRows.Items.Count
            Dim RowSelected As Boolean = False
            Dim sCombinationColumnName As String = ""
            Dim dtTempTable As New DataTable
            ' aColIndex maps each lstColVal position to its output column index. That index can
            ' differ from the item's position once duplicate names are merged. With no lstColVal
            ' items the array is empty.
            Dim aColIndex(lstColVal.Items.Count - 1) As Integer

            'Add all Row Columns
            For i = 0 To iCols - 1
                Dim sName As String = _DVNoOrder.Table.Columns(i).ColumnName
                If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                    If i <= iRowFixed Then
                        dtTempTable.Columns.Add(sName)
                    End If
                Else
                    If i < iRowFixed Then
                        dtTempTable.Columns.Add(sName)
                    End If
                End If
            Next
            'Add combination fields as per order
            For i = 0 To lstColVal.Items.Count - 1
                sCombinationColumnName = ""
                RowSelected = False
                Dim _LVItem As New ListViewItem
                _LVItem = lstColVal.Items(i)
                For j = 0 To lstColumns.Items.Count - 1
                    If mbShowIcons Then
                        Dim sRowName As String = ""
                        For k As Integer = 0 To lstColVal.Items.Count - 1
                            If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                                If _DVNoOrder.Table.Columns(iRowFixed + 1 + k).ColumnName.Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then
                                    sRowName = _DVNoOrder.Table.Columns(iRowFixed + 1 + k).ColumnName
                                End If
                            Else
                                If _DVNoOrder.Table.Columns(iRowFixed + k).ColumnName.Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then
                                    sRowName = _DVNoOrder.Table.Columns(iRowFixed + k).ColumnName
                                End If
                            End If
                        Next
                        Dim _RowNames() As String = sRowName.Split(New Char() {","c})
                        Dim _VarName() As String
                        Dim sModifiedName As String = ""

                        If j < _RowNames.Length AndAlso _RowNames(j).Replace("&#44;", ",").Contains(_LVItem.SubItems(j).Text) Then
                            _VarName = _RowNames(j).Split(New Char() {"_"c})
                            If _VarName.Length < 3 Then
                                sModifiedName = _LVItem.SubItems(j).Text
                            Else
                                Dim _VarValue As String = _VarName(_VarName.Length - 2)
                                Dim _Varid As String = _VarName(_VarName.Length - 1)
                                ' Unlike GetColsOrdereDv, this branch has no empty-text rule for
                                ' the listed codes, so an empty subitem still gets its "_code_id"
                                ' suffix.
                                sModifiedName = _LVItem.SubItems(j).Text & "_" & _VarValue & "_" & _Varid
                            End If

                        Else
                            sModifiedName = _LVItem.SubItems(j).Text
                        End If

                        If sCombinationColumnName.Length > 0 Then
                            sCombinationColumnName &= "~#~" & sModifiedName
                        Else
                            sCombinationColumnName = sModifiedName
                        End If
                    Else
                        If sCombinationColumnName.Length > 0 Then
                            sCombinationColumnName &= "~#~" & _LVItem.SubItems(j).Text
                        Else
                            sCombinationColumnName = _LVItem.SubItems(j).Text
                        End If
                    End If
                Next
                '' If column already exist I do not add it 
                If Not dtTempTable.Columns.Contains(sCombinationColumnName) Then
                    dtTempTable.Columns.Add(sCombinationColumnName)
                End If
                ' IndexOf returns the existing column when the name was already present. Two
                ' lstColVal items with equal names therefore write into one column.
                aColIndex(i) = dtTempTable.Columns.IndexOf(sCombinationColumnName)

            Next

            For Each _DataRow As DataRow In _DVNoOrder.Table.Rows
                Dim NewRow As DataRow = dtTempTable.NewRow

                'Add all Row Columns
                For i = 0 To iCols - 1


                    If chkICArrang.Checked And lstClassiVal.Items.Count > 0 Then
                        If i <= iRowFixed Then
                            NewRow(i) = _DataRow(i)
                        Else
                            For j = 0 To lstColVal.Items.Count - 1
                                Dim colname As String = ""
                                colname = _DVNoOrder.Table.Columns(i).ColumnName

                                If mbShowIcons Then
                                    Dim _Columns() As String = colname.Split(New Char() {","c})
                                    colname = ""
                                    For k = 0 To _Columns.Length - 1
                                        Dim _VarName() As String = _Columns(k).Split(New Char() {"_"c})
                                        If colname.Length > 0 Then
                                            colname &= ","
                                        End If
                                        If _VarName(0).ToUpper = "MD" Or _VarName(0).ToUpper = "CLS" Then
                                            colname &= _Columns(k)
                                        Else
                                            colname &= _VarName(_VarName.Length - 1)
                                        End If
                                    Next
                                End If

                                ' Here the Tag is compared as it is, without lower-casing. Writing
                                ' through aColIndex means that when two matches land in a shared
                                ' column within one row, the later source column overwrites the
                                ' earlier value.
                                If Replace(colname, ",", "_") = lstColVal.Items(j).Tag Then
                                    NewRow(aColIndex(j)) = _DataRow(i)
                                End If
                            Next
                        End If
                    Else
                        If i < iRowFixed Then
                            NewRow(i) = _DataRow(i)
                        Else
                            For j = 0 To lstColVal.Items.Count - 1
                                Dim colname As String = ""
                                colname = _DVNoOrder.Table.Columns(i).ColumnName

                                If mbShowIcons Then
                                    Dim _Columns() As String = colname.Split(New Char() {","c})
                                    colname = ""
                                    For k = 0 To _Columns.Length - 1
                                        Dim _VarName() As String = _Columns(k).Split(New Char() {"_"c})
                                        If colname.Length > 0 Then
                                            colname &= ","
                                        End If
                                        ' As in the other branch, MD and CLS parts are kept
                                        ' whole.
                                        If _VarName(0).ToUpper = "MD" Or _VarName(0).ToUpper = "CLS" Then
                                            colname &= _Columns(k)
                                        Else
                                            colname &= _VarName(_VarName.Length - 1)
                                        End If
                                    Next
                                End If

                                If Replace(colname, ",", "_") = lstColVal.Items(j).Tag Then
                                    ' The same column mapping as the classification branch,
                                    ' applied when there is no extra leading column.
                                    NewRow(aColIndex(j)) = _DataRow(i)
                                End If
                            Next
                        End If
                    End If

                Next

                ' One output row is added per source row, with unmatched value cells left DBNull.
                dtTempTable.Rows.Add(NewRow)

            Next

            ' On failure the Catch shows the error and the function returns Nothing, so callers
            ' receive no view.
            Return dtTempTable.DefaultView
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the Tag of the next lstRowSel item after sField that has at least one row in
    ''' dtRowValArrang. Items with no rows are skipped. It returns an empty string when sField is
    ''' not among the tags or when no later item qualifies.
    ''' </summary>
    Private Function GetNextFieldString(ByVal sField As String) As String
        Dim bFieldFound As Boolean = False
        Dim i As Integer
        Dim iNodeId As String
        Dim iSelColumn As String = ""
        ' An empty sField starts the search from the first lstRowSel item, which is how
        ' GetRowsOrderDV obtains its first level.
        If sField.Length = 0 Then bFieldFound = True
        ' The loop bound and each Tag both come from lstRowSel.
        For i = 0 To lstRowSel.Items.Count - 1

            iNodeId = lstRowSel.Items(i).Tag
            If bFieldFound = True Then
                ' Only a field that has stored values can form a level. Without this check a level
                ' with no rows would end the chain early, because its loop in GetRowsOrderDV would
                ' never run.
                If dtRowValArrang.Select("RowN = '" & iNodeId & "'").Length > 0 Then
                    iSelColumn = lstRowSel.Items(i).Tag
                    Exit For
                End If
            Else
                ' sField is matched against lstRowSel tags, case-insensitively, and the value
                ' returned also comes from lstRowSel. The chain follows the order of lstRowSel.
                If sField.ToLower = iNodeId.ToLower Then
                    bFieldFound = True
                    Continue For
                End If
            End If

        Next

        ' An empty result tells GetRowsOrderDV that the current level is the last one.
        Return iSelColumn
    End Function
#End Region

End Class
