' Runs the drag-and-drop rules and the template styling of the graph wizard's second step. The
' list views lstAvl, lstColumns and lstRows exchange items by dragging. ItemDrag records the
' source list in lstSource so that Item_DragDrop can remove the moved items from it afterwards.
' Items tagged "MD_" may only be dropped into a list that already holds their matching indicator,
' source or area item, and lstColumns_DragLeave sends them back to lstAvl when that item leaves.
' Title, subtitle, header and content fonts and colours are stored in text boxes, saved to and
' loaded from XML templates in the stock "graph\Step2" folder, and any change sets
' mbRegenrateGraph.
Option Explicit On
#Region " Imports "
Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Path
Imports System.Data
Imports System
Imports System.Linq
Imports System.Xml
Imports System.Drawing.Color
Imports System.Drawing
#End Region

Partial Public Class frmGraphWizard
    Inherits RTLForm

#Region " Item_DragDrop "
    ''' <summary>
    ''' Handles drops on all three lists. Items without a Tag, and non-"MD_" items, are always
    ''' added. An "MD_" item dropped on a list other than lstAvl is accepted only if the target
    ''' already has a matching item: tag "indicator" for MD_IND_, "source" for MD_SRC_, or
    ''' "areaname"/"areaid" for MD_AREA_. Rejected items keep their place in the source list.
    ''' Exceptions are swallowed.
    ''' </summary>
    Private Sub Item_DragDrop(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.DragEventArgs) Handles _
                        lstAvl.DragDrop, lstColumns.DragDrop, lstRows.DragDrop


        Dim lstSelectedItemsView As ListView.SelectedListViewItemCollection
        ' The payload is the SelectedItems collection that ItemDrag passed to DoDragDrop, so it is
        ' read back under the first format the data object reports.
        lstSelectedItemsView = e.Data.GetData(e.Data.GetFormats()(0), True)

        Dim lstrSelItems As ListView
        Dim itemAdd As Boolean

        ' Comma-terminated list of the positions, within the dragged collection, of rejected
        ' items, such as "1,3,".
        Dim sIndIndex As String = ""
        lstrSelItems = sender
        Try
            For Each oItem As ListViewItem In lstSelectedItemsView
                If oItem.Tag Is Nothing Then
                    ' The new item gets only the text and the tag. Other properties of the dragged
                    ' item are not copied.
                    lstrSelItems.Items.Add(oItem.Text).Tag = oItem.Tag
                ElseIf oItem.Tag.ToString.ToUpper.StartsWith("MD_") And lstrSelItems.Name <> lstAvl.Name Then

                    itemAdd = False
                    ' Scans the target list for the dimension item that an "MD_" item depends on.
                    ' Items without a Tag are skipped so that the string comparisons below do not
                    ' run on Nothing.
                    For intCnt As Integer = 0 To lstrSelItems.Items.Count - 1
                        If lstrSelItems.Items(intCnt).Tag Is Nothing Then Continue For

                        If oItem.Tag.ToString.ToUpper.StartsWith("MD_IND_") AndAlso lstrSelItems.Items(intCnt).Tag.ToLower = "indicator" Then
                            itemAdd = True
                            Exit For
                        ElseIf oItem.Tag.ToString.ToUpper.StartsWith("MD_SRC_") AndAlso lstrSelItems.Items(intCnt).Tag.ToLower = "source" Then
                            itemAdd = True
                            Exit For
                        ElseIf oItem.Tag.ToString.ToUpper.StartsWith("MD_AREA_") Then
                            If lstrSelItems.Items(intCnt).Tag.ToLower = "areaname" Or lstrSelItems.Items(intCnt).Tag.ToLower = "areaid" Then
                                itemAdd = True
                                Exit For
                            End If
                        End If
                    Next
                    If itemAdd = False Then
                        ' The item's index within the dragged selection is recorded so that the
                        ' removal pass below can leave it in the source list. The error message is
                        ' shown once for each rejected item.
                        sIndIndex = sIndIndex & lstSelectedItemsView.IndexOf(oItem) & ","

                        ShowMsg(MessageStrings.Invalid_selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, MsgBoxResult.OK)
                    Else
                        lstrSelItems.Items.Add(oItem.Text).Tag = oItem.Tag
                    End If
                Else
                    lstrSelItems.Items.Add(oItem.Text).Tag = oItem.Tag
                End If
            Next

            ' Splitting "1,3," gives {"1","3",""}. The loop stops at Length - 2 so that the
            ' trailing empty entry is never converted to a number.
            Dim sArr() As String = sIndIndex.Split(",")
            Dim count As Integer = 0
            Dim addFlag As Boolean = True

            ' Second pass over the dragged items. Example: three items dragged with index 1
            ' rejected gives sIndIndex "1,". Counts 0 and 2 are removed from lstSource and count 1
            ' stays, so a rejected item is not lost from its original list.
            For Each oItem As ListViewItem In lstSelectedItemsView

                For Index As Integer = 0 To sArr.Length - 2
                    If count = CDbl(sArr(Index)) Then
                        addFlag = False
                    End If

                Next
                If addFlag = True Then
                    lstSource.Items.Remove(oItem)
                End If
                ' Reset for the next item, because addFlag only records a match for the current
                ' count.
                addFlag = True
                count += 1
            Next
        Catch ex As Exception

        Finally

        End Try
    End Sub
#End Region

#Region " Item_DragEnter "
    ''' <summary>
    ''' Sets the drop effect shown while the cursor is over a list. A drag started by ItemDrag
    ''' carries a selected-item collection rather than text, so it takes the All branch.
    ''' </summary>
    Private Sub Item_DragEnter(ByVal sender As Object, _
                           ByVal e As System.Windows.Forms.DragEventArgs) Handles _
                           lstAvl.DragEnter, lstColumns.DragEnter, lstRows.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then

            ' KeyState 1 means only the left mouse button is down, which gives Copy. Any other key
            ' or button combination gives Move.
            If e.KeyState = CShort(1) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If

        Else
            e.Effect = DragDropEffects.All
        End If

    End Sub
#End Region


#Region " lstColumns_DragLeave "

    ''' <summary>
    ''' Runs when a drag leaves lstRows or lstColumns. If the selected items being dragged out
    ''' include the "indicator" or "source" item, every MD_IND_ or MD_SRC_ item in that list goes
    ''' back to lstAvl. This keeps the rule from Item_DragDrop that "MD_" items only stay beside
    ''' their dimension item.
    ''' </summary>
    Private Sub lstColumns_DragLeave(ByVal sender As Object, _
                                           ByVal e As EventArgs) Handles lstRows.DragLeave, lstColumns.DragLeave
        Try
            Dim indFlg As Boolean = False
            Dim areaFlg As Boolean = False

            Dim srcFlg As Boolean = False
            Dim selAreas As String = ""

            ' Exit For on the first indicator or source match means at most one of indFlg and
            ' srcFlg is set. Area items are only collected when they appear before such a match.
            For i As Integer = 0 To CType(sender, RTLListView).SelectedItems.Count - 1
                If CType(sender, RTLListView).SelectedItems(i).Tag.ToString.ToLower = "indicator" Then
                    indFlg = True
                    Exit For
                ElseIf CType(sender, RTLListView).SelectedItems(i).Tag.ToString.ToLower = "source" Then
                    srcFlg = True
                    Exit For
                ElseIf CType(sender, RTLListView).SelectedItems(i).Tag.ToString.ToLower = "areaname" Or CType(sender, RTLListView).SelectedItems(i).Tag.ToString.ToLower = "areaid" Then
                    areaFlg = True
                    ' Each selected area tag is wrapped in commas, such as ",areaname,", so the
                    ' Contains test below matches whole tag names.
                    selAreas = selAreas & "," & CType(sender, RTLListView).SelectedItems(i).Tag.ToString.ToLower & ","
                End If
            Next

            If indFlg Then
                Dim oLstView As ListView.ListViewItemCollection = CType(sender, RTLListView).Items
                For Each lViewItem As ListViewItem In oLstView
                    If lViewItem.Tag IsNot Nothing Then
                        If lViewItem.Tag.ToString.ToUpper.StartsWith("MD_IND_") Then
                            lstAvl.Items.Add(lViewItem.Text).Tag = lViewItem.Tag
                            CType(sender, RTLListView).Items.Remove(lViewItem)
                        End If
                    End If
                Next
            End If

            If srcFlg Then
                Dim oLstView As ListView.ListViewItemCollection = CType(sender, RTLListView).Items
                For Each lViewItem As ListViewItem In oLstView
                    If lViewItem.Tag IsNot Nothing Then
                        If lViewItem.Tag.ToString.ToUpper.StartsWith("MD_SRC_") Then
                            lstAvl.Items.Add(lViewItem.Text).Tag = lViewItem.Tag
                            CType(sender, RTLListView).Items.Remove(lViewItem)
                        End If
                    End If
                Next
            End If


            ' MD_AREA_ items go back only when every area item in the list is being dragged out.
            ' Example: the list holds "areaname" and "areaid" but only "areaname" is selected, so
            ' selAreas is ",areaname,". The "areaid" item fails the Contains test, AllAreaSelFlg
            ' becomes False, and the MD_AREA_ items stay.
            If areaFlg Then
                Dim AllAreaSelFlg As Boolean = True
                Dim oLstView As ListView.ListViewItemCollection = CType(sender, RTLListView).Items
                For Each lViewItem As ListViewItem In oLstView
                    If lViewItem.Tag IsNot Nothing Then
                        If lViewItem.Tag.ToString.ToLower = "areaname" Or lViewItem.Tag.ToString.ToLower = "areaid" Then
                            If selAreas.Contains(lViewItem.Tag.ToString.ToLower) = False Then
                                AllAreaSelFlg = False
                            End If
                        End If
                    End If

                Next
                If AllAreaSelFlg Then
                    For Each lViewItem As ListViewItem In oLstView
                        If lViewItem.Tag IsNot Nothing Then
                            If lViewItem.Tag.ToString.ToUpper.StartsWith("MD_AREA_") Then
                                lstAvl.Items.Add(lViewItem.Text).Tag = lViewItem.Tag
                                CType(sender, RTLListView).Items.Remove(lViewItem)
                            End If
                        End If
                    Next
                End If


            End If


        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
        End Try
    End Sub
#End Region

#Region " ItemDrag "
    Private Sub ItemDrag(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles _
                            lstAvl.ItemDrag, lstColumns.ItemDrag, lstRows.ItemDrag


        ' lstSource is the shared field that Item_DragDrop later reads to remove moved items. It
        ' must be set before DoDragDrop, which does not return until the drop has been handled.
        lstSource = sender
        lstSource.DoDragDrop(lstSource.SelectedItems, DragDropEffects.All)

    End Sub
#End Region

#Region " btnSort_Click "
    ''' <summary>
    ''' Toggles the sort direction. The button shows image 9 of the main form's 16x16 image list
    ''' when ascending and image 10 when descending. The graph is marked for regeneration.
    ''' </summary>
    Private Sub btnSort_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles btnSort.Click

        mbSortOrderAsc = Not mbSortOrderAsc
        If mbSortOrderAsc = True Then
            btnSort.Image = goFrmMain.imgLst_16x16.Images(9)
        Else
            btnSort.Image = goFrmMain.imgLst_16x16.Images(10)
        End If
        mbRegenrateGraph = True
    End Sub
#End Region

#Region " chkSort_CheckedChanged "
    ''' <summary>
    ''' Keeps mbSortData in step with the check box and marks the graph for regeneration.
    ''' </summary>
    Private Sub chkSort_CheckedChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles chkSort.CheckedChanged
        mbSortData = chkSort.Checked
        mbRegenrateGraph = True
    End Sub
#End Region

#Region " cmbTemplate_SelectedIndexChanged"
    ''' <summary>
    ''' The localized "NONE" entry means no template. Choosing a real template copies its name into
    ''' txtSelTemplate and loads its styles, while choosing "NONE" only clears the name box. Errors
    ''' are swallowed.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        Try
            If cmbTemplate.Text <> GetLngStringValue(GetLanguageFile, "NONE") Then
                txtSelTemplate.Text = cmbTemplate.Text
                LoadTemplateFile(cmbTemplate.Text)
                mbRegenrateGraph = True
            Else
                txtSelTemplate.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " btnTemplateNew_Click "
    ''' <summary>
    ''' Resets every style to its defaults, then selects entry 0, the "NONE" item added first by
    ''' FillTemplateList. If the index actually changes, cmbTemplate_SelectedIndexChanged runs and
    ''' clears txtSelTemplate.
    ''' </summary>
    Private Sub btnTemplateNew_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles btnTemplateNew.Click
        SetNewTemplate()
        cmbTemplate.SelectedIndex = 0
    End Sub
#End Region

#Region " btnTemplateSave_Click "
    ''' <summary>
    ''' Saves the current styles under the name in txtSelTemplate. gsFldrStock must end with a path
    ''' separator for these concatenations to form a valid path. Errors are swallowed.
    ''' </summary>
    Private Sub btnTemplateSave_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles btnTemplateSave.Click
        Try
            Dim sFilename As String = ""

            ' A new template needs a typed name. After saving, the name is added to the combo and
            ' selected, which makes cmbTemplate_SelectedIndexChanged reload the file just written.
            If cmbTemplate.Text = GetLngStringValue(GetLanguageFile, "NONE") Then
                If txtSelTemplate.Text.Length <= 0 Then
                    ShowMsg(MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Information)
                    Exit Sub
                End If
                sFilename = gsFldrStock & "graph\Step2\" & txtSelTemplate.Text & ".xml"
                SaveTemplateFile(sFilename)
                cmbTemplate.SelectedIndex = cmbTemplate.Items.Add(txtSelTemplate.Text)
            Else
                ' With an existing template selected, the file is written under the name in
                ' txtSelTemplate, which may have been edited. The list is then rebuilt from disk
                ' so that a renamed copy also appears.
                sFilename = gsFldrStock & "graph\Step2\" & txtSelTemplate.Text & ".xml"
                SaveTemplateFile(sFilename)

                FillTemplateList()
                ' Reselects the entry whose text equals the saved name. The loop does not exit
                ' early, so the last match wins.
                For i As Integer = 0 To cmbTemplate.Items.Count - 1
                    If cmbTemplate.Items(i) = txtSelTemplate.Text Then
                        cmbTemplate.SelectedIndex = i
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " btnFont_Click "
    ''' <summary>
    ''' Shared handler for the five font buttons. The lowercased button name selects the text box
    ''' whose Font holds that section's font setting.
    ''' </summary>
    Private Sub Font_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                    btnRowHdrFont.Click, btnColHdrFont.Click, btnContentFont.Click, _
                                    btnTitleFont.Click, btnSTitleFont.Click

        Dim oFontDialog As FontDialog
        Dim oTxtBox As TextBox
        Dim sName As String = CType(sender, Button).Name.ToLower

        Select Case sName
            Case "btnColHdrFont".ToLower
                oTxtBox = txtColHdrFont
            Case "btnRowHdrFont".ToLower
                oTxtBox = txtRowHdrFont
            Case "btnContentFont".ToLower
                oTxtBox = txtContentFont
            Case "btnTitleFont".ToLower
                oTxtBox = txtTitleFont
            Case "btnSTitleFont".ToLower
                oTxtBox = txtSTitleFont
        End Select

        ' The dialog starts from the stored font. On Cancel it returns the same font, so the text
        ' box keeps its setting even though the dialog result is not checked.
        oFontDialog = New FontDialog
        oFontDialog.Font = oTxtBox.Font
        oFontDialog.ShowDialog()
        oTxtBox.Font = oFontDialog.Font
        mbRegenrateGraph = True

        oTxtBox = Nothing
        oFontDialog = Nothing
    End Sub
#End Region


#Region " btnBGClr_Click "
    ''' <summary>
    ''' Shared handler for the five background colour buttons. The chosen colour is stored as the
    ''' matching text box's BackColor, which SetNewTemplate and LoadTemplateFile also write.
    ''' </summary>
    Private Sub btnContentBGClr_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles btnContentBGClr.Click, btnColHdrBGClr.Click, btnRowHdrBGClr.Click, _
                                    btnTitleBGClr.Click, btnSTitleBGClr.Click

        Dim oBackColor As ColorDialog
        Dim oTxtBox As TextBox
        Dim sName As String = CType(sender, Button).Name.ToLower

        Select Case sName
            Case "btnColHdrBGClr".ToLower
                oTxtBox = txtColBGColor
            Case "btnRowHdrBGClr".ToLower
                oTxtBox = txtRowBGColor
            Case "btnContentBGClr".ToLower
                oTxtBox = txtContentBGClr
            Case "btnTitleBGClr".ToLower
                oTxtBox = txtTitleBGColor
            Case "btnSTitleBGClr".ToLower
                oTxtBox = txtSTitleBGColor
        End Select

        oBackColor = New ColorDialog
        oBackColor.Color = oTxtBox.BackColor
        oBackColor.ShowDialog()
        oTxtBox.BackColor = oBackColor.Color
        mbRegenrateGraph = True

        oTxtBox = Nothing
        oBackColor = Nothing
    End Sub
#End Region

#Region " btnFColor_Click "
    ''' <summary>
    ''' Shared handler for the five foreground colour buttons. The foreground colour is also kept in
    ''' the matching text box's BackColor, used as a colour swatch, not in its ForeColor.
    ''' </summary>
    Private Sub btnContentFClr_Click(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles btnContentFClr.Click, btnColHdrFClr.Click, btnRowHdrFClr.Click, _
                                       btnTitleFClr.Click, btnSTitleFClr.Click


        Dim oForeColor As ColorDialog
        Dim oTxtBox As TextBox
        Dim sName As String = CType(sender, Button).Name.ToLower

        Select Case sName
            Case "btnColHdrFClr".ToLower
                oTxtBox = txtColHdrFColor
            Case "btnRowHdrFClr".ToLower
                oTxtBox = txtRowHdrFColor
            Case "btnContentFClr".ToLower
                oTxtBox = txtContentFClr
            Case "btnTitleFClr".ToLower
                oTxtBox = txtTitleFColor
            Case "btnSTitleFClr".ToLower
                oTxtBox = txtSTitleFColor
        End Select

        oForeColor = New ColorDialog
        oForeColor.Color = oTxtBox.BackColor
        oForeColor.ShowDialog()
        oTxtBox.BackColor = oForeColor.Color
        mbRegenrateGraph = True

        oTxtBox = Nothing
        oForeColor = Nothing
    End Sub
#End Region

#Region " lstTemplate_SelectedIndexChanged "
    ''' <summary>
    ''' The indices follow the order in which RefreshListBox adds entries: 0 title, 1 subtitle, 2
    ''' column header, 3 row header, 4 content. The matching settings group is brought to the front
    ''' over the other four.
    ''' </summary>
    Private Sub lstTemplate_SelectedIndexChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) Handles lstTemplate.SelectedIndexChanged
        Try
            Select Case lstTemplate.SelectedIndex
                Case 0
                    grpTitleSetting.BringToFront()
                Case 1
                    grpSubTitleSet.BringToFront()
                Case 2
                    grpColHdr.BringToFront()
                Case 3
                    grpRowHdr.BringToFront()
                Case 4
                    grpContent.BringToFront()
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " SetNewTemplate "
    ''' <summary>
    ''' Default style for each of the five sections: Microsoft Sans Serif, size 8, style 0
    ''' (FontStyle.Regular), black foreground swatch and white background swatch.
    ''' </summary>
    Private Sub SetNewTemplate()
        Try
            Dim strFontName As String = "Microsoft Sans Serif"
            Dim sBGColor As String = "White"
            Dim sFColor As String = "Black"
            Dim iSize As Integer = 8
            Dim iStyle As Integer = 0

            txtColBGColor.BackColor = White
            txtColHdrFColor.BackColor = Black
            txtColHdrFont.Font = New Font(strFontName, iSize, CType(iStyle, FontStyle))

            txtContentBGClr.BackColor = White
            txtContentFClr.BackColor = Black
            txtContentFont.Font = New Font(strFontName, iSize, CType(iStyle, FontStyle))

            txtRowBGColor.BackColor = White
            txtRowHdrFColor.BackColor = Black
            txtRowHdrFont.Font = New Font(strFontName, iSize, CType(iStyle, FontStyle))

            txtTitleBGColor.BackColor = White
            txtTitleFColor.BackColor = Black
            txtTitleFont.Font = New Font(strFontName, iSize, CType(iStyle, FontStyle))

            txtSTitleBGColor.BackColor = White
            txtSTitleFColor.BackColor = Black
            txtSTitleFont.Font = New Font(strFontName, iSize, CType(iStyle, FontStyle))

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " InitiateStep2 "
    ''' <summary>
    ''' Checks the chart-type radio button that matches giChartType. Other chart types leave the
    ''' radios as they are. mbProcessedStep2 is set in every case.
    ''' </summary>
    Private Sub InitiateStep2()
        Select Case giChartType
            Case eChartType.Graph_Column
                rbColumn.Checked = True
            Case eChartType.Graph_Bar
                rbBar.Checked = True
            Case eChartType.Graph_Line
                rbLine.Checked = True
            Case eChartType.Graph_Pie
                rbPie.Checked = True
        End Select
        mbProcessedStep2 = True
    End Sub
#End Region

#Region " FillTemplateList "
    ''' <summary>
    ''' Rebuilds the template combo from the stock "Graph\Step2" folder and creates the folder if it
    ''' is missing. "NONE" is always entry 0. Each file in the folder is listed by its name without
    ''' extension, whatever its extension. An exception leaves the list partly filled.
    ''' </summary>
    Private Sub FillTemplateList()
        Dim sFldr As String
        Dim fInfo As System.IO.FileInfo

        Try
            sFldr = gsFldrStock & "Graph\Step2"

            If Not IO.Directory.Exists(sFldr) Then
                IO.Directory.CreateDirectory(sFldr)
            End If
            cmbTemplate.Items.Clear()

            cmbTemplate.Items.Add(GetLngStringValue(GetLanguageFile, "NONE"))
            Dim dirInfo As New IO.DirectoryInfo(sFldr)

            For Each fInfo In dirInfo.GetFiles()
                cmbTemplate.Items.Add(IO.Path.GetFileNameWithoutExtension(fInfo.Name))
            Next
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " RefreshListBox "

    ''' <summary>
    ''' Fills the settings list and group captions with localized text, in the index order that
    ''' lstTemplate_SelectedIndexChanged depends on.
    ''' </summary>
    Private Sub RefreshListBox()
        Dim oLang As XmlDocument = GetLanguageFile()

        Try
            lstTemplate.Items.Clear()
            lstTemplate.Items.Add(GetLngStringValue(oLang, "TITLESETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oLang, "SUBTITLESETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oLang, "COLUMNSETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oLang, "ROWSETTINGS"))
            lstTemplate.Items.Add(GetLngStringValue(oLang, "CONTENTSETTINGS"))

            grpColHdr.BringToFront()
            grpColHdr.Text = GetLngStringValue(oLang, "COLUMNSETTINGS")
            grpRowHdr.Text = GetLngStringValue(oLang, "ROWSETTINGS")
            grpContent.Text = GetLngStringValue(oLang, "CONTENTSETTINGS")
            grpTitleSetting.Text = GetLngStringValue(oLang, "TITLESETTINGS")
            grpSubTitleSet.Text = GetLngStringValue(oLang, "SUBTITLESETTINGS")

            ' The font text boxes show their section's name as sample text, so each picked font is
            ' previewed on that text.
            txtColHdrFont.Text = GetLngStringValue(oLang, "COLUMNS")
            txtRowHdrFont.Text = GetLngStringValue(oLang, "ROWS")
            txtContentFont.Text = GetLngStringValue(oLang, "CONTENT")
            txtTitleFont.Text = GetLngStringValue(oLang, "TITLE")
            txtSTitleFont.Text = GetLngStringValue(oLang, "SUBTITLE")

            ' The title and subtitle inputs and the row, column and content font boxes are reset
            ' to the application font.
            txtTitle.Font = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
            txtSubTitle.Font = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
            txtRowHdrFont.Font = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
            txtColHdrFont.Font = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
            txtContentFont.Font = New Font(gsAppFontName, giAppFontSize, FontStyle.Regular)
            ' Ends with the title group in front, to match entry 0 of the settings list.
            grpTitleSetting.BringToFront()
        Catch ex As Exception

        Finally
            oLang = Nothing
        End Try


    End Sub
#End Region

#Region " LoadTemplateFile "
    ''' <summary>
    ''' Applies a saved template. sFilename is the bare template name, and the folder and ".xml"
    ''' extension are added here. Returns True when all five sections are applied. Otherwise it
    ''' shows Invalid_file_format and returns False, and any sections read before the failure stay
    ''' applied.
    ''' </summary>
    Private Function LoadTemplateFile(ByVal sFilename As String) As Boolean

        Dim xmlDoc As New XmlDocument
        Try
            Dim sFontName As String
            Dim iStyle As Integer
            Dim iSize As Integer
            Dim sBGColor As String
            Dim sFControl As String
            ' With no resolver, the document load does not fetch external resources such as DTDs
            ' or entities.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(gsFldrStock & "graph\Step2\" & sFilename & ".xml")

            ' Each value comes from the first element with the tag name. A missing tag makes
            ' Item(0) Nothing, and reading it throws, which leads to the Catch block. Style and
            ' size text is converted to Integer implicitly, so non-numeric text also fails there.
            sFontName = xmlDoc.GetElementsByTagName("RowHeaderFontName").Item(0).InnerText
            iStyle = xmlDoc.GetElementsByTagName("RowHeaderFontStyle").Item(0).InnerText
            iSize = xmlDoc.GetElementsByTagName("RowHeaderFontSize").Item(0).InnerText
            sBGColor = xmlDoc.GetElementsByTagName("RowHeaderBGColor").Item(0).InnerText
            sFControl = xmlDoc.GetElementsByTagName("RowHeaderForeColor").Item(0).InnerText

            ' The style integer is cast to FontStyle flags. Example: "3" gives Bold (1) plus
            ' Italic (2).
            txtRowHdrFont.Font = New Font(sFontName, iSize, CType(iStyle, FontStyle))
            ' ColorTranslator.FromHtml accepts "#RRGGBB" or a colour name. Example: "#FF0000"
            ' gives red.
            txtRowBGColor.BackColor = ColorTranslator.FromHtml(sBGColor)
            txtRowHdrFColor.BackColor = ColorTranslator.FromHtml(sFControl)


            sFontName = xmlDoc.GetElementsByTagName("ColumnHeaderFontName").Item(0).InnerText
            iStyle = xmlDoc.GetElementsByTagName("ColumnHeaderFontStyle").Item(0).InnerText
            iSize = xmlDoc.GetElementsByTagName("ColumnHeaderFontSize").Item(0).InnerText
            sBGColor = xmlDoc.GetElementsByTagName("ColumnHeaderBGColor").Item(0).InnerText
            sFControl = xmlDoc.GetElementsByTagName("ColumnHeaderForeColor").Item(0).InnerText

            txtColHdrFont.Font = New Font(sFontName, iSize, CType(iStyle, FontStyle))
            txtColBGColor.BackColor = ColorTranslator.FromHtml(sBGColor)
            txtColHdrFColor.BackColor = ColorTranslator.FromHtml(sFControl)

            sFontName = xmlDoc.GetElementsByTagName("DataValueFontName").Item(0).InnerText
            iStyle = xmlDoc.GetElementsByTagName("DataValueFontStyle").Item(0).InnerText
            iSize = xmlDoc.GetElementsByTagName("DataValueFontSize").Item(0).InnerText
            sBGColor = xmlDoc.GetElementsByTagName("DataValueBGColor").Item(0).InnerText
            sFControl = xmlDoc.GetElementsByTagName("DataValueForeColor").Item(0).InnerText
            txtContentFont.Font = New Font(sFontName, iSize, CType(iStyle, FontStyle))
            txtContentBGClr.BackColor = ColorTranslator.FromHtml(sBGColor)
            txtContentFClr.BackColor = ColorTranslator.FromHtml(sFControl)

            ' The title and subtitle sections follow the same five-field pattern, using the
            ' "Title" and "STitle" tag prefixes.
            sFontName = xmlDoc.GetElementsByTagName("TitleFontName").Item(0).InnerText
            iStyle = xmlDoc.GetElementsByTagName("TitleFontStyle").Item(0).InnerText
            iSize = xmlDoc.GetElementsByTagName("TitleFontSize").Item(0).InnerText

            sBGColor = xmlDoc.GetElementsByTagName("TitleBGColor").Item(0).InnerText
            sFControl = xmlDoc.GetElementsByTagName("TitleForeColor").Item(0).InnerText

            txtTitleFont.Font = New Font(sFontName, iSize, CType(iStyle, FontStyle))
            txtTitleBGColor.BackColor = ColorTranslator.FromHtml(sBGColor)
            txtTitleFColor.BackColor = ColorTranslator.FromHtml(sFControl)


            sFontName = xmlDoc.GetElementsByTagName("STitleFontName").Item(0).InnerText
            iStyle = xmlDoc.GetElementsByTagName("STitleFontStyle").Item(0).InnerText
            iSize = xmlDoc.GetElementsByTagName("STitleFontSize").Item(0).InnerText

            sBGColor = xmlDoc.GetElementsByTagName("STitleBGColor").Item(0).InnerText
            sFControl = xmlDoc.GetElementsByTagName("STitleForeColor").Item(0).InnerText

            txtSTitleFont.Font = New Font(sFontName, iSize, CType(iStyle, FontStyle))
            txtSTitleBGColor.BackColor = ColorTranslator.FromHtml(sBGColor)
            txtSTitleFColor.BackColor = ColorTranslator.FromHtml(sFControl)

            Return True

        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, MsgBoxResult.OK)
            Return False
        End Try

    End Function

#End Region

End Class
