' Runs the list-picking and classification steps of a calculation wizard, in which each wizard
' type (and, for Percent, each of its two steps) has its own pair of Available/Selected ListViews,
' count labels, combos and classification tree. The form fields meWizardType and
' miWizardCurrentStep decide which controls every handler acts on, so they must be set before any
' handler runs. Selections are mirrored as tag strings in miSelNId, or in miSelNId2 for Percent
' step 2, and every add or remove ends in SetSelectedCount, which also enables or disables the
' navigation bar's Next button. Later, SetSectorClassIUS reads those selections to fill
' moDESheetInfo with indicator, unit, sector, class and subgroup text, and to preselect a node in
' the classification tree that FillClassificationTree builds.
#Region "Imports"


Imports System.Data.OleDb

Imports System.Runtime.InteropServices
Imports System.Text.UnicodeEncoding
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.UserInterface.Queries

Imports System.Data.SqlClient
Imports GaltaRio.UserInterface.DB

#End Region

Partial Public Class frmCalculates
	Inherits RTLForm

#Region "ListView events"
	''' <summary>
	''' Removes the highlighted rows from the active Selected list and drops their tags from the
	''' matching id list, so that Select All and AddSelectedListItem can add those items again
	''' later.
	''' </summary>
	Private Sub RemoveSelectedListItem()
		Dim oItemRemove As ListViewItem
		Dim lvwRemoveObject As ListView

		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					lvwRemoveObject = lv1_1_Selected
				ElseIf miWizardCurrentStep = 2 Then
					lvwRemoveObject = lv1_2_Selected
				End If
			Case WizardType.HundredMinus
				lvwRemoveObject = lv2_1_Selected
			Case WizardType.CompositeIndex
				lvwRemoveObject = lv3_1_Selected
			Case WizardType.SubTotal
				lvwRemoveObject = lv4_1_Selected
			Case WizardType.TransformUnit
				lvwRemoveObject = lv5_1_Selected
		End Select
		For Each oItemRemove In lvwRemoveObject.SelectedItems
			' Percent step 2 keeps its own id list (miSelNId2) apart from step 1's, so both steps
			' can hold their selections at the same time.
			If (meWizardType = WizardType.Percent And miWizardCurrentStep = 2) Then
				If miSelNId2.Contains(oItemRemove.Tag.ToString) Then
					miSelNId2.Remove(oItemRemove.Tag.ToString)
				End If
			Else
				If miSelNId.Contains(oItemRemove.Tag.ToString) Then
					miSelNId.Remove(oItemRemove.Tag.ToString)
				End If
			End If
			lvwRemoveObject.Items.Remove(oItemRemove)
		Next
		oItemRemove = Nothing
		SetSelectedCount()
	End Sub

	''' <summary>
	''' Writes the row count of the active Available list into its label, or an empty string when
	''' the list is empty. Unlike the selected-side helpers, it also covers UserDefinedFormula.
	''' </summary>
	Private Sub SetAvailableCount()
		Dim oLabel As DI5_LabelPanel.DI5_LabelPanel
		Dim lvAvailable As ListView

		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					lvAvailable = lv1_1_Available
					oLabel = lbl1_1_AvailableCount
				ElseIf miWizardCurrentStep = 2 Then
					lvAvailable = lv1_2_Available
					oLabel = lbl1_2_AvailableCount
				End If
			Case WizardType.HundredMinus
				lvAvailable = lv2_1_Available
				oLabel = lbl2_1_AvailableCount
			Case WizardType.CompositeIndex
				lvAvailable = lv3_1_Available
				oLabel = lbl3_1_AvailableCount
			Case WizardType.SubTotal
				lvAvailable = lv4_1_Available
				oLabel = lbl4_1_AvailableCount
			Case WizardType.TransformUnit
				lvAvailable = lv5_1_Available
				oLabel = lbl5_1_AvailableCount
			Case WizardType.UserDefinedFormula
				lvAvailable = lv6_1_Available
				oLabel = lbl6_1_AvailableCount
		End Select
		If lvAvailable.Items.Count > 0 Then
			SetLabelPanel(oLabel, "AVAILABLE", lvAvailable.Items.Count)
		Else
			SetLabelPanel(oLabel, "AVAILABLE", "")
		End If
	End Sub

	''' <summary>
	''' Refreshes the Selected count label and gates the wizard: Next is enabled only while the
	''' active Selected list has at least one row. Every add and remove path ends here.
	''' </summary>
	Private Sub SetSelectedCount()
		Dim oLabel As DI5_LabelPanel.DI5_LabelPanel
		Dim lvSelected As ListView

		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					lvSelected = lv1_1_Selected
					oLabel = lbl1_1_SelectedCount
				ElseIf miWizardCurrentStep = 2 Then
					lvSelected = lv1_2_Selected
					oLabel = lbl1_2_SelectedCount
				End If
			Case WizardType.HundredMinus
				lvSelected = lv2_1_Selected
				oLabel = lbl2_1_SelectedCount
			Case WizardType.CompositeIndex
				lvSelected = lv3_1_Selected
				oLabel = lbl3_1_SelectedCount
			Case WizardType.SubTotal
				lvSelected = lv4_1_Selected
				oLabel = lbl4_1_SelectedCount
			Case WizardType.TransformUnit
				lvSelected = lv5_1_Selected
				oLabel = lbl5_1_SelectedCount
		End Select
		If lvSelected.Items.Count > 0 Then
			SetLabelPanel(oLabel, "SELECTED", lvSelected.Items.Count)
			DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
		Else
			SetLabelPanel(oLabel, "SELECTED", "")
			DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
		End If
	End Sub

	Private Sub ColumnHeaderClick(ByVal sender As Object, _
		ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
		Handles lv3_1_Available.ColumnClick, lv3_1_Selected.ColumnClick, _
		lv1_1_Selected.ColumnClick, lv1_1_Available.ColumnClick, _
		lv1_2_Selected.ColumnClick, lv1_2_Available.ColumnClick, _
		lv2_1_Selected.ColumnClick, lv2_1_Available.ColumnClick, _
		lv5_1_Selected.ColumnClick, lv5_1_Available.ColumnClick, _
		lv6_1_Available.ColumnClick, _
		lv4_1_Selected.ColumnClick, lv4_1_Available.ColumnClick
		' A single handler serves the column headers of every list; sorting is delegated to
		' ApplyColumnSort with the clicked column index.
		ApplyColumnSort(sender, e.Column)
	End Sub

	''' <summary>
	''' Double-clicking an Available list and pressing its Select Highlighted button both go through
	''' AddSelectedListItem, which picks its lists from the wizard state, not from sender.
	''' </summary>
	Private Sub btnSelectHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles lv3_1_Available.DoubleClick, btn3_1_SelectHighlighted.Click, _
		lv1_1_Available.DoubleClick, btn1_1_SelectHighlighted.Click, _
		btn1_2_SelectHighlighted.Click, lv1_2_Available.DoubleClick, _
		lv2_1_Available.DoubleClick, btn2_1_SelectHighlighted.Click, _
		lv5_1_Available.DoubleClick, btn5_1_SelectHighlighted.Click, _
		lv4_1_Available.DoubleClick, btn4_1_SelectHighlighted.Click
		AddSelectedListItem()
	End Sub

	Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles btn3_1_SelectAll.Click, btn1_1_SelectAll.Click, _
		btn1_2_SelectAll.Click, btn2_1_SelectAll.Click, _
		btn5_1_SelectAll.Click, btn4_1_SelectAll.Click
		Dim lvAvailable As ListView
		Dim lvSelected As ListView
		Dim oItem As ListViewItem

		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					lvAvailable = lv1_1_Available
					lvSelected = lv1_1_Selected
				ElseIf miWizardCurrentStep = 2 Then
					lvAvailable = lv1_2_Available
					lvSelected = lv1_2_Selected
				End If
			Case WizardType.HundredMinus
				lvAvailable = lv2_1_Available
				lvSelected = lv2_1_Selected
			Case WizardType.CompositeIndex
				lvAvailable = lv3_1_Available
				lvSelected = lv3_1_Selected
			Case WizardType.SubTotal
				lvAvailable = lv4_1_Available
				lvSelected = lv4_1_Selected
			Case WizardType.TransformUnit
				lvAvailable = lv5_1_Available
				lvSelected = lv5_1_Selected
		End Select
		' Clones every Available row whose tag is not yet in the id list, so rows that are already
		' selected are not added twice. For example, with tags "12_5" and "13_5" available and
		' "12_5" already selected, only "13_5" is added.
		For Each oItem In lvAvailable.Items
			If meWizardType = WizardType.Percent And miWizardCurrentStep = 2 Then
				If Not miSelNId2.Contains(oItem.Tag.ToString()) Then
					lvSelected.Items.Add(oItem.Clone())
					miSelNId2.Add(oItem.Tag.ToString())
				End If
			Else
				If Not miSelNId.Contains(oItem.Tag.ToString()) Then
					lvSelected.Items.Add(oItem.Clone())
					miSelNId.Add(oItem.Tag.ToString())
				End If
			End If
		Next
		SetSelectedCount()
		oItem = Nothing
	End Sub

	Private Sub btnRemoveHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
		Handles lv3_1_Selected.DoubleClick, btn3_1_RemoveHighlighted.Click, _
		lv1_1_Selected.DoubleClick, btn1_1_RemoveHighlighted.Click, _
		btn1_2_RemoveHighlighted.Click, lv1_2_Selected.DoubleClick, _
		lv2_1_Selected.DoubleClick, btn2_1_RemoveHighlighted.Click, _
		lv5_1_Selected.DoubleClick, btn5_1_RemoveHighlighted.Click, _
		lv4_1_Selected.DoubleClick, btn4_1_RemoveHighlighted.Click
		RemoveSelectedListItem()
	End Sub

	Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
		Handles btn3_1_RemoveAll.Click, btn1_1_RemoveAll.Click, _
		btn1_2_RemoveAll.Click, btn2_1_RemoveAll.Click, _
		btn5_1_RemoveAll.Click, btn4_1_RemoveAll.Click
		' The id list is cleared together with the visible list; otherwise later adds would skip
		' items that no longer appear as selected.
		If (meWizardType = WizardType.Percent And miWizardCurrentStep = 2) Then
			miSelNId2.Clear()
		Else
			miSelNId.Clear()
		End If
		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					lv1_1_Selected.Items.Clear()
				ElseIf miWizardCurrentStep = 2 Then
					lv1_2_Selected.Items.Clear()
				End If
			Case WizardType.HundredMinus
				lv2_1_Selected.Items.Clear()
			Case WizardType.CompositeIndex
				lv3_1_Selected.Items.Clear()
			Case WizardType.SubTotal
				lv4_1_Selected.Items.Clear()
			Case WizardType.TransformUnit
				lv5_1_Selected.Items.Clear()
		End Select
		SetSelectedCount()
	End Sub

	Private Sub lv_Available_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) _
		Handles lv3_1_Available.ItemDrag, lv1_1_Available.ItemDrag, _
		lv1_2_Available.ItemDrag, lv2_1_Available.ItemDrag, _
		lv5_1_Available.ItemDrag, lv4_1_Available.ItemDrag
		' Starts the drag with the source list's SelectedItems collection as payload; the drop
		' handler does not read it.
		CType(sender, ListView).DoDragDrop(CType(sender, ListView).SelectedItems, DragDropEffects.All)
	End Sub

	Private Sub lv_Selected_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
		Handles lv3_1_Selected.DragEnter, lv1_1_Selected.DragEnter, _
		lv1_2_Selected.DragEnter, lv2_1_Selected.DragEnter, _
		lv5_1_Selected.DragEnter, lv4_1_Selected.DragEnter
		' Check contents of Data object
		If e.Data.GetDataPresent(DataFormats.Text) Then
			' KeyState 1 means only the left mouse button is down, which gives Copy; any other
			' button or modifier state gives Move. Data that is not text is offered every effect.
			If e.KeyState = 1 Then
				e.Effect = DragDropEffects.Copy
			Else
				e.Effect = DragDropEffects.Move
			End If
		Else
			e.Effect = DragDropEffects.All
		End If
	End Sub

	Private Sub lv_Selected_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
		Handles lv3_1_Selected.DragDrop, lv1_1_Selected.DragDrop, _
		lv1_2_Selected.DragDrop, lv2_1_Selected.DragDrop, _
		lv5_1_Selected.DragDrop, lv4_1_Selected.DragDrop
		' The drop does not read e.Data; it adds whatever is highlighted in the active Available
		' list, just as the Select Highlighted button does.
		AddSelectedListItem()
	End Sub

	Private Sub lv_Available_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
		Handles lv3_1_Available.KeyUp, lv1_1_Available.KeyUp, _
		lv1_2_Available.KeyUp, lv2_1_Available.KeyUp, _
		lv5_1_Available.KeyUp, lv4_1_Available.KeyUp
		Dim i As Integer
		Dim oList As ListView

		Select Case e.KeyCode
			Case Keys.Enter
				AddSelectedListItem()
			' Any A key press, with or without modifiers, highlights every row of the list.
			Case Keys.A
				oList = CType(sender, ListView)
				For i = 0 To oList.Items.Count - 1
					oList.Items(i).Selected = True
				Next
		End Select
	End Sub

	Private Sub lv_Selected_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
		Handles lv3_1_Selected.KeyUp, lv1_1_Selected.KeyUp, _
		lv1_2_Selected.KeyUp, lv2_1_Selected.KeyUp, _
		lv5_1_Selected.KeyUp, lv4_1_Selected.KeyUp
		Dim i As Integer
		Dim oList As ListView

		Select Case e.KeyCode
			' Enter and Delete both remove the highlighted rows, mirroring Enter on the Available
			' side, which adds them.
			Case Keys.Enter, Keys.Delete
				RemoveSelectedListItem()
			Case Keys.A
				oList = CType(sender, ListView)
				For i = 0 To oList.Items.Count - 1
					oList.Items(i).Selected = True
				Next
		End Select
	End Sub
#End Region

#Region "WizardStep3"
	''' <summary>
	''' Prepares the classification step for the current wizard type: resets its decimals (and
	''' Min/Max for CompositeIndex) and seeds the IC combo with the first classification name. It
	''' then fills the indicator and subgroup combos with the distinct names from the IUS list.
	''' </summary>
	Private Sub InitializeSectorClassIUS()
		Dim oDV As DataView
		Dim cbDV_Indicator As ComboBox
		Dim cbDV_Subgroup As ComboBox
		Dim sIndicator As String
		Dim lvAvailable As ListView

		Select Case meWizardType
			Case WizardType.Percent
				cbDV_Indicator = cbo1_3_Indicator
				cbDV_Subgroup = cbo1_3_Subgroup
				lvAvailable = lv1_1_Available
				moDESheetInfo.Unit = txt1_3_Unit.Text
				nud1_3_Decimals.Value = 0
				' Going from no selection to index 0 raises SelectedIndexChanged, so
				' cbo_IC_SelectedIndexChanged builds the tree for the first classification here.
				cbo1_3_IC.Items.Add(msClassification(0))
				cbo1_3_IC.SelectedIndex = 0
				' Tree paths use "{}" as separator, the same separator SetSectorClassIUS uses when
				' joining class names and GUIDs.
				tv1_3_IC.PathSeparator = "{}"
			Case WizardType.HundredMinus
				cbDV_Indicator = cbo2_2_Indicator
				cbDV_Subgroup = cbo2_2_Subgroup
				lvAvailable = lv2_1_Available
				moDESheetInfo.Unit = txt2_2_Unit.Text
				nud2_2_Decimals.Value = 0
				cbo2_2_IC.Items.Add(msClassification(0))
				cbo2_2_IC.SelectedIndex = 0
				tv2_2_IC.PathSeparator = "{}"
			Case WizardType.CompositeIndex
				cbDV_Indicator = cbo3_3_Indicator
				cbDV_Subgroup = cbo3_3_Subgroup
				lvAvailable = lv3_1_Available
				nud3_3_Decimals.Value = 0
				nud3_3_Min.Value = 0
				nud3_3_Max.Value = 100
				cbo3_3_IC.Items.Add(msClassification(0))
				cbo3_3_IC.SelectedIndex = 0
				tv3_3_IC.PathSeparator = "{}"
			Case WizardType.SubTotal
			Case WizardType.TransformUnit
				cbDV_Indicator = cbo5_3_Indicator
				cbDV_Subgroup = cbo5_3_Subgroup
				lvAvailable = lv5_1_Available
				cbo5_3_Subgroup.Text = ""
				nud5_3_Decimals.Value = 0
				cbo5_3_IC.Items.Add(msClassification(0))
				cbo5_3_IC.SelectedIndex = 0
				tv5_3_IC.PathSeparator = "{}"
			Case WizardType.UserDefinedFormula
				cbDV_Indicator = cbo6_2_Indicator
				cbDV_Subgroup = cbo6_2_Subgroup
				lvAvailable = lv6_1_Available
				nud6_2_Decimals.Value = 0
				cbo6_2_IC.Items.Add(msClassification(0))
				cbo6_2_IC.SelectedIndex = 0
				tv6_2_IC.PathSeparator = "{}"
		End Select
		cbDV_Indicator.Items.Clear()
		cbDV_Subgroup.Items.Clear()

		' Resets both arrays to a single empty (Nothing) slot.
		moDESheetInfo.Subgroup = New String(0) {}
		moDESheetInfo.SubgroupGUID = New String(0) {}

		sIndicator = ""
		For Each oLVItem As ListViewItem In lvAvailable.Items
			If sIndicator <> "" Then
				sIndicator += ","
			End If
			' Tags have the form "indicatorNId_subgroupNId", so the part before "_" is the
			' indicator NId; for example, tag "12_5" yields "12".
			sIndicator += oLVItem.Tag.ToString.Split("_"c)(0)
		Next

		' Subgroup filtering is switched off only for the IUS query below, so the combos list
		' every subgroup, and the caller's setting is put back afterwards.
		Dim bCurrent As Boolean = goUserSelection.FilterBySubgroup
		goUserSelection.FilterBySubgroup = False

		oDV = ExecuteMethod("Data_GetUniqueList", Queries.SelectionType.IUSList)
		If (Not IsNothing(oDV)) Then
			For Each oRowView As DataRowView In oDV
				' Rows repeat indicator and subgroup names, so the Contains checks keep each combo
				' free of duplicates.
				If (Not cbDV_Indicator.Items.Contains(oRowView("Indicator_Name").ToString)) Then
					cbDV_Indicator.Items.Add(oRowView("Indicator_Name").ToString)
				End If
				If (Not cbDV_Subgroup.Items.Contains(oRowView("Subgroup_Val").ToString)) Then
					cbDV_Subgroup.Items.Add(oRowView("Subgroup_Val").ToString)
				End If
			Next
		End If
		oDV = Nothing
		goUserSelection.FilterBySubgroup = bCurrent
	End Sub

	''' <summary>
	''' Derives the data-entry sheet's indicator, unit, sector/class and subgroup text from the
	''' current selections, then highlights the matching node in the classification tree. Every
	''' branch except UserDefinedFormula reads item 0 of its Selected list, so that list must not be
	''' empty.
	''' </summary>
	Private Sub SetSectorClassIUS()
		Dim oDV As DataView
		Dim oRowView As DataRowView

		Dim cbDV_Subgroup As ComboBox
		Dim lvSelected As ListView
		Dim tvIC As TreeView

		Dim sTmpIndicator As String = ""
		Dim iICType As Integer = 0

		Select Case meWizardType
			Case WizardType.Percent
				cbDV_Subgroup = cbo1_3_Subgroup
				lvSelected = lv1_1_Selected
				cbo1_3_Indicator.Text = lv1_1_Selected.Items(0).SubItems(0).Text()
				moDESheetInfo.Indicator = cbo1_3_Indicator.Text
				iICType = cbo1_3_IC.SelectedIndex
				tvIC = tv1_3_IC
			Case WizardType.HundredMinus
				lvSelected = lv2_1_Selected
				cbo2_2_Indicator.Text = lv2_1_Selected.Items(0).SubItems(0).Text()
				moDESheetInfo.Indicator = cbo2_2_Indicator.Text
				iICType = cbo2_2_IC.SelectedIndex
				tvIC = tv2_2_IC
			Case WizardType.CompositeIndex
				cbDV_Subgroup = cbo3_3_Subgroup
				lvSelected = lv3_1_Selected
				iICType = cbo3_3_IC.SelectedIndex
				tvIC = tv3_3_IC
			Case WizardType.SubTotal
				lvSelected = lv4_1_Selected
				moDESheetInfo.Indicator = lv4_1_Selected.Items(0).SubItems(0).Text()
			Case WizardType.TransformUnit
				cbDV_Subgroup = cbo5_3_Subgroup
				lvSelected = lv5_1_Selected
				cbo5_3_Indicator.Text = lv5_1_Selected.Items(0).SubItems(0).Text()
				moDESheetInfo.Indicator = cbo5_3_Indicator.Text
				iICType = cbo5_3_IC.SelectedIndex
				tvIC = tv5_3_IC
			Case WizardType.UserDefinedFormula
				cbDV_Subgroup = cbo6_2_Subgroup
				iICType = cbo6_2_IC.SelectedIndex
				tvIC = tv6_2_IC
		End Select

		If meWizardType = WizardType.UserDefinedFormula Then
			' Each character of the formula, with spaces removed, is looked up in
			' msIdentifierChar, and its position is used as a row index into lv6_1_Available. For
			' example, if "A" sits at position 0 and "B" at position 1, "A + B*A" selects rows 0
			' and 1 once each. The first identifier found names the indicator.
			Dim fields() As Char = txt6_1_Formula.Text.Replace(" ", "").ToCharArray()
			Dim iIdentifierIndex As Integer
			miSelNId.Clear()
			miSelNId2.Clear()
			For i As Integer = 0 To fields.Length - 1
				iIdentifierIndex = msIdentifierChar.IndexOf(fields(i))
				If iIdentifierIndex > -1 Then
					If sTmpIndicator = "" Then
						sTmpIndicator = lv6_1_Available.Items.Item(iIdentifierIndex).Tag.ToString().Split("_"c)(0)
						cbo6_2_Indicator.Text = lv6_1_Available.Items.Item(iIdentifierIndex).SubItems(0).Text()
						moDESheetInfo.Indicator = cbo6_2_Indicator.Text
					End If
					' miSelNId receives the row tags and miSelNId2 the row indexes; repeated
					' identifiers are skipped, so both lists stay in the same order.
					If Not miSelNId.Contains(lv6_1_Available.Items.Item(iIdentifierIndex).Tag) Then
						miSelNId.Add(lv6_1_Available.Items.Item(iIdentifierIndex).Tag)
						miSelNId2.Add(iIdentifierIndex)
					End If
				End If
			Next
			oDV = ExecuteMethod("Data_GetUniqueList", Queries.SelectionType.IUList)
			' The unit is taken from the first IU row of the formula's first indicator; if there
			' is no such row, the unit is left unchanged.
			oDV.RowFilter = "Indicator_NId=" + sTmpIndicator
			If (oDV.Count > 0) Then
				txt6_2_Unit.Text = oDV(0)("Unit_Name")
				moDESheetInfo.Unit = txt6_2_Unit.Text
			End If
		ElseIf meWizardType = WizardType.SubTotal Then
			' The subtotal reads its indicator from the first selected item, the same one
			' that names the indicator above.
			sTmpIndicator = lv4_1_Selected.Items(0).Tag.ToString().Split("_"c)(0)
			oDV = ExecuteMethod("Data_GetUniqueList", Queries.SelectionType.IUList)
			oDV.RowFilter = "Indicator_NId=" + sTmpIndicator
			If (oDV.Count > 0) Then
				moDESheetInfo.Unit = oDV(0)("Unit_Name")
			End If

			Dim sTmpSectorGUID As String = ""
			' Tries classification levels 0 to 6 and uses the first one where the indicator has
			' more than one classification row, then stops.
			For iLastLevel As Integer = 0 To 6
				oDV = ExecuteMethod("Distinct_IC", sTmpIndicator, iLastLevel)
				If (oDV.Count > 1) Then
					' The row whose parent is -1 becomes the sector. From there the loop
					' repeatedly follows the first child and appends its name and GUID with a "{}"
					' separator. For a chain Root, C1 (child of Root), C2 (child of C1), this
					' gives SectorName Root and ClassName "C1{}C2", appended to whatever ClassName
					' already held.
					oDV.RowFilter = "IC_Parent_NId= -1"
					moDESheetInfo.SectorName = oDV(0)("IC_Name")
					moDESheetInfo.SectorGUID = oDV(0)("IC_GId")
					sTmpSectorGUID = oDV(0)("IC_NId")
					oDV.RowFilter = ""
					' The bound is the unfiltered row count, fixed when the loop starts, which
					' caps the depth of the walk; the walk ends earlier at the first node with no
					' child.
					For i As Integer = 0 To oDV.Count - 1
						oDV.RowFilter = "IC_Parent_NId=" & sTmpSectorGUID
						If oDV.Count > 0 Then
							moDESheetInfo.ClassGUID &= IIf(moDESheetInfo.ClassGUID = "", "", "{}") & oDV(0)("IC_GId")
							moDESheetInfo.ClassName &= IIf(moDESheetInfo.ClassName = "", "", "{}") & oDV(0)("IC_Name")
							sTmpSectorGUID = oDV(0)("IC_NId")
							oDV.RowFilter = ""
						Else
							Exit For
						End If
					Next i
					Exit For
				End If
			Next iLastLevel

		Else
			sTmpIndicator = lvSelected.Items(0).Tag.ToString().Split("_"c)(0)
		End If

		Dim iParentNId As Integer
		' SubTotal never assigns tvIC, so the node preselection is skipped for it. For the other
		' types, the last Distinct_IC row for the chosen classification gives the NId to find,
		' searching from the tree's root node.
		If Not IsNothing(tvIC) Then
			oDV = ExecuteMethod("Distinct_IC", sTmpIndicator, iICType)
			If (Not IsNothing(oDV) AndAlso oDV.Count > 0) Then
				iParentNId = CType(oDV((oDV.Count - 1))("IC_NId"), Integer)
				If SearchICTree(iParentNId, tvIC.Nodes(0)) Then
				End If
			End If
		End If
		oRowView = Nothing
		oDV = Nothing

		' HundredMinus, TransformUnit and SubTotal keep their subgroup combo text as it is; the
		' other types rebuild it from the selected rows.
		If (meWizardType = WizardType.HundredMinus Or meWizardType = WizardType.TransformUnit Or meWizardType = WizardType.SubTotal) Then
		Else
			cbDV_Subgroup.Text = ""
			oDV = ExecuteMethod("Indicator_Subgroup_Selected", True)
			For Each oRowView In oDV
				If mbShowSubgroup Then
					' With subgroups shown, ids are "indicator_subgroup" pairs; otherwise they are
					' bare indicator NIds, so the lookup key is built to match.
					If (miSelNId.Contains(oRowView("Indicator_NId").ToString() & "_" & oRowView("Subgroup_Val_NId").ToString())) Then
						If miSelNId.Count = 1 Then
							cbDV_Subgroup.Text += oRowView("Subgroup_Val").ToString()
						Else
							' With more than one selection, each value is written as "[value] + ";
							' the trailing " + " is trimmed afterwards, so "Male" and "Female"
							' give "[Male] + [Female]".
							cbDV_Subgroup.Text += "[" & oRowView("Subgroup_Val").ToString() & "] + "
						End If
					End If
				Else
					If (miSelNId.Contains(oRowView("Indicator_NId").ToString())) Then
						If miSelNId.Count = 1 Then
							cbDV_Subgroup.Text += oRowView("Subgroup_Val").ToString()
						Else
							cbDV_Subgroup.Text += "[" & oRowView("Subgroup_Val").ToString() & "] + "
						End If
					End If
				End If
			Next
			If cbDV_Subgroup.Text.EndsWith(" + ") Then
				cbDV_Subgroup.Text = cbDV_Subgroup.Text.Substring(0, cbDV_Subgroup.Text.Length - 3)
			End If
			oRowView = Nothing
			oDV = Nothing
		End If
	End Sub

	''' <summary>
	''' Depth-first, pre-order search for the node whose tag starts with the given NId. A node's
	''' children are searched before its next sibling. On a match, the node becomes the tree's
	''' SelectedNode and the result is True; if nothing matches, the function returns the default
	''' False.
	''' </summary>
	Private Function SearchICTree(ByVal IC_NId As Integer, _
	  ByVal tvNode As TreeNode) As Boolean
		Dim oTreeNodes As TreeNodeCollection
		Dim tvCurrentNode As TreeNode

		oTreeNodes = tvNode.Nodes
		If Not (IsNothing(oTreeNodes)) Then

			For Each tvCurrentNode In oTreeNodes
				' Tags are "NId,GId" strings set by FillClassificationTree, and only the NId part
				' is compared.
				If tvCurrentNode.Tag.ToString.Split(","c)(0) = IC_NId Then
					tvCurrentNode.TreeView.SelectedNode = tvCurrentNode
					SearchICTree = True
					Return SearchICTree
				Else
					If (SearchICTree(IC_NId, tvCurrentNode)) Then
						SearchICTree = True
						Return SearchICTree
					End If
				End If
			Next
		End If
	End Function

	''' <summary>
	''' Rebuilds the classification tree whenever an IC combo changes: a root node named after the
	''' chosen classification, then every descendant starting from parent -1. The index is also
	''' stored in miClassificationIndex.
	''' </summary>
	Private Sub cbo_IC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles cbo1_3_IC.SelectedIndexChanged, _
		cbo2_2_IC.SelectedIndexChanged, _
		cbo3_3_IC.SelectedIndexChanged, _
		cbo5_3_IC.SelectedIndexChanged, _
		cbo6_2_IC.SelectedIndexChanged
		Dim tvIC As TreeView

		Select Case meWizardType
			Case WizardType.Percent
				tvIC = tv1_3_IC
			Case WizardType.HundredMinus
				tvIC = tv2_2_IC
			Case WizardType.CompositeIndex
				tvIC = tv3_3_IC
			Case WizardType.SubTotal
			Case WizardType.TransformUnit
				tvIC = tv5_3_IC
			Case WizardType.UserDefinedFormula
				tvIC = tv6_2_IC
		End Select
		tvIC.Nodes.Clear()
		Dim cbIC As ComboBox = CType(sender, ComboBox)
		miClassificationIndex = cbIC.SelectedIndex
		tvIC.Nodes.Add(msClassification(cbIC.SelectedIndex))
		FillClassificationTree(cbIC.SelectedIndex, -1, tvIC.Nodes(0))

		' The sector and class selection is recomputed only after mbFormLoad is set, so changes
		' made while the step is being initialised do not trigger it.
		If mbFormLoad Then
			SetSectorClassIUS()
		End If

		cbIC = Nothing
	End Sub

	''' <summary>
	''' Recursively adds the children of ParentNId under tvNode. Each child's subtree is filled
	''' before the child is attached, and the recursion ends at nodes whose query returns no rows.
	''' </summary>
	Private Sub FillClassificationTree(ByVal iClassificationType As Integer, _
		ByVal ParentNId As Integer, Optional ByVal tvNode As TreeNode = Nothing)
		Dim oDV As DataView
		Dim iCount As Integer
		Dim tvChildNode As TreeNode

		oDV = ExecuteMethod("Indicator_GetTreeNodes", iClassificationType, ParentNId)
		For iCount = 0 To oDV.Count - 1
			tvChildNode = New TreeNode()
			tvChildNode.Text = oDV(iCount)("IC_Name")
			' Add the NId and GId strings as the tag
			tvChildNode.Tag = oDV(iCount)("IC_NID") & "," & oDV(iCount)("IC_GId")

			' Global classification entries get goGlobalColor; all others are drawn in partly
			' transparent black.
			If CType(oDV(iCount)("IC_GLOBAL"), Boolean) = True Then
				tvChildNode.ForeColor = goGlobalColor
			Else
				tvChildNode.ForeColor = Color.FromArgb(200, 0, 0, 0) ' lightBlack
			End If
			FillClassificationTree(iClassificationType, oDV(iCount)("IC_NID"), tvChildNode)
			tvNode.Nodes.Add(tvChildNode)
			tvChildNode = Nothing
		Next
		oDV = Nothing
	End Sub
#End Region

	Private Sub Excel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
		Handles pnl3_4.Resize, pnl1_4.Resize, pnl2_3.Resize, _
		 pnl5_4.Resize, pnl6_3.Resize, pnl4_3.Resize
		' The spreadsheet host exists only after it has been created, so panel resizes before then
		' are ignored.
		If Not IsNothing(moExcel) Then
			moExcel.SetAppSize(sender, False, True)
		End If
	End Sub
	''' <summary>
	''' Shows the bar and sets its range, leaving its current Value as it is.
	''' </summary>
	Private Sub SetLocalProgressbar(ByVal oPrgBar As ProgressBar, ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
		With oPrgBar
			.Visible = True
			.Minimum = iMinVal
			.Maximum = iMaxVal
		End With
	End Sub

End Class
