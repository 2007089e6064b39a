' Lays out and finishes a generated table on one worksheet of mxlBook through Excel interop.
' FormatxlSheet sets cell formats, alignment, autofit and template settings, and can colour cells
' through ApplyColors. It then reads the data block back and rewrites each cell, splitting the
' embedded footnote and note ids from the value and turning them into footnote or note marks. Both
' methods share one sheet layout: the lstRows count of row-label columns on the left, column
' headers in rows 4 to 3 + lstColumns count, and data from row 5 + lstColumns count. Progress goes
' to the two moStatusBar bars as each stage of the sheet ends.
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.DALayer.DAQueryLayer
Imports System.Globalization
Imports Microsoft.Office.Interop

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Table Generation Fucntions..."


    ''' <summary>
    ''' Runs on an already filled sheet whose cells still hold raw "value + delimiter + id" text;
    ''' iRows and iColumns are the last used sheet row and column, and ArrTable is the same table
    ''' with zero-based indexes, used only for colouring.
    ''' </summary>
    Private Sub FormatxlSheet(ByVal iRows As Integer, ByVal iColumns As Integer, ByVal ArrTable(,) As String, ByVal iSheetIndex As Integer)
        Dim oSheet As Object
        Dim ArrTbl(,) As Object

        Dim oXmlDoc As System.Xml.XmlDocument

        Dim arrFootnotes() As String
        Dim arrNotes() As String
        Dim i, j As Integer

        Dim arrxNotesNo() As String
        Dim sNotes As String
        Dim oNoteRows() As DataRow
        Dim k, l As Integer
        Dim iFootNo As Integer

        Dim arrNoteIndicator() As String

        Dim m As Integer

        ' The sheet is taken by index from the open workbook; the whole body below works on it
        ' through With.
        oSheet = mxlBook.Sheets(iSheetIndex)

        Try
            With oSheet

                ' "@" is Excel's text format, set from one row above the first data row over the
                ' data columns, so values written back below are kept as given rather than
                ' reparsed by Excel.
                .Range(.Cells(4 + lstColumns.Items.Count, lstRows.Items.Count + 1), .Cells(iRows, iColumns)).NumberFormat = "@"

                .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns)).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter

                .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns)).WrapText = True

                'if autofit is not applied for row columns.
                If Not (chkICArrang.Checked AndAlso lstClassiVal.Items.Count > 0) Then
                    .Range(.Cells(4, 1), .Cells(iRows, lstRows.Items.Count)).Columns.AutoFit()
                End If
                ' Starts at the last row-label column and runs to the end of the used range, so
                ' value columns are sized after the labels.
                .Range(.Cells(4, lstRows.Items.Count), .Cells(iRows, .UsedRange.Columns.Count)).Columns.AutoFit()

                moStatusBar.progressBar1.Value = 1
                ' The main bar shows stages per sheet: the first sheet moves through 60, 65 and
                ' 70, any other through 75, 80 and 85.
                moStatusBar.progressBar.Value = IIf(iSheetIndex = 1, 60, 75)

                GetInteriorColor()

                oXmlDoc = GetLanguageFile()

                SetTemplateSettings(iRows, iColumns, ArrTable, iSheetIndex)
                oXmlDoc = Nothing

                moStatusBar.progressBar1.Value = 1
                moStatusBar.progressBar.Value = IIf(iSheetIndex = 1, 65, 80)
                ' Colouring runs under the user's original culture so IsNumeric and CDbl in
                ' ApplyColors read that culture's separators; ApplyColors catches its own errors,
                ' so the switch back to en-US is reached even when colouring fails.
                If chkApplyColor.Checked Then
                    thisThread.CurrentCulture = originalCulture
                    ApplyColors(iRows, iColumns, ArrTable, iSheetIndex)
                    thisThread.CurrentCulture = New CultureInfo("en-US")
                End If
                ' Aligns headers and data right of the row labels; a selected index other than 0,
                ' 1 or 2 leaves the alignment unchanged.
                Select Case cmbContentAlign.SelectedIndex
                    Case 0
                        .Range(.Cells(4, lstRows.Items.Count + 1), .Cells(.UsedRange.Rows.Count, .UsedRange.Columns.Count)).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                    Case 1
                        .Range(.Cells(4, lstRows.Items.Count + 1), .Cells(.UsedRange.Rows.Count, .UsedRange.Columns.Count)).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight

                    Case 2
                        .Range(.Cells(4, lstRows.Items.Count + 1), .Cells(.UsedRange.Rows.Count, .UsedRange.Columns.Count)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                End Select
                ' One data row and one data column: Range.Value of a single cell gives a scalar,
                ' so it is put into a 0..1 by 0..1 array where the loops below, which read index +
                ' 1, visit only (1,1).
                If (iRows = 5 + lstColumns.Items.Count) And (iColumns = lstRows.Items.Count + 1) Then ' In case of single line table
                    ReDim ArrTbl(1, 1)
                    ArrTbl(1, 1) = .cells(iRows, iColumns).value
                Else
                    ' Range.Value gives a 1-based array, so ArrTbl(r, c) is sheet row 4 +
                    ' lstColumns count + r, column lstRows count + c; with 2 column fields and 1
                    ' row field, ArrTbl(1,1) is row 7, column 2.
                    ArrTbl = .Range(.Cells(5 + lstColumns.Items.Count, lstRows.Items.Count + 1), .Cells(iRows, iColumns)).Value
                End If

                If chkFootnotes.Checked Then

                    For i = 0 To ArrTbl.GetUpperBound(0) - 1
                        For j = 0 To ArrTbl.GetUpperBound(1) - 1
                            ' Part 0 is the shown value, part 1 the footnote id; -1 marks a cell
                            ' with no footnote.
                            arrFootnotes = Split(CType(ArrTbl(i + 1, j + 1), String), FOOTNOTES_DELIMITER)
                            If arrFootnotes.Length >= 2 Then
                                If arrFootnotes(1) <> -1 Then
                                    If chkFootnotes.Checked = True And chkInLine.Checked = True Then
                                        ' In inline mode the footnote is added before the value is
                                        ' written back; the footnote number is Sno of the first
                                        ' tblFootnotes row with that id, and an id with no row
                                        ' raises, which ends formatting through the outer Catch.
                                        AddFootnotes(4 + 1 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j, CInt((tblFootnotes.Select("Footnote_Nid = '" & arrFootnotes(1) & "'"))(0)("Sno")), iSheetIndex)
                                    End If
                                End If
                            End If
                            ' NaN, missing or empty values all become blank cells.
                            If IsNothing(arrFootnotes(0)) OrElse arrFootnotes(0).ToString = "NaN" Then
                                .Cells(5 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j) = ""
                            ElseIf arrFootnotes(0) = "" Then
                                .Cells(5 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j) = ""
                            ElseIf (Not IsNumeric(arrFootnotes(0))) Then
                                ' Text values are written as they are; numbers go through
                                ' GetProperNumberValue instead.
                                .Cells(4 + 1 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j) = arrFootnotes(0)
                                If chkFootnotes.Checked = True And chkInLine.Checked <> True Then
                                    If arrFootnotes.Length >= 2 Then
                                        If arrFootnotes(1) <> -1 Then
                                            AddFootnotes(4 + 1 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j, CInt((tblFootnotes.Select("Footnote_Nid = '" & arrFootnotes(1) & "'"))(0)("Sno")), iSheetIndex)
                                        End If
                                    End If
                                End If
                            Else
                                .Cells(4 + 1 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j) = GetProperNumberValue(arrFootnotes(0))
                                If chkFootnotes.Checked = True And chkInLine.Checked <> True Then
                                    If arrFootnotes.Length >= 2 Then
                                        If arrFootnotes(1) <> -1 Then
                                            AddFootnotes(4 + 1 + lstColumns.Items.Count + i, lstRows.Items.Count + 1 + j, CInt((tblFootnotes.Select("Footnote_Nid = '" & arrFootnotes(1) & "'"))(0)("Sno")), iSheetIndex)
                                        End If
                                    End If
                                End If

                            End If
                        Next

                        ' Row progress: with an upper bound of 50, row i = 10 gives 1 + 2 * 10 =
                        ' 21; the check keeps the bar at 100 or below.
                        If 1 + 100 / (ArrTbl.GetUpperBound(0)) * i <= 100 Then
                            moStatusBar.progressBar1.Value = 1 + 100 / (ArrTbl.GetUpperBound(0)) * i
                        End If

                    Next

                    moStatusBar.progressBar.Value = IIf(iSheetIndex = 1, 70, 85)
                End If

                ' Works on the ArrTbl snapshot taken before the footnote pass, so it still sees
                ' the raw delimited text even though cells have been rewritten.
                If chkNotes.Checked = True And chkNotesInline.Checked = False Then

                    For k = 0 To ArrTbl.GetUpperBound(0) - 1
                        For l = 0 To ArrTbl.GetUpperBound(1) - 1
                            arrNotes = Split(CType(ArrTbl(k + 1, l + 1), String), NOTES_DELIMITER)
                            ' When footnotes are on, the footnote pass has already written this
                            ' cell, so it is cleared only when they are off.
                            If IsNothing(arrNotes(0)) OrElse arrNotes(0) = "NaN" Then
                                If chkFootnotes.Checked <> True Then
                                    .Cells(5 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l) = ""
                                End If

                            ElseIf (arrNotes(0) = "") Then
                                If chkFootnotes.Checked <> True Then
                                    .Cells(5 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l) = ""
                                End If

                            ElseIf (Not IsNumeric(arrNotes(0))) Then
                                ' Note ids follow NOTES_DELIMITER as a comma list; a missing part
                                ' counts as "-1", meaning no notes.
                                arrxNotesNo = Split(If(arrNotes.Length >= 2, arrNotes(1), "-1"), ",")

                                sNotes = ""
                                If (arrxNotesNo(0) <> "-1") Then
                                    For m = 0 To arrxNotesNo.Length - 1
                                        ' Each id is replaced by the first column of the first
                                        ' tblNotes row with that Note_NId; ids "3,7" give those
                                        ' two values joined by a comma.
                                        oNoteRows = tblNotes.Select("Note_NId ='" & arrxNotesNo(m) & "'")
                                        If sNotes.Length > 0 Then
                                            sNotes = sNotes & ","
                                        End If
                                        sNotes = sNotes & oNoteRows(0)(0)
                                    Next

                                End If

                                iFootNo = 0

                                ' The cell is written here only when footnotes are off; otherwise
                                ' the footnote number is looked up again from the same raw text so
                                ' AddNotes can take it, and it stays 0 in inline footnote mode.
                                If chkFootnotes.Checked <> True Then
                                    .Cells(5 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l) = arrNotes(0)
                                ElseIf chkFootnotes.Checked = True And chkInLine.Checked <> True Then
                                    arrFootnotes = Split(CType(ArrTbl(k + 1, l + 1), String), FOOTNOTES_DELIMITER)
                                    If arrFootnotes.Length >= 2 Then
                                        If arrFootnotes(1) <> "-1" Then
                                            iFootNo = CInt((tblFootnotes.Select("Footnote_Nid = '" & arrFootnotes(1) & "'"))(0)("Sno"))
                                        End If
                                    End If

                                End If
                                If chkNotes.Checked = True And chkNotesInline.Checked = False Then
                                    ' Notes are added only when the text held exactly one notes
                                    ' delimiter.
                                    If arrNotes.Length = 2 Then
                                        AddNotes(4 + 1 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l, sNotes, iFootNo, iSheetIndex)
                                    End If

                                End If

                            Else
                                Try

                                    ' Unlike the text branch, part 1 is read directly: a numeric
                                    ' cell with no notes part raises here, and the Catch below
                                    ' writes only the plain number (when footnotes are off).
                                    arrxNotesNo = Split(arrNotes(1), ",")

                                    sNotes = ""
                                    If (arrxNotesNo(0) <> "-1") Then
                                        For m = 0 To arrxNotesNo.Length - 1
                                            oNoteRows = tblNotes.Select("Note_NId ='" & arrxNotesNo(m) & "'")
                                            If sNotes.Length > 0 Then
                                                sNotes = sNotes & ","
                                            End If
                                            sNotes = sNotes & oNoteRows(0)(0)
                                        Next

                                    End If
                                    iFootNo = 0

                                    If chkFootnotes.Checked <> True Then
                                        .Cells(5 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l) = GetProperNumberValue(arrNotes(0))
                                    ElseIf chkFootnotes.Checked = True And chkInLine.Checked <> True Then
                                        arrFootnotes = Split(CType(ArrTbl(k + 1, l + 1), String), FOOTNOTES_DELIMITER)
                                        If arrFootnotes.Length >= 2 Then
                                            If arrFootnotes(1) <> "-1" Then
                                                iFootNo = CInt((tblFootnotes.Select("Footnote_Nid = '" & arrFootnotes(1) & "'"))(0)("Sno"))
                                            End If
                                        End If

                                    End If
                                    If chkNotes.Checked = True And chkNotesInline.Checked = False Then
                                        If arrNotes.Length = 2 Then
                                            AddNotes(4 + 1 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l, sNotes, iFootNo, iSheetIndex)
                                        End If

                                    End If
                                Catch ex As Exception
                                    If chkFootnotes.Checked <> True Then
                                        .Cells(5 + lstColumns.Items.Count + k, lstRows.Items.Count + 1 + l) = GetProperNumberValue(arrNotes(0))
                                    End If
                                End Try
                            End If


                        Next

                        If 1 + 100 / (ArrTbl.GetUpperBound(0)) * k <= 100 Then
                            moStatusBar.progressBar1.Value = 1 + 100 / (ArrTbl.GetUpperBound(0)) * k
                        End If

                    Next

                    moStatusBar.progressBar.Value = IIf(iSheetIndex = 1, 70, 85)

                End If

                ' In inline notes mode each even zero-based data column holds values and the
                ' column to its right holds their notes.
                If chkNotes.Checked = True And chkNotesInline.Checked = True Then

                    For ic = 0 To ArrTbl.GetUpperBound(0) - 1
                        For jc = 0 To ArrTbl.GetUpperBound(1) - 1
                            arrNoteIndicator = Split(CType(ArrTbl(ic + 1, jc + 1), String), NOTES_DELIMITER)


                            ' Only even columns are visited; the work is done on the notes column
                            ' at jc + 1.
                            If (jc Mod 2) = 0 Then ''for removing notes next cell.
                                If ic = 0 Then ''header
                                    Try
                                        ' For the first data row, a "Notes" caption over the notes
                                        ' column is cleared, looked for in the last header row
                                        ' and, when that cell is empty, in the row below it.
                                        If Not .Cells(3 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value Is Nothing Then
                                            ' Substring(0, 5) raises for captions shorter than
                                            ' five characters; the empty Catch then leaves that
                                            ' caption as it is.
                                            If .Cells(3 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value.ToString().Substring(0, 5).Contains("Notes") Then
                                                .Cells(3 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value = ""
                                            End If

                                        ElseIf Not .Cells(4 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value Is Nothing Then
                                            If .Cells(4 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value.ToString().Substring(0, 5).Contains("Notes") Then
                                                .Cells(4 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1).value = ""
                                            End If
                                        End If

                                    Catch ex As Exception

                                    End Try


                                End If

                                ' Runs for every data row, styling the notes cell to the right of
                                ' the value.
                                ApplyNotesFont(4 + 1 + lstColumns.Items.Count + ic, lstRows.Items.Count + 1 + jc + 1, iSheetIndex)

                            End If


                        Next
                        If 1 + 100 / (ArrTbl.GetUpperBound(0)) * ic <= 100 Then
                            moStatusBar.progressBar1.Value = 1 + 100 / (ArrTbl.GetUpperBound(0)) * ic
                        End If

                    Next

                    moStatusBar.progressBar.Value = IIf(iSheetIndex = 1, 70, 85)

                End If

            End With

        Catch ex As Exception
            ' Any error stops the remaining steps for this sheet and is shown to the user.
            ShowErrorMessage(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Colours the data cells of sheet iSheetIndex by the indicator ranges of moRangeTable, as
    ''' the graph wizard does. A data cell belongs to an indicator when one of its row labels
    ''' (the lstRows columns) or column headers (rows 4 to 3 + lstColumns count) starts with the
    ''' indicator name, or always when the table holds one indicator (named in its title, on no
    ''' axis). Its value is the part before FOOTNOTES_DELIMITER; both bounds are
    ''' inclusive and later ranges overwrite earlier overlapping ones.
    ''' </summary>
    Private Sub ApplyColors(ByVal iRows As Integer, ByVal iColumns As Integer, ByVal ArrTable(,) As String, ByVal iSheetIndex As Integer)
        ' The empty Catch means the first failure, such as a bad colour string, silently ends
        ' colouring for all remaining ranges.
        Try
            Dim dFromValue As Double = 0
            Dim dTovalue As Double = 0
            Dim sColor As String = ""
            Dim sIndName As String = ""
            Dim sValue As String
            Dim irowcount As Integer
            Dim icolcount As Integer
            Dim iLabel As Integer
            Dim bIndicator As Boolean

            For Each oDatarow As DataRow In moRangeTable.Rows
                ' Range bounds are read as Double, so they compare directly with CDbl of the cell
                ' text below.
                dFromValue = oDatarow("RangeFrom")
                dTovalue = oDatarow("RangeTo")
                sColor = oDatarow("Color")
                sIndName = oDatarow("IndicatorName")

                ' The array is zero-based: sheet row 5 + lstColumns count (the first data row)
                ' is array row 4 + lstColumns count.
                For irowcount = 4 + lstColumns.Items.Count To Math.Min(iRows, ArrTable.GetUpperBound(0) + 1) - 1
                    ' Array column lstRows count is sheet column lstRows count + 1, the first
                    ' value column; the Min calls keep both loops inside ArrTable.
                    For icolcount = lstRows.Items.Count To Math.Min(iColumns, ArrTable.GetUpperBound(1) + 1) - 1
                        ' Reset for each cell, so a match on one cell never carries over to the
                        ' next.
                        bIndicator = cmbIndicator.Items.Count = 1
                        For iLabel = 0 To lstRows.Items.Count - 1
                            If InStr(ArrTable(irowcount, iLabel), sIndName, CompareMethod.Text) = 1 Then bIndicator = True
                        Next
                        ' Sheet header rows 4 to 3 + lstColumns count are array rows 3 to 2 +
                        ' lstColumns count.
                        For iLabel = 3 To 2 + lstColumns.Items.Count
                            If InStr(ArrTable(iLabel, icolcount), sIndName, CompareMethod.Text) = 1 Then bIndicator = True
                        Next
                        If bIndicator AndAlso Not IsNothing(ArrTable(irowcount, icolcount)) Then
                            ' Text "12.5" + FOOTNOTES_DELIMITER + "4" gives "12.5", which is
                            ' coloured by a range 10 to 20, as both ends count.
                            sValue = Split(ArrTable(irowcount, icolcount), FOOTNOTES_DELIMITER)(0)
                            If IsNumeric(sValue) AndAlso CDbl(sValue) >= dFromValue AndAlso CDbl(sValue) <= dTovalue Then
                                With mxlBook.Sheets(iSheetIndex)
                                    ' FromHtml reads the stored colour text and ToOle turns it
                                    ' into the integer colour Excel's Interior.Color takes; the
                                    ' range is the single cell at the one-based sheet position.
                                    .Range(.Cells(irowcount + 1, icolcount + 1), .Cells(irowcount + 1, icolcount + 1)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(sColor))
                                End With
                            End If
                        End If
                    Next
                Next
            Next
        Catch excp As Exception
        End Try
    End Sub


#End Region

End Class
