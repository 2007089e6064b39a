' Manages the row-value ordering lists and the row sort-order lists on the table form. Selecting a
' row field fills lstRowVal either from values already arranged in dtRowValArrang or from a
' unique-value query run through ExecuteMethod, and the up/down buttons reorder these lists
' through SortUp and SortDown. Sort fields move from lstRowsSortAvl into lstRowsSortSel. After
' most changes the selected list is written into msSort as comma-separated "Field DIR" pairs, so
' msSort has to be kept in step with lstRowsSortSel. InitiateStepSorting builds the available sort
' list from the row fields, and AdjustSettings then reconciles the selected list with it.
Imports System.Xml
Imports Galtario.Userinterface.Queries.QueryBase

Partial Public Class frmTable1
    Inherits RTLForm

    ''' <summary>
    ''' Rebuilds lstRowVal for the first selected row field and stores that item's Tag in
    ''' sCurrentRow, which the row up/down handlers later pass on. Values with empty text are
    ''' skipped in both branches, and any exception is shown through ShowErrorMessage instead of
    ''' propagating.
    ''' </summary>
    Private Sub lstRowSel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRowSel.SelectedIndexChanged
        Try

            Dim iCount As Integer = 0
            Dim drTemp As DataRowView
            Dim drRow As DataRow
            lstRowVal.Items.Clear()

            If lstRowSel.SelectedItems.Count > 0 Then
                sCurrentRow = lstRowSel.SelectedItems(0).Tag
                Dim dtClassiValues As DataView
                ' A match means this row field's values were already arranged, so the stored order
                ' wins over a freshly fetched list.
                If dtRowValArrang.Select("RowN = '" & sCurrentRow & "'").Length <= 0 Then
                    If lstRowSel.SelectedItems(0).Text.Length > 0 Then
                        dtClassiValues = New DataView()
                        Dim oColType As ColumnType
                        ' The tag is matched case-insensitively. A tag outside these ten leaves
                        ' oColType at its default value of zero.
                        Select Case lstRowSel.SelectedItems(0).Tag.ToUpper
                            Case "AreaID".ToUpper
                                oColType = ColumnType.AreaID
                            Case "Indicator".ToUpper
                                oColType = ColumnType.Indicator
                            Case "AreaName".ToUpper
                                oColType = ColumnType.AreaName
                            Case "TimePeriod".ToUpper
                                oColType = ColumnType.TimePeriod
                            Case "Source".ToUpper
                                oColType = ColumnType.Source
                            Case "Unit".ToUpper
                                oColType = ColumnType.Unit
                            Case "Age".ToUpper
                                oColType = ColumnType.Age
                            Case "Sex".ToUpper
                                oColType = ColumnType.Sex
                            Case "Location".ToUpper
                                oColType = ColumnType.Location
                            Case "Others".ToUpper
                                oColType = ColumnType.Others
                        End Select
                        ' The enum goes to ExecuteMethod as an Integer inside an object array. The
                        ' result is read as a DataView with a "Name" column.
                        dtClassiValues = ExecuteMethod("Table_GetUniqueList", New Object() {CInt(oColType)})
                        ' Sorting by Name ascending sets the starting order before the user
                        ' rearranges anything.
                        dtClassiValues.Sort = "Name ASC"
                        For Each drTemp In dtClassiValues
                            If CStr(drTemp.Item("Name")).Length > 0 Then
                                lstRowVal.Items.Add(drTemp.Item("Name"))
                                iCount = iCount + 1
                            End If
                        Next
                    End If
                Else
                    ' Stored values are listed in the order DataTable.Select returns the matching
                    ' rows.
                    For Each drRow In dtRowValArrang.Select("RowN = '" & sCurrentRow & "'")
                        If CStr(drRow.Item("RowField")).Length > 0 Then
                            lstRowVal.Items.Add(drRow.Item("RowField"))
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub chkRowArrang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRowArrang.CheckedChanged
    End Sub

    Private Sub chkColArrang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkColArrang.CheckedChanged
    End Sub

    Private Sub btnClassiUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclassiup.Click
        SortUp(lstClassiVal)
    End Sub

    Private Sub btnClassiDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClassiDown.Click
        SortDown(lstClassiVal)
    End Sub

    ''' <summary>
    ''' UpdateRowValList runs after the move so that it sees the new order, and it is given
    ''' sCurrentRow, the tag last stored by lstRowSel_SelectedIndexChanged.
    ''' </summary>
    Private Sub btnRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnrowup.Click
        SortUp(lstRowVal)
        UpdateRowValList(sCurrentRow)
    End Sub

    Private Sub btnRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRowDown.Click
        SortDown(lstRowVal)
        UpdateRowValList(sCurrentRow)
    End Sub

    ''' <summary>
    ''' Sorting is cleared before the move because a ListView with Sorting set re-sorts items as
    ''' they are inserted, which would undo the manual move.
    ''' </summary>
    Private Sub btnColUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColUp.Click
        lstColVal.Sorting = SortOrder.None
        SortUp(lstColVal)
    End Sub

    Private Sub btnColDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncoldown.Click
        lstColVal.Sorting = SortOrder.None
        SortDown(lstColVal)
    End Sub

    ''' <summary>
    ''' Enables pnlICLists to match the checkbox. In report mode (gbReport) it stops there, without
    ''' touching lists or msSort. When checked with a classification selected, it moves MD_IND_
    ''' columns and the Indicator field into the rows and adds an Indicator_Name sort.
    ''' </summary>
    Private Sub chkICArrang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkICArrang.CheckedChanged
        Dim i As Integer
        pnlICLists.Enabled = chkICArrang.Checked
        If gbReport Then Exit Sub
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        If chkICArrang.Checked AndAlso lstClassi.SelectedItems.Count > 0 Then

            ' The loop walks backwards because items are removed inside it; walking forwards would
            ' skip the item that follows each removal.
            i = lstColumns.Items.Count - 1
            While i >= 0
                If lstColumns.Items(i).Tag.ToString.ToUpper.StartsWith("MD_IND_") Then
                    ' Clones are added because a ListViewItem can belong to only one ListView at a
                    ' time; the original is then removed from lstColumns.
                    lstRows.Items.Add(lstColumns.Items(i).Clone)
                    lstRowSel.Items.Add(lstColumns.Items(i).Clone)
                    lstColumns.Items(i).Remove()
                End If
                i = i - 1
            End While

            ' A forward loop is fine here because Exit For follows the single removal.
            For i = 0 To lstColumns.Items.Count - 1
                If lstColumns.Items(i).Tag = "Indicator" Then
                    lstColumns.Items.Item(i).Remove()
                    ' The caption comes from the language file under the uppercase key. The Tag
                    ' stays "Indicator" so that later code matches on the tag, not the translated
                    ' text.
                    lstRows.Items.Add(GetLngStringValue(xmlDoc, "Indicator".ToUpper)).Tag = "Indicator"
                    lstRowSel.Items.Add(GetLngStringValue(xmlDoc, "Indicator".ToUpper)).Tag = "Indicator"
                    ' The new last item is selected, and SortUp is then called once per row (three
                    ' calls for three rows). That is enough one-step moves to carry it from the
                    ' bottom to index 0.
                    lstRows.Items(lstRows.Items.Count - 1).Selected = True
                    Dim j As Integer
                    For j = lstRows.Items.Count - 1 To 0 Step -1
                        SortUp(lstRows)
                    Next
                    ' Once Indicator is in the rows, the combo list, column headers and processing
                    ' flag are refreshed, and mbRegenrate is cleared.
                    RefreshRowComboList()
                    GetColumnsHeader()
                    isProcessingRequired()
                    mbRegenrate = False
                    Exit For
                End If
            Next
            ' Repeats the same steps for the case where Indicator is still in lstAvl rather than
            ' in lstColumns.
            For i = 0 To lstAvl.Items.Count - 1
                If lstAvl.Items(i).Tag = "Indicator" Then
                    lstAvl.Items.Item(i).Remove()
                    lstRows.Items.Add(GetLngStringValue(xmlDoc, "Indicator".ToUpper)).Tag = "Indicator"
                    lstRowSel.Items.Add(GetLngStringValue(xmlDoc, "Indicator".ToUpper)).Tag = "Indicator"
                    lstRows.Items(lstRows.Items.Count - 1).Selected = True
                    Dim j As Integer
                    For j = lstRows.Items.Count - 1 To 0 Step -1
                        SortUp(lstRows)
                    Next
                    RefreshRowComboList()
                    GetColumnsHeader()
                    isProcessingRequired()
                    mbRegenrate = False
                    Exit For
                End If
            Next
            AddSort(True, "Indicator_Name", GetLngStringValue(GetLanguageFile, "INDICATOR"), False, "ASC")
            ' This test uses the header Columns count of lstColVal, while the re-enable branch
            ' below tests its Items count.
            If lstColVal.Columns.Count = 0 Then
                chkColArrang.Checked = False
                chkColArrang.Enabled = False
            End If

        Else
            For i = 0 To lstRowsSortSel.Items.Count - 1
                If lstRowsSortSel.Items(i).Tag.ToString.ToLower = "indicator_name" Then
                    Exit For
                End If
            Next
            ' Column arrangement is re-enabled only if it was disabled and lstColVal still has
            ' items.
            If chkColArrang.Enabled = False And lstColVal.Items.Count > 0 Then
                chkColArrang.Enabled = True
            End If
        End If
        ' Runs on both the checked and unchecked paths, so msSort matches lstRowsSortSel
        ' afterwards.
        UpdateSortString()
    End Sub

    ''' <summary>
    ''' Passes the clicked header's index on to ApplyColumnSort.
    ''' </summary>
    Private Sub lstColVal_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lstColVal.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' Rebuilds lstRowsSortAvl by mapping each row tag to its data field name. Tags starting with
    ''' MD_ or CLS_ are not offered. On the first run every available item is also selected, and
    ''' AdjustSettings then prunes the selected list.
    ''' </summary>
    Private Sub InitiateStepSorting()
        Dim sFieldName As String
        lstRowsSortAvl.Items.Clear()
        For i As Integer = 0 To lstRows.Items.Count - 1
            Select Case lstRows.Items.Item(i).Tag.ToString.ToLower
                Case "TimePeriod".ToLower
                    sFieldName = "TimePeriod"
                Case "AreaID".ToLower
                    sFieldName = "Area_ID"
                Case "AreaName".ToLower
                    sFieldName = "Area_Name"
                Case "Indicator".ToLower
                    sFieldName = "Indicator_Name"
                Case "DataValue".ToLower
                    sFieldName = "Data_Value"
                Case "Unit".ToLower
                    sFieldName = "Unit_Name"
                Case "Subgroup".ToLower
                    sFieldName = "Subgroup_Val"
                Case "Source".ToLower
                    sFieldName = "IC_Name"
                Case "Sex".ToLower
                    sFieldName = "Subgroup_Val_Sex"
                Case "Age".ToLower
                    sFieldName = "Subgroup_Val_Age"
                Case "Location".ToLower
                    sFieldName = "Subgroup_Val_Location"
                Case "Others".ToLower
                    sFieldName = "Subgroup_Val_Others"
            End Select
            If lstRows.Items.Item(i).Tag.ToString.ToUpper.StartsWith("MD_") = False And lstRows.Items.Item(i).Tag.ToString.ToUpper.StartsWith("CLS_") = False Then
                ' AddSort is called with False here and with True in the handlers that fill
                ' lstRowsSortSel. Every row field starts as ascending.
                AddSort(False, sFieldName, lstRows.Items(i).Text, True, "ASC")
            End If
        Next
        ' Data_Value is always appended last, so it can be chosen even when it is not a row field.
        AddSort(False, "Data_Value", GetLngStringValue(GetLanguageFile, "DATAVALUE"), True, "ASC")

        ' The shared image list supplies the direction icons; lstSortSel_MouseUp pairs image 9
        ' with ASC and image 10 with DESC.
        lstRowsSortAvl.SmallImageList = goFrmMain.imgLst_16x16
        lstRowsSortSel.SmallImageList = goFrmMain.imgLst_16x16

        ' mbProcessedStep4 becomes True at the end, so the default select-all happens only on the
        ' first run and later runs keep the user's choices.
        If mbProcessedStep4 = False Then
            lstsortAvl_SelectAll(Nothing, Nothing)
        End If


        ' Runs after the select-all so that pruning sees the final selected list.
        AdjustSettings()

        mbProcessedStep4 = True
    End Sub


    ''' <summary>
    ''' Sends each selected available item to AddSort with its tag, caption and the direction from
    ''' sub-item 1, then rebuilds msSort.
    ''' </summary>
    Private Sub lstSortAvl_SelectItems(ByVal sender As Object, ByVal e As EventArgs) Handles _
    lstRowsSortAvl.DoubleClick, btnRowSortSel.Click
        Dim oItm As ListViewItem


        For Each oItm In lstRowsSortAvl.SelectedItems
            AddSort(True, oItm.Tag.ToString, oItm.Text, False, oItm.SubItems(1).Text)
        Next
        UpdateSortString()
        oItm = Nothing
    End Sub

    ''' <summary>
    ''' Outside report mode, every available item is added. In report mode the selection is rebuilt
    ''' from the saved msSort: "Indicator_Name ASC,Data_Value DESC" leads to AddSort(True,
    ''' "Indicator_Name", "Indicator", False, "ASC") and then AddSort(True, "Data_Value",
    ''' "DataValue", False, "DESC").
    ''' </summary>
    Private Sub lstsortAvl_SelectAll(ByVal sender As Object, ByVal e As EventArgs) Handles btnRowSortSelAll.Click

        Dim aSorts() As String
        Dim sSelCol As String

        Dim oItm As ListViewItem
        Dim i As Integer


        If gbReport = False Then
            For Each oItm In lstRowsSortAvl.Items
                AddSort(True, oItm.Tag.ToString, oItm.Text, False, oItm.SubItems(1).Text)
            Next
        Else
            ' A null or empty msSort yields no entries, so the loop does not run.
            If String.IsNullOrEmpty(msSort) Then aSorts = New String() {} Else aSorts = Split(msSort, ",")
            Dim xmlDoc As XmlDocument = GetLanguageFile()
            For i = 0 To aSorts.Length - 1
                ' Each entry must hold a field and a direction separated by a space, because index
                ' 1 of the split is read below. The field name is mapped back to a row caption;
                ' for Subgroup_Val_Age that caption is "Age Group".
                Select Case Split(aSorts(i), " ")(0).ToLower
                    Case "TimePeriod".ToLower
                        sSelCol = "TimePeriod"
                    Case "Area_ID".ToLower
                        sSelCol = "AreaID"
                    Case "Area_Name".ToLower
                        sSelCol = "AreaName"
                    Case "Indicator_Name".ToLower
                        sSelCol = "Indicator"
                    Case "Data_Value".ToLower
                        sSelCol = "DataValue"
                    Case "Unit_Name".ToLower
                        sSelCol = "Unit"
                    Case "Subgroup_Val".ToLower
                        sSelCol = "Subgroup"
                    Case "IC_Name".ToLower
                        sSelCol = "Source"
                    Case "Subgroup_Val_Sex".ToLower
                        sSelCol = "Sex"
                    Case "Subgroup_Val_Age".ToLower
                        sSelCol = "Age Group"
                    Case "Subgroup_Val_Location".ToLower
                        sSelCol = "Location"
                    Case "Subgroup_Val_Others".ToLower
                        sSelCol = "Others"
                End Select

                AddSort(True, Split(aSorts(i), " ")(0), sSelCol, False, Split(aSorts(i), " ")(1))
            Next
        End If
        ' In report mode this writes the parsed entries back into msSort in the same format.
        UpdateSortString()
        oItm = Nothing
    End Sub

    ''' <summary>
    ''' Removes the selected sort entries and rebuilds msSort inline, in the same "Field DIR" comma
    ''' format that UpdateSortString uses.
    ''' </summary>
    Private Sub lstsortSel_RemoveItems(ByVal sender As Object, ByVal e As EventArgs) Handles _
    lstRowsSortSel.DoubleClick, btnRowSortRemove.Click
        Dim oItm As ListViewItem
        Dim oMousePoint As Point

        ' The pointer is taken in the selected list's client coordinates, and the check
        ' applies only to a double-click on that list. Removal is skipped when the pointer's
        ' X is within 16 pixels of the list's left edge.
        oMousePoint = lstRowsSortSel.PointToClient(Cursor.Position)
        ' The keyboard path passes Nothing as sender, so it skips this check. The 16-pixel band
        ' matches the area where lstSortSel_MouseUp toggles the direction.
        If sender Is lstRowsSortSel AndAlso oMousePoint.X < 16 Then Exit Sub

        For Each oItm In lstRowsSortSel.SelectedItems
            oItm.Remove()
        Next
        msSort = ""
        For Each oItm In lstRowsSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & oItm.Tag.ToString & " " & oItm.SubItems(1).Text
        Next
        oItm = Nothing
    End Sub

    ''' <summary>
    ''' Clears the list and msSort together so the two stay consistent.
    ''' </summary>
    Private Sub lstsortSel_RemoveAll(ByVal sender As Object, ByVal e As EventArgs) Handles btnRowSortRemoveAll.Click
        lstRowsSortSel.Items.Clear()
        msSort = ""
    End Sub

    ''' <summary>
    ''' Lists are told apart by lowercased control Name. Enter adds from the available list, Enter
    ''' or Delete removes from the selected list, and the A key on its own selects every item in
    ''' either list.
    ''' </summary>
    Private Sub Keyboard_Shortcuts_sort(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstRowsSortSel.KeyUp, lstRowsSortAvl.KeyUp
        Dim iIndex As Integer
        Dim lstTemp As ListView
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstrowssortavl" Then
                    lstSortAvl_SelectItems(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstrowssortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstrowssortsel" Then
                    lstsortSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.A
                lstTemp = CType(sender, ListView)

                For iIndex = 0 To lstTemp.Items.Count - 1
                    lstTemp.Items(iIndex).Selected = True
                Next
        End Select
    End Sub

    ''' <summary>
    ''' A mouse-up within 16 pixels of the first selected item's left edge flips its direction; for
    ''' example, image 9 with "ASC" becomes image 10 with "DESC". Any image other than 10 becomes
    ''' 10/DESC. With nothing selected, SelectedItems(0) throws and the empty Catch swallows it.
    ''' </summary>
    Private Sub lstSortSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstRowsSortSel.MouseUp
        Try
            If e.X <= lstRowsSortSel.SelectedItems(0).Bounds.X + 16 Then
                If lstRowsSortSel.SelectedItems(0).ImageIndex = 10 Then
                    lstRowsSortSel.SelectedItems(0).ImageIndex = 9
                    lstRowsSortSel.SelectedItems(0).SubItems(1).Text = "ASC"
                Else
                    lstRowsSortSel.SelectedItems(0).ImageIndex = 10
                    lstRowsSortSel.SelectedItems(0).SubItems(1).Text = "DESC"
                End If
                Dim oItm As ListViewItem
                msSort = ""
                For Each oItm In lstRowsSortSel.Items
                    If msSort.Length > 0 Then msSort = msSort & ","
                    msSort = msSort & oItm.Tag.ToString & " " & oItm.SubItems(1).Text
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves each selected entry up one place by inserting a selected clone above it and removing
    ''' the original. For A,B,C with C selected (j=2), the insert gives A,C',B,C and RemoveAt(3)
    ''' leaves A,C',B.
    ''' </summary>
    Private Sub btnSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowsSortSelMoveUp.Click
        Dim oItm As ListViewItem
        Dim i, j As Integer
        For Each oItm In lstRowsSortSel.SelectedItems
            j = lstRowsSortSel.Items.IndexOf(oItm)
            If j > 0 Then
                lstRowsSortSel.Items.Insert(j - 1, CType(lstRowsSortSel.Items(j).Clone, ListViewItem)).Selected = True
                lstRowsSortSel.Items.RemoveAt(j + 1)
            End If
        Next
        UpdateSortString()
        oItm = Nothing
        j = 0
        i = 0
    End Sub

    Private Sub btnSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowsSortSelMoveDown.Click
        Dim oItm As ListViewItem
        Dim i, j As Integer
        ' The selection is copied to an array first so that list changes do not disturb the loop,
        ' and it is walked from last to first so that one moved item is not pushed past another.
        Dim aSel(lstRowsSortSel.SelectedItems.Count - 1) As ListViewItem
        lstRowsSortSel.SelectedItems.CopyTo(aSel, 0)
        For i = aSel.Length - 1 To 0 Step -1
            oItm = aSel(i)
            j = lstRowsSortSel.Items.IndexOf(oItm)
            ' An item does not move if it is last or if the next item is selected, so a selected
            ' block at the bottom stays together. For A,B,C with only A selected, the insert at 2
            ' gives A,B,A',C and RemoveAt(0) leaves B,A',C.
            If j < lstRowsSortSel.Items.Count - 1 AndAlso Not lstRowsSortSel.Items(j + 1).Selected Then
                lstRowsSortSel.Items.Insert(j + 2, CType(lstRowsSortSel.Items(j).Clone, ListViewItem)).Selected = True
                lstRowsSortSel.Items.RemoveAt(j)
            End If
        Next
        UpdateSortString()
        oItm = Nothing
        j = 0
        i = 0
    End Sub

    ''' <summary>
    ''' When the aggregate checkbox is on and cmbRowsList is not at index 0, puts that row field's
    ''' sort first. With no selections yet, it adds the field mapped from the row's tag. Otherwise
    ''' it bubbles the matching entry, unless it is an area field, to the top. It then drops
    ''' selected entries with no available counterpart.
    ''' </summary>
    Private Sub AdjustSettings()
        Dim sSelCol As String
        Dim itm2 As ListViewItem
        Dim bRemove As Boolean
        Dim iIndex As Integer
        Dim itmAvl, itmSel As ListViewItem

        If chkAggrFunc.Checked = True AndAlso cmbRowsList.SelectedIndex <> 0 Then
            If lstRowsSortSel.Items.Count = 0 Then
                For Each itm2 In lstRows.Items
                    If itm2.Text = cmbRowsList.Text Then
                        sSelCol = itm2.Tag.ToString
                        Exit For
                    End If
                Next
                Select Case sSelCol.ToLower()
                    Case "TimePeriod".ToLower
                        sSelCol = "TimePeriod"
                    Case "AreaID".ToLower
                        ' Area fields return here, which skips UpdateSortString and the pruning
                        ' below.
                        Return
                    Case "AreaName".ToLower
                        Return
                    Case "Indicator".ToLower
                        sSelCol = "Indicator_Name"
                    Case "DataValue".ToLower
                        sSelCol = "Data_Value"
                    Case "Unit".ToLower
                        sSelCol = "Unit_Name"
                    Case "Subgroup".ToLower
                        sSelCol = "Subgroup_Val"
                    Case "Source".ToLower
                        sSelCol = "IC_Name"
                    Case "Sex".ToLower
                        sSelCol = "Subgroup_Val_Sex"
                    Case "Age".ToLower
                        sSelCol = "Subgroup_Val_Age"
                    Case "Location".ToLower
                        sSelCol = "Subgroup_Val_Location"
                    Case "Others".ToLower
                        sSelCol = "Subgroup_Val_Others"
                End Select
                AddSort(True, sSelCol, cmbRowsList.Text, True, "ASC")
            Else
                For iIndex = 0 To lstRowsSortSel.Items.Count - 1
                    If lstRowsSortSel.Items(iIndex).SubItems(0).Text = cmbRowsList.Text AndAlso Not lstRowsSortSel.Items(iIndex).Tag.ToString = "Area_Name" And Not lstRowsSortSel.Items(iIndex).Tag.ToString = "Area_ID" Then
                        ' A match at index 2 is selected and moved up to 1, then selected again
                        ' and moved to 0, where the loop stops.
                        Do While iIndex > 0
                            lstRowsSortSel.Items(iIndex).Selected = True
                            btnSortUp_Click(Nothing, Nothing)
                            iIndex = iIndex - 1
                        Loop
                    End If
                Next
            End If
            UpdateSortString()
        End If


        ' 1) Select the drop down item of Sort on Column. 2) Remove all items from Sort on Rows that is not present in Avl Sorting Items
        bRemove = True
        ' Iterating over an ArrayList copy allows removal during the loop. A selected entry is
        ' kept only if some available item has an equal Tag.
        For Each itmSel In New ArrayList(lstRowsSortSel.Items)
            For Each itmAvl In lstRowsSortAvl.Items
                If itmAvl.Tag = itmSel.Tag Then
                    bRemove = False
                    Exit For
                End If
            Next
            If bRemove Then lstRowsSortSel.Items.Remove(itmSel)
            ' Resets the flag so that each selected entry is judged on its own.
            bRemove = True
        Next
    End Sub

    ''' <summary>
    ''' Writes lstRowsSortSel into msSort. Entries Indicator_Name/ASC and Data_Value/DESC give
    ''' "Indicator_Name ASC,Data_Value DESC", and an empty list gives "". This is the format
    ''' lstsortAvl_SelectAll parses.
    ''' </summary>
    Private Sub UpdateSortString()
        Dim oItm As ListViewItem
        msSort = ""
        For Each oItm In lstRowsSortSel.Items
            If msSort.Length > 0 Then msSort = msSort & ","
            msSort = msSort & oItm.Tag.ToString & " " & oItm.SubItems(1).Text
        Next
    End Sub

End Class
