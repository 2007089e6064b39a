' Stand-in helper (not a product class): the cell, style, formula and file work that the
' SpreadsheetGear stand-in and the Microsoft Excel stand-in both hand on to NPOI (HSSF, .xls).
' Cell styles and fonts are shared per distinct format, because an .xls file holds at most
' 4000 styles.

Namespace SpreadsheetGear

    ''' <summary>One cell's format as plain values; Key tells equal formats apart.</summary>
    Friend Class XlsFormat
        Public FontName As String = "Arial"
        Public FontSize As Double = 10
        Public Bold As Boolean
        Public Italic As Boolean
        Public Strikeout As Boolean
        Public TypeOffset As NPOI.SS.UserModel.FontSuperScript = NPOI.SS.UserModel.FontSuperScript.None
        Public Underline As NPOI.SS.UserModel.FontUnderlineType = NPOI.SS.UserModel.FontUnderlineType.None
        Public FontColor As Short = &H7FFFS ' the automatic font colour
        Public HAlign As NPOI.SS.UserModel.HorizontalAlignment = NPOI.SS.UserModel.HorizontalAlignment.General
        Public VAlign As NPOI.SS.UserModel.VerticalAlignment = NPOI.SS.UserModel.VerticalAlignment.Bottom
        Public Wrap As Boolean
        Public NumberFormat As String = "General"
        ' -1: no fill
        Public FillColor As Short = -1
        ' Left, top, right, bottom
        Public Borders() As NPOI.SS.UserModel.BorderStyle = {NPOI.SS.UserModel.BorderStyle.None, NPOI.SS.UserModel.BorderStyle.None, NPOI.SS.UserModel.BorderStyle.None, NPOI.SS.UserModel.BorderStyle.None}
        Public BorderColors() As Short = {NPOI.HSSF.Util.HSSFColor.Automatic.Index, NPOI.HSSF.Util.HSSFColor.Automatic.Index, NPOI.HSSF.Util.HSSFColor.Automatic.Index, NPOI.HSSF.Util.HSSFColor.Automatic.Index}
        Public Diagonal As NPOI.SS.UserModel.BorderDiagonal = NPOI.SS.UserModel.BorderDiagonal.None
        Public DiagonalStyle As NPOI.SS.UserModel.BorderStyle = NPOI.SS.UserModel.BorderStyle.None

        Public Function Clone() As XlsFormat
            Dim oFormat As XlsFormat = DirectCast(Me.MemberwiseClone(), XlsFormat)
            oFormat.Borders = DirectCast(Borders.Clone(), NPOI.SS.UserModel.BorderStyle())
            oFormat.BorderColors = DirectCast(BorderColors.Clone(), Short())
            Return oFormat
        End Function

        Public Function FontKey() As String
            Return String.Join("|", FontName, FontSize, Bold, Italic, Strikeout, CInt(TypeOffset), CInt(Underline), FontColor)
        End Function

        Public Function Key() As String
            Return String.Join("|", FontKey(), CInt(HAlign), CInt(VAlign), Wrap, NumberFormat, FillColor, _
                String.Join(",", Array.ConvertAll(Borders, Function(b) CInt(b).ToString())), _
                String.Join(",", Array.ConvertAll(BorderColors, Function(c) c.ToString())), CInt(Diagonal), CInt(DiagonalStyle))
        End Function
    End Class

    ''' <summary>The NPOI workbook with its shared styles, fonts, colours and formula evaluator.</summary>
    Friend Class XlsBook
        Private Shared ReadOnly moBooks As New System.Runtime.CompilerServices.ConditionalWeakTable(Of NPOI.HSSF.UserModel.HSSFWorkbook, XlsBook)

        Public ReadOnly Book As NPOI.HSSF.UserModel.HSSFWorkbook
        Private ReadOnly moFormats As New Dictionary(Of Short, XlsFormat)
        Private ReadOnly moStyles As New Dictionary(Of String, NPOI.SS.UserModel.ICellStyle)
        Private ReadOnly moFonts As New Dictionary(Of String, NPOI.SS.UserModel.IFont)
        Private ReadOnly moEvaluator As NPOI.HSSF.UserModel.HSSFFormulaEvaluator
        ' Palette slots handed out to colours the standard palette lacks, from the top down.
        Private miNextColor As Short = &H3F

        Public Const MaxRow As Integer = 65535
        Public Const MaxColumn As Integer = 255

        Shared Sub New()
            NPOI.SS.Formula.WorkbookEvaluator.RegisterFunction("TYPE", New TypeFunction())
        End Sub

        ''' <summary>Excel's TYPE, which NPOI's evaluator lacks: 1 number, 2 text, 4 logical, 16 error.</summary>
        Private Class TypeFunction
            Implements NPOI.SS.Formula.Functions.Function

            Public Function Evaluate(ByVal args() As NPOI.SS.Formula.Eval.ValueEval, ByVal srcRowIndex As Integer, ByVal srcColumnIndex As Integer) As NPOI.SS.Formula.Eval.ValueEval Implements NPOI.SS.Formula.Functions.Function.Evaluate
                Dim oValue As NPOI.SS.Formula.Eval.ValueEval
                Try
                    oValue = NPOI.SS.Formula.Eval.OperandResolver.GetSingleValue(args(0), srcRowIndex, srcColumnIndex)
                Catch ex As NPOI.SS.Formula.Eval.EvaluationException
                    Return New NPOI.SS.Formula.Eval.NumberEval(16)
                End Try
                If TypeOf oValue Is NPOI.SS.Formula.Eval.StringEval Then Return New NPOI.SS.Formula.Eval.NumberEval(2)
                If TypeOf oValue Is NPOI.SS.Formula.Eval.BoolEval Then Return New NPOI.SS.Formula.Eval.NumberEval(4)
                If TypeOf oValue Is NPOI.SS.Formula.Eval.ErrorEval Then Return New NPOI.SS.Formula.Eval.NumberEval(16)
                Return New NPOI.SS.Formula.Eval.NumberEval(1)
            End Function
        End Class

        Private Sub New(ByVal book As NPOI.HSSF.UserModel.HSSFWorkbook)
            Me.Book = book
            moEvaluator = New NPOI.HSSF.UserModel.HSSFFormulaEvaluator(book)
        End Sub

        Public Shared Function [For](ByVal book As NPOI.HSSF.UserModel.HSSFWorkbook) As XlsBook
            Return moBooks.GetValue(book, Function(b) New XlsBook(b))
        End Function

        Public Shared Function Create() As XlsBook
            Dim oBook As New NPOI.HSSF.UserModel.HSSFWorkbook()
            oBook.CreateSheet("Sheet1")
            Return [For](oBook)
        End Function

        Public Shared Function Open(ByVal path As String) As XlsBook
            Using oStream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
                Return [For](New NPOI.HSSF.UserModel.HSSFWorkbook(oStream))
            End Using
        End Function

        ''' <summary>Works out every formula so that the file carries its results, then writes it.</summary>
        Public Sub Save(ByVal path As String)
            moEvaluator.ClearAllCachedResultValues()
            For iSheet As Integer = 0 To Book.NumberOfSheets - 1
                For Each oRow As NPOI.SS.UserModel.IRow In Book.GetSheetAt(iSheet)
                    For Each oCell As NPOI.SS.UserModel.ICell In oRow.Cells
                        If oCell.CellType = NPOI.SS.UserModel.CellType.Formula Then
                            Try
                                moEvaluator.EvaluateFormulaCell(oCell)
                            Catch
                            End Try
                        End If
                    Next
                Next
            Next
            Using oStream As New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write)
                Book.Write(oStream)
            End Using
        End Sub

#Region "Cells and values"
        Public Function GetCell(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As NPOI.SS.UserModel.ICell
            Dim oRow As NPOI.SS.UserModel.IRow = sheet.GetRow(row)
            If oRow Is Nothing Then
                If Not create Then Return Nothing
                oRow = sheet.CreateRow(row)
            End If
            Dim oCell As NPOI.SS.UserModel.ICell = oRow.GetCell(column)
            If oCell Is Nothing AndAlso create Then
                oCell = oRow.CreateCell(column)
                ' A new cell takes the format given to its whole column.
                Dim oColumnStyle As NPOI.SS.UserModel.ICellStyle = sheet.GetColumnStyle(column)
                If oColumnStyle IsNot Nothing Then oCell.CellStyle = oColumnStyle
            End If
            Return oCell
        End Function

        ''' <summary>The cell's value: Double, String, Boolean, or Nothing when blank; formulas are worked out.</summary>
        Public Function ValueOf(ByVal cell As NPOI.SS.UserModel.ICell) As Object
            If cell Is Nothing Then Return Nothing
            Select Case cell.CellType
                Case NPOI.SS.UserModel.CellType.Numeric
                    ' Numbers come back as Double even when the cell has a date format. Excel's
                    ' Range.Value returns a DateTime for a date-formatted cell; only its Value2
                    ' gives the Double.
                    Return cell.NumericCellValue
                Case NPOI.SS.UserModel.CellType.String
                    Return cell.StringCellValue
                Case NPOI.SS.UserModel.CellType.Boolean
                    Return cell.BooleanCellValue
                Case NPOI.SS.UserModel.CellType.Error
                    ' An error cell gives its text here, such as "#DIV/0!". Excel's Range.Value
                    ' returns an Int32 error code for such a cell instead.
                    Return NPOI.SS.UserModel.FormulaError.ForInt(cell.ErrorCellValue).String
                Case NPOI.SS.UserModel.CellType.Formula
                    moEvaluator.ClearAllCachedResultValues()
                    Return ValueOf(moEvaluator.Evaluate(cell))
            End Select
            Return Nothing
        End Function

        Private Function ValueOf(ByVal value As NPOI.SS.UserModel.CellValue) As Object
            If value Is Nothing Then Return Nothing
            Select Case value.CellType
                Case NPOI.SS.UserModel.CellType.Numeric
                    Return value.NumberValue
                Case NPOI.SS.UserModel.CellType.String
                    Return value.StringValue
                Case NPOI.SS.UserModel.CellType.Boolean
                    Return value.BooleanValue
                Case NPOI.SS.UserModel.CellType.Error
                    Return NPOI.SS.UserModel.FormulaError.ForInt(value.ErrorValue).String
            End Select
            Return Nothing
        End Function

        ''' <summary>Stores a value as it is given: text stays text, numbers and dates are numbers.</summary>
        Public Sub SetValue(ByVal cell As NPOI.SS.UserModel.ICell, ByVal value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                cell.SetBlank()
            ElseIf TypeOf value Is String OrElse TypeOf value Is Char Then
                cell.SetCellValue(CStr(value))
            ElseIf TypeOf value Is Boolean Then
                cell.SetCellValue(CBool(value))
            ElseIf TypeOf value Is DateTime Then
                cell.SetCellValue(CDate(value).ToOADate())
            ElseIf IsNumeric(value) Then
                cell.SetCellValue(CDbl(value))
            Else
                cell.SetCellValue(value.ToString())
            End If
        End Sub

        ''' <summary>Takes what a user would type: "=..." is a formula, a number is a number, the rest is text.</summary>
        Public Sub SetFormula(ByVal cell As NPOI.SS.UserModel.ICell, ByVal text As String)
            If text Is Nothing OrElse text.Length = 0 Then
                cell.SetBlank()
            ElseIf text.StartsWith("=") Then
                cell.SetCellFormula(text.Substring(1))
            ElseIf IsNumeric(text) Then
                cell.SetCellValue(CDbl(text))
            Else
                cell.SetCellValue(text)
            End If
        End Sub

        Public Function FormulaOf(ByVal cell As NPOI.SS.UserModel.ICell) As String
            If cell Is Nothing Then Return String.Empty
            If cell.CellType = NPOI.SS.UserModel.CellType.Formula Then Return "=" & cell.CellFormula
            Return TextOf(cell)
        End Function

        ''' <summary>The text the cell shows, its number format applied.</summary>
        Public Function TextOf(ByVal cell As NPOI.SS.UserModel.ICell) As String
            If cell Is Nothing Then Return String.Empty
            Try
                Return New NPOI.SS.UserModel.DataFormatter().FormatCellValue(cell, moEvaluator)
            Catch
                Dim oValue As Object = ValueOf(cell)
                Return If(oValue Is Nothing, String.Empty, oValue.ToString())
            End Try
        End Function

        ''' <summary>Works out a formula outside the workbook's cells, in a scratch cell removed afterwards.</summary>
        Public Function Evaluate(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal formula As String) As Object
            Dim oRow As NPOI.SS.UserModel.IRow = sheet.GetRow(MaxRow)
            Dim bNewRow As Boolean = oRow Is Nothing
            If bNewRow Then oRow = sheet.CreateRow(MaxRow)
            Dim oCell As NPOI.SS.UserModel.ICell = oRow.CreateCell(MaxColumn)
            Try
                oCell.SetCellFormula(formula.TrimStart("="c))
                Return ValueOf(oCell)
            Finally
                oRow.RemoveCell(oCell)
                If bNewRow Then sheet.RemoveRow(oRow)
                moEvaluator.ClearAllCachedResultValues()
            End Try
        End Function

        ''' <summary>The used block as zero-based first row, first column, last row, last column.</summary>
        Public Function UsedBounds(ByVal sheet As NPOI.SS.UserModel.ISheet) As Integer()
            Dim iRow1 As Integer = -1, iRow2 As Integer = -1, iCol1 As Integer = Integer.MaxValue, iCol2 As Integer = -1
            For Each oRow As NPOI.SS.UserModel.IRow In sheet
                If oRow.FirstCellNum < 0 Then Continue For
                ' The rows come in the order they were made, not by number.
                If iRow1 < 0 OrElse oRow.RowNum < iRow1 Then iRow1 = oRow.RowNum
                iRow2 = Math.Max(iRow2, oRow.RowNum)
                iCol1 = Math.Min(iCol1, oRow.FirstCellNum)
                iCol2 = Math.Max(iCol2, oRow.LastCellNum - 1)
            Next
            If iRow1 < 0 Then Return New Integer() {0, 0, 0, 0}
            Return New Integer() {iRow1, iCol1, iRow2, iCol2}
        End Function

        ''' <summary>Widens each column to its longest shown text in the given rows.</summary>
        Public Sub AutoFit(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
            ' The width is estimated from character counts, scaled by font size and bold, without
            ' measuring the font. For example, a 12-point bold line of 10 characters gives 10 ×
            ' 1.2 × 1.1 + 1 = 14.2 characters. Excel's AutoFit measures the rendered text, so the
            ' widths here can differ from Excel's.
            For iCol As Integer = column1 To Math.Min(column2, MaxColumn)
                Dim dWidth As Double = 0
                For iRow As Integer = Math.Max(row1, sheet.FirstRowNum) To Math.Min(row2, sheet.LastRowNum)
                    Dim oCell As NPOI.SS.UserModel.ICell = GetCell(sheet, iRow, iCol, False)
                    If oCell Is Nothing Then Continue For
                    Dim oFormat As XlsFormat = FormatOf(oCell.CellStyle)
                    For Each sLine As String In TextOf(oCell).Split(ControlChars.Lf)
                        ' Characters scaled by the font size against the 10 point standard, bold a little wider.
                        dWidth = Math.Max(dWidth, sLine.Length * oFormat.FontSize / 10 * If(oFormat.Bold, 1.1, 1.0) + 1)
                    Next
                Next
                If dWidth > 0 Then sheet.SetColumnWidth(iCol, CInt(Math.Min(255, dWidth) * 256))
            Next
        End Sub
#End Region

#Region "Formats"
        Public Function FormatOf(ByVal style As NPOI.SS.UserModel.ICellStyle) As XlsFormat
            Dim oFormat As XlsFormat = Nothing
            If moFormats.TryGetValue(style.Index, oFormat) Then Return oFormat
            oFormat = FontFormatOf(style.GetFont(Book))
            With style
                oFormat.HAlign = .Alignment
                oFormat.VAlign = .VerticalAlignment
                oFormat.Wrap = .WrapText
                oFormat.NumberFormat = .GetDataFormatString()
                If .FillPattern = NPOI.SS.UserModel.FillPattern.SolidForeground Then oFormat.FillColor = .FillForegroundColor
                oFormat.Borders = New NPOI.SS.UserModel.BorderStyle() {.BorderLeft, .BorderTop, .BorderRight, .BorderBottom}
                oFormat.BorderColors = New Short() {.LeftBorderColor, .TopBorderColor, .RightBorderColor, .BottomBorderColor}
                oFormat.Diagonal = .BorderDiagonal
                oFormat.DiagonalStyle = .BorderDiagonalLineStyle
            End With
            moFormats(style.Index) = oFormat
            Return oFormat
        End Function

        Public Function FontFormatOf(ByVal font As NPOI.SS.UserModel.IFont) As XlsFormat
            Dim oFormat As New XlsFormat()
            With font
                oFormat.FontName = .FontName
                oFormat.FontSize = .FontHeightInPoints
                oFormat.Bold = .IsBold
                oFormat.Italic = .IsItalic
                oFormat.Strikeout = .IsStrikeout
                oFormat.TypeOffset = .TypeOffset
                oFormat.Underline = .Underline
                oFormat.FontColor = .Color
            End With
            Return oFormat
        End Function

        Public Function FontFor(ByVal format As XlsFormat) As NPOI.SS.UserModel.IFont
            Dim sKey As String = format.FontKey()
            Dim oFont As NPOI.SS.UserModel.IFont = Nothing
            If Not moFonts.TryGetValue(sKey, oFont) Then
                oFont = Book.CreateFont()
                With oFont
                    .FontName = format.FontName
                    .FontHeight = format.FontSize * 20
                    .IsBold = format.Bold
                    .IsItalic = format.Italic
                    .IsStrikeout = format.Strikeout
                    .TypeOffset = format.TypeOffset
                    .Underline = format.Underline
                    .Color = format.FontColor
                End With
                moFonts(sKey) = oFont
            End If
            Return oFont
        End Function

        Public Function StyleFor(ByVal format As XlsFormat) As NPOI.SS.UserModel.ICellStyle
            Dim sKey As String = format.Key()
            Dim oStyle As NPOI.SS.UserModel.ICellStyle = Nothing
            If Not moStyles.TryGetValue(sKey, oStyle) Then
                oStyle = Book.CreateCellStyle()
                With oStyle
                    .SetFont(FontFor(format))
                    .Alignment = format.HAlign
                    .VerticalAlignment = format.VAlign
                    .WrapText = format.Wrap
                    .DataFormat = Book.CreateDataFormat().GetFormat(format.NumberFormat)
                    If format.FillColor >= 0 Then
                        .FillForegroundColor = format.FillColor
                        .FillPattern = NPOI.SS.UserModel.FillPattern.SolidForeground
                    End If
                    .BorderLeft = format.Borders(0)
                    .BorderTop = format.Borders(1)
                    .BorderRight = format.Borders(2)
                    .BorderBottom = format.Borders(3)
                    .LeftBorderColor = format.BorderColors(0)
                    .TopBorderColor = format.BorderColors(1)
                    .RightBorderColor = format.BorderColors(2)
                    .BottomBorderColor = format.BorderColors(3)
                    .BorderDiagonal = format.Diagonal
                    .BorderDiagonalLineStyle = format.DiagonalStyle
                End With
                moStyles(sKey) = oStyle
                moFormats(oStyle.Index) = format.Clone()
            End If
            Return oStyle
        End Function

        ''' <summary>Changes one part of a cell's format, keeping the rest.</summary>
        Public Sub ChangeFormat(ByVal cell As NPOI.SS.UserModel.ICell, ByVal change As Action(Of XlsFormat))
            Dim oFormat As XlsFormat = FormatOf(cell.CellStyle).Clone()
            change(oFormat)
            cell.CellStyle = StyleFor(oFormat)
        End Sub

        ''' <summary>Changes the format that a whole column gives its new cells.</summary>
        Public Sub ChangeColumnFormat(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal column As Integer, ByVal change As Action(Of XlsFormat))
            Dim oStyle As NPOI.SS.UserModel.ICellStyle = sheet.GetColumnStyle(column)
            Dim oFormat As XlsFormat = If(oStyle Is Nothing, New XlsFormat(), FormatOf(oStyle).Clone())
            change(oFormat)
            sheet.SetDefaultColumnStyle(column, StyleFor(oFormat))
        End Sub

        ''' <summary>Changes the font of characters [start, start + length) of a text cell.</summary>
        Public Sub ChangeCharacters(ByVal cell As NPOI.SS.UserModel.ICell, ByVal start As Integer, ByVal length As Integer, ByVal change As Action(Of XlsFormat))
            Dim oText As NPOI.HSSF.UserModel.HSSFRichTextString = DirectCast(cell.RichStringCellValue, NPOI.HSSF.UserModel.HSSFRichTextString)
            start = Math.Max(0, Math.Min(start, oText.Length))
            Dim iEnd As Integer = Math.Min(oText.Length, start + length)
            If iEnd <= start Then Return
            Dim iFont As Short = oText.GetFontAtIndex(start)
            Dim oFormat As XlsFormat
            If iFont = NPOI.HSSF.UserModel.HSSFRichTextString.NO_FONT Then
                oFormat = FontFormatOf(cell.CellStyle.GetFont(Book))
            Else
                oFormat = FontFormatOf(Book.GetFontAt(iFont))
            End If
            change(oFormat)
            oText.ApplyFont(start, iEnd, FontFor(oFormat))
            cell.SetCellValue(oText)
        End Sub

        ''' <summary>The palette index of a colour; colours the palette lacks take a slot of their own while slots last.</summary>
        Public Function ColorIndex(ByVal color As Color) As Short
            Dim oPalette As NPOI.HSSF.UserModel.HSSFPalette = Book.GetCustomPalette()
            Dim oColor As NPOI.HSSF.Util.HSSFColor = oPalette.FindColor(color.R, color.G, color.B)
            If oColor Is Nothing AndAlso miNextColor >= &H28 Then
                oPalette.SetColorAtIndex(miNextColor, color.R, color.G, color.B)
                miNextColor -= 1S
                Return miNextColor + 1S
            End If
            If oColor Is Nothing Then oColor = oPalette.FindSimilarColor(color.R, color.G, color.B)
            Return oColor.Indexed
        End Function

        Public Function ColorOf(ByVal index As Short) As Color
            Dim oColor As NPOI.HSSF.Util.HSSFColor = Book.GetCustomPalette().GetColor(index)
            If oColor Is Nothing Then Return Color.Black
            Dim arrRGB() As Byte = oColor.GetTriplet()
            Return Color.FromArgb(arrRGB(0), arrRGB(1), arrRGB(2))
        End Function
#End Region

    End Class

End Namespace
