' Lets the user arrange report fields among three list views (available, rows and columns) and
' lays out the controls of each wizard page. FillContent or FillFileContent turns comma-separated
' key strings into list items, with each item's Tag holding the key and its Text holding a display
' caption. The remove buttons and double-click move items back to lstAvl, and SortUp and SortDown
' reorder the row and column lists. Every change to lstRows is followed by RefreshRowComboList,
' which rebuilds cmbRowsList. Edits to rows or columns clear mbProcessedStep2, marking step 2 as
' not yet processed.
#Region "Imports"
Imports System.Xml
Imports DI5_MessageBox
#End Region

Partial Public Class frmTable1
    Inherits RTLForm

#Region " Declarations "

#End Region

#Region " Private Methods "

    'procedure to do page wise formatting
    Private Sub PageFormatting()
        ' Pending window messages are handled first, so the sizes read below reflect the latest
        ' layout.
        System.Windows.Forms.Application.DoEvents()
        ' Hidden on every page here; only page 6 makes it visible again.
        btnSaveReport.Visible = False
        ' miPgNumber picks the layout. Page 5 changes nothing, and a number outside 1 to 7 only
        ' hides the save button.
        Select Case miPgNumber

            Case 1 'Avalaiable columns and rows
                pnlNavigation.Height = NvBar.Height
                ' Each panel gets half the step height. For example, 400 gives 200 each. The
                ' Double result is narrowed implicitly to Integer with VB rounding, so 401 * 0.5 =
                ' 200.5 becomes 200.
                pnlS1AvlCol.Height = pnlStep1.Height * 0.5
                pnlS1RowPrvw.Height = pnlStep1.Height * 0.5
                pnlAvl.Width = pnlS1AvlCol.Width * 0.5
                pnlRows.Width = pnlS1AvlCol.Width * 0.5

                ' Runs after the panel widths are set, so the column headers are sized from the
                ' new widths.
                FormatListView()
            Case 2 'Data Columns 
                chkSort.Left = chkApplyColor.Left
                btnsort.Top = chkSort.Top
                btnsort.Left = chkSort.Left + chkSort.Width + 6

                chkFootnotes.Left = chkApplyColor.Left

                chkNotes.Left = chkApplyColor.Left

                ' Both inline checkboxes are placed 100 pixels past the measured width of
                ' chkFootnotes' caption. Each Graphics from CreateGraphics is disposed once it has
                ' been used.
                Dim loGraphics As Graphics = chkFootnotes.CreateGraphics
                chkInLine.Left = chkFootnotes.Left + loGraphics.MeasureString(chkFootnotes.Text, chkFootnotes.Font).Width + 100
                loGraphics.Dispose()
                loGraphics = Nothing
                Dim loGraphicsNotes As Graphics = chkFootnotes.CreateGraphics
                chkNotesInline.Left = chkFootnotes.Left + loGraphicsNotes.MeasureString(chkFootnotes.Text, chkFootnotes.Font).Width + 100
                loGraphicsNotes.Dispose()
                loGraphicsNotes = Nothing
            Case 3 'Indicator /classifications 
                lstRowSel.Width = pnlRowLists.Width * 0.5
                lstClassi.Width = pnlICLists.Width * 0.5

                ' Each guard keeps Item(0) from being read on a list that has no columns yet,
                ' which would throw.
                If lstClassi.Columns.Count > 0 Then
                    lstClassi.Columns.Item(0).Width = (lstClassi.Width * 0.9)
                End If

                If lstClassiVal.Columns.Count > 0 Then
                    lstClassiVal.Columns.Item(0).Width = (lstClassiVal.Width * 0.95)
                End If

                If lstRowSel.Columns.Count > 0 Then
                    lstRowSel.Columns.Item(0).Width = (lstRowSel.Width * 0.95)
                End If
                If lstRowVal.Columns.Count > 0 Then
                    lstRowVal.Columns.Item(0).Width = (lstRowVal.Width * 0.95)
                End If

                If lstColVal.Columns.Count > 0 Then
                    Dim i As Integer
                    ' Splits 95% of the width evenly. A 400-wide list with 4 columns gives each
                    ' column 400 * 0.2375 = 95.
                    For i = 0 To (lstColVal.Columns.Count - 1)
                        lstColVal.Columns.Item(i).Width = (lstColVal.Width * (0.95 / lstColVal.Columns.Count))
                    Next
                End If

                txtClassiLevel.Left = lstClassiVal.Left
            Case 4 'Other options
                pnlRowSortAvl.Width = pnlStep4.Width * 0.5
                pnlRowSortSel.Width = pnlStep4.Width * 0.5
            Case 5 'Selected options
            Case 6 'Preview 
                ' The preview is hosted inside fraExcel by passing the frame's window handle as an
                ' Int32, then sized to the frame.
                moExcel.SetParent(fraExcel.Handle.ToInt32)
                moExcel.SetAppSize(fraExcel, False, True)
                btnSaveReport.Visible = True
                pnlStep3.Refresh()
            Case 7 'save the data
                ' Page 7 stacks its controls down from top 10 with 6-pixel gaps and a left margin
                ' of 15. The text boxes and the file list span the step panel width minus 50.
                lblGalleryLocation.Left = 15
                lblGalleryLocation.Top = 10

                txtGalleryLocation.Left = 15
                txtGalleryLocation.Top = lblGalleryLocation.Top + lblGalleryLocation.Height + 6
                txtGalleryLocation.Width = pnlStep4.Width - 50

                btnBrowse.Left = txtGalleryLocation.Left + txtGalleryLocation.Width + 6

                lblPresentationName.Left = 15
                lblPresentationName.Top = txtGalleryLocation.Top + txtGalleryLocation.Height + 6

                txtFileName.Left = 15
                txtFileName.Top = lblPresentationName.Top + lblPresentationName.Height + 6
                txtFileName.Width = pnlStep4.Width - 50

                lstFiles.Left = 15
                lstFiles.Top = txtFileName.Top + txtFileName.Height + 6
                lstFiles.Width = pnlStep4.Width - 50
        End Select
    End Sub

    'procedure to sort the item & subitems in UP diraction
    Private Sub SortUp(ByVal lst As ListView)
        Dim i As Integer
        Dim index As Integer
        Dim loListViewItem As ListViewItem
        ' Each selected item not already at the top has a clone inserted one slot above, which
        ' pushes the original to index + 1 where it is removed. For example, with A,B,C and B
        ' selected, the list becomes B',A,B,C and then B',A,C. The clone is marked selected so the
        ' selection moves with it.
        For Each loListViewItem In lst.SelectedItems
            index = lst.Items.IndexOf(loListViewItem)
            If index > 0 Then
                'remove the one from the list before the first selected item and insert it in the location of the first selected item.
                lst.Items.Insert(index - 1, CType(lst.Items(index).Clone, ListViewItem)).Selected = True
                lst.Items.RemoveAt(index + 1)
            End If
        Next

        index = Nothing
        i = Nothing
    End Sub

    'procedure to sort the item & subitems in Down direction
    Private Sub SortDown(ByVal lst As ListView)
        Dim i As Integer
        Dim index As Integer
        Dim loListViewItem As ListViewItem
        ' The selected items are copied into an array because the loop rewrites the list. The
        ' array is reversed so the lowest item moves first and frees the slot for the one above
        ' it.
        Dim loSelected(lst.SelectedItems.Count - 1) As ListViewItem
        lst.SelectedItems.CopyTo(loSelected, 0)
        Array.Reverse(loSelected)
        For Each loListViewItem In loSelected

            ' For example, with A,B,C,D and B,C selected: C moves, giving A,B,D,C'. Then B moves,
            ' giving A,D,B',C'. If C,D are selected, D is last and C rests on D, so neither moves.
            index = lst.Items.IndexOf(loListViewItem)
            ' The last item cannot move down, nor can an item resting on a selected one.
            If index < (lst.Items.Count - 1) AndAlso Not lst.Items(index + 1).Selected Then
                'remove the one from the list before the first selected item and insert it in the location of the first selected item.
                lst.Items.Insert(index + 2, CType(lst.Items(index).Clone, ListViewItem)).Selected = True
                lst.Items.RemoveAt(index)
            End If
        Next
        index = Nothing
        i = Nothing
    End Sub

    ''' <summary>
    ''' One paint handler serves all four splitters and draws the bar gradient on whichever one
    ''' raised the event.
    ''' </summary>
    Private Sub spltAvlCol_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltAvlCol.Paint, spltTopBottom.Paint, spltRowPreview.Paint, sptTemplateLst.Paint
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub lists_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstRows.ColumnClick, lstColumns.ColumnClick
        ' Sorting by a clicked column header is shared by the three lists and handed to
        ' ApplyColumnSort with the column's index.
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    'Handles the Double click event for the row and column listviews
    Private Sub lst_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstRows.DoubleClick, lstColumns.DoubleClick
        ' Moves the first selected item back to lstAvl and may also move related items. An
        ' indicator tag takes every MD_IND_ item with it, and a source tag takes every MD_SRC_
        ' item. Tag comparisons ignore case through ToLower and ToUpper.
        Dim lst As ListView = CType(sender, ListView)
        If lst.SelectedItems.Count > 0 Then
            Dim x As String
            Dim bindUnbindArea As Boolean = False
            Dim ind_Removed As Boolean = False
            Dim src_Removed As Boolean = False
            Dim unitsRemovedInAreaCase As String = ""

            Try

                If lst.SelectedItems.Item(0).Tag.ToString.ToLower = "indicator" Then
                    ind_Removed = True
                End If

                If lst.SelectedItems.Item(0).Tag.ToString.ToLower = "source" Then
                    src_Removed = True
                End If

                If lst.SelectedItems.Item(0).Tag.ToString.ToLower = "areaname" Or lst.SelectedItems.Item(0).Tag.ToString.ToLower = "areaid" Then
                    bindUnbindArea = True
                    ' The key is wrapped in commas, for example ",areaid,", so the Contains check
                    ' below can exclude the item being removed.
                    unitsRemovedInAreaCase += "," & lst.SelectedItems.Item(0).Tag.ToString.ToLower & ","

                End If

                If ind_Removed Then
                    For Each lstv As ListViewItem In CType(sender, RTLListView).Items
                        If lstv.Tag.ToString.ToUpper.StartsWith("MD_IND_") Then
                            Me.lstAvl.Items.Add(lstv.Text).Tag = lstv.Tag
                            CType(sender, RTLListView).Items.Remove(lstv)
                        End If
                    Next
                End If

                If src_Removed Then
                    For Each lstv As ListViewItem In CType(sender, RTLListView).Items
                        If lstv.Tag.ToString.ToUpper.StartsWith("MD_SRC_") Then
                            Me.lstAvl.Items.Add(lstv.Text).Tag = lstv.Tag
                            CType(sender, RTLListView).Items.Remove(lstv)
                        End If
                    Next
                End If

                If bindUnbindArea Then
                    Dim allUnitsRemoved As Boolean = True

                    'Check for areaid and areaname which are removed if not present then remove unit(MD_Area_%) from available panel
                    For Each lstv As ListViewItem In CType(sender, RTLListView).Items
                        ' MD_AREA_ items go back only when no other areaid or areaname entry stays
                        ' in the list. If both AreaID and AreaName are present and AreaID is
                        ' double-clicked, AreaName is not in ",areaid,", so the area items stay.
                        If (lstv.Tag.ToString.ToLower = "areaname" Or lstv.Tag.ToString.ToLower = "areaid") AndAlso Not unitsRemovedInAreaCase.Contains(lstv.Tag.ToString.ToLower) Then
                            allUnitsRemoved = False
                        End If
                    Next
                    If allUnitsRemoved Then
                        For Each lstv As ListViewItem In CType(sender, RTLListView).Items
                            If lstv.Tag.ToString.ToUpper.StartsWith("MD_AREA_") Then
                                Me.lstAvl.Items.Add(lstv.Text).Tag = lstv.Tag
                                CType(sender, RTLListView).Items.Remove(lstv)
                            End If
                        Next
                    End If

                End If

            Catch Exp As Exception
                ShowErrorMessage(Exp)
            End Try
            ' The clicked item itself moves after the Try block, so it still moves when an error
            ' message was shown above.
            x = lst.SelectedItems.Item(0).Tag
            Me.lstAvl.Items.Add(lst.SelectedItems.Item(0).Text).Tag = lst.SelectedItems.Item(0).Tag
            lst.SelectedItems.Item(0).Remove()
        End If
        lst = Nothing
        ' Runs for both lists, even when no item was selected.
        RefreshRowComboList()
        mbProcessedStep2 = False
    End Sub

#Region "Button click"
    'Handles the Remove button from rows
    Private Sub btnRowRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowRemove.Click
        ' Each selected row returns to lstAvl with its Tag, so its key is kept.
        For Each ll As ListViewItem In Me.lstRows.SelectedItems
            Me.lstAvl.Items.Add(ll.Text).Tag = ll.Tag
            Me.lstRows.Items.Remove(ll)
        Next

        RefreshRowComboList()
        mbProcessedStep2 = False

    End Sub

    'Handles the Remove all rows in the Row list
    Private Sub btnRowRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowRemoveAll.Click
        ' The items are copied into an ArrayList first, so removing them does not alter the
        ' collection being enumerated.
        For Each ll As ListViewItem In New ArrayList(Me.lstRows.Items)
            Me.lstAvl.Items.Add(ll.Text).Tag = ll.Tag
            Me.lstRows.Items.Remove(ll)
        Next

        RefreshRowComboList()
        mbProcessedStep2 = False
    End Sub

    'Handles the Sort up buton
    Private Sub btnRowSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowSortUp.Click
        SortUp(lstRows)
    End Sub

    'Handles the Sort down button
    Private Sub btnRowSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowSortDown.Click
        SortDown(lstRows)
    End Sub

    'Handles the Remove button from Column
    Private Sub btnColRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColRemove.Click
        ' The row combo is not rebuilt here, since it lists only row entries.
        For Each ll As ListViewItem In Me.lstColumns.SelectedItems
            Me.lstAvl.Items.Add(ll.Text).Tag = ll.Tag
            Me.lstColumns.Items.Remove(ll)
        Next
        mbProcessedStep2 = False
    End Sub

    'Handles the Remove All button from Column
    Private Sub btnColRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColRemoveAll.Click
        ' Copied for the same reason as the remove-all for rows.
        For Each ll As ListViewItem In New ArrayList(Me.lstColumns.Items)
            Me.lstAvl.Items.Add(ll.Text).Tag = ll.Tag
            Me.lstColumns.Items.Remove(ll)
        Next
        mbProcessedStep2 = False
    End Sub

    'Handles the Sort Up button from columns
    Private Sub btnColSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColSortUp.Click
        SortUp(lstColumns)
    End Sub

    'Handles the Sort Down button from columns
    Private Sub btnColSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColSortDown.Click
        SortDown(lstColumns)
    End Sub
#End Region

    ''' <summary>
    ''' The four panels share this handler, which rebuilds the headers at widths that follow each
    ''' panel's new size.
    ''' </summary>
    Private Sub pnlAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCol.Resize, pnlAvl.Resize, pnlPreview.Resize, pnlRows.Resize

        FormatListView()

    End Sub

    Private Sub FillContent()
        Dim XMLStringLst As XmlDocument
        XMLStringLst = GetLanguageFile()
        Dim lngAvlCol() As String
        Dim lngRowCOL() As String

        ' When gbReport is set, the existing sAvl, sAvlRows and sAvlCols values are used as they
        ' stand. Otherwise they are cleared and passed to GetAvlRowsCols along with the title
        ' fields.
        moTable = New tables()
        Dim lngAvlRows() As String
        Dim lngAvlCols() As String
        'Check to see if called from Save Report or Open Report
        'Code Inside the If is executed only when Standard Report is created
        If Not gbReport Then
            sAvl = ""
            sAvlRows = ""
            sAvlCols = ""
            moTable.GetAvlRowsCols(sAvl, sAvlRows, sAvlCols, msTitle, msSubTitle, mbIncludeDenominator)

        End If
        Dim i As Integer
        Dim iCtr As Integer

        'Special handling for AreaID if selected in rows
        If sAvlRows.IndexOf("AreaID") > -1 AndAlso sAvlRows.IndexOf("AreaName") <> 0 Then
            'put AreaID in sAvl
            If sAvl.Length > 0 Then sAvl = sAvl & ","
            sAvl = sAvl & "AreaID"
            'Reset sAvlRows so the AreaID doesnt come in any place
            lngAvlRows = Split(sAvlRows, ",")
            ' Array.IndexOf finds the exact entry. Its slot is set to Nothing, and the rebuild
            ' skips it because Nothing compares equal to String.Empty in VB.
            lngAvlRows(Array.IndexOf(lngAvlRows, "AreaID")) = Nothing
            sAvlRows = ""
            For iCtr = 0 To lngAvlRows.Length - 1
                If lngAvlRows(iCtr) <> String.Empty Then
                    If sAvlRows.Length > 0 Then sAvlRows = sAvlRows & ","
                    sAvlRows = sAvlRows & lngAvlRows(iCtr)
                End If
            Next iCtr
        ElseIf sAvlCols.IndexOf("AreaID") > -1 AndAlso sAvlCols.IndexOf("AreaName") <> 0 Then ' Check if selected in Column as AreaID
            'put AREAID in sAVl
            If sAvl.Length > 0 Then sAvl = sAvl & ","
            sAvl = sAvl & "AreaID"
            'Reset sAvlCol so the AreaID doesnt appear anywhere
            lngAvlCol = Split(sAvlCols, ",")
            lngAvlCol(Array.IndexOf(lngAvlCol, "AreaID")) = Nothing
            sAvlCols = ""
            For iCtr = 0 To lngAvlCol.Length - 1
                If lngAvlCol(iCtr) <> String.Empty Then
                    If sAvlCols.Length > 0 Then sAvlCols = sAvlCols & ","
                    sAvlCols = sAvlCols & lngAvlCol(iCtr)
                End If
            Next iCtr
        End If

        'Added this code to make Available based on DataView
        lngRowCOL = gsDataViewCols.Split(","c)
        For i = 0 To lngRowCOL.Length - 1
            If (lngRowCOL(i).StartsWith("MD_") Or lngRowCOL(i).StartsWith("CLS_")) Then
                If sAvl.Length > 0 Then sAvl = sAvl & ","
                sAvl = sAvl & lngRowCOL(i)
            End If
        Next
        'End Added

        If sAvl = "" Then GoTo FillStepOne
        lngAvlCol = Split(sAvl, ",")

        ' The caption source depends on the prefix: MD_ keys come from goMDCaption, CLS_ keys from
        ' goICCaption, and anything else from the language file by its upper-cased key. The Tag
        ' keeps the raw key.
        For i = 0 To lngAvlCol.Length - 1
            If lngAvlCol(i).ToUpper.StartsWith("MD_") Then
                Me.lstAvl.Items.Add(goMDCaption.Item(lngAvlCol(i)).ToString.TrimEnd).Tag = lngAvlCol(i)
            ElseIf lngAvlCol(i).ToUpper.StartsWith("CLS_") Then
                Me.lstAvl.Items.Add(goICCaption.Item(lngAvlCol(i)).ToString.TrimEnd).Tag = lngAvlCol(i)
            Else
                Me.lstAvl.Items.Add(GetLngStringValue(XMLStringLst, lngAvlCol(i).ToUpper)).Tag = lngAvlCol(i)
            End If
        Next
FillStepOne:
        If sAvlRows = "" Then GoTo FillStepTwo
        lngAvlRows = Split(sAvlRows, ",")
        For i = 0 To lngAvlRows.Length - 1
            If lngAvlRows(i).ToUpper.StartsWith("MD_") Then
                Me.lstRows.Items.Add(goMDCaption.Item(lngAvlRows(i)).ToString.TrimEnd).Tag = lngAvlRows(i)
            ElseIf lngAvlRows(i).ToUpper.StartsWith("CLS_") Then
                Me.lstRows.Items.Add(goICCaption.Item(lngAvlRows(i)).ToString.TrimEnd).Tag = lngAvlRows(i)
            Else
                Me.lstRows.Items.Add(GetLngStringValue(XMLStringLst, lngAvlRows(i).ToUpper)).Tag = lngAvlRows(i)
            End If
        Next
FillStepTwo:
        If sAvlCols = "" Then GoTo Fillover
        lngAvlCols = Split(sAvlCols, ",")
        For i = 0 To lngAvlCols.Length - 1
            If lngAvlCols(i).ToUpper.StartsWith("MD_") Then
                Me.lstColumns.Items.Add(goMDCaption.Item(lngAvlCols(i)).ToString.TrimEnd).Tag = lngAvlCols(i)
            ElseIf lngAvlCols(i).ToUpper.StartsWith("CLS_") Then
                Me.lstColumns.Items.Add(goICCaption.Item(lngAvlCols(i)).ToString.TrimEnd).Tag = lngAvlCols(i)
            Else
                Me.lstColumns.Items.Add(GetLngStringValue(XMLStringLst, lngAvlCols(i).ToUpper)).Tag = lngAvlCols(i)
            End If
        Next
Fillover:
        ' After filling, the row combo is rebuilt, the aggregation controls are reset and step 1
        ' is flagged as processed.
        RefreshRowComboList()
        InitializeDataList()
        mbProcessedStep1 = True
    End Sub


    Private Sub FillFileContent(ByVal sFileName As String)
        Dim lng() As String
        Dim XMLStringLst As XmlDocument

        Dim sAvl As String = ""
        Dim sCol As String = ""
        Dim sRow As String = ""

        XMLStringLst = GetLanguageFile()
        Try
            Dim xmlDoc As New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities referenced by the
            ' file.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sFileName)

            ' The first Available, Rows and Columns elements supply the key lists. A missing
            ' element makes Item(0) Nothing, so InnerText throws, the invalid-format message
            ' appears and the lists stay as they were.
            sAvl = xmlDoc.GetElementsByTagName("Available").Item(0).InnerText
            sRow = xmlDoc.GetElementsByTagName("Rows").Item(0).InnerText
            sCol = xmlDoc.GetElementsByTagName("Columns").Item(0).InnerText
            xmlDoc = Nothing
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try
        ' The lists are cleared only after the whole file has been read successfully.
        Me.lstAvl.Items.Clear()
        Me.lstRows.Items.Clear()
        Me.lstColumns.Items.Clear()

        Dim i As Integer

        If sAvl <> "" Then
            lng = Split(sAvl, ",")
            For i = 0 To lng.Length - 1
                ' Every caption here comes from the language file, whatever the key's prefix.
                Me.lstAvl.Items.Add(GetLngStringValue(XMLStringLst, lng(i).ToUpper)).Tag = lng(i)
            Next
        End If
        If sRow <> "" Then
            lng = Split(sRow, ",")
            For i = 0 To lng.Length - 1
                Me.lstRows.Items.Add(GetLngStringValue(XMLStringLst, lng(i).ToUpper)).Tag = lng(i)
            Next
        End If
        If sCol <> "" Then
            lng = Split(sCol, ",")
            For i = 0 To lng.Length - 1
                Me.lstColumns.Items.Add(GetLngStringValue(XMLStringLst, lng(i).ToUpper)).Tag = lng(i)
            Next
        End If
        ' Unlike FillContent, this neither resets the aggregation controls nor sets
        ' mbProcessedStep1.
        RefreshRowComboList()

        sAvl = Nothing
        sCol = Nothing
        sRow = Nothing
        lng = Nothing

    End Sub

    'Procedure to format listviews
    Private Sub FormatListView()

        Dim XMLStringLst As XmlDocument

        XMLStringLst = GetLanguageFile()

        Me.lstAvl.Columns.Clear()

        ' lstAvl gets three headers at 50%, 24% and 24% of pnlAvl's width. A width of 400 gives
        ' 200, 96 and 96.
        Me.lstAvl.Columns.Add(GetLngStringValue(XMLStringLst, "AVAILABLE"), CInt(Me.pnlAvl.Width * 0.5), HorizontalAlignment.Left)
        Me.lstAvl.Columns.Add(GetLngStringValue(XMLStringLst, "ROWS"), CInt(Me.pnlAvl.Width * 0.24), HorizontalAlignment.Left)
        Me.lstAvl.Columns.Add(GetLngStringValue(XMLStringLst, "COLUMNS"), CInt(Me.pnlAvl.Width * 0.24), HorizontalAlignment.Left)

        Me.lstRows.Columns.Clear()
        ' The row and column lists each get one header at 98% of their panel's width.
        Me.lstRows.Columns.Add(GetLngStringValue(XMLStringLst, "ROWS"), CInt(Me.pnlRows.Width * 0.98), HorizontalAlignment.Left)

        Me.lstColumns.Columns.Clear()
        Me.lstColumns.Columns.Add(GetLngStringValue(XMLStringLst, "COLUMNS"), CInt(Me.pnlCol.Width * 0.98), HorizontalAlignment.Left)

        XMLStringLst = Nothing
    End Sub

    'function to refresh the Row ComboList
    Private Sub RefreshRowComboList()
        Dim xmlString As XmlDocument
        Dim i As Integer
        Try
            xmlString = GetLanguageFile()
            Me.cmbRowsList.Items.Clear()
            ' The localized "NONE" entry always sits first and is selected at the end. Rows whose
            ' Tag starts with MD_ or CLS_ are left out, and the rest keep their lstRows order.
            Me.cmbRowsList.Items.Add(GetLngStringValue(xmlString, "NONE"))
            For i = 0 To Me.lstRows.Items.Count - 1
                If Not Me.lstRows.Items.Item(i).Tag.ToString.ToUpper.StartsWith("MD_") AndAlso Not Me.lstRows.Items.Item(i).Tag.ToString.ToUpper.StartsWith("CLS_") Then
                    Me.cmbRowsList.Items.Add(Me.lstRows.Items.Item(i).Text)
                End If
            Next
            Me.cmbRowsList.SelectedIndex = 0
        Catch Exp As Exception
            ShowErrorMessage(Exp)
        End Try

    End Sub

    'function to Intialize the data list
    Private Sub InitializeDataList()
        Try
            ' Setting Checked to False raises CheckedChanged only if the box was checked, and that
            ' handler disables the same controls.
            Me.chkAggrFunc.Checked = False
            Me.rdoAverage.Enabled = False
            Me.rdoCount.Enabled = False
            Me.rdoSum.Enabled = False
            Me.cmbRowsList.Enabled = False
        Catch Exp As Exception
            ShowErrorMessage(Exp)
        End Try
    End Sub

    Private Sub chkAggrFunc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAggrFunc.CheckedChanged
        Try
            ' Checking the box selects Sum as the default. Unchecking it disables the choices but
            ' leaves the last radio selection in place.
            If Me.chkAggrFunc.Checked = True Then
                Me.rdoAverage.Enabled = True
                Me.rdoCount.Enabled = True
                Me.rdoSum.Enabled = True
                Me.rdoSum.Checked = True
                Me.cmbRowsList.Enabled = True
            Else
                Me.rdoAverage.Enabled = False
                Me.rdoCount.Enabled = False
                Me.rdoSum.Enabled = False
                Me.cmbRowsList.Enabled = False
            End If

        Catch Exp As Exception
            ShowErrorMessage(Exp)
        End Try

    End Sub

#End Region

End Class
