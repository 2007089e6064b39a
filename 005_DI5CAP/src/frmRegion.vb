' Lets the user pick a report region. A level combo filters which areas are loaded into the
' available list, and one area at a time can be moved into the selected list by double-click,
' button, Enter key or drag. Frm_Activated rebuilds the form only when gsLastSelectedFile differs
' from the path it last loaded, and saved-report selections are restored during that rebuild.
' report.RegionNid mirrors the selected list's node IDs as a comma-separated string, kept in step
' by AddToList and UpdateUserSelectionsForRegion. Leaving through Next, Previous or the form
' selector saves the selection through report.capreport. It also sets gbDataChanged when the
' region names differ from the snapshot taken at the last rebuild.
Option Strict Off
Option Explicit On
Imports DI5_CustomReport
Imports DI5_DAQuery.functions
Imports DI5_XPControls.Forms.Controls.Utilities
Imports System.Data.SqlClient


Public Class frmRegion
    ''' <summary>
    ''' Path of the file this form last loaded. Frm_Activated compares it with gsLastSelectedFile to
    ''' decide whether to rebuild, and FillList uses the same comparison to decide whether to
    ''' restore saved selections.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Area_ID of the last row returned for the report's selected areas, or "" when none was found.
    ''' </summary>
    Private msAreaParentId As String = ""
    ''' <summary>
    ''' Area_Level looked up for msAreaParentId; when it is empty, getSelectedParentAreaLevel leaves
    ''' the level combo unchanged.
    ''' </summary>
    Private msAreaParentAreaLevel As String = ""
    ''' <summary>
    ''' Region names captured at the last rebuild; the navigation handlers compare the current names
    ''' with it to set gbDataChanged.
    ''' </summary>
    Private msTempRegions As String = String.Empty
    ''' <summary>
    ''' Records whether the two arrow images are currently flipped, so a repeated language pass does
    ''' not flip them back.
    ''' </summary>
    Private mbImagesRotated As Boolean = False
    Private mttToolTips As New ToolTip
    ''' <summary>
    ''' Runs each time the form gets focus, but the full rebuild happens only when a different file
    ''' has been selected.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        If gsLastSelectedFile <> msLastFilePath Then
            'Reset form if a new file was selected from the toolbar
            Call ApplyUserPreferences()
            Call fillCmbLevel()
            Call FillList()
            Call ApplyLanguageSettings()
            ' This call can set CmbLevel.Text, which may raise SelectedIndexChanged and rerun
            ' FillList. msLastFilePath is updated only afterwards, so that refill still sees a new
            ' file and restores saved selections.
            getSelectedParentNid()
            msLastFilePath = gsLastSelectedFile

            ' Snapshot taken after the rebuild; later selection changes are measured against it.
            msTempRegions = report.capreport.getSelectedRegionNames
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call ApplyUserPreferences()
        ' Finish stays disabled on this form.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
        LoadToolbar(ucDI5ToolBar, False)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' Next refuses to advance while nothing is selected, and puts the navigation combo back on
        ' this form after the message.
        If lstSel.Items.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_AREA, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Else
            ' The selection is saved before the names are compared, so the comparison sees the new
            ' choice.
            report.capreport.SaveSelectedRegion(getSelectedNids)
            UpdateUserSelectionsForRegion()
            If msTempRegions <> report.capreport.getSelectedRegionNames Then gbDataChanged = True
            FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        Call ClearObjects(True)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        ' Unlike Next, Previous saves without checking for an empty selection, so going back with
        ' nothing chosen saves an empty ID string.
        report.capreport.SaveSelectedRegion(getSelectedNids)
        UpdateUserSelectionsForRegion()
        If msTempRegions <> report.capreport.getSelectedRegionNames Then gbDataChanged = True
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            report.capreport.SaveSelectedRegion(getSelectedNids)

            UpdateUserSelectionsForRegion()
            ' checkFormToDisplay may hand back a different form; when it hands back this one while
            ' nothing is selected, the user stays here.
            sFormName = checkFormToDisplay(sFormName)
            If msTempRegions <> report.capreport.getSelectedRegionNames Then gbDataChanged = True
            If sFormName = Me.Name And lstSel.Items.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_AREA, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            Else
                FindAndDisplayThisAppForm(sFormName)
            End If
        End If
    End Sub
    Sub ApplyUserPreferences()
        ' Rebuilds the navigation combo and blanks the available count until FillList sets it.
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim XnDoc As Xml.XmlDocument
        Dim bytOffset As Integer

        XnDoc = GetLanguageFile("")
        ' Right-to-left is on when the language file's PAGEDIRECTION equals "rtl", ignoring case.
        gbRTL = (GetLngStringValue(XnDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(XnDoc, "USERPREFRENCES")
        bytOffset = Math.Abs(CInt(gbRTL))

        'SET RTL MODE 
        pnlSelectList.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL

        If gbRTL <> mbImagesRotated Then
            ' RotateFlip turns the button image itself, so it runs only when the direction
            ' changes.
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbImagesRotated = gbRTL
        End If

        With mttToolTips
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(XnDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(XnDoc, "REMOVEHIGHLIGHTED"))
        End With

        'Apply language to buttons
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(XnDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(XnDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(XnDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(XnDoc, "FINISH")
        ' Applies the remaining navigation text from the same language document.
        SetNavigationBarText(XnDoc, ucDI5NavigationBar)
        XnDoc = Nothing
    End Sub
    ''' <summary>
    ''' One handler serves the column headers of both lists.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        Call ApplyColumnSort(sender, e.Column)
    End Sub
    ''' <summary>
    ''' Moves the highlighted available area into the selected list. RegionNid is reset first, so
    ''' AddToList's duplicate check cannot skip re-adding the current area. The selected list is
    ''' cleared on every pass, so only one region stays selected.
    ''' </summary>
    Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlighted.Click

        Dim item As ListViewItem
        Dim Bool As Boolean
        Dim AreaID As String
        Dim AreaName As String
        Dim AreaLevel As String
        Dim nid As String
        Dim tooltip As String
        report.RegionNid = ""

        For Each item In lstAvl.SelectedItems
            'clear everything
            lstSel.SuspendLayout()
            lstSel.Items.Clear()

            nid = item.Tag.ToString
            AreaName = item.SubItems(0).Text
            ' The global flag is recovered from the item colour, because FillList paints global
            ' areas with goGlobalColor.
            Bool = IIf(item.ForeColor.Equals(goGlobalColor), True, False)
            AreaID = item.SubItems(1).Text
            AreaLevel = item.SubItems(2).Text
            ' The item's Name holds the area GID, which AddToList stores again on the new item.
            tooltip = item.Name
            'item name stores tooltip

            AddToList(True, nid, AreaName, Bool, AreaID, AreaLevel, , , tooltip)
        Next

        ' Raises the shared selection-changed flag, which only this add path sets.
        gbde_Selectionchange = True
        ShowCount()
    End Sub
    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the available panel at half the form width, e.g. a form 800 wide gives 800 / 2 - 3
        ' = 397.
        pnlAvl.Width = (Me.Width / 2) - 3
    End Sub
    Private Sub CmbLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLevel.SelectedIndexChanged
        ' A level change reloads the available areas and also empties the selected list.
        FillList()
    End Sub
    Private Sub SelClearHighlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected()
    End Sub
    ''' <summary>
    ''' Joins the selected items' tags with commas. Setting Sorting re-sorts lstSel itself by item
    ''' text first, so the string follows that order, e.g. tags 12 and 7 give "12,7" or "7,12"
    ''' depending on the names. An empty list returns "".
    ''' </summary>
    Private Function getSelectedNids() As String
        Dim selectedArray As ListViewItem
        Dim selectedItemString As String = String.Empty

        If Not IsNothing(lstSel.Items) Then
            lstSel.Sorting = SortOrder.Ascending
            If lstSel.Items.Count > 0 Then
                For Each selectedArray In lstSel.Items
                    selectedItemString &= selectedArray.Tag.ToString & ","
                Next
                selectedItemString = selectedItemString.TrimEnd(",")
            End If
        End If
        Return selectedItemString
    End Function
    ''' <summary>
    ''' Fetches the distinct areas for the report's selected area IDs and keeps Area_ID from the
    ''' last row; no rows leaves the value "".
    ''' </summary>
    Private Sub getSelectedParentNid()
        Dim DV As DataView
        Dim drv As DataRowView
        DV = report.capreport.DataHelper.GetAreaDistinct(report.capreport.getSelectedAreaNids)
        msAreaParentId = ""
        For Each drv In DV
            msAreaParentId = drv("Area_ID")
        Next
        getSelectedParentAreaLevel()
    End Sub
    Private Sub getSelectedParentAreaLevel()
        Dim DV As DataView
        Dim drv As DataRowView
        DV = report.capreport.DataHelper.getAreaByID(msAreaParentId)
        msAreaParentAreaLevel = ""
        For Each drv In DV
            msAreaParentAreaLevel = drv("Area_Level")
        Next

        If msAreaParentAreaLevel.Length > 0 Then
            ' The combo is set one level above the stored level, never below 1, e.g. level 4 gives
            ' 3 and level 1 gives 1.
            If CInt(msAreaParentAreaLevel) - 1 <= 0 Then
                CmbLevel.Text = 1
            Else
                CmbLevel.Text = CInt(msAreaParentAreaLevel) - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' A count of zero shows a blank label rather than 0.
    ''' </summary>
    Sub ShowCount()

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

    ''' <summary>
    ''' Creates one list item and adds it to either list. For the selected list it clears lstSel
    ''' before adding, so that list ends up holding only the last item passed in. When
    ''' p_NewSelections is on, it also appends p_ID to report.RegionNid.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_AreaName As String, ByVal p_AreaGlobal As Boolean, ByVal p_AreaID As String, ByVal p_AreaLevel As Integer, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllAreaNew As Boolean = False, Optional ByVal GID As String = "")
        Dim lstItem As ListViewItem
        Dim AddItem As Boolean = True

        'If selectall add everything
        If Not bAllAreaNew Then
            ' Unless bAllAreaNew is set, an ID already present in RegionNid and offered as a new
            ' selection is skipped, matched by exact ID text.
            Dim bcheck() As String = Split(report.RegionNid, ",")
            If p_SelectedList Then
                'BugFix 12/15/2005
                'This code allows the check in the SelectedList use the p_ID instead of p_AreaName to determine
                'if it's already in the list.  Fixed problem of "glitch" when adding same name properly.
                If Array.IndexOf(bcheck, p_ID) > -1 Then    'compare by ID rather than Name
                    If p_NewSelections = True Then
                        AddItem = False
                    End If
                End If
            End If
            bcheck = Nothing
        End If

        If AddItem = True Then
            lstItem = New ListViewItem
            ' Without this, the sub-item colour set below would be overridden by the item style.
            lstItem.UseItemStyleForSubItems = False
            If p_AreaGlobal = True AndAlso gbShowGlobalColor = True Then
                lstItem.ForeColor = goGlobalColor
            End If
            lstItem.Tag = p_ID
            lstItem.Text = p_AreaName
            ' Name carries the GID passed in by callers, which read it back as the tooltip value.
            lstItem.Name = GID
            lstItem.ImageIndex = 0
            lstItem.SubItems.Add(p_AreaID)
            If p_AreaGlobal = True AndAlso gbShowGlobalColor = True Then
                lstItem.SubItems(1).ForeColor = goGlobalColor
            End If

            ' p_AreaLevel is Integer while callers pass text; Option Strict Off converts it, and
            ' non-numeric text raises InvalidCastException.
            lstItem.SubItems.Add(p_AreaLevel)

            If p_SelectedList = True Then
                lstSel.Items.Clear()
                lstSel.Items.Add(lstItem)
            Else
                lstAvl.Items.Add(lstItem)
            End If
            lstItem = Nothing

            If p_SelectedList = True Then
                If p_NewSelections = True Then
                    ' A comma is inserted only between IDs, e.g. "" then 5 then 9 gives "5,9".
                    If report.RegionNid.Length > 0 Then report.RegionNid &= ","
                    report.RegionNid &= p_ID
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both lists for the level in CmbLevel, empties the selected list, and restores saved
    ''' selections on the first fill after a file change.
    ''' </summary>
    Sub FillList()
        Dim adoAreaObj As DataView
        Dim rstAreaObj As DataRowView
        Dim colHeaderString As String = "Area Name"
        Dim colTwoHeaderString As String = "Area ID"
        Dim colThreeHeaderString As String = "Area Level"
        Me.Cursor = Cursors.WaitCursor

        lstAvl.SuspendLayout()
        'delete column headers
        lstAvl.Columns.Clear()
        'delete the items
        lstAvl.Items.Clear()

        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        ' Single selection means drag, double-click and Enter each carry one area.
        lstAvl.MultiSelect = False

        lstSel.SuspendLayout()
        'delete column headers
        lstSel.Columns.Clear()
        'delete the items
        lstSel.Items.Clear()
        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = False

        'Create column headers
        lstAvl.Columns.Add(colHeaderString, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
        lstAvl.Columns.Add(colTwoHeaderString, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
        lstAvl.Columns.Add(colThreeHeaderString, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)

        lstSel.Columns.Add(colHeaderString, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
        lstSel.Columns.Add(colTwoHeaderString, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
        lstSel.Columns.Add(colThreeHeaderString, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
        Dim hierLevel As Integer
        'check to see if someone left the level blank or used a (-)
        Try
            ' "-" maps to 0 and numeric text converts directly; anything else, e.g. blank text,
            ' fails the conversion and falls back to 1.
            If CmbLevel.Text = "-" Then hierLevel = 0 Else hierLevel = CmbLevel.Text
        Catch
            hierLevel = "1" 'default
        End Try


        adoAreaObj = report.capreport.DataHelper.GetAreaAutoSelect(-1, 0, hierLevel, False, True, False, False, "")
        ' Each returned row becomes one item with Tag = Area_NId, Name = Area_GId and sub-items
        ' Area_Id and Area_Level.
        For Each rstAreaObj In adoAreaObj
            Dim lstItem As ListViewItem = New ListViewItem
            lstItem.Text = rstAreaObj!Area_Name.ToString
            lstItem.Tag = rstAreaObj!Area_NId.ToString
            lstItem.Name = rstAreaObj!Area_GId.ToString
            ' Global areas are coloured here whatever gbShowGlobalColor says, whereas AddToList
            ' checks that flag.
            If rstAreaObj!Area_Global = True Then lstItem.ForeColor = goGlobalColor
            lstItem.SubItems.Add(rstAreaObj!Area_Id.ToString)
            lstItem.SubItems.Add(rstAreaObj!Area_Level.ToString)
            lstAvl.Items.Add(lstItem)
            lstItem = Nothing
        Next 'Added 2.1 Adjusts last collection and shows the number of areas added/ Remaining collection
        ' Saved selections are restored only for a saved report and only while msLastFilePath
        ' still differs from the current file.
        If bIsSavedReport = True And gsLastSelectedFile <> msLastFilePath Then
            If Not report.capreport.Region Is Nothing Then If report.capreport.Region.Count > 0 Then AddSelections()
        End If
        ShowCount()
        ' Must follow the column creation above, since it writes to columns 0 to 2.
        SetlistCaption()

        lstSel.ResumeLayout()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddSelections()
        ' Reloads the report's saved regions by GID into the selected list. Any exception ends the
        ' restore without a message.
        Try
            ' The GID string from the report is wrapped in single quotes and passed as one value.
            Dim rsData = report.capreport.DataHelper.getAreaByGID("'" & report.capreport.getSelectedRegionGids() & "'")
            ' Cleared so AddToList's duplicate check starts empty and RegionNid is rebuilt from
            ' the restored rows.
            report.RegionNid = ""
            For Each drv As DataRowView In rsData
                Dim AreaNID As String = drv.Item("Area_Nid")
                Dim AreaName As String = drv.Item("Area_Name")
                Dim AreaGlobal As Boolean = IIf(drv.Item("Area_Global"), True, False)
                Dim AreaID As String = drv.Item("Area_ID")
                Dim AreaLevel As String = drv.Item("Area_level")
                Dim AreaGID As String = drv.Item("Area_GID")
                AddToList(True, AreaNID, AreaName, AreaGlobal, AreaID, AreaLevel, , , AreaGID)
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the level combo with "-" and 1 to the maximum level, then picks a starting level from
    ''' the area form's combo; any error leaves the combo as filled so far.
    ''' </summary>
    Private Sub fillCmbLevel()

        'fill the Level box with levels from 1 to the max area level
        Try
            Dim maxHierarchy As Integer = report.capreport.DataHelper.MaxAreasAvailable()
            Dim iCount As Int32
            Dim sLevel As String = String.Empty
            'Fill actual Combo box   
            CmbLevel.Items.Clear()
            'add (-)
            CmbLevel.Items.Add("-")

            For iCount = 1 To maxHierarchy
                CmbLevel.Items.Add(iCount)
            Next
            ' Sorting compares item text, so with more than nine levels "10" sorts before "2".
            CmbLevel.Sorted = True


            ' Reads the area form through MDI child index 2; if that child is not a frmArea, the
            ' cast fails and the catch skips the level choice.
            sLevel = CType(goFrmMain.MdiChildren(2), frmArea).CmbLevel.Text

            'Display the @ first level else display the last chosen 
            If sLevel = "" Or sLevel Is Nothing Then CmbLevel.Text = "-"
            ' Blank gives "-", "1" stays "1", and any other number n gives n - 1, e.g. "3" gives
            ' "2"; "-" leaves the text untouched.
            If sLevel = "1" Then
                CmbLevel.Text = "1"
            ElseIf sLevel <> "-" And sLevel <> "1" And sLevel <> "" Then
                CmbLevel.Text = (CInt(sLevel) - 1).ToString
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Drop counterpart of Add_Highlighted: the dragged items from lstAvl replace the selected list
    ''' and RegionNid.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim objTNs As ListView.SelectedListViewItemCollection
        Dim objTN As ListViewItem

        Dim Bool As Boolean
        Dim AreaID As String
        Dim AreaName As String
        Dim AreaLevel As String
        Dim nid As String
        Dim tooltip As String

        ' The payload is read under its first format and accepted only if it is a ListView
        ' selected-item collection; anything else exits without change.
        objTNs = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If objTNs Is Nothing Then
            Exit Sub
        End If
        ' Reset so the duplicate check in AddToList does not reject the dropped area.
        report.RegionNid = ""

        For Each objTN In objTNs
            'clear everything
            lstSel.Items.Clear()

            nid = objTN.Tag.ToString
            AreaName = objTN.SubItems(0).Text

            Bool = IIf(objTN.ForeColor.Equals(goGlobalColor), True, False)
            AreaID = objTN.SubItems(1).Text
            AreaLevel = objTN.SubItems(2).Text
            tooltip = objTN.Name
            AddToList(True, nid, AreaName, Bool, AreaID, AreaLevel, , , tooltip)
        Next

        ShowCount()
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        'Check whether the type of information being dragged can be processed by this list
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            ' KeyState 1 means the left mouse button with no modifier keys, which gives a copy;
            ' any other state gives a move.
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            ' The selected-item collection is not text, so drags from lstAvl take this branch.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' The collection object itself is the drag payload, which lstSel_DragDrop casts back.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub
    ''' <summary>
    ''' Shared by both lists; the action is chosen by the sender's control name compared in lower
    ''' case.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstavl" Then Call Add_Highlighted(Nothing, Nothing)
                If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then Call SelClearHighlighted(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then Call SelClearHighlighted(Nothing, Nothing)
            ' Ctrl+A marks every item in whichever list raised the key.
            Case Keys.A
                If e.Control Then
                    Dim i As Integer
                    With CType(sender, System.Windows.Forms.ListView)
                        For i = 0 To .Items.Count - 1
                            .Items(i).Selected = True
                        Next i
                    End With
                End If
        End Select
    End Sub

    ''' <summary>
    ''' With bHighlighted on, removes the highlighted items and rebuilds RegionNid from what
    ''' remains; otherwise clears the whole list and RegionNid.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim itemFound As ListViewItem
        If bHighlighted Then
            For Each itemFound In lstSel.SelectedItems
                itemFound.Remove()
            Next itemFound
            UpdateUserSelectionsForRegion()
        Else    'bHighlighted = false
            report.RegionNid = ""
            lstSel.Items.Clear()
        End If
        ShowCount()
    End Sub
    ''' <summary>
    ''' Rebuilds RegionNid from the selected list's tags in display order, e.g. tags 5 and 9 give
    ''' "5,9"; an empty list gives "".
    ''' </summary>
    Private Sub UpdateUserSelectionsForRegion()
        Dim itemFound As ListViewItem
        report.RegionNid = ""
        For Each itemFound In lstSel.Items
            If report.RegionNid.Length > 0 Then report.RegionNid &= ","
            report.RegionNid &= itemFound.Tag.ToString
        Next
    End Sub
    ''' <summary>
    ''' Expects three columns in each list, so it runs only after FillList has created them.
    ''' </summary>
    Private Sub SetlistCaption()
        Dim XnDoc As Xml.XmlDocument = GetLanguageFile("")
        lstAvl.Columns(0).Text = GetLngStringValue(XnDoc, "AREANAME")
        lstSel.Columns(0).Text = GetLngStringValue(XnDoc, "AREANAME")
        lstAvl.Columns(1).Text = GetLngStringValue(XnDoc, "AREAID")
        lstSel.Columns(1).Text = GetLngStringValue(XnDoc, "AREAID")
        lstAvl.Columns(2).Text = GetLngStringValue(XnDoc, "LEVEL")
        lstSel.Columns(2).Text = GetLngStringValue(XnDoc, "LEVEL")
        XnDoc = Nothing
    End Sub
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Dim i As frmImport
        Select Case iButtonLocation
            ' Toolbar position 9 opens the import dialog modally, then repaints this form and
            ' disposes the dialog.
            Case 9 'Open Areas
                i = New frmImport()
                ' The dialog is opened with mbShowAllFiles off.
                i.mbShowAllFiles = False
                i.ShowDialog()
                Me.Refresh()
                i.Dispose()
        End Select
    End Sub

End Class
