Partial Public Class frmGraphWizard
    Inherits RTLForm
    ''' <summary>
    ''' Formats the active sheet by layout: row 1 title, row 2 subtitle, row 4 column headers, and
    ''' rows 6 to iRows split into row-header columns and data columns.
    ''' </summary>
    Private Sub SetTemplateSettings(ByVal iRows As Integer, ByVal iColumns As Integer, ByVal ArrTable(,) As String)
        ' Every formatting call sits inside this Try, so the first failing Excel call skips all
        ' the blocks after it.
        Try
            ' Sizes are held as Integer, so CInt rounds the font size to a whole point, e.g. 8.25
            ' becomes 8 and 9.75 becomes 10.
            Dim fSize As Integer, fStyle As Integer
            Dim oSheet As Object
            ' Colours go from the swatch textbox to an HTML string and back to a Color before
            ' being sent to Excel, the same string form SaveTemplateFile writes.
            Dim fCBg, fName, fFCol As String
            ' iLowRow first holds the number of row-header columns and later the index of the
            ' first data column.
            Dim iLowRow As Integer
            ' All five blocks are written to whichever sheet is active in mxlBook at this moment.
            oSheet = mxlBook.ActiveSheet
            ' With Option Strict Off these sheet calls are late-bound, so a wrong member name only
            ' fails at run time and lands in the Catch.
            With oSheet
                'Title Font
                fName = txtTitleFont.Font.Name
                ' Font.Style is a flag set where Regular is 0, so each style, such as Italic
                ' (2), is read from its own flag further down.
                fStyle = CInt(txtTitleFont.Font.Style)
                fSize = CInt(txtTitleFont.Font.Size)
                fCBg = System.Drawing.ColorTranslator.ToHtml(txtTitleBGColor.BackColor)
                fFCol = System.Drawing.ColorTranslator.ToHtml(txtTitleFColor.BackColor)

                ' A Range whose two corners are the same cell covers that one cell, here A1, where
                ' the title sits.
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Size = fSize
                ' Masking with a flag gives that flag's value or 0, and CBool turns nonzero into
                ' True. For style 3, Bold and Italic are True while Underline (4) is False.
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Bold = CBool(fStyle And System.Drawing.FontStyle.Bold)
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Italic = CBool(fStyle And System.Drawing.FontStyle.Italic)
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Underline = CBool(fStyle And System.Drawing.FontStyle.Underline)
                ' The .NET Strikeout flag maps to Excel's Strikethrough property.
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Strikethrough = CBool(fStyle And System.Drawing.FontStyle.Strikeout)
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Name = fName
                ' Excel wants an OLE colour, which stores red in the low byte. Pure red (255,0,0)
                ' becomes 255.
                .Range(.Cells(1, 1), .Cells(1, 1)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fCBg))
                ' The fore colour goes through the same OLE conversion as the background.
                .Range(.Cells(1, 1), .Cells(1, 1)).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fFCol))

                'Sub Title Font
                fName = txtSTitleFont.Font.Name
                ' The subtitle block repeats the title steps with the subtitle controls, targeting
                ' cell A2.
                fStyle = CInt(txtSTitleFont.Font.Style)
                fSize = CInt(txtSTitleFont.Font.Size)
                fCBg = System.Drawing.ColorTranslator.ToHtml(txtSTitleBGColor.BackColor)
                fFCol = System.Drawing.ColorTranslator.ToHtml(txtSTitleFColor.BackColor)

                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Size = fSize
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Bold = CBool(fStyle And System.Drawing.FontStyle.Bold)
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Italic = CBool(fStyle And System.Drawing.FontStyle.Italic)
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Underline = CBool(fStyle And System.Drawing.FontStyle.Underline)
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Strikethrough = CBool(fStyle And System.Drawing.FontStyle.Strikeout)
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Name = fName
                .Range(.Cells(2, 1), .Cells(2, 1)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fCBg))
                .Range(.Cells(2, 1), .Cells(2, 1)).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fFCol))

                'Row Header Font
                fName = txtRowHdrFont.Font.Name
                fStyle = CInt(txtRowHdrFont.Font.Style)
                fSize = CInt(txtRowHdrFont.Font.Size)
                fCBg = System.Drawing.ColorTranslator.ToHtml(txtRowBGColor.BackColor)
                fFCol = System.Drawing.ColorTranslator.ToHtml(txtRowHdrFColor.BackColor)

                ' The number of comma-separated entries in msAvlRows is the number of row-header
                ' columns. For example, "a,b,c" gives 3.
                iLowRow = Split(Me.msAvlRows, ",").GetUpperBound(0) + 1
                ' Row headers start at row 6. Rows 3 and 5 are left unformatted.
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Name = fName
                ' With iRows 20 and three row-header columns the block is A6:C20; iRows is used as
                ' the last sheet row.
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Size = fSize
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Bold = CBool(fStyle And System.Drawing.FontStyle.Bold)
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Italic = CBool(fStyle And System.Drawing.FontStyle.Italic)
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Underline = CBool(fStyle And System.Drawing.FontStyle.Underline)
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Strikethrough = CBool(fStyle And System.Drawing.FontStyle.Strikeout)
                ' The row-header background fills the whole block, not only cells that hold text.
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fCBg))
                .Range(.Cells(6, 1), .Cells(iRows, iLowRow)).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fFCol))

                'Column Header Font
                fName = txtColHdrFont.Font.Name
                ' Variables are reused for each block, so every value is read afresh from that
                ' block's own controls.
                fStyle = CInt(txtColHdrFont.Font.Style)
                fSize = CInt(txtColHdrFont.Font.Size)
                fCBg = System.Drawing.ColorTranslator.ToHtml(txtColBGColor.BackColor)
                fFCol = System.Drawing.ColorTranslator.ToHtml(txtColHdrFColor.BackColor)

                ' The column header row spans every column, including those above the row headers.
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Name = fName
                ' With iColumns 7 this is A4:G4.
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Size = fSize
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Bold = CBool(fStyle And System.Drawing.FontStyle.Bold)
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Italic = CBool(fStyle And System.Drawing.FontStyle.Italic)
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Underline = CBool(fStyle And System.Drawing.FontStyle.Underline)
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Strikethrough = CBool(fStyle And System.Drawing.FontStyle.Strikeout)
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fCBg))
                .Range(.Cells(4, 1), .Cells(4, iColumns)).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fFCol))

                'Content Font
                fName = txtContentFont.Font.Name
                ' The content block covers the data area to the right of the row headers.
                fStyle = CInt(txtContentFont.Font.Style)
                fSize = CInt(txtContentFont.Font.Size)
                fCBg = System.Drawing.ColorTranslator.ToHtml(txtContentBGClr.BackColor)
                fFCol = System.Drawing.ColorTranslator.ToHtml(txtContentFClr.BackColor)

                ' Data cells start one column past the row headers, so this depends on the count
                ' from msAvlRows.
                iLowRow = iLowRow + 1
                ' Continuing the example, three row-header columns make iLowRow 4, so with iRows
                ' 20 and iColumns 7 the data block is D6:G20.
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Name = fName
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Size = fSize
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Bold = CBool(fStyle And System.Drawing.FontStyle.Bold)
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Italic = CBool(fStyle And System.Drawing.FontStyle.Italic)
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Underline = CBool(fStyle And System.Drawing.FontStyle.Underline)
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Strikethrough = CBool(fStyle And System.Drawing.FontStyle.Strikeout)
                ' This background is a base colour; FormatxlSheet calls ApplyColors afterwards,
                ' which overwrites the interior of data cells that fall inside a range from
                ' moRangeTable.
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fCBg))
                .Range(.Cells(6, iLowRow), .Cells(iRows, iColumns)).Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(fFCol))

            End With
        Catch ex As Exception
            ' Any failure shows this message and stops. Ranges already formatted keep their
            ' formatting.
            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub
End Class
