' Stand-in for the SpreadsheetGear spreadsheet component (workbook, worksheet and range model),
' with the members the report library and the wizards call. Rows and columns are zero-based.
' Cells, formats, formulas and .xls files are handed on to NPOI (HSSF) through XlsBook.

Namespace SpreadsheetGear

#Region "Enums"
    Public Enum FileFormat
        Excel8 = 1
    End Enum

    ' The numbers are the ones callers also pass as plain integers (1 general, 2 left, 3 center, 6 justify).
    Public Enum HAlign
        General = 1
        Left = 2
        Center = 3
        Justify = 6
    End Enum

    Public Enum VAlign
        Top = 1
        Center = 2
    End Enum

    Public Enum BordersIndex
        DiagonalDown = 5
        DiagonalUp = 6
        EdgeLeft = 7
        EdgeTop = 8
        EdgeBottom = 9
        EdgeRight = 10
        InsideVertical = 11
        InsideHorizontal = 12
    End Enum

    Public Enum LineStyle
        None = 0
        Continuous = 1
    End Enum

    Public Enum BorderWeight
        Thin = 2
    End Enum

    Public Enum UnderlineStyle
        None = 0
    End Enum
#End Region

    Public NotInheritable Class Factory
        Private Sub New()
        End Sub

        ''' <summary>A new workbook with one empty sheet.</summary>
        Public Shared Function GetWorkbook() As IWorkbook
            Return New IWorkbook(XlsBook.Create())
        End Function
    End Class

    Public Class IWorkbook
        Friend ReadOnly Xls As XlsBook

        Friend Sub New(ByVal xls As XlsBook)
            Me.Xls = xls
        End Sub

        Public ReadOnly Property Worksheets() As IWorksheets
            Get
                Return New IWorksheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets() As IWorksheets
            Get
                Return New IWorksheets(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet() As IWorksheet
            Get
                Return Worksheets(Xls.Book.ActiveSheetIndex)
            End Get
        End Property

        Public Sub SaveAs(ByVal filename As String, ByVal format As FileFormat)
            ' The format argument is ignored, and NPOI always writes the workbook as an .xls file.
            Xls.Save(filename)
        End Sub

        ''' <summary>
        ''' This does nothing here, while SpreadsheetGear's Close closes the workbook.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class IWorksheets
        Private ReadOnly moBook As IWorkbook

        Friend Sub New(ByVal book As IWorkbook)
            moBook = book
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As IWorksheet
            Get
                Return New IWorksheet(moBook, moBook.Xls.Book.GetSheetAt(index))
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moBook.Xls.Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>Appends a sheet after the last one.</summary>
        Public Function Add() As IWorksheet
            Dim iNumber As Integer = Count + 1
            While moBook.Xls.Book.GetSheet("Sheet" & iNumber) IsNot Nothing
                iNumber += 1
            End While
            Return New IWorksheet(moBook, moBook.Xls.Book.CreateSheet("Sheet" & iNumber))
        End Function
    End Class

    Public Class IWorksheet
        Private ReadOnly moBook As IWorkbook
        Friend ReadOnly Sheet As NPOI.SS.UserModel.ISheet

        Friend Sub New(ByVal book As IWorkbook, ByVal sheet As NPOI.SS.UserModel.ISheet)
            moBook = book
            Me.Sheet = sheet
        End Sub

        Private ReadOnly Property Index() As Integer
            Get
                Return moBook.Xls.Book.GetSheetIndex(Sheet)
            End Get
        End Property

        Public Property Name() As String
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                moBook.Xls.Book.SetSheetName(Index, value)
            End Set
        End Property

        Public Sub [Select]()
            Dim oBook As NPOI.HSSF.UserModel.HSSFWorkbook = moBook.Xls.Book
            For iSheet As Integer = 0 To oBook.NumberOfSheets - 1
                oBook.GetSheetAt(iSheet).IsSelected = (iSheet = Index)
            Next
            oBook.SetActiveSheet(Index)
        End Sub

        ''' <summary>All cells of the sheet; index it with (row, column) or (row1, column1, row2, column2).</summary>
        Public ReadOnly Property Range() As IRange
            Get
                Return New IRange(moBook.Xls, Sheet, 0, 0, XlsBook.MaxRow, XlsBook.MaxColumn)
            End Get
        End Property

        Public ReadOnly Property Cells() As IRange
            Get
                Return Range
            End Get
        End Property

        Public ReadOnly Property UsedRange() As IRange
            Get
                Dim arrBounds() As Integer = moBook.Xls.UsedBounds(Sheet)
                Return New IRange(moBook.Xls, Sheet, arrBounds(0), arrBounds(1), arrBounds(2), arrBounds(3))
            End Get
        End Property

        Public ReadOnly Property WindowInfo() As IWorksheetWindowInfo
            Get
                Return New IWorksheetWindowInfo(Sheet)
            End Get
        End Property

        ''' <summary>Works out a formula (with or without "=") on this sheet and gives its value.</summary>
        Public Function EvaluateValue(ByVal formula As String) As Object
            Return moBook.Xls.Evaluate(Sheet, formula)
        End Function
    End Class

    Public Class IWorksheetWindowInfo
        Private ReadOnly moSheet As NPOI.SS.UserModel.ISheet

        Friend Sub New(ByVal sheet As NPOI.SS.UserModel.ISheet)
            moSheet = sheet
        End Sub

        Public Property DisplayGridlines() As Boolean
            Get
                Return moSheet.DisplayGridlines
            End Get
            Set(ByVal value As Boolean)
                moSheet.DisplayGridlines = value
            End Set
        End Property
    End Class

    ''' <summary>A block of cells, from (Row, Column) to (Row + RowCount - 1, Column + ColumnCount - 1).</summary>
    Public Class IRange
        Friend ReadOnly Xls As XlsBook
        Friend ReadOnly Sheet As NPOI.SS.UserModel.ISheet
        Friend ReadOnly Row1, Column1, Row2, Column2 As Integer
        ' What Count counts: cells, or rows (Rows) or columns (Columns).
        Private ReadOnly msCountBy As String

        Friend Sub New(ByVal xls As XlsBook, ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer, Optional ByVal countBy As String = "")
            Me.Xls = xls
            Me.Sheet = sheet
            Me.Row1 = Math.Max(0, Math.Min(row1, row2))
            Me.Row2 = Math.Min(XlsBook.MaxRow, Math.Max(row1, row2))
            Me.Column1 = Math.Max(0, Math.Min(column1, column2))
            Me.Column2 = Math.Min(XlsBook.MaxColumn, Math.Max(column1, column2))
            msCountBy = countBy
        End Sub

#Region "Cells"
        ''' <summary>The cell at (row, column) counted from this range's first cell.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As IRange
            Get
                Return New IRange(Xls, Sheet, Row1 + row, Column1 + column, Row1 + row, Column1 + column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As IRange
            Get
                Return New IRange(Xls, Sheet, Me.Row1 + row1, Me.Column1 + column1, Me.Row1 + row2, Me.Column1 + column2)
            End Get
        End Property

        Public ReadOnly Property Columns() As IRange
            Get
                Return New IRange(Xls, Sheet, Row1, Column1, Row2, Column2, "Columns")
            End Get
        End Property

        Public ReadOnly Property Rows() As IRange
            Get
                Return New IRange(Xls, Sheet, Row1, Column1, Row2, Column2, "Rows")
            End Get
        End Property

        Public ReadOnly Property EntireColumn() As IRange
            Get
                Return New IRange(Xls, Sheet, 0, Column1, XlsBook.MaxRow, Column2)
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return Row1
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return Column1
            End Get
        End Property

        Public ReadOnly Property RowCount() As Integer
            Get
                Return Row2 - Row1 + 1
            End Get
        End Property

        Public ReadOnly Property ColumnCount() As Integer
            Get
                Return Column2 - Column1 + 1
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Select Case msCountBy
                    Case "Rows" : Return RowCount
                    Case "Columns" : Return ColumnCount
                End Select
                Return RowCount * ColumnCount
            End Get
        End Property

        ''' <summary>Absolute address such as "$B$2" or "$A$1:$C$4".</summary>
        Public ReadOnly Property Address() As String
            Get
                Dim sAddress As String = New NPOI.SS.Util.CellReference(Row1, Column1, True, True).FormatAsString()
                If RowCount > 1 OrElse ColumnCount > 1 Then
                    sAddress &= ":" & New NPOI.SS.Util.CellReference(Row2, Column2, True, True).FormatAsString()
                End If
                Return sAddress
            End Get
        End Property

        ''' <summary>Whole columns (or the whole sheet): only cells that exist are touched, and the
        ''' columns' own format is changed for cells made later.</summary>
        Private ReadOnly Property IsWholeColumns() As Boolean
            Get
                Return Row1 = 0 AndAlso Row2 = XlsBook.MaxRow
            End Get
        End Property

        Friend ReadOnly Property FirstCell() As NPOI.SS.UserModel.ICell
            Get
                Return Xls.GetCell(Sheet, Row1, Column1, False)
            End Get
        End Property

        Friend Sub ForEachCell(ByVal action As Action(Of NPOI.SS.UserModel.ICell))
            Dim bCreate As Boolean = Not IsWholeColumns
            ' For whole columns the rows stop at the sheet's last existing row and missing cells
            ' are not made. A value or formula set on whole columns therefore lands only in cells
            ' that already exist, while SpreadsheetGear fills every cell of those columns.
            For iRow As Integer = Row1 To Math.Min(Row2, If(bCreate, Row2, Sheet.LastRowNum))
                For iCol As Integer = Column1 To Column2
                    Dim oCell As NPOI.SS.UserModel.ICell = Xls.GetCell(Sheet, iRow, iCol, bCreate)
                    If oCell IsNot Nothing Then action(oCell)
                Next
            Next
        End Sub

        Friend Sub ChangeFormat(ByVal change As Action(Of XlsFormat))
            ForEachCell(Sub(c) Xls.ChangeFormat(c, change))
            If IsWholeColumns Then
                For iCol As Integer = Column1 To Column2
                    Xls.ChangeColumnFormat(Sheet, iCol, change)
                Next
            End If
        End Sub

        Friend Function FirstFormat() As XlsFormat
            Dim oCell As NPOI.SS.UserModel.ICell = FirstCell
            If oCell Is Nothing Then Return New XlsFormat()
            Return Xls.FormatOf(oCell.CellStyle)
        End Function
#End Region

#Region "Values"
        ''' <summary>One cell's value, or a 2-D array for several cells; a 2-D array is written
        ''' out from the first cell, as far as both the range and the array reach.</summary>
        Public Property Value() As Object
            Get
                If RowCount = 1 AndAlso ColumnCount = 1 Then Return Xls.ValueOf(FirstCell)
                Dim arrValues(RowCount - 1, ColumnCount - 1) As Object
                For iRow As Integer = 0 To RowCount - 1
                    For iCol As Integer = 0 To ColumnCount - 1
                        arrValues(iRow, iCol) = Xls.ValueOf(Xls.GetCell(Sheet, Row1 + iRow, Column1 + iCol, False))
                    Next
                Next
                Return arrValues
            End Get
            Set(ByVal value As Object)
                Dim arrValues As Array = TryCast(value, Array)
                If arrValues IsNot Nothing AndAlso arrValues.Rank = 2 Then
                    Dim iBase0 As Integer = arrValues.GetLowerBound(0), iBase1 As Integer = arrValues.GetLowerBound(1)
                    For iRow As Integer = 0 To Math.Min(RowCount, arrValues.GetLength(0)) - 1
                        For iCol As Integer = 0 To Math.Min(ColumnCount, arrValues.GetLength(1)) - 1
                            Xls.SetValue(Xls.GetCell(Sheet, Row1 + iRow, Column1 + iCol, True), arrValues.GetValue(iBase0 + iRow, iBase1 + iCol))
                        Next
                    Next
                Else
                    ForEachCell(Sub(c) Xls.SetValue(c, value))
                End If
            End Set
        End Property

        Public Property Formula() As String
            Get
                Return Xls.FormulaOf(FirstCell)
            End Get
            Set(ByVal value As String)
                ForEachCell(Sub(c) Xls.SetFormula(c, value))
            End Set
        End Property

        Public Function GetCharacters(ByVal start As Integer, ByVal length As Integer) As ICharacters
            Return New ICharacters(Me, start, length)
        End Function
#End Region

#Region "Formats"
        Public ReadOnly Property Font() As IFont
            Get
                Return New IFont(Me, Nothing)
            End Get
        End Property

        Public ReadOnly Property Interior() As IInterior
            Get
                Return New IInterior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal index As BordersIndex) As IBorder
            Get
                Return New IBorder(Me, index)
            End Get
        End Property

        Public Property HorizontalAlignment() As HAlign
            Get
                ' Right and the other NPOI alignments besides Left, Center and Justify read back
                ' as General here, while SpreadsheetGear reports the cell's own alignment.
                Select Case FirstFormat().HAlign
                    Case NPOI.SS.UserModel.HorizontalAlignment.Left : Return HAlign.Left
                    Case NPOI.SS.UserModel.HorizontalAlignment.Center : Return HAlign.Center
                    Case NPOI.SS.UserModel.HorizontalAlignment.Justify : Return HAlign.Justify
                End Select
                Return HAlign.General
            End Get
            Set(ByVal value As HAlign)
                Dim eAlign As NPOI.SS.UserModel.HorizontalAlignment
                Select Case value
                    Case HAlign.Left : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case HAlign.Center : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Center
                    Case HAlign.Justify : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Justify
                    Case Else : eAlign = NPOI.SS.UserModel.HorizontalAlignment.General
                End Select
                ChangeFormat(Sub(f) f.HAlign = eAlign)
            End Set
        End Property

        Public Property VerticalAlignment() As VAlign
            Get
                ' Any alignment other than Top, bottom included, reads back as Center here, while
                ' SpreadsheetGear reports the cell's actual vertical alignment.
                Return If(FirstFormat().VAlign = NPOI.SS.UserModel.VerticalAlignment.Top, VAlign.Top, VAlign.Center)
            End Get
            Set(ByVal value As VAlign)
                Dim eAlign As NPOI.SS.UserModel.VerticalAlignment = If(value = VAlign.Top, NPOI.SS.UserModel.VerticalAlignment.Top, NPOI.SS.UserModel.VerticalAlignment.Center)
                ChangeFormat(Sub(f) f.VAlign = eAlign)
            End Set
        End Property

        Public Property WrapText() As Boolean
            Get
                Return FirstFormat().Wrap
            End Get
            Set(ByVal value As Boolean)
                ChangeFormat(Sub(f) f.Wrap = value)
            End Set
        End Property

        Public Property NumberFormat() As String
            Get
                Return FirstFormat().NumberFormat
            End Get
            Set(ByVal value As String)
                ChangeFormat(Sub(f) f.NumberFormat = value)
            End Set
        End Property

        ''' <summary>Width in characters of the standard font.</summary>
        Public Property ColumnWidth() As Double
            Get
                Return Sheet.GetColumnWidth(Column1) / 256
            End Get
            Set(ByVal value As Double)
                For iCol As Integer = Column1 To Column2
                    Sheet.SetColumnWidth(iCol, CInt(Math.Min(255, value) * 256))
                Next
            End Set
        End Property

        Public Sub AutoFit()
            Xls.AutoFit(Sheet, Row1, Column1, Row2, Column2)
        End Sub
#End Region
    End Class

    ''' <summary>Some characters of one cell's text (GetCharacters).</summary>
    Public Class ICharacters
        Private ReadOnly moRange As IRange
        Private ReadOnly miStart, miLength As Integer

        Friend Sub New(ByVal range As IRange, ByVal start As Integer, ByVal length As Integer)
            moRange = range
            miStart = start
            miLength = length
        End Sub

        Public ReadOnly Property Font() As IFont
            Get
                Return New IFont(moRange, Me)
            End Get
        End Property

        Friend Sub Change(ByVal change As Action(Of XlsFormat))
            Dim oCell As NPOI.SS.UserModel.ICell = moRange.FirstCell
            If oCell IsNot Nothing AndAlso oCell.CellType = NPOI.SS.UserModel.CellType.String Then
                moRange.Xls.ChangeCharacters(oCell, miStart, miLength, change)
            End If
        End Sub
    End Class

    ''' <summary>The font of a range, or of some characters of a cell.</summary>
    Public Class IFont
        Private ReadOnly moRange As IRange
        Private ReadOnly moCharacters As ICharacters

        Friend Sub New(ByVal range As IRange, ByVal characters As ICharacters)
            moRange = range
            moCharacters = characters
        End Sub

        Private Sub Change(ByVal change As Action(Of XlsFormat))
            If moCharacters Is Nothing Then moRange.ChangeFormat(change) Else moCharacters.Change(change)
        End Sub

        ''' <summary>
        ''' Every getter here reads the first cell's whole format, even for a font from
        ''' GetCharacters, while SpreadsheetGear gives the font of just those characters.
        ''' </summary>
        Public Property Name() As String
            Get
                Return moRange.FirstFormat().FontName
            End Get
            Set(ByVal value As String)
                Change(Sub(f) f.FontName = value)
            End Set
        End Property

        Public Property Size() As Double
            Get
                Return moRange.FirstFormat().FontSize
            End Get
            Set(ByVal value As Double)
                Change(Sub(f) f.FontSize = value)
            End Set
        End Property

        Public Property Bold() As Boolean
            Get
                Return moRange.FirstFormat().Bold
            End Get
            Set(ByVal value As Boolean)
                Change(Sub(f) f.Bold = value)
            End Set
        End Property

        Public Property Italic() As Boolean
            Get
                Return moRange.FirstFormat().Italic
            End Get
            Set(ByVal value As Boolean)
                Change(Sub(f) f.Italic = value)
            End Set
        End Property

        Public Property Strikethrough() As Boolean
            Get
                Return moRange.FirstFormat().Strikeout
            End Get
            Set(ByVal value As Boolean)
                Change(Sub(f) f.Strikeout = value)
            End Set
        End Property

        Public Property Superscript() As Boolean
            Get
                Return moRange.FirstFormat().TypeOffset = NPOI.SS.UserModel.FontSuperScript.Super
            End Get
            Set(ByVal value As Boolean)
                Change(Sub(f) f.TypeOffset = If(value, NPOI.SS.UserModel.FontSuperScript.Super, If(f.TypeOffset = NPOI.SS.UserModel.FontSuperScript.Super, NPOI.SS.UserModel.FontSuperScript.None, f.TypeOffset)))
            End Set
        End Property

        Public Property Subscript() As Boolean
            Get
                Return moRange.FirstFormat().TypeOffset = NPOI.SS.UserModel.FontSuperScript.Sub
            End Get
            Set(ByVal value As Boolean)
                Change(Sub(f) f.TypeOffset = If(value, NPOI.SS.UserModel.FontSuperScript.Sub, If(f.TypeOffset = NPOI.SS.UserModel.FontSuperScript.Sub, NPOI.SS.UserModel.FontSuperScript.None, f.TypeOffset)))
            End Set
        End Property

        ' An .xls font record keeps no outline or shadow for Windows: these are taken and not stored.
        Public Property OutlineFont() As Boolean
        Public Property Shadow() As Boolean

        Public Property Underline() As UnderlineStyle
            Get
                ' This always reports no underline, whatever the cell holds, while SpreadsheetGear
                ' reads the font's underline style.
                Return UnderlineStyle.None
            End Get
            Set(ByVal value As UnderlineStyle)
                ' The given style is ignored and any underline is removed, while in
                ' SpreadsheetGear the style passed in is applied.
                Change(Sub(f) f.Underline = NPOI.SS.UserModel.FontUnderlineType.None)
            End Set
        End Property

        Public Property Color() As Color
            Get
                Return moRange.Xls.ColorOf(moRange.FirstFormat().FontColor)
            End Get
            Set(ByVal value As Color)
                Dim iColor As Short = moRange.Xls.ColorIndex(value)
                Change(Sub(f) f.FontColor = iColor)
            End Set
        End Property
    End Class

    Public Class IInterior
        Private ReadOnly moRange As IRange

        Friend Sub New(ByVal range As IRange)
            moRange = range
        End Sub

        Public Property Color() As Color
            Get
                Dim iColor As Short = moRange.FirstFormat().FillColor
                Return If(iColor < 0, System.Drawing.Color.White, moRange.Xls.ColorOf(iColor))
            End Get
            Set(ByVal value As Color)
                Dim iColor As Short = moRange.Xls.ColorIndex(value)
                moRange.ChangeFormat(Sub(f) f.FillColor = iColor)
            End Set
        End Property
    End Class

    ''' <summary>One border of a range: its outer edges, the lines between its cells, or the diagonals.</summary>
    Public Class IBorder
        Private ReadOnly moRange As IRange
        Private ReadOnly meIndex As BordersIndex
        Private meLineStyle As LineStyle = LineStyle.Continuous
        Private meWeight As BorderWeight = BorderWeight.Thin

        Friend Sub New(ByVal range As IRange, ByVal index As BordersIndex)
            moRange = range
            meIndex = index
        End Sub

        Public Property LineStyle() As LineStyle
            Get
                ' This reads the value kept in this object, not in the cells. Borders makes a new
                ' IBorder on each call, so a fresh one reports Continuous and Thin whatever border
                ' the cells have, while SpreadsheetGear reports the border actually drawn.
                Return meLineStyle
            End Get
            Set(ByVal value As LineStyle)
                meLineStyle = value
                Apply(Sub(f, side) If side < 0 Then f.DiagonalStyle = CellBorderStyle() Else f.Borders(side) = CellBorderStyle())
            End Set
        End Property

        Public Property Weight() As BorderWeight
            Get
                Return meWeight
            End Get
            Set(ByVal value As BorderWeight)
                meWeight = value
                Apply(Sub(f, side) If side < 0 Then f.DiagonalStyle = CellBorderStyle() Else f.Borders(side) = CellBorderStyle())
            End Set
        End Property

        ''' <summary>-1 is the automatic colour.</summary>
        Public Property ColorIndex() As Integer
            Get
                ' This is a fixed -1 whatever colour the border has, while SpreadsheetGear returns
                ' the border's colour index.
                Return -1
            End Get
            Set(ByVal value As Integer)
                Dim iColor As Short = If(value < 0, NPOI.HSSF.Util.HSSFColor.Automatic.Index, CShort(value + 7))
                Apply(Sub(f, side) If side >= 0 Then f.BorderColors(side) = iColor)
            End Set
        End Property

        ''' <summary>Draws the border in a given NPOI line style (the Excel stand-in's weights).</summary>
        Friend Sub SetStyle(ByVal style As NPOI.SS.UserModel.BorderStyle)
            meLineStyle = If(style = NPOI.SS.UserModel.BorderStyle.None, LineStyle.None, LineStyle.Continuous)
            Apply(Sub(f, side) If side < 0 Then f.DiagonalStyle = style Else f.Borders(side) = style)
        End Sub

        ''' <summary>
        ''' The stored weight plays no part, so any line drawn through LineStyle or Weight is thin.
        ''' Only SetStyle can give another NPOI style.
        ''' </summary>
        Private Function CellBorderStyle() As NPOI.SS.UserModel.BorderStyle
            If meLineStyle = LineStyle.None Then Return NPOI.SS.UserModel.BorderStyle.None
            Return NPOI.SS.UserModel.BorderStyle.Thin
        End Function

        ''' <summary>Changes, in each cell the border touches, the side it lies on
        ''' (0 left, 1 top, 2 right, 3 bottom, -1 diagonal).</summary>
        Private Sub Apply(ByVal change As Action(Of XlsFormat, Integer))
            Dim oRange As IRange = moRange
            oRange.ForEachCell(
                Sub(c)
                    Dim iRow As Integer = c.RowIndex, iCol As Integer = c.ColumnIndex
                    Dim arrSides As New List(Of Integer)
                    Select Case meIndex
                        Case BordersIndex.EdgeLeft : If iCol = oRange.Column1 Then arrSides.Add(0)
                        Case BordersIndex.EdgeTop : If iRow = oRange.Row1 Then arrSides.Add(1)
                        Case BordersIndex.EdgeRight : If iCol = oRange.Column2 Then arrSides.Add(2)
                        Case BordersIndex.EdgeBottom : If iRow = oRange.Row2 Then arrSides.Add(3)
                        Case BordersIndex.InsideVertical
                            If iCol > oRange.Column1 Then arrSides.Add(0)
                            If iCol < oRange.Column2 Then arrSides.Add(2)
                        Case BordersIndex.InsideHorizontal
                            If iRow > oRange.Row1 Then arrSides.Add(1)
                            If iRow < oRange.Row2 Then arrSides.Add(3)
                        Case Else
                            arrSides.Add(-1)
                    End Select
                    If arrSides.Count = 0 Then Return
                    oRange.Xls.ChangeFormat(c,
                        Sub(f)
                            For Each iSide As Integer In arrSides
                                change(f, iSide)
                            Next
                            If arrSides.Contains(-1) Then
                                Dim eFlag As NPOI.SS.UserModel.BorderDiagonal = If(meIndex = BordersIndex.DiagonalDown, NPOI.SS.UserModel.BorderDiagonal.Backward, NPOI.SS.UserModel.BorderDiagonal.Forward)
                                If f.DiagonalStyle = NPOI.SS.UserModel.BorderStyle.None Then
                                    f.Diagonal = CType(f.Diagonal And Not eFlag, NPOI.SS.UserModel.BorderDiagonal)
                                Else
                                    f.Diagonal = CType(f.Diagonal Or eFlag, NPOI.SS.UserModel.BorderDiagonal)
                                End If
                            End If
                        End Sub)
                End Sub)
        End Sub
    End Class

End Namespace
