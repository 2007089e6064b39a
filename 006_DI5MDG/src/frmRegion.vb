Option Explicit On
Public Class frmRegion

	''' <summary>
	''' Column header captions for both lists; ApplyUserPreferences sets them and FillList reads
	''' them when it rebuilds the columns.
	''' </summary>
	Private msArea As String = ""
	Private msAreaId As String = ""
	Private msAreaLevel As String = ""
	''' <summary>
	''' Only the False state builds columns and rows in FillList. While it is True, FillList leaves
	''' both lists without columns and SaveSelectedValue leaves the global area values as they are.
	''' </summary>
	Private mbShowIUS As Boolean = False
	Private msLastFilePath As String = ""
	''' <summary>
	''' Set from the Area_ID of the last row that getSelectedParentNid reads, then used to look up
	''' that area's level.
	''' </summary>
	Private msAreaParentNid As String = ""
	Private msAreaParentAreaLevel As String = ""

	Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		' The steps run in a fixed order. The level combo is filled before getSelectedParentNid
		' sets its text. msLastFilePath is stored last, so any FillList run during activation
		' still compares against the previous file and clears lstSel if the file changed.
		AppGeneral.goFrmMain.ResetMDIForm()
		Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
		Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
		Me.Cursor = Cursors.Default
		Call ApplyUserPreferences()
		Call fillCmbLevel()
		Call getSelectedParentNid()
		msLastFilePath = AppGeneral.gsLastSelectedFile
	End Sub

	Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Call ApplyUserPreferences()
		ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
		' Moving forward needs one chosen area. Previous and form-selection moves save without
		' this check, so they can store empty values.
		If lstSel.Items.Count = 0 Then
			AppGeneral.ShowMsg(AppGeneral.geMessageStrings.SELECT_AREA)
			Exit Sub
		End If

		Call SaveSelectedValue()
		AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "NEXT"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
		AppGeneral.ClearObjects(True)
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
		Call SaveSelectedValue()
		AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
		If sFormName <> Me.Name Then
			Call SaveSelectedValue()
			AppGeneral.FindAndDisplayThisAppForm(sFormName)
		End If
	End Sub

	''' <summary>
	''' Also called on every activation, so the navigation combo is rebuilt each time the form comes
	''' to the front.
	''' </summary>
	Sub ApplyUserPreferences()
		AppGeneral.MakeNavigationCombo(Me.ucDI5NavigationBar)
		ucDI5NavigationBar.diprop_SelectedItem = Me.Name

		msArea = "Area Name"
		msAreaId = "Area ID"
		msAreaLevel = "Level"
	End Sub

	Private Sub btnIUS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If mbShowIUS = False Then
			mbShowIUS = True
		Else
			mbShowIUS = False
		End If
		FillList()
	End Sub
	Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
		AppGeneral.ApplyColumnSort(sender, e.Column)
	End Sub

	Sub Add_Highlighted(ByVal sender As Object, ByVal e As EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlighted.Click
		Dim li As ListViewItem
		' Each pass clears lstSel before adding a clone, so the selected list ends with at most
		' one area, the last one highlighted. FillList turns MultiSelect off, so normally only one
		' item is highlighted.
		For Each li In lstAvl.SelectedItems
			lstSel.SuspendLayout()
			lstSel.Items.Clear()
			lstSel.Items.Add(li.Clone())
			lstSel.ResumeLayout()
		Next
		' Flags the selection as changed for the rest of the application. The removal handler
		' below sets the same flag.
		AppGeneral.gbde_Selectionchange = True
		ShowCount()
	End Sub
	Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstSel.DoubleClick, btnSelRemoveHighlighted.Click
		Dim li As ListViewItem
		For Each li In Me.lstSel.SelectedItems
			li.Remove()
		Next
		ShowCount()
		AppGeneral.gbde_Selectionchange = True
	End Sub

	Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		' Gives the available panel half the form width, less 3 pixels.
		pnlAvl.Width = Me.Width / 2 - 3
	End Sub

	Private Sub CmbLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLevel.SelectedIndexChanged
		Call FillList()
	End Sub

	Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelRemoveHighlighted.Click
		RemoveFromSelected(True)
	End Sub

	Private Sub SaveSelectedValue()

		' Only the first selected item is read. Its text becomes the area name and its Tag, which
		' holds Area_NId, becomes the area Nid. An empty list clears both global values.
		If Not IsNothing(lstSel.Items) Then
			If lstSel.Items.Count > 0 Then
				If mbShowIUS Then
					Dim li As ListViewItem = lstSel.Items.Item(0)
					li = Nothing
				Else
					AppGeneral.gsAreaName = lstSel.Items.Item(0).Text
					AppGeneral.gsAreaNid = CType(lstSel.Items.Item(0).Tag, String)
				End If
			Else
				AppGeneral.gsAreaName = ""
				AppGeneral.gsAreaNid = ""
			End If
		Else
			AppGeneral.gsAreaName = ""
			AppGeneral.gsAreaNid = ""
		End If
	End Sub

	Private Sub getSelectedParentNid()
		AppGeneral.goDE_Query = New Galtario.Userinterface.Queries.QueryBase(AppGeneral.goUserSelection)
		Dim odv As DataView
		odv = AppGeneral.goDE_Query.Area_GetDistinct(AppGeneral.gsAreaNid)
		Dim odr As DataRowView
		' When the query returns several rows, the loop keeps the Area_ID of the last one. When it
		' returns none, the value from an earlier activation stays.
		For Each odr In odv
			msAreaParentNid = CType(odr.Item("Area_ID"), String)
		Next
		Call getSelectedParentAreaLevel()
	End Sub

	Private Sub getSelectedParentAreaLevel()
		AppGeneral.goDE_Query = New Galtario.Userinterface.Queries.QueryBase(AppGeneral.goUserSelection)
		Dim odv As DataView
		odv = AppGeneral.goDE_Query.Area_GetByAreaId(msAreaParentNid)
		Dim odr As DataRowView
		For Each odr In odv
			msAreaParentAreaLevel = CType(odr.Item("Area_Level"), String)
		Next
		' Shows the level just above the parent, but never below 1. For example, a parent level of
		' "3" gives 2, and "1" gives 0, which is raised to 1. An empty level leaves the combo as
		' it is.
		If msAreaParentAreaLevel.Length > 0 Then
			Dim iLevel As Integer
			iLevel = CInt(msAreaParentAreaLevel) - 1
			If iLevel <= 0 Then
				CmbLevel.Text = 1
			Else
				CmbLevel.Text = CInt(msAreaParentAreaLevel) - 1
			End If
		Else
			Exit Sub
		End If

	End Sub

	Sub ShowCount()
		' A zero count is passed as an empty string, so the label shows no number instead of 0.
		If lstAvl.Items.Count > 0 Then
			AppGeneral.SetLabelPanel(Me.lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
		Else
			AppGeneral.SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
		End If
		If lstSel.Items.Count > 0 Then
			AppGeneral.SetLabelPanel(Me.lblPanSel, "SELECTED", lstSel.Items.Count)
		Else
			AppGeneral.SetLabelPanel(Me.lblPanSel, "SELECTED", "")
		End If
	End Sub

	Private Sub AddToList(ByVal p_SelectedList As Boolean, _
											ByVal p_ID As String, _
											ByVal p_AreaName As String, _
											ByVal p_AreaGlobal As Boolean, _
											ByVal p_AreaID As String, _
											ByVal p_AreaLevel As Integer, _
											Optional ByVal p_NewSelections As Boolean = True, _
											Optional ByVal bAllAreaNew As Boolean = False)

		Dim li As ListViewItem
		Dim bAddItem As Boolean = True

		' Unless bAllAreaNew is set, an ID already in the comma list
		' goAppGeneral.goUserSelection.Areas is skipped when p_NewSelections is True. For example,
		' with Areas "12", dropping ID 12 adds nothing, while dropping 15 replaces the selection.
		If Not bAllAreaNew Then
			Dim sArrAreas() As String
			sArrAreas = Split(AppGeneral.goUserSelection.Areas, COMMA)
			If p_SelectedList = True Then
				If Array.IndexOf(sArrAreas, p_ID) > -1 Then
					If p_NewSelections = True Then
						'don't add it again because it is already there
						bAddItem = False
					End If
				End If
			End If
			sArrAreas = Nothing
		End If

		If bAddItem Then
			li = New ListViewItem
			' Needed so the global color can also be set on the first subitem, the Area ID column.
			li.UseItemStyleForSubItems = False
			If p_AreaGlobal Then
				If AppGeneral.gbShowGlobalColor Then
					li.ForeColor = AppGeneral.goGlobalColor
				End If
			End If

			li.Tag = p_ID
			li.Text = p_AreaName
			li.ImageIndex = 0
			li.SubItems.Add(p_AreaID)
			If p_AreaGlobal Then
				If AppGeneral.gbShowGlobalColor Then
					li.SubItems(1).ForeColor = AppGeneral.goGlobalColor
				End If
			End If
			li.SubItems.Add(p_AreaLevel)

			' The selected list holds only the newly added area, and, for new selections, Areas is
			' reset to match it.
			If p_SelectedList Then
				lstSel.Items.Clear()
				If p_NewSelections Then AppGeneral.goUserSelection.Areas = ""
				lstSel.Items.Add(li)
			Else
				lstAvl.Items.Add(li)
			End If

			li = Nothing

			' The comma goes in only when Areas is non-empty. Areas was emptied with lstSel
			' above, so "" becomes "12".
			If p_SelectedList Then
				If p_NewSelections Then
					If AppGeneral.goUserSelection.Areas.Length > 0 Then
						AppGeneral.goUserSelection.Areas = AppGeneral.goUserSelection.Areas & COMMA
					End If
					AppGeneral.goUserSelection.Areas = AppGeneral.goUserSelection.Areas & p_ID
				End If
			End If
		End If

	End Sub

	Private Sub FillList()
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		Me.lstAvl.SuspendLayout()
		lstAvl.Columns.Clear()
		Me.lstAvl.Items.Clear()
		Me.lstAvl.FullRowSelect = True
		Me.lstAvl.HideSelection = False
		Me.lstAvl.MultiSelect = False
		Me.lstSel.SuspendLayout()
		lstSel.Columns.Clear()
		' Selected items are kept only while the same file is loaded. A different file clears
		' them.
		If AppGeneral.gsLastSelectedFile = msLastFilePath Then
		Else
			lstSel.Items.Clear()
		End If
		Me.lstSel.FullRowSelect = True
		Me.lstSel.HideSelection = False
		Me.lstSel.MultiSelect = False
		If Not mbShowIUS Then
			' Each list gets three equal columns (name, ID, level), each one third of the list
			' width.
			Me.lstAvl.Columns.Add(msArea, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
			Call Me.lstAvl.Columns.Add(msAreaId, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)
			Call Me.lstAvl.Columns.Add(msAreaLevel, CInt(lstAvl.Width / 3), HorizontalAlignment.Left)

			Me.lstSel.Columns.Add(msArea, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
			Call Me.lstSel.Columns.Add(msAreaId, CInt(lstSel.Width / 3), HorizontalAlignment.Left)
			Call Me.lstSel.Columns.Add(msAreaLevel, CInt(lstSel.Width / 3), HorizontalAlignment.Left)


			Dim odv As DataView
			Dim odr As DataRowView
			Dim oLvi As ListViewItem

			AppGeneral.goDE_Query = New Galtario.Userinterface.Queries.QueryBase(AppGeneral.goUserSelection)
			Dim iLevel As Integer
			' "-" is the placeholder level added by fillCmbLevel and is passed to the query as
			' level 0.
			If CmbLevel.Text = "-" Then
				iLevel = 0
			Else
				iLevel = CInt(CmbLevel.Text)
			End If
			odv = AppGeneral.goDE_Query.Area_GetAutoSelect(-1, 0, iLevel, False, True, False, False, "")

			For Each odr In odv
				oLvi = New ListViewItem
				oLvi.Text = odr("Area_Name").ToString
				' The Tag holds Area_NId. SaveSelectedValue and UpdateUserSelectionsForArea read
				' this Tag, while the second column shows Area_Id.
				oLvi.Tag = odr("Area_NId").ToString

				' Global areas are colored by their ForeColor alone. The drag-drop handler later
				' recovers the global flag by comparing this color.
				If odr("Area_Global") = True Then oLvi.ForeColor = goGlobalColor

				oLvi.SubItems.Add(odr("Area_Id").ToString)
				oLvi.SubItems.Add(odr("Area_Level").ToString)
				Me.lstAvl.Items.Add(oLvi)
				oLvi = Nothing
			Next
		End If

		ShowCount()

		Me.lstSel.ResumeLayout()
		Me.lstAvl.ResumeLayout()

		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub fillCmbLevel()
		AppGeneral.goDE_Query = New Galtario.Userinterface.Queries.QueryBase(AppGeneral.goUserSelection)
		Dim odv As DataView
		odv = AppGeneral.goDE_Query.Area_GetDistinct(gsBLANK)


		CmbLevel.Items.Clear()

		' "-" goes in first as the "no level" choice. Contains skips duplicate levels, and Sorted
		' then orders all entries, the dash included.
		CmbLevel.Items.Add("-")
		Dim odr As DataRowView
		For Each odr In odv
			If CmbLevel.Items.Contains(odr("Area_Level")) = True Then
			Else
				CmbLevel.Items.Add(odr("Area_Level"))
			End If
		Next
		CmbLevel.Sorted = True


	End Sub

#Region "DRAG & DROP"
	Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
		' Reads the first format offered by the drag data and expects the selected-items
		' collection that lstAvl_ItemDrag passes to DoDragDrop.
		Dim li As System.Windows.Forms.ListView.SelectedListViewItemCollection = CType(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.SelectedListViewItemCollection)
		Dim sSubItem As String
		Dim sSubItem1 As String
		Dim sSubItem2 As String
		Dim sID As String
		Dim l As ListViewItem
		Dim bFlag As Boolean

		For Each l In li
			sID = l.Tag.ToString
			sSubItem = l.SubItems(0).Text
			' An item counts as global only if its text color equals goGlobalColor.
			bFlag = IIf(l.ForeColor.Equals(goGlobalColor), True, False)
			sSubItem1 = l.SubItems(1).Text
			sSubItem2 = l.SubItems(2).Text
			' The level column text is converted with CInt. AddToList replaces the selection for
			' each dropped item, so the last item in the collection is the one kept.
			AddToList(True, sID, sSubItem, bFlag, sSubItem1, CInt(sSubItem2))
		Next

		ShowCount()
	End Sub

	Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
		If e.Data.GetDataPresent(DataFormats.Text) Then
			' A KeyState of 1 means only the left mouse button is down, which gives Copy. Other
			' states give Move, and data without a text format allows every effect.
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
#End Region

#Region " Key Strokes "
	Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
		Select Case e.KeyCode
			Case Keys.Enter
				' The list is found by its control name in lower case. Enter on the available list
				' adds the highlighted area, and Enter on the selected list removes it.
				If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstavl" Then
					Add_Highlighted(Nothing, Nothing)
				End If
				If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then
					SelClearHighlighted(Nothing, Nothing)
				End If
			Case Keys.Delete
				If CType(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then
					SelClearHighlighted(Nothing, Nothing)
				End If
			Case Keys.A
				Dim oSender As System.Windows.Forms.ListView
				' Ctrl+A highlights every item of whichever list raised the event. A plain A press
				' is ignored.
				If e.Control = False Then Exit Select
				oSender = CType(sender, System.Windows.Forms.ListView)
				Dim I As Integer
				For I = 0 To oSender.Items.Count - 1
					oSender.Items(I).Selected = True
				Next
		End Select
	End Sub
#End Region

	Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
		Dim sUnSel As String = ""
		If bHighlighted Then
			Dim li As ListViewItem
			' Removing items while looping over SelectedItems works here because each removal also
			' takes the item out of that collection.
			For Each li In Me.lstSel.SelectedItems
				If sUnSel.Length = 0 Then
					sUnSel = li.SubItems(1).Text
				Else
					sUnSel = sUnSel + COMMA + li.SubItems(1).Text
				End If
				li.Remove()
			Next
			' Rebuilds Areas from the items still in lstSel. The bHighlighted False branch below
			' instead empties both lstSel and Areas together.
			Call UpdateUserSelectionsForArea() 'Remove unselected Area Nid's from the user selection
		Else
			AppGeneral.goUserSelection.Areas = ""
			lstSel.Items.Clear()
		End If
		ShowCount()
	End Sub

	Private Sub UpdateUserSelectionsForArea()
		'Area Ids were used as Area Nid's in the previous code even as they both 
		'are not same and also are substituted by Area Nid's later. 

		AppGeneral.goUserSelection.Areas = ""
		Dim li As ListViewItem
		' Each remaining Tag (Area_NId) is joined with commas, and a comma is placed only before
		' the second and later IDs. For example, tags 12 and 15 give "12,15", and an empty list
		' leaves Areas as "".
		For Each li In lstSel.Items
			If AppGeneral.goUserSelection.Areas.Length > 0 Then AppGeneral.goUserSelection.Areas = AppGeneral.goUserSelection.Areas & COMMA
			AppGeneral.goUserSelection.Areas = AppGeneral.goUserSelection.Areas & li.Tag.ToString
		Next
	End Sub

End Class
