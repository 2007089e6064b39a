' Drives the layout step of a graph wizard, where three list views hold field keys in each item's
' Tag: available (lstAvl), rows (lstRows) and columns (lstColumns). FillContent seeds the lists
' from the table layout and data view columns, and the remove buttons, double-click, sort buttons,
' load and reset then move, reorder or replace those items. Save writes the three lists as
' comma-joined tag strings to XML, which FillFileContent reads back. isProcessingRequired compares
' the lists with the stored msAvl, msAvlRows and msAvlCols strings and sets mbRegenrateGraph when
' any differ.
#Region "Imports"

Imports System.Xml
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

#End Region

Partial Public Class frmGraphWizard
    Inherits RTLForm

#Region "Methods: Private"

#Region "Check Axes Content"
    ''' <summary>
    ''' Joins the tags of the given list with commas only to see if the result is empty, so it
    ''' returns True when at least one item has a non-empty tag; otherwise it shows the Select_Rows
    ''' message and returns False.
    ''' </summary>
    Private Function CheckAxisContent(ByVal lstRows As ListView) As Boolean
        Dim lstSelItem As ListViewItem
        Dim sSelItemAxis As String = ""

        For Each lstSelItem In lstRows.Items
            If sSelItemAxis.Length > 0 Then
                sSelItemAxis = sSelItemAxis & ","
            End If
            sSelItemAxis = sSelItemAxis & lstSelItem.Tag
        Next
        If sSelItemAxis.Length > 0 Then
            Return True
        Else
            [Global].ShowMsg([Global].MessageStrings.Select_Rows, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the comma-joined tag string of each list and, where it differs from the stored
    ''' string, stores the new one and sets mbRegenrateGraph; the flag is only ever set here, never
    ''' cleared. The comparison depends on order, so moving rows "A,B" to "B,A" counts as a change.
    ''' </summary>
    Private Sub isProcessingRequired()
        Dim li As ListViewItem
        Dim licol As ListViewItem
        Dim lirow As ListViewItem
        Dim sSelAVL As String = ""
        Dim sSelAVLCol As String = ""
        Dim sSelAVLRow As String = ""

        For Each li In lstAvl.Items
            If sSelAVL.Length > 0 Then
                sSelAVL = sSelAVL & ","
            End If
            sSelAVL = sSelAVL & li.Tag
        Next
        If sSelAVL <> msAvl Then
            msAvl = sSelAVL
            mbRegenrateGraph = True
        End If

        For Each licol In lstColumns.Items
            If sSelAVLCol.Length > 0 Then
                sSelAVLCol = sSelAVLCol & ","
            End If
            sSelAVLCol = sSelAVLCol & licol.Tag
        Next
        If sSelAVLCol <> msAvlCols Then
            msAvlCols = sSelAVLCol
            mbRegenrateGraph = True
        End If

        For Each lirow In lstRows.Items
            If sSelAVLRow.Length > 0 Then
                sSelAVLRow = sSelAVLRow & ","
            End If
            sSelAVLRow = sSelAVLRow & lirow.Tag
        Next
        If sSelAVLRow <> msAvlRows Then
            msAvlRows = sSelAVLRow
            mbRegenrateGraph = True
        End If
    End Sub

    ''' <summary>
    ''' Shows an XML open dialog rooted at the stock folder under the application path and loads the
    ''' chosen layout into the three lists.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim oFileDialog As New OpenFileDialog()
        oFileDialog.CheckFileExists = True
        oFileDialog.InitialDirectory = [Global].gsAppPath & "\stock"
        oFileDialog.Filter = "XML Files (*.xml)|*.xml"
        oFileDialog.ShowDialog()
        ' The dialog result is not checked; a cancelled fresh dialog leaves FileName empty, so
        ' nothing is loaded.
        If oFileDialog.FileName.Length > 0 Then
            FillFileContent(oFileDialog.FileName)
        End If
        oFileDialog = Nothing
    End Sub

    ''' <summary>
    ''' Writes the current available, row and column tags to the chosen file in the same element
    ''' layout that FillFileContent reads.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim oFileDialog As New SaveFileDialog()
        oFileDialog.Filter = "XML Files (*.xml)|*.xml"
        oFileDialog.InitialDirectory = [Global].gsAppPath & "\Stock"
        oFileDialog.ShowDialog()
        Dim strName As String = oFileDialog.FileName
        If (strName.Length > 0) Then
            Dim myXmlDoc As XmlDocument = [Global].GetXMLDoc
            Dim lstSelItem As ListViewItem
            Dim strSelAxis As String = ""
            Dim sAxisL As String = ""
            Dim sAxisS As String = ""
            'Prepare node for Row and column
            For Each lstSelItem In lstAvl.Items
                If strSelAxis.Length > 0 Then
                    strSelAxis = strSelAxis & ","
                End If
                strSelAxis = strSelAxis & lstSelItem.Tag
            Next
            For Each lstSelItem In lstRows.Items
                If sAxisL.Length > 0 Then
                    sAxisL = sAxisL & ","
                End If
                sAxisL = sAxisL & lstSelItem.Tag
            Next
            For Each lstSelItem In lstColumns.Items
                If sAxisS.Length > 0 Then
                    sAxisS = sAxisS & ","
                End If
                sAxisS = sAxisS & lstSelItem.Tag
            Next
            'Save in xml format
            Dim xtw As New XmlTextWriter(strName, Nothing)
            xtw.Formatting = Formatting.Indented
            ' Produces Root with Available, Rows and Columns children, each holding a comma-joined
            ' tag list such as "AreaName,Indicator"; an empty list writes an empty element.
            xtw.WriteStartElement("Root")
            xtw.WriteStartElement("Available")
            xtw.WriteString(strSelAxis)
            xtw.WriteEndElement()
            xtw.WriteStartElement("Rows")
            xtw.WriteString(sAxisL)
            xtw.WriteEndElement()
            xtw.WriteStartElement("Columns")
            xtw.WriteString(sAxisS)
            xtw.WriteEndElement()
            xtw.WriteEndElement()
            xtw.Close()
            xtw = Nothing

        End If
        oFileDialog = Nothing
    End Sub
    ''' <summary>
    ''' Clears all four lists, rebuilds their headers at the current panel widths, then refills from
    ''' the table; FillContent also resets the three stored tag strings.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        lstAvl.Items.Clear()
        lstRows.Items.Clear()
        lstColumns.Items.Clear()
        lstPreview.Items.Clear()
        FormatListView()
        FillContent()
    End Sub

#Region "Event Handlers: lists_ColumnClick"
    ''' <summary>
    ''' Has no Handles clause here, so it runs only where it is attached elsewhere; it casts sender
    ''' to ListView and passes the clicked column index to ApplyColumnSort.
    ''' </summary>
    Private Sub lists_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        [Global].ApplyColumnSort(CType(sender, ListView), CType(e, System.Windows.Forms.ColumnClickEventArgs).Column)
    End Sub
#End Region

#Region "Event Handlers: lst_DoubleClick"
    ''' <summary>
    ''' Double-clicking the rows or columns list sends the first selected item back to lstAvl. If
    ''' that item's tag is "indicator" or "source", every item in the same list with an MD_IND_ or
    ''' MD_SRC_ tag goes with it. For "areaname" or "areaid", MD_AREA_ items move only when no other
    ''' area key is left in the list. Errors in this grouping step are shown, and the selected item
    ''' is still moved afterwards.
    ''' </summary>
    Private Sub lst_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColumns.DoubleClick, lstRows.DoubleClick

        Dim lstSelectedList As ListView = CType(sender, ListView)

        If lstSelectedList.SelectedItems.Count > 0 Then

            Try
                Dim lstAvlList As ListView.ListViewItemCollection
                Dim lstItemList As ListViewItem
                Dim bIsIndicator As Boolean = False
                Dim bIsArea As Boolean = False
                Dim bIsSource As Boolean = False

                Dim sPresentArea As String = ""

                'Check for indicator
                If lstSelectedList.SelectedItems.Item(0).Tag.ToString().ToLower = "indicator" Then
                    bIsIndicator = True
                End If

                'Check for source
                If lstSelectedList.SelectedItems.Item(0).Tag.ToString().ToLower = "source" Then
                    bIsSource = True
                End If

                'Check for area
                If lstSelectedList.SelectedItems.Item(0).Tag.ToString().ToLower = "areaname" Or lstSelectedList.SelectedItems.Item(0).Tag.ToString().ToLower = "areaid" Then
                    bIsArea = True
                    ' Wraps the tag in commas so the later Contains check matches the selected
                    ' area key. ",areaname," contains "areaname" but not "areaid".
                    sPresentArea = sPresentArea & "," & lstSelectedList.SelectedItems.Item(0).Tag.ToString().ToLower & ","
                End If

                'Code to change indicator, source and area at a position
                If bIsIndicator Then
                    lstAvlList = CType(sender, RTLListView).Items
                    For Each lstItemList In lstAvlList
                        If Not lstItemList.Tag Is Nothing Then
                            If lstItemList.Tag.ToString.ToUpper.StartsWith("MD_IND_") Then
                                lstAvl.Items.Add(lstItemList.Text).Tag = lstItemList.Tag
                                CType(sender, RTLListView).Items.Remove(lstItemList)
                            End If
                        End If
                    Next
                End If

                If bIsSource Then
                    lstAvlList = CType(sender, RTLListView).Items
                    For Each lstItemList In lstAvlList
                        If Not lstItemList.Tag Is Nothing Then
                            If lstItemList.Tag.ToString.ToUpper.StartsWith("MD_SRC_") Then
                                lstAvl.Items.Add(lstItemList.Text).Tag = lstItemList.Tag
                                CType(sender, RTLListView).Items.Remove(lstItemList)
                            End If
                        End If
                    Next
                End If

                If bIsArea Then
                    Dim bNewUnit As Boolean = True
                    lstAvlList = CType(sender, RTLListView).Items
                    For Each lstItemList In lstAvlList
                        ' bNewUnit turns False when the list holds an area key other than the
                        ' selected one. For example, when areaname is double-clicked while areaid
                        ' is also there, the MD_AREA_ items stay because an area field is still on
                        ' this axis.
                        If (lstItemList.Tag.ToString.ToLower = "areaname") Or (lstItemList.Tag.ToString.ToLower = "areaid") Then
                            If Not (sPresentArea.Contains((lstItemList.Tag.ToString.ToLower))) Then
                                bNewUnit = False
                            End If
                        End If
                    Next

                    If bNewUnit Then
                        For Each lstItemList In lstAvlList
                            If Not lstItemList.Tag Is Nothing Then
                                If lstItemList.Tag.ToString.ToUpper.StartsWith("MD_AREA_") Then
                                    lstAvl.Items.Add(lstItemList.Text).Tag = lstItemList.Tag
                                    CType(sender, RTLListView).Items.Remove(lstItemList)
                                End If
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
                [Global].ShowErrorMessage(ex)
            End Try

            'Move the selected items for seleceted list to available indicator or area list
            lstAvl.Items.Add(lstSelectedList.SelectedItems.Item(0).Text).Tag = lstSelectedList.SelectedItems.Item(0).Tag

            'Remove the items from the listview
            lstSelectedList.SelectedItems.Item(0).Remove()

        End If

        lstSelectedList = Nothing

    End Sub
#End Region

#End Region

#Region "events and supporting functions"

#Region "Events Handlers For Rows"
    ''' <summary>
    ''' Moves each selected row to lstAvl, keeping its text and tag.
    ''' </summary>
    Private Sub btnRowRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowRemove.Click
        Dim item As ListViewItem
        For Each item In lstRows.SelectedItems
            lstAvl.Items.Add(item.Text).Tag = item.Tag
            lstRows.Items.Remove(item)
        Next


    End Sub
    Private Sub btnRowRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowRemoveAll.Click
        Dim item As ListViewItem

        ' Iterates a copy of the items so removing from lstRows does not disturb the loop.
        For Each item In New ArrayList(lstRows.Items)
            lstAvl.Items.Add(item.Text).Tag = item.Tag
            lstRows.Items.Remove(item)
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected rows one place up; see SortUp.
    ''' </summary>
    Private Sub btnRowSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowSortUp.Click
        SortUp(lstRows)
    End Sub
    Private Sub btnRowSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowSortDown.Click
        SortDown(lstRows)
    End Sub
#End Region

#Region "Event Handlers For COlumns"
    ''' <summary>
    ''' Moves each selected column to lstAvl, keeping its text and tag.
    ''' </summary>
    Private Sub btnColRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColRemove.Click
        Dim item As ListViewItem
        For Each item In lstColumns.SelectedItems
            lstAvl.Items.Add(item.Text).Tag = item.Tag
            lstColumns.Items.Remove(item)
        Next
    End Sub
    Private Sub btnColRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColRemoveAll.Click
        Dim item As ListViewItem
        ' Iterates a copy so removals from lstColumns do not affect the enumeration.
        For Each item In New ArrayList(lstColumns.Items)
            lstAvl.Items.Add(item.Text).Tag = item.Tag
            lstColumns.Items.Remove(item)
        Next
    End Sub
    ''' <summary>
    ''' Handles the sort-up button for the columns list; see SortUp.
    ''' </summary>
    Private Sub btnColSortUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btncolsortup.Click
        SortUp(lstColumns)
    End Sub
    Private Sub btnColSortDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColSortDown.Click
        SortDown(lstColumns)
    End Sub
#End Region

#Region "Resize Panels"
    ''' <summary>
    ''' Empty handler: column widths are set only in FormatListView, so resizing these panels does
    ''' not refit the list columns.
    ''' </summary>
    Private Sub pnlAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAvl.Resize, pnlCol.Resize, pnlRows.Resize, pnlPreview.Resize
    End Sub
#End Region

#Region "Splitter Paint"
    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltTopBottom.Paint, spltAvlCol.Paint, spltRowPreview.Paint, spltBottom.Paint, spltTemplateLst.Paint
        ' Paints the bar gradient on every splitter listed in Handles.
        [Global].SetControlGradientEffect(sender, [Global].GRAD_EffectFor.BARS, e)
    End Sub

#End Region

#Region "Common Functions"

    Private Sub pnlS1AvlCol_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlS1AvlCol.Paint
        ' Paints the background gradient on the panel; no paint event args are passed on.
        [Global].SetControlGradientEffect(sender, [Global].GRAD_EffectFor.BACKGROUND, Nothing)
    End Sub

    ''' <summary>
    ''' Seeds all three lists from the current table layout and the data view columns, and marks
    ''' step one as processed. Callers clear the lists first, because items are only ever added
    ''' here.
    ''' </summary>
    Private Sub FillContent()
        Dim langDoc As XmlDocument = [Global].GetLanguageFile()

        ' Loads the data view on first use, because its column list (gsDataViewCols) is read
        ' below.
        If [Global].goDataView Is Nothing Then GetData()

        moTable = New tables()

        msAvl = ""
        msAvlRows = ""
        msAvlCols = ""
        ' Starts from empty strings and the title, subtitle and denominator flag; the code below
        ' relies on this call to fill the three axis strings.
        moTable.GetAvlRowsCols(msAvl, msAvlRows, msAvlCols, txtTitle.Text, txtSubTitle.Text, mbIncludeDenominator)

        Dim iCnt As Integer
        Dim iCnt1 As Integer


        ' When both AreaID and AreaName are on one axis, AreaID is moved to available so that only
        ' AreaName stays. Rows are checked first, then columns. For example, rows
        ' "AreaID,AreaName,Indicator" become "AreaName,Indicator", and ",AreaID" is appended to
        ' msAvl. IndexOf matches substrings, not whole keys.
        If msAvlRows.IndexOf("AreaID") > -1 AndAlso msAvlRows.IndexOf("AreaName") > -1 Then
            If msAvl.Length > 0 Then
                msAvl = msAvl & ","
            End If
            msAvl = msAvl & "AreaID"
            Dim arrAxisAvl() As String
            arrAxisAvl = Split(msAvlRows, ",")
            ' Blanks the AreaID entry and rebuilds the string, skipping entries that compare equal
            ' to Nothing (empty strings included).
            arrAxisAvl(Array.IndexOf(arrAxisAvl, "AreaID")) = Nothing
            msAvlRows = ""
            For iCnt1 = 0 To arrAxisAvl.Length - 1
                If arrAxisAvl(iCnt1) <> Nothing Then
                    If msAvlRows.Length > 0 Then
                        msAvlRows = msAvlRows & ","
                    End If
                    msAvlRows = msAvlRows & arrAxisAvl(iCnt1)
                End If
            Next
        ElseIf msAvlCols.IndexOf("AreaID") > -1 AndAlso msAvlCols.IndexOf("AreaName") > -1 Then
            If msAvl.Length > 0 Then
                msAvl = msAvl & ","
            End If
            msAvl = msAvl & "AreaID"
            Dim arrAxisAvl() As String
            arrAxisAvl = Split(msAvlCols, ",")
            arrAxisAvl(Array.IndexOf(arrAxisAvl, "AreaID")) = Nothing
            msAvlCols = ""
            For iCnt1 = 0 To arrAxisAvl.Length - 1
                If arrAxisAvl(iCnt1) <> Nothing Then
                    If msAvlCols.Length > 0 Then
                        msAvlCols = msAvlCols & ","
                    End If
                    msAvlCols = msAvlCols & arrAxisAvl(iCnt1)
                End If
            Next
        End If

        ' Adds every data view column with an MD_ or CLS_ prefix to the available keys.
        For Each sCol As String In [Global].gsDataViewCols.Split(CChar(","))
            '' match the tables in the dataview 
            If sCol.StartsWith("MD_") Or sCol.StartsWith("CLS_") Then
                If msAvl.Length > 0 Then
                    msAvl = msAvl & ","
                End If

                msAvl = msAvl & sCol
            End If
        Next

        If msAvl <> "" Then
            Dim objAVL() As String = Split(msAvl, ",")
            For iCnt = 0 To objAVL.Length - 1
                ' Picks the caption source by prefix: MD_ keys use goMDCaption, CLS_ keys use
                ' goICCaption, and all others use the language file entry for the upper-cased key.
                ' The Tag always keeps the original key.
                If objAVL(iCnt).ToUpper.StartsWith("MD_") Then
                    lstAvl.Items.Add([Global].goMDCaption(objAVL(iCnt))).Tag = objAVL(iCnt)
                Else
                    If objAVL(iCnt).ToUpper.StartsWith("CLS_") Then
                        lstAvl.Items.Add([Global].goICCaption(objAVL(iCnt))).Tag = objAVL(iCnt)
                    Else
                        lstAvl.Items.Add([Global].GetLngStringValue(langDoc, objAVL(iCnt).ToUpper())).Tag = objAVL(iCnt)
                    End If
                End If
            Next
        End If


        ' Row and column captions always come from the language file, whatever the key's prefix.
        If msAvlRows <> "" Then
            Dim objAVLRows() As String = Split(msAvlRows, ",")
            For iCnt1 = 0 To objAVLRows.Length - 1
                lstRows.Items.Add([Global].GetLngStringValue(langDoc, objAVLRows(iCnt1).ToUpper())).Tag = objAVLRows(iCnt1)
            Next
        End If

        If msAvlCols <> "" Then
            Dim objAVLColumns() As String = Split(msAvlCols, ",")
            For iCnt1 = 0 To objAVLColumns.Length - 1
                lstColumns.Items.Add([Global].GetLngStringValue(langDoc, objAVLColumns(iCnt1).ToUpper())).Tag = objAVLColumns(iCnt1)
            Next
        End If

        ' Marks step one as done after all three lists are filled.
        mbProcessedStep1 = True

        langDoc = Nothing

    End Sub
    
    ''' <summary>
    ''' Replaces the three lists with the layout stored in an XML file written by btnSave_Click,
    ''' using the first Available, Rows and Columns element. If the file cannot be read or an
    ''' element is missing, Item(0) is Nothing and the access throws; the error message is then
    ''' shown and the lists are left unchanged. The stored msAvl, msAvlRows and msAvlCols are not
    ''' touched, so isProcessingRequired sees the loaded layout as a change.
    ''' </summary>
    Private Sub FillFileContent(ByVal sFileName As String)
        Dim strAvl As String = ""
        Dim strRows As String = ""
        Dim strColumns As String = ""
        Dim langDoc As XmlDocument = [Global].GetLanguageFile()

        Try
            Dim xmlDoc As New XmlDocument
            ' With no resolver, external resources referenced by the file are not fetched during
            ' Load.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sFileName)
            strAvl = xmlDoc.GetElementsByTagName("Available").Item(0).InnerText
            strRows = xmlDoc.GetElementsByTagName("Rows").Item(0).InnerText
            strColumns = xmlDoc.GetElementsByTagName("Columns").Item(0).InnerText
            xmlDoc = Nothing
        Catch ex As Exception
            [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try

        ' Clears the lists only after all three values were read, so a bad file never leaves them
        ' half-emptied.
        lstAvl.Items.Clear()
        lstRows.Items.Clear()
        lstColumns.Items.Clear()

        Dim iCnt As Integer
        Dim objAVL() As String = Nothing

        If strAvl <> "" Then
            objAVL = Split(strAvl, ",")
            For iCnt = 0 To objAVL.Length - 1
                ' Every caption here comes from the language file, even for MD_ and CLS_ keys that
                ' FillContent looks up in goMDCaption or goICCaption, so such items can show
                ' different text after loading.
                lstAvl.Items.Add([Global].GetLngStringValue(langDoc, objAVL(iCnt).ToUpper())).Tag = objAVL(iCnt)
            Next
        End If

        If strRows <> "" Then
            objAVL = Split(strRows, ",")
            For iCnt = 0 To objAVL.Length - 1
                lstRows.Items.Add([Global].GetLngStringValue(langDoc, objAVL(iCnt).ToUpper())).Tag = objAVL(iCnt)
            Next
        End If
        If strColumns <> "" Then
            objAVL = Split(strColumns, ",")
            For iCnt = 0 To objAVL.Length - 1
                lstColumns.Items.Add([Global].GetLngStringValue(langDoc, objAVL(iCnt).ToUpper())).Tag = objAVL(iCnt)
            Next
        End If

        strAvl = Nothing
        strColumns = Nothing
        strRows = Nothing

        objAVL = Nothing
    End Sub


    ''' <summary>
    ''' Rebuilds the header columns of all four lists, sizing them as fractions of their panel's
    ''' width at call time. For example, a 400-pixel pnlAvl gives Available 200, Rows 96 and Columns
    ''' 96 pixels.
    ''' </summary>
    Private Sub FormatListView()

        Dim langDoc As XmlDocument = [Global].GetLanguageFile()

        lstAvl.Columns.Clear()
        lstAvl.Columns.Add([Global].GetLngStringValue(langDoc, "AVAILABLE"), CInt(pnlAvl.Width * 0.5), HorizontalAlignment.Left)
        lstAvl.Columns.Add([Global].GetLngStringValue(langDoc, "ROWS"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)
        lstAvl.Columns.Add([Global].GetLngStringValue(langDoc, "COLUMNS"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)

        lstRows.Columns.Clear()
        lstRows.Columns.Add([Global].GetLngStringValue(langDoc, "ROWS"), CInt(pnlRows.Width * 0.98), HorizontalAlignment.Left)

        lstColumns.Columns.Clear()
        lstColumns.Columns.Add([Global].GetLngStringValue(langDoc, "COLUMNS"), CInt(pnlCol.Width * 0.98), HorizontalAlignment.Left)


        lstPreview.Columns.Clear()
        lstPreview.Columns.Add([Global].GetLngStringValue(langDoc, "PREVIEW"), CInt(pnlPreview.Width * 0.98), HorizontalAlignment.Left)


        langDoc = Nothing
    End Sub

    ''' <summary>
    ''' Moves each selected item one place up by inserting a selected clone above it and removing
    ''' the original. For example, in A,B,C with C selected (index 2), the clone goes to index 1,
    ''' giving A,C',B,C, and RemoveAt(3) leaves A,C,B. An item already at the top stays put.
    ''' </summary>
    Private Sub SortUp(ByVal lst As ListView)
        Dim l As ListViewItem
        Dim iPos As Integer
        For Each l In lst.SelectedItems
            iPos = lst.Items.IndexOf(l)
            If iPos > 0 Then
                lst.Items.Insert(iPos - 1, CType(lst.Items(iPos).Clone(), ListViewItem)).Selected = True
                ' The original shifted to iPos + 1 when the clone was inserted above it.
                lst.Items.RemoveAt(iPos + 1)
            End If
        Next
        iPos = Nothing
    End Sub
    ''' <summary>
    ''' Moves each selected item one place down with the same clone-and-remove swap, working from
    ''' the last selected item to the first so that a lower item moves before the one above it. For
    ''' example, in A,B,C with A selected, inserting at 2 gives A,B,A',C, and RemoveAt(0) leaves
    ''' B,A',C. The last item never moves.
    ''' </summary>
    Private Sub SortDown(ByVal lst As ListView)
        Dim l As ListViewItem
        Dim iPos As Integer
        ' Snapshots the selection first, because the list is changed inside the loop; an empty
        ' selection gives a zero-length array and nothing happens.
        Dim arrSel(lst.SelectedItems.Count - 1) As ListViewItem
        lst.SelectedItems.CopyTo(arrSel, 0)
        For iSel As Integer = arrSel.Length - 1 To 0 Step -1
            l = arrSel(iSel)
            iPos = lst.Items.IndexOf(l)
            If iPos < lst.Items.Count - 1 Then
                ' Inserts at iPos + 2 because the clone must land after the item that currently
                ' follows the original.
                lst.Items.Insert(iPos + 2, CType(lst.Items(iPos).Clone(), ListViewItem)).Selected = True
                lst.Items.RemoveAt(iPos)
            End If
        Next

        iPos = Nothing
    End Sub

#End Region

#End Region

End Class
