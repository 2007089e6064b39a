' Writes either an Infragistics UltraGrid or an RTLListView into a new A3 PDF file with iTextSharp
' and returns that file's path. Export_PDF builds a time-stamped file name from GetDateTimeStamp
' and removes any file of that name. For either control it then prepares fonts and metadata, opens
' the document, calls AddLogo for the banner row, renders the optional header block and writes one
' table of column headings and rows. Styling comes from shared application globals such as the
' font name and size and goGlobalColor, which also decides which cells are set in the bold
' highlight font.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Module ExportData

    ''' <summary>
    ''' Accepts an UltraGrid or RTLListView in oDataObject; any other type writes no file but still
    ''' returns the built path. sMapGlobal drives per-cell highlighting for grids, sHeaderText adds
    ''' an optional header block, and bExportCompleteView exports the full available view instead of
    ''' the grid's own table.
    ''' </summary>
    Public Function Export_PDF(ByRef oDataObject As Object, Optional ByVal sMapGlobal As String = "", Optional ByVal sHeaderText As String = "", Optional ByVal bExportCompleteView As Boolean = False) As String

        'Export and write to file : New approach
        Dim sFilePath As String
        ' The stamp has one-second resolution, so the name looks like sFileFolder\Export_PDF_
        ' followed by 14 digits and .pdf, and two exports within the same second share a name.
        sFilePath = sFileFolder & "\" & "Export_PDF" & "_" & GetDateTimeStamp() + ".pdf"

        Try

            If File.Exists(sFilePath) Then
                File.Delete(sFilePath)
            End If

        Catch ex As Exception
            ' Leaving here without a Return gives the caller Nothing instead of a path, for
            ' example when an older file of the same name cannot be deleted.
            Exit Function
        End Try

        If TypeOf (oDataObject) Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(oDataObject, Infragistics.Win.UltraWinGrid.UltraGrid)

            Dim rect = New Rectangle(101, 601)
            rect.BackgroundColor = New iTextSharp.text.Color(0, 128, 255)
            Dim oDocument = New Document(rect)
            Dim recsize As New PageSize

            ' Replaces the document built just above with an A3 page whose margins are left 55,
            ' right 72, top 25 and bottom 101 points.
            oDocument = New Document(PageSize.A3, 55, 72, 25, 101)

            Try

                ' The writer binds the document to a new file stream; the content only reaches
                ' disk as the document is filled and finally closed.
                Dim oPdfWriter As PdfWriter = PdfWriter.GetInstance(oDocument, New FileStream(sFilePath, FileMode.Create))

                Dim bfComic As BaseFont

                ' Prefers Arial Unicode from the Windows Fonts folder and otherwise falls back to
                ' the application font; IDENTITY_H with embedding lets cell text in any script
                ' render without depending on fonts installed on the reader's machine.
                If IO.File.Exists(System.Environment.GetEnvironmentVariable("Systemroot") & "\Fonts\ARIALUNI.TTF") = True Then
                    bfComic = BaseFont.CreateFont(System.Environment.GetEnvironmentVariable("Systemroot") & "\Fonts\ARIALUNI.TTF", BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                Else
                    bfComic = BaseFont.CreateFont(gsAppFontName, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                End If


                Dim Normal As Font
                Normal = New Font(bfComic, giAppFontSize)
                ' TableCellsNormal is white bold for the gray column headings, and
                ' TableCellsNormal1 is black bold for header text and blank spacer phrases, both
                ' two points larger than body text.
                Dim TableCellsNormal As New Font(bfComic, giAppFontSize + 2, Font.BOLD, Color.WHITE)
                Dim TableCellsNormal1 As New Font(bfComic, giAppFontSize + 2, Font.BOLD, Color.BLACK)

                ' Converts the System.Drawing highlight colour into an iTextSharp colour so
                ' highlighted cells use bold type in the application's global colour.
                Dim oColor As New iTextSharp.text.Color(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)
                Dim MDNormal As New Font(bfComic, giAppFontSize, Font.BOLD, oColor)

                ' Document information must be set before Open, since iText accepts it only while
                ' the document is still closed.
                oDocument.AddTitle(gsAppName + " " + gsAppVer)
                oDocument.AddSubject("")
                oDocument.AddCreator("GaltaRio")
                oDocument.AddAuthor("GaltaRio")
                oDocument.AddHeader("Expires", "0")

                oDocument.Open()

                ' Called after Open because AddLogo adds content, and adding content is only
                ' possible on an open document.
                AddLogo(oDocument, bfComic)

                'To export header 
                If sHeaderText.Length > 0 Then

                    Dim aHeader As Object
                    ' The header text is a list of entries separated by "||", each written as
                    ' TYPE|value; for example "IMG|C:\pics\a.jpg||TEXT|Total population" yields
                    ' one image and one text line.
                    aHeader = Split(sHeaderText, "||")

                    Dim tblHdrLabel As Table
                    ' A one-column table, so each TEXT entry becomes its own row of the shaded
                    ' label block.
                    tblHdrLabel = New Table(1, UBound(aHeader) + 1)

                    Dim iLoop As Integer

                    For iLoop = 0 To UBound(aHeader)

                        Dim row As Object
                        row = Split(aHeader(iLoop), "|")

                        Dim sHdrType As String

                        sHdrType = row(0)

                        Dim sHdrVal As String

                        ' Every entry must contain a "|", because without a second part row(1) is
                        ' out of range and the export stops.
                        sHdrVal = row(1)


                        ' The type test is case-insensitive, and types other than IMG and TEXT are
                        ' skipped. Images go straight into the document, so they appear above the
                        ' label table, which is only added after the loop; a failing image is
                        ' reported and the loop continues.
                        If sHdrType.ToUpper = "IMG" Then
                            Try

                                Dim jpg As iTextSharp.text.Image = Image.GetInstance(sHdrVal)
                                oDocument.Add(jpg)
                                oDocument.Add(New Phrase(" ", TableCellsNormal1))

                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try
                        ElseIf sHdrType.ToUpper = "TEXT" Then
                            Dim cellHeaderText As New Cell(New Phrase(sHdrVal, TableCellsNormal1))
                            cellHeaderText.VerticalAlignment = Element.ALIGN_TOP
                            cellHeaderText.Border = 0
                            cellHeaderText.BorderColor = iTextSharp.text.Color.GRAY
                            tblHdrLabel.AddCell(cellHeaderText)
                        End If


                    Next iLoop

                    ' Adds one blank row so the shaded label block ends with some space below its
                    ' last text line.
                    Dim cellHdrGapRow As New Cell(New Phrase(" ", TableCellsNormal1))
                    cellHdrGapRow.VerticalAlignment = Element.ALIGN_TOP
                    cellHdrGapRow.Border = 0
                    cellHdrGapRow.BorderColor = iTextSharp.text.Color.GRAY
                    tblHdrLabel.AddCell(cellHdrGapRow)

                    tblHdrLabel.WidthPercentage = 100
                    tblHdrLabel.Cellpadding = 2
                    tblHdrLabel.Border = 0
                    tblHdrLabel.BackgroundColor = iTextSharp.text.Color.LIGHT_GRAY
                    ' Lets iText pad any short row with empty cells instead of leaving gaps in the
                    ' shaded block.
                    tblHdrLabel.AutoFillEmptyCells = True

                    oDocument.Add(tblHdrLabel)
                    oDocument.Add(New Phrase(" ", TableCellsNormal1))
                    oDocument.Add(New Phrase(" ", TableCellsNormal1))

                End If

                ' Without a data source the PDF holds only the logo row and the optional header.
                If Not grid.DataSource Is Nothing Then


                    Dim view As DataView
                    ' The complete view comes from ExecuteMethod; otherwise the grid's DataSource
                    ' must be a DataTable, or the CType fails.
                    If bExportCompleteView Then
                        view = ExecuteMethod("AvailableDataView", True)
                    Else
                        view = CType(grid.DataSource, DataTable).DefaultView

                    End If

                    ' These arrays start with one slot and always keep one spare slot at the end:
                    ' each match fills the last slot and then grows the array by one.
                    Dim columns(0) As String
                    Dim headings(0) As String
                    Dim g As Integer
                    Dim cpercent(0) As Single


                    With grid.DisplayLayout.Bands(0)

                        ' The outer loop walks visible positions and the inner loop finds the
                        ' column at each one, so columns come out in on-screen order. For example,
                        ' keys A, B, C at visible positions 2, 0, 1 are exported as B, C, A.
                        For i As Integer = 0 To .Columns.Count - 1
                            For j As Integer = 0 To .Columns.Count - 1
                                ' Hidden columns and Boolean columns are left out of the export; g
                                ' counts the columns that remain.
                                If .Columns(j).Header.VisiblePosition = i AndAlso .Columns(j).Hidden = False _
                                        AndAlso .Columns(j).DataType Is GetType(Boolean) = False Then

                                    g = g + 1

                                    columns(UBound(columns)) = .Columns(j).Key
                                    headings(UBound(headings)) = .Columns(j).Header.Caption
                                    ' Each width is the column's share of the grid width, rounded
                                    ' to a whole percent; a 150-pixel column in a 600-pixel grid
                                    ' gives 25.
                                    cpercent(UBound(cpercent)) = CInt((.Columns(j).Width / grid.Width) * 100)

                                    ReDim Preserve columns(UBound(columns) + 1)
                                    ReDim Preserve headings(UBound(headings) + 1)
                                    ReDim Preserve cpercent(UBound(cpercent) + 1)
                                End If
                            Next
                        Next

                    End With

                    ' Only cpercent loses its spare slot, because the table's Widths must have one
                    ' entry per column. columns and headings keep theirs, which is why the loops
                    ' below stop at UBound - 1.
                    ReDim Preserve cpercent(UBound(cpercent) - 1)

                    ' Create table with one column per visible field
                    Dim tblData As Table

                    If view.Count < 2 Then
                        tblData = New Table(g, 1)
                    Else
                        tblData = New Table(g, view.Count - 1)
                    End If

                    Dim cellLabel As Cell

                    ' One gray heading cell per exported column, in the same order as the widths.
                    For j As Integer = 0 To UBound(columns) - 1
                        cellLabel = New Cell(New Phrase(headings(j), TableCellsNormal))
                        cellLabel.Header = True
                        cellLabel.VerticalAlignment = Element.ALIGN_TOP
                        cellLabel.BackgroundColor = iTextSharp.text.Color.GRAY
                        tblData.AddCell(cellLabel)
                    Next

                    tblData.Widths = cpercent
                    tblData.WidthPercentage = 100
                    tblData.AutoFillEmptyCells = True

                    Dim ncell As Cell

                    Dim aMapGlobal As Object

                    ' sMapGlobal is a comma list of entries such as "Data_Value-IsGlobal", where
                    ' the part after "-" names a field whose row value decides whether that
                    ' column's cell is highlighted.
                    If sMapGlobal.Length > 0 Then
                        aMapGlobal = Split(sMapGlobal, ",")
                    End If

                    Dim al_Ind As ArrayList = New ArrayList
                    Dim al_Area As ArrayList = New ArrayList
                    Dim al_Src As ArrayList = New ArrayList

                    ' When gbSP2 is set, the comma list gsDataViewCols is sorted by prefix into
                    ' indicator, area and source metadata column names.
                    If gbSP2 Then

                        Dim aCols As String()
                        aCols = gsDataViewCols.Split(",")

                        For i As Integer = 0 To aCols.Length - 1

                            If aCols(i).StartsWith("MD_IND_") Then
                                al_Ind.Add(aCols(i))
                            ElseIf aCols(i).StartsWith("MD_AREA_") Then
                                al_Area.Add(aCols(i))
                            ElseIf aCols(i).StartsWith("MD_SRC_") Then
                                al_Src.Add(aCols(i))
                            End If

                        Next

                    End If


                    Dim bHighlight As Boolean
                    Dim enumerator As IDictionaryEnumerator

                    ' Each row adds one cell per exported column in column order, so with g
                    ' columns the cells fill the table row by row.
                    For i As Integer = 0 To view.Count - 1
                        For j As Integer = 0 To UBound(columns) - 1
                            bHighlight = False

                            ' The first entry whose text contains the column key wins; the match
                            ' is on a substring, so a short key can match an entry meant for a
                            ' longer one.
                            If Not aMapGlobal Is Nothing Then
                                For p As Integer = 0 To UBound(aMapGlobal)

                                    If InStr(1, aMapGlobal(p), columns(j)) > 0 Then

                                        Dim aTemp As Object
                                        aTemp = Split(aMapGlobal(p), "-")

                                        ' The field named after "-" must hold a value that
                                        ' converts to Boolean, for example True or False, or the
                                        ' conversion fails.
                                        bHighlight = view(i).Item(aTemp(1))

                                        Exit For

                                    End If

                                Next

                            End If

                            Dim cellvalue As String = ""
                            ' The prefix tests use ToUpper and are case-insensitive, but the
                            ' lookup compares the exact column key with the hashtable keys.
                            ' Metadata cells are never read from the view column itself.
                            If columns(j).ToUpper.StartsWith("MD_") Then

                                If columns(j).ToUpper.StartsWith("MD_IND") Then
                                    ' Indicator metadata is keyed by the row's Indicator_NId as
                                    ' text; the inner hashtable maps metadata column keys to
                                    ' display values, and a missing entry leaves the cell empty.
                                    If goMDIndicator.ContainsKey(view(i).Item("Indicator_NId").ToString) Then
                                        enumerator = CType(goMDIndicator.Item(view(i).Item("Indicator_NId").ToString), Hashtable).GetEnumerator

                                        ' Scans the whole inner hashtable for an entry whose key
                                        ' equals the column key; if none matches, cellvalue stays
                                        ' empty.
                                        Do While enumerator.MoveNext
                                            If columns(j) = enumerator.Key Then
                                                cellvalue = enumerator.Value
                                            End If
                                        Loop

                                    Else

                                        cellvalue = ""

                                    End If
                                End If

                                If columns(j).ToUpper.StartsWith("MD_AREA") Then
                                    ' Area metadata works like indicator metadata but is keyed by
                                    ' the row's Area_Id as text.
                                    If goMDArea.ContainsKey(view(i).Item("Area_Id").ToString) Then
                                        enumerator = CType(goMDArea.Item(view(i).Item("Area_Id").ToString), Hashtable).GetEnumerator
                                        Do While enumerator.MoveNext
                                            If columns(j) = enumerator.Key Then
                                                cellvalue = enumerator.Value
                                            End If
                                        Loop
                                    Else
                                        cellvalue = ""
                                    End If
                                End If
                                If columns(j).ToUpper.StartsWith("MD_SRC") Then
                                    ' Source metadata is keyed by the row's IC_NId as text.
                                    If goMDSource.ContainsKey(view(i).Item("IC_NId").ToString) Then
                                        enumerator = CType(goMDSource.Item(view(i).Item("IC_NId").ToString), Hashtable).GetEnumerator
                                        Do While enumerator.MoveNext
                                            If columns(j) = enumerator.Key Then
                                                cellvalue = enumerator.Value
                                            End If
                                        Loop
                                    Else
                                        cellvalue = ""
                                    End If
                                End If
                            ElseIf columns(j).ToUpper.StartsWith("CLS_") Then

                                ' Unlike the metadata lookups, goICInfo is searched with the raw
                                ' IUSNId value, not its text, so the key type must match what that
                                ' table stores.
                                If goICInfo.ContainsKey(view(i).Item("IUSNId")) Then

                                    enumerator = CType(goICInfo.Item(view(i).Item("IUSNId")), Hashtable).GetEnumerator
                                    Do While enumerator.MoveNext
                                        If columns(j) = enumerator.Key Then
                                            cellvalue = enumerator.Value
                                        End If
                                    Loop
                                Else
                                    cellvalue = ""
                                End If
                            Else

                                ' Ordinary columns read the row value directly, and a DBNull
                                ' becomes an empty cell.
                                cellvalue = IIf(IsDBNull(view(i).Item(columns(j))), "", view(i).Item(columns(j)))

                            End If

                            ' Highlighted cells use the bold global colour font; all others use
                            ' the plain body font.
                            If bHighlight Then
                                ncell = New Cell(New Phrase(cellvalue, MDNormal))
                            Else
                                ncell = New Cell(New Phrase(cellvalue, Normal))
                            End If

                            tblData.AddCell(ncell)

                        Next

                    Next

                    ' Final table styling: tight padding, a blue top border, centred and spanning
                    ' the full page width.
                    tblData.Cellpadding = 1
                    tblData.Cellspacing = 0
                    tblData.BorderWidth = 1
                    tblData.BorderColor = iTextSharp.text.Color.BLUE
                    tblData.Alignment = Element.ALIGN_CENTER
                    tblData.WidthPercentage = Convert.ToSingle(100)
                    tblData.Border = Rectangle.TOP_BORDER
                    tblData.BorderColor = iTextSharp.text.Color.BLUE

                    oDocument.Add(tblData)

                End If

                ' Closing the document finishes the PDF and writes it out; a DocumentException
                ' from any step above is caught here and the path is still returned.
                oDocument.Close()

            Catch de As DocumentException
            End Try

        ElseIf TypeOf (oDataObject) Is RTLListView Then


            ' The list view branch prepares the page, fonts, metadata, logo and header exactly
            ' like the grid branch, then builds the table from list columns and items.
            Dim oListView As RTLListView = CType(oDataObject, RTLListView)


            Dim rect = New Rectangle(101, 601)
            rect.BackgroundColor = New iTextSharp.text.Color(0, 128, 255)
            Dim oDocument = New Document(rect)
            Dim recsize As New PageSize

            oDocument = New Document(PageSize.A3, 55, 72, 25, 101)

            Try

                Dim oPdfWriter As PdfWriter = PdfWriter.GetInstance(oDocument, New FileStream(sFilePath, FileMode.Create))

                Dim bfComic As BaseFont

                If IO.File.Exists(System.Environment.GetEnvironmentVariable("Systemroot") & "\Fonts\ARIALUNI.TTF") = True Then
                    bfComic = BaseFont.CreateFont(System.Environment.GetEnvironmentVariable("Systemroot") & "\Fonts\ARIALUNI.TTF", BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                Else
                    bfComic = BaseFont.CreateFont(gsAppFontName, BaseFont.IDENTITY_H, BaseFont.EMBEDDED)
                End If


                Dim Normal As Font
                Normal = New Font(bfComic, giAppFontSize)
                Dim TableCellsNormal As New Font(bfComic, giAppFontSize + 2, Font.BOLD, Color.WHITE)
                Dim TableCellsNormal1 As New Font(bfComic, giAppFontSize + 2, Font.BOLD, Color.BLACK)

                Dim oColor As New iTextSharp.text.Color(goGlobalColor.R, goGlobalColor.G, goGlobalColor.B)
                Dim fntMDNormal As New Font(bfComic, giAppFontSize, Font.BOLD, oColor)

                oDocument.AddTitle(gsAppName + " " + gsAppVer)
                oDocument.AddSubject("")
                oDocument.AddCreator("GaltaRio")
                oDocument.AddAuthor("GaltaRio")
                oDocument.AddHeader("Expires", "0")

                oDocument.Open()

                AddLogo(oDocument, bfComic)

                'To export header 
                If sHeaderText.Length > 0 Then

                    ' Same header format and rules as in the grid branch: "||" separates entries,
                    ' and each is TYPE|value.
                    Dim aHeader As Object
                    aHeader = Split(sHeaderText, "||")

                    Dim tblHdrLabel As Table
                    tblHdrLabel = New Table(1, UBound(aHeader) + 1)

                    Dim iLoop As Integer

                    For iLoop = 0 To UBound(aHeader)

                        Dim row As Object
                        row = Split(aHeader(iLoop), "|")

                        Dim sHdrType As String

                        sHdrType = row(0)

                        Dim sHdrVal As String

                        sHdrVal = row(1)


                        If sHdrType.ToUpper = "IMG" Then
                            Try

                                Dim jpg As iTextSharp.text.Image = Image.GetInstance(sHdrVal)
                                oDocument.Add(jpg)
                                oDocument.Add(New Phrase(" ", TableCellsNormal1))

                            Catch ex As Exception
                                ShowErrorMessage(ex)
                            End Try
                        ElseIf sHdrType.ToUpper = "TEXT" Then
                            Dim cellHeaderText As New Cell(New Phrase(sHdrVal, TableCellsNormal1))
                            cellHeaderText.VerticalAlignment = Element.ALIGN_TOP
                            cellHeaderText.Border = 0
                            cellHeaderText.BorderColor = iTextSharp.text.Color.GRAY
                            tblHdrLabel.AddCell(cellHeaderText)
                        End If


                    Next iLoop

                    Dim cellHdrGapRow As New Cell(New Phrase(" ", TableCellsNormal1))
                    cellHdrGapRow.VerticalAlignment = Element.ALIGN_TOP
                    cellHdrGapRow.Border = 0
                    cellHdrGapRow.BorderColor = iTextSharp.text.Color.GRAY
                    tblHdrLabel.AddCell(cellHdrGapRow)

                    tblHdrLabel.WidthPercentage = 100
                    tblHdrLabel.Cellpadding = 2
                    tblHdrLabel.Border = 0
                    tblHdrLabel.BackgroundColor = iTextSharp.text.Color.LIGHT_GRAY
                    tblHdrLabel.AutoFillEmptyCells = True

                    oDocument.Add(tblHdrLabel)
                    oDocument.Add(New Phrase(" ", TableCellsNormal1))
                    oDocument.Add(New Phrase(" ", TableCellsNormal1))

                End If

                ' Same spare-slot pattern as the grid branch; every list column is exported, with
                ' no hidden or Boolean filtering.
                Dim cpercent(0) As Single


                ' Create table with one column per list column
                Dim tblData As Table
                ' The initial row count is at least one, so an empty list still gets a valid
                ' table.
                tblData = New Table(oListView.Columns.Count, IIf(oListView.Items.Count > 0, oListView.Items.Count, 1))


                For j As Integer = 0 To oListView.Columns.Count - 1

                    ' Width is the column's share of the list view width as a whole percent, for
                    ' example 200 of 800 pixels gives 25.
                    cpercent(UBound(cpercent)) = CInt((oListView.Columns(j).Width / oListView.Width) * 100)


                    Dim cellLabel As Cell
                    cellLabel = New Cell(New Phrase(oListView.Columns(j).Text, TableCellsNormal))
                    cellLabel.Header = True
                    cellLabel.VerticalAlignment = Element.ALIGN_TOP
                    cellLabel.BackgroundColor = iTextSharp.text.Color.GRAY
                    tblData.AddCell(cellLabel)

                    ReDim Preserve cpercent(UBound(cpercent) + 1)

                Next

                ' Drops the spare slot so the width count equals the column count.
                ReDim Preserve cpercent(UBound(cpercent) - 1)

                tblData.Widths = cpercent
                tblData.WidthPercentage = 100
                tblData.AutoFillEmptyCells = True


                Dim ncell As Cell

                ' SubItems includes the item's own text as its first entry, so each item yields
                ' its cells in column order.
                For Each row As System.Windows.Forms.ListViewItem In oListView.Items
                    For Each subItem As System.Windows.Forms.ListViewItem.ListViewSubItem In row.SubItems

                        ' A cell is highlighted when its fore colour matches goGlobalColor in red,
                        ' green and blue; alpha is ignored.
                        If subItem.ForeColor.R = goGlobalColor.R And subItem.ForeColor.G = goGlobalColor.G And subItem.ForeColor.B = goGlobalColor.B Then

                            ncell = New Cell(New Phrase(subItem.Text, fntMDNormal))
                        Else
                            ncell = New Cell(New Phrase(subItem.Text, Normal))
                        End If

                        tblData.AddCell(ncell)
                    Next subItem
                Next

                tblData.Cellpadding = 1
                tblData.Cellspacing = 0
                tblData.BorderWidth = 1
                tblData.BorderColor = iTextSharp.text.Color.BLUE
                tblData.Alignment = Element.ALIGN_CENTER
                tblData.WidthPercentage = Convert.ToSingle(100)
                tblData.Border = Rectangle.TOP_BORDER
                tblData.BorderColor = iTextSharp.text.Color.BLUE

                oDocument.Add(tblData)

                ' Closing writes the finished file, as in the grid branch.
                oDocument.Close()

            Catch de As DocumentException
            End Try

        End If

        ' Returns the path even when nothing was written, so callers cannot use the return value
        ' alone to tell whether the file exists.
        Return sFilePath

    End Function

    ''' <summary>
    ''' Adds a borderless two-cell row with the product banner on the left and the selected database
    ''' name on the right, followed by a blank spacer line. It must be called on an open document.
    ''' </summary>
    Private Sub AddLogo(ByVal _document As Document, bfComic As BaseFont)

        Dim TableCellsNormal1 As New Font(bfComic, giAppFontSize + 2, Font.BOLD, Color.BLACK)

        ' table to display the logo and the selected database
        Dim tblLabel As Table
        tblLabel = New Table(2, 1)

        'Display the Product Logo on the left 
        Dim jpg As iTextSharp.text.Image = Image.GetInstance(gsFldrAdaptaionImages & "logos\Product_banner.png")
        ' The banner is read from the logos folder under gsFldrAdaptaionImages; if it cannot be
        ' loaded, the exception reaches the caller.
        Dim cellLogo As New Cell(jpg)
        cellLogo.Border = 0
        tblLabel.AddCell(cellLogo)

        'Selected Database on the Right
        Dim cellDBName As New Cell(New Phrase(goUserSelection.SelectedDbName, TableCellsNormal1))
        ' The database name is right-aligned and vertically centred so it lines up with the
        ' banner.
        cellDBName.Border = 0
        cellDBName.HorizontalAlignment = Element.ALIGN_RIGHT
        cellDBName.VerticalAlignment = Element.ALIGN_CENTER
        tblLabel.AddCell(cellDBName)

        tblLabel.WidthPercentage = 100
        tblLabel.Cellpadding = 0
        tblLabel.Border = 0


        _document.Add(tblLabel)
        ' The blank phrase leaves a gap between the banner row and whatever comes next.
        _document.Add(New Phrase(" ", TableCellsNormal1))

    End Sub

    ''' <summary>
    ''' Function to get the Date-Time stamp
    ''' </summary>
    ''' <returns>Returns the Date-Time stamp in specified Format.. i.e. MMddyyyyHHmmss</returns>
    ''' <remarks>For example Date: 3-Nov-2007 Time: 04:15:27 PM Results will be 11032007161527 i.e MMddyyyy== 11-03-2007 And HHmmss==161527</remarks>
    Public Function GetDateTimeStamp() As String

        'Declare Strings
        Dim strMonth As String
        Dim strDate As String
        Dim strYear As String
        Dim strHour As String
        Dim strMinute As String
        Dim strSecond As String

        ' Reads the clock once, so every part comes from the same instant; each part is
        ' zero-padded, for example month 3 becomes 03, so the result is always 14 digits.
        Dim dtNow As Date = Date.Now

        strMonth = dtNow.Month.ToString("00")
        strDate = dtNow.Day.ToString("00")
        strYear = dtNow.Year.ToString("0000")
        strHour = dtNow.Hour.ToString("00")
        strMinute = dtNow.Minute.ToString("00")
        strSecond = dtNow.Second.ToString("00")

        'MMddyyyyHHmmss
        Return (strMonth & strDate & strYear & strHour & strMinute & strSecond)

    End Function

End Module
