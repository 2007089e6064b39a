' Lets the user pick one XML data file from the data folder and load its area, time and indicator
' selections into the matching windows already open in the main form. On load, the selection list
' is set to accept a single .xml file, and the captions, fonts and right-to-left layout are
' applied. Double-clicking an available file reads it and ticks a checkbox for each table it
' holds. Double-clicking the selected side clears those checkboxes. OK runs Import, which reads
' the file again and, for each open frmArea, frmTime or frmIndicator whose checkbox is ticked,
' replaces its list and rebuilds the matching comma-separated id string in the shared
' goUserSelection.
#Region "Import Namespace"
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Xml
Imports System.Data
#End Region

Partial Public Class frmImport
	Inherits RTLForm

#Region "frmImport details"
	'Name			: frmImport
	'Type			: Windows Form
	'Uses			: Import data from other user
#End Region

	Private moToolTip As ToolTip
	Dim mbCancelled As Boolean = True

	''' <summary>
	''' Constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		InitializeComponent()
		' The whole form layout is mirrored when the global right-to-left flag is set.
		Me.Mirrored = gbRTL
	End Sub

	Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Apply Language Settings & Captions & User rights
		ApplyLanguageSettings()

		' Only one .xml file from gsFldrData can be chosen, because Import joins the selected item
		' straight onto the folder path as a single file name.
		DI5_SelectionList1.diprop_Extension = ".xml"
		DI5_SelectionList1.diprop_FileFilter = gsDataFiles
		DI5_SelectionList1.diprop_Address = gsFldrData
		DI5_SelectionList1.diprop_MultiSelect = False

	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' An empty selection shows an error and keeps the form open. Otherwise the form closes
		' after Import, even if Import failed, since Import shows its own error message.
		If Not DI5_SelectionList1.diprop_GetSelectedItems = "" Then
			Import()
			Me.Close()
		Else
			Call ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Set the captions of the selection list
	''' </summary>
	''' <param name="oUC_DI5SelectionList">Selection list to set</param>
	''' <remarks></remarks>
	Public Sub SetSelectionList(ByVal oUC_DI5SelectionList As DI5_SelectionList.DI5_SelectionList)
		' Each caption comes from the language file. Only the two "highlighted" buttons fall back
		' to a '#'-prefixed English caption when their key returns an empty string.
		Dim oXMlDoc As XmlDocument = GetLanguageFile()
		With oUC_DI5SelectionList
			'Set the captions
			.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.AvailableItems, GetLngStringValue(oXMlDoc, "Available"))
			.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.SelectedItems, GetLngStringValue(oXMlDoc, "Selected"))
			.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.Caption, GetLngStringValue(oXMlDoc, "Files"))
			.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemoveAll, GetLngStringValue(oXMlDoc, "Remove all"))
			If GetLngStringValue(oXMlDoc, "REMOVEHIGHLIGHTED").Length = 0 Then
				.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, "#Remove highlighted")
			Else
				.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnRemove, GetLngStringValue(oXMlDoc, "REMOVEHIGHLIGHTED"))
			End If

			.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAddAll, GetLngStringValue(oXMlDoc, "Select all"))
			If GetLngStringValue(oXMlDoc, "SELECTHIGHLIGHTED").Length = 0 Then
				.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, "#Select highlighted")
			Else
				.dimet_SetCaptions(DI5_SelectionList.DI5_SelectionList.DI5_SelListCaptionFor.btnAdd, GetLngStringValue(oXMlDoc, "SELECTHIGHLIGHTED"))
			End If
			'Refresh Layout
			.SetListsLayout()
		End With
	End Sub

	''' <summary>
	''' import selected file
	''' </summary>
	''' <remarks></remarks>
	Private Sub Import()
		' The outer Try reports a failure to read the file, or any other unhandled error, in a
		' message box. The inner Try blocks swallow errors for each row, so a bad row is skipped
		' and the rest are still imported.
		Try

			Dim oDs As DataSet
			Dim i As Integer
			Dim j As Integer
			Dim oDv As DataView
			Dim drv As DataRowView
			Dim arr() As String
			Me.Cursor = Cursors.WaitCursor

			oDs = New DataSet()
			' The path is the data folder, a backslash, then the selected file name.
			oDs.ReadXml(gsFldrData & "\" & DI5_SelectionList1.diprop_GetSelectedItems)
			'Main form
			For intCounter As Integer = 0 To goFrmMain.MdiChildren.Length - 1
				'if frmArea is open then
				If goFrmMain.MdiChildren(intCounter).Name = "frmArea" Then
					If chkArea.Checked Then
						If oDs.Tables.Contains("AREA") Then
							' The id string and the list are cleared first, so the import replaces
							' the current area selection instead of merging with it. A window that
							' is not open is not updated, even if its box is ticked.
							goUserSelection.Areas = ""
							CType(goFrmMain.MdiChildren(intCounter), frmArea).lstSel.Items.Clear()
							'Get all area 
							For i = 0 To oDs.Tables("AREA").Rows.Count - 1
								Try
									If Not oDs.Tables("AREA").Rows(i).Item(0).ToString Is Nothing Then
										' The first column of each AREA row is the id passed to
										' Area_GetByAreaId. Every returned row is added to the
										' list, even when its id is already in the string.
										oDv = ExecuteMethod("Area_GetByAreaId", New Object() {oDs.Tables("AREA").Rows(i).Item(0).ToString})
										If Not oDv Is Nothing Then
											For Each drv In oDv
												' An id is appended only if it is not already
												' present, and a comma is added only after the first
												' id. For example, "5,9" plus 9 stays "5,9", while
												' "5,9" plus 12 becomes "5,9,12".
												arr = Split(goUserSelection.Areas, ",")
												If Array.IndexOf(arr, drv.Item("Area_NId").ToString) = -1 Then
													If goUserSelection.Areas.Length > 0 Then
														goUserSelection.Areas = goUserSelection.Areas & ","
													End If
													goUserSelection.Areas = goUserSelection.Areas & drv.Item("Area_NId").ToString
												End If
												'Add area 
												CType(goFrmMain.MdiChildren(intCounter), frmArea).AddToList(True, drv.Item("Area_NId").ToString, drv.Item("Area_Name").ToString, CType(drv.Item("Area_Global").ToString, Boolean), drv.Item("Area_ID").ToString, CType(drv.Item("Area_Level").ToString, Integer), False, False)
											Next
										End If
									End If
								Catch ex As Exception

								End Try
							Next
							' An empty string is counted as 0 here, because Split on "" returns
							' one element and would show 1. For example, "5,9,12" shows 3.
							If (goUserSelection.Areas.Length = 0) Then
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmArea).lblPanSel, "SELECTED", CStr(goUserSelection.Areas.Length))
							Else
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmArea).lblPanSel, "SELECTED", CStr(goUserSelection.Areas.Split(CType(",", Char)).Length))
							End If
						End If
					End If
				ElseIf goFrmMain.MdiChildren(intCounter).Name = "frmTime" Then
					If chkTime.Checked Then
						If oDs.Tables.Contains("TIME") Then
							goUserSelection.Time = ""
							CType(goFrmMain.MdiChildren(intCounter), frmTime).lstSel.Items.Clear()
							For j = 0 To oDs.Tables("TIME").Rows.Count - 1
								Try
									If Not oDs.Tables("TIME").Rows(j).Item(0).ToString Is Nothing Then
										' The first column of each TIME row is passed to
										' Time_GetByPeriod. Every returned row is added to the
										' list, and the same duplicate check as for areas builds
										' goUserSelection.Time.
										oDv = ExecuteMethod("Time_GetByPeriod", New Object() {oDs.Tables("TIME").Rows(j).Item(0).ToString})
										If Not oDv Is Nothing Then
											For Each drv In oDv
												CType(goFrmMain.MdiChildren(intCounter), frmTime).AddToList(True, drv.Item("TimePeriod_NId").ToString, drv.Item("TimePeriod").ToString, True)
												arr = Split(goUserSelection.Time, ",")
												If Array.IndexOf(arr, drv.Item("TimePeriod_NId").ToString) = -1 Then
													If goUserSelection.Time.Length > 0 Then
														goUserSelection.Time = goUserSelection.Time & ","
													End If
													goUserSelection.Time = goUserSelection.Time & drv.Item("TimePeriod_NId").ToString
												End If
											Next
										End If
									End If
								Catch ex As Exception

								End Try
							Next
							' The count follows the same empty-string rule as the area count
							' above.
							If (goUserSelection.Time.Length = 0) Then
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmTime).lblPanSel, "SELECTED", CStr(goUserSelection.Time.Length))
							Else
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmTime).lblPanSel, "SELECTED", CStr(goUserSelection.Time.Split(CType(",", Char)).Length))
							End If
						End If
					End If
				ElseIf goFrmMain.MdiChildren(intCounter).Name = "frmIndicator" Then
					If chkIndicator.Checked Then
						If oDs.Tables.Contains("IUS") Then
							goUserSelection.Indicators = ""
							CType(goFrmMain.MdiChildren(intCounter), frmIndicator).lstSel.Items.Clear()
							' Only row 0 is checked here. With an empty IUS table, Rows(0) throws
							' and the outer Catch reports the error.
							If Not oDs.Tables("IUS").Rows(0).Item(0).ToString Is Nothing Then
								Dim sIndicatorNid As String = ""
								Dim sUnitNid As String = ""
								Dim sSubgroupNid As String = ""
								' VB array bounds are inclusive, so this gives Rows.Count + 1
								' slots, indexed by the row number k.
								Dim arrIUSGIDS(oDs.Tables("IUS").Rows.Count) As String
								Dim oDv_Indicator As DataView
								Dim oDv_Unit As DataView
								Dim oDv_Subgroup As DataView
								For k As Integer = 0 To oDs.Tables("IUS").Rows.Count - 1
									Try
										' Columns 0, 1 and 2 of an IUS row are looked up as
										' indicator, unit and subgroup ids in turn.
										oDv_Indicator = ExecuteMethod("GetElementDetails", New Object() {oDs.Tables("IUS").Rows(k).Item(0).ToString, Queries.SearchType.AssignAll_withRowText, Queries.SelectionType.Indicator})
										oDv_Unit = ExecuteMethod("GetElementDetails", New Object() {oDs.Tables("IUS").Rows(k).Item(1).ToString, Queries.SearchType.AssignAll_withRowText, Queries.SelectionType.Unit})
										oDv_Subgroup = ExecuteMethod("GetElementDetails", New Object() {oDs.Tables("IUS").Rows(k).Item(2).ToString, Queries.SearchType.AssignAll_withRowText, Queries.SelectionType.Subgroup})
										' The first cell of the first row returned by GetIUSGIDS
										' is stored for this row. If no row comes back, the
										' exception skips the whole row.
										arrIUSGIDS(k) = ExecuteMethod("GetIUSGIDS", New Object() {False, oDs.Tables("IUS").Rows(k).Item(0).ToString, oDs.Tables("IUS").Rows(k).Item(1).ToString, oDs.Tables("IUS").Rows(k).Item(2).ToString}).Table.Rows(0).Item(0).ToString
										If Not oDv_Indicator Is Nothing Then
											' ShowIUS decides the key: the IUS value from
											' arrIUSGIDS or Indicator_NId. The same key is used
											' for the list entry and the id string, and the last
											' AddToList flag follows ShowIUS.
											If goUserSelection.ShowIUS Then
												CType(goFrmMain.MdiChildren(intCounter), frmIndicator).AddToList(True, arrIUSGIDS(k), oDv_Indicator(0).Item("Indicator_Name").ToString, CType(oDv_Indicator(0).Item("Indicator_Global").ToString, Boolean), oDv_Unit(0).Item("Unit_Name").ToString, CType(oDv_Unit(0).Item("Unit_Global").ToString, Boolean), oDv_Subgroup(0).Item("Subgroup_Val").ToString, CType(oDv_Subgroup(0).Item("Subgroup_Val_Global").ToString, Boolean), True, True)
											Else
												CType(goFrmMain.MdiChildren(intCounter), frmIndicator).AddToList(True, oDv_Indicator(0).Item("Indicator_NId").ToString, oDv_Indicator(0).Item("Indicator_Name").ToString, CType(oDv_Indicator(0).Item("Indicator_Global").ToString, Boolean), oDv_Unit(0).Item("Unit_Name").ToString, CType(oDv_Unit(0).Item("Unit_Global").ToString, Boolean), oDv_Subgroup(0).Item("Subgroup_Val").ToString, CType(oDv_Subgroup(0).Item("Subgroup_Val_Global").ToString, Boolean), True, False)
											End If
											arr = Split(goUserSelection.Indicators, ",")
											If goUserSelection.ShowIUS Then
												If Array.IndexOf(arr, arrIUSGIDS(k)) = -1 Then
													If goUserSelection.Indicators.Length > 0 Then
														goUserSelection.Indicators = goUserSelection.Indicators & ","
													End If
													goUserSelection.Indicators = goUserSelection.Indicators & arrIUSGIDS(k)
												End If
											Else
												If Array.IndexOf(arr, oDv_Indicator(0).Item("Indicator_NId").ToString) = -1 Then
													If goUserSelection.Indicators.Length > 0 Then
														goUserSelection.Indicators = goUserSelection.Indicators & ","
													End If
													goUserSelection.Indicators = goUserSelection.Indicators & oDv_Indicator(0).Item("Indicator_NId").ToString
												End If
											End If

										End If
									Catch ex As Exception

									End Try
								Next
							End If
							' An empty string is counted as 0, and otherwise the comma-separated
							' items are counted, as for areas.
							If (goUserSelection.Indicators.Length = 0) Then
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmIndicator).lblPanSel, "SELECTED", CStr(goUserSelection.Indicators.Length))
							Else
								SetLabelPanel(CType(goFrmMain.MdiChildren(intCounter), frmIndicator).lblPanSel, "SELECTED", CStr(goUserSelection.Indicators.Split(CType(",", Char)).Length))
							End If
						End If
					End If
				End If
			Next
			' The cursor is reset and the DataSet disposed only on the success path. The Catch
			' below resets the cursor on failure.
			Me.Cursor = Cursors.Default
			If Not oDs Is Nothing Then
				oDs.Dispose()
			End If
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	''' <summary>
	''' Set labels, button check etc.
	''' </summary>
	''' <remarks></remarks>
	Private Sub ApplyLanguageSettings()
		Dim oXMlDoc As XmlDocument = GetLanguageFile()

		ApplyFont(Me)

		' CInt(True) is -1 in VB, so Abs gives 1, which is RightToLeft.Yes. False gives 0, which
		' is RightToLeft.No.
		Dim iLanguage As Integer = Math.Abs(CInt(gbRTL))

		' The RTL flag is set before SetSelectionList, so the captions and layout are applied with
		' the right direction.
		DI5_SelectionList1.diprop_RTL = gbRTL
		SetSelectionList(DI5_SelectionList1)

		'Set the colors (especially for Metallic)
		DI5_SelectionList1.diprop_gradColor_1 = goGradColor_bg
		DI5_SelectionList1.diprop_gradColor_1 = goGradColor_1
		DI5_SelectionList1.diprop_gradColor_2 = goGradColor_2

		' Set RTL for check boxes
		chkIndicator.RightToLeft = CType(iLanguage, RightToLeft)
		chkTime.RightToLeft = CType(iLanguage, RightToLeft)
		chkArea.RightToLeft = CType(iLanguage, RightToLeft)

		Dim oToolTip As ToolTip
		' The tooltip object is local. Its tips stay attached to the two buttons after the
		' variable is cleared.
		oToolTip = New ToolTip
		oToolTip.SetToolTip(cmdCancel, GetLngStringValue(oXMlDoc, "CANCEL"))
		oToolTip.SetToolTip(cmdOK, GetLngStringValue(oXMlDoc, "OK"))
		oToolTip = Nothing

		' The form title and checkbox captions come from the language file under these keys.
		Me.Text = GetLngStringValue(oXMlDoc, "IMPORT")
		chkIndicator.Text = GetLngStringValue(oXMlDoc, "INDICATOR")
		chkTime.Text = GetLngStringValue(oXMlDoc, "TIME")
		chkArea.Text = GetLngStringValue(oXMlDoc, "AREA")

		oXMlDoc = Nothing

	End Sub

	Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
		' All boxes are cleared first, so they show only the tables of the file just chosen. If
		' the file cannot be read, they all stay unchecked.
		chkIndicator.Checked = False
		chkArea.Checked = False
		chkTime.Checked = False
		Dim oDS As DataSet
		If Not DI5_SelectionList1.diprop_GetSelectedItems = "" Then

			oDS = New DataSet
			Try
				' A read failure sets oDS to Nothing, so the table checks are skipped instead of
				' raising an error.
				oDS.ReadXml(gsFldrData & "\" & DI5_SelectionList1.diprop_GetSelectedItems)
			Catch ex As Exception
				oDS = Nothing
			End Try
			'Checks whether the selected file has IUS table
			If Not oDS Is Nothing Then
				' Each box is ticked only when its table exists in the file, so by default Import
				' brings in only the data the file actually holds.
				If oDS.Tables.Contains("IUS") Then
					chkIndicator.Checked = True
				End If

				'Checks whether the selected file has TIME table
				If oDS.Tables.Contains("TIME") Then
					chkTime.Checked = True
				End If

				'Checks whether the selected file has AREA table
				If oDS.Tables.Contains("AREA") Then
					chkArea.Checked = True
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Double-clicking the selected side clears all three boxes, so no category is imported until
	''' an available file is chosen again.
	''' </summary>
	Private Sub DI5_SelectionList1_DoubleClickSEL() Handles DI5_SelectionList1.DoubleClickSEL
		chkIndicator.Checked = False
		chkArea.Checked = False
		chkTime.Checked = False
	End Sub
End Class
