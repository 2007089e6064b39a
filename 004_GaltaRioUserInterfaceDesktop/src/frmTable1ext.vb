' Formats one cell of a workbook sheet as a note, copying the font name, style, size and colors
' chosen in the form's notes controls into Excel's cell formatting.
Partial Public Class frmTable1
    Inherits RTLForm

    Public Function ApplyNotesFont(ByVal iRowNumber As Integer, ByVal iColNumber As Integer, ByVal iSheetIndex As Integer)
        Try
            Dim sWorkSheet As Object = mxlBook.Sheets(iSheetIndex)
            Dim iStart As Integer

            With sWorkSheet
                With .Cells(iRowNumber, iColNumber)
                    .HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                End With
                ' The character range covers the whole text of the cell's value; if the cell is
                ' empty, the length lookup throws and the empty Catch ends the method with only
                ' left alignment applied.
                With .Cells(iRowNumber, iColNumber).Characters(Start:=0, Length:=.Cells(iRowNumber, iColNumber).value.length).Font
                    .Name = cmbNotesFName.Text
                    ' Both sides are lowercased, so the style text matches regardless of case;
                    ' "Regular" sets no flag and so does not clear any bold or italic already on
                    ' the cell.
                    Select Case cmbNotesFStyle.Text.ToLower()
                        Case ("Bold").ToLower()
                            .Bold = True
                        Case ("Italic").ToLower()
                            .Italic = True
                        Case ("Regular").ToLower()
                        Case ("strikeout").ToLower()
                            .Strikethrough = True
                        Case ("underline").ToLower()
                            .Underline = True
                    End Select
                    If cmbNotesFStyle.Text.ToLower() = ("Bold").ToLower() Then .FontStyle = "Bold"
                    .Size = nudNotesFSize.Value
                    .OutlineFont = False
                    .Shadow = True
                    ' ToOle turns the button's .NET color into the OLE color number that Excel's
                    ' Color properties take.
                    .Color = System.Drawing.ColorTranslator.ToOle(btnNotesFClr.BackColor)
                End With
                .Cells(iRowNumber, iColNumber).Interior.Color = System.Drawing.ColorTranslator.ToOle(btnNotesBgclr.BackColor)
            End With

        Catch ex As Exception


        End Try

    End Function

End Class
