' Moves field items between the available list lstAvl and the row and column lists by drag and
' drop, and handles the step-2 report options: title, subtitle, sorting, footnotes, notes and
' color ranges. Each list item carries a Tag. Group tags ("indicator", "source", "areaname",
' "areaid") decide whether detail items with the MD_IND_, MD_SRC_ or MD_AREA_ prefix may be
' dropped into a list, and whether they go back to lstAvl when their group leaves. ItemDrag stores
' the origin list in lstSource, DragEnter picks the cursor effect, and DragDrop adds the items to
' the target, then removes the accepted ones from lstSource. Color ranges are kept in
' moRangeTable: InitiateStep2 must create its twelve columns first, because Column_Changing and
' UpdateRangeTable read them by ordinal, rebuild the current indicator's rows and then call
' FillRangeGrid.
Partial Public Class frmTable1
    Inherits RTLForm

    'for drag and drop operations of row/coloumn fields.

    Private Sub DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRows.DragLeave, lstColumns.DragLeave
        ' Runs when a drag leaves the row or column list. It checks the items selected in that
        ' list to see whether a group item is leaving. The first selected item tagged "indicator"
        ' or "source" ends the scan. Area tags are collected with commas around each, for example
        ' ",areaname,,areaid,".
        Try
            Dim bFoundIndicator, bFoundAreaName, bFoundSource As Boolean
            bFoundIndicator = False
            bFoundAreaName = False
            bFoundSource = False
            Dim sFields As String = ""

            For iCount As Integer = 0 To DirectCast(sender, RTLListView).SelectedItems.Count - 1
                If DirectCast(sender, RTLListView).SelectedItems(iCount).Tag.ToString().ToLower() = "indicator" Then
                    bFoundIndicator = True
                    Exit For
                ElseIf DirectCast(sender, RTLListView).SelectedItems(iCount).Tag.ToString().ToLower() = "source" Then
                    bFoundSource = True
                    Exit For
                ElseIf DirectCast(sender, RTLListView).SelectedItems(iCount).Tag.ToString().ToLower() = "areaname" Or DirectCast(sender, RTLListView).SelectedItems(iCount).Tag.ToString().ToLower() = "areaid" Then
                    bFoundAreaName = True
                    sFields = sFields + "," + DirectCast(sender, RTLListView).SelectedItems(iCount).Tag.ToString().ToLower() + ","
                End If
            Next

            ' When the indicator group is among the selected items, every MD_IND_ detail item in
            ' this list goes back to lstAvl with its tag.
            If bFoundIndicator Then
                For Each lstItem As ListViewItem In DirectCast(sender, RTLListView).Items
                    If lstItem.Tag.ToString().ToUpper.StartsWith("MD_IND_") Then
                        lstAvl.Items.Add(lstItem.Text).Tag = lstItem.Tag
                        DirectCast(sender, RTLListView).Items.Remove(lstItem)
                    End If
                Next
            End If

            ' Does the same for source details: MD_SRC_ items return to lstAvl once the source
            ' group is selected.
            If bFoundSource Then
                For Each lstItem As ListViewItem In DirectCast(sender, RTLListView).Items
                    If lstItem.Tag.ToString().ToUpper.StartsWith("MD_SRC_") Then
                        lstAvl.Items.Add(lstItem.Text).Tag = lstItem.Tag
                        DirectCast(sender, RTLListView).Items.Remove(lstItem)
                    End If
                Next
            End If

            If bFoundAreaName Then
                ' Area details return only if every area group item in this list is selected. If
                ' the list holds both "areaname" and "areaid" but sFields is only ",areaname,",
                ' the flag becomes False and the MD_AREA_ items stay.
                Dim bGotAllfields As Boolean = True

                For Each lstItem As ListViewItem In DirectCast(sender, RTLListView).Items
                    If lstItem.Tag.ToString().ToLower() = "areaname" Or lstItem.Tag.ToString().ToLower() = "areaid" Then
                        ' The comma-wrapped string works as a set here because neither "areaname"
                        ' nor "areaid" is a substring of the other.
                        If Not sFields.Contains(lstItem.Tag.ToString().ToLower()) Then
                            bGotAllfields = False
                        End If
                    End If
                Next

                If bGotAllfields Then
                    For Each lstItem As ListViewItem In DirectCast(sender, RTLListView).Items
                        If lstItem.Tag.ToString().ToUpper.StartsWith("MD_AREA_") Then
                            lstAvl.Items.Add(lstItem.Text).Tag = lstItem.Tag
                            DirectCast(sender, RTLListView).Items.Remove(lstItem)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub RowsSortItem_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles lstAvl.DragDrop, lstRows.DragDrop, lstColumns.DragDrop
        ' The dragged data is the SelectedListViewItemCollection that RowsSortItemDrag hands to
        ' DoDragDrop, so it is read back under the data object's first format.
        Dim objSelectedItems As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)

        Dim objList As ListView
        Dim sFailedNos As String = ""
        objList = sender
        Dim bFound As Boolean
        For Each Itm As ListViewItem In objSelectedItems
            ' A detail item dropped into the rows or columns list is accepted only if that list
            ' already holds its group item, for example an MD_SRC_ item needs a "source" item.
            ' Drops into lstAvl, and items without the MD_ prefix, are always added.
            If Itm.Tag.ToString.ToUpper.StartsWith("MD_") And Not objList.Name = lstAvl.Name Then
                bFound = False
                For iCount As Integer = 0 To objList.Items.Count - 1
                    If Itm.Tag.ToString.ToUpper.StartsWith("MD_IND_") AndAlso (objList.Items(iCount).Tag.ToLower = "indicator") Then
                        bFound = True
                        Exit For
                    ElseIf Itm.Tag.ToString.ToUpper.StartsWith("MD_SRC_") AndAlso (objList.Items(iCount).Tag.ToLower = "source") Then
                        bFound = True
                        Exit For
                    ElseIf Itm.Tag.ToString.ToUpper.StartsWith("MD_AREA_") AndAlso (objList.Items(iCount).Tag.ToLower = "areaname" Or objList.Items(iCount).Tag.ToLower = "areaid") Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    'display failure ...
                    sFailedNos = sFailedNos & objSelectedItems.IndexOf(Itm) & ","
                    ShowMsg(MessageStrings.Invalid_selections)
                Else
                    objList.Items.Add(Itm.Text).Tag = Itm.Tag
                End If
            Else
                objList.Items.Add(Itm.Text).Tag = Itm.Tag
            End If
        Next

        ' Because of the trailing comma, Split leaves an empty last element, so the check below
        ' stops at Length - 2. With no failures the array has one empty element and the inner loop
        ' does not run.
        Dim arrFailedItms() As String = sFailedNos.Split(",")
        Dim iItemNo As Integer = 0
        Dim bAddToSource As Boolean = True
        ' A second pass over the same collection removes from lstSource every dragged item whose
        ' position is not in the failed list. Accepted items therefore move, and rejected ones
        ' stay where they came from. iItemNo follows the enumeration position so it can be
        ' compared with those recorded indexes.
        For Each Itm As ListViewItem In objSelectedItems
            For iFlCt As Integer = 0 To arrFailedItms.Length - 2
                If iItemNo = arrFailedItms(iFlCt) Then
                    bAddToSource = False
                End If
            Next
            If bAddToSource Then
                lstSource.Items.Remove(Itm)
            End If
            bAddToSource = True
            iItemNo = iItemNo + 1
        Next

        ' Refreshes the row combo list once the lists have changed.
        RefreshRowComboList()
    End Sub

    Private Sub RowsSortItem_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) _
    Handles lstAvl.DragEnter, lstRows.DragEnter, lstColumns.DragEnter
        ' KeyState 1 is the left mouse button with no modifier keys, which gives Copy; anything
        ' else gives Move. Non-text data, such as the item collection these lists drag, gets All.
        ' The drop handler does not read Effect, so this only changes the cursor.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub RowsSortItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) _
    Handles lstAvl.ItemDrag, lstRows.ItemDrag, lstColumns.ItemDrag
        ' The origin list is stored before DoDragDrop because the drop handler runs during that
        ' call and needs lstSource to remove accepted items.
        lstSource = sender

        lstSource.DoDragDrop(lstSource.SelectedItems, DragDropEffects.All)
    End Sub


    ''' <summary>
    ''' This function is used to initiate the step 2 of reports.
    ''' Sets title and subtitle.
    ''' Initializes the range table for color settings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitiateStep2()
        ' Layout is suspended while the stored title and subtitle are copied back into the text
        ' boxes.
        pnlStep2.SuspendLayout()
        txtTitle.Text = msTitle
        txtSubTitle.Text = msSubTitle

        With moRangeTable
            ' Columns are added only the first time, so ranges built earlier survive a return to
            ' step 2. Their order matters: Column_Changing and UpdateRangeTable use ordinals 0 to
            ' 11, for example 1 and 2 for the bounds and 11 for the break method.
            If moRangeTable.Columns.Count = 0 Then
                ' AllowNew is turned off so a grid bound to the default view cannot add blank
                ' range rows.
                .DefaultView.AllowNew = False

                .Columns.Add("Range")
                .Columns.Add("RangeFrom")
                .Columns.Add("RangeTo")
                .Columns.Add("Count")
                .Columns.Add("Color")
                .Columns.Add("IndicatorName")
                .Columns.Add("Minimum")
                .Columns.Add("Maximum")
                .Columns.Add("Decimal")
                .Columns.Add("ID")
                .Columns.Add("HighGood")
                .Columns.Add("BreakMethod")
            End If
        End With
        pnlStep2.ResumeLayout()
        ' The step is marked as processed before the check decides whether coloring can be
        ' offered.
        mbProcessedStep2 = True
        CheckPureAlphabeticDB()
    End Sub

    Private Sub CheckPureAlphabeticDB()
        Dim bAlphabeticOnly As Boolean = True
        ' Stops at the first Data_Value that is numeric once GetValue and SetDecimalSeparator have
        ' prepared it. If no row is numeric, numeric color ranges cannot apply, so the color
        ' checkbox is disabled.
        For Each drv As DataRowView In goDataView.DefaultView
            If IsNumeric(SetDecimalSeparator(GetValue(drv("Data_Value"), False, FOOTNOTES_DELIMITER), "")) Then
                bAlphabeticOnly = False
                Exit For
            End If
        Next

        If bAlphabeticOnly Then
            chkApplyColor.Enabled = False
        Else
            chkApplyColor.Enabled = True
        End If
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        ' Keeps msTitle in step with each edit so InitiateStep2 can restore it later.
        msTitle = txtTitle.Text
    End Sub

    Private Sub txtsubTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTitle.TextChanged
        ' Keeps msSubTitle in step the same way.
        msSubTitle = txtSubTitle.Text
    End Sub

    ''' <summary>
    ''' 'This chalks out the algo to create ranges based on the user input..
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)

        ' Returns at once while mbProcessing is set, so changes made while that flag is up skip
        ' the range recalculation.
        If mbProcessing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim iBreaks, iSide, iDecimal, iRowNO, i, iBreakMethod As Integer
        Dim sID As String
        Dim sDiff As String
        Dim dblMin, dblMax, dblStart, dblEnd As Double
        Dim drwCh As DataRow
        Dim iInterval As Integer, iRange As Double
        Dim dblInterval As Double
        Dim dblRangeStVal, dblRangeEndVal As Double
        Dim rngRw As DataRow

        Try
            ' The edited row is taken from the grid's active cell, not from the event's row, so
            ' the grid and msRangeTbl must keep the same row order.
            iRowNO = Me.dgrange.ActiveCell.Row.Index
            'Get Breaks and the range
            sDiff = ""
            sID = Me.dgrange.Rows(iRowNO).Cells("ID").Text
            ' Reads the stored settings of the edited range from the first moRangeTable row whose
            ' ID matches: bounds from columns 1 and 2, minimum and maximum from 6 and 7, decimals
            ' from 8, HighGood from 10 and break method from 11. The number of breaks comes from
            ' iNoOfBreaks.
            For Each drwCh In moRangeTable.Select("ID = '" & RemoveQuotes(sID) & "'")
                dblStart = drwCh(1)
                dblEnd = drwCh(2)
                iBreaks = iNoOfBreaks
                dblMin = drwCh(6)
                dblMax = drwCh(7)
                iDecimal = drwCh(8)
                iSide = drwCh(10)
                iBreakMethod = drwCh(11)
                Exit For
            Next

            ' An edit to column 0 changes the legend text. With cmbHighGood at index 0 the legend
            ' index is the row index; otherwise it is reversed, so with 5 entries row 1 maps to
            ' index 3. Empty text is ignored.
            Select Case e.Column.Ordinal
                Case 0
                    If Me.cmbHighGood.SelectedIndex = 0 Then
                        If e.ProposedValue.ToString.Length > 0 Then
                            arrLegend(iRowNO) = CStr(e.ProposedValue)
                        End If
                    Else
                        If e.ProposedValue.ToString.Length > 0 Then
                            arrLegend(arrLegend.Length - 1 - iRowNO) = CStr(e.ProposedValue)
                        End If
                    End If

                Case 1
                    If IsNumeric(e.ProposedValue) Then
                        ' A new From value above the row's To or below msMin is refused. The
                        ' proposed value is reset to the stored start and the handler exits
                        ' without rebuilding. A valid value updates the bound, the label and the
                        ' count in msRangeTbl.
                        If CDbl(e.ProposedValue) > CDbl(Me.dgrange.Rows(iRowNO).Cells(2).Text) Or CDbl(e.ProposedValue) < CDbl(msMin) Then
                            e.ProposedValue = dblStart
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        msRangeTbl.Rows(iRowNO).Item(1) = e.ProposedValue
                        msRangeTbl.Rows(iRowNO).Item(0) = FormatNumber(e.ProposedValue, iDecimal) & " - " & FormatNumber(dblEnd, iDecimal)
                        msRangeTbl.Rows(iRowNO).Item(3) = moTable.GetIndRangeRowcount(Me.cmbIndicator.Text, CDbl(e.ProposedValue), CDbl(Me.dgrange.Rows(iRowNO).Cells(2).Text))
                    End If
                Case 2
                    If IsNumeric(e.ProposedValue) Then
                        ' This mirrors the From case: a To value below the row's From or above
                        ' msMax is refused and reset to the stored end.
                        If CDbl(e.ProposedValue) < CDbl(Me.dgrange.Rows(iRowNO).Cells(1).Text) Or CDbl(e.ProposedValue) > CDbl(msMax) Then
                            e.ProposedValue = dblEnd
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        msRangeTbl.Rows(iRowNO).Item(2) = e.ProposedValue
                        msRangeTbl.Rows(iRowNO).Item(0) = FormatNumber(dblStart, iDecimal) & " - " & FormatNumber(e.ProposedValue, iDecimal)
                        msRangeTbl.Rows(iRowNO).Item(3) = moTable.GetIndRangeRowcount(Me.cmbIndicator.Text, Me.dgrange.Rows(iRowNO).Cells(1).Text, CDbl(e.ProposedValue))
                        'Update remaining Range

                        If iBreakMethod = 2 Then
                            ' With break method 2, the rows after the edited one are spread again
                            ' between one step above the new end and msMax. One step is one unit
                            ' of the shown precision, so iDecimal 1 gives 0.1.
                            dblInterval = 1 / (10 ^ iDecimal)

                            dblRangeEndVal = msMax
                            'Find remaining rows...
                            iInterval = iBreaks - (iRowNO + 1)
                            dblRangeStVal = Math.Min((e.ProposedValue + dblInterval), dblRangeEndVal)


                            If dblRangeStVal = dblRangeEndVal Then
                                iRange = 0
                            Else
                                ' Worked example: iDecimal 0, msMax 100, 4 breaks, row 0's To set
                                ' to 40. Then iInterval is 3, the start is 41, and iRange is
                                ' Round((100-41+1-3)/3) = 19. The rows become 41-60, 61-80 and
                                ' 81-100, each holding 20 whole values.
                                iRange = Math.Round(((dblRangeEndVal - dblRangeStVal + dblInterval - (iInterval * dblInterval)) / iInterval), iDecimal)
                            End If

                            For Counter As Integer = iRowNO + 1 To iBreaks - 1
                                'iRowNO itself should be excluded
                                If Counter = iRowNO + 1 Then
                                    ' The first following row starts at dblRangeStVal. Each later
                                    ' row starts one step after the previous row's end, capped at
                                    ' msMax.
                                    msRangeTbl.Rows(Counter).Item(1) = FormatNumber(dblRangeStVal, iDecimal)
                                Else
                                    msRangeTbl.Rows(Counter).Item(1) = FormatNumber(Math.Min((msRangeTbl.Rows(Counter - 1).Item(2) + dblInterval), dblRangeEndVal), iDecimal)
                                End If

                                ' The last row always ends exactly at msMax, so rounding in iRange
                                ' cannot leave the top of the range uncovered.
                                If Counter = iBreaks - 1 Then
                                    msRangeTbl.Rows(Counter).Item(2) = dblRangeEndVal
                                Else
                                    msRangeTbl.Rows(Counter).Item(2) = Math.Min((msRangeTbl.Rows(Counter).Item(1) + iRange), dblRangeEndVal)
                                End If

                                msRangeTbl.Rows(Counter).Item(0) = FormatNumber(msRangeTbl.Rows(Counter).Item(1), iDecimal) & " - " & FormatNumber(msRangeTbl.Rows(Counter).Item(2), iDecimal)
                                ' Each redistributed row gets its label and its count of matching
                                ' values recalculated.
                                msRangeTbl.Rows(Counter).Item(3) = moTable.GetIndRangeRowcount(Me.cmbIndicator.Text, msRangeTbl.Rows(Counter).Item(1), msRangeTbl.Rows(Counter).Item(2))

                            Next
                        End If
                    End If
            End Select

            Dim rw As DataRow

            ' All moRangeTable rows of the current indicator are replaced with rows rebuilt from
            ' msRangeTbl, at most iBreaks of them.
            For Each rw In moRangeTable.Select("IndicatorName = '" & RemoveQuotes(cmbIndicator.Text) & "'")
                moRangeTable.Rows.Remove(rw)
            Next

            For i = 0 To Math.Min(iBreaks - 1, msRangeTbl.Rows.Count - 1)

                '4:Add into RangeTable
                rngRw = moRangeTable.NewRow
                rngRw(0) = msRangeTbl.Rows(i).Item(0)
                rngRw(1) = msRangeTbl.Rows(i).Item(1)
                rngRw(2) = msRangeTbl.Rows(i).Item(2)
                rngRw(3) = msRangeTbl.Rows(i).Item(3)
                rngRw(4) = msRangeTbl.Rows(i).Item(4)
                rngRw(5) = Me.cmbIndicator.Text
                ' Minimum, maximum, decimals, side and break method are copied from the row read
                ' at the start, so an edit never changes them.
                rngRw(6) = dblMin
                rngRw(7) = dblMax
                rngRw(8) = iDecimal
                ' The ID is rebuilt from the bounds, for example "41_60_" plus the indicator name.
                ' It changes whenever a bound changes, which is why the grid is refilled straight
                ' after.
                rngRw(9) = msRangeTbl.Rows(i).Item(1) & "_" & msRangeTbl.Rows(i).Item(2) & "_" & cmbIndicator.Text
                rngRw(10) = iSide
                rngRw(11) = iBreakMethod
                moRangeTable.Rows.Add(rngRw)

            Next
            FillRangeGrid()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' The cursor is reset here even after a caught error; the early exits reset it themselves.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' This function takes the indicator change scenario into account and changes the range table values accordingly..
    ''' </summary>
    ''' <param name="sColumn"></param>
    ''' <param name="sVal"></param>
    ''' <param name="sIDVal"></param>
    ''' <remarks></remarks>
    Private Sub UpdateRangeTable(ByVal sColumn As String, ByVal sVal As String, ByVal sIDVal As String)
        Dim Count As Integer
        Dim sIndicatorName As String

        Try

            sIndicatorName = cmbIndicator.Text

            'Update records with changed Values
            Dim drwOldRows As DataRow
            Dim drwNewRow As DataRow

            'Change the entry only for the current indicator
            For Each drwOldRows In moRangeTable.Select("ID = '" & sIDVal & "'")
                ' Each row with the given ID is replaced by a copy made column by column. When
                ' sColumn names ordinal 1 or 2, that column takes sVal and the label in column 0
                ' is rebuilt as "from - to" from the new and the old bound, without number
                ' formatting.
                drwNewRow = moRangeTable.NewRow

                For Count = 0 To moRangeTable.Columns.Count - 1
                    If moRangeTable.Columns(Count).ColumnName <> sColumn Then
                        drwNewRow(Count) = drwOldRows(Count)
                    Else
                        If Count = 1 Then
                            drwNewRow(Count) = sVal
                            drwNewRow.Item(0) = sVal & " - " & drwOldRows.Item(2)
                        ElseIf Count = 2 Then
                            drwNewRow(Count) = sVal
                            drwNewRow.Item(0) = drwOldRows.Item(1) & " - " & sVal
                        End If
                    End If
                Next
                ' Removing and adding again places the replaced row at the end of moRangeTable.
                moRangeTable.Rows.Remove(drwOldRows)
                moRangeTable.Rows.Add(drwNewRow)
            Next
            Dim drw As DataRow
            Dim sTmp As String
            For Each drw In moRangeTable.Select()
                For Count = 0 To moRangeTable.Columns.Count - 1
                    sTmp = drw(Count)
                Next
            Next
            FillRangeGrid()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Function UpdateFurtherRanges(ByVal sColumn As String, ByVal sIDVal As String)
        Dim sIndicatorName As String        'activeIndicator
        Try

            sIndicatorName = cmbIndicator.Text

            Dim drwOldRows As DataRow

            For Each drwOldRows In moRangeTable.Select("IndicatorName = '" & sIndicatorName & "' AND ID <> '" & sIDVal & "'")

            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    Private Sub btnSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnsort.Click
        ' Each click flips the sort direction. Images 11 and 12 of the main form's image list show
        ' ascending and descending.
        mbSortOrderAsc = Not mbSortOrderAsc

        If mbSortOrderAsc Then
            btnsort.Image = goFrmMain.imgLst_16x16.Images(11)
        Else
            btnsort.Image = goFrmMain.imgLst_16x16.Images(12)
        End If
    End Sub

    Private Sub chkSort_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSort.CheckedChanged
        mbSortData = chkSort.Checked
    End Sub

    Private Sub chkFootnotes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFootnotes.CheckedChanged
        mbFootnotes = chkFootnotes.Checked
        ' Inline footnotes make sense only with footnotes, so unchecking footnotes also unchecks
        ' and disables the inline option.
        If chkFootnotes.Checked Then
            chkInLine.Enabled = True
        Else
            chkInLine.Enabled = False
            chkInLine.Checked = False
        End If

        If chkFootnotes.Checked = False Then
            goDataView = Nothing
        End If
    End Sub

    Private Sub chkNotes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotes.CheckedChanged
        ' Checking notes while the box is hidden keeps the check only when gbNotesExists is set;
        ' it then shows notes and inline notes. Unchecking disables and clears the inline notes
        ' option.
        If chkNotes.Checked Then
            If Not chkNotes.Visible Then
                Dim oDb As DI5_DB.DataBase
                oDb = getNewDatabase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
                If Not gbNotesExists Then
                    chkNotes.Checked = False
                Else
                    chkNotes.Visible = True
                    chkNotesInline.Visible = True
                    chkNotesInline.Enabled = True
                End If
            Else
                chkNotesInline.Visible = True
                chkNotesInline.Enabled = True
            End If
        Else
            chkNotesInline.Enabled = False
            chkNotesInline.Checked = False
        End If
    End Sub

    Private Sub chkInLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInLine.CheckedChanged
        mbInline = chkInLine.Checked
    End Sub

    ''' <summary>
    ''' 'Decides to color the table based on the checkbox state
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkApplyColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkApplyColor.CheckedChanged

        ' While mbReportApplyColor is set, the handler returns at once and does not toggle
        ' mbApplyColor.
        If mbReportApplyColor Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        ' mbApplyColor is flipped rather than read from Checked, so it matches the checkbox only
        ' while every change passes through this handler.
        mbApplyColor = Not mbApplyColor
        pnlApplyColor.Visible = mbApplyColor
        changeRangeView()

        ' Range data is set up only the first time coloring is turned on, as tracked by
        ' mbProcessedRange.
        If mbProcessedRange = False Then
            InitializeRangeData()
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
