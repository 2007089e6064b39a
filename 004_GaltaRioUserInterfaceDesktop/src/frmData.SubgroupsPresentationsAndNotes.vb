' Manages the subgroup selection step of the data form, where the available list always holds
' every unique subgroup row and the selected list holds those rows minus the ones in the
' comma-separated exclusion list goUserSelection.SubgroupDeleted. Removing, adding, dragging and
' the indicator toggle all edit that exclusion list and the two list views together, then refresh
' the header counts and set gbChangeDataview. GetSubgrp rebuilds both lists only when the
' available list is empty, so callers that change the mode clear the lists first. The file also
' opens the map, graph, table and calculation dialogs, sends shortcut commands to the list of the
' current view, and reloads notes filter settings from a preferences file or the notes control.
Imports System.Xml
Imports System.Globalization
Imports Galtario.Userinterface.Queries

Partial Public Class frmData
    Inherits RTLForm

#Region "Unit/Subgroup Related Routines"
    ''' <summary>
    ''' Appends the Tag of each highlighted selected item to the exclusion list and removes the
    ''' item, so that GetSubgrp leaves it out of the selected list on the next rebuild; for example,
    ''' "3" followed by tags 7 and 9 gives "3,7,9".
    ''' </summary>
    Private Sub lstsubgrpSel_RemoveItems(ByVal sender As Object, ByVal e As EventArgs) Handles lstSubgrpSel.DoubleClick, btnSubgrpRemove.Click
        Dim lli As ListViewItem
        For Each lli In lstSubgrpSel.SelectedItems
            If (goUserSelection.SubgroupDeleted.Length > 0) Then
                goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & ","
            End If
            goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & lli.Tag.ToString()
            lli.Remove()
        Next

        ShowSubgrpCount()
        gbChangeDataview = True
        lli = Nothing
    End Sub
    ''' <summary>
    ''' Enumerates a copy of the Items collection because each item is removed inside the loop,
    ''' which would otherwise alter the collection being walked.
    ''' </summary>
    Private Sub lstsubgrpSel_RemoveAll(ByVal sender As Object, ByVal e As EventArgs) Handles btnsubgrpremoveall.Click
        Dim lli As ListViewItem
        For Each lli In New ArrayList(lstSubgrpSel.Items)
            If (goUserSelection.SubgroupDeleted.Length > 0) Then
                goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & ","
            End If
            goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & lli.Tag.ToString()
            lli.Remove()
        Next

        ShowSubgrpCount()
        gbChangeDataview = True
        lli = Nothing
    End Sub
    ''' <summary>
    ''' Enter moves items in the direction of the list that raised the key, Delete removes only from
    ''' the selected list, and A highlights every item of whichever list raised it; the lists are
    ''' identified by lower-cased control name.
    ''' </summary>
    Private Sub Keyboard_Shortcuts_Subgrp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstSubgrpSel.KeyUp, lstSubgrpAvl.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If DirectCast(sender, ListView).Name.ToLower = "lstsubgrpavl" Then lstsubgrpAvl_SelectItems(Nothing, Nothing)
                If DirectCast(sender, ListView).Name.ToLower = "lstsubgrpsel" Then lstsubgrpSel_RemoveItems(Nothing, Nothing)
            Case Keys.Delete
                If DirectCast(sender, ListView).Name.ToLower = "lstsubgrpsel" Then lstsubgrpSel_RemoveItems(Nothing, Nothing)
            Case Keys.A
                'Select All
                Dim objlist As ListView
                Dim ilstCount As Integer
                objlist = CType(sender, ListView)
                For ilstCount = 0 To objlist.Items.Count - 1
                    objlist.Items(ilstCount).Selected = True

                Next
        End Select

        ' Runs after every key, including ones not handled above, so the header counts always
        ' match the lists.
        ShowSubgrpCount()
    End Sub
    ''' <summary>
    ''' Writes each list's item count into its header label, passing an empty text instead of "0"
    ''' when the list is empty.
    ''' </summary>
    Private Sub ShowSubgrpCount()
        Dim xmlLang As XmlDocument

        xmlLang = GetLanguageFile()
        If lstSubgrpAvl.Items.Count > 0 Then
            SetLabelPanel(lblSubgrpAvlHeader, "AVAILABLE", CStr(lstSubgrpAvl.Items.Count))
        Else
            SetLabelPanel(lblSubgrpAvlHeader, "AVAILABLE", "")
        End If
        If lstSubgrpSel.Items.Count > 0 Then
            SetLabelPanel(lblSubgrpSelHeader, "SELECTED", CStr(lstSubgrpSel.Items.Count))
        Else
            SetLabelPanel(lblSubgrpSelHeader, "SELECTED", "")
        End If
        xmlLang = Nothing
    End Sub
    ''' <summary>
    ''' Fills both subgroup lists from the unique subgroup DataView, adding every row to the
    ''' available list and only rows whose ID is absent from the exclusion list to the selected
    ''' list.
    ''' </summary>
    Private Sub GetSubgrp()
        Dim drSubgrp As DataRowView
        Dim i As Integer
        Dim dvSubgrp As DataView
        Dim bFound As Boolean
        Dim XmlLang As XmlDocument
        Dim SplittedArray As Object

        ' An already filled available list means the lists are current; btnSGInd_Click clears both
        ' lists before calling this so a mode change forces a refill.
        If lstSubgrpAvl.Items.Count > 0 Then Exit Sub

        ' Gives the available panel half of the screen's working width left after the splitter, so
        ' both panels start the same size.
        pnlSubgroupAvl.Width = (Screen.PrimaryScreen.WorkingArea.Width - spltSubgrp.Width) / 2

        lstSubgrpAvl.ContextMenu = goFrmMain.mnu_CtxAvl
        lstSubgrpSel.ContextMenu = goFrmMain.mnu_CtxSel

        dvSubgrp = ExecuteMethod("Data_GetUniqueList", New Object() {SelectionType.Subgroup})

        XmlLang = GetLanguageFile()
        ' SplittedArray stays Nothing when nothing is excluded, and the lookups below then skip
        ' the search and select every row.
        If goUserSelection.SubgroupDeleted.Length > 0 Then
            SplittedArray = Split(goUserSelection.SubgroupDeleted, ",", -1)
        End If

        lstSubgrpAvl.Columns.Clear()
        lstSubgrpSel.Columns.Clear()

        If goUserSelection.FilterBySubgroup Then
            'Fill subgroup
            lstSubgrpAvl.Columns.Add(GetLngStringValue(XmlLang, "SUBGROUP"), CInt(lstSubgrpAvl.Width * 0.95), HorizontalAlignment.Left)
            lstSubgrpAvl.SmallImageList = goFrmMain.imgLst_16x16

            lstSubgrpSel.Columns.Add(GetLngStringValue(XmlLang, "SUBGROUP"), CInt(lstSubgrpSel.Width * 0.95), HorizontalAlignment.Left)
            lstSubgrpSel.SmallImageList = goFrmMain.imgLst_16x16

            ' In subgroup-only mode the item ID is the bare Subgroup_Val_NId, so exclusion entries
            ' compare directly with that column.
            For Each drSubgrp In dvSubgrp
                ' The last argument True (loading) makes AddSubgrp skip its exclusion check and
                ' list edit, because this loop filters the selected list itself.
                AddSubgrp(False, drSubgrp("Subgroup_Val_NId").ToString, "", False, drSubgrp("Subgroup_Val").ToString, drSubgrp("Subgroup_Val_Global").ToString, True)

                bFound = False
                If SplittedArray IsNot Nothing Then
                    For i = 0 To UBound(SplittedArray, 1)
                        If SplittedArray(i) = drSubgrp("Subgroup_Val_NId") Then
                            bFound = True
                            Exit For
                        End If
                    Next
                End If

                If bFound = False Then
                    AddSubgrp(True, drSubgrp("Subgroup_Val_NId").ToString, "", False, drSubgrp("Subgroup_Val").ToString, drSubgrp("Subgroup_Val_Global").ToString, True)
                End If
            Next
        Else
            'Fill Unit
            lstSubgrpAvl.Columns.Add(GetLngStringValue(XmlLang, "INDICATOR"), CInt(lstSubgrpAvl.Width * 0.5), HorizontalAlignment.Left)
            lstSubgrpAvl.Columns.Add(GetLngStringValue(XmlLang, "SUBGROUP"), CInt(lstSubgrpAvl.Width * 0.45), HorizontalAlignment.Left)
            lstSubgrpAvl.SmallImageList = goFrmMain.imgLst_16x16

            lstSubgrpSel.Columns.Add(GetLngStringValue(XmlLang, "INDICATOR"), CInt(lstSubgrpSel.Width * 0.5), HorizontalAlignment.Left)
            lstSubgrpSel.Columns.Add(GetLngStringValue(XmlLang, "SUBGROUP"), CInt(lstSubgrpSel.Width * 0.45), HorizontalAlignment.Left)
            lstSubgrpSel.SmallImageList = goFrmMain.imgLst_16x16

            ' In indicator mode the item ID is a quoted pair such as "'12_4'" for Indicator_NId 12
            ' and Subgroup_Val_NId 4; ShowInformation later splits this form on the underscore.
            For Each drSubgrp In dvSubgrp
                AddSubgrp(False, "'" + drSubgrp("Indicator_NId").ToString + "_" + drSubgrp("Subgroup_Val_NId").ToString & "'", drSubgrp("Indicator_Name").ToString, drSubgrp("Indicator_Global").ToString, drSubgrp("Subgroup_Val").ToString, drSubgrp("Subgroup_Val_Global").ToString, True)

                bFound = False
                If SplittedArray IsNot Nothing Then
                    For i = 0 To UBound(SplittedArray, 1)
                        If SplittedArray(i) = "'" + drSubgrp("Indicator_NId").ToString + "_" + drSubgrp("Subgroup_Val_NId").ToString & "'" Then
                            bFound = True

                            Exit For
                        End If
                    Next
                End If

                If bFound = False Then
                    AddSubgrp(True, "'" + drSubgrp("Indicator_NId").ToString + "_" + drSubgrp("Subgroup_Val_NId").ToString & "'", drSubgrp("Indicator_Name").ToString, drSubgrp("Indicator_Global").ToString, drSubgrp("Subgroup_Val").ToString, drSubgrp("Subgroup_Val_Global").ToString, True)
                End If
            Next
        End If
        ShowSubgrpCount()
        dvSubgrp = Nothing
        drSubgrp = Nothing
        XmlLang = Nothing
    End Sub
    ''' <summary>
    ''' Builds one list item and adds it to the selected or available list; when a user adds to the
    ''' selected list (p_Loading False), only IDs currently in the exclusion list are accepted,
    ''' which stops an item already selected from being added twice.
    ''' </summary>
    Private Sub AddSubgrp(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, ByVal p_IndicatorGlobal As Boolean, ByVal p_subgrpName As String, ByVal p_subgrpGlobal As Boolean, ByVal p_Loading As Boolean)
        Dim itm As ListViewItem
        Dim bAddSubgrp As Boolean = True
        ' Splitting an empty exclusion list yields an array whose single element is an empty
        ' string, so IndexOf still returns -1 for any real ID.
        Dim SplitArr() As String = Split(goUserSelection.SubgroupDeleted, ",", -1)

        If p_SelectedList = True Then
            If p_Loading = False Then
                If Array.IndexOf(SplitArr, p_ID) = -1 Then
                    bAddSubgrp = False
                End If
            End If
        End If

        If bAddSubgrp Then
            itm = New ListViewItem
            ' Lets each column carry its own ForeColor, so the indicator and subgroup cells can be
            ' shown in the global colour separately.
            itm.UseItemStyleForSubItems = False
            itm.Tag = p_ID
            itm.ImageIndex = 0

            ' Indicator mode puts the indicator in the first column and the subgroup in a second
            ' sub-item; subgroup mode has just one column.
            If goUserSelection.FilterBySubgroup = False Then
                itm.Text = p_IndicatorName
                If p_IndicatorGlobal AndAlso (gbShowGlobalColor) Then itm.SubItems(0).ForeColor = goGlobalColor
                itm.SubItems.Add(p_subgrpName)
                If p_subgrpGlobal AndAlso (gbShowGlobalColor) Then itm.SubItems(1).ForeColor = goGlobalColor
            Else
                itm.Text = p_subgrpName
                If p_subgrpGlobal AndAlso (gbShowGlobalColor) Then itm.SubItems(0).ForeColor = goGlobalColor
            End If

            If p_SelectedList Then
                lstSubgrpSel.Items.Add(itm)
            Else
                lstSubgrpAvl.Items.Add(itm)
            End If
            itm = Nothing

            gbChangeDataview = True

            ' Once the item is selected again its ID is dropped from the exclusion list: the
            ' matching entry is set to Nothing and the rest are rejoined, so "3,7,9" becomes "3,9"
            ' when ID 7 is added.
            If p_SelectedList Then
                If p_Loading = False Then
                    goUserSelection.SubgroupDeleted = ""
                    SplitArr(Array.IndexOf(SplitArr, p_ID)) = Nothing

                    Dim i As Integer
                    For i = 0 To SplitArr.Length - 1
                        If IsNothing(SplitArr(i)) = False Then
                            If goUserSelection.SubgroupDeleted.Length > 0 Then
                                goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & ","
                            End If
                            goUserSelection.SubgroupDeleted = goUserSelection.SubgroupDeleted & SplitArr(i)
                        End If
                    Next
                End If
            End If
        End If
        bAddSubgrp = False
        itm = Nothing
        SplitArr = Nothing

    End Sub
    ''' <summary>
    ''' Toggles between showing and hiding the indicator column, stores the new mode in
    ''' goUserSelection.FilterBySubgroup and rebuilds the lists for that mode.
    ''' </summary>
    Private Sub btnSGInd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSGInd.Click
        Dim dvSubgrp As DataView
        Dim drSubgrp As DataRowView
        Dim strSelVal As String
        Dim oldImage As System.Drawing.Image = btnSGInd.Image
        Me.Cursor = Cursors.WaitCursor
        'Hide Indicator
        If btnSGInd.Tag = "I_SHOW" Then
            mbSGHideInd = True
            btnSGInd.Tag = "I_HIDE"
            btnSGInd.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IND_normal.png")
        Else
            btnSGInd.Tag = "I_SHOW"
            mbSGHideInd = False
            btnSGInd.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IND_down.png")
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        'Re-sets the user selection
        goUserSelection.FilterBySubgroup = mbSGHideInd

        ' Both lists are cleared so that GetSubgrp's early exit does not keep items built for the
        ' old mode.
        lstSubgrpAvl.Items.Clear()
        lstSubgrpSel.Items.Clear()

        strSelVal = ""

        ' The first column of each returned row becomes the new exclusion list, quoted in
        ' indicator mode so entries match that mode's item IDs, such as "'12_4'".
        dvSubgrp = ExecuteMethod("Data_ChangeFilter", New Object() {SelectionType.Subgroup})

        If (IsNothing(dvSubgrp) = False) Then
            For Each drSubgrp In dvSubgrp
                If strSelVal.Length > 0 Then strSelVal = strSelVal & ","
                If mbSGHideInd Then
                    strSelVal = strSelVal & drSubgrp(0).ToString
                Else
                    strSelVal = strSelVal & "'" & drSubgrp(0).ToString & "'"
                End If
            Next
            goUserSelection.SubgroupDeleted = strSelVal
        End If

        GetSubgrp()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Adds each dragged item to the selected list through AddSubgrp in non-loading mode, so only
    ''' excluded items are added and each is removed from the exclusion list.
    ''' </summary>
    Private Sub lstSubgrpSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSubgrpSel.DragDrop
        ' Drag and Drop Reorder Function
        Dim liColl As ListView.SelectedListViewItemCollection
        Dim itm As ListViewItem
        Dim p_isGlblInd As Boolean = False
        Dim p_isGlblSubGrp As Boolean = False

        ' Reads the drop data by its first available format and casts it to the selected-items
        ' collection that lstSubgrpAvl_ItemDrag passes; any other payload is ignored.
        liColl = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If liColl Is Nothing Then Exit Sub

        For Each itm In liColl
            If goUserSelection.FilterBySubgroup Then
                ' Whether a value is global is recovered from the cell's ForeColor; when global
                ' colouring is off no cell carries goGlobalColor, so the flags come out False.
                AddSubgrp(True, itm.Tag.ToString, "", False, itm.SubItems(0).Text, IIf(itm.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False)
            Else
                p_isGlblInd = False
                p_isGlblSubGrp = False
                If itm.SubItems(0).ForeColor.Equals(goGlobalColor) Then
                    p_isGlblInd = True
                End If
                If itm.SubItems(1).ForeColor.Equals(goGlobalColor) Then
                    p_isGlblSubGrp = True
                End If
                AddSubgrp(True, itm.Tag.ToString, itm.SubItems(0).Text, p_isGlblInd, itm.SubItems(1).Text, p_isGlblSubGrp, False)
            End If
        Next
        ShowSubgrpCount()
        liColl = Nothing
        itm = Nothing
        p_isGlblInd = False
        p_isGlblSubGrp = False
    End Sub
    ''' <summary>
    ''' Text data gets Copy when the key state is exactly 1 (left mouse button with no modifier
    ''' keys) and Move otherwise, while any other payload, such as the item collection from the
    ''' available list, is allowed every effect.
    ''' </summary>
    Private Sub lstSubgrpSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSubgrpSel.DragEnter
        ' Assigns the drop effect for the drag event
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
    ''' Starts a drag that carries the available list's highlighted items as a collection, which
    ''' lstSubgrpSel_DragDrop reads back.
    ''' </summary>
    Private Sub lstSubgrpAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSubgrpAvl.ItemDrag
        lstSubgrpAvl.DoDragDrop(lstSubgrpAvl.SelectedItems, DragDropEffects.All)
    End Sub
#End Region
#Region "Map Related Routines"

    ''' <summary>
    ''' Opens the map dialog only when the grid has rows, and restores giRecordCount afterwards so
    ''' the form keeps the count it had before the dialog ran.
    ''' </summary>
    Private Sub lblPresentationMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPresentationMap.Click
        Dim objWhatSheet As frmMap
        Dim iRecordCount As Integer

        If dgdata.Rows.Count = 0 Then Exit Sub

        UpdateMetaDataInfo()
        UpdateICInfo()
        iRecordCount = giRecordCount
        objWhatSheet = New frmMap

        Try
            objWhatSheet.ShowDialog()
        Catch ex As Exception
            ' A failure inside the map dialog is reported to the user instead of leaving this
            ' handler.
            ShowErrorMessage(ex)
        End Try

        objWhatSheet = Nothing
        giRecordCount = iRecordCount
    End Sub

#End Region
#Region "Graph Related Routines"

    Private Sub lblPresentationGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPresentationGraph.Click
        Dim objWhatSheet As frmGraphWizard
        Dim iRecordCount As Integer

        If dgdata.Rows.Count = 0 Then Exit Sub

        UpdateMetaDataInfo()
        UpdateICInfo()

        ' The graph wizard is refused above 5000 records; here the count is checked after
        ' UpdateMetaDataInfo and UpdateICInfo have run.
        If giRecordCount > 5000 Then
            ShowMsg(MessageStrings.Too_Many_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        iRecordCount = giRecordCount

        objWhatSheet = New frmGraphWizard

        ' The wizard picks up the denominator menu state at the moment it opens.
        objWhatSheet.IncludeDenominator = mnuDenominator.Checked

        objWhatSheet.ShowDialog()

        objWhatSheet = Nothing
        giRecordCount = iRecordCount
    End Sub

#End Region
#Region "Table Related Routines"

    Private Sub lblPresentationTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPresentationTable.Click
        Dim objWhatSheet As frmTable1
        Dim iRecordCount As Integer

        If dgdata.Rows.Count = 0 Then Exit Sub

        ' Unlike the graph path, the 5000-record limit here is checked before UpdateMetaDataInfo
        ' and UpdateICInfo run, using the count as it already stood.
        If giRecordCount > 5000 Then
            ShowMsg(MessageStrings.Too_Many_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        UpdateMetaDataInfo()
        UpdateICInfo()

        ' giRecordCount is saved and restored around the dialog for the same reason as in the map
        ' and graph handlers.
        iRecordCount = giRecordCount
        objWhatSheet = New frmTable1
        objWhatSheet.Dispose()
        objWhatSheet = New frmTable1

        objWhatSheet.IncludeDenominator = mnuDenominator.Checked

        objWhatSheet.ShowDialog()
        objWhatSheet.Dispose()
        objWhatSheet = Nothing
        giRecordCount = iRecordCount
    End Sub

#End Region
#Region "Caluculate Related Routines"
    ''' <summary>
    ''' Builds the calculation list from the six frmCalculates.WizardType values numbered 1 to 6,
    ''' showing each one's upper-cased name looked up in the language file and keeping its number as
    ''' the list value.
    ''' </summary>
    Private Sub FillCalculateOptions()
        Dim XmlLang As XmlDocument
        Dim dtCalc As DataTable
        Dim dr(1) As String

        XmlLang = GetLanguageFile()
        dtCalc = New DataTable

        dtCalc.Columns.Add("Name")
        dtCalc.Columns.Add("Value")

        For iCount As Integer = 1 To 6
            dr(0) = GetLngStringValue(XmlLang, CType(iCount, frmCalculates.WizardType).ToString().ToUpper)
            ' The number is stored as text in a default string column; lstCalculate_DoubleClick
            ' converts SelectedValue back to WizardType, so display order and value stay paired.
            dr(1) = iCount
            dtCalc.Rows.Add(dr)
        Next
        ' Clearing DataSource first makes the list rebind fully when this runs again, for example
        ' after a language change.
        lstCalculate.DataSource = Nothing
        lstCalculate.DataSource = dtCalc
        lstCalculate.DisplayMember = "Name"
        lstCalculate.ValueMember = "Value"

        XmlLang = Nothing

    End Sub

    ''' <summary>
    ''' Switches to view 5, the calculation view, but only when the grid has rows to calculate from.
    ''' </summary>
    Private Sub lblCalculate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCalculate.Click
        If dgdata.Rows.Count = 0 Then Exit Sub

        ChangeView(5, False, False)

    End Sub

    Private Sub lstCalculate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCalculate.DoubleClick
        Dim objWhatSheet As frmCalculates
        Dim objThread As Threading.Thread
        Dim ccInfo As System.Globalization.CultureInfo

        If lstCalculate.SelectedItems.Count = 0 Then Exit Sub

        ' The thread culture is forced to en-US while the wizard runs, so number and date
        ' formatting inside it does not depend on the user's locale; Finally restores the previous
        ' culture even if the wizard throws.
        objThread = Threading.Thread.CurrentThread
        ccInfo = objThread.CurrentCulture()
        Try
            objThread.CurrentCulture = New CultureInfo("en-US")
            objWhatSheet = New frmCalculates(CType(lstCalculate.SelectedValue, frmCalculates.WizardType))
            objWhatSheet.ShowDialog()
            objWhatSheet.Dispose()
        Finally
            objThread.CurrentCulture = ccInfo
        End Try

    End Sub
#End Region
#Region "Shortcut Keys Related Routines"
    ''' <summary>
    ''' miCurrentView 1, 2 and 3 pick the source, unit and subgroup lists; any other view makes the
    ''' shortcut do nothing.
    ''' </summary>
    Public Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Select Case miCurrentView
            Case 1
                lstSourceAvl_SelectAll(Nothing, Nothing)
            Case 2
                lstUnitAvl_SelectAll(Nothing, Nothing)
            Case 3
                lstsubgrpAvl_SelectAll(Nothing, Nothing)
        End Select
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Select Case miCurrentView
            Case 1
                lstSourceAvl_SelectItems(Nothing, Nothing)
            Case 2
                lstUnitAvl_SelectItems(Nothing, Nothing)
            Case 3
                lstsubgrpAvl_SelectItems(Nothing, Nothing)
        End Select
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Shows the information sheet for the first highlighted selected item, only when indicator
    ''' columns are shown, because only then does the Tag hold an underscore-joined, quoted ID pair.
    ''' </summary>
    Public Sub ShowInformation()
        Me.Cursor = Cursors.WaitCursor
        Select Case miCurrentView
            Case 1
                If (lstSourceSel.SelectedItems.Count > 0 AndAlso mbSrcHideIUS = False) Then
                    ' For source tags the NId is the second part of the pair; for example "'5_21'"
                    ' splits into "'5" and "21'", and removing quotes gives 21.
                    iSourceNID = CInt(Replace(Split(CType(lstSourceSel.SelectedItems.Item(0).Tag, String), "_")(1), "'", ""))
                    ShowInformation(InformationSheets.SourceInfo)
                End If
            Case 2
                If (lstUnitSel.SelectedItems.Count > 0 AndAlso mbUnitHideInd = False) Then
                    ' For unit and subgroup tags the indicator NId is the first part; "'12_4'"
                    ' gives "'12" and then 12.
                    iIndNID = CInt(Replace(Split(CType(lstUnitSel.SelectedItems.Item(0).Tag, String), "_")(0), "'", ""))
                    ShowInformation(InformationSheets.IndicatorInfo)
                End If
            Case 3
                If (lstSubgrpSel.SelectedItems.Count > 0 AndAlso mbSGHideInd = False) Then
                    iIndNID = CInt(Replace(Split(CType(lstSubgrpSel.SelectedItems.Item(0).Tag, String), "_")(0), "'", ""))
                    ShowInformation(InformationSheets.IndicatorInfo)
                End If
        End Select
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' bHighlighted True removes only the highlighted items of the current view's selected list,
    ''' and False removes all of them.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Select Case miCurrentView
            Case 1
                If bHighlighted = True Then
                    lstSourceSel_RemoveItems(Nothing, Nothing)
                Else
                    lstSourceSel_RemoveAll(Nothing, Nothing)
                End If
            Case 2
                If bHighlighted = True Then
                    lstUnitSel_RemoveItems(Nothing, Nothing)
                Else
                    lstUnitSel_RemoveAll(Nothing, Nothing)
                End If
            Case 3
                If bHighlighted = True Then
                    lstsubgrpSel_RemoveItems(Nothing, Nothing)
                Else
                    lstsubgrpSel_RemoveAll(Nothing, Nothing)
                End If
        End Select
        Me.Cursor = Cursors.Default
    End Sub
#End Region
#Region "Notes Related Routines"
    ''' <summary>
    ''' Toggles the notes panel: when the splitter sits at its lowest point the panel opens to
    ''' NOTES_DISPLAY_HEIGHT, otherwise the splitter is pushed to the bottom, leaving only
    ''' Panel2MinSize.
    ''' </summary>
    Private Sub SplitContainer1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.DoubleClick
        If SplitContainer1.SplitterDistance + SplitContainer1.SplitterRectangle.Height = SplitContainer1.Height - SplitContainer1.Panel2MinSize Then
            SplitContainer1.SplitterDistance = SplitContainer1.Height - NOTES_DISPLAY_HEIGHT
        Else
            SplitContainer1.SplitterDistance = SplitContainer1.Height - SplitContainer1.Panel2MinSize
        End If
    End Sub
    ''' <summary>
    ''' Saves the current selection to the temporary data view file before applying the notes
    ''' filter, so ResetOriginalDataView can later load it from the same StoragePath.
    ''' </summary>
    Private Sub ShwRelatedDetails() Handles UctNotes11.uctNotes1_ShwRelatedDetails
        goUserSelection.StoragePath = gsFldrStock & "Temp\OrgDataView.prf"
        goUserSelection.Save()
        ReadFilerConditions()
    End Sub

    Public Sub ApplyNotes() Handles UctNotes11.uctNotes1_btnApply_Click
        goUserSelection.StoragePath = gsFldrStock & "Temp\OrgDataView.prf"
        goUserSelection.Save()
        ReadFilerConditions()
    End Sub

    ''' <summary>
    ''' Replaces the whole selection with the file at StoragePath and redraws from view 0; with no
    ''' path or no file nothing changes.
    ''' </summary>
    Public Sub ResetOriginalDataView() Handles UctNotes11.uctNotes1_btnReset_Click
        'load user default data view if available
        If goUserSelection.StoragePath <> "" Then
            If IO.File.Exists(goUserSelection.StoragePath) Then
                goUserSelection = UserSelections.Load(goUserSelection.StoragePath)
                ReloadSelections()
                ChangeView(0, True, True)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads the six notes filter settings and applies them. For DXN data they come from the
    ''' mru_notes_data section of DX_Pref.xml, found through the exchange_folder entry in da.xml;
    ''' otherwise they come from the notes control's properties.
    ''' </summary>
    Public Sub ReadFilerConditions()
        Try
            Dim sXMLFileDAXMLPath As String
            Dim sEXPFolder As String = ""

            If gsDX_Type = "DXN" Then
                Dim objDIni As DI5_INIFile.DI5_IniFileReader
                Dim objDAXMLINI As DI5_INIFile.DI5_IniFileReader

                sXMLFileDAXMLPath = UtilityComp.GaltaRio.GetGaltaRioDataAdminPath()

                objDAXMLINI = New DI5_INIFile.DI5_IniFileReader(sXMLFileDAXMLPath & "\da.xml")
                sEXPFolder = objDAXMLINI.GetIniValue("locations", "exchange_folder")

                ' The data admin path and exchange_folder are joined without an added separator,
                ' so the folder value must supply its own leading and trailing separators for the
                ' path to resolve.
                msDX_PREF = sXMLFileDAXMLPath & sEXPFolder & "bin\DX_Pref.xml"
                objDIni = New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                miComments_FilterCondition = objDIni.GetIniValue("mru_notes_data", "filtercondition")
                mbComments_IsDataView = objDIni.GetIniValue("mru_notes_data", "isdataview")
                mbComments_WithComments = objDIni.GetIniValue("mru_notes_data", "withcomments")
                msComments_ClassificationNId = objDIni.GetIniValue("mru_notes_data", "classificationnid")
                msComments_NotesNId = objDIni.GetIniValue("mru_notes_data", "notesnid")
                msComments_ProfileNId = objDIni.GetIniValue("mru_notes_data", "profile")
            Else
                miComments_FilterCondition = UctNotes11.di_prp_FilterCondition
                mbComments_IsDataView = UctNotes11.di_prp_IsDataview
                mbComments_WithComments = UctNotes11.di_prp_WithComments
                msComments_ClassificationNId = UctNotes11.di_prp_ClassificationNId
                msComments_NotesNId = UctNotes11.di_prp_NoteNId
                msComments_ProfileNId = UctNotes11.di_prp_ProfileNId
            End If

            ' Any exception from reading the settings or applying the filter is shown to the
            ' user as an error message.
            ApplyFilterCondition()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

End Class
