' Builds the column-value grid of the form. GetColumnsHeader turns the column choices in
' lstColumns into a DataTable with two columns per choice, fills it with the distinct value
' combinations found in goDataView, and writes one lstColVal row per combination. Metadata (MD_)
' and classification (CLS_) columns are resolved through the goMDIndicator, goMDArea, goMDSource
' and goICInfo hashtables. Each display row carries a Tag built from its companion ID values
' joined by underscores. lstClassi_SelectedIndexChanged reloads lstClassiVal with checked entries
' from Indicator_GetTreeNodes for the chosen item, then calls chkICArrang_CheckedChanged to react
' to the new list. Both methods pass any exception to ShowErrorMessage instead of letting it
' escape.
Partial Public Class frmTable1
	Inherits RTLForm

	''' <summary>
	''' To fill Columns Value List View...
	''' </summary>
	''' <remarks></remarks>
    Public Sub GetColumnsHeader()
        Try
            Dim sColNameArray As String()
            Dim nCount As Integer
            Dim aColsInd As New ArrayList
            Dim aColsArea As New ArrayList
            Dim aColsSrc As New ArrayList
            If gbSP2 Then
                sColNameArray = gsDataViewCols.Split(",")
                For nCount = 0 To sColNameArray.Length - 1
                    If sColNameArray(nCount).StartsWith("MD_IND_") Then
                        aColsInd.Add(sColNameArray(nCount))
                    ElseIf sColNameArray(nCount).StartsWith("MD_AREA_") Then
                        aColsArea.Add(sColNameArray(nCount))
                    ElseIf sColNameArray(nCount).StartsWith("MD_SRC_") Then
                        aColsSrc.Add(sColNameArray(nCount))
                    End If

                Next
            End If

            ' With no chosen column the else branch empties the grid and disables the arrangement
            ' check box, so none of the table building below runs on an empty selection.
            If lstColumns.Items.Count > 0 Then

                Dim ix, iy As Integer
                Dim doCols As New DataView
                Dim rowColValue As DataRow
                Dim bInsertRow As Boolean
                Dim orderBy As String
                Dim tblNewCols As DataTable
                Dim sData As String
                Dim it As IDictionaryEnumerator
                Dim listItem As ListViewItem

                Dim dvCols As DataView
                Dim cols As String
                Dim _getColComputationNotation As String

                Dim strWhere As String

                Dim drRow As DataRowView
                Dim lCount As Integer

                Dim dRow As DataRow

                Dim bIsFirst As Boolean
                Dim sMetaDataValue As String = ""
                Dim bIndisFound As Boolean
                Dim bAreaisFound As Boolean
                Dim bSrcisFound As Boolean
                Dim bClsisFound As Boolean

                bInsertRow = False

                ' Headers are rebuilt from scratch on every call, one per lstColumns item and in
                ' the same order, so header i lines up with the i-th display column pair in
                ' tblNewCols.
                lstColVal.Columns.Clear()
                For ix = 0 To lstColumns.Items.Count - 1
                    cols = lstColumns.Items(ix).Text

                    ' Each header gets an equal share of 95% of the panel width; for example a
                    ' 400-pixel panel with four chosen columns gives CInt(400 * 0.95 / 4) = 95
                    ' pixels per column.
                    lstColVal.Columns.Add(cols, CInt(pnlIndiClassi.Width * 0.95 / lstColumns.Items.Count), HorizontalAlignment.Left)
                Next

                ' tblNewCols always receives exactly two columns per chosen item: a display column
                ' at an even index, then its companion at the next odd index. The rendering loop
                ' below relies on this pairing.
                tblNewCols = New DataTable
                orderBy = ""

                With tblNewCols
                    ' Add Columns for the new table to be created.
                    For ix = 0 To lstColumns.Items.Count - 1
                        ' The Tag, not the Text, picks the source column names.
                        ' _getColComputationNotation is the display column read from goDataView
                        ' and sData is its ID column; for example Indicator maps to Indicator_Name
                        ' and Indicator_Nid. Tags starting with MD_ or CLS_ do not use these two
                        ' values.
                        Select Case lstColumns.Items(ix).Tag.ToString.ToLower
                            Case "Indicator".ToLower
                                _getColComputationNotation = "Indicator_Name"
                                sData = "Indicator_Nid"
                            Case "Unit".ToLower
                                _getColComputationNotation = "Unit_Name"
                                sData = "Unit_Nid"
                            Case "SubGroup".ToLower
                                _getColComputationNotation = "Subgroup_Val"
                                sData = "Subgroup_Val_Nid"
                            Case "Source".ToLower
                                _getColComputationNotation = "IC_Name"
                                sData = "IC_Nid"
                            Case "TimePeriod".ToLower
                                _getColComputationNotation = "TimePeriod"
                                sData = "TimePeriod_Nid"
                            Case "AreaName".ToLower
                                _getColComputationNotation = "Area_Name"
                                sData = "Area_Nid"
                            Case "AreaID".ToLower
                                _getColComputationNotation = "Area_ID"
                                sData = "Area_Nid"
                            Case "Age".ToLower
                                _getColComputationNotation = "Subgroup_Age"
                                sData = "Subgroup_Val_Age"
                            Case "Sex".ToLower
                                _getColComputationNotation = "Subgroup_Sex"
                                sData = "Subgroup_Val_Sex"
                            Case "Location".ToLower
                                _getColComputationNotation = "Subgroup_Location"
                                sData = "Subgroup_Val_Location"
                            Case "Others".ToLower
                                _getColComputationNotation = "Subgroup_Others"
                                sData = "Subgroup_Val_Others"
                        End Select
                        ' Metadata columns have no source column in goDataView. Their pair is the
                        ' tag itself plus a tag_ placeholder, and their values are looked up later
                        ' from the metadata hashtables.
                        If lstColumns.Items(ix).Tag.ToString.ToUpper.StartsWith("MD_") Then
                            .Columns.Add(lstColumns.Items(ix).Tag)
                            .Columns.Add(lstColumns.Items(ix).Tag & "_")
                        ElseIf lstColumns.Items(ix).Tag.ToString.ToUpper.StartsWith("CLS_") Then
                            .Columns.Add(lstColumns.Items(ix).Tag)
                            If (.Columns.Contains("IUSNId")) Then
                                .Columns.Add(lstColumns.Items(ix).Tag & "_")
                            Else
                                .Columns.Add("IUSNId")
                            End If
                        Else
                            .Columns.Add(_getColComputationNotation)

                            ' AreaName and AreaID both map to Area_Nid. Whichever comes second
                            ' gets Dummy_Column as its companion, which keeps the pair count even,
                            ' and it is left out of the sort order.
                            If Not (.Columns.Contains(sData)) Then

                                .Columns.Add(sData)


                                If orderBy.Length > 0 Then
                                    orderBy = orderBy & ", "
                                End If

                                ' orderBy lists the display columns in choice order; for example,
                                ' choosing Indicator then Unit gives "Indicator_Name ASC,
                                ' Unit_Name ASC".
                                orderBy = orderBy & _getColComputationNotation & " ASC"
                            Else
                                .Columns.Add("Dummy_Column")
                            End If

                        End If
                    Next
                End With


                ' Sort is set on the table's shared default view, so the order persists on
                ' goDataView.DefaultView after this method. Because rows are added in view order,
                ' tblNewCols also comes out sorted.
                dvCols = goDataView.DefaultView
                dvCols.Sort = orderBy
                For Each drRow In dvCols
                    ' For each source row a filter is built over the even (display) columns only.
                    ' Two source rows that differ only in IDs or metadata therefore collapse into
                    ' one tblNewCols row.
                    strWhere = ""

                    For lCount = 0 To tblNewCols.Columns.Count - 1
                        If lCount Mod 2 = 0 Then
                            ' MD_ columns take no part in the filter. A CLS_ column filters on
                            ' IUSNId instead of its own name, and each CLS_ column adds the same
                            ' IUSNId condition again.
                            If (Not tblNewCols.Columns(lCount).ColumnName.ToUpper.StartsWith("MD_")) Then
                                If tblNewCols.Columns(lCount).ColumnName.ToUpper.StartsWith("CLS_") Then
                                    If strWhere.Length > 0 Then
                                        strWhere = strWhere & " AND "
                                    End If
                                    strWhere = strWhere & "IUSNId ='" & RemoveQuotes(drRow("IUSNId").ToString) & "'"
                                Else
                                    If strWhere.Length > 0 Then
                                        strWhere = strWhere & " AND "
                                    End If
                                    ' Each value passes through RemoveQuotes before being wrapped
                                    ' in single quotes, giving a filter such as Indicator_Name='X'
                                    ' AND Unit_Name='Y'.
                                    strWhere = strWhere & tblNewCols.Columns(lCount).ColumnName & "='" & RemoveQuotes(drRow(tblNewCols.Columns(lCount).ColumnName).ToString) & "'"
                                End If
                            End If
                        End If
                    Next

                    ' Only combinations not yet in tblNewCols are added. If there is no non-MD
                    ' display column, the filter stays empty and Select("") returns every row, so
                    ' only the first source row is ever kept.
                    If tblNewCols.Select(strWhere).Length = 0 Then
                        dRow = tblNewCols.NewRow
                        For iy = 0 To tblNewCols.Columns.Count - 1
                            ' Every column that is not MD_, not CLS_ and not Dummy_Column is
                            ' copied from the source row by name, companions such as Indicator_Nid
                            ' and IUSNId included. goDataView must therefore contain each of those
                            ' names, or the resulting exception ends the method.
                            If (Not tblNewCols.Columns(iy).ColumnName.ToUpper.StartsWith("MD_") AndAlso Not tblNewCols.Columns(iy).ColumnName.ToUpper.StartsWith("CLS_") AndAlso tblNewCols.Columns(iy).ColumnName <> "Dummy_Column") Then
                                dRow(tblNewCols.Columns(iy).ColumnName) = drRow(tblNewCols.Columns(iy).ColumnName).ToString
                            End If
                        Next

                        tblNewCols.Rows.Add(dRow)
                        dRow = Nothing
                    End If
                Next
                tblNewCols.AcceptChanges()

                lstColVal.Items.Clear()

                ' Each tblNewCols row becomes one lstColVal item. The first display column
                ' supplies the item text, and later display columns become subitems in header
                ' order.
                For Each rowColValue In tblNewCols.Rows
                    bInsertRow = False
                    ' Only even indexes are visited, because ix is advanced once more at the
                    ' bottom of the loop body. So ix always points at a display column and ix + 1
                    ' at its companion.
                    For ix = 0 To tblNewCols.Columns.Count - 1
                        ' bInsertRow stays False only until the first column has created the
                        ' ListViewItem; from then on every column appends to that same item.
                        If (bInsertRow = False) Then


                            If ix Mod 2 = 0 Then ' This check is required as for every name column there is an ID column(Indicator name and indicator nid)
                                If tblNewCols.Columns(ix).ColumnName.ToUpper.StartsWith("MD_") Then
                                    If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_IND") Then


                                        ' The indicator metadata is keyed by GetValue of the row's
                                        ' indicator_nid. Each entry is itself a Hashtable of field
                                        ' name to value, which is scanned for a key equal to the
                                        ' column name, ignoring case.
                                        If goMDIndicator.ContainsKey(GetValue(rowColValue("indicator_nid").ToString, False, "_")) Then
                                            it = CType(goMDIndicator(GetValue(rowColValue("indicator_nid").ToString, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                            bIndisFound = False
                                            While it.MoveNext()
                                                If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                    listItem = New ListViewItem
                                                    ' Values longer than 800 characters are cut to their
                                                    ' first 800 characters for display, and the matching
                                                    ' key becomes the item Tag.
                                                    If it.Value.ToString.Length > 800 Then
                                                        listItem = lstColVal.Items.Add(it.Value.ToString.Substring(0, 800))
                                                    Else
                                                        listItem = lstColVal.Items.Add(it.Value)
                                                    End If
                                                    listItem.Tag = CStr((it.Key))
                                                    bIndisFound = True
                                                End If
                                            End While
                                            ' When no field matches, or there is no hashtable
                                            ' entry at all, an empty cell is still added so the
                                            ' columns stay aligned; it is tagged with the
                                            ' upper-cased column name.
                                            If Not bIndisFound Then
                                                listItem = New ListViewItem
                                                listItem = lstColVal.Items.Add("")
                                                listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                            End If
                                        Else
                                            listItem = New ListViewItem
                                            listItem = lstColVal.Items.Add("")
                                            listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If
                                    End If 'Ends here for indicator 

                                    If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_AREA") Then
                                        Dim areaId As String = ""

                                        ' rowColValue.Table is tblNewCols, which holds area_id
                                        ' only when an AreaID column was chosen. Otherwise the id
                                        ' is fetched through Area_GetDistinct from area_nid, and
                                        ' an empty result fails on Rows(0) and lands in the Catch.
                                        If Not rowColValue.Table.Columns.Contains("area_id") Then
                                            areaId = ExecuteMethod("Area_GetDistinct", RemoveQuotes(rowColValue("area_nid").ToString)).Table.Rows(0).Item("area_id").ToString
                                        Else
                                            areaId = rowColValue("area_id").ToString
                                        End If


                                        ' goMDArea is keyed by the area id rather than the nid,
                                        ' which is why the id must be resolved first.
                                        If goMDArea.ContainsKey(GetValue(areaId, False, "_")) Then

                                            it = CType(goMDArea(GetValue(areaId, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                            bAreaisFound = False
                                            While it.MoveNext()
                                                If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                    listItem = New ListViewItem
                                                    If it.Value.ToString.Length > 800 Then
                                                        listItem = lstColVal.Items.Add(it.Value.ToString.Substring(0, 800))
                                                    Else
                                                        listItem = lstColVal.Items.Add(it.Value)
                                                    End If
                                                    listItem.Tag = CStr((it.Key))
                                                    bAreaisFound = True
                                                End If

                                            End While
                                            If Not bAreaisFound Then
                                                listItem = New ListViewItem
                                                listItem = lstColVal.Items.Add("")
                                                listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                            End If
                                        Else
                                            listItem = New ListViewItem
                                            listItem = lstColVal.Items.Add("")
                                            listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If

                                    End If ' Ends here for area 

                                    If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_SRC") Then
                                        ' Source metadata is keyed by the row's ic_nid, the
                                        ' companion column of a Source choice.
                                        If goMDSource.ContainsKey(GetValue(rowColValue("ic_nid").ToString, False, "_")) Then
                                            it = CType(goMDSource(GetValue(rowColValue("ic_nid").ToString, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                            bSrcisFound = False
                                            While it.MoveNext()
                                                If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                    listItem = New ListViewItem
                                                    If it.Value.ToString.Length > 800 Then
                                                        listItem = lstColVal.Items.Add(it.Value.ToString.Substring(0, 800))
                                                    Else
                                                        listItem = lstColVal.Items.Add(it.Value)
                                                    End If
                                                    listItem.Tag = CStr((it.Key))
                                                    bSrcisFound = True
                                                End If
                                            End While
                                            If Not bSrcisFound Then
                                                listItem = New ListViewItem
                                                listItem = lstColVal.Items.Add("")
                                                listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                            End If
                                        Else
                                            listItem = New ListViewItem
                                            listItem = lstColVal.Items.Add("")
                                            listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If
                                    End If 'Ends here for Source 


                                    ' The item now exists, so later columns of this row take the
                                    ' subitem branch.
                                    bInsertRow = True
                                ElseIf tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("CLS_") Then
                                    ' goICInfo is keyed by the integer IUSN id held in the IUSNId
                                    ' companion column; CInt fails on an empty value, and that
                                    ' failure lands in the Catch.
                                    If goICInfo.ContainsKey(CInt(rowColValue("iusnid").ToString)) Then
                                        it = CType(goICInfo(CInt(rowColValue("iusnid").ToString)), System.Collections.Hashtable).GetEnumerator()
                                        bClsisFound = False
                                        While it.MoveNext()
                                            If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                listItem = New ListViewItem
                                                If it.Value.ToString.Length > 800 Then
                                                    listItem = lstColVal.Items.Add(it.Value.ToString.Substring(0, 800))
                                                Else
                                                    listItem = lstColVal.Items.Add(it.Value)
                                                End If
                                                listItem.Tag = CStr((it.Key))
                                                bClsisFound = True
                                            End If
                                        End While
                                        If Not bClsisFound Then
                                            listItem = New ListViewItem
                                            listItem = lstColVal.Items.Add("")
                                            listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If
                                    Else
                                        listItem = New ListViewItem
                                        listItem = lstColVal.Items.Add("")
                                        listItem.Tag = tblNewCols.Columns(ix).ColumnName.ToUpper
                                    End If
                                    bInsertRow = True
                                Else
                                    ' Ordinary columns show their display value and start the Tag
                                    ' with the companion ID value.
                                    listItem = New ListViewItem
                                    listItem = lstColVal.Items.Add(rowColValue(ix).ToString)
                                    listItem.Tag = rowColValue(ix + 1).ToString
                                    bInsertRow = True
                                End If
                            End If
                        Else
                            ' Area columns take their tag part from area_nid rather than ix + 1,
                            ' because the second area column's companion is Dummy_Column, which is
                            ' never filled.
                            If tblNewCols.Columns(ix).ColumnName.ToLower = "area_name" OrElse tblNewCols.Columns(ix).ColumnName.ToLower = "area_id" Then
                                ' Get the vale of Areaid the actual value at hperchy level and also use its nid in tag propert with Indicator as prifix...
                                listItem.SubItems.Add(rowColValue(ix).ToString)
                                listItem.Tag &= "_" & rowColValue("area_nid").ToString
                            ElseIf tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("CLS_") Then
                                If goICInfo.ContainsKey(CInt(rowColValue("iusnid").ToString)) Then
                                    it = CType(goICInfo(CInt(rowColValue("iusnid").ToString)), System.Collections.Hashtable).GetEnumerator()
                                    bClsisFound = False
                                    While it.MoveNext()
                                        If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                            If it.Value.ToString.Length > 800 Then
                                                listItem.SubItems.Add(it.Value.ToString.Substring(0, 800))
                                            Else
                                                listItem.SubItems.Add(it.Value)
                                            End If
                                            ' Each later column appends "_" plus its ID or
                                            ' metadata key. With Indicator, Unit and Source
                                            ' chosen, a row's Tag therefore has three parts, such
                                            ' as 12_5_7, one per chosen column in order.
                                            listItem.Tag &= "_" & it.Key
                                            bClsisFound = True
                                        End If
                                    End While
                                    If Not bClsisFound Then
                                        listItem.SubItems.Add("")
                                        listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                    End If

                                Else
                                    listItem.SubItems.Add("")
                                    listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper

                                End If
                            ElseIf tblNewCols.Columns(ix).ColumnName.ToUpper.StartsWith("MD_") Then
                                ' These are the same lookups as in the first-column branch, but
                                ' the values go into subitems and the keys extend the Tag.
                                ' bIsFirst plays the role that bIndisFound plays there.
                                If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_IND") Then
                                    If goMDIndicator.ContainsKey(GetValue(rowColValue("indicator_nid").ToString, False, "_")) Then
                                        it = CType(goMDIndicator(GetValue(rowColValue("indicator_nid").ToString, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                        bIsFirst = False
                                        While it.MoveNext()
                                            If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                If it.Value.ToString.Length > 800 Then
                                                    listItem.SubItems.Add(it.Value.ToString.Substring(0, 800))
                                                Else
                                                    listItem.SubItems.Add(it.Value)
                                                End If
                                                listItem.Tag &= "_" & it.Key
                                                bIsFirst = True
                                            End If
                                        End While
                                        If Not bIsFirst Then
                                            listItem.SubItems.Add("")
                                            listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If

                                    Else
                                        listItem.SubItems.Add("")
                                        listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                    End If

                                End If

                                ' The three MD checks are independent; the one whose marker the
                                ' column name contains fills the cell.
                                If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_AREA") Then
                                    Dim areaId As String = ""

                                    If Not rowColValue.Table.Columns.Contains("area_id") Then
                                        areaId = ExecuteMethod("Area_GetDistinct", RemoveQuotes(rowColValue("area_nid").ToString)).Table.Rows(0).Item("area_id").ToString
                                    Else
                                        areaId = rowColValue("area_id").ToString
                                    End If

                                    If goMDArea.ContainsKey(GetValue(areaId, False, "_")) Then
                                        it = CType(goMDArea(GetValue(areaId, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                        bAreaisFound = False

                                        While it.MoveNext()
                                            If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                If it.Value.ToString.Length > 800 Then
                                                    listItem.SubItems.Add(it.Value.ToString.Substring(0, 800))
                                                Else
                                                    listItem.SubItems.Add(it.Value)
                                                End If
                                                listItem.Tag &= "_" & it.Key
                                                bAreaisFound = True
                                            End If

                                        End While
                                        If Not bAreaisFound Then
                                            listItem.SubItems.Add("")
                                            listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If
                                    Else
                                        listItem.SubItems.Add("")
                                        listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                    End If
                                End If

                                If tblNewCols.Columns(ix).ColumnName.ToUpper.Contains("MD_SRC") Then
                                    If goMDSource.ContainsKey(GetValue(rowColValue("ic_nid").ToString, False, "_")) Then
                                        it = CType(goMDSource(GetValue(rowColValue("ic_nid").ToString, False, "_")), System.Collections.Hashtable).GetEnumerator()
                                        bSrcisFound = False

                                        While it.MoveNext()
                                            If it.Key.ToString.ToUpper = tblNewCols.Columns(ix).ColumnName.ToUpper Then
                                                If it.Value.ToString.Length > 800 Then
                                                    listItem.SubItems.Add(it.Value.ToString.Substring(0, 800))
                                                Else
                                                    listItem.SubItems.Add(it.Value)
                                                End If
                                                listItem.Tag &= "_" & it.Key
                                                bSrcisFound = True
                                            End If

                                        End While
                                        If Not bSrcisFound Then
                                            listItem.SubItems.Add("")
                                            listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                        End If
                                    Else
                                        listItem.SubItems.Add("")
                                        listItem.Tag &= "_" & tblNewCols.Columns(ix).ColumnName.ToUpper
                                    End If
                                End If

                            Else
                                ' rowColValue(ix + 1) is the companion ID of this display column,
                                ' appended after an underscore.
                                listItem.SubItems.Add(rowColValue(ix).ToString)
                                listItem.Tag &= "_" & rowColValue(ix + 1).ToString
                            End If

                        End If

                        ' Together with the For step this moves ix forward by two, skipping the
                        ' companion column just used.
                        ix = ix + 1
                    Next
                Next
            Else
                ' With no chosen columns the grid is emptied, and column arrangement is switched
                ' off and disabled.
                lstColVal.Items.Clear()
                lstColVal.Columns.Clear()
                chkColArrang.Checked = False
                chkColArrang.Enabled = False
            End If

        Catch ex As System.Exception
            ' Any exception, including a missing source column or a failed lookup, is shown to the
            ' user and the method simply returns.
            ShowErrorMessage(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the classification values when a classification is picked. It stores the item's Tag
    ''' in sClassiSelected, resets the level to 1, and lists every named entry returned by
    ''' Indicator_GetTreeNodes as a checked item.
    ''' </summary>
    Private Sub lstClassi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstClassi.SelectedIndexChanged
        Try


        ' Deselection also raises this event; with nothing selected the method does nothing and
        ' lstClassiVal keeps its old items.
        If lstClassi.SelectedItems.Count > 0 Then
                Dim cnt As Integer
                sClassiSelected = lstClassi.SelectedItems(0).Tag
                txtClassiLevel.Value = 1

                cnt = 0

                lstClassiVal.Items.Clear()
                If lstClassi.SelectedItems(0).Text.Length > 0 Then
                    Dim doTable As New DataView
                    ' The selected item's position in the list, not its Tag, is passed to
                    ' Indicator_GetTreeNodes together with -1.
                    doTable = ExecuteMethod("Indicator_GetTreeNodes", lstClassi.SelectedItems(0).Index, -1)

                    Dim r As DataRow
                    For Each r In doTable.Table.Rows
                        ' Rows with an empty IC_Name are skipped, which is why cnt is kept
                        ' separately as the index of the item just added. For example, rows named
                        ' A, empty and B give items 0 and 1.
                        If r("IC_Name").ToString.Length > 0 Then
                            lstClassiVal.Items.Add(CStr(r("IC_Name"))).Tag = r("IC_NID")
                            lstClassiVal.Items(cnt).Checked = True

                            cnt += 1
                        End If
                    Next
                End If
                ' The handler is called directly with Nothing for sender and event args, so it
                ' reacts to the refreshed list even though no check box changed. This also happens
                ' when the selected item's Text is empty and the list was left empty.
                chkICArrang_CheckedChanged(Nothing, Nothing)
            End If
        Catch ex As System.Exception
            ShowErrorMessage(ex)


        End Try
    End Sub

End Class
