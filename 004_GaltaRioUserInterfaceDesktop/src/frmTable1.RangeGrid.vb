' Maintains the range (class break) settings of the selected indicator. moRangeTable holds the
' rows for every indicator, filtered by IndicatorName, while arrRangeColor and arrLegend hold the
' colours and legend labels of the current breaks. The button, combo and grid handlers all lead
' into GetRangeData, which regenerates rows through moTable when the break count differs or a
' refresh is forced. It then calls FillRangeGrid, which binds a fresh copy of the rows to dgrange,
' styles it, pushes the first row's settings back into the controls and mirrors the rows into
' msRangeTbl. When cmbHighGood is at index 1, array slots map to grid rows in reverse order.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Map
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports System.Text

Partial Public Class frmTable1
	Inherits RTLForm


#Region " Variable Declaration "

#End Region

       ''' <summary>
       ''' Commits pending grid edits and validates the typed minimum and maximum. It then decides
       ''' whether the indicator's existing rows can be reused or must be regenerated, and passes
       ''' that decision to GetRangeData as bForceRun.
       ''' </summary>
       Private Sub btnApplyRangeSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyRangeSettings.Click
           Dim bForceRun As Boolean
           Dim i As Integer
           ' Update on each row pushes any cell still being edited into the bound table before the
           ' values are read.
           For i = 0 To dgrange.Rows.Count - 1 'Force all the rows to be updated
               dgrange.Rows(i).Update()
           Next
           ' IsNumeric guards the Single conversions below; a non-numeric entry stops here with
           ' focus on the offending box.
           If Not (IsNumeric(Me.txtMinimum.Text)) Then
               ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
               txtMinimum.Focus()
               Exit Sub
           End If
           If Not (IsNumeric(Me.txtMaximum.Text)) Then
               ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
               txtMaximum.Focus()
               Exit Sub
           End If
           ' Example: a minimum of 50 and a maximum of 10 fail here, and the minimum text is
           ' selected for retyping; equal values pass.
           If CType(Me.txtMinimum.Text, Single) > CType(Me.txtMaximum.Text, Single) Then
               ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
               txtMinimum.SelectionStart = 0
               txtMinimum.SelectionLength = Me.txtMinimum.Text.Length
               txtMinimum.Focus()
               Exit Sub
           End If
           Cursor = Cursors.WaitCursor
           ' Break method 2 leaves only column 2 editable, method 3 both columns 1 and 2, and
           ' methods 0 and 1 neither; FillRangeGrid applies the same mapping after rebinding.
           ' Other values leave activation unchanged.
           Select Case CType(cmbBreaks.SelectedValue, Integer)
               Case 2 : _
                   dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled : _
                   dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
               Case 3 : _
                   dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit : _
                   dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
               Case 0, 1 : _
                   dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled : _
                   dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
           End Select
           'iNoOfBreaks global variable is holding the no of breaks for current indicator 
           iNoOfBreaks = nudBreaks.Value
           ' ReDim Preserve keeps existing colours and labels in their slots. Growing from 3 to 5
           ' breaks leaves the last slot Nothing, so GetRangeData then refills every colour and
           ' label from defaults; shrinking drops the trailing entries and keeps the rest.
           If Not arrRangeColor.Length = System.Convert.ToInt32(nudBreaks.Value) Then
               ReDim Preserve arrRangeColor(System.Convert.ToInt32(nudBreaks.Value) - 1)
               ReDim Preserve arrLegend(System.Convert.ToInt32(nudBreaks.Value) - 1)
           End If
           Dim drs As DataRow()
           ' RemoveQuotes is applied to the indicator name before it is embedded in the Select
           ' filter; the matching rows are the breaks stored by the last generation.
           drs = moRangeTable.Select("IndicatorName='" & RemoveQuotes(cmbIndicator.Text) & "'")
           If drs.Length > 0 Then
               'required is changed or not
               'This is done to take care of the scenario when 
               ' a. Indicator has min and max value single and user changes any of the setting in pnlRange%
               ' b. Indicator has min >0 and max value >0 and user selects different method resulting in generation of 0 valued class which cues the bar to resemble the scrollbar 
               'And in case of "EqualCount" Breaks method , breaks will be re evaluated every time.... so reset it to get the actual result
               If (CInt(drs(0)("BreakMethod")) <> CInt(cmbBreaks.SelectedValue)) OrElse (drs(0)("Decimal") <> Me.nudDecimal.Value) Then
                   ' A changed break method or decimal count forces regeneration even when the
                   ' break count and bounds are unchanged.
                   bForceRun = True
               End If

               'required is changed or not
               If drs.Length <> System.Convert.ToInt32(nudBreaks.Value) OrElse drs(0)("Minimum") <> Me.txtMinimum.Text OrElse drs(0)("Maximum") <> Me.txtMaximum.Text Then
                   'check for invalid entry
                   If CSng(txtMinimum.Text) > CSng(drs(0)("Maximum")) Then
                       ' A minimum above the previously stored maximum is rejected by restoring
                       ' the stored minimum, selecting it and warning. The cursor is reset first
                       ' because this exit skips the reset at the end.
                       txtMinimum.Text = drs(0)("Minimum")
                       txtMinimum.Focus()
                       txtMinimum.SelectAll()
                       Me.Cursor = Cursors.Default
                       ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                       Exit Sub
                   End If
                   ' Any change in row count, minimum or maximum also forces regeneration.
                   bForceRun = True
               End If
           End If
           ' With bForceRun False, GetRangeData still regenerates when the stored row count
           ' differs from iNoOfBreaks.
           GetRangeData(bForceRun)
           Me.Cursor = Cursors.Default
       End Sub 'btnApplyRangeSettings_Click

       ''' <summary>
       ''' Clearing mbProcessedRange during the load makes GetRangeData pass True as the last
       ''' argument of GenerateEqualCount. The flag is then set again, so later loads pass False.
       ''' Skipped while mbProcessing is set.
       ''' </summary>
       Private Sub cmbIndicator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIndicator.SelectedIndexChanged
           If mbProcessing Then Return
           Me.Cursor = Cursors.WaitCursor
           mbProcessedRange = False
           GetRangeData()
           mbProcessedRange = True
           Me.Cursor = Cursors.Default
       End Sub 'cmbIndicator_SelectedIndexChanged

       ''' <summary>
       ''' Acts only when the active cell lies in column index 12. The chosen colour is written as
       ''' an HTML colour string to the matching moRangeTable row and into arrRangeColor, then
       ''' UpdateColorPattern reapplies the array to all rows of the indicator.
       ''' </summary>
       Private Sub dgRange_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgrange.MouseUp
           'show color selection dialog box to select the color of icons.
           If IsNothing(dgrange.ActiveCell) Then Exit Sub
           Dim ibreaktype As Integer = cmbBreaks.SelectedValue
           If dgrange.ActiveCell.Column.Index = 12 Then 'means color column
               Dim dlg As New System.Windows.Forms.ColorDialog

               ' The dialog opens on the cell's current colour, parsed from its HTML form.
               dlg.Color = ColorTranslator.FromHtml(dgrange.ActiveCell.Text)

               'display the dialog and check the result so that selection is not cancelled by the user
               If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                   ' The row is found by its ID value, and column position 4 of the first match
                   ' receives the colour.
                   moRangeTable.Select("ID='" & RemoveQuotes(dgrange.ActiveRow.Cells("ID").Text.ToString) & "'")(0)(4) = ColorTranslator.ToHtml(dlg.Color)
                   ' With cmbHighGood at index 0, grid row n maps to array slot n; otherwise the
                   ' mapping is mirrored, so with 4 breaks grid row 0 writes slot 3 and row 3
                   ' writes slot 0.
                   If cmbHighGood.SelectedIndex = 0 Then
                       arrRangeColor(dgrange.ActiveRow.Index) = ColorTranslator.ToHtml(dlg.Color) 'storing that in "arrRangeColor" variable also
                   Else
                       arrRangeColor(arrRangeColor.Length - 1 - dgrange.ActiveRow.Index) = ColorTranslator.ToHtml(dlg.Color) 'storing that in "arrRangeColor" variable also
                   End If
                   UpdateColorPattern()
               End If
               dlg = Nothing
           End If
       End Sub 'dgRange_MouseUp
       ''' <summary>
       ''' Reapplies colours and legends from arrRangeColor and arrLegend to the indicator's stored
       ''' rows in the order set by the new selection, records the selection in HighGood, then
       ''' redraws via FillRangeGrid. Skipped while mbProcessing is set, which FillRangeGrid does
       ''' while it sets this combo itself.
       ''' </summary>
       Private Sub cmbHighGood_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHighGood.SelectedIndexChanged
           If mbProcessing Then Exit Sub
           If Me.cmbHighGood.SelectedIndex = 0 Then
               Dim LegendStringIndex As Integer = 0
               For Each dgdr As DataRow In moRangeTable.Select("IndicatorName='" + RemoveQuotes(Me.cmbIndicator.Text) + "'")
                   dgdr("Color") = arrRangeColor(LegendStringIndex)
                   dgdr("Range") = arrLegend(LegendStringIndex)
                   dgdr("HighGood") = Me.cmbHighGood.SelectedIndex
                   LegendStringIndex += 1
               Next
           ElseIf Me.cmbHighGood.SelectedIndex = 1 Then
               ' Example with 3 rows: row 0 gets slot 2, row 1 slot 1 and row 2 slot 0. The loop
               ' relies on the indicator having no more rows than the arrays have slots.
               Dim LegendStringIndex As Integer = arrRangeColor.Length - 1
               Dim LegendNameCount As Integer = 0
               For Each dgdr As DataRow In moRangeTable.Select("IndicatorName='" + RemoveQuotes(Me.cmbIndicator.Text) + "'")
                   dgdr("Color") = arrRangeColor(LegendStringIndex)
                   dgdr("Range") = arrLegend(LegendStringIndex)
                   dgdr("HighGood") = Me.cmbHighGood.SelectedIndex
                   LegendStringIndex -= 1
                   LegendNameCount += 1
               Next
           End If
           FillRangeGrid()
       End Sub 'cmbHighGood_SelectedIndexChanged

       ''' <summary>
       ''' Regenerates the indicator's rows when their count differs from iNoOfBreaks or bFreshData
       ''' is True; otherwise moRangeTable is left as it is. In both cases the grid is refilled at
       ''' the end.
       ''' </summary>
       Private Sub GetRangeData(Optional ByVal bFreshData As Boolean = False)
           'This procedure will call appropriate function (depends on range type) to return the appropriate 
           'range for a particular indicator.
           If iNoOfBreaks = 0 Then
               ' An iNoOfBreaks of zero means no count has been set yet, so the spinner value is
               ' used.
               iNoOfBreaks = nudBreaks.Value
           End If

           Dim dtRange As System.Data.DataTable = New System.Data.DataTable
           Dim dr As DataRow
           Dim i As Integer
           Dim ibreaktype As Integer = cmbBreaks.SelectedValue

           Dim drs As DataRow() = moRangeTable.Select("IndicatorName='" & RemoveQuotes(cmbIndicator.Text) & "'")

           If drs.Length <> iNoOfBreaks OrElse bFreshData Then
               If drs.Length > 0 Then
                   ' Without a forced refresh, the stored BreakMethod wins over the combo, so a
                   ' count change alone keeps the method that produced the old rows.
                   If Not bFreshData Then
                       ibreaktype = drs(0)("BreakMethod")
                   End If

                   'Remove rows from (Delete) for the selected indicator
                   For Each dr In drs
                       ' The old rows are removed before the new ones are imported, so the
                       ' indicator never holds two sets.
                       moRangeTable.Rows.Remove(dr)
                   Next
               End If

               Dim sMin As String
               Dim sMax As String

               ' A forced refresh uses the typed bounds; otherwise the bounds are obtained from
               ' the data through moTable.GetMinMaxValueOfIndicator.
               If bFreshData Then
                   sMin = txtMinimum.Text.Trim
                   sMax = txtMaximum.Text.Trim
               Else
                   moTable.GetMinMaxValueOfIndicator(cmbIndicator.Text, sMin, sMax)

               End If
               ' Rounding to 13 decimals trims floating-point noise from the bounds. These rounded
               ' strings are what get stored in the rows and compared later by the apply handler.
               sMax = Math.Round(CType(sMax, Double), 13).ToString
               sMin = Math.Round(CType(sMin, Double), 13).ToString
               'store max and min incase of Quick value setting for any other measure which are "Richer than PNLRange"
               'Helpful in avoiding the recalculation but only and only for Max and Min.
               msMax = sMax
               msMin = sMin

               ' Method 1 uses GenerateEqualSize; methods 0, 2 and 3 all use GenerateEqualCount,
               ' with method 3 passing the decimal count as Integer. Any other value leaves
               ' dtRange as the empty table created above.
               Select Case ibreaktype
                   Case 1 '=> "Equal Interval"
                       'please note that We have already nullified the effect of "0" valued class or "Same value" in case of min=max because Na & 0 classes have to be separately rendered in our maps
                       dtRange = moTable.GenerateEqualSize(CType(sMax, Double), CType(sMin, Double), iNoOfBreaks, nudDecimal.Value, cmbIndicator.Text)

                   Case 0 '=> "Equal Count"
                       dtRange = moTable.GenerateEqualCount(CType(sMax, Double), CType(sMin, Double), iNoOfBreaks, nudDecimal.Value, cmbIndicator.Text, Not mbProcessedRange)

                   Case 2
                       dtRange = moTable.GenerateEqualCount(CType(sMax, Double), CType(sMin, Double), iNoOfBreaks, nudDecimal.Value, cmbIndicator.Text, Not mbProcessedRange)

                   Case 3
                       dtRange = moTable.GenerateEqualCount(CType(sMax, Double), CType(sMin, Double), iNoOfBreaks, CInt(nudDecimal.Value), cmbIndicator.Text, Not mbProcessedRange)
               End Select

               ' If the colour array is unfilled (last slot Nothing or first slot empty), the
               ' generated colours are copied into it. Otherwise the array's colours overwrite the
               ' generated ones, so picked colours survive regeneration unless the array grew.
               If arrRangeColor(arrRangeColor.Length - 1) = Nothing OrElse arrRangeColor(0).Length = 0 Then
                   For i = 0 To arrRangeColor.Length - 1
                       arrRangeColor(i) = dtRange.Rows(i)("Color").ToString
                   Next
               Else
                   For i = 0 To dtRange.Rows.Count - 1
                       dtRange.Rows(i)("Color") = arrRangeColor(i)
                   Next
               End If
               ' Missing labels are all replaced by the localized LABEL text plus a 1-based
               ' number, so the third break gets that text followed by " 3"; filled arrays are
               ' kept.
               If arrLegend(arrLegend.Length - 1) = Nothing OrElse arrLegend(0).Length = 0 Then
                   For i = 0 To dtRange.Rows.Count - 1
                       arrLegend(i) = GetLngStringValue(GetLanguageFile(), "LABEL") & " " & i + 1
                   Next
               End If

               'Add few entries in dtTable
               With dtRange
                   ' The added columns are untyped, so they take the DataTable default of String.
                   .Columns.Add("IndicatorName")
                   .Columns.Add("Minimum")
                   .Columns.Add("Maximum")
                   .Columns.Add("Decimal")
                   .Columns.Add("ID")
                   .Columns.Add("HighGood")
                   .Columns.Add("BreakMethod")
               End With
               For Each dr In dtRange.Rows
                   dr("IndicatorName") = cmbIndicator.Text
                   dr("Minimum") = sMin
                   dr("Maximum") = sMax
                   dr("Decimal") = nudDecimal.Value
                   ' ID joins the values at column positions 1, 2 and 5 of the generated table
                   ' with underscores; the colour handler finds rows by this value.
                   dr("ID") = dr(1).ToString & "_" & dr(2).ToString & "_" & dr(5).ToString
                   ' HighGood is reset to 0 on every regeneration, so the order combo returns to
                   ' index 0 when FillRangeGrid reads the first row.
                   dr("HighGood") = 0
                   dr("BreakMethod") = ibreaktype
               Next

               'Add range of selected indicator in rangetable
               For Each dr In dtRange.Rows
                   ' ImportRow copies each row into moRangeTable, matching columns by name.
                   moRangeTable.ImportRow(dr)
               Next
           End If
           'Fill data grid
           Try
               ' Any exception from refilling the grid becomes the Invalid_selections message.
               ' This includes the one raised when the indicator has no rows and FillRangeGrid
               ' reads row 0.
               FillRangeGrid()
           Catch ex As Exception
               ShowMsg(MessageStrings.Invalid_selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
           End Try
           dtRange = Nothing
           drs = Nothing
       End Sub 'GetRangeData

       ''' <summary>
       ''' Writes arrRangeColor into the indicator's stored rows, mirrored when cmbHighGood is not
       ''' at index 0. It then calls GetRangeData without forcing, which with an unchanged count
       ''' just refills the grid.
       ''' </summary>
       Private Sub UpdateColorPattern()
           'find out the rows in the range table for selected indicator 
           'change the color as specified
           Dim drs As DataRow() = moRangeTable.Select("IndicatorName='" & RemoveQuotes(cmbIndicator.Text) & "'")
           For i As Integer = 0 To drs.Length - 1
               If cmbHighGood.SelectedIndex = 0 Then
                   drs(i)("Color") = arrRangeColor(i)
               Else
                   drs(i)("Color") = arrRangeColor(arrRangeColor.Length - i - 1)
               End If
           Next


           GetRangeData()
       End Sub 'UpdateColorPattern

       ''' <summary>
       ''' Builds a fresh display table from the selected indicator's rows, binds it to dgrange and
       ''' syncs the setting controls and msRangeTbl with it. An empty moRangeTable clears
       ''' mbReportApplyColor and returns before anything is bound.
       ''' </summary>
       Private Sub FillRangeGrid()
           If moRangeTable.Rows.Count = 0 Then mbReportApplyColor = False : Exit Sub
           Dim dr As DataRow
           Dim iCol As Integer
           Dim i As Integer
           Dim dTable As New System.Data.DataTable
           ' Clone copies the schema only; DisplayColor is added on top and the table is named
           ' TblRange.
           dTable = moRangeTable.Clone
           dTable.Columns.Add("DisplayColor")
           dTable.Rows.Clear()
           dTable.TableName = "TblRange"

           For Each dr In moRangeTable.Select("IndicatorName='" + RemoveQuotes(cmbIndicator.Text) + "'")

               dTable.ImportRow(dr)
           Next
           ' The handler is attached before the legend writes below, so those writes raise
           ' ColumnChanging too, while mbProcessing is set.
           AddHandler dTable.ColumnChanging, AddressOf Column_Changing
           If Not IsNothing(arrLegend(0)) Then
               mbProcessing = True
               ' HighGood of the first row decides the order. A value of 0 writes arrLegend
               ' forward into column 0; any other value starts from the slot matching the last row
               ' and goes backward.
               If dTable.Rows(0)("HighGood") = 0 Then
                   Dim LegendStringIndex As Integer = 0
                   For Each dgrdr As DataRow In dTable.Rows
                       dgrdr(0) = arrLegend(LegendStringIndex)
                       LegendStringIndex += 1
                   Next
               Else
                   Dim LegendStringIndex As Integer = dTable.Rows.Count - 1
                   For Each dgrdr As DataRow In dTable.Rows

                       dgrdr(0) = arrLegend(LegendStringIndex)
                       LegendStringIndex -= 1
                       If LegendStringIndex > arrLegend.Length - 1 Then Exit For
                   Next
               End If

               mbProcessing = False
           End If
           ' Clearing DataSource first makes the grid rebind to the new table; AllowNew False
           ' removes the add-row.
           Me.dgrange.DataSource = Nothing
           dTable.DefaultView.AllowNew = False
           Me.dgrange.DataSource = dTable

           ' Styling must follow binding because it looks up columns by name in band 0.
           ApplyRangeGridStyle()
           changeRangeView()

           If dgrange.DisplayLayout.Bands(0).Columns.Count > 0 Then
               Select Case CType(cmbBreaks.SelectedValue, Integer)
                   Case 2 : _
                       dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled : _
                       dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                   Case 3 : _
                       dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit : _
                       dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                   Case 0, 1 : _
                                       dgrange.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled : _
                                       dgrange.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
               End Select
           End If


           'assign values to controls
           With dTable.Rows(0)
               ' The controls are loaded from the first row, so all rows of an indicator are
               ' expected to share these settings. mbProcessing is raised only around cmbHighGood,
               ' whose handler would otherwise rewrite the rows and refill the grid again.
               txtMinimum.Text = .Item("Minimum").ToString
               txtMaximum.Text = .Item("Maximum").ToString
               nudDecimal.Value = .Item("Decimal").ToString
               mbProcessing = True
               cmbHighGood.SelectedIndex = .Item("HighGood")
               mbProcessing = False
               cmbBreaks.SelectedValue = .Item("BreakMethod")
           End With

           ' msRangeTbl gets its five columns only once. Each row is seeded with four values,
           ' leaving the Color column at its default.
           If msRangeTbl.Columns.Count = 0 Then
               With msRangeTbl
                   .Columns.Add("Dummy") 'Because the first column does not seems to be painting correctly
                   .Columns.Add("Legend")
                   .Columns.Add("From")
                   .Columns.Add("To")
                   .Columns.Add("Color")
               End With
               msRangeTbl.Rows.Add("", "", "", "")
           End If

           ' Rows are only added until the display table's row count is reached, never removed, so
           ' extra rows from a larger earlier count keep their old values.
           For i = msRangeTbl.Rows.Count To dTable.Rows.Count - 1
               msRangeTbl.Rows.Add("", "", "", "")
           Next

           msRangeTbl.AcceptChanges()

           ' Values are copied by position: display columns 0 to 4 go into msRangeTbl columns 0 to
           ' 4, so the Dummy column receives display column 0.
           iCol = 0
           For Each dr In dTable.Rows
               For i = 0 To 4
                   Select Case i
                       Case 0
                           msRangeTbl.Rows(iCol).Item(i) = dr(0)
                       Case 1
                           msRangeTbl.Rows(iCol).Item(i) = dr(1)
                       Case 2
                           msRangeTbl.Rows(iCol).Item(i) = dr(2)
                       Case 3
                           msRangeTbl.Rows(iCol).Item(i) = dr(3)
                       Case 4
                           msRangeTbl.Rows(iCol).Item(i) = dr(4)
                   End Select

               Next
               iCol += 1
           Next
           dTable = Nothing
       End Sub 'FillRangeGrid

       ''' <summary>
       ''' Enables or disables the controls in pnlApplyColor according to mbApplyColor. The panel
       ''' and its child panels get a white background when enabled and #EFEFE9 when disabled, and
       ''' the children's own controls are enabled or disabled as well.
       ''' </summary>
       Private Sub changeRangeView()


           If mbApplyColor = True Then
               pnlApplyColor.BackColor = Color.White
           End If


           If mbApplyColor = False Then
               pnlApplyColor.BackColor = ColorTranslator.FromHtml("#EFEFE9")
           End If


           Dim i As Integer
           For Each c As Control In pnlApplyColor.Controls
               c.Enabled = mbApplyColor
               If TypeOf c Is Panel Then
                   If mbApplyColor = True Then
                       c.BackColor = Color.White

                   End If
                   If mbApplyColor = False Then
                       c.BackColor = ColorTranslator.FromHtml("#EFEFE9")


                   End If

               End If
               ' The While loop walks c's own children by index until the index passes the last
               ' one, then exits by setting i to -1; controls nested deeper are not visited.
               i = 0
               While i >= 0
                   If c.Controls.Count > i Then
                       c.Controls(i).Enabled = mbApplyColor
                       If TypeOf c Is Panel Then
                           If mbApplyColor = True Then
                               c.BackColor = Color.White

                           End If
                           If mbApplyColor = False Then
                               c.BackColor = ColorTranslator.FromHtml("#EFEFE9")

                           End If
                       End If
                       i += 1
                   Else
                       i = -1
                   End If
               End While
           Next 'Next Control
       End Sub 'changeRangeView

       ''' <summary>
       ''' Hides every column of band 0, then shows five named columns sized as fractions of the
       ''' pnlRange width and placed at VisiblePosition 0 to 4. ID gets position 5 but stays hidden.
       ''' </summary>
       Private Sub ApplyRangeGridStyle()

           'update the range grid
           Dim oLngDoc As System.Xml.XmlDocument
           Dim GridWidth As Integer
           Dim lCtr As Integer = 0


           oLngDoc = GetLanguageFile()

           GridWidth = pnlRange.Width
           With Me.dgrange
               'Set the display style 
               .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
               .DisplayLayout.Override.HeaderClickAction = CType(4, Infragistics.Win.UltraWinGrid.HeaderClickAction)
               .DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.Color.Empty
               .DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
               .DisplayLayout.GroupByBox.Hidden = True
               .Cursor = System.Windows.Forms.Cursors.Hand

               For lCtr = 0 To .DisplayLayout.Bands(0).Columns.Count - 1
                   .DisplayLayout.Bands(0).Columns(lCtr).Hidden = True
               Next
           End With


           For i As Integer = 0 To 5
               Select Case i
                   Case 0
                       With dgrange.DisplayLayout.Bands(0).Columns("Range")

                           ' The widths total 95 percent of the panel. For a width of 400 pixels
                           ' the columns get 160, 60, 60, 60 and 40, and ExtendLastColumn
                           ' stretches the last visible column into the remainder.
                           .Width = CInt(GridWidth * 0.4)
                           .Header.Caption = GetLngStringValue(oLngDoc, "RANGE")
                           .Header.VisiblePosition = i
                           ' Only the Range column is made editable here. From and To keep their
                           ' activation, which FillRangeGrid sets afterwards by break method;
                           ' Count and DisplayColor are read-only.
                           .CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                           .Hidden = False
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           .TabStop = False
                       End With

                   Case 1
                       With dgrange.DisplayLayout.Bands(0).Columns("RangeFrom")
                           .Width = CInt(GridWidth * 0.15)
                           .Header.Caption = GetLngStringValue(oLngDoc, "FROM")
                           .Header.VisiblePosition = i
                           .Hidden = False
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           .TabStop = False
                       End With

                   Case 2
                       With dgrange.DisplayLayout.Bands(0).Columns("RangeTo")
                           .Width = CInt(GridWidth * 0.15)
                           .Header.Caption = GetLngStringValue(oLngDoc, "TO")
                           .Header.VisiblePosition = i
                           .Hidden = False
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           ' RangeTo is the only column left as a tab stop.
                           .TabStop = True

                       End With

                   Case 3
                       With dgrange.DisplayLayout.Bands(0).Columns("Count")
                           .Width = CInt(GridWidth * 0.15)
                           .Header.Caption = GetLngStringValue(oLngDoc, "COUNT")
                           .Header.VisiblePosition = i
                           .CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                           .Hidden = False
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           .TabStop = False
                       End With

                   Case 4
                       With dgrange.DisplayLayout.Bands(0).Columns("DisplayColor")
                           .Width = CInt(GridWidth * 0.1)
                           .Header.Caption = GetLngStringValue(oLngDoc, "COLOR")
                           .Header.VisiblePosition = i
                           .Hidden = False
                           .CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           .TabStop = False
                       End With

                   Case 5
                       With dgrange.DisplayLayout.Bands(0).Columns("ID")
                           .Header.VisiblePosition = i
                           .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                           .TabStop = False

                       End With
               End Select

           Next
           oLngDoc = Nothing
           GridWidth = 0
       End Sub 'ApplyRangeGridStyle

   End Class 'frmTable1
