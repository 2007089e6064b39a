' Runs two parts of the table wizard form: a drag-and-drop sort picker and the step 5 template
' page. In the sort picker, items dragged from lstRowsSortAvl go through AddSort into
' lstRowsSortSel, and UpdateSortString runs after each drop. InitiateStep5 fills cmbTemplate from
' the Table\Step2 folder under gsFldrStock. RefreshListBox then sets localized captions for each
' formatting section and calls LoadFontSettings once per section to fill its font name and style
' combos. SetNewTemplate resets several sections to fixed defaults, and SaveTemplateFile writes
' the section controls' current values to a flat XML file, including the notes section only when
' gbSP2 and gbNotesExists are both True.
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI.ExceptionReport

Partial Public Class frmTable1
    Inherits RTLForm

#Region " Code to Use the List Boxes "

    ''' <summary>
    ''' Creates one ListViewItem with the option name as text, the ID in Tag and the sort order as a
    ''' second column. It appends the item to lstRowsSortSel when p_SelectedList is True, otherwise
    ''' to lstRowsSortAvl. The only duplicate check is against IDs already in lstRowsSortSel, and it
    ''' applies only to a non-loading add to that list. Loading adds and adds to the available list
    ''' are never checked.
    ''' </summary>
    Private Sub AddSort(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_OptionName As String, ByVal p_Loading As Boolean, Optional ByVal sOrder As String = "ASC")
        Dim bDontAdd As Boolean = True
        Dim oItem As ListViewItem
        Dim sIDs() As String
        Dim j As Integer

        ' ReDim takes an upper bound, so the array has Count + 1 slots and the last one stays
        ' Nothing.
        ReDim sIDs(lstRowsSortSel.Items.Count)
        For j = 0 To lstRowsSortSel.Items.Count - 1
            sIDs(j) = lstRowsSortSel.Items.Item(j).Tag.ToString()
        Next

        ' Example: dropping ID "5" when lstRowsSortSel already holds "5" finds it at an index of 0
        ' or more, clears bDontAdd, and nothing is added. With p_Loading True the same ID is added
        ' a second time.
        If p_SelectedList = True Then
            If p_Loading = False Then
                If Array.IndexOf(sIDs, p_ID) > -1 Then
                    bDontAdd = False
                End If
            End If
        End If

        If bDontAdd = True Then
            oItem = New ListViewItem
            oItem.Tag = p_ID
            oItem.Text = p_OptionName
            ' The order subitem at index 1 is what lstsortSel_DragDrop reads back, so items in the
            ' available list carry it too.
            oItem.SubItems.Add(sOrder)
            If p_SelectedList = True Then

                ' Only the selected list shows a direction icon, and any sOrder other than "ASC"
                ' gets the descending one.
                oItem.ImageIndex = IIf(sOrder = "ASC", Icons_16x16.IMG_IDX_SORT_ASC, Icons_16x16.IMG_IDX_SORT_DESC)
                lstRowsSortSel.Items.Add(oItem)

            Else
                oItem.ImageIndex = 8
                lstRowsSortAvl.Items.Add(oItem)
            End If
            oItem = Nothing
        End If
        bDontAdd = False
        oItem = Nothing
        sIDs = Nothing
    End Sub


    ''' <summary>
    ''' Handles a drop on lstRowsSortSel by reading the dropped SelectedListViewItemCollection
    ''' placed by lstRowsSortAvl_ItemDrag. Each item goes to AddSort as a non-loading add to the
    ''' selected list, so IDs that are already selected are skipped. The dragged items also stay in
    ''' lstRowsSortAvl.
    ''' </summary>
    Private Sub lstsortSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstRowsSortSel.DragDrop

        Dim oCol As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim oItem As ListViewItem

        ' The payload is read under the first format the data object reports. Data that is not a
        ' ListView selection casts to Nothing, and the drop is ignored.
        oCol = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.SelectedListViewItemCollection)
        If oCol Is Nothing Then Exit Sub

        For Each oItem In oCol
            ' SubItems(1) is the order column that AddSort always creates, so an item dragged from
            ' the available list keeps its ASC or DESC value.
            AddSort(True, oItem.Tag.ToString(), oItem.Text, False, oItem.SubItems(1).Text)
        Next
        ' Runs once after the loop, even when every dropped item was a duplicate and the list did
        ' not change.
        UpdateSortString()
        oCol = Nothing
        oItem = Nothing
    End Sub

    ''' <summary>
    ''' Sets the effect shown while dragging over lstRowsSortSel. For text data, KeyState 1 (left
    ''' mouse button alone) gives Copy and any other key or button state gives Move. Data without a
    ''' text format gets All, so the drop is accepted.
    ''' </summary>
    Private Sub lstsortSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstRowsSortSel.DragEnter
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Starts the drag with the live SelectedItems collection as the payload, which
    ''' lstsortSel_DragDrop casts back to SelectedListViewItemCollection.
    ''' </summary>
    Private Sub lstRowsSortAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstRowsSortAvl.ItemDrag
        lstRowsSortAvl.DoDragDrop(lstRowsSortAvl.SelectedItems, DragDropEffects.All)
    End Sub

#End Region

#Region " Code for Step 5 "

#Region "Code for Step 5 Template "

    ''' <summary>
    ''' Prepares the template step. FillTemplateList must run before the SelectedIndex assignment
    ''' because it puts the localized NONE entry at index 0, so the step opens with no template
    ''' chosen. mbProcessedStep5 records that this setup has been done.
    ''' </summary>
    Private Sub InitiateStep5()
        FillTemplateList()
        RefreshListBox()
        cmbTemplate.SelectedIndex = 0
        mbProcessedStep5 = True
    End Sub

    ''' <summary>
    ''' Rebuilds cmbTemplate with the localized NONE entry first and then one entry per file in the
    ''' Table\Step2 folder, creating that folder when it is missing. Any exception is reported
    ''' through ShowErrorMessage and leaves the combo with whatever entries were added before the
    ''' failure.
    ''' </summary>
    Private Sub FillTemplateList()
        Try
            Dim chkFilename As String
            ' This is plain concatenation, so gsFldrStock needs its trailing separator. For
            ' example, "D:\Data\" gives "D:\Data\Table\Step2".
            Dim sTextFolderPath As String = gsFldrStock & "Table\Step2"

            If Not Directory.Exists(sTextFolderPath) Then
                Directory.CreateDirectory(sTextFolderPath)
            End If

            cmbTemplate.Items.Clear()
            ' After Clear, index 0 holds the localized NONE text, which InitiateStep5 selects.
            cmbTemplate.Items.Add(GetLngStringValue(GetLanguageFile, "NONE"))
            Dim myDirInfo As DirectoryInfo = New DirectoryInfo(sTextFolderPath)

            Dim myFileInfo As FileInfo
            ' Every file is listed regardless of extension, and only its name without the
            ' extension is kept. Two files that differ only by extension therefore give two
            ' identical entries.
            For Each myFileInfo In myDirInfo.GetFiles()

                chkFilename = Path.GetFileNameWithoutExtension(myFileInfo.FullName)

                ' Skip NONE.txt
                If Not chkFilename.ToLower() = "none" Then
                    cmbTemplate.Items.Add(chkFilename)
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the step 5 layout from the language file: the lstTemplate section list, each
    ''' section panel's caption, the color and font captions, every section's font combos through
    ''' LoadFontSettings, and the alignment choices. Errors are shown through ShowErrorMessage, so a
    ''' failure part way leaves the later parts unset.
    ''' </summary>
    Private Sub RefreshListBox()
        Dim oXMLDoc As System.Xml.XmlDocument = GetLanguageFile()
        Dim cboFontName, cboFontStyle As Object
        Try
            ' Set different Font style and sizes here
            lstTemplate.Items.Clear()
            ' A single column as wide as the list holds the section names. They are added in
            ' display order: title, subtitle, column, row, content, sub and grand aggregate, group
            ' header, legend, footnotes, and then notes when that section exists.
            lstTemplate.Columns.Clear()
            lstTemplate.Columns.Add(GetLngStringValue(oXMLDoc, "ITEM"), lstTemplate.Width, HorizontalAlignment.Left)
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "TITLESETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "SUBTITLESETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "COLUMNSETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "ROWSETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "CONTENTSETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "SUB_AGGREGATE_SETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "GRAND_AGGREGATE_SETTINGS"))
            'add settings for group header
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "GROUP_HEADER_SETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "LEGEND"))
            lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "FOOTNOTES"))
            'add settings for notes
            If gbSP2 And gbNotesExists Then
                ' When the language file has no NOTES_NOTES text, the list falls back to "Notes",
                ' while the panel caption set below falls back to "#Notes".
                If GetLngStringValue(oXMLDoc, "NOTES_NOTES") = "" Then
                    lstTemplate.Items.Add("Notes")
                Else
                    lstTemplate.Items.Add(GetLngStringValue(oXMLDoc, "NOTES_NOTES"))
                End If

            End If

            ' pnlColHdr is raised here and pnlTitle at the end, so the title panel, which matches
            ' the first list entry, is the one left on top.
            pnlColHdr.BringToFront()
            Dim sBackColor, sForeColor, sFontName, sFontSize, sFontStyle As String

            pnlColHdr.Text = GetLngStringValue(oXMLDoc, "COLUMNSETTINGS")
            pnlRowHdr.Text = GetLngStringValue(oXMLDoc, "ROWSETTINGS")
            pnlContent.Text = GetLngStringValue(oXMLDoc, "CONTENTSETTINGS")
            pnlTitle.Text = GetLngStringValue(oXMLDoc, "TITLESETTINGS")
            pnlSubTitle.Text = GetLngStringValue(oXMLDoc, "SUBTITLESETTINGS")
            pnlAggregate.Text = GetLngStringValue(oXMLDoc, "SUB_AGGREGATE_SETTINGS")
            pnlGAgg.Text = GetLngStringValue(oXMLDoc, "GRAND_AGGREGATE_SETTINGS")
            pnlGrpHdr.Text = GetLngStringValue(oXMLDoc, "GROUP_HEADER_SETTINGS") ' settings for group header
            pnlLegend.Text = GetLngStringValue(oXMLDoc, "LEGEND")
            pnlFootnotes.Text = GetLngStringValue(oXMLDoc, "FOOTNOTES")
            'settings for notes
            If gbSP2 And gbNotesExists Then
                If GetLngStringValue(oXMLDoc, "NOTES_NOTES") = "" Then
                    pnlNotes.Text = "#" & "Notes"
                Else
                    pnlNotes.Text = GetLngStringValue(oXMLDoc, "NOTES_NOTES")
                End If

            End If

            ' The five shared captions are looked up once and copied to the matching labels of
            ' every section. Only the content section also gets an alignment caption.
            sBackColor = GetLngStringValue(oXMLDoc, "BACKCOLOR")
            sForeColor = GetLngStringValue(oXMLDoc, "FORECOLOR")
            sFontName = GetLngStringValue(oXMLDoc, "FONTNAME")
            sFontSize = GetLngStringValue(oXMLDoc, "FONTSIZE")
            sFontStyle = GetLngStringValue(oXMLDoc, "FONTSTYLE")

            lblContentBgColor.Text = sBackColor
            lblContentForeColor.Text = sForeColor
            lblContentAlignment.Text = GetLngStringValue(oXMLDoc, "ALIGNMENT")
            lblContentFName.Text = sFontName
            lblContentFontSize.Text = sFontSize
            lblContentFontStyle.Text = sFontStyle

            lblColHdrBackColor.Text = sBackColor
            lblColHdrForeColor.Text = sForeColor
            lblcolHdrFontName.Text = sFontName
            lblColHdrFontSize.Text = sFontSize
            lblColHdrFontStyle.Text = sFontStyle

            lblRowHdrBackColor.Text = sBackColor
            lblRowHdrForeColor.Text = sForeColor
            lblRowHdrFontName.Text = sFontName
            lblRowHdrFontSize.Text = sFontSize
            lblRowHdrFontStyle.Text = sFontStyle

            lblAggBackColor.Text = sBackColor
            lblAggForeColor.Text = sForeColor
            lblAggFontName.Text = sFontName
            lblAggFontSize.Text = sFontSize
            lblAggFontStyle.Text = sFontStyle

            lblSubTitleBackcolor.Text = sBackColor
            lblSubTitleForeColor.Text = sForeColor
            lblSubTitleFontName.Text = sFontName
            lblSubTitleFontSize.Text = sFontSize
            lblSubTitleFontStyle.Text = sFontStyle

            lblGAggBackcolor.Text = sBackColor
            lblGAggForeColor.Text = sForeColor
            lblGAggFontName.Text = sFontName
            lblGAggFontSize.Text = sFontSize
            lblGAggFontStyle.Text = sFontStyle

            'settings for group header 
            lblGrpHdrBgColor.Text = sBackColor
            lblGrpHdrFColor.Text = sForeColor
            lblGrpHdrFontName.Text = sFontName
            lblGrpHdrFontSize.Text = sFontSize
            lblGrpHdrFontStyle.Text = sFontStyle


            lblTitleBackcolor.Text = sBackColor
            lblTitleForeColor.Text = sForeColor
            lblTitleFontName.Text = sFontName
            lblTitleFontSize.Text = sFontSize
            lblTitleFontStyle.Text = sFontStyle

            lblLegendBgClr.Text = sBackColor
            lblLegendFClr.Text = sForeColor
            lblLegendFName.Text = sFontName
            lblLegendFSize.Text = sFontSize
            lblLegendFontStyle.Text = sFontStyle

            lblFootnotesBgClr.Text = sBackColor
            lblFootnotesFClr.Text = sForeColor
            lblFootnotesFName.Text = sFontName
            lblFootnotesFSize.Text = sFontSize
            lblFootnotesFStyle.Text = sFontStyle

            ' Notes labels are set only when the notes section exists, the same condition used for
            ' its list item and panel caption.
            If gbSP2 And gbNotesExists Then
                lblNotesBgClr.Text = sBackColor
                lblNotesFClr.Text = sForeColor
                lblNotesFName.Text = sFontName
                lblNotesFSize.Text = sFontSize
                lblNotesFStyle.Text = sFontStyle
            End If

            ' iMax is the last section index for the font loop: 9 covers ten sections, and 10 adds
            ' the notes combos.
            Dim iCount, iMax As Integer
            iMax = 0
            iMax = 9
            If gbSP2 And gbNotesExists Then iMax = 10

            ' The case order here differs from the list order; each index only pairs one section's
            ' name combo with its style combo.
            For iCount = 0 To iMax
                Select Case iCount
                    Case 0 : cboFontName = cmbColHdrFontName : cboFontStyle = cmbColHdrFontStyle
                    Case 1 : cboFontName = cmbRowHdrFontName : cboFontStyle = cmbRowHdrFontStyle
                    Case 2 : cboFontName = cmbTitlefontName : cboFontStyle = cmbTitleFontStyle
                    Case 3 : cboFontName = cmbAggFontName : cboFontStyle = cmbAggFontStyle
                    Case 4 : cboFontName = cmbSubTitleFontName : cboFontStyle = cmbSubTitleFontStyle
                    Case 5 : cboFontName = cmbGAggFontName : cboFontStyle = cmbGAggFontStyle
                    Case 6 : cboFontName = cmbGrpHdrFontName : cboFontStyle = cmbGrpHdrFontStyle
                    Case 7 : cboFontName = cmbContentFName : cboFontStyle = cmbContentFontStyle
                    Case 8 : cboFontName = cmbLegendFName : cboFontStyle = cmbLegendFontStyle
                    Case 9 : cboFontName = cmbFootnotesFName : cboFontStyle = cmbFootnotesFStyle
                    Case 10 : cboFontName = cmbNotesFName : cboFontStyle = cmbNotesFStyle
                End Select
                ' Each call appends every installed family to the name combo and binds a new style
                ' table, so each section starts on the application font.
                LoadFontSettings(cboFontName, cboFontStyle)
            Next

            ' SaveTemplateFile stores the selected index, so this order fixes the saved values:
            ' Left is 0, Right is 1 and Center is 2.
            With cmbContentAlign
                .Items.Add(GetLngStringValue(oXMLDoc, "LEFT"))
                .Items.Add(GetLngStringValue(oXMLDoc, "RIGHT"))
                .Items.Add(GetLngStringValue(oXMLDoc, "CENTER"))
                .SelectedIndex = 0
            End With


            pnlTitle.BringToFront()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oXMLDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills one name combo with every installed font family and binds the style combo to the
    ''' styles that gsAppFontName supports. Both parameters are ComboBox controls passed as Object
    ''' and cast where used. The style list depends only on gsAppFontName, not on the family later
    ''' picked in the name combo.
    ''' </summary>
    Private Sub LoadFontSettings(ByRef ComboFontName As Object, ByRef ComboFontStyle As Object)
        Dim oInsCol As New System.Drawing.Text.InstalledFontCollection
        Dim iCounter As Integer
        For iCounter = 0 To oInsCol.Families.Length - 1
            CType(ComboFontName, ComboBox).Items.Add(oInsCol.Families(iCounter).Name)
        Next
        ' SelectedText only writes into the combo's edit text; the selection itself is made by
        ' SelectedIndex at the end of this method.
        CType(ComboFontName, ComboBox).SelectedText = gsAppFontName

        ' StyleName is the text the combo shows and StyleID holds the FontStyle value. For
        ' example, Bold is stored as FontStyle.Bold (1) and Italic as FontStyle.Italic (2).
        Dim dtTable As New DataTable
        Dim ffFontFamily As FontFamily
        dtTable.Columns.Add("StyleName")
        dtTable.Columns.Add("StyleID")

        ' The FontFamily constructor throws ArgumentException when gsAppFontName is not an
        ' installed family. The exception reaches the caller, and in RefreshListBox it stops the
        ' section loop and is shown through ShowErrorMessage.
        ffFontFamily = New FontFamily(gsAppFontName)

        ' Each style is added only when the family supports it, so the table can have fewer than
        ' five rows, always in the order Regular, Bold, Italic, Underline, Strikeout.
        If ffFontFamily.IsStyleAvailable(Drawing.FontStyle.Regular) Then dtTable.Rows.Add(New Object() {"Regular", Drawing.FontStyle.Regular})
        If ffFontFamily.IsStyleAvailable(Drawing.FontStyle.Bold) Then dtTable.Rows.Add(New Object() {"Bold", Drawing.FontStyle.Bold})
        If ffFontFamily.IsStyleAvailable(Drawing.FontStyle.Italic) Then dtTable.Rows.Add(New Object() {"Italic", Drawing.FontStyle.Italic})
        If ffFontFamily.IsStyleAvailable(Drawing.FontStyle.Underline) Then dtTable.Rows.Add(New Object() {"Underline", Drawing.FontStyle.Underline})
        If ffFontFamily.IsStyleAvailable(Drawing.FontStyle.Strikeout) Then dtTable.Rows.Add(New Object() {"Strikeout", Drawing.FontStyle.Strikeout})

        ' The table holds only names and enum values, so the family can be released before the
        ' table is bound.
        ffFontFamily.Dispose()

        ' With this binding the combo displays StyleName and its SelectedValue is the StyleID
        ' FontStyle.
        With CType(ComboFontStyle, ComboBox)
            .DataSource = dtTable
            .ValueMember = "StyleID"
            .DisplayMember = "StyleName"
        End With
        ' This runs after SelectedText is assigned and selects the application font, or the first
        ' installed family in the list when the application font is not listed.
        CType(ComboFontName, ComboBox).SelectedIndex = Math.Max(0, CType(ComboFontName, ComboBox).Items.IndexOf(gsAppFontName))
    End Sub

    ''' <summary>
    ''' Resets seven sections to a white background, black foreground and Microsoft Sans Serif at
    ''' size 8: aggregate, column header, grand aggregate, row header, title, subtitle and group
    ''' header. Content, legend, footnotes and notes keep their current values.
    ''' </summary>
    Private Sub SetNewTemplate()
        Try
            'Set New Template as UI Default
            Dim sFontName As String = "Microsoft Sans Serif"
            Dim sBackColor As String = "White"
            Dim sForeColor As String = "Black"
            Dim iFontSize As Integer = 8
            ' CStr(0) gives "0", the numeric value of FontStyle.Regular, and that text is assigned
            ' to each style combo below.
            Dim sFontStyle As String = CStr(0)

            btnAggBackColor.BackColor = Color.White
            btnAggForeColor.BackColor = Color.Black
            cmbAggFontName.Text = sFontName
            cmbAggFontStyle.Text = sFontStyle
            ' Setting a NumericUpDown Value outside its Minimum to Maximum range throws. The
            ' remaining sections would then be skipped and the error would reach ShowErrorMessage.
            nudAggFontSize.Value = iFontSize

            btnColHdrBackColor.BackColor = Color.White
            btnColHdrForeColor.BackColor = Color.Black
            cmbColHdrFontName.Text = sFontName
            cmbColHdrFontStyle.Text = sFontStyle
            nudColHdr.Value = iFontSize

            btnGAggBackColor.BackColor = Color.White
            btnGAggForeColor.BackColor = Color.Black
            cmbGAggFontName.Text = sFontName
            cmbGAggFontStyle.Text = sFontStyle
            nudGAgg.Value = iFontSize

            btnRowHdrBackColor.BackColor = Color.White
            btnRowHdrForeColor.BackColor = Color.Black
            cmbRowHdrFontName.Text = sFontName
            cmbRowHdrFontStyle.Text = sFontStyle
            nudRowHdr.Value = iFontSize

            btnTitleBackColor.BackColor = Color.White
            btnTitleForeColor.BackColor = Color.Black
            cmbTitlefontName.Text = sFontName
            cmbTitleFontStyle.Text = sFontStyle
            nudTitle.Value = iFontSize

            btnSubTitleBackColor.BackColor = Color.White
            btnSubTitleForeColor.BackColor = Color.Black
            cmbSubTitleFontName.Text = sFontName
            cmbSubTitleFontStyle.Text = sFontStyle
            nudSubTitle.Value = iFontSize

            ' Group Header
            btnGrpHdrBgColor.BackColor = Color.White
            btnGrpHdrFColor.BackColor = Color.Black
            nudGrpHdr.Value = iFontSize
            cmbGrpHdrFontName.Text = sFontName
            cmbGrpHdrFontStyle.Text = sFontStyle
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current step 5 settings to sFilename as indented XML: a Root element with one
    ''' child per setting, 51 children or 56 when notes exist. Each section writes five values in
    ''' the same order (font name, style, size, background, foreground), and the data values section
    ''' adds an alignment entry.
    ''' </summary>
    Private Sub SaveTemplateFile(ByVal sFilename As String)
        ' The existing file is deleted before writing starts, so if writing fails part way the
        ' previous template is already gone.
        If File.Exists(sFilename) Then File.Delete(sFilename)
        ' A Nothing encoding makes XmlTextWriter write UTF-8. WriteStartDocument is never called,
        ' so the file starts directly with Root and has no XML declaration.
        Dim oWriter As New System.Xml.XmlTextWriter(sFilename, Nothing)
        With oWriter
            .Formatting = Xml.Formatting.Indented
            .WriteStartElement("Root")
            Dim iCount, iMax As Integer

            Dim sNodeName, sValue As String
            sNodeName = ""
            sValue = ""
            iMax = 0
            iMax = 51
            ' The notes section adds cases 52 to 56; without it the loop ends at 51, the footnote
            ' foreground color.
            If gbSP2 And gbNotesExists Then iMax = 56

            ' Each index selects one element name and the control it reads, so element order
            ' follows the case numbers. Every index from 1 to iMax has a case, so no element
            ' repeats the previous one's name.
            For iCount = 1 To iMax
                Select Case iCount
                    Case 1 : sNodeName = "RowHeaderFontName" : sValue = cmbRowHdrFontName.Text
                    ' The style is saved as the combo's displayed text, such as "Bold", rather
                    ' than its StyleID value.
                    Case 2 : sNodeName = "RowHeaderFontStyle" : sValue = cmbRowHdrFontStyle.Text
                    ' NumericUpDown.Value is a Decimal that becomes text through implicit
                    ' conversion, so a size of 10 is written as
                    ' <RowHeaderFontSize>10</RowHeaderFontSize>.
                    Case 3 : sNodeName = "RowHeaderFontSize" : sValue = nudRowHdr.Value
                    ' ColorTranslator.ToHtml writes a named color by its name and any other color
                    ' as #RRGGBB. So Color.White becomes "White", and a color picked as RGB(255,
                    ' 128, 0) becomes "#FF8000".
                    Case 4 : sNodeName = "RowHeaderBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnRowHdrBackColor.BackColor)
                    Case 5 : sNodeName = "RowHeaderForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnRowHdrForeColor.BackColor)

                    Case 6 : sNodeName = "ColumnHeaderFontName" : sValue = cmbColHdrFontName.Text
                    Case 7 : sNodeName = "ColumnHeaderFontStyle" : sValue = cmbColHdrFontStyle.Text
                    Case 8 : sNodeName = "ColumnHeaderFontSize" : sValue = nudColHdr.Value
                    Case 9 : sNodeName = "ColumnHeaderBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnColHdrBackColor.BackColor)
                    Case 10 : sNodeName = "ColumnHeaderForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnColHdrForeColor.BackColor)

                    Case 11 : sNodeName = "DataValueFontName" : sValue = cmbContentFName.Text
                    Case 12 : sNodeName = "DataValueFontStyle" : sValue = cmbContentFontStyle.Text
                    Case 13 : sNodeName = "DataValueFontSize" : sValue = nudContent.Value
                    Case 14 : sNodeName = "DataValueBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnContentBgColor.BackColor)
                    Case 15 : sNodeName = "DataValueForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnContentForeColor.BackColor)
                    ' Alignment is saved as the selected index rather than the localized text, so
                    ' it is the same in every UI language; Center is written as "2".
                    Case 16 : sNodeName = "DataValueAlignment" : sValue = cmbContentAlign.SelectedIndex

                    Case 17 : sNodeName = "AggregateFontName" : sValue = cmbAggFontName.Text
                    Case 18 : sNodeName = "AggregateFontStyle" : sValue = cmbAggFontStyle.Text
                    Case 19 : sNodeName = "AggregateFontSize" : sValue = nudAggFontSize.Value
                    Case 20 : sNodeName = "AggregateBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnAggBackColor.BackColor)
                    Case 21 : sNodeName = "AggregateForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnAggForeColor.BackColor)

                    Case 22 : sNodeName = "GAggregateFontName" : sValue = cmbGAggFontName.Text
                    Case 23 : sNodeName = "GAggregateFontStyle" : sValue = cmbGAggFontStyle.Text
                    Case 24 : sNodeName = "GAggregateFontSize" : sValue = nudGAgg.Value
                    Case 25 : sNodeName = "GAggregateBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnGAggBackColor.BackColor)
                    Case 26 : sNodeName = "GAggregateForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnGAggForeColor.BackColor)

                    Case 27 : sNodeName = "TitleFontName" : sValue = cmbTitlefontName.Text
                    Case 28 : sNodeName = "TitleFontStyle" : sValue = cmbTitleFontStyle.Text
                    Case 29 : sNodeName = "TitleFontSize" : sValue = nudTitle.Value
                    Case 30 : sNodeName = "TitleBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnTitleBackColor.BackColor)
                    Case 31 : sNodeName = "TitleForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnTitleForeColor.BackColor)

                    Case 32 : sNodeName = "STitleFontName" : sValue = cmbSubTitleFontName.Text
                    Case 33 : sNodeName = "STitleFontStyle" : sValue = cmbSubTitleFontStyle.Text
                    Case 34 : sNodeName = "STitleFontSize" : sValue = nudSubTitle.Value
                    Case 35 : sNodeName = "STitleBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnSubTitleBackColor.BackColor)
                    Case 36 : sNodeName = "STitleForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnSubTitleForeColor.BackColor)

                    ' Group Header
                    Case 37 : sNodeName = "GrpHdrFontName" : sValue = cmbGrpHdrFontName.Text
                    Case 38 : sNodeName = "GrpHdrFontStyle" : sValue = cmbGrpHdrFontStyle.Text
                    Case 39 : sNodeName = "GrpHdrFontSize" : sValue = nudGrpHdr.Value
                    Case 40 : sNodeName = "GrpHdrBGColor" : sValue = ColorTranslator.ToHtml(btnGrpHdrBgColor.BackColor)
                    Case 41 : sNodeName = "GrpHdrForeColor" : sValue = ColorTranslator.ToHtml(btnGrpHdrFColor.BackColor)

                    Case 42 : sNodeName = "LegendFontName" : sValue = cmbLegendFName.Text
                    Case 43 : sNodeName = "LegendFontStyle" : sValue = cmbLegendFontStyle.Text
                    Case 44 : sNodeName = "LegendFontSize" : sValue = nudLegendFSize.Value
                    Case 45 : sNodeName = "LegendBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnLegendBgClr.BackColor)
                    Case 46 : sNodeName = "LegendForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnLegendForeClr.BackColor)

                    Case 47 : sNodeName = "FootnoteFontName" : sValue = cmbFootnotesFName.Text
                    Case 48 : sNodeName = "FootnoteFontStyle" : sValue = cmbFootnotesFStyle.Text
                    Case 49 : sNodeName = "FootnoteFontSize" : sValue = nudFootnotesFSize.Value
                    Case 50 : sNodeName = "FootnoteBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnFootnotesBgclr.BackColor)
                    Case 51 : sNodeName = "FootnoteForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnFootnotesFClr.BackColor)


                    Case 52 : sNodeName = "NoteFontName" : sValue = cmbNotesFName.Text
                    Case 53 : sNodeName = "NoteFontStyle" : sValue = cmbNotesFStyle.Text
                    Case 54 : sNodeName = "NoteFontSize" : sValue = nudNotesFSize.Value
                    Case 55 : sNodeName = "NoteBGColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnNotesBgclr.BackColor)
                    Case 56 : sNodeName = "NoteForeColor" : sValue = System.Drawing.ColorTranslator.ToHtml(btnNotesFClr.BackColor)

                End Select
                .WriteStartElement(sNodeName)
                .WriteString(sValue)
                .WriteEndElement()
            Next
            ' Closing Root and then the writer completes the document and flushes it to the file.
            .WriteEndElement()
            .Close()
        End With
    End Sub

#End Region
#End Region

End Class
