' Edits the value ranges of the selected indicator and splits notes out of table columns. Range
' counts come from equal-count or equal-size breaks built by moTable, or from counting matching
' rows in goDataView. A dgrange cell edit is checked against the other bound of its row and the
' indicator's limits, then applied to msRangeTbl. After that, the current indicator's rows in
' moRangeTable are dropped and rebuilt from msRangeTbl, and FillRangeGrid redraws the grid.
' ApplyNotes returns a new view in which each trailing value column is followed by a Notes column.
#Region "Option Statements"

Option Explicit On
Option Strict Off

#End Region

#Region "Imports Statements"

Imports Infragistics.Win.UltraWinGrid
Imports System.Resources
Imports System.Runtime.InteropServices
Imports DI5_MessageBox
#End Region

Partial Public Class frmTable1
	Inherits RTLForm


	#Region "Public Properties/Enums"
	'Public Notes delimiter
	#End Region 'Public Properties/Enums

	#Region "Variables Declaration"

	#End Region

	#Region "Controls"

	#End Region

	#Region "Methods"

	#Region "Other Methods"
	''' <summary>
	''' Fills RangeFrom, RangeTo and Count of DRow by its BreakMethod. Methods 0 and 1 copy row
	''' iCount of the generated break table, or zeros when that table is empty. Methods 2 and 3 keep
	''' the existing bounds and only recount the matching data rows.
	''' </summary>
	Private Sub GetRangeCount(ByRef DRow As DataRow, ByVal iCount As Integer)

		Dim dt As DataTable = Nothing
		Dim dti As DataTable = Nothing
		Select Case DRow("BreakMethod")
			Case 0

				dt = moTable.GenerateEqualCount(DRow("Maximum"), DRow("Minimum"), nudBreaks.Value, DRow("decimal"), DRow("indicatorname"), Not mbProcessedRange)
				If dt.Rows.Count > 0 Then
					DRow("RangeFrom") = dt.Rows(iCount)("RangeFrom")
					DRow("RangeTo") = dt.Rows(iCount)("RangeTo")
					DRow("Count") = dt.Rows(iCount)("Count")
				Else
					DRow("RangeFrom") = 0
					DRow("RangeTo") = 0
					DRow("Count") = 0
				End If
				dt.Dispose()

			Case 1
				dti = moTable.GenerateEqualSize(DRow("Maximum"), DRow("Minimum"), nudBreaks.Value, DRow("decimal"), DRow("indicatorname"))
				If dti.Rows.Count > 0 Then

					DRow("RangeFrom") = dti.Rows(iCount)("RangeFrom")
					DRow("RangeTo") = dti.Rows(iCount)("RangeTo")
					DRow("Count") = dti.Rows(iCount)("Count")
				Else
					DRow("RangeFrom") = 0
					DRow("RangeTo") = 0
					DRow("Count") = 0
				End If
				dti.Dispose()

			Case 2, 3
				' The filter doubles single quotes in the indicator name and replaces the current
				' culture's decimal separator with a dot, so a bound of 1,5 under a comma culture
				' is written as 1.5.
				DRow("COUNT") = goDataView.Select("Indicator_Name='" & Replace(CStr(DRow("IndicatorName")), "'", "''") & "' AND Data_Value >= '" & Replace(DRow("RangeFrom"), System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".") & "' AND Data_Value <= '" & Replace(DRow("RangeTo"), System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".") & "'").Length
		End Select

	End Sub

   ''' <summary>
   ''' Splits sString on sSeperator, adding one array slot each time the last slot is filled. For
   ''' "a,b,c" with "," it returns a, b and c. Consecutive separators give empty items, and an empty
   ''' input gives one empty item. A trailing separator adds no final empty item, because the loop
   ''' stops once i reaches the string length.
   ''' </summary>
   Private Function BreakString1(ByVal sString As String, ByVal sSeperator As String) As String()
       Dim arr(0) As String
       Dim i As Integer

       While True
           If Not IsNothing(arr(arr.Length - 1)) Then
               ReDim Preserve arr(arr.Length)
           End If

           If sString.IndexOf(sSeperator, i) = -1 Then
               'if no seperator then rest of the string is item
               arr(arr.Length - 1) = sString.Substring(i)
               Exit While
           Else
               'arr items are based on Zero's, so one less then total length
               arr(arr.Length - 1) = sString.Substring(i, sString.IndexOf(sSeperator, i) - i)
               i = sString.IndexOf(sSeperator, i) + sSeperator.Length
               If i >= sString.Length Then Exit While
           End If
       End While

       BreakString1 = arr
       arr = Nothing
       i = 0
   End Function


	''' <summary>
	''' Ignored while mbProcessing is set. Otherwise it checks and applies the edit to msRangeTbl,
	''' rewrites the current indicator's rows in moRangeTable and refreshes the grid.
	''' </summary>
	Private Sub dgrange_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs)
		If mbProcessing = True Then Exit Sub
		Me.Cursor = Cursors.WaitCursor
		Try
			Dim iNewrow As Integer
			Dim iBreaks, iDeci, i, iCount, iBreakMethod As Integer
			Dim dMax, dMin, dMys, dMye As Double
			Dim strid As String
			Dim sbErr As String
			Dim drRange As DataRow
			Dim oDMYRow, oAddRow As DataRow

			iNewrow = dgrange.ActiveCell.Row.Index()
			sbErr = ""
			strid = dgrange.Rows(iNewrow).Cells("ID").Text
			' Takes the bounds, limits, decimals, break method and column 11 from the first
			' moRangeTable row whose ID matches the edited grid row. If no row matches, these all
			' stay 0.
			For Each drRange In moRangeTable.Select("ID = '" & RemoveQuotes(strid) & "'")
				dMys = drRange.Item(1)
				dMye = drRange.Item(2)
				iBreaks = CInt(Me.nudBreaks.Value)
				dMax = drRange.Item(6)
				dMin = drRange.Item(7)
				iDeci = drRange.Item(8)
				iBreakMethod = drRange.Item(10)
				iCount = drRange.Item(11)
				Exit For
			Next

			Select Case e.Cell.Column.Index()

				Case 0
					If e.NewValue.ToString.Length > 0 Then
						' Column 0 holds the legend text, and an empty value leaves arrLegend
						' unchanged.
						arrLegend(iNewrow) = e.NewValue
					End If

				Case 1
					' Rejects a lower bound above the row's upper bound or below msMin. The cursor
					' is reset here because Exit Sub skips the reset at the end.
					If CDbl(e.NewValue) > CDbl(dgrange.Rows(iNewrow).Cells(2).Text) Or CDbl(e.NewValue) < CDbl(msMin) Then
						e.Cancel = True
						Me.Cursor = Cursors.Default
						Exit Sub
					Else
						msRangeTbl.Rows(iNewrow).Item(1) = e.NewValue
						msRangeTbl.Rows(iNewrow).Item(0) = FormatNumber(e.NewValue, iDeci, , , TriState.False) & " - " & FormatNumber(dMye, iDeci, , , TriState.False)
						msRangeTbl.Rows(iNewrow).Item(3) = moTable.GetIndRangeRowcount(cmbIndicator.Text, CDbl(e.NewValue), CDbl(dgrange.Rows(iNewrow).Cells(2).Text))
					End If

				Case 2
					If CDbl(e.NewValue) < CDbl(dgrange.Rows(iNewrow).Cells(1).Text) Or CDbl(e.NewValue) > CDbl(msMax) Then
						e.Cancel = True
						Me.Cursor = Cursors.Default
						Exit Sub
					Else
						msRangeTbl.Rows(iNewrow).Item(2) = e.NewValue
						msRangeTbl.Rows(iNewrow).Item(0) = FormatNumber(dMys, iDeci, , , TriState.False) & " - " & FormatNumber(e.NewValue, iDeci, , , TriState.False)
						msRangeTbl.Rows(iNewrow).Item(3) = moTable.GetIndRangeRowcount(cmbIndicator.Text, CDbl(dgrange.Rows(iNewrow).Cells(1).Text), CDbl(e.NewValue))
					End If
					' When column 11 of the range row is 2, the rows after the edited one are
					' spread again from one rounding unit above the new bound up to msMax. Example
					' with 0 decimals, msMax 100, four breaks and row 1 set to 50: dRoundVal is 1,
					' iBreak is 2 and dNewMin is 51. dStep is round((100 - 51 + 1 - 2) / 2) = 24,
					' giving 51 - 75 and 76 - 100.
					If iCount = 2 Then
						Dim iBreak As Integer
						Dim dRoundVal, dStep As Double
						Dim dMaxMin, dNewMin As Double

						dRoundVal = CDbl(1 / (10 ^ iDeci))
						dMaxMin = CDbl(msMax)
						iBreak = CInt(iBreaks - (iNewrow + 1))
						dNewMin = CDbl(Math.Min(CDbl(e.NewValue + dRoundVal), dMaxMin))
						' If the new bound already reaches msMax, every following row becomes
						' msMax - msMax.
						If dNewMin = dMaxMin Then
							dStep = 0
						Else
							dStep = CDbl(Math.Round((dMaxMin - dNewMin + dRoundVal - (iBreak * dRoundVal)) / iBreak, iDeci))
						End If
						Dim iLoop As Integer
						For iLoop = iNewrow + 1 To iBreaks - 1
							If iLoop = iNewrow + 1 Then
								msRangeTbl.Rows(iLoop).Item(1) = FormatNumber(dNewMin, iDeci, , , TriState.False)
							Else
								msRangeTbl.Rows(iLoop).Item(1) = FormatNumber(Math.Min(CDbl(msRangeTbl.Rows(iLoop - 1).Item(2) + dRoundVal), dMaxMin), iDeci, , , TriState.False)
							End If
							If iLoop = iBreaks - 1 Then
								' Pinning the last row to msMax keeps the rounding in dStep from
								' leaving a gap at the top.
								msRangeTbl.Rows(iLoop).Item(2) = dMaxMin
							Else
								msRangeTbl.Rows(iLoop).Item(2) = Math.Min(CDbl(msRangeTbl.Rows(iLoop).Item(1) + dStep), dMaxMin)
							End If
							msRangeTbl.Rows(iLoop).Item(0) = FormatNumber(msRangeTbl.Rows(iLoop).Item(1), iDeci, , , TriState.False) & " - " & FormatNumber(msRangeTbl.Rows(iLoop).Item(2), iDeci, , , TriState.False)
							msRangeTbl.Rows(iLoop).Item(3) = moTable.GetIndRangeRowcount(cmbIndicator.Text, CDbl(msRangeTbl.Rows(iLoop).Item(1)), CDbl(msRangeTbl.Rows(iLoop).Item(2)))
						Next
					End If
			End Select

			' Rebuilding every row of the indicator leaves iBreaks rows for it, even after a
			' legend-only edit.
			For Each oDMYRow In moRangeTable.Select("IndicatorName = '" & RemoveQuotes(cmbIndicator.Text) & "'")
				moRangeTable.Rows.Remove(oDMYRow)
			Next

			For i = 0 To CInt(iBreaks - 1)
				oAddRow = moRangeTable.NewRow
				oAddRow(0) = msRangeTbl.Rows(i).Item(0)
				oAddRow(1) = msRangeTbl.Rows(i).Item(1)
				oAddRow(2) = msRangeTbl.Rows(i).Item(2)
				oAddRow(3) = msRangeTbl.Rows(i).Item(3)
				oAddRow(4) = msRangeTbl.Rows(i).Item(4)
				oAddRow(5) = cmbIndicator.Text
				oAddRow(6) = CDbl(dMax)
				oAddRow(7) = CDbl(dMin)
				oAddRow(8) = CInt(iDeci)
				' Column 9 joins from, to and the indicator name with underscores.
				oAddRow(9) = msRangeTbl.Rows(i).Item(1) & "_" & msRangeTbl.Rows(i).Item(2) & "_" & cmbIndicator.Text
				oAddRow(10) = CInt(iBreakMethod)
				oAddRow(11) = CInt(iCount)
				moRangeTable.Rows.Add(oAddRow)
			Next
			FillRangeGrid()
		Catch Exp As Exception
			ShowErrorMessage(Exp)

		End Try
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub dgrange_CellDataError(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles dgrange.CellDataError
		' Stops the grid from raising its Error event when a typed value cannot be converted.
		e.RaiseErrorEvent = False
	End Sub

	Private Sub txtFileName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
		' Drops typed characters that are invalid in file names, and also brackets, the dot and
		' the hash sign.
		Select Case e.KeyChar
			Case "[", "]", ".", "\", "/", "*", """", "?", "|", "<", ">", ":", "#"
				e.Handled = True
		End Select
	End Sub

	''' <summary>
	''' Returns False with an information message when goDataView has no rows or more than 5000.
	''' Exactly 5000 rows still pass.
	''' </summary>
	Private Function CheckTableDataLimits() As Boolean
		If goDataView.Rows.Count > 5000 Then
			ShowMsg(MessageStrings.Too_Many_Selections, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return False
		ElseIf goDataView.Rows.Count = 0 Then
			ShowMsg(MessageStrings.No_records_found, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return False
		End If
		Return True
	End Function

	Private Sub dgrange_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles dgrange.AfterSortChange

	End Sub
	''' <summary>
	''' Works only when both notes boxes are checked. It replaces each of the last nColumn columns
	''' with a value column of the same name and a NotesN column. Otherwise, or when the table has a
	''' single column, the input view is returned unchanged.
	''' </summary>
	Public Function ApplyNotes(ByVal _DV As DataView) As DataView
		Dim dt As DataTable
		Dim i, nColumn, nSortCol As Integer
		Dim bContentsFound As Boolean
		Dim iContentIndexFrom, iContentIndexTo, nLoop1, dtRowCount As Integer
		Dim drv As System.Data.DataRowView

		If Me.chkNotes.Checked = True AndAlso Me.chkNotesInline.Checked = True Then

			If Me.lstColVal.Items.Count = 0 Then
				GetColumnsHeader()
			End If

			nSortCol = -1

			nColumn = 1
			' nColumn is 1 unless lstColumns has items, in which case it is the number of entries
			' in lstColVal.
			If Me.lstColumns.Items.Count <> 0 Then
				nColumn = Me.lstColVal.Items.Count
			End If

			dt = _DV.Table.Copy()

			i = 0
			If _DV.Table.Columns.Count = 1 Then
				Return _DV
			Else
				i = _DV.Table.Columns.Count - 1
			End If

			' Removes from the end so that the lower indexes still to be removed stay valid.
			While i >= (_DV.Table.Columns.Count - nColumn)
				dt.Columns.RemoveAt(i)
				i = i - 1
			End While

			For nLoop1 = 0 To nColumn - 1
				' Example with five source columns and nColumn 2: the copy keeps three columns.
				' Pass 0 reads column 3 into new columns 3 and Notes0. Pass 1 reads column 4 into
				' columns 5 and Notes1.
				nSortCol = _DV.Table.Columns.Count - nColumn + nLoop1
				dt.Columns.Add(_DV.Table.Columns(nSortCol).ColumnName) 'Without Notes
				dt.Columns.Add("Notes" & nLoop1.ToString()) ' Notes 
				iContentIndexFrom = -1
				dtRowCount = -1
				iContentIndexTo = dt.Columns.Count - 2
				bContentsFound = False

				' Rows are matched by position, so the nth row of the view fills the nth row of
				' dt.
				For Each drv In _DV
					dtRowCount = dtRowCount + 1
					' Text before the delimiter goes to the value column, and the rest goes
					' through GetNotesString. Rows without the delimiter keep their whole
					' value in the value column and leave the notes column empty.
					If drv(nSortCol).ToString().IndexOf(NOTES_DELIMITER) <> -1 Then
						bContentsFound = True
						iContentIndexFrom = drv(nSortCol).ToString().IndexOf(NOTES_DELIMITER)
						dt.Rows(dtRowCount)(iContentIndexTo) = drv(nSortCol).ToString().Substring(0, iContentIndexFrom)

						' Only the first cell of the table behind the GetNotesString result is
						' kept as the note.
						dt.Rows(dtRowCount)(iContentIndexTo + 1) = ExecuteMethod("GetNotesString", drv(nSortCol).ToString().Substring(iContentIndexFrom + NOTES_DELIMITER.Length(), drv(nSortCol).ToString().Length() - (iContentIndexFrom + NOTES_DELIMITER.Length()))).Table.Rows(0)(0).ToString()
					Else
						dt.Rows(dtRowCount)(iContentIndexTo) = drv(nSortCol).ToString()
					End If
				Next

			Next
			_DV = dt.DefaultView

			mbNotesApplied = True
		End If
		Return _DV
	End Function
	#End Region

	#End Region
End Class
