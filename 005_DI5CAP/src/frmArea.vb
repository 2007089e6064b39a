' Lets the user pick a report area from a list filtered by area level, and keeps that choice in
' step with report.capreport. FillList loads the available list from DataHelper.GetAreaAutoSelect
' for the level shown in CmbLevel. Adding through the button, double-click, Enter or drag-and-drop
' goes through AddToList, which replaces the content of lstSel and appends the NId to
' DataHelper.UserSelection.Areas. When the form is activated for a newly chosen file, it rebuilds
' the combo, lists and captions and keeps a snapshot of the current area names. The Next, Previous
' and form-selection handlers save the comma-joined NIds from lstSel, rebuild UserSelection.Areas,
' and set gbDataChanged when the area names differ from that snapshot.
Option Explicit On 
Imports System.Windows.Forms
Imports DI5_CAP.AppGeneral

Public Class frmArea
    ''' <summary>
    ''' File path the lists were last built for; while it differs from gsLastSelectedFile,
    ''' activation rebuilds everything and FillList treats the load as a new file.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Area names read from report.capreport right after the last rebuild; navigation compares
    ''' against this to decide whether to set gbDataChanged.
    ''' </summary>
    Private msTempAreas As String = String.Empty
    ''' <summary>
    ''' Tracks whether the two arrow images are currently turned 180 degrees, so
    ''' ApplyLanguageSettings flips them only when the RTL state changes.
    ''' </summary>
    Private mbImagesRotated As Boolean = False
    Private mttToolTips As New ToolTip

    ''' <summary>
    ''' Runs on every activation, but rebuilds only when a different file has been chosen since the
    ''' last rebuild; otherwise both lists keep their current content.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()

        ucDI5NavigationBar.diprop_SelectedItem() = Name

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        If Not (gsLastSelectedFile = msLastFilePath) Then
            ApplyUserPreferences()

            'fill Combobox and display the data
            fillCmbLevel()
            ' Setting the default level in fillCmbLevel can already run FillList; this call runs
            ' while msLastFilePath still holds the old path, which is what lets FillList restore a
            ' saved report's selections.
            FillList()

            ' Must follow FillList, because SetlistCaption renames columns 0 to 2, which exist
            ' only once FillList has created them.
            ApplyLanguageSettings()

            ' Updated only after FillList, so that its new-file checks still see the old path.
            msLastFilePath = gsLastSelectedFile

            ' Snapshot taken after any saved selections are restored, so only later user changes
            ' count as changed data.
            msTempAreas = report.capreport.getSelectedAreaNames
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        ' The GoTo button stays disabled on this form; moving is done through Next, Previous or
        ' the form combo.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False
        LoadToolbar(ucDI5ToolBar, False)
    End Sub


#Region "Navigationbar events"
    ''' <summary>
    ''' Refuses to advance with an empty selected list; otherwise it saves the selection and opens
    ''' the form after this one in gsFormsArray.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If lstSel.Items.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_AREA, , , True)
            ' Puts the navigation combo back on this form, since the move was refused.
            ucDI5NavigationBar.diprop_SelectedItem() = Name
            Exit Sub
        End If

        ' SaveSelectedAreas gets the NIds in getSelectedNids order, and UserSelection.Areas is
        ' then rebuilt from lstSel so both reflect the same list.
        report.capreport.SaveSelectedAreas(getSelectedNids)
        UpdateUserSelectionsForArea()
        '5627 if min 1 data changed
        If Not (msTempAreas = report.capreport.getSelectedAreaNames) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ' Cancel clears the application objects without saving the area selection.
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        report.capreport.SaveSelectedAreas(getSelectedNids)
        UpdateUserSelectionsForArea()
        '5627 if min 1 data changed
        If Not (msTempAreas = report.capreport.getSelectedAreaNames) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Saves first and only then validates, so the selection is stored even when the move is
    ''' refused.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If Not (sFormName = Name) Then

            report.capreport.SaveSelectedAreas(getSelectedNids)
            UpdateUserSelectionsForArea()
            '5627 if min 1 data changed
            If Not (msTempAreas = report.capreport.getSelectedAreaNames) Then
                gbDataChanged = True
            End If

            ' checkFormToDisplay can redirect to another form, including this one; only a redirect
            ' back here with nothing selected is refused.
            sFormName = checkFormToDisplay(sFormName)

            If (sFormName = Name) And lstSel.Items.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_AREA, , , True)
                ucDI5NavigationBar.diprop_SelectedItem() = Name
                Exit Sub
            End If

            FindAndDisplayThisAppForm(sFormName)
        End If
    End Sub

#End Region

    ''' <summary>
    '''  Public Sub ApplyUserPreferences
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplyUserPreferences()
        ' Rebuilds the navigation combo and marks this form in it; the available count label
        ' starts blank until ShowCount fills it.
        MakeNavigationCombo(Me.ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Name
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
    End Sub

    ''' <summary>
    ''' Private Sub ApplyLanguageSettings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyLanguageSettings()
        Dim iRotateValue As Integer
        Dim xmlDoc As System.Xml.XmlDocument

        ' Language strings come from the XML file returned by GetLanguageFile; its PAGEDIRECTION
        ' value decides right-to-left layout through gbRTL.
        xmlDoc = GetLanguageFile("")
        'get the rotate value from the xml file
        gbRTL = (GetLngStringValue(xmlDoc, "PAGEDIRECTION").ToLower = "rtl")
        iRotateValue = Math.Abs(CInt(gbRTL))

        ' Mirrors panels, lists and the navigation bar to match gbRTL.
        pnlSelectList.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL() = gbRTL

        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL

        ' Rotation is toggled, not set: with gbRTL True and mbImagesRotated False the images turn
        ' once and the flag becomes True, so a later activation with RTL still on leaves them
        ' alone.
        If gbRTL <> mbImagesRotated Then
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbImagesRotated = gbRTL
        End If

        'tool tips.
        With mttToolTips
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
        End With

        ' Navigation button captions come from the same language file before SetNavigationBarText
        ' applies the rest.
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlDoc, "FINISH")
        SetNavigationBarText(xmlDoc, ucDI5NavigationBar)

        SetlistCaption()
        xmlDoc = Nothing
    End Sub
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick
        ' Sorting is delegated to ApplyColumnSort on the clicked column of whichever list raised
        ' the event.
        AppGeneral.ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Public Sub Add_Highlighted
    ''' Adding selected items to the list.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        ' Copies the highlighted available item into lstSel; the Enter key handler also calls this
        ' with Nothing arguments.
        Dim strID, strAreaName, strAreaId, GID As String
        Dim bAreaGlobal As Boolean
        Dim iAreaLevel As Integer
        'initialize user selection
        report.capreport.DataHelper.UserSelection.Areas = ""


        ' lstAvl is single-select after FillList, so the loop normally sees one item, and lstSel
        ' is cleared each pass so it ends holding the last one.
        For Each liItem As ListViewItem In lstAvl.SelectedItems
            lstSel.SuspendLayout()
            lstSel.Items.Clear()

            strID = liItem.Tag.ToString
            strAreaName = liItem.SubItems(0).Text
            ' The global flag is read back from the item colour that FillList or AddToList gave
            ' it.
            bAreaGlobal = IIf(liItem.ForeColor.Equals(goGlobalColor), True, False)
            strAreaId = liItem.SubItems(1).Text
            ' The level text is converted to Integer implicitly; a non-numeric level would throw
            ' here.
            iAreaLevel = liItem.SubItems(2).Text
            GID = liItem.Name
            ' UserSelection.Areas was just emptied, so AddToList's duplicate check cannot reject
            ' the item, and the NId becomes the whole selection string.
            AddToList(True, strID, strAreaName, bAreaGlobal, strAreaId, iAreaLevel, True, False, GID)
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    Private Sub lstSel_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSel.ColumnClick
        AppGeneral.ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Public Sub mnuClearHighlighted_Click
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        ' Removes the highlighted selected items, then refreshes counts and flags the selection as
        ' changed.
        RemoveFromSelected(True)
        ShowCount()
        gbde_Selectionchange = True
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'resize the listboxes
        pnlAvl.Width = (Me.Width / 2) - 3
    End Sub

    ''' <summary>
    ''' Private Sub CmbLevel_SelectedIndexChanged
    ''' On changed, refill the list.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CmbLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLevel.SelectedIndexChanged
        ' Reloads the available list for the newly chosen level; FillList also empties lstSel each
        ' time.
        FillList()
    End Sub

    ''' <summary>
    ''' Private Sub SelClearHighlighted
    ''' call the clear button function
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelClearHighlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click
        ' The remove button also raises mnuClearHighlighted_Click; whichever runs second finds no
        ' highlighted items left and only rebuilds UserSelection.Areas and the counts.
        RemoveFromSelected(True)
    End Sub

    ''' <summary>
    ''' Private Function getSelectedNids
    ''' Return a string containing the nid of the selected listitems.  
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSelectedNids() As String
        ' Returns the selected NIds joined by commas, or an empty string when lstSel is empty.
        Dim sID As String = String.Empty
        If IsNothing(lstSel.Items) = False Then
            ' Turning on ascending sort reorders lstSel by item text first, so the NIds come out
            ' in area-name order.
            lstSel.Sorting = SortOrder.Ascending
            If lstSel.Items.Count > 0 Then
                For Each liItem As ListViewItem In lstSel.Items
                    sID += liItem.Tag.ToString & ","
                Next
                ' Strips the last separator: tags 12 and 7 build "12,7," and become "12,7".
                sID = sID.TrimEnd(",")
            End If
        End If
        Return sID

    End Function

    ''' <summary>
    ''' Public Sub ShowCount
    ''' show the count on the label
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowCount()
        ' A zero count is shown as an empty string rather than 0 on both labels.
        If lstAvl.Items.Count > 0 Then
            SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count)
        Else
            SetLabelPanel(lblPanSel, "SELECTED", "")
        End If

    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim strID, strAreaName, strAreaId, GID As String
        Dim bAreaGlobal As Boolean
        Dim iAreaLevel As Integer

        ' Only a drag carrying a ListView selection, as started by lstAvl_ItemDrag, is accepted;
        ' any other payload is ignored.
        Dim oDraggedItems As ListView.SelectedListViewItemCollection = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oDraggedItems Is Nothing Then
            Exit Sub
        End If
        ' Emptied so each dropped item passes AddToList's duplicate check and the selection string
        ' is rebuilt from the drop.
        report.capreport.DataHelper.UserSelection.Areas = ""

        For Each liItem As ListViewItem In oDraggedItems
            strID = liItem.Tag.ToString
            strAreaName = liItem.SubItems(0).Text
            bAreaGlobal = IIf(liItem.ForeColor.Equals(goGlobalColor), True, False)
            strAreaId = liItem.SubItems(1).Text
            iAreaLevel = liItem.SubItems(2).Text
            GID = liItem.Name
            AddToList(True, strID, strAreaName, bAreaGlobal, strAreaId, iAreaLevel, True, False, GID)
        Next
        ShowCount()
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        ' Text data gets Copy when KeyState is 1 (left button only) and Move otherwise; the list
        ' selection dragged from lstAvl is not text, so it gets All.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub
    ''' <summary>
    ''' listview_KeyUp
    ''' Key up event on  listview.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        ' Shared by both lists; the sender's name tells which one was used.
        Dim lvw As ListView
        Dim ictr As Integer

        Select Case e.KeyCode
            Case Keys.Enter
                'enter key to select listview item
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If

            Case Keys.Delete
                'delete key to delete highlighted listview  row
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)

                End If

            Case Keys.A
                'ctrl + a to select all listview items  
                If Not e.Control Then
                    Exit Sub
                End If
                lvw = CType(sender, ListView)
                For ictr = 0 To lvw.Items.Count - 1
                    lvw.Items(ictr).Selected = True
                Next
            Case Else
                Exit Sub

        End Select
    End Sub
    ''' <summary>
    '''  Public Sub AddToList
    '''  Adding the selected items to the list and select and set the pertinent user choices
    ''' </summary>
    ''' <remarks>Modified for 0003450</remarks>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_AreaName As String, ByVal p_AreaGlobal As Boolean, ByVal p_AreaID As String, ByVal p_AreaLevel As Integer, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllAreaNew As Boolean = False, Optional ByVal GID As String = "")
        ' Builds one row with name, area ID and level and puts it in lstSel or lstAvl; for lstSel
        ' it also records the NId in UserSelection.Areas.
        Dim lvitem As ListViewItem
        Dim bAddToList As Boolean = True
        Dim sArea() As String

        If bAllAreaNew = False Then
            sArea = Split(report.capreport.DataHelper.UserSelection.Areas, ",")

            ' Skips an NId already in UserSelection.Areas when it is a new selection: with Areas
            ' "15" and p_ID "15" nothing is added. bAllAreaNew True bypasses this check.
            If p_SelectedList And Array.IndexOf(sArea, p_ID) > -1 Then
                If p_NewSelections Then
                    bAddToList = False
                End If
            End If
            sArea = Nothing
        End If

        If bAddToList Then
            lvitem = New ListViewItem
            ' Needed so the area ID sub-item can carry its own global colour.
            lvitem.UseItemStyleForSubItems = False

            If p_AreaGlobal = True And gbShowGlobalColor = True Then
                lvitem.ForeColor = goGlobalColor
            End If

            lvitem.Tag = p_ID
            lvitem.Text = p_AreaName
            lvitem.Name = GID
            lvitem.ImageIndex = 0
            lvitem.SubItems.Add(p_AreaID)
            If p_AreaGlobal = True And gbShowGlobalColor = True Then
                lvitem.SubItems.Item(1).ForeColor = goGlobalColor
            End If
            lvitem.SubItems.Add(p_AreaLevel)

            If p_SelectedList Then
                ' Clearing first leaves lstSel holding only this item.
                lstSel.Items.Clear()
                lstSel.Items.Add(lvitem)

            Else
                lstAvl.Items.Add(lvitem)
            End If

            lvitem = Nothing

            ' Appends with a separator only when the string is non-empty: "" becomes "15", then
            ' "15" becomes "15,22".
            If p_SelectedList Then
                If p_NewSelections Then
                    If report.capreport.DataHelper.UserSelection.Areas.Length > 0 Then
                        report.capreport.DataHelper.UserSelection.Areas += ","
                    End If
                    report.capreport.DataHelper.UserSelection.Areas += p_ID
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Public Sub FillList
    ''' FIll the list availabe listview.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FillList()
        'to display appropriate sort order
        Dim dvAreas As DataView
        Dim drvItem As DataRowView
        Dim lvi As ListViewItem
        Dim iLevel As Integer
        Dim strAreaName, strAreaId, strAreaLevel As String

        ' English headers serve until SetlistCaption replaces them with language strings.
        strAreaName = "Region Name"
        strAreaId = "Region ID"
        strAreaLevel = "Region Level"
        Me.Cursor = Cursors.WaitCursor

        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        lstAvl.MultiSelect = False


        ' The selected list is emptied on every call, not only for a new file, so changing the
        ' level also clears it.
        lstSel.Items.Clear()
        lstSel.SuspendLayout()
        lstSel.Columns.Clear()
        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = False

        If Not (gsLastSelectedFile = msLastFilePath) Then
            'to ensure no items are added
            lstSel.Items.Clear()
        End If

        ' Each list gets three columns a third of its width.
        lstAvl.Columns.Add(strAreaName, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
        lstAvl.Columns.Add(strAreaId, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
        lstAvl.Columns.Add(strAreaLevel, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)

        lstSel.Columns.Add(strAreaName, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
        lstSel.Columns.Add(strAreaId, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
        lstSel.Columns.Add(strAreaLevel, CInt(lstSel.Width / 3), HorizontalAlignment.Left)

        ' "-" is passed as level 0; any other entry is converted from the combo text.
        If CmbLevel.Text = "-" Then
            iLevel = 0 '"-"ShowAll
        Else
            iLevel = CmbLevel.Text
        End If

        dvAreas = report.capreport.DataHelper.GetAreaAutoSelect(-1, 0, iLevel, False, True, False, False, "")
        For Each drvItem In dvAreas

            lvi = New ListViewItem
            lvi.Text = drvItem("Area_Name").ToString
            lvi.Tag = drvItem("Area_NId").ToString
            lvi.Name = drvItem("Area_GId").ToString
            'for sub items
            If drvItem("Area_Global") = True Then
                lvi.ForeColor = goGlobalColor
            End If

            lvi.SubItems.Add(drvItem("Area_Id").ToString)
            lvi.SubItems.Add(drvItem("Area_Level").ToString)

            lstAvl.Items.Add(lvi)
            lvi = Nothing
        Next

        ' Saved selections are restored only for a saved report on its first load for this file,
        ' when report.capreport holds areas.
        If bIsSavedReport And Not (gsLastSelectedFile = msLastFilePath) Then
            If report.capreport.Areas.Count > 0 Then
                AddSelections()
            End If
        End If
        ShowCount()
        lstSel.ResumeLayout()
        lstAvl.ResumeLayout()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    '''  Private Sub AddSelections
    '''  Add the user selections to the selected list view when screen loads for saved report
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSelections()
        ' Nothing to restore when UserSelection.Areas is empty.
        If report.capreport.DataHelper.UserSelection.Areas.Length = 0 Then
            Exit Sub
        End If
        Dim drvItem As DataRowView
        Dim sArea() As String
        Dim dvAreas As DataView

        sArea = Split(report.capreport.DataHelper.UserSelection.Areas, ",")
        ' Rows are fetched for the stored NIds before the string is emptied, so AddToList can
        ' rebuild it from the rows without rejecting them as duplicates.
        dvAreas = report.capreport.DataHelper.getSelectedArea(report.capreport.DataHelper.UserSelection.Areas.TrimEnd(","))
        report.capreport.DataHelper.UserSelection.Areas = ""

        For Each drvItem In dvAreas
            AddToList(True, drvItem("Area_Nid").ToString, drvItem("Area_Name").ToString, CBool(drvItem("Area_Global").ToString), drvItem("Area_ID").ToString, CType(drvItem("Area_Level"), Integer), True, False, drvItem("Area_GID").ToString)
            'adds the selection even when the area is global (not in breakout)
        Next
        sArea = Nothing
        ShowCount()
    End Sub

    ''' <summary>
    '''  Private Sub fillCmbLevel
    '''  fill the combobox with the level
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillCmbLevel()
        Dim imaxLevel, iCtr As Integer
        ' Offers "-" plus levels 1 up to MaxAreasAvailable; with a maximum of 0 only "-" appears.
        imaxLevel = report.capreport.DataHelper.MaxAreasAvailable
        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("-")
        For iCtr = 1 To imaxLevel
            CmbLevel.Items.Add(iCtr)

        Next
        ' Entries sort as text, so with 12 levels "10" to "12" come before "2".
        CmbLevel.Sorted() = True
        Try
            ' Level 2 is the default. Choosing it changes SelectedIndex, which runs FillList
            ' through CmbLevel_SelectedIndexChanged. Without a level 2 entry it falls back to "-".
            If CmbLevel.FindStringExact("2") > -1 Then
                CmbLevel.Text = "2"
            Else
                CmbLevel.Text = "-"
            End If
        Catch
            ' Any failure while choosing the default leaves all levels shown.
            CmbLevel.Text = "-"
        End Try
    End Sub

    ''' <summary>
    '''  Public Sub RemoveFromSelected
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        ' With bHighlighted True, removes only the highlighted rows and rebuilds the selection
        ' string from what remains; with False, clears both the list and the string.
        Dim sID As String = ""
        If bHighlighted Then
            For Each liHighlight As ListViewItem In lstSel.SelectedItems
                'different string
                If sID.Length = 0 Then
                    sID = liHighlight.SubItems.Item(1).Text
                Else
                    sID += "," & liHighlight.SubItems.Item(1).Text
                End If
                ' The removed row's area ID has already been added to sID.
                liHighlight.Remove()
            Next

            '5627 
            UpdateUserSelectionsForArea()

        Else
            'to remove all can  directly clear all
            report.capreport.DataHelper.UserSelection.Areas = ""
            lstSel.Items.Clear()
        End If
        ShowCount()
    End Sub

    ''' <summary>
    '''  Private Sub UpdateUserSelectionsForArea
    '''  Modified to populate area id's
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateUserSelectionsForArea()
        ' Rebuilds the string from lstSel in display order: tags 4 and 9 give "4,9", and an empty
        ' list gives "".
        report.capreport.DataHelper.UserSelection.Areas = ""
        For Each liItem As ListViewItem In lstSel.Items
            If report.capreport.DataHelper.UserSelection.Areas.Length > 0 Then
                report.capreport.DataHelper.UserSelection.Areas += ","
            End If
            report.capreport.DataHelper.UserSelection.Areas += liItem.Tag.ToString
        Next

    End Sub

    ''' <summary>
    '''  Private Sub SetlistCaption
    '''  set language string to list view caption
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetlistCaption()
        ' Column headers of both lists are set from the language file; it expects three columns,
        ' as created by FillList.
        Dim xmlDoc As System.Xml.XmlDocument
        xmlDoc = GetLanguageFile("")
        lstAvl.Columns.Item(0).Text = GetLngStringValue(xmlDoc, "AREANAME")
        lstSel.Columns.Item(0).Text = GetLngStringValue(xmlDoc, "AREANAME")
        lstAvl.Columns.Item(1).Text = GetLngStringValue(xmlDoc, "AREAID")
        lstSel.Columns.Item(1).Text = GetLngStringValue(xmlDoc, "AREAID")
        lstAvl.Columns.Item(2).Text = GetLngStringValue(xmlDoc, "LEVEL")
        lstSel.Columns.Item(2).Text = GetLngStringValue(xmlDoc, "LEVEL")
        xmlDoc = Nothing
    End Sub

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' Only the Import button is handled; other toolbar buttons do nothing on this form.
        Select Case iButtonLocation
            Case DI5_ToolBar.DI5_ToolBar.ButtonLocation.Import
                Dim oFrmImport As New frmImport
                oFrmImport.mbShowAllFiles = False
                ' The import dialog is modal, so the form is refreshed and the dialog disposed
                ' only after it closes.
                oFrmImport.ShowDialog()
                Me.Refresh()
                oFrmImport.Dispose()
        End Select
    End Sub
End Class
