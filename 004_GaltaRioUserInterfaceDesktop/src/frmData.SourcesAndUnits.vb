' Manages the source, unit and subgroup pick lists of the data form, where each pair of ListViews
' holds an available list and a selected list. Buttons, double clicks, keys and drag and drop copy
' rows across through AddSource, AddUnit and AddSubgrp, and each path then refreshes the header
' counts. goUserSelection holds the shared state: the FilterBy flags choose between a single name
' column and indicator-plus-unit columns, and SourceDeleted and UnitDeleted are comma-separated ID
' strings for rows kept out of the selected lists. The toggle buttons flip a flag, clear both
' lists, rebuild the deleted string from Data_ChangeFilter, then reload, and GetUnit fills only an
' empty available list.
Option Strict Off
Option Explicit On 
Imports stdole
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.DataAccess
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.UserInterface.Queries

Partial Public Class frmData
    Inherits RTLForm

#Region "Global Variable"
#End Region

#Region "Source Selection"

    ''' <summary>
    ''' Copies every available source whose icon marks it as recommended into the selected list;
    ''' other rows are skipped whatever their selection state.
    ''' </summary>
    Public Sub SelectRecommendedSources()
        Dim lvwItem As ListViewItem
        For Each lvwItem In lstSourceAvl.Items
            If lvwItem.ImageIndex = Icons_16x16.IMG_IDX_REC_SRC Then
                ' With FilterBySource on, rows carry only one visible name, so the other name
                ' slots are passed empty and only the item's own text and colour travel. Otherwise
                ' all four columns are copied.
                If goUserSelection.FilterBySource Then
                  ' The global flag of each column is read back from its text colour, since the
                  ' colour is the only place the list keeps it.
                  AddSource(True, lvwItem.Tag.ToString, "", False, "", _
                        False, "", False, lvwItem.Text, _
                        IIf(lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), _
                                     False, lvwItem.ImageIndex)
                Else
                  AddSource(True, lvwItem.Tag.ToString, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(1).Text, _
                        IIf(lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(2).Text, _
                        IIf(lvwItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(3).Text, _
                        IIf(lvwItem.SubItems(3).ForeColor.Equals(goGlobalColor), True, False), False, lvwItem.ImageIndex)
                End If
            End If
        Next

        ' The count is refreshed once after the loop rather than per item.
        ShowSrcCount()
        lvwItem = Nothing
    End Sub


    ''' <summary>
    ''' Toggles the IUS filter for sources and rebuilds both source lists under the new mode.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click

        Me.Cursor = Cursors.WaitCursor

        ' The old image is kept and disposed only after the replacement is assigned, so the button
        ' never points to a disposed image.
        Dim oPrevImage As Image = btnIUS.Image
        ' The Tag string records the current state: "IUS_SHOW" flips to hiding (FilterBySource
        ' True), and anything else flips back to showing.
        If btnIUS.Tag = "IUS_SHOW" Then
            mbSrcHideIUS = True
            btnIUS.Tag = "IUS_HIDE"
            btnIUS.Image = Image.FromFile(gsFldrCommonImages & "IUS_normal.png")
        Else
            btnIUS.Tag = "IUS_SHOW"
            mbSrcHideIUS = False
            btnIUS.Image = Image.FromFile(gsFldrCommonImages & "IUS_down.png")
        End If
        If Not oPrevImage Is Nothing Then oPrevImage.Dispose()

        ' The shared selection state must change before the lists are rebuilt, because
        ' Data_ChangeFilter and GetSource read the new filter mode.
        goUserSelection.FilterBySource = mbSrcHideIUS

        'Clear source List items
        lstSourceAvl.Items.Clear()
        ' Both lists are emptied so the reload starts from nothing, rather than mixing rows built
        ' for the previous column layout.
        lstSourceSel.Items.Clear()

        Dim lstrCmdStr As String = ""
        ' Data_ChangeFilter returns the rows for the new mode; their first column becomes the
        ' exclusion list for the selected sources.
        Dim dvSource As DataView = ExecuteMethod("Data_ChangeFilter", SelectionType.LevelSelection)
        If Not IsNothing(dvSource) Then

            ' Builds a comma-separated list from the first column. For example, rows 4 and 7 give
            ' "4,7" in hide mode and "'4','7'" in show mode. The quoted form matches the quoted
            ' IDs that the show mode stores in item tags.
            For Each dRowView As DataRowView In dvSource
                If lstrCmdStr.Length > 0 Then
                    lstrCmdStr = lstrCmdStr & ","
                End If
                If mbSrcHideIUS Then
                    lstrCmdStr = lstrCmdStr & dRowView(0).ToString
                Else
                    lstrCmdStr = lstrCmdStr & "'" & dRowView(0).ToString & "'"
                End If
            Next

            ' If the call returns Nothing, SourceDeleted keeps its old value from before the
            ' toggle.
            goUserSelection.SourceDeleted = lstrCmdStr
        End If

        GetSource()

        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Adds the dragged source rows to the selected list. The payload is the SelectedItems
    ''' collection passed by lstSourceAvl_ItemDrag.
    ''' </summary>
    Private Sub lstSourceSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSourceSel.DragDrop
        Dim oItemEnum As ListView.SelectedListViewItemCollection
        Dim lvwItem As ListViewItem
        Dim bIndStatus As Boolean = False
        Dim bIndName As Boolean = False
        Dim bUnitStatus As Boolean = False
        Dim bUnitName As Boolean = False

        ' The data is fetched in its first offered format and cast. Any drop that is not a
        ' ListView selection, such as text from another program, ends the handler with no change.
        oItemEnum = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oItemEnum Is Nothing Then Exit Sub

        For Each lvwItem In oItemEnum
            ' Mirrors SelectRecommendedSources: a single name column in filter mode, and four name
            ' columns with their colour-derived global flags otherwise.
            If goUserSelection.FilterBySource = True Then
                AddSource(True, lvwItem.Tag.ToString, "", False, "", False, "", False, _
                            lvwItem.SubItems(0).Text, _
                            IIf(lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False, lvwItem.ImageIndex)
            Else
                bIndStatus = lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor)
                bIndName = lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor)
                bUnitStatus = lvwItem.SubItems(2).ForeColor.Equals(goGlobalColor)
                bUnitName = lvwItem.SubItems(3).ForeColor.Equals(goGlobalColor)

                AddSource(True, lvwItem.Tag.ToString, lvwItem.SubItems(0).Text, bIndStatus, _
                          lvwItem.SubItems(1).Text, bIndName, lvwItem.SubItems(2).Text, _
                          bUnitStatus, lvwItem.SubItems(3).Text, bUnitName, False, lvwItem.ImageIndex)
            End If
        Next
        ' Counts are refreshed once for the whole drop.
        ShowSrcCount()

        oItemEnum = Nothing
        lvwItem = Nothing
        bIndStatus = False
        bIndName = False
        bUnitStatus = False
    End Sub

    ''' <summary>
    ''' A KeyState of 1 means only the left mouse button is down, with no modifier keys. That case
    ''' shows Copy, and any other state shows Move. Data without a text format allows every effect.
    ''' </summary>
    Private Sub lstSourceSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSourceSel.DragEnter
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

    Private Sub lstSourceAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSourceAvl.ItemDrag
        ' Passes the live SelectedItems collection as the drag data, so the drop handler reads the
        ' same ListViewItem objects rather than copies.
        lstSourceAvl.DoDragDrop(lstSourceAvl.SelectedItems, DragDropEffects.All)
    End Sub

#End Region

#Region "Unit Selection"

    ''' <summary>
    ''' Shared by the select button and double click on the available units. It copies each
    ''' highlighted row into the selected list, and AddUnit decides whether it is actually added.
    ''' </summary>
    Private Sub lstUnitAvl_SelectItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnunitselect.Click, lstUnitAvl.DoubleClick
        Dim lvwItem As ListViewItem

        ' Filter mode has one unit column, so the indicator name is passed empty. Otherwise the
        ' item text is the indicator and subitem 1 is the unit, each with a global flag read from
        ' its colour.
        If goUserSelection.FilterByUnit Then
            For Each lvwItem In lstUnitAvl.SelectedItems
                AddUnit(True, lvwItem.Tag.ToString, "", False, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), False)
            Next
        Else

            For Each lvwItem In lstUnitAvl.SelectedItems
                AddUnit(True, lvwItem.Tag.ToString, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(1).Text, _
                        IIf(lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), False)
            Next
        End If
        ShowUnitCount()
        lvwItem = Nothing
    End Sub

    ''' <summary>
    ''' Same as lstUnitAvl_SelectItems but over every available unit rather than the highlighted
    ''' ones.
    ''' </summary>
    Private Sub lstUnitAvl_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnitSelectAll.Click
        Dim lvwItem As ListViewItem

        If goUserSelection.FilterByUnit Then
            For Each lvwItem In lstUnitAvl.Items
                AddUnit(True, lvwItem.Tag.ToString, "", False, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), False)
            Next
        Else

            For Each lvwItem In lstUnitAvl.Items
                AddUnit(True, lvwItem.Tag.ToString, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(1).Text, _
                        IIf(lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), False)
            Next
        End If
        ShowUnitCount()
        lvwItem = Nothing
    End Sub


    ''' <summary>
    ''' Removes the highlighted units from the selected list and appends their tags to UnitDeleted.
    ''' This is what lets AddUnit add them again later and stops GetUnit from reselecting them.
    ''' </summary>
    Private Sub lstUnitSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnitRemove.Click, lstUnitSel.DoubleClick
        Dim lvwItem As ListViewItem

        For Each lvwItem In lstUnitSel.SelectedItems
            ' The comma is added only when the string already holds an ID, so UnitDeleted never
            ' starts with a separator. For example, "" then "5" then "5,9".
            If goUserSelection.UnitDeleted.Length > 0 Then
                goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & ","
            End If
            goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & lvwItem.Tag.ToString
            lvwItem.Remove()
        Next
        ShowUnitCount()
        ' Marks the data view as stale so it is rebuilt with the changed selection.
        gbChangeDataview = True
        lvwItem = Nothing

    End Sub

    Private Sub lstUnitSel_RemoveAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnitRemoveAll.Click
        Dim lvwItem As ListViewItem

        ' Iterates over an ArrayList copy because Remove changes lstUnitSel.Items, and enumerating
        ' the live collection while it shrinks would break the loop.
        For Each lvwItem In New ArrayList(lstUnitSel.Items)
            If goUserSelection.UnitDeleted.Length > 0 Then
                goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & ","
            End If
            goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & lvwItem.Tag.ToString
            lvwItem.Remove()
        Next
        ShowUnitCount()
        gbChangeDataview = True
        lvwItem = Nothing
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for both unit lists: Return selects from the available list, Return or
    ''' Delete removes from the selected list, and A highlights every row of the list that raised
    ''' the event.
    ''' </summary>
    Private Sub Keyboard_Shortcuts_Unit(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstUnitAvl.KeyUp, lstUnitSel.KeyUp
        Select Case e.KeyCode
            Case Keys.Return
                ' The sender is identified by its control name, compared in lower case, because
                ' one handler serves both lists.
                If CType(sender, Windows.Forms.ListView).Name.ToLower = "lstunitavl" Then
                    lstUnitAvl_SelectItems(Nothing, Nothing)
                End If
                If CType(sender, Windows.Forms.ListView).Name.ToLower = "lstunitsel" Then
                    lstUnitSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.Delete
                If CType(sender, Windows.Forms.ListView).Name.ToLower = "lstunitsel" Then
                    lstUnitSel_RemoveItems(Nothing, Nothing)
                End If
            ' KeyCode excludes modifiers, so Ctrl+A and a plain A both highlight every row here.
            Case Keys.A
                Dim lvwSender As System.Windows.Forms.ListView = CType(sender, Windows.Forms.ListView)
                For c As Integer = 0 To lvwSender.Items.Count - 1 Step 1
                    lvwSender.Items(c).Selected = True
                Next
        End Select
        ' Runs for every key released in either list, including keys that changed nothing.
        ShowUnitCount()
    End Sub
    ''' <summary>
    ''' Writes the available and selected counts into the header labels. An empty list shows a blank
    ''' instead of 0.
    ''' </summary>
    Private Sub ShowUnitCount()
        Dim lxmlDoc As Xml.XmlDocument

        lxmlDoc = GetLanguageFile()
        If lstUnitAvl.Items.Count > 0 Then
            SetLabelPanel(lblUnitAvlHeader, "AVAILABLE", lstUnitAvl.Items.Count)
        Else
            SetLabelPanel(lblUnitAvlHeader, "AVAILABLE", "")
        End If
        If lstUnitSel.Items.Count > 0 Then
            SetLabelPanel(lblUnitSelHeader, "SELECTED", lstUnitSel.Items.Count)
        Else
            SetLabelPanel(lblUnitSelHeader, "SELECTED", "")
        End If
        lxmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Fills both unit lists from Data_GetUniqueList. Every row goes to the available list, and
    ''' each row whose ID is not listed in UnitDeleted is also placed in the selected list.
    ''' </summary>
    Private Sub GetUnit()
        Dim dRowView As DataRowView
        Dim bFound As Boolean
        Dim iCount As Integer
        Dim dvUnit As DataView
        Dim lxmlDoc As Xml.XmlDocument
        Dim arrUnitDeleted
        Dim rctScreen As Drawing.Rectangle
        Me.Refresh()

        ' An available list that already holds items means the lists are loaded, so nothing is
        ' rebuilt. Callers that need a reload, such as btnUnitInd_Click, must clear the lists
        ' first.
        If lstUnitAvl.Items.Count > 0 Then
            Exit Sub
        Else
            rctScreen = Screen.PrimaryScreen.WorkingArea
            ' Gives the available panel half of the primary screen's working width after the
            ' splitter. For example, a 1920-pixel width and a 4-pixel splitter give (1920 - 4) / 2
            ' = 958.
            pnlUnitAvl.Width = ((rctScreen.Width) - spltUnit.Width) / 2
            lstUnitAvl.ContextMenu = goFrmMain.mnu_CtxAvl
            lstUnitSel.ContextMenu = goFrmMain.mnu_CtxSel

            dvUnit = ExecuteMethod("Data_GetUniqueList", SelectionType.UnitSelection)

            lxmlDoc = GetLanguageFile()

            ' arrUnitDeleted stays Nothing when UnitDeleted is empty, and the loops below then
            ' treat every row as not deleted.
            If goUserSelection.UnitDeleted.Length > 0 Then
                arrUnitDeleted = Split(goUserSelection.UnitDeleted, ",")
            End If

            lstUnitAvl.Columns.Clear()
            lstUnitSel.Columns.Clear()
            ' Filter mode uses one UNIT column at 95% of the list width. The other mode uses
            ' INDICATOR at 50% and UNIT at 45%. Column headers come from the language file.
            If goUserSelection.FilterByUnit Then

                lstUnitAvl.Columns.Add(GetLngStringValue(lxmlDoc, "UNIT"), _
                                       CInt(lstUnitAvl.Width * 0.95), _
                                       System.Windows.Forms.HorizontalAlignment.Left)
                lstUnitAvl.SmallImageList = goFrmMain.imgLst_16x16

                lstUnitSel.Columns.Add(GetLngStringValue(lxmlDoc, "UNIT"), _
                                       CInt(lstUnitSel.Width * 0.95), _
                                       System.Windows.Forms.HorizontalAlignment.Left)
                lstUnitSel.SmallImageList = goFrmMain.imgLst_16x16

                ' Each row is added twice: once to the available list, and once to the selected
                ' list unless it was deleted. p_Loading True bypasses AddUnit's check that only
                ' previously deleted IDs may be re-added.
                For Each dRowView In dvUnit
                    ' Unit_Global arrives as a string and is converted to the Boolean parameter
                    ' implicitly under Option Strict Off.
                    AddUnit(False, dRowView("Unit_NId").ToString, "", False, _
                             dRowView("Unit_Name").ToString, dRowView("Unit_Global").ToString, True)

                    bFound = False
                    If Not arrUnitDeleted Is Nothing Then
                        For iCount = 0 To UBound(arrUnitDeleted)
                            ' Late-bound comparison of a split string against the Unit_NId field
                            ' value.
                            If arrUnitDeleted(iCount) = dRowView("Unit_NId") Then
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bFound Then
                        AddUnit(True, dRowView("Unit_NId").ToString, "", False, _
                             dRowView("Unit_Name").ToString, dRowView("Unit_Global").ToString, True)
                    End If
                Next

            Else
                lstUnitAvl.Columns.Add(GetLngStringValue(lxmlDoc, "INDICATOR"), _
                                          CInt(lstUnitAvl.Width * 0.5), _
                                          System.Windows.Forms.HorizontalAlignment.Left)

                lstUnitAvl.Columns.Add(GetLngStringValue(lxmlDoc, "UNIT"), _
                                       CInt(lstUnitAvl.Width * 0.45), _
                                       System.Windows.Forms.HorizontalAlignment.Left)
                lstUnitAvl.SmallImageList = goFrmMain.imgLst_16x16

                lstUnitSel.Columns.Add(GetLngStringValue(lxmlDoc, "INDICATOR"), _
                                           CInt(lstUnitSel.Width * 0.5), _
                                           System.Windows.Forms.HorizontalAlignment.Left)
                lstUnitSel.Columns.Add(GetLngStringValue(lxmlDoc, "UNIT"), _
                                       CInt(lstUnitSel.Width * 0.45), _
                                       System.Windows.Forms.HorizontalAlignment.Left)
                lstUnitSel.SmallImageList = goFrmMain.imgLst_16x16

                For Each dRowView In dvUnit
                    ' Without the filter, a row is identified by indicator and unit together. For
                    ' example, indicator 12 and unit 3 give the tag "'12_3'", which is the same
                    ' quoted form that btnUnitInd_Click writes into UnitDeleted.
                    AddUnit(False, "'" & dRowView("Indicator_NId").ToString & "_" & dRowView("Unit_NId").ToString & "'", _
                            dRowView("Indicator_Name").ToString, dRowView("Indicator_Global").ToString, _
                            dRowView("Unit_Name").ToString, dRowView("Unit_Global").ToString, True)

                    bFound = False
                    If Not arrUnitDeleted Is Nothing Then
                        For iCount = 0 To UBound(arrUnitDeleted)
                            ' The key is rebuilt in exactly the tag format so it can match entries
                            ' in UnitDeleted.
                            If arrUnitDeleted(iCount) = "'" & dRowView("Indicator_NId").ToString & "_" & dRowView("Unit_NId").ToString & "'" Then
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bFound Then
                        AddUnit(True, "'" & dRowView("Indicator_NId").ToString & "_" & dRowView("Unit_NId").ToString & "'", _
                           dRowView("Indicator_Name").ToString, dRowView("Indicator_Global").ToString, _
                           dRowView("Unit_Name").ToString, dRowView("Unit_Global").ToString, True)
                    End If
                Next
            End If
            ShowUnitCount()
            dvUnit = Nothing
            dRowView = Nothing
            lxmlDoc = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Creates one ListViewItem and puts it in the selected list (p_SelectedList) or the available
    ''' list. p_Loading marks calls from GetUnit, which skip the UnitDeleted check and bookkeeping.
    ''' </summary>
    Private Sub AddUnit(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, ByVal p_IndicatorGlobal As Boolean, _
                         ByVal p_UnitName As String, ByVal p_UnitGlobal As Boolean, ByVal p_Loading As Boolean)
        Dim lvwItem As ListViewItem
        Dim arrDeleted As String()
        Dim bAddItem As Boolean

        bAddItem = True
        ' Split of an empty UnitDeleted returns one empty string, so no real ID is found, and user
        ' adds to the selected list are then refused.
        arrDeleted = Split(goUserSelection.UnitDeleted, ",")
        ' Outside loading, a row may enter the selected list only if its ID is in UnitDeleted,
        ' which means it was removed earlier. This stops an already selected unit from being
        ' duplicated. Adds to the available list always proceed.
        If p_SelectedList AndAlso p_Loading = False AndAlso Array.IndexOf(arrDeleted, p_ID) = -1 Then
            bAddItem = False
        End If

        If bAddItem Then
            Dim i As Integer
            lvwItem = New ListViewItem

            ' Turning off the shared item style lets each subitem keep its own global colour.
            lvwItem.UseItemStyleForSubItems = False
            lvwItem.Tag = p_ID
            lvwItem.ImageIndex = 0
            ' In filter mode the item text is the unit name. Otherwise it is the indicator name,
            ' with the unit in a second column. Colour is applied only when the name is global and
            ' gbShowGlobalColor is on.
            If goUserSelection.FilterByUnit Then
                lvwItem.Text = p_UnitName
                If p_UnitGlobal = True Then
                    If gbShowGlobalColor Then
                        lvwItem.SubItems(0).ForeColor = goGlobalColor
                    End If
                End If
            Else
                lvwItem.Text = p_IndicatorName
                If p_IndicatorGlobal = True Then
                    If gbShowGlobalColor Then
                        lvwItem.SubItems(0).ForeColor = goGlobalColor
                    End If
                End If
            End If

            ' A second column is added only when an indicator name is given. Filter-mode callers
            ' pass "", so those items keep a single column.
            If p_IndicatorName.Length > 0 Then
                lvwItem.SubItems.Add(p_UnitName)
                If p_UnitGlobal = True AndAlso gbShowGlobalColor Then
                    lvwItem.SubItems(1).ForeColor = goGlobalColor
                End If
            End If

            If p_SelectedList Then
                lstUnitSel.Items.Add(lvwItem)
            Else
                lstUnitAvl.Items.Add(lvwItem)
            End If

            lvwItem = Nothing

            ' Set on every add, including loads, so the data view is rebuilt on next use.
            gbChangeDataview = True
            ' After a user add to the selected list, the ID is removed from UnitDeleted. Its array
            ' slot is set to Nothing and the rest are rejoined. For example, "5,9" with ID 9
            ' becomes "5". Only the first occurrence of a repeated ID is dropped.
            If p_SelectedList AndAlso p_Loading = False Then
                goUserSelection.UnitDeleted = ""
                ' IndexOf cannot return -1 here, because bAddItem already required the ID to be
                ' present.
                arrDeleted(Array.IndexOf(arrDeleted, p_ID)) = Nothing

                For i = 0 To arrDeleted.Length - 1
                    If Not IsNothing(arrDeleted(i)) Then
                        If goUserSelection.UnitDeleted.Length > 0 Then
                            goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & ","
                        End If

                        goUserSelection.UnitDeleted = goUserSelection.UnitDeleted & arrDeleted(i)
                    End If
                Next
            End If
        End If

        bAddItem = False
        lvwItem = Nothing
        arrDeleted = Nothing


    End Sub

    ''' <summary>
    ''' Unit counterpart of btnIUS_Click. "I_SHOW" flips to hiding indicators (FilterByUnit True)
    ''' with the IND images, then the unit lists are rebuilt.
    ''' </summary>
    Private Sub btnUnitInd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnitInd.Click

        Me.Cursor = Cursors.WaitCursor

        Dim oPrevImage As Image = btnUnitInd.Image
        If btnUnitInd.Tag = "I_SHOW" Then
            mbUnitHideInd = True
            btnUnitInd.Tag = "I_HIDE"
            btnUnitInd.Image = Image.FromFile(gsFldrCommonImages & "IND_normal.png")
        Else
            btnUnitInd.Tag = "I_SHOW"
            mbUnitHideInd = False
            btnUnitInd.Image = Image.FromFile(gsFldrCommonImages & "IND_down.png")

        End If
        If Not oPrevImage Is Nothing Then oPrevImage.Dispose()

        ' Set before clearing and reloading, because Data_ChangeFilter, GetUnit and AddUnit all
        ' branch on FilterByUnit.
        goUserSelection.FilterByUnit = mbUnitHideInd

        'Clear Unit list items
        lstUnitAvl.Items.Clear()
        ' Emptying lstUnitAvl is what lets GetUnit pass its early exit and reload.
        lstUnitSel.Items.Clear()

        Dim lstrCmdStr As String = ""
        Dim dvUnit As DataView = ExecuteMethod("Data_ChangeFilter", SelectionType.UnitSelection)
        If Not IsNothing(dvUnit) Then
            For Each dRowView As DataRowView In dvUnit
                If lstrCmdStr.Length > 0 Then
                    lstrCmdStr = lstrCmdStr & ","
                End If
                ' Filter mode stores bare Unit_NId values. The indicator mode quotes each value to
                ' match the quoted "'indicator_unit'" tags, for example "'12_3'".
                If mbUnitHideInd Then
                    lstrCmdStr = lstrCmdStr & dRowView(0).ToString
                Else
                    lstrCmdStr = lstrCmdStr & "'" & dRowView(0).ToString & "'"
                End If
            Next
            ' Left unchanged when Data_ChangeFilter returns Nothing.
            goUserSelection.UnitDeleted = lstrCmdStr
        End If

        GetUnit()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Adds dragged unit rows to the selected list. Each row's global flags are read from subitem
    ''' colours, and AddUnit applies the re-add check.
    ''' </summary>
    Private Sub lstUnitSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUnitSel.DragDrop
        Dim oItemEnum As ListView.SelectedListViewItemCollection
        Dim lvwItem As ListViewItem
        Dim bIndStatus As Boolean = False
        Dim bUnitStatus As Boolean = False

        ' Drops that are not a ListView selection leave the handler with no change.
        oItemEnum = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oItemEnum Is Nothing Then Exit Sub

        ' One column in filter mode; otherwise subitem 0 holds the indicator and subitem 1 the
        ' unit.
        If goUserSelection.FilterByUnit Then
            For Each lvwItem In oItemEnum

                bUnitStatus = lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor)

                AddUnit(True, lvwItem.Tag.ToString, "", False, lvwItem.SubItems(0).Text, _
                         bUnitStatus, False)
            Next lvwItem
        Else

            For Each lvwItem In oItemEnum
                bIndStatus = lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor)
                bUnitStatus = lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor)
                AddUnit(True, lvwItem.Tag.ToString, lvwItem.SubItems(0).Text, bIndStatus, _
                                         lvwItem.SubItems(1).Text, bUnitStatus, False)
            Next lvwItem
        End If
        ShowUnitCount()
        oItemEnum = Nothing
        lvwItem = Nothing
        bIndStatus = False
        bUnitStatus = False
    End Sub

    ''' <summary>
    ''' Same effect choice as the source list: Copy with only the left button down, Move for other
    ''' key states, and every effect for data without a text format.
    ''' </summary>
    Private Sub lstUnitSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstUnitSel.DragEnter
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

    ''' <summary>
    ''' The drag carries lstUnitAvl's live SelectedItems collection, which lstUnitSel_DragDrop casts
    ''' back.
    ''' </summary>
    Private Sub lstUnitAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstUnitAvl.ItemDrag
        lstUnitAvl.DoDragDrop(lstUnitAvl.SelectedItems, DragDropEffects.All)
    End Sub

#End Region

#Region "Sub Group Selection"

    ''' <summary>
    ''' Subgroup counterpart of the unit selection, switching per item between a single name column
    ''' (FilterBySubgroup) and two name columns, each with a colour-derived global flag.
    ''' </summary>
    Private Sub lstsubgrpAvl_SelectItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubgrpSelect.Click, lstSubgrpAvl.DoubleClick
        Dim lvwItem As ListViewItem

        For Each lvwItem In lstSubgrpAvl.SelectedItems

            ' The filter flag is tested inside the loop, so each item is checked against the
            ' current mode.
            If goUserSelection.FilterBySubgroup Then
                AddSubgrp(True, lvwItem.Tag.ToString, "", False, lvwItem.Text, _
                        IIf(lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False)
            Else

                AddSubgrp(True, lvwItem.Tag.ToString, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(1).Text, _
                        IIf(lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), False)
            End If
        Next
        ShowSubgrpCount()
        lvwItem = Nothing
    End Sub

    ''' <summary>
    ''' Copies every available subgroup, not just highlighted ones, using the same column layout
    ''' choice as lstsubgrpAvl_SelectItems.
    ''' </summary>
    Private Sub lstsubgrpAvl_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubgrpSelectAll.Click
        Dim lvwItem As ListViewItem

        For Each lvwItem In lstSubgrpAvl.Items

            If goUserSelection.FilterBySubgroup Then
                AddSubgrp(True, lvwItem.Tag.ToString, "", False, lvwItem.Text, _
                        IIf(lvwItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False)
            Else
                AddSubgrp(True, lvwItem.Tag.ToString, lvwItem.Text, _
                        IIf(lvwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        lvwItem.SubItems(1).Text, _
                        IIf(lvwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), False)
            End If
        Next
        ' Counts are refreshed once after all subgroups are passed to AddSubgrp.
        ShowSubgrpCount()
        lvwItem = Nothing
    End Sub
#End Region

End Class
