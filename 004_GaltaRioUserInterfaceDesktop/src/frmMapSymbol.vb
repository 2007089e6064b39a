' Lets the user choose a map marker for either a legend break or a feature-info object. The marker
' can be a font glyph on the symbol tab or an image file from the shared symbol folder on the
' custom tab. The constructor stores the passed object and applies right-to-left layout. Load
' builds both tabs from the object's current values and from the global recent-use strings. OK
' copies the choice from the preview labels back into the object and updates those strings. Both
' recent lists are pipe-separated strings in gsMapFontRecent and gsMapPicRecent, kept to 16
' entries to match the 16-column recent grids.
Imports System.IO
Imports System.Xml
Imports System.Drawing.Drawing2D


Public Class frmMapSymbol

    ''' <summary>
    ''' Chooses whether the form reads and writes moLegend or moFeatureInfo; every branch that
    ''' touches the target object tests meObjType against these two values.
    ''' </summary>
    Public Enum ObjectType
        BreakLegend = 0
        FeatureInfo = 1
    End Enum

    ''' <summary>
    ''' Folder holding custom images: browsed files are copied here and rendered glyphs are saved
    ''' here as PNG. Every lookup joins it with a bare, lowercased file name taken from a cell
    ''' tooltip or a recent list.
    ''' </summary>
    Private msSymbolFolder As String = gsFldrStock & "Map\Symbol"

    ''' <summary>
    ''' False while grids and controls are being refilled. SetSymbolPreview,
    ''' dgRecentSymbol_CellEnter and dgImage_CellEnter return early while it is False, and
    ''' dgSymbol_CellEnter skips its forced selection, so the change and enter events raised during
    ''' a rebuild do not overwrite the preview.
    ''' </summary>
    Private mbFormLoad As Boolean
    Private moLegend As Mapping.Legend
    Private moFeatureInfo As Mapping.FeatureInfo
    Private meObjType As ObjectType
    ''' <summary>
    ''' Placeholder image built from empty text at 1x1. It fills empty image cells and cells whose
    ''' file failed to load; such cells get an empty tooltip so the image handlers treat them as
    ''' blank.
    ''' </summary>
    Private moIcon As Image

    ''' <summary>
    ''' Obj is assigned to the field that matches ObjType; any other ObjType leaves both fields
    ''' Nothing. OK writes straight into the stored object, so the caller sees the changes after the
    ''' dialog closes.
    ''' </summary>
    Public Sub New(ByRef Obj As Object, ByVal ObjType As ObjectType)
        MyBase.New()
        meObjType = ObjType
        If ObjType = ObjectType.BreakLegend Then
            moLegend = Obj
        ElseIf ObjType = ObjectType.FeatureInfo Then
            moFeatureInfo = Obj
        End If
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Mirrored = gbRTL
        Me.tcSymbol.Mirrored = gbRTL
        Me.pnlCustom.Mirrored = gbRTL
        Me.pnlSymbol.Mirrored = gbRTL
        ' Add any initialization after the InitializeComponent() call.
        Dim value As Integer = Math.Abs(CInt(gbRTL))
        Me.cboFont.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.nudSymbolSize.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.dgSymbol.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.dgRecentSymbol.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.txtImage.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.dgImage.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
        Me.dgRecentImage.RightToLeft = CType(value, System.Windows.Forms.RightToLeft)
    End Sub

    Private Sub frmMapSymbol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set Icon
        moIcon = GetSymbolImg("", dgImage.Font, dgImage.DefaultCellStyle.BackColor, New Size(1, 1))
       
        mbFormLoad = False
        ' Prunes recent image entries whose files no longer exist, before SetCustomTab draws the
        ' recent row from gsMapPicRecent.
        UpdatePicMRU()

        ' Set label text according to selected language
        ApplyLanguageSettings()
        ' Set fonts and symbols
        SetSymbolTab()
        ' Set custom images
        SetCustomTab()

        ' Both setup methods set the flag back to True themselves. Calling SetSymbolPreview here
        ' fills the preview from the selected glyph cell once the colour, size and font controls
        ' hold their initial values.
        mbFormLoad = True
        SetSymbolPreview()

        ' Set preview image
        If meObjType = ObjectType.BreakLegend Then
            ' Only the legend keeps an image file name to restore; feature info stores an Image
            ' object instead.
            If moLegend.SymbolImage <> "" Then
                SetImagePreview(Path.GetFileName(moLegend.SymbolImage))
            End If
        End If
    End Sub

#Region "Function for language"
    Private Sub ApplyLanguageSettings()
        Dim oLangDoc As XmlDocument
        oLangDoc = GetLanguageFile()

        ' The window title and the symbol tab share the ADVMAP_SYMBOL key, and both recent labels
        ' share ADVMAP_REC_USED_SYM.
        Text = GetLngStringValue(oLangDoc, "ADVMAP_SYMBOL")
        tpSymbol.Text = GetLngStringValue(oLangDoc, "ADVMAP_SYMBOL")
        tpCustom.Text = GetLngStringValue(oLangDoc, "ADVMAP_CUSTOM")
        lblRecentSymbol.Text = GetLngStringValue(oLangDoc, "ADVMAP_REC_USED_SYM")
        lblPreviewCaption.Text = GetLngStringValue(oLangDoc, "PREVIEW")
        lblRecentImages.Text = GetLngStringValue(oLangDoc, "ADVMAP_REC_USED_SYM")
        lblImgPrevCaption.Text = GetLngStringValue(oLangDoc, "PREVIEW")

        Dim tip As New ToolTip
        tip.SetToolTip(btnAddSymbol, GetLngStringValue(oLangDoc, "ADVMAP_ADD_TO_CUSTOM"))
        tip.SetToolTip(btnOk, GetLngStringValue(oLangDoc, "OK"))
        tip.SetToolTip(btnCancel, GetLngStringValue(oLangDoc, "CANCEL"))
        tip.SetToolTip(btnBrowse, GetLngStringValue(oLangDoc, "BROWSE"))
        tip = Nothing

        oLangDoc = Nothing
    End Sub
#End Region

#Region "Functions for symbol tab"
    Private Sub SetSymbolTab()
        Dim sSelFont As String
        ' Keeps the change events raised by cboFont.SelectedIndex and nudSymbolSize.Value from
        ' driving the preview while the tab is half built.
        mbFormLoad = False
        Dim aFonts() As FontFamily
        Using oFontGraphic As Graphics = Me.CreateGraphics()
            aFonts = FontFamily.GetFamilies(oFontGraphic)
        End Using

        If meObjType = ObjectType.BreakLegend Then
            sSelFont = moLegend.MarkerFont.FontFamily.Name
        ElseIf meObjType = ObjectType.FeatureInfo Then
            sSelFont = moFeatureInfo.SymbolFont.FontFamily.Name
        End If

        Dim i, j, k As Integer
        For i = 0 To aFonts.Length - 1
            Dim goFontFamily As FontFamily = aFonts(i)
            cboFont.Items.Add(goFontFamily.Name)
            ' Items are added in the same order as aFonts, so index i is the item just added. If
            ' no family name matches the object's font, the combo is left with no selection.
            If goFontFamily.Name = sSelFont Then
                cboFont.SelectedIndex = i
            End If
        Next

        ' Reading values from the target object is wrapped in Try. For example, a marker size
        ' outside nudSymbolSize's Minimum/Maximum throws; the rest of the block, including the
        ' grid font, is then skipped and only the message reaches the console.
        Try
            If meObjType = ObjectType.BreakLegend Then
                lblSymbolColor.BackColor = moLegend.Color
                nudSymbolSize.Value = moLegend.MarkerSize
                dgSymbol.Font = New Font(moLegend.MarkerFont.FontFamily, 12.0!)
            ElseIf meObjType = ObjectType.FeatureInfo Then
                lblSymbolColor.BackColor = moFeatureInfo.SymbolColor
                nudSymbolSize.Value = moFeatureInfo.SymbolSize
                dgSymbol.Font = New Font(moFeatureInfo.SymbolFont.FontFamily, 12.0!)
            End If
        Catch Exp As Exception
            Console.Write(Exp.Message)
        End Try

        dgSymbol.ForeColor = Color.Black
        ' Clear all cells, rows and columns
        dgSymbol.Rows.Clear()
        dgSymbol.Columns.Clear()

        dgRecentSymbol.ForeColor = Color.Black
        ' Clear all cells, rows and columns
        dgRecentSymbol.Rows.Clear()
        dgRecentSymbol.Columns.Clear()

        ' Instantiate row and column template 
        Dim oCol As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        ' Set width of column
        oCol.Width = dgSymbol.Width / 16 - 1

        ' Add columns
        For iCtr As Integer = 0 To 15
            ' Each grid gets its own clone, because a DataGridView column can belong to only one
            ' grid at a time.
            dgSymbol.Columns.Add(oCol.Clone())
            dgRecentSymbol.Columns.Add(oCol.Clone())
        Next

        ' Add rows
        Dim oRow As DataGridViewRow = New DataGridViewRow()
        For iCtr As Integer = 0 To 13
            dgSymbol.Rows.Add(oRow.Clone())
        Next
        dgRecentSymbol.Rows.Add(oRow.Clone())

        ' Fills 14 x 16 = 224 cells with character codes 32 to 255. The cell at row r, column c
        ' holds 32 + 16r + c, which SetSymbolPreview inverts as (r + 2) * 16 + c; for example, row
        ' 1, column 1 holds code 49.
        k = 32
        For i = 0 To 13
            For j = 0 To 15
                dgSymbol.Rows(i).Cells(j).Value = Chr(k)
                dgSymbol.Rows(i).Cells(j).Style.SelectionBackColor = Color.Blue
                dgSymbol.Rows(i).Cells(j).Style.SelectionForeColor = Color.White
                If meObjType = ObjectType.BreakLegend Then
                    ' Each code appears once in the grid, so at most one cell matches the object's
                    ' current character and gets selected.
                    If moLegend.MarkerChar = Chr(k) Then
                        dgSymbol.Rows(i).Cells(j).Selected = True
                    End If
                ElseIf meObjType = ObjectType.FeatureInfo Then
                    If moFeatureInfo.SymbolChar = Chr(k) Then
                        dgSymbol.Rows(i).Cells(j).Selected = True
                    End If
                End If
                k += 1
            Next j
        Next i

        Dim aRec() As String
        If gsMapFontRecent <> "" Then
            ' Each entry is font~charcode~htmlcolour~size, lowercased, as written by SetFontMRU.
            ' For example, "symbolfont~65~red~12" becomes 'A' in red at 12 points. Entry i goes
            ' into cell i, so the list must not exceed the 16 columns. CInt rounds a fractional
            ' size: "10.5" becomes 10.
            Dim sRec() As String = (gsMapFontRecent).ToLower.Split("|")
            For i = 0 To sRec.Length - 1
                aRec = sRec(i).Split("~")
                dgRecentSymbol.Rows(0).Cells(i).Value = Chr(CInt(aRec(1)))
                dgRecentSymbol.Rows(0).Cells(i).Style.Font = New Font(aRec(0), CInt(aRec(3)))
                dgRecentSymbol.Rows(0).Cells(i).Style.ForeColor = System.Drawing.ColorTranslator.FromHtml(aRec(2))
                dgRecentSymbol.Rows(0).Cells(i).Style.SelectionBackColor = Color.Blue
                dgRecentSymbol.Rows(0).Cells(i).Style.SelectionForeColor = Color.White
            Next
        Else
            ' With no recent symbols, every cell is set to an empty string, and
            ' dgRecentSymbol_CellEnter ignores empty cells.
            For i = 0 To dgRecentSymbol.ColumnCount - 1
                dgRecentSymbol.Rows(0).Cells(i).Value = ""
            Next
        End If
        mbFormLoad = True

    End Sub
#End Region

#Region "Functions for custom tab"
    ''' <summary>
    ''' Rebuilds both image grids from the symbol folder. sSelFile, when given, is a bare file name
    ''' to select and preview once its cell is filled; AddFile passes it after copying a file in.
    ''' </summary>
    Private Sub SetCustomTab(Optional ByVal sSelFile As String = "")
        mbFormLoad = False
        ' Clear all cells, rows and columns
        dgImage.Rows.Clear()
        dgImage.Columns.Clear()

        ' Instantiate column template 
        Dim oImgCol As DataGridViewImageColumn = New DataGridViewImageColumn
        ' Set width of column
        oImgCol.Width = dgImage.Width / 16
        ' Add columns
        For iCtr As Integer = 0 To 15
            dgImage.Columns.Add(oImgCol.Clone())
        Next

        Dim oRow As DataGridViewRow = New DataGridViewRow()

        If Directory.Exists(msSymbolFolder) Then
            ' Get symbols
            Dim dirInfo As New IO.DirectoryInfo(msSymbolFolder)
            Dim aFileInfo() As FileInfo = dirInfo.GetFiles()
            Dim iRow, iCol, iHgt, iWdt As Integer
            Dim oImg As Image
            ' Adds one row per 16 files, rounded up: 17 files give 2 rows. With no files the loop
            ' runs from 0 to -1 and adds nothing.
            For iCtr As Integer = 0 To CInt(Math.Ceiling(aFileInfo.Length / 16) - 1)
                dgImage.Rows.Add(oRow.Clone())
            Next

            iRow = 0
            iCol = 0
            ' The first cell's size becomes the thumbnail size passed to GetImage. It stays 0 x 0
            ' when there are no rows, and then no file is drawn anyway.
            If dgImage.RowCount > 0 Then
                iWdt = dgImage.Rows(0).Cells(0).Size.Width
                iHgt = dgImage.Rows(0).Cells(0).Size.Height
            End If
            ' Every file in the folder is tried, not only image types. Files that fail go to
            ' Catch, which shows the placeholder icon but keeps the file name as the tooltip.
            ' Cells fill left to right and wrap every 16 columns.
            For Each fFile As FileInfo In aFileInfo
                Try
                    oImg = GetImage(fFile.FullName, iWdt, iHgt)
                    dgImage.Rows(iRow).Cells(iCol).Value = oImg
                    dgImage.Rows(iRow).Cells(iCol).Style.SelectionBackColor = Color.Blue
                    ' The lowercased file name in the tooltip is the key that dgImage_CellEnter,
                    ' SetImagePreview and the Delete handler use to find the file. An empty
                    ' tooltip marks a placeholder cell.
                    dgImage.Rows(iRow).Cells(iCol).ToolTipText = fFile.Name.ToLower

                    If meObjType = ObjectType.BreakLegend Then
                        ' When the legend's current image is found, the custom tab is brought
                        ' forward. Its cell is selected only if the caller did not ask for a
                        ' different file.
                        If Path.GetFileName(moLegend.SymbolImage).ToLower = fFile.Name.ToLower Then
                            tcSymbol.SelectedIndex = 1
                            If sSelFile = "" Then
                                dgImage.Rows(iRow).Cells(iCol).Selected = True
                            End If
                        End If
                    ElseIf meObjType = ObjectType.FeatureInfo Then
                        ' For feature info, any stored image switches to the custom tab. No cell
                        ' is selected, because only the Image object is stored, not a file name.
                        If Not IsNothing(moFeatureInfo.SymbolImage) Then
                            If tcSymbol.SelectedIndex <> 1 Then
                                tcSymbol.SelectedIndex = 1
                            End If
                        End If
                    End If
                    If sSelFile <> "" Then
                        If sSelFile.ToLower = fFile.Name.ToLower Then
                            dgImage.Rows(iRow).Cells(iCol).Selected = True
                            SetImagePreview(sSelFile)
                        End If
                    End If

                Catch ex As Exception
                    'Unable to add image
                    If Not IsNothing(moIcon) Then
                        dgImage.Rows(iRow).Cells(iCol).Value = moIcon
                    End If
                    dgImage.Rows(iRow).Cells(iCol).ToolTipText = fFile.Name.ToLower
                End Try

                iCol += 1
                ' iCol / 16 is floating-point division, so it equals its rounded value only when
                ' iCol is a multiple of 16. After the 16th cell (16 / 16 = 1.0) the column resets
                ' and the row advances.
                If iCol / 16 = CInt(iCol / 16) Then
                    iCol = 0
                    iRow += 1
                End If
            Next
            ' Pads the rest of a partly filled last row. For example, 18 files leave iCol at 2, so
            ' cells 2 to 15 of row 1 get the icon with an empty tooltip. iCol = 0 means the last
            ' row is full, or there were no files.
            If Not (IsNothing(moIcon)) And Not (iCol = 0) Then
                ' Set remaining cells with icon
                For iCol = iCol To 15
                    dgImage.Rows(iRow).Cells(iCol).Value = moIcon
                    dgImage.Rows(iRow).Cells(iCol).ToolTipText = ""
                Next
            End If
        Else
            ' Create folder and add blank row
            Directory.CreateDirectory(msSymbolFolder)
            dgImage.Rows.Add(oRow.Clone())
        End If

        ' Clear all cells, rows and columns
        dgRecentImage.Rows.Clear()
        dgRecentImage.Columns.Clear()

        ' Add columns
        For iCtr As Integer = 0 To 15
            dgRecentImage.Columns.Add(oImgCol.Clone())
        Next
        ' Add blank row
        dgRecentImage.Rows.Add(oRow.Clone())

        Dim i1 As Integer, aFiles() As String
        If gsMapPicRecent <> "" Then
            ' The list holds lowercased file names, newest first. Cell i1 gets a thumbnail only if
            ' its file exists; otherwise the cell stays empty with no tooltip.
            aFiles = (gsMapPicRecent).ToLower.Split("|")
            For i1 = 0 To aFiles.Length - 1
                If System.IO.File.Exists(msSymbolFolder & "\" & aFiles(i1)) Then
                    dgRecentImage.Rows(0).Cells(i1).Value = GetImage(msSymbolFolder & "\" & aFiles(i1), dgRecentImage.Rows(0).Cells(0).Size.Width, dgRecentImage.Rows(0).Cells(0).Size.Height)
                    dgRecentImage.Rows(0).Cells(i1).ToolTipText = aFiles(i1).ToLower
                End If
            Next
            If Not IsNothing(moIcon) Then
                ' Pads from the entry count up to the last column; with 16 entries this loop does
                ' not run.
                For i1 = aFiles.Length To 15
                    dgRecentImage.Rows(0).Cells(i1).Value = moIcon
                    dgRecentImage.Rows(0).Cells(i1).ToolTipText = ""
                Next i1
            End If
        Else
            If Not IsNothing(moIcon) Then
                ' Set remaining cells with icon
                For iCol As Integer = 0 To 15
                    dgRecentImage.Rows(0).Cells(iCol).Value = moIcon
                    dgRecentImage.Rows(0).Cells(iCol).ToolTipText = ""
                Next
            End If
        End If
        mbFormLoad = True
    End Sub
#End Region

#Region "Button click/OK/Cancel"
    ''' <summary>
    ''' The target object is left unchanged, but the recent image list is still pruned, because
    ''' files may have been deleted while the dialog was open.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        UpdatePicMRU()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The front tab decides which kind of symbol is written. All values come from the preview
    ''' labels, which reflect whatever was last entered, whether a glyph cell or a recent cell.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Select Case tcSymbol.SelectedIndex
            Case 0 'Symbol
                If meObjType = ObjectType.BreakLegend Then
                    With moLegend
                        ' Choosing a glyph clears the legend's image and sets the marker type to
                        ' Custom, so the font character is used. MarkerSize comes from the preview
                        ' font size set by SetSymbolPreview or by a recent cell.
                        .SymbolImage = ""
                        .Color = lblSymbolPreview.ForeColor
                        .MarkerType = Galtario.Userinterface.Mapping.MarkerStyle.Custom
                        .MarkerSize = lblSymbolPreview.Font.Size
                        .MarkerFont = lblSymbolPreview.Font
                        ' With an empty preview the previous character is kept and the recent list
                        ' is not updated, but colour, size and font are still written.
                        If lblSymbolPreview.Text <> "" Then
                            .MarkerChar = CChar(lblSymbolPreview.Text)
                            SetFontMRU()
                        End If
                    End With
                ElseIf meObjType = ObjectType.FeatureInfo Then
                    With moFeatureInfo
                        .SymbolImage = Nothing
                        .SymbolColor = lblSymbolPreview.ForeColor
                        .SymbolSize = lblSymbolPreview.Font.Size
                        .SymbolFont = lblSymbolPreview.Font
                        If lblSymbolPreview.Text <> "" Then
                            .SymbolChar = CChar(lblSymbolPreview.Text)
                            .SymbolSet = True
                            SetFontMRU()
                        End If
                    End With
                End If
            Case 1 'Custom
                If meObjType = ObjectType.BreakLegend Then
                    With moLegend
                        If Not IsNothing(lblImagePreview.Image) Then
                            ' The Tag holds the full path set by SetImagePreview, and the legend
                            ' stores that path. Feature info stores the preview Image itself. With
                            ' no preview image, the object is left unchanged.
                            If IO.File.Exists(CStr(lblImagePreview.Tag)) Then
                                .SymbolImage = CStr(lblImagePreview.Tag)
                                SetPicMRU()
                            End If
                        End If
                    End With
                ElseIf meObjType = ObjectType.FeatureInfo Then
                    With moFeatureInfo
                        If Not IsNothing(lblImagePreview.Image) Then
                            .SymbolImage = CType(lblImagePreview.Image, System.Drawing.Image)
                            .SymbolSet = True
                            SetPicMRU()
                        End If
                    End With
                End If
        End Select
        Me.Close()
    End Sub

#End Region

#Region "MRU handling"
    Private Sub SetFontMRU()
        ' The record has the same font~code~colour~size layout that SetSymbolTab parses. It is
        ' lowercased so that Array.IndexOf can match it against the lowercased list.
        Dim sRec As String = lblSymbolPreview.Font.Name & "~" & Asc(lblSymbolPreview.Text.Chars(0)) & "~" & System.Drawing.ColorTranslator.ToHtml(lblSymbolPreview.ForeColor) & "~" & lblSymbolPreview.Font.Size
        sRec = sRec.ToLower()
        Dim i As Integer
        If gsMapFontRecent = "" Then
            gsMapFontRecent = sRec
        Else
            Dim sCurRec() As String = (gsMapFontRecent).ToLower.Split("|")
            ' Applies move-to-front. A new record is put first; if the list already has 16 entries
            ' the last is dropped, so a..p plus x becomes x,a..o. An existing record at iPos > 0
            ' moves to the front, and one already at 0 leaves the list as it is.
            Dim iPos As Integer = Array.IndexOf(sCurRec, sRec)
            If iPos = -1 Then
                If sCurRec.Length < 16 Then
                    gsMapFontRecent = sRec & "|" & gsMapFontRecent
                Else
                    gsMapFontRecent = sRec
                    For i = 0 To sCurRec.Length - 2
                        gsMapFontRecent &= "|" & sCurRec(i)
                    Next i
                End If
            ElseIf iPos <> 0 Then
                gsMapFontRecent = sRec
                For i = 0 To sCurRec.Length - 1
                    If i <> iPos Then
                        gsMapFontRecent &= "|" & sCurRec(i)
                    End If
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list in order, keeping only the first 16 entries whose files still exist in the
    ''' symbol folder.
    ''' </summary>
    Private Sub UpdatePicMRU()
        If gsMapPicRecent <> "" Then
            Dim sCurRec() As String = (gsMapPicRecent).ToLower.Split("|")
            Dim i As Integer
            gsMapPicRecent = ""
            For i = 0 To CInt(Math.Min(sCurRec.Length - 1, 15))
                If System.IO.File.Exists(msSymbolFolder & "\" & sCurRec(i)) = True Then
                    If gsMapPicRecent = "" Then
                        gsMapPicRecent = sCurRec(i)
                    Else
                        gsMapPicRecent &= "|" & sCurRec(i)
                    End If
                End If
            Next i
        End If
    End Sub

    Private Sub SetPicMRU()
        ' Adding an empty string turns a Nothing Tag into text before GetFileName and ToLower are
        ' called.
        Dim sRec As String = System.IO.Path.GetFileName(lblImagePreview.Tag & "").ToLower()
        Dim i As Integer
        If gsMapPicRecent = "" Then
            ' Uses the same move-to-front rules as SetFontMRU, but keeps only names whose files
            ' exist in the symbol folder.
            If IO.File.Exists(msSymbolFolder & "\" & sRec) Then
                gsMapPicRecent = sRec
            End If
        Else
            Dim sCurRec() As String = (gsMapPicRecent).ToLower.Split("|")
            Dim iPos As Integer = Array.IndexOf(sCurRec, sRec)
            If iPos = -1 Then
                If sCurRec.Length < 16 Then
                    If IO.File.Exists(msSymbolFolder & "\" & sRec) Then
                        gsMapPicRecent = sRec & "|" & gsMapPicRecent
                    End If
                Else
                    If IO.File.Exists(msSymbolFolder & "\" & sRec) Then
                        gsMapPicRecent = sRec
                    End If
                    For i = 0 To sCurRec.Length - 2
                        If IO.File.Exists(msSymbolFolder & "\" & sCurRec(i)) Then
                            gsMapPicRecent &= "|" & sCurRec(i)
                        End If
                    Next i
                End If
            ElseIf iPos <> 0 Then
                If IO.File.Exists(msSymbolFolder & "\" & sRec) Then
                    gsMapPicRecent = sRec
                End If
                For i = 0 To sCurRec.Length - 1
                    If i <> iPos Then
                        If IO.File.Exists(msSymbolFolder & "\" & sCurRec(i)) Then
                            gsMapPicRecent &= "|" & sCurRec(i)
                        End If
                    End If
                Next i
            End If
        End If
    End Sub
#End Region

#Region "Symbol tab functions"
    Private Sub cboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        Try
            ' Redraws the whole glyph grid in the chosen family. A font that cannot be created
            ' throws, and only the message goes to the console.
            dgSymbol.Font = New Font(cboFont.Text, 12.0!)
            SetSymbolPreview()
        Catch Exp As Exception
            Console.Write(Exp.Message)
        End Try
    End Sub

    Private Sub lblSymbolColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSymbolColor.Click
        ' The colour label serves as the swatch; its BackColor is the symbol colour that
        ' SetSymbolPreview reads.
        clrDlg.Color = lblSymbolColor.BackColor
        If clrDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            lblSymbolColor.BackColor = clrDlg.Color
            SetSymbolPreview()
        End If
    End Sub

    Private Sub nudSymbolSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSymbolSize.ValueChanged
        SetSymbolPreview()
    End Sub

    Private Sub dgSymbol_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSymbol.CellEnter
        ' The entered cell is selected before the preview reads the selection, which under Mono
        ' moves only after this event.
        If mbFormLoad Then dgSymbol.ClearSelection() : dgSymbol.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True
        SetSymbolPreview()
    End Sub

    ''' <summary>
    ''' Recent cells carry their own font, colour and size in the cell style, so the preview copies
    ''' those directly. The font combo, size box and colour swatch are not updated to match.
    ''' </summary>
    Private Sub dgRecentSymbol_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRecentSymbol.CellEnter
        If Not mbFormLoad Then
            Exit Sub
        End If
        If dgRecentSymbol.SelectedCells.Count > 0 Then
            If dgRecentSymbol.SelectedCells(0).Value <> "" Then
                Try
                    lblSymbolPreview.Text = dgRecentSymbol.SelectedCells(0).Value
                    lblSymbolPreview.ForeColor = dgRecentSymbol.SelectedCells(0).Style.ForeColor
                    lblSymbolPreview.Font = dgRecentSymbol.SelectedCells(0).Style.Font
                Catch Exp As Exception
                    Console.Write(Exp.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub SetSymbolPreview()
        If Not mbFormLoad Then
            Exit Sub
        End If
        If dgSymbol.SelectedCells.Count > 0 Then
            Try
                ' Reverses the fill formula: row 0, column 1 gives (0 + 2) * 16 + 1 = 33. The font
                ' is rebuilt from the grid's family at the size in the numeric box.
                lblSymbolPreview.Text = Chr((dgSymbol.SelectedCells(0).RowIndex + 2) * 16 + dgSymbol.SelectedCells(0).ColumnIndex)
                lblSymbolPreview.ForeColor = lblSymbolColor.BackColor
                lblSymbolPreview.Font = New Font(dgSymbol.Font.FontFamily, Convert.ToSingle(nudSymbolSize.Value))
            Catch Exp As Exception
                Console.Write(Exp.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the current preview glyph as a PNG named from the current time via MakeValidFileName,
    ''' then rebuilds the custom tab so the new file appears.
    ''' </summary>
    Private Sub btnAddSymbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSymbol.Click
        GetSymbolImage(MakeValidFileName(Date.Now.ToString))
        SetCustomTab()
    End Sub

    Private Sub GetSymbolImage(ByVal sFileName As String)
        If lblSymbolPreview.Text = "" Then
            Exit Sub
        End If
        ' The 1x1 bitmap only supplies a Graphics for measuring. The real bitmap is sized from the
        ' measured string, rounded to whole pixels by CInt.
        Dim newImage As New Bitmap(1, 1)
        Dim newGraphic As Graphics = Graphics.FromImage(newImage)
        Dim imageSize As SizeF = newGraphic.MeasureString(lblSymbolPreview.Text, lblSymbolPreview.Font)
        newGraphic.Dispose()
        newImage.Dispose()
        newImage = New Bitmap(CInt(imageSize.Width), CInt(imageSize.Height))
        newGraphic = Graphics.FromImage(newImage)
        Try
            newGraphic.SmoothingMode = SmoothingMode.AntiAlias
            ' A new Bitmap is 32-bit ARGB, so filling it with Transparent keeps the background
            ' clear and the PNG is saved with alpha.
            newGraphic.FillRectangle(Brushes.Transparent, New Rectangle(0, 0, newImage.Width, newImage.Height))
            Using oBrush As New SolidBrush(lblSymbolPreview.ForeColor)
                newGraphic.DrawString(lblSymbolPreview.Text, lblSymbolPreview.Font, oBrush, 0, 0)
            End Using
            newImage.Save(msSymbolFolder & "\" & sFileName & ".png", Imaging.ImageFormat.Png)
        Catch Exp As Exception
        End Try
        newGraphic.Dispose()
        newImage.Dispose()
    End Sub
#End Region

#Region "Custom tab functions"
    Private Sub txtImage_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtImage.KeyUp
        ' Pressing Enter in the path box adds the file only when the typed path exists.
        If e.KeyCode = Keys.Enter Then
            If File.Exists(txtImage.Text) Then
                AddFile(txtImage.Text)
            End If
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Reuses the main form's dialog. FileName is cleared first so that a cancelled dialog
        ' leaves it empty and AddFile does nothing.
        Dim oBrowseDlg As System.Windows.Forms.OpenFileDialog = goFrmMain.OpenFileDialog1
        With oBrowseDlg
            .Filter = "Image Files(*.Jpg;*.Gif;*.Png;*.Ico)|*.JPG;*.GIF;*.PNG;*.ICO"
            .FileName = ""
            .ShowDialog()
            AddFile(.FileName)
        End With
    End Sub

    Private Sub AddFile(ByVal sFileName As String)
        If sFileName.Length > 0 Then
            ' A file counts as valid if a 32 x 22 thumbnail can be loaded from it; Nothing means
            ' it is not a readable image.
            If IsNothing(GetImage(sFileName, 32, 22)) Then
                ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
            Try
                ' A file already in the symbol folder is not copied onto itself. Files from
                ' elsewhere are copied in, replacing any file with the same name.
                If Path.GetDirectoryName(sFileName).ToLower = msSymbolFolder.ToLower Then
                Else
                    File.Copy(sFileName, msSymbolFolder & "\" & Path.GetFileName(sFileName), True)
                End If
                ' Rebuilds the grid with the added file selected and previewed, then shows its
                ' path in the text box.
                SetCustomTab(Path.GetFileName(sFileName))
                txtImage.Text = sFileName
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Serves both image grids. An empty tooltip marks a blank or placeholder cell and clears the
    ''' preview, so OK will write no image.
    ''' </summary>
    Private Sub dgImage_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgImage.CellEnter, dgRecentImage.CellEnter
        If Not mbFormLoad Then
            Exit Sub
        End If
        With CType(sender, DataGridView)
            If .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "" Then
                lblImagePreview.Image = Nothing
                lblImagePreview.Tag = ""
            Else
                SetImagePreview(.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText)
            End If
        End With
    End Sub

    Private Sub SetImagePreview(ByVal sImgFile As String)
        If File.Exists(msSymbolFolder & "\" & sImgFile) Then
            Try
                lblImagePreview.Image = Nothing
                lblImagePreview.Image = GetImage(msSymbolFolder & "\" & sImgFile, 100, 100)
                ' The Tag keeps the full path that OK stores on the legend and that SetPicMRU
                ' reduces to a file name. On any failure, both Image and Tag are cleared.
                lblImagePreview.Tag = msSymbolFolder & "\" & sImgFile
            Catch ex As Exception
                lblImagePreview.Image = Nothing
                lblImagePreview.Tag = ""
            End Try
        Else
            lblImagePreview.Image = Nothing
            lblImagePreview.Tag = ""
        End If
    End Sub

    Private Sub dgImage_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgImage.KeyUp
        ' Delete removes the selected file from disk right away. If it is the legend's current
        ' image, the legend is cleared at once rather than on OK. Setting attributes to Normal
        ' lets read-only files be deleted. The recent list is then pruned and the grid rebuilt.
        If e.KeyCode = Keys.Delete Then
            If dgImage.SelectedCells.Count > 0 Then
                Try
                    Dim sImgFile As String = ""
                    sImgFile = dgImage.SelectedCells(0).ToolTipText
                    If File.Exists(msSymbolFolder & "\" & sImgFile) Then
                        If meObjType = ObjectType.BreakLegend Then
                            If Path.GetFileName(moLegend.SymbolImage).ToLower = sImgFile.ToLower Then
                                moLegend.SymbolImage = ""
                            End If
                        End If
                        lblImagePreview.Image = Nothing
                        lblImagePreview.Tag = ""
                        IO.File.SetAttributes(msSymbolFolder & "\" & sImgFile, IO.FileAttributes.Normal)
                        IO.File.Delete(msSymbolFolder & "\" & sImgFile)
                        UpdatePicMRU()
                        SetCustomTab()
                    End If
                Catch Exp As Exception
                    Console.Write(Exp.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub dgImage_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgImage.DataError, dgRecentImage.DataError
        ' Handling and cancelling DataError suppresses the grid's default error dialog for cells
        ' whose value cannot be shown.
        e.Cancel = True
    End Sub

#End Region

End Class
