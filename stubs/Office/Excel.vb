' Stand-in for Microsoft Excel as the callers drive it through Microsoft.Office.Interop.Excel and
' CreateObject("Excel.Application"): an application holding workbooks, sheets, ranges and charts
' as data, opening and saving .xls files through NPOI (via the SpreadsheetGear stand-in's XlsBook),
' saving a web archive (.mht) as an HTML table per sheet, and showing its active sheet in a plain
' grid window with its cells' fills and its pictures (a chart sheet as a plain picture of its chart,
' kept in the file's custom properties).
' Rows and columns are counted from 1, as in Excel.

Namespace Microsoft.Office.Interop.Excel

#Region "Enums"
    Public Enum Constants
        xlTopToBottom = 1
        xlLeftToRight = 2
        xlCenter = -4108
        xlLeft = -4131
        xlRight = -4152
    End Enum

    Public Enum XlFileFormat
        xlExcel8 = 56
        xlWebArchive = 45
        xlWorkbookNormal = -4143
    End Enum

    ''' <summary>The chart types the callers pick (a chart keeps its type as data).</summary>
    Public Enum XlChartType
        xlLine = 4
        xlPie = 5
        xlColumnClustered = 51
        xlBarClustered = 57
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlHAlign
        xlHAlignGeneral = 1
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
        xlHAlignJustify = -4130
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
        xlVAlignTop = -4160
        xlVAlignBottom = -4107
    End Enum

    Public Enum XlUnderlineStyle
        xlUnderlineStyleNone = -4142
        xlUnderlineStyleSingle = 2
    End Enum

    Public Enum XlPattern
        xlPatternSolid = 1
        xlPatternNone = -4142
    End Enum

    Public Enum XlReadingOrder
        xlContext = -5002
    End Enum

    Public Enum XlOrder
        xlDownThenOver = 1
        xlOverThenDown = 2
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
        xlShared = 2
        xlExclusive = 3
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
        xlPrevious = 2
    End Enum

    Public Enum XlSearchOrder
        xlByRows = 1
        xlByColumns = 2
    End Enum

    Public Enum XlSortOrder
        xlAscending = 1
        xlDescending = 2
    End Enum

    Public Enum XlSortOrientation
        xlSortColumns = 1
        xlSortRows = 2
    End Enum

    Public Enum XlSortDataOption
        xlSortNormal = 0
        xlSortTextAsNumbers = 1
    End Enum

    Public Enum XlYesNoGuess
        xlGuess = 0
        xlYes = 1
        xlNo = 2
    End Enum
#End Region

#Region "Application"
    ''' <summary>The Excel application. CreateObject("Excel.Application") finds it by its ProgId.</summary>
    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Private mbVisible As Boolean
        Private moWindow As ExcelWindow
        Friend moActiveChart As Chart

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks() As Workbooks
        ''' <summary>
        ''' WindowState and the display flags below are only stored, unlike Excel, where they change
        ''' the application window. The grid window keeps its own size and shows no status bar or
        ''' formula bar.
        ''' </summary>
        Public Property WindowState() As XlWindowState = XlWindowState.xlNormal
        Public Property DisplayAlerts() As Boolean = True
        Public Property ScreenUpdating() As Boolean = True
        Public Property DisplayStatusBar() As Boolean = True
        Public Property DisplayFormulaBar() As Boolean = True
        Public Property Caption() As String = "Microsoft Excel"
        Public ReadOnly Property CommandBars() As New Microsoft.Office.Core.CommandBars
        ''' <summary>What Select last chose: a Range, a ChartArea or a Shape.</summary>
        Public Property Selection() As Object

        Public ReadOnly Property Application() As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The grid window that shows the active sheet (made on first use).</summary>
        Friend ReadOnly Property Window() As ExcelWindow
            Get
                If moWindow Is Nothing OrElse moWindow.IsDisposed Then moWindow = New ExcelWindow(Me)
                Return moWindow
            End Get
        End Property

        Public ReadOnly Property Hwnd() As Integer
            Get
                ' The handle of the grid window this stub opens itself, made on first read if
                ' needed, not an Excel main window's handle.
                Return Window.Handle.ToInt32()
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
                Window.Visible = value
                If value Then Refresh()
            End Set
        End Property

        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                If Workbooks.Count = 0 Then Return Nothing
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet() As Worksheet
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        ''' <summary>The chart of the active chart sheet, else the chart last activated in the active workbook.</summary>
        Public ReadOnly Property ActiveChart() As Chart
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Dim oChart As Chart = ActiveWorkbook.Charts.OnSheet(ActiveWorkbook.ActiveSheet.Sheet)
                ' A chart activated earlier in the same workbook is still returned after another
                ' sheet is made active. In Excel, ActiveChart is Nothing once a worksheet with no
                ' selected chart is active.
                If oChart Is Nothing AndAlso moActiveChart IsNot Nothing AndAlso moActiveChart.Workbook Is ActiveWorkbook Then oChart = moActiveChart
                Return oChart
            End Get
        End Property

        Public ReadOnly Property Charts() As Charts
            Get
                Return ActiveWorkbook.Charts
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return ActiveSheet.Cells
            End Get
        End Property

        ''' <summary>A block of the active sheet, or between two cells of the sheet they belong to.</summary>
        Public ReadOnly Property Range(ByVal cell1 As Object, Optional ByVal cell2 As Object = Nothing) As Range
            Get
                If TypeOf cell1 Is Range Then Return DirectCast(cell1, Range).Worksheet.Range(cell1, cell2)
                Return ActiveSheet.Range(cell1, cell2)
            End Get
        End Property

        ''' <summary>The window of the active sheet.</summary>
        Public ReadOnly Property ActiveWindow() As Global.Microsoft.Office.Interop.Excel.Window
            Get
                Return New Global.Microsoft.Office.Interop.Excel.Window(Me)
            End Get
        End Property

        ''' <summary>Closes every workbook without saving and the window.</summary>
        Public Sub Quit()
            ' Every unsaved change is discarded without asking. Excel asks about changed workbooks
            ' while DisplayAlerts is True.
            Workbooks.Close()
            If moWindow IsNot Nothing Then moWindow.Dispose()
            moWindow = Nothing
            mbVisible = False
        End Sub

        ''' <summary>Shows the active sheet again in the window.</summary>
        Friend Sub Refresh()
            If moWindow IsNot Nothing AndAlso Not moWindow.IsDisposed Then moWindow.ShowSheet(ActiveSheet)
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    ''' <summary>The window of the active sheet: its settings are the sheet's own.</summary>
    Public Class Window
        Private ReadOnly moApplication As Application

        Friend Sub New(ByVal application As Application)
            moApplication = application
        End Sub

        Public Property DisplayGridlines() As Boolean
            Get
                Return moApplication.ActiveSheet.Sheet.DisplayGridlines
            End Get
            Set(ByVal value As Boolean)
                moApplication.ActiveSheet.Sheet.DisplayGridlines = value
            End Set
        End Property
    End Class

    ''' <summary>The plain window in which the application shows its active sheet.</summary>
    Friend Class ExcelWindow
        Inherits Form

        Private ReadOnly moGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersWidth = 50}
        ' A chart sheet shows its chart's picture instead of the grid.
        Private ReadOnly moPicture As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White, .Visible = False}
        ' The sheet's pictures, each with its place on the grid's cells (from the top left cell's corner).
        Private ReadOnly mlstPictures As New List(Of KeyValuePair(Of Image, Rectangle))

        Public Sub New(ByVal application As Application)
            Text = application.Caption
            Size = New Size(640, 480)
            ShowInTaskbar = False
            Controls.Add(moGrid)
            Controls.Add(moPicture)
            AddHandler moGrid.Paint, AddressOf DrawPictures
        End Sub

        ''' <summary>Lists the sheet's used block with Excel's row numbers and column letters, each cell
        ''' in its fill colour, with the sheet's pictures over the cells, the grid reaching as far as they do.</summary>
        Public Sub ShowSheet(ByVal sheet As Worksheet)
            moGrid.Rows.Clear()
            moGrid.Columns.Clear()
            mlstPictures.ForEach(Sub(p) p.Key.Dispose())
            mlstPictures.Clear()
            If sheet Is Nothing Then Return
            Text = sheet.Parent.Name & " - " & sheet.Name
            Dim oChart As Chart = sheet.Parent.Charts.OnSheet(sheet.Sheet)
            moPicture.Visible = oChart IsNot Nothing
            moGrid.Visible = oChart Is Nothing
            If oChart IsNot Nothing Then
                moPicture.Image = oChart.ToImage(640, 400)
                Return
            End If
            Dim oUsed As Range = sheet.UsedRange
            Dim iLastRow As Integer = oUsed.Row + oUsed.Rows.Count - 1
            Dim iLastCol As Integer = oUsed.Column + oUsed.Columns.Count - 1
            ' The grid's column widths (7 pixels a character) and the sheet's row heights in pixels (4/3 of a point).
            Dim fnColumnPixels As Func(Of Integer, Integer) = Function(iCol) Math.Max(20, CInt(sheet.Cells(1, iCol).ColumnWidth * 7))
            Dim fnRowPixels As Func(Of Integer, Double) = Function(iRow) CDbl(sheet.Cells(iRow, 1).RowHeight) * 4 / 3
            Dim iRowHeight As Integer = moGrid.RowTemplate.Height, iRight As Integer = 0
            ' Each picture from its anchor cell and offset (Dx in 1/1024 of the column, Dy in 1/256 of
            ' the row) on the grid, at its anchored size (its width and the heights of its rows).
            For Each oPicture As Picture In sheet.Pictures
                Dim oAnchor As NPOI.HSSF.UserModel.HSSFClientAnchor = DirectCast(oPicture.moShape.Anchor, NPOI.HSSF.UserModel.HSSFClientAnchor)
                Dim dHeight As Double = (oAnchor.Dy2 * fnRowPixels(oAnchor.Row2 + 1) - oAnchor.Dy1 * fnRowPixels(oAnchor.Row1 + 1)) / 256
                For iRow As Integer = oAnchor.Row1 + 1 To oAnchor.Row2
                    dHeight += fnRowPixels(iRow)
                Next
                Dim oPlace As New Rectangle(oAnchor.Dx1 * fnColumnPixels(oAnchor.Col1 + 1) \ 1024, (oAnchor.Row1 * 256 + oAnchor.Dy1) * iRowHeight \ 256, CInt(oPicture.Width / 0.75), CInt(dHeight))
                For iCol As Integer = 1 To oAnchor.Col1
                    oPlace.X += fnColumnPixels(iCol)
                Next
                Using oStream As New System.IO.MemoryStream(oPicture.moShape.PictureData.Data), oImage As Image = Image.FromStream(oStream)
                    mlstPictures.Add(New KeyValuePair(Of Image, Rectangle)(New Bitmap(oImage), oPlace))
                End Using
                iLastRow = Math.Max(iLastRow, CInt(Math.Ceiling(oPlace.Bottom / iRowHeight)))
                iRight = Math.Max(iRight, oPlace.Right)
            Next
            Dim iWidth As Integer = 0
            Do While moGrid.Columns.Count < iLastCol OrElse iWidth < iRight
                Dim iCol As Integer = moGrid.Columns.Count + 1
                Dim iIndex As Integer = moGrid.Columns.Add("C" & iCol, NPOI.SS.Util.CellReference.ConvertNumToColString(iCol - 1))
                moGrid.Columns(iIndex).SortMode = DataGridViewColumnSortMode.NotSortable
                moGrid.Columns(iIndex).Width = fnColumnPixels(iCol)
                iWidth += fnColumnPixels(iCol)
            Loop
            iLastCol = moGrid.Columns.Count
            For iRow As Integer = 1 To iLastRow
                Dim oRow As DataGridViewRow = moGrid.Rows(moGrid.Rows.Add())
                oRow.HeaderCell.Value = iRow.ToString()
                For iCol As Integer = 1 To iLastCol
                    Dim oCell As Range = sheet.Cells(iRow, iCol)
                    oRow.Cells(iCol - 1).Value = oCell.Text
                    If CInt(oCell.Interior.Pattern) = XlPattern.xlPatternSolid Then oRow.Cells(iCol - 1).Style.BackColor = Range.FromRGB(oCell.Interior.Color)
                Next
            Next
        End Sub

        ''' <summary>Draws the sheet's pictures over the cells, from the corner of the first cell shown
        ''' back by the columns and rows scrolled away (the grid scrolls by whole columns and rows).</summary>
        Private Sub DrawPictures(ByVal sender As Object, ByVal e As PaintEventArgs)
            Dim oFirst As DataGridView.HitTestInfo = moGrid.HitTest(moGrid.RowHeadersWidth + 2, moGrid.ColumnHeadersHeight + 2)
            If mlstPictures.Count = 0 OrElse oFirst.RowIndex < 0 OrElse oFirst.ColumnIndex < 0 Then Return
            Dim oCorner As Point = moGrid.GetCellDisplayRectangle(oFirst.ColumnIndex, oFirst.RowIndex, False).Location
            e.Graphics.SetClip(New Rectangle(oCorner, moGrid.Size))
            oCorner.Offset(-moGrid.Columns.Cast(Of DataGridViewColumn).Take(oFirst.ColumnIndex).Sum(Function(c) c.Width), -oFirst.RowIndex * moGrid.RowTemplate.Height)
            For Each oPicture As KeyValuePair(Of Image, Rectangle) In mlstPictures
                Dim oPlace As Rectangle = oPicture.Value
                oPlace.Offset(oCorner)
                e.Graphics.DrawImage(oPicture.Key, oPlace)
            Next
        End Sub
    End Class
#End Region

#Region "Workbooks"
    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly moApplication As Application
        Private ReadOnly moBooks As New List(Of Workbook)
        Friend Active As Workbook

        Friend Sub New(ByVal application As Application)
            moApplication = application
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Object) As Workbook
            Get
                ' A name that matches no open workbook gives Nothing here, where Excel raises an
                ' error.
                If TypeOf index Is String Then Return moBooks.Find(Function(b) String.Equals(b.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Return moBooks(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moBooks.Count
            End Get
        End Property

        ''' <summary>A new workbook of three empty sheets (or a copy of a template file).</summary>
        Public Function Add(Optional ByVal template As Object = Nothing) As Workbook
            Dim oXls As SpreadsheetGear.XlsBook
            If TypeOf template Is String Then
                oXls = SpreadsheetGear.XlsBook.Open(CStr(template))
            Else
                oXls = SpreadsheetGear.XlsBook.Create()
                oXls.Book.CreateSheet("Sheet2")
                oXls.Book.CreateSheet("Sheet3")
            End If
            ' A new name is "Book" followed by the number of open workbooks plus one, so a name
            ' can come again after a close. Excel keeps counting new books through the session.
            Return Adopt(New Workbook(moApplication, oXls, "Book" & (moBooks.Count + 1), Nothing))
        End Function

        Public Function Open(ByVal filename As String, Optional ByVal updateLinks As Object = Nothing, Optional ByVal [readOnly] As Object = Nothing) As Workbook
            ' updateLinks and readOnly are ignored, unlike Excel, so a workbook opened read-only
            ' can still be saved over its file.
            Return Adopt(New Workbook(moApplication, SpreadsheetGear.XlsBook.Open(filename), System.IO.Path.GetFileName(filename), filename))
        End Function

        Private Function Adopt(ByVal book As Workbook) As Workbook
            moBooks.Add(book)
            Active = book
            moApplication.Refresh()
            Return book
        End Function

        Friend Sub Remove(ByVal book As Workbook)
            moBooks.Remove(book)
            If Active Is book Then Active = If(moBooks.Count = 0, Nothing, moBooks(moBooks.Count - 1))
            moApplication.Refresh()
        End Sub

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Close()
            For Each oBook As Workbook In moBooks.ToArray()
                oBook.Close(False)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moBooks.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Xls As SpreadsheetGear.XlsBook
        Private msFullName As String

        Friend Sub New(ByVal application As Application, ByVal xls As SpreadsheetGear.XlsBook, ByVal name As String, ByVal fullName As String)
            Me.Application = application
            Me.Xls = xls
            Me.Name = name
            msFullName = fullName
            Sheets = New Sheets(Me)
            Charts = New Charts(Me)
            Charts.Restore()
        End Sub

        Public ReadOnly Property Application() As Application
        Public ReadOnly Property Name() As String
        Public ReadOnly Property Sheets() As Sheets
        Public ReadOnly Property Charts() As Charts
        ''' <summary>
        ''' Only Save and SaveAs set this, to True. Unlike Excel, no edit ever sets it back to
        ''' False.
        ''' </summary>
        Public Property Saved() As Boolean

        Public ReadOnly Property Worksheets() As Sheets
            Get
                ' The same collection as Sheets, so it also holds the worksheets that stand for
                ' chart sheets, which Excel's Worksheets leaves out.
                Return Sheets
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return If(msFullName, Name)
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                Return If(msFullName Is Nothing, String.Empty, System.IO.Path.GetDirectoryName(msFullName))
            End Get
        End Property

        Public ReadOnly Property ActiveSheet() As Worksheet
            Get
                Return Sheets(Xls.Book.ActiveSheetIndex + 1)
            End Get
        End Property

        ''' <summary>The colour palette, by Excel's colour index 1 to 56, as RGB numbers.</summary>
        Public Property Colors(ByVal index As Integer) As Integer
            Get
                Return Range.ToRGB(Xls.ColorOf(CShort(index + 7)))
            End Get
            Set(ByVal value As Integer)
                Dim oColor As Color = Range.FromRGB(value)
                Xls.Book.GetCustomPalette().SetColorAtIndex(CShort(index + 7), oColor.R, oColor.G, oColor.B)
            End Set
        End Property

        Public Sub Activate()
            Application.Workbooks.Active = Me
            Application.Refresh()
        End Sub

        ''' <summary>Saves as .xls, or as a web archive (.mht) for xlWebArchive.</summary>
        Public Sub SaveAs(ByVal filename As String, Optional ByVal fileFormat As Object = Nothing, Optional ByVal password As Object = Nothing, Optional ByVal writeResPassword As Object = Nothing, Optional ByVal readOnlyRecommended As Object = Nothing, Optional ByVal createBackup As Object = Nothing, Optional ByVal accessMode As Object = Nothing)
            ' Any format other than xlWebArchive is written as .xls. password, writeResPassword,
            ' readOnlyRecommended, createBackup and accessMode are ignored. Unlike Excel, a web
            ' archive save leaves FullName on the earlier file, and Name never changes after a
            ' save as.
            If fileFormat IsNot Nothing AndAlso CInt(fileFormat) = XlFileFormat.xlWebArchive Then
                WriteWebArchive(filename)
            Else
                Charts.Store()
                Xls.Save(filename)
                msFullName = filename
            End If
            Saved = True
        End Sub

        Public Sub Save()
            Charts.Store()
            Xls.Save(FullName)
            Saved = True
        End Sub

        Public Sub Close(Optional ByVal saveChanges As Object = Nothing, Optional ByVal filename As Object = Nothing)
            ' With saveChanges left out, the workbook closes unsaved without asking, where Excel
            ' asks about changes while DisplayAlerts is True.
            If saveChanges IsNot Nothing AndAlso CBool(saveChanges) Then
                If filename IsNot Nothing Then SaveAs(CStr(filename)) Else Save()
            End If
            Application.Workbooks.Remove(Me)
        End Sub

        ''' <summary>One MIME HTML document with a table per sheet.</summary>
        Private Sub WriteWebArchive(ByVal filename As String)
            ' Unlike Excel's web archive, only each sheet's cell texts, from A1 to the used
            ' block's last cell, are written: no formats, merged cells, pictures or charts.
            Dim oHtml As New System.Text.StringBuilder("<html><head><meta charset=""utf-8""><title>" & System.Net.WebUtility.HtmlEncode(Name) & "</title></head><body>")
            For iSheet As Integer = 1 To Sheets.Count
                Dim oSheet As Worksheet = Sheets(iSheet)
                Dim oUsed As Range = oSheet.UsedRange
                oHtml.Append("<h2>").Append(System.Net.WebUtility.HtmlEncode(oSheet.Name)).Append("</h2><table border=""1"">")
                For iRow As Integer = 1 To oUsed.Row + oUsed.Rows.Count - 1
                    oHtml.Append("<tr>")
                    For iCol As Integer = 1 To oUsed.Column + oUsed.Columns.Count - 1
                        oHtml.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(oSheet.Cells(iRow, iCol).Text)).Append("</td>")
                    Next
                    oHtml.Append("</tr>")
                Next
                oHtml.Append("</table>")
            Next
            oHtml.Append("</body></html>")
            Const BOUNDARY As String = "----=_NextPart_Workbook"
            Using oWriter As New System.IO.StreamWriter(filename, False, New System.Text.UTF8Encoding(False))
                oWriter.Write("MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/related; boundary=""" & BOUNDARY & """" & vbCrLf & vbCrLf)
                oWriter.Write("--" & BOUNDARY & vbCrLf & "Content-Location: file:///" & System.IO.Path.GetFileNameWithoutExtension(filename) & ".htm" & vbCrLf)
                oWriter.Write("Content-Type: text/html; charset=""utf-8""" & vbCrLf & vbCrLf)
                oWriter.Write(oHtml.ToString() & vbCrLf & "--" & BOUNDARY & "--" & vbCrLf)
            End Using
        End Sub
    End Class

    ''' <summary>A workbook's sheets, counted from 1.</summary>
    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly moBook As Workbook

        Friend Sub New(ByVal book As Workbook)
            moBook = book
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Object) As Worksheet
            Get
                Dim oSheet As NPOI.SS.UserModel.ISheet
                If TypeOf index Is String Then
                    oSheet = moBook.Xls.Book.GetSheet(CStr(index))
                    If oSheet Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(index))
                Else
                    oSheet = moBook.Xls.Book.GetSheetAt(CInt(index) - 1)
                End If
                Return New Worksheet(moBook, oSheet)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moBook.Xls.Book.NumberOfSheets
            End Get
        End Property

        ''' <summary>New sheets (count, by default one), before or after the given one (by default before the active one), the last made active.</summary>
        Public Function Add(Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing, Optional ByVal count As Object = Nothing, Optional ByVal type As Object = Nothing) As Worksheet
            ' type is ignored, so every new sheet is a worksheet, where Excel can add chart or
            ' macro sheets this way.
            Dim oBook As NPOI.HSSF.UserModel.HSSFWorkbook = moBook.Xls.Book
            Dim oNew As Worksheet = Nothing
            For i As Integer = 1 To If(count Is Nothing, 1, CInt(count))
                Dim iNumber As Integer = oBook.NumberOfSheets + 1
                While oBook.GetSheet("Sheet" & iNumber) IsNot Nothing
                    iNumber += 1
                End While
                Dim oSheet As NPOI.SS.UserModel.ISheet = oBook.CreateSheet("Sheet" & iNumber)
                Dim iPosition As Integer
                If after IsNot Nothing Then
                    iPosition = oBook.GetSheetIndex(DirectCast(after, Worksheet).Sheet) + 1
                ElseIf before IsNot Nothing Then
                    iPosition = oBook.GetSheetIndex(DirectCast(before, Worksheet).Sheet)
                Else
                    iPosition = oBook.ActiveSheetIndex
                End If
                oBook.SetSheetOrder(oSheet.SheetName, iPosition)
                oNew = New Worksheet(moBook, oSheet)
                oNew.Activate()
            Next
            Return oNew
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim arrSheets As New List(Of Worksheet)
            For iSheet As Integer = 1 To Count
                arrSheets.Add(Item(iSheet))
            Next
            Return arrSheets.GetEnumerator()
        End Function
    End Class
#End Region

#Region "Worksheet"
    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As NPOI.SS.UserModel.ISheet
        ' Comments and charts of each sheet, kept as data.
        Private Shared ReadOnly moComments As New System.Runtime.CompilerServices.ConditionalWeakTable(Of NPOI.SS.UserModel.ISheet, Dictionary(Of String, Comment))
        Private Shared ReadOnly moChartObjects As New System.Runtime.CompilerServices.ConditionalWeakTable(Of NPOI.SS.UserModel.ISheet, ChartObjects)

        Friend Sub New(ByVal book As Workbook, ByVal sheet As NPOI.SS.UserModel.ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Parent() As Workbook
            Get
                Return Book
            End Get
        End Property

        Public ReadOnly Property Application() As Application
            Get
                Return Book.Application
            End Get
        End Property

        Public Property Name() As String
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                Book.Xls.Book.SetSheetName(Index - 1, value)
            End Set
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return Book.Xls.Book.GetSheetIndex(Sheet) + 1
            End Get
        End Property

        Friend ReadOnly Property Comments() As Dictionary(Of String, Comment)
            Get
                Return moComments.GetOrCreateValue(Sheet)
            End Get
        End Property

        ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, SpreadsheetGear.XlsBook.MaxRow + 1, SpreadsheetGear.XlsBook.MaxColumn + 1)
            End Get
        End Property

        ''' <summary>An address ("A1", "A1:C4", "B:B") or the block between two ranges.</summary>
        Public ReadOnly Property Range(ByVal cell1 As Object, Optional ByVal cell2 As Object = Nothing) As Range
            Get
                Dim oFirst As Range = If(TypeOf cell1 Is Range, DirectCast(cell1, Range), ParseAddress(CStr(cell1)))
                If cell2 Is Nothing Then Return oFirst
                Dim oSecond As Range = If(TypeOf cell2 Is Range, DirectCast(cell2, Range), ParseAddress(CStr(cell2)))
                Return New Range(Me, Math.Min(oFirst.Row, oSecond.Row), Math.Min(oFirst.Column, oSecond.Column), _
                    Math.Max(oFirst.LastRow, oSecond.LastRow), Math.Max(oFirst.LastColumn, oSecond.LastColumn))
            End Get
        End Property

        Private Function ParseAddress(ByVal address As String) As Range
            Dim oArea As NPOI.SS.Util.AreaReference = New NPOI.SS.Util.AreaReference(address.Replace("$", ""), NPOI.SS.SpreadsheetVersion.EXCEL97)
            Dim oFirst As NPOI.SS.Util.CellReference = oArea.FirstCell, oLast As NPOI.SS.Util.CellReference = oArea.LastCell
            Return New Range(Me, oFirst.Row + 1, oFirst.Col + 1, oLast.Row + 1, oLast.Col + 1)
        End Function

        Public ReadOnly Property Columns(Optional ByVal index As Object = Nothing) As Range
            Get
                If index Is Nothing Then Return Cells.Columns
                Return Cells(1, CInt(index)).EntireColumn
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal index As Object = Nothing) As Range
            Get
                If index Is Nothing Then Return Cells.Rows
                ' "1:3" is rows 1 to 3.
                If TypeOf index Is String Then Return Range(Cells(CInt(CStr(index).Split(":"c)(0)), 1), Cells(CInt(CStr(index).Split(":"c).Last()), 1)).EntireRow
                Return Cells(CInt(index), 1).EntireRow
            End Get
        End Property

        Public ReadOnly Property UsedRange() As Range
            Get
                Dim arrBounds() As Integer = Book.Xls.UsedBounds(Sheet)
                Return New Range(Me, arrBounds(0) + 1, arrBounds(1) + 1, arrBounds(2) + 1, arrBounds(3) + 1)
            End Get
        End Property

        Public Sub Activate()
            Dim oBook As NPOI.HSSF.UserModel.HSSFWorkbook = Book.Xls.Book
            For iSheet As Integer = 0 To oBook.NumberOfSheets - 1
                oBook.GetSheetAt(iSheet).IsSelected = (iSheet = Index - 1)
            Next
            oBook.SetActiveSheet(Index - 1)
            Book.Activate()
        End Sub

        Public Sub [Select](Optional ByVal replace As Object = Nothing)
            ' replace is ignored. In Excel, replace False adds the sheet to the selected group;
            ' here the sheet only becomes the active one.
            Activate()
        End Sub

        Public Sub Delete()
            ' No confirmation is asked, unlike Excel while DisplayAlerts is True.
            Book.Xls.Book.RemoveSheetAt(Index - 1)
            Application.Refresh()
        End Sub

        Public Function ChartObjects(Optional ByVal index As Object = Nothing) As Object
            Dim oObjects As ChartObjects = moChartObjects.GetValue(Sheet, Function(s) New ChartObjects(Me))
            If index Is Nothing Then Return oObjects
            Return oObjects(index)
        End Function

        ''' <summary>The sheet's drawn objects: here its pictures.</summary>
        Public Function Shapes(Optional ByVal index As Object = Nothing) As Object
            ' Excel's Shapes holds every drawn object, charts and comments included. Here only the
            ' sheet's pictures count, and Shapes(index) gives a Picture.
            If index Is Nothing Then Return Pictures
            Return Pictures(index)
        End Function

        Public ReadOnly Property Pictures() As Pictures
            Get
                Return New Pictures(Me)
            End Get
        End Property
    End Class
#End Region

#Region "Range"
    ''' <summary>A block of cells, counted from 1. The cell work is done by the SpreadsheetGear
    ''' stand-in's range over the same NPOI sheet.</summary>
    Public Class Range
        Implements IEnumerable

        Friend ReadOnly Worksheet As Worksheet
        Friend ReadOnly Cells0 As SpreadsheetGear.IRange
        Private ReadOnly msCountBy As String

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer, Optional ByVal countBy As String = "")
            Worksheet = sheet
            Cells0 = New SpreadsheetGear.IRange(sheet.Book.Xls, sheet.Sheet, row1 - 1, column1 - 1, row2 - 1, column2 - 1)
            msCountBy = countBy
        End Sub

        Friend Shared Function ToRGB(ByVal color As Color) As Integer
            Return color.R + color.G * 256 + color.B * 65536
        End Function

        Friend Shared Function FromRGB(ByVal rgb As Object) As Color
            Dim iRGB As Integer = CInt(rgb)
            Return Color.FromArgb(iRGB And &HFF, (iRGB >> 8) And &HFF, (iRGB >> 16) And &HFF)
        End Function

        Private ReadOnly Property Xls() As SpreadsheetGear.XlsBook
            Get
                Return Worksheet.Book.Xls
            End Get
        End Property

#Region "Place"
        Public ReadOnly Property Row() As Integer
            Get
                Return Cells0.Row1 + 1
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return Cells0.Column1 + 1
            End Get
        End Property

        Friend ReadOnly Property LastRow() As Integer
            Get
                Return Cells0.Row2 + 1
            End Get
        End Property

        Friend ReadOnly Property LastColumn() As Integer
            Get
                Return Cells0.Column2 + 1
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Select Case msCountBy
                    Case "Rows" : Return Cells0.RowCount
                    Case "Columns" : Return Cells0.ColumnCount
                End Select
                Return Cells0.RowCount * Cells0.ColumnCount
            End Get
        End Property

        Public ReadOnly Property Parent() As Worksheet
            Get
                Return Worksheet
            End Get
        End Property

        Public ReadOnly Property Application() As Application
            Get
                Return Worksheet.Application
            End Get
        End Property

        ''' <summary>The cell at (row, column) counted from this range's first cell; setting it sets
        ''' that cell's value. With one number, the cells are counted along the rows.</summary>
        Default Public Property Item(ByVal rowIndex As Object, Optional ByVal columnIndex As Object = Nothing) As Object
            Get
                Return CellAt(rowIndex, columnIndex)
            End Get
            Set(ByVal value As Object)
                CellAt(rowIndex, columnIndex).Value = If(TypeOf value Is Range, DirectCast(value, Range).Value, value)
            End Set
        End Property

        Private Function CellAt(ByVal rowIndex As Object, ByVal columnIndex As Object) As Range
            Dim iRow As Integer, iCol As Integer
            If columnIndex Is Nothing Then
                Dim iIndex As Integer = CInt(rowIndex) - 1
                iRow = iIndex \ Cells0.ColumnCount + 1
                iCol = iIndex Mod Cells0.ColumnCount + 1
            Else
                iRow = CInt(rowIndex)
                iCol = If(TypeOf columnIndex Is String, NPOI.SS.Util.CellReference.ConvertColStringToIndex(CStr(columnIndex)) + 1, CInt(columnIndex))
            End If
            Return New Range(Worksheet, Row + iRow - 1, Column + iCol - 1, Row + iRow - 1, Column + iCol - 1)
        End Function

        Public ReadOnly Property Cells() As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ByVal index As Object = Nothing) As Range
            Get
                If index IsNot Nothing Then Return New Range(Worksheet, Row, Column + CInt(index) - 1, LastRow, Column + CInt(index) - 1)
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, "Columns")
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal index As Object = Nothing) As Range
            Get
                If index IsNot Nothing Then Return New Range(Worksheet, Row + CInt(index) - 1, Column, Row + CInt(index) - 1, LastColumn)
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, "Rows")
            End Get
        End Property

        Public ReadOnly Property EntireColumn() As Range
            Get
                Return New Range(Worksheet, 1, Column, SpreadsheetGear.XlsBook.MaxRow + 1, LastColumn, "Columns")
            End Get
        End Property

        Public ReadOnly Property EntireRow() As Range
            Get
                Return New Range(Worksheet, Row, 1, LastRow, SpreadsheetGear.XlsBook.MaxColumn + 1, "Rows")
            End Get
        End Property

        Public Function Offset(Optional ByVal rowOffset As Object = 0, Optional ByVal columnOffset As Object = 0) As Range
            Return New Range(Worksheet, Row + CInt(rowOffset), Column + CInt(columnOffset), LastRow + CInt(rowOffset), LastColumn + CInt(columnOffset))
        End Function

        Public Function Resize(Optional ByVal rowSize As Object = Nothing, Optional ByVal columnSize As Object = Nothing) As Range
            Return New Range(Worksheet, Row, Column, Row + If(rowSize Is Nothing, Cells0.RowCount, CInt(rowSize)) - 1, Column + If(columnSize Is Nothing, Cells0.ColumnCount, CInt(columnSize)) - 1)
        End Function

        Public ReadOnly Property Address(Optional ByVal rowAbsolute As Object = True, Optional ByVal columnAbsolute As Object = True) As String
            Get
                Dim sAddress As String = Cells0.Address
                If Not CBool(rowAbsolute) Then sAddress = Text_RemoveDollar(sAddress, True)
                If Not CBool(columnAbsolute) Then sAddress = Text_RemoveDollar(sAddress, False)
                Return sAddress
            End Get
        End Property

        ''' <summary>Drops the "$" before the row numbers (rows) or before the column letters.</summary>
        Private Shared Function Text_RemoveDollar(ByVal address As String, ByVal rows As Boolean) As String
            Return System.Text.RegularExpressions.Regex.Replace(address, If(rows, "\$(?=\d)", "\$(?=[A-Z])"), "")
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim arrCells As New List(Of Range)
            ' Excel goes through every cell of the block. Here the rows stop at the used block's
            ' last row (at least one row is given), while the columns still run to the block's
            ' last column. So For Each over an EntireRow still visits every column of the sheet.
            Dim iLastRow As Integer = Math.Min(LastRow, Worksheet.UsedRange.LastRow)
            For iRow As Integer = Row To Math.Max(Row, iLastRow)
                For iCol As Integer = Column To LastColumn
                    arrCells.Add(New Range(Worksheet, iRow, iCol, iRow, iCol))
                Next
            Next
            Return arrCells.GetEnumerator()
        End Function
#End Region

#Region "Values"
        ''' <summary>One cell's value, or for several cells a 2-D array counted from 1.</summary>
        Public Property Value(Optional ByVal rangeValueDataType As Object = Nothing) As Object
            Get
                Dim oValue As Object = Cells0.Value
                Dim arrValues As Object(,) = TryCast(oValue, Object(,))
                If arrValues Is Nothing Then Return oValue
                Dim arrOneBased As Array = Array.CreateInstance(GetType(Object), New Integer() {arrValues.GetLength(0), arrValues.GetLength(1)}, New Integer() {1, 1})
                For iRow As Integer = 0 To arrValues.GetLength(0) - 1
                    For iCol As Integer = 0 To arrValues.GetLength(1) - 1
                        arrOneBased.SetValue(arrValues(iRow, iCol), iRow + 1, iCol + 1)
                    Next
                Next
                Return arrOneBased
            End Get
            Set(ByVal value As Object)
                ' Text that reads as a number or a formula is taken as Excel takes typed input.
                If TypeOf value Is String Then Cells0.Formula = CStr(value) Else Cells0.Value = value
                Worksheet.Application.Refresh()
            End Set
        End Property

        Public Property Value2() As Object
            Get
                ' Value2 is the same as Value here, where Excel's Value2 gives dates and currency
                ' as plain numbers.
                Return Value
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        Public Property Formula() As Object
            Get
                Return Cells0.Formula
            End Get
            Set(ByVal value As Object)
                Cells0.Formula = CStr(value)
                Worksheet.Application.Refresh()
            End Set
        End Property

        ''' <summary>The first cell's text as shown.</summary>
        Public ReadOnly Property Text() As String
            Get
                ' This is always the first cell's text. For several cells Excel gives Null when
                ' their texts differ.
                Return Xls.TextOf(Cells0.FirstCell)
            End Get
        End Property

        Public Sub ClearContents()
            Cells0.ForEachCell(Sub(c) c.SetBlank())
            Worksheet.Application.Refresh()
        End Sub

        Public Sub Clear()
            Cells0.ForEachCell(Sub(c)
                                   c.SetBlank()
                                   c.CellStyle = Xls.StyleFor(New SpreadsheetGear.XlsFormat())
                               End Sub)
            Worksheet.Application.Refresh()
        End Sub

        ''' <summary>The first cell (in search order) whose text is, or holds, What; "*" is any text.</summary>
        Public Function Find(ByVal what As Object, Optional ByVal after As Object = Nothing, Optional ByVal lookIn As Object = Nothing, Optional ByVal lookAt As Object = Nothing, Optional ByVal searchOrder As Object = Nothing, Optional ByVal searchDirection As Object = Nothing, Optional ByVal matchCase As Object = Nothing) As Range
            ' after and lookIn are ignored, and the search always runs from the block's first cell
            ' without wrapping, so xlNext gives the first match and xlPrevious the last. Excel
            ' starts next to the given cell. A whole "*" is the only wildcard here, where Excel
            ' also takes "*" and "?" inside the text.
            Dim sWhat As String = CStr(what)
            Dim bWhole As Boolean = lookAt IsNot Nothing AndAlso CInt(lookAt) = 1
            Dim bCase As Boolean = matchCase IsNot Nothing AndAlso CBool(matchCase)
            Dim oUsed As Range = Worksheet.UsedRange
            Dim arrFound As New List(Of Range)
            Dim iRow2 As Integer = Math.Min(LastRow, oUsed.LastRow), iCol2 As Integer = Math.Min(LastColumn, oUsed.LastColumn)
            Dim bByColumns As Boolean = searchOrder IsNot Nothing AndAlso CInt(searchOrder) = XlSearchOrder.xlByColumns
            For iOuter As Integer = If(bByColumns, Column, Row) To If(bByColumns, iCol2, iRow2)
                For iInner As Integer = If(bByColumns, Row, Column) To If(bByColumns, iRow2, iCol2)
                    Dim oCell As Range = If(bByColumns, Worksheet.Cells(iInner, iOuter), Worksheet.Cells(iOuter, iInner))
                    Dim sText As String = oCell.Text
                    If sText.Length = 0 Then Continue For
                    Dim bMatch As Boolean
                    If sWhat = "*" Then
                        bMatch = True
                    ElseIf bWhole Then
                        bMatch = String.Equals(sText, sWhat, If(bCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                    Else
                        bMatch = sText.IndexOf(sWhat, If(bCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
                    End If
                    If bMatch Then arrFound.Add(oCell)
                Next
            Next
            If arrFound.Count = 0 Then Return Nothing
            If searchDirection IsNot Nothing AndAlso CInt(searchDirection) = XlSearchDirection.xlPrevious Then Return arrFound(arrFound.Count - 1)
            Return arrFound(0)
        End Function

        ''' <summary>Sorts the rows of the block by up to three key columns (or the columns by key rows).</summary>
        Public Sub Sort(Optional ByVal key1 As Object = Nothing, Optional ByVal order1 As Object = Nothing, Optional ByVal key2 As Object = Nothing, Optional ByVal type As Object = Nothing, Optional ByVal order2 As Object = Nothing, Optional ByVal key3 As Object = Nothing, Optional ByVal order3 As Object = Nothing, Optional ByVal header As Object = Nothing, Optional ByVal orderCustom As Object = Nothing, Optional ByVal matchCase As Object = Nothing, Optional ByVal orientation As Object = Nothing, Optional ByVal sortMethod As Object = Nothing, Optional ByVal dataOption1 As Object = Nothing, Optional ByVal dataOption2 As Object = Nothing, Optional ByVal dataOption3 As Object = Nothing)
            Dim bByRows As Boolean = orientation IsNot Nothing AndAlso CInt(orientation) = XlSortOrientation.xlSortRows
            ' Only xlYes keeps the first line out of the sort; xlGuess counts as no header, where
            ' Excel guesses from the first line. orderCustom, matchCase, type, sortMethod and the
            ' data options are ignored.
            Dim iFirst As Integer = If(header IsNot Nothing AndAlso CInt(header) = XlYesNoGuess.xlYes, 1, 0)
            Dim oBlock As Range = Me
            If LastRow > SpreadsheetGear.XlsBook.MaxRow OrElse LastColumn > SpreadsheetGear.XlsBook.MaxColumn Then
                Dim oUsed As Range = Worksheet.UsedRange
                oBlock = New Range(Worksheet, Row, Column, Math.Min(LastRow, oUsed.LastRow), Math.Min(LastColumn, oUsed.LastColumn))
            End If
            Dim arrValues As Object(,) = TryCast(oBlock.Cells0.Value, Object(,))
            If arrValues Is Nothing Then Return
            Dim iLines As Integer = arrValues.GetLength(If(bByRows, 1, 0)), iAcross As Integer = arrValues.GetLength(If(bByRows, 0, 1))
            Dim arrKeys As New List(Of KeyValuePair(Of Integer, Boolean))
            For Each oKey As Object() In New Object()() {New Object() {key1, order1}, New Object() {key2, order2}, New Object() {key3, order3}}
                If oKey(0) Is Nothing Then Continue For
                Dim oKeyRange As Range = If(TypeOf oKey(0) Is Range, DirectCast(oKey(0), Range), Worksheet.Range(oKey(0)))
                Dim iKey As Integer = If(bByRows, oKeyRange.Row - oBlock.Row, oKeyRange.Column - oBlock.Column)
                arrKeys.Add(New KeyValuePair(Of Integer, Boolean)(iKey, oKey(1) IsNot Nothing AndAlso CInt(oKey(1)) = XlSortOrder.xlDescending))
            Next
            Dim fnAt As Func(Of Integer, Integer, Object) = Function(l, a) If(bByRows, arrValues(a, l), arrValues(l, a))
            Dim arrLines As New List(Of Integer)
            For iLine As Integer = iFirst To iLines - 1
                arrLines.Add(iLine)
            Next
            Dim fnCompare As Comparison(Of Object) =
                Function(a, b)
                    If a Is Nothing Then Return If(b Is Nothing, 0, 1)
                    If b Is Nothing Then Return -1
                    If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
                    If IsNumeric(a) Then Return -1
                    If IsNumeric(b) Then Return 1
                    Return String.Compare(CStr(a), CStr(b), StringComparison.CurrentCultureIgnoreCase)
                End Function
            ' A stable sort, so equal keys keep their order.
            Dim arrSorted As List(Of Integer) = arrLines.OrderBy(Function(l) 0).ToList()
            arrSorted.Sort(Function(x, y)
                               For Each oKey As KeyValuePair(Of Integer, Boolean) In arrKeys
                                   Dim iResult As Integer = fnCompare(fnAt(x, oKey.Key), fnAt(y, oKey.Key))
                                   ' Descending negates the whole comparison, so empty cells come
                                   ' first in a descending sort after coming last in an ascending
                                   ' one. Excel keeps blank cells last in both orders.
                                   If iResult <> 0 Then Return If(oKey.Value, -iResult, iResult)
                               Next
                               Return x.CompareTo(y)
                           End Function)
            Dim arrResult(arrValues.GetLength(0) - 1, arrValues.GetLength(1) - 1) As Object
            For iLine As Integer = 0 To iLines - 1
                Dim iFrom As Integer = If(iLine < iFirst, iLine, arrSorted(iLine - iFirst))
                For iA As Integer = 0 To iAcross - 1
                    If bByRows Then arrResult(iA, iLine) = arrValues(iA, iFrom) Else arrResult(iLine, iA) = arrValues(iFrom, iA)
                Next
            Next
            oBlock.Cells0.Value = arrResult
            Worksheet.Application.Refresh()
        End Sub
#End Region

#Region "Selection, clipboard and comments"
        Public Sub [Select]()
            ' In Excel, selecting a range on a sheet that is not active raises an error. Here that
            ' sheet is activated first.
            Worksheet.Activate()
            Worksheet.Application.Selection = Me
        End Sub

        Public Sub Activate()
            [Select]()
        End Sub

        ''' <summary>Puts the block's text on the clipboard, tab separated.</summary>
        Public Sub Copy(Optional ByVal destination As Object = Nothing)
            ' With a destination, only the block's Value is assigned there, where Excel also
            ' copies formats. Without one, only the shown texts within the used block go to the
            ' clipboard, as plain text rather than as cells.
            If destination IsNot Nothing Then
                DirectCast(destination, Range).Resize(Cells0.RowCount, Cells0.ColumnCount).Cells0.Value = Cells0.Value
                Return
            End If
            Dim oText As New System.Text.StringBuilder()
            For iRow As Integer = Row To Math.Min(LastRow, Worksheet.UsedRange.LastRow)
                Dim arrTexts As New List(Of String)
                For iCol As Integer = Column To Math.Min(LastColumn, Worksheet.UsedRange.LastColumn)
                    arrTexts.Add(Worksheet.Cells(iRow, iCol).Text)
                Next
                oText.Append(String.Join(vbTab, arrTexts)).Append(vbCrLf)
            Next
            If oText.Length > 0 Then Clipboard.SetText(oText.ToString())
        End Sub

        ''' <summary>Fills the destination block from this cell as the fill handle does: a formula's
        ''' relative references move with each cell it lands in; a value is copied as it is.</summary>
        Public Sub AutoFill(ByVal Destination As Object, Optional ByVal Type As Object = Nothing)
            Dim oTo As Range = DirectCast(Destination, Range)
            Dim sFormula As String = Cells0.Formula
            For iRow As Integer = oTo.Row To oTo.LastRow
                For iCol As Integer = oTo.Column To oTo.LastColumn
                    Dim oCell As New Range(Worksheet, iRow, iCol, iRow, iCol)
                    ' Type is ignored and a value is copied unchanged. Excel's default fill
                    ' extends series such as weekday names or text ending in a number, for example
                    ' "Mon" to "Tue". Excel also requires the destination to include the source
                    ' cell, which is not checked here.
                    If Not sFormula.StartsWith("=") Then
                        oCell.Cells0.Value = Cells0.Value
                        Continue For
                    End If
                    Dim arrPtgs() As NPOI.SS.Formula.PTG.Ptg = NPOI.HSSF.Model.HSSFFormulaParser.Parse(sFormula.Substring(1), Xls.Book)
                    For Each oPtg As NPOI.SS.Formula.PTG.Ptg In arrPtgs
                        If TypeOf oPtg Is NPOI.SS.Formula.PTG.RefPtgBase Then
                            With DirectCast(oPtg, NPOI.SS.Formula.PTG.RefPtgBase)
                                If .IsRowRelative Then .Row += iRow - Row
                                If .IsColRelative Then .Column += iCol - Column
                            End With
                        ElseIf TypeOf oPtg Is NPOI.SS.Formula.PTG.AreaPtgBase Then
                            With DirectCast(oPtg, NPOI.SS.Formula.PTG.AreaPtgBase)
                                If .IsFirstRowRelative Then .FirstRow += iRow - Row
                                If .IsLastRowRelative Then .LastRow += iRow - Row
                                If .IsFirstColRelative Then .FirstColumn += iCol - Column
                                If .IsLastColRelative Then .LastColumn += iCol - Column
                            End With
                        End If
                    Next
                    oCell.Cells0.Formula = "=" & NPOI.HSSF.Model.HSSFFormulaParser.ToFormulaString(Xls.Book, arrPtgs)
                Next
            Next
            Worksheet.Application.Refresh()
        End Sub

        Public ReadOnly Property Comment() As Comment
            Get
                Dim oComment As Comment = Nothing
                Worksheet.Comments.TryGetValue(Cells0.Address, oComment)
                Return oComment
            End Get
        End Property

        Public Function AddComment(Optional ByVal text As Object = Nothing) As Comment
            ' Excel raises an error when the cell already has a comment; here the new comment
            ' replaces it. Comments are kept only in memory per sheet, so they are not written to
            ' the .xls and are gone after reopening.
            Dim oComment As New Comment(If(text Is Nothing, String.Empty, CStr(text)))
            Worksheet.Comments(Cells0.Address) = oComment
            Return oComment
        End Function
#End Region

#Region "Formats"
        Public ReadOnly Property Font() As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior() As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ''' <summary>Some characters of the first cell's text, counted from 1 (their font).</summary>
        Public Function Characters(Optional ByVal Start As Object = 1, Optional ByVal Length As Object = Nothing) As Characters
            Return New Characters(Me, Cells0.GetCharacters(Math.Max(CInt(Start), 1) - 1, If(Length Is Nothing, Integer.MaxValue, CInt(Length))))
        End Function

        Public ReadOnly Property Borders(Optional ByVal index As Object = Nothing) As Border
            Get
                Return New Border(Me, If(index Is Nothing, -1, CInt(index)))
            End Get
        End Property

        Public Property HorizontalAlignment() As Object
            Get
                Select Case Cells0.FirstFormat().HAlign
                    Case NPOI.SS.UserModel.HorizontalAlignment.Left : Return XlHAlign.xlHAlignLeft
                    Case NPOI.SS.UserModel.HorizontalAlignment.Center : Return XlHAlign.xlHAlignCenter
                    Case NPOI.SS.UserModel.HorizontalAlignment.Right : Return XlHAlign.xlHAlignRight
                    Case NPOI.SS.UserModel.HorizontalAlignment.Justify : Return XlHAlign.xlHAlignJustify
                End Select
                Return XlHAlign.xlHAlignGeneral
            End Get
            Set(ByVal value As Object)
                Dim eAlign As NPOI.SS.UserModel.HorizontalAlignment
                Select Case CInt(value)
                    Case XlHAlign.xlHAlignLeft : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case XlHAlign.xlHAlignCenter : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Center
                    Case XlHAlign.xlHAlignRight : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Right
                    Case XlHAlign.xlHAlignJustify : eAlign = NPOI.SS.UserModel.HorizontalAlignment.Justify
                    ' Fill, centre-across-selection and distributed alignments, which Excel
                    ' supports, are not handled: setting one gives General, and reading one gives
                    ' xlHAlignGeneral.
                    Case Else : eAlign = NPOI.SS.UserModel.HorizontalAlignment.General
                End Select
                Cells0.ChangeFormat(Sub(f) f.HAlign = eAlign)
            End Set
        End Property

        Public Property VerticalAlignment() As Object
            Get
                Select Case Cells0.FirstFormat().VAlign
                    Case NPOI.SS.UserModel.VerticalAlignment.Top : Return XlVAlign.xlVAlignTop
                    Case NPOI.SS.UserModel.VerticalAlignment.Center : Return XlVAlign.xlVAlignCenter
                End Select
                Return XlVAlign.xlVAlignBottom
            End Get
            Set(ByVal value As Object)
                Dim eAlign As NPOI.SS.UserModel.VerticalAlignment
                Select Case CInt(value)
                    Case XlVAlign.xlVAlignTop : eAlign = NPOI.SS.UserModel.VerticalAlignment.Top
                    Case XlVAlign.xlVAlignCenter : eAlign = NPOI.SS.UserModel.VerticalAlignment.Center
                    ' Justify and distributed, which Excel keeps, become bottom alignment here.
                    Case Else : eAlign = NPOI.SS.UserModel.VerticalAlignment.Bottom
                End Select
                Cells0.ChangeFormat(Sub(f) f.VAlign = eAlign)
            End Set
        End Property

        Public Property WrapText() As Object
            Get
                Return Cells0.WrapText
            End Get
            Set(ByVal value As Object)
                Cells0.WrapText = CBool(value)
            End Set
        End Property

        Public Property NumberFormat() As Object
            Get
                Return Cells0.NumberFormat
            End Get
            Set(ByVal value As Object)
                Cells0.NumberFormat = CStr(value)
                Worksheet.Application.Refresh()
            End Set
        End Property

        Public Property ColumnWidth() As Object
            Get
                Return Cells0.ColumnWidth
            End Get
            Set(ByVal value As Object)
                Cells0.ColumnWidth = CDbl(value)
            End Set
        End Property

        ''' <summary>Row height in points.</summary>
        Public Property RowHeight() As Object
            Get
                ' This is the first row's height, where Excel gives Null when the rows' heights
                ' differ.
                Dim oRow As NPOI.SS.UserModel.IRow = Worksheet.Sheet.GetRow(Cells0.Row1)
                Return If(oRow Is Nothing, Worksheet.Sheet.DefaultRowHeightInPoints, oRow.HeightInPoints)
            End Get
            Set(ByVal value As Object)
                ' Only rows up to the sheet's last row holding data (always at least the block's
                ' first row) get the height. Excel sets every row of the block, for example an
                ' EntireRow past the data.
                For iRow As Integer = Cells0.Row1 To Math.Min(Cells0.Row2, Math.Max(Cells0.Row1, Worksheet.Sheet.LastRowNum))
                    Dim oRow As NPOI.SS.UserModel.IRow = If(Worksheet.Sheet.GetRow(iRow), Worksheet.Sheet.CreateRow(iRow))
                    oRow.HeightInPoints = CSng(value)
                Next
            End Set
        End Property

        ''' <summary>Merges the block into one cell shown across it.</summary>
        Public Property MergeCells() As Object
            Get
                For iRegion As Integer = 0 To Worksheet.Sheet.NumMergedRegions - 1
                    ' The block counts as merged when its first cell lies in a merged region,
                    ' where Excel gives Null for a block only partly merged. Setting False removes
                    ' only the regions holding the first cell, while Excel unmerges every region
                    ' in the block.
                    If Worksheet.Sheet.GetMergedRegion(iRegion).IsInRange(Cells0.Row1, Cells0.Column1) Then Return True
                Next
                Return False
            End Get
            Set(ByVal value As Object)
                If CBool(value) Then
                    Merge()
                Else
                    For iRegion As Integer = Worksheet.Sheet.NumMergedRegions - 1 To 0 Step -1
                        If Worksheet.Sheet.GetMergedRegion(iRegion).IsInRange(Cells0.Row1, Cells0.Column1) Then Worksheet.Sheet.RemoveMergedRegion(iRegion)
                    Next
                End If
            End Set
        End Property

        Public Sub Merge(Optional ByVal across As Object = Nothing)
            ' across is ignored. Excel with across True merges each row of the block on its own;
            ' here the whole block becomes one region.
            If Cells0.RowCount > 1 OrElse Cells0.ColumnCount > 1 Then
                Worksheet.Sheet.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(Cells0.Row1, Cells0.Row2, Cells0.Column1, Cells0.Column2))
            End If
        End Sub

        ' Kept for the callers; the .xls writer here does not carry them.
        Public Property Orientation() As Object
        Public Property IndentLevel() As Object
        Public Property AddIndent() As Object
        Public Property ShrinkToFit() As Object
        Public Property ReadingOrder() As Object

        Public Function AutoFit() As Object
            Cells0.AutoFit()
            Worksheet.Application.Refresh()
            Return True
        End Function
#End Region
    End Class

    Public Class Characters
        Private ReadOnly moRange As Range
        Private ReadOnly moCharacters As SpreadsheetGear.ICharacters

        Friend Sub New(ByVal range As Range, ByVal characters As SpreadsheetGear.ICharacters)
            moRange = range
            moCharacters = characters
        End Sub

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(moRange, moCharacters)
            End Get
        End Property
    End Class

    ''' <summary>The font of a range, or of some characters of its first cell.</summary>
    Public Class Font
        Private ReadOnly moRange As Range
        Private ReadOnly moCharacters As SpreadsheetGear.ICharacters

        Friend Sub New(ByVal range As Range, Optional ByVal characters As SpreadsheetGear.ICharacters = Nothing)
            moRange = range
            moCharacters = characters
        End Sub

        Private ReadOnly Property Fmt() As SpreadsheetGear.XlsFormat
            Get
                ' Every getter reads the range's first cell, even for Characters, so
                ' Characters(...).Font shows the cell's font rather than those characters' font as
                ' Excel does. Excel also gives Null when the cells differ.
                Return moRange.Cells0.FirstFormat()
            End Get
        End Property

        Private Sub Change(ByVal change As Action(Of SpreadsheetGear.XlsFormat))
            If moCharacters Is Nothing Then moRange.Cells0.ChangeFormat(change) Else moCharacters.Change(change)
        End Sub

        Public Property Name() As Object
            Get
                Return Fmt.FontName
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.FontName = CStr(value))
            End Set
        End Property

        Public Property Size() As Object
            Get
                Return Fmt.FontSize
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.FontSize = CDbl(value))
            End Set
        End Property

        Public Property Bold() As Object
            Get
                Return Fmt.Bold
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.Bold = CBool(value))
            End Set
        End Property

        Public Property Italic() As Object
            Get
                Return Fmt.Italic
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.Italic = CBool(value))
            End Set
        End Property

        Public Property Strikethrough() As Object
            Get
                Return Fmt.Strikeout
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.Strikeout = CBool(value))
            End Set
        End Property

        Public Property Superscript() As Object
            Get
                Return Fmt.TypeOffset = NPOI.SS.UserModel.FontSuperScript.Super
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.TypeOffset = If(CBool(value), NPOI.SS.UserModel.FontSuperScript.Super, NPOI.SS.UserModel.FontSuperScript.None))
            End Set
        End Property

        Public Property Subscript() As Object
            Get
                Return Fmt.TypeOffset = NPOI.SS.UserModel.FontSuperScript.Sub
            End Get
            Set(ByVal value As Object)
                Change(Sub(f) f.TypeOffset = If(CBool(value), NPOI.SS.UserModel.FontSuperScript.Sub, NPOI.SS.UserModel.FontSuperScript.None))
            End Set
        End Property

        Public Property Underline() As Object
            Get
                Return If(Fmt.Underline = NPOI.SS.UserModel.FontUnderlineType.None, XlUnderlineStyle.xlUnderlineStyleNone, XlUnderlineStyle.xlUnderlineStyleSingle)
            End Get
            Set(ByVal value As Object)
                Dim bUnderline As Boolean = If(TypeOf value Is Boolean, CBool(value), CInt(value) <> XlUnderlineStyle.xlUnderlineStyleNone)
                Change(Sub(f) f.Underline = If(bUnderline, NPOI.SS.UserModel.FontUnderlineType.Single, NPOI.SS.UserModel.FontUnderlineType.None))
            End Set
        End Property

        ''' <summary>"Bold Italic", "Bold", "Italic" or "Regular".</summary>
        Public Property FontStyle() As Object
            Get
                Return If(Fmt.Bold AndAlso Fmt.Italic, "Bold Italic", If(Fmt.Bold, "Bold", If(Fmt.Italic, "Italic", "Regular")))
            End Get
            Set(ByVal value As Object)
                Dim sStyle As String = CStr(value).ToLowerInvariant()
                Change(Sub(f)
                           f.Bold = sStyle.Contains("bold")
                           f.Italic = sStyle.Contains("italic")
                       End Sub)
            End Set
        End Property

        ''' <summary>RGB number (red + green * 256 + blue * 65536).</summary>
        Public Property Color() As Object
            Get
                Return Range.ToRGB(moRange.Worksheet.Book.Xls.ColorOf(Fmt.FontColor))
            End Get
            Set(ByVal value As Object)
                Dim iColor As Short = moRange.Worksheet.Book.Xls.ColorIndex(Range.FromRGB(value))
                Change(Sub(f) f.FontColor = iColor)
            End Set
        End Property

        ''' <summary>Excel's colour index 1 to 56, or xlColorIndexAutomatic.</summary>
        Public Property ColorIndex() As Object
            Get
                Return If(Fmt.FontColor = &H7FFFS, XlColorIndex.xlColorIndexAutomatic, Fmt.FontColor - 7)
            End Get
            Set(ByVal value As Object)
                Dim iColor As Short = If(CInt(value) < 0, &H7FFFS, CShort(CInt(value) + 7))
                Change(Sub(f) f.FontColor = iColor)
            End Set
        End Property

        ' Kept for the callers; an .xls font record keeps no outline or shadow for Windows.
        Public Property OutlineFont() As Object
        Public Property Shadow() As Object
    End Class

    Public Class Interior
        Private ReadOnly moRange As Range

        Friend Sub New(ByVal range As Range)
            moRange = range
        End Sub

        Public Property Color() As Object
            Get
                Dim iColor As Short = moRange.Cells0.FirstFormat().FillColor
                Return Range.ToRGB(If(iColor < 0, System.Drawing.Color.White, moRange.Worksheet.Book.Xls.ColorOf(iColor)))
            End Get
            Set(ByVal value As Object)
                Dim iColor As Short = moRange.Worksheet.Book.Xls.ColorIndex(Range.FromRGB(value))
                moRange.Cells0.ChangeFormat(Sub(f) f.FillColor = iColor)
            End Set
        End Property

        Public Property ColorIndex() As Object
            Get
                Dim iColor As Short = moRange.Cells0.FirstFormat().FillColor
                Return If(iColor < 0, XlColorIndex.xlColorIndexNone, iColor - 7)
            End Get
            Set(ByVal value As Object)
                Dim iColor As Short = If(CInt(value) < 0, -1S, CShort(CInt(value) + 7))
                moRange.Cells0.ChangeFormat(Sub(f) f.FillColor = iColor)
            End Set
        End Property

        ''' <summary>Solid fill or none.</summary>
        Public Property Pattern() As Object
            Get
                Return If(moRange.Cells0.FirstFormat().FillColor < 0, XlPattern.xlPatternNone, XlPattern.xlPatternSolid)
            End Get
            Set(ByVal value As Object)
                ' Only xlPatternNone does anything here. Other patterns, such as Excel's grey
                ' shades, leave the fill as it is, and a cell turns solid only once it is given a
                ' colour.
                If CInt(value) <> XlPattern.xlPatternNone Then Return
                moRange.Cells0.ChangeFormat(Sub(f) f.FillColor = -1S)
            End Set
        End Property
    End Class

    ''' <summary>A border of a range (or all its edges and inner lines, without an index).</summary>
    Public Class Border
        Private ReadOnly moRange As Range
        Private ReadOnly miIndex As Integer
        ''' <summary>
        ''' Each Border keeps its own line style and weight, starting at continuous and thin, and
        ''' Borders makes a new Border on every call. So LineStyle and Weight read back what was set
        ''' on this object, not the cells' border as in Excel, and ColorIndex always reads as
        ''' automatic.
        ''' </summary>
        Private meLineStyle As XlLineStyle = XlLineStyle.xlContinuous
        Private meWeight As XlBorderWeight = XlBorderWeight.xlThin

        Friend Sub New(ByVal range As Range, ByVal index As Integer)
            moRange = range
            miIndex = index
        End Sub

        Private Iterator Function Targets() As IEnumerable(Of SpreadsheetGear.IBorder)
            If miIndex < 0 Then
                For Each eIndex As SpreadsheetGear.BordersIndex In {SpreadsheetGear.BordersIndex.EdgeLeft, SpreadsheetGear.BordersIndex.EdgeTop, SpreadsheetGear.BordersIndex.EdgeRight, SpreadsheetGear.BordersIndex.EdgeBottom, SpreadsheetGear.BordersIndex.InsideVertical, SpreadsheetGear.BordersIndex.InsideHorizontal}
                    Yield moRange.Cells0.Borders(eIndex)
                Next
            Else
                ' Excel's border indexes are the SpreadsheetGear stand-in's.
                Yield moRange.Cells0.Borders(CType(miIndex, SpreadsheetGear.BordersIndex))
            End If
        End Function

        Private Sub Apply()
            Dim eStyle As NPOI.SS.UserModel.BorderStyle
            If meLineStyle = XlLineStyle.xlLineStyleNone Then
                eStyle = NPOI.SS.UserModel.BorderStyle.None
            Else
                Select Case meWeight
                    Case XlBorderWeight.xlHairline : eStyle = NPOI.SS.UserModel.BorderStyle.Hair
                    Case XlBorderWeight.xlMedium : eStyle = NPOI.SS.UserModel.BorderStyle.Medium
                    Case XlBorderWeight.xlThick : eStyle = NPOI.SS.UserModel.BorderStyle.Thick
                    Case Else : eStyle = NPOI.SS.UserModel.BorderStyle.Thin
                End Select
            End If
            For Each oBorder As SpreadsheetGear.IBorder In Targets()
                oBorder.SetStyle(eStyle)
            Next
        End Sub

        Public Property LineStyle() As Object
            Get
                Return meLineStyle
            End Get
            Set(ByVal value As Object)
                meLineStyle = CType(CInt(value), XlLineStyle)
                Apply()
            End Set
        End Property

        Public Property Weight() As Object
            Get
                Return meWeight
            End Get
            Set(ByVal value As Object)
                meWeight = CType(CInt(value), XlBorderWeight)
                Apply()
            End Set
        End Property

        Public Property ColorIndex() As Object
            Get
                Return XlColorIndex.xlColorIndexAutomatic
            End Get
            Set(ByVal value As Object)
                For Each oBorder As SpreadsheetGear.IBorder In Targets()
                    oBorder.ColorIndex = If(CInt(value) < 0, -1, CInt(value))
                Next
            End Set
        End Property
    End Class

    Public Class Comment
        Inherits System.Dynamic.DynamicObject
        Private msText As String

        Friend Sub New(ByVal text As String)
            msText = text
        End Sub

        Public ReadOnly Property Shape() As New Shape With {.Width = 96, .Height = 55}
        Public Property Visible() As Boolean

        ''' <summary>Text() gives the text; Text(Text:=...) sets it. A VB method can't name its parameter
        ''' as itself, so the late-bound call is taken here.</summary>
        Public Overrides Function TryInvokeMember(ByVal binder As System.Dynamic.InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            If Not String.Equals(binder.Name, "Text", StringComparison.OrdinalIgnoreCase) Then Return False
            If args.Length > 0 AndAlso args(0) IsNot Nothing Then msText = CStr(args(0))
            result = msText
            Return True
        End Function
    End Class

    ''' <summary>The pictures on a sheet, counted from 1 and named "Picture 1" on, kept in the sheet's
    ''' NPOI drawing patriarch, so they are saved in the .xls and found again when it is opened.</summary>
    Public Class Pictures
        Implements IEnumerable

        Private ReadOnly moSheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            moSheet = sheet
        End Sub

        Private Function List() As List(Of Picture)
            Dim lstPictures As New List(Of Picture)
            Dim oPatriarch As NPOI.HSSF.UserModel.HSSFPatriarch = CType(moSheet.Sheet.DrawingPatriarch, NPOI.HSSF.UserModel.HSSFPatriarch)
            If oPatriarch Is Nothing Then Return lstPictures
            For Each oShape As NPOI.HSSF.UserModel.HSSFShape In oPatriarch.Children
                If TypeOf oShape Is NPOI.HSSF.UserModel.HSSFPicture Then lstPictures.Add(New Picture(moSheet, DirectCast(oShape, NPOI.HSSF.UserModel.HSSFPicture), "Picture " & (lstPictures.Count + 1)))
            Next
            Return lstPictures
        End Function

        ''' <summary>Places a picture file (PNG, JPEG or EMF, known by its first bytes) at its own size
        ''' with its top left corner on the selected cell.</summary>
        Public Function Insert(ByVal filename As String, Optional ByVal converter As Object = Nothing) As Picture
            Dim arrData() As Byte = System.IO.File.ReadAllBytes(filename)
            Dim eType As NPOI.SS.UserModel.PictureType = NPOI.SS.UserModel.PictureType.PNG
            ' Files other than JPEG and EMF are all stored as PNG, so a BMP or GIF is labelled
            ' PNG, where Excel takes each as its own type. converter is ignored.
            If arrData.Length > 1 AndAlso arrData(0) = &HFF AndAlso arrData(1) = &HD8 Then eType = NPOI.SS.UserModel.PictureType.JPEG
            If arrData.Length > 44 AndAlso System.Text.Encoding.ASCII.GetString(arrData, 40, 4) = " EMF" Then eType = NPOI.SS.UserModel.PictureType.EMF
            Dim iPicture As Integer = moSheet.Book.Xls.Book.AddPicture(arrData, eType)
            Dim oCell As Range = TryCast(moSheet.Application.Selection, Range)
            If oCell Is Nothing OrElse oCell.Worksheet.Sheet IsNot moSheet.Sheet Then oCell = moSheet.Cells(1, 1)
            Dim oPatriarch As NPOI.SS.UserModel.IDrawing = If(moSheet.Sheet.DrawingPatriarch, moSheet.Sheet.CreateDrawingPatriarch())
            oPatriarch.CreatePicture(New NPOI.HSSF.UserModel.HSSFClientAnchor(0, 0, 0, 0, oCell.Column - 1, oCell.Row - 1, oCell.Column - 1, oCell.Row - 1), iPicture).Resize()
            Return Item(Count)
        End Function

        Default Public ReadOnly Property Item(ByVal index As Object) As Picture
            Get
                ' A name that matches no picture gives Nothing here, where Excel raises an error.
                If TypeOf index Is String Then Return List().Find(Function(p) p.Name = CStr(index))
                Return List()(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return List().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().GetEnumerator()
        End Function
    End Class

    ''' <summary>A picture on a sheet; its size is in points, read from and set on its anchor.</summary>
    Public Class Picture
        Private ReadOnly moSheet As Worksheet
        Friend ReadOnly moShape As NPOI.HSSF.UserModel.HSSFPicture

        Friend Sub New(ByVal sheet As Worksheet, ByVal shape As NPOI.HSSF.UserModel.HSSFPicture, ByVal name As String)
            moSheet = sheet
            moShape = shape
            Me.Name = name
        End Sub

        Public ReadOnly Property Name() As String

        ''' <summary>Width in points (3/4 of a pixel); a new width scales the picture, keeping its shape.</summary>
        Public Property Width() As Single
            Get
                Dim oAnchor As NPOI.HSSF.UserModel.HSSFClientAnchor = DirectCast(moShape.Anchor, NPOI.HSSF.UserModel.HSSFClientAnchor)
                Dim dPixels As Double = (oAnchor.Dx2 * moSheet.Sheet.GetColumnWidthInPixels(oAnchor.Col2) - oAnchor.Dx1 * moSheet.Sheet.GetColumnWidthInPixels(oAnchor.Col1)) / 1024
                For iCol As Integer = oAnchor.Col1 To oAnchor.Col2 - 1
                    dPixels += moSheet.Sheet.GetColumnWidthInPixels(iCol)
                Next
                Return CSng(dPixels * 0.75)
            End Get
            Set(ByVal value As Single)
                Dim iWidth As Integer
                Using oStream As New System.IO.MemoryStream(moShape.PictureData.Data), oImage As Image = Image.FromStream(oStream)
                    iWidth = oImage.Width
                End Using
                moShape.Resize(value / (iWidth * 0.75))
            End Set
        End Property

        Public Sub [Select](Optional ByVal replace As Object = Nothing)
            moSheet.Application.Selection = Me
        End Sub

        ''' <summary>Puts the picture on the clipboard.</summary>
        Public Sub Copy()
            Using oStream As New System.IO.MemoryStream(moShape.PictureData.Data)
                ChartArea.Copied = New Bitmap(Image.FromStream(oStream))
            End Using
            Clipboard.SetImage(ChartArea.Copied)
        End Sub
    End Class

    Public Class Shape
        Public Property Width() As Single
        Public Property Height() As Single
        Public Property Left() As Single
        Public Property Top() As Single
        Public Property Name() As String
    End Class
#End Region

#Region "Charts"
    ''' <summary>A chart kept as data: its type, source block, titles and place.</summary>
    Public Class Chart
        Friend Sub New(ByVal book As Workbook)
            Me.Workbook = book
            ChartArea = New ChartArea(Me)
        End Sub

        Friend ReadOnly Workbook As Workbook
        ' The chart sheet that shows the chart (Nothing for a chart embedded on a worksheet).
        Friend Sheet As NPOI.SS.UserModel.ISheet
        Public ReadOnly Property ChartArea() As ChartArea
        Public ReadOnly Property ChartTitle() As New ChartTitle
        Public Property ChartType() As Object
        Public Property HasTitle() As Boolean
        Public Property HasLegend() As Boolean
        Public Property Name() As String
        Public Property SourceData() As Range
        Public Property PlotBy() As Object

        Public Sub SetSourceData(ByVal source As Range, Optional ByVal plotBy As Object = Nothing)
            ' plotBy is only kept. ToImage always takes the source's number columns as series,
            ' where Excel plots by rows when asked.
            SourceData = source
            Me.PlotBy = plotBy
        End Sub

        Public Sub Activate()
            ' This only records the chart for ActiveChart. Unlike Excel, its chart sheet is not
            ' made the active sheet.
            Workbook.Application.moActiveChart = Me
        End Sub

        ''' <summary>A plain picture of the chart: its title, and the source block's number columns as
        ''' series over its rows below the first (named by their texts) as categories, drawn as
        ''' columns, bars, lines or (the first series) pie slices by the chart type.</summary>
        Friend Function ToImage(ByVal width As Integer, ByVal height As Integer) As Bitmap
            Dim oImage As New Bitmap(width, height)
            Dim arrColors() As Color = {Color.SteelBlue, Color.IndianRed, Color.OliveDrab, Color.MediumPurple, Color.Teal, Color.DarkOrange}
            Using g As Graphics = Graphics.FromImage(oImage), oFont As New System.Drawing.Font(FontFamily.GenericSansSerif, 9)
                g.Clear(Color.White)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                Dim iTop As Integer = 8
                If HasTitle Then
                    g.DrawString(ChartTitle.Caption, oFont, Brushes.Black, New RectangleF(0, iTop, width, 40), New StringFormat With {.Alignment = StringAlignment.Center})
                    iTop += 44
                End If
                If SourceData Is Nothing Then Return oImage
                Dim lstLabels As New List(Of String), lstSeries As New List(Of Integer), dMax As Double = 0
                For iRow As Integer = 2 To SourceData.Rows.Count
                    Dim sLabel As String = ""
                    For iCol As Integer = 1 To SourceData.Columns.Count
                        Dim oValue As Object = SourceData(iRow, iCol).Value
                        If TypeOf oValue Is Double Then
                            If Not lstSeries.Contains(iCol) Then lstSeries.Add(iCol)
                            dMax = Math.Max(dMax, CDbl(oValue))
                        Else
                            sLabel = (sLabel & " " & CStr(oValue)).Trim()
                        End If
                    Next
                    lstLabels.Add(sLabel)
                Next
                If lstLabels.Count = 0 OrElse lstSeries.Count = 0 OrElse dMax <= 0 Then Return oImage
                Dim oPlot As New Rectangle(40, iTop, width - 60, height - iTop - 20)
                Dim dStep As Double = If(CInt(ChartType) = XlChartType.xlBarClustered, oPlot.Height, oPlot.Width) / lstLabels.Count
                Dim dSum As Double = 0, dAngle As Double = -90
                For iLabel As Integer = 0 To lstLabels.Count - 1
                    dSum += Math.Max(0, If(TypeOf SourceData(iLabel + 2, lstSeries(0)).Value Is Double, CDbl(SourceData(iLabel + 2, lstSeries(0)).Value), 0))
                Next
                For iSeries As Integer = 0 To lstSeries.Count - 1
                    Dim oPrevious As PointF = PointF.Empty
                    For iLabel As Integer = 0 To lstLabels.Count - 1
                        Dim oValue As Object = SourceData(iLabel + 2, lstSeries(iSeries)).Value
                        If Not TypeOf oValue Is Double Then Continue For
                        Dim dValue As Double = Math.Max(0, CDbl(oValue)), dWidth As Double = dStep / (lstSeries.Count + 1)
                        Using oBrush As New SolidBrush(arrColors((If(CInt(ChartType) = XlChartType.xlPie, iLabel, iSeries)) Mod arrColors.Length)), oPen As New Pen(oBrush, 2)
                            Select Case CInt(ChartType)
                                Case XlChartType.xlPie
                                    If iSeries > 0 OrElse dSum = 0 Then Continue For
                                    Dim iSide As Integer = Math.Min(oPlot.Width, oPlot.Height)
                                    g.FillPie(oBrush, oPlot.Left + (oPlot.Width - iSide) \ 2, oPlot.Top, iSide, iSide, CSng(dAngle), CSng(dValue / dSum * 360))
                                    dAngle += dValue / dSum * 360
                                Case XlChartType.xlBarClustered
                                    g.FillRectangle(oBrush, oPlot.Left, CSng(oPlot.Top + iLabel * dStep + (iSeries + 0.5) * dWidth), CSng(dValue / dMax * oPlot.Width), CSng(dWidth))
                                Case XlChartType.xlLine
                                    Dim oPoint As New PointF(CSng(oPlot.Left + (iLabel + 0.5) * dStep), CSng(oPlot.Bottom - dValue / dMax * oPlot.Height))
                                    If Not oPrevious.IsEmpty Then g.DrawLine(oPen, oPrevious, oPoint)
                                    oPrevious = oPoint
                                Case Else
                                    g.FillRectangle(oBrush, CSng(oPlot.Left + iLabel * dStep + (iSeries + 0.5) * dWidth), CSng(oPlot.Bottom - dValue / dMax * oPlot.Height), CSng(dWidth), CSng(dValue / dMax * oPlot.Height))
                            End Select
                        End Using
                    Next
                Next
                If CInt(ChartType) <> XlChartType.xlPie Then g.DrawLines(Pens.Black, New Point() {New Point(oPlot.Left, oPlot.Top), New Point(oPlot.Left, oPlot.Bottom), New Point(oPlot.Right, oPlot.Bottom)})
            End Using
            Return oImage
        End Function

        ''' <summary>Moves the chart onto a sheet as an embedded chart object.</summary>
        Public Function Location(ByVal where As Object, Optional ByVal name As Object = Nothing) As Chart
            ' where is ignored, and name is taken as an existing sheet. The chart joins that
            ' sheet's ChartObjects while its chart sheet stays, where Excel moves the chart and
            ' deletes the chart sheet.
            If name IsNot Nothing Then
                Dim oObjects As ChartObjects = DirectCast(Workbook.Sheets(CStr(name)).ChartObjects(), ChartObjects)
                oObjects.Adopt(Me)
            End If
            Activate()
            Return Me
        End Function
    End Class

    Public Class ChartTitle
        ''' <summary>
        ''' Text and Caption are kept apart here, though in Excel they are one title; ToImage draws
        ''' only Caption.
        ''' </summary>
        Public Property Text() As String
        Public Property Caption() As String
    End Class

    Public Class ChartArea
        Private ReadOnly moChart As Chart

        Friend Sub New(ByVal chart As Chart)
            moChart = chart
        End Sub

        Public Sub [Select]()
            moChart.Activate()
            moChart.Workbook.Application.Selection = Me
        End Sub

        ' The picture last copied, for a paste in this process where the clipboard gives no image back (Mono).
        Friend Shared Copied As Image

        ''' <summary>Puts the chart's picture on the clipboard.</summary>
        Public Sub Copy()
            Copied = moChart.ToImage(640, 400)
            Clipboard.SetImage(Copied)
        End Sub
    End Class

    Public Class Charts
        Implements IEnumerable

        Private ReadOnly moBook As Workbook
        Private ReadOnly moCharts As New List(Of Chart)

        Friend Sub New(ByVal book As Workbook)
            moBook = book
        End Sub

        ''' <summary>A new chart sheet, before the given sheet (by default before the active one), made active.</summary>
        Public Function Add(Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing, Optional ByVal count As Object = Nothing) As Chart
            ' count is ignored, so one chart sheet is added, and it is an ordinary worksheet that
            ' is a chart only through this collection.
            Dim oSheet As Worksheet = moBook.Sheets.Add(before, after)
            Dim oChart As New Chart(moBook) With {.Name = "Chart" & (moCharts.Count + 1), .Sheet = oSheet.Sheet}
            oSheet.Name = oChart.Name
            moCharts.Add(oChart)
            oChart.Activate()
            Return oChart
        End Function

        Friend Function OnSheet(ByVal sheet As NPOI.SS.UserModel.ISheet) As Chart
            Return moCharts.Find(Function(c) c.Sheet Is sheet)
        End Function

        ''' <summary>Keeps each chart sheet's chart (sheet, type, title, source block) in the file's custom
        ''' properties, as the .xls written here holds no chart records.</summary>
        Friend Sub Store()
            Dim oBook As NPOI.HSSF.UserModel.HSSFWorkbook = moBook.Xls.Book
            If oBook.DocumentSummaryInformation Is Nothing Then oBook.CreateInformationProperties()
            Dim oProperties As New NPOI.HPSF.CustomProperties()
            For Each oChart As Chart In moCharts
                If oChart.Sheet Is Nothing OrElse oBook.GetSheetIndex(oChart.Sheet) < 0 Then Continue For
                Dim oSource As Range = oChart.SourceData
                oProperties.Put("Chart" & (oProperties.Count + 1), String.Join(vbTab, oChart.Sheet.SheetName, CInt(If(oChart.ChartType, 0)), _
                    If(oChart.ChartTitle.Caption, oChart.ChartTitle.Text), If(oSource Is Nothing, "", oSource.Worksheet.Name), If(oSource Is Nothing, "", oSource.Address)))
            Next
            oBook.DocumentSummaryInformation.CustomProperties = oProperties
        End Sub

        ''' <summary>Takes back the charts that Store kept in an opened file.</summary>
        Friend Sub Restore()
            Dim oInfo As NPOI.HPSF.DocumentSummaryInformation = moBook.Xls.Book.DocumentSummaryInformation
            If oInfo Is Nothing OrElse oInfo.CustomProperties Is Nothing Then Return
            Dim oValue As Object = oInfo.CustomProperties("Chart1")
            While oValue IsNot Nothing
                Dim asParts() As String = CStr(oValue).Split(CChar(vbTab))
                Dim oChart As New Chart(moBook) With {.Name = asParts(0), .Sheet = moBook.Xls.Book.GetSheet(asParts(0)), .ChartType = CInt(asParts(1)), .HasTitle = asParts(2).Length > 0}
                oChart.ChartTitle.Caption = asParts(2)
                If asParts(3).Length > 0 Then oChart.SourceData = moBook.Sheets(asParts(3)).Range(asParts(4))
                moCharts.Add(oChart)
                oValue = oInfo.CustomProperties("Chart" & (moCharts.Count + 1))
            End While
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Object) As Chart
            Get
                If TypeOf index Is String Then Return moCharts.Find(Function(c) c.Name = CStr(index))
                Return moCharts(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moCharts.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moCharts.GetEnumerator()
        End Function
    End Class

    Public Class ChartObject
        Public Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Public ReadOnly Property Chart() As Chart
        Public Property Left() As Double
        Public Property Top() As Double
        Public Property Width() As Double = 360
        Public Property Height() As Double = 216

        Public Property Name() As String
            Get
                Return Chart.Name
            End Get
            Set(ByVal value As String)
                Chart.Name = value
            End Set
        End Property

        Public Sub Activate()
            Chart.Activate()
        End Sub

        Public Sub [Select](Optional ByVal replace As Object = Nothing)
            Chart.ChartArea.Select()
        End Sub
    End Class

    Public Class ChartObjects
        Implements IEnumerable

        Private ReadOnly moSheet As Worksheet
        Private ReadOnly moObjects As New List(Of ChartObject)

        Friend Sub New(ByVal sheet As Worksheet)
            moSheet = sheet
        End Sub

        Friend Sub Adopt(ByVal chart As Chart)
            moObjects.Add(New ChartObject(chart))
        End Sub

        Public Function Add(ByVal left As Double, ByVal top As Double, ByVal width As Double, ByVal height As Double) As ChartObject
            ' A chart made here is in neither the workbook's Charts nor the file. Store keeps only
            ' chart sheets, and chart objects live in memory per sheet, so they are lost on saving
            ' and reopening, unlike Excel's embedded charts.
            Dim oObject As New ChartObject(New Chart(moSheet.Book) With {.Name = "Chart " & (moObjects.Count + 1)}) With {.Left = left, .Top = top, .Width = width, .Height = height}
            moObjects.Add(oObject)
            Return oObject
        End Function

        Default Public ReadOnly Property Item(ByVal index As Object) As ChartObject
            Get
                If TypeOf index Is String Then Return moObjects.Find(Function(o) o.Name = CStr(index))
                Return moObjects(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return moObjects.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moObjects.GetEnumerator()
        End Function
    End Class
#End Region

End Namespace
