' Turns period text into start and end dates and checks its format, moves the wizard between steps
' from navigation bar events, and fills each step's available and selected indicator lists. The
' methods share form state: miWizardCurrentStep and miWizardTotalStep for the step, mbValidation
' to mark a step change that has already been validated, moExcel for the open workbook, and
' miSelNId or miSelNId2 as the set of selected item keys. Previous and Next set mbValidation
' before changing the navigation bar's selected item. When FormSelection_Changed later runs with
' that flag set, it only clears the flag and redraws the panels. The list methods use meWizardType
' and the current step to choose which pair of ListViews to work on.
#Region "Namespace"

Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Xml
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Connection.ODBC
Imports GaltaRio.Lib.DI_LibDAL.Connection.OLEDB
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL.Data.SpreadSheet

#End Region

Partial Public Class frmCalculates
	Inherits RTLForm

#Region "Variables"
	'In Class Variable Declaration
#End Region

#Region "Controls"
#End Region

#Region "Functions"

#Region "Private"

	'Convert date string to start date and end date
	Private Function SetDate(ByVal sTimePeriod As String, ByRef dtStartDate As DateTime, ByRef dtEndDate As DateTime) As String

		Dim arrMain() As String
		Dim arrDateTime() As String
		Dim arrDate() As String
		Dim arrStartDate() As String
		Dim arrEndDate() As String

		Dim cult As CultureInfo


		' Parsing with a fixed en-US culture keeps the built strings in month/day/year order
		' whatever the user's locale is.
		cult = New CultureInfo("en-US", False)
		Try
			' The length of the text picks its format. For example, "2005" covers 1/1/2005 to
			' 12/31/2005, and "2005.03" covers 3/1/2005 to 3/31/2005. If the length matches no
			' case, both ByRef dates keep the values the caller passed in.
			Select Case sTimePeriod.Length
				Case Is = 4 'Year
					dtStartDate = DateTime.Parse("1/1/" & sTimePeriod, cult)
					dtEndDate = DateTime.Parse("12/31/" & sTimePeriod, cult)
				Case Is = 7 'Month
					arrDate = sTimePeriod.Split(CType(".", Char))
					dtStartDate = DateTime.Parse(arrDate(1) & "/1/" & arrDate(0), cult)
					' DaysInMonth gives the last day, so "2004.02" ends on 2/29/2004 and "2005.02"
					' ends on 2/28/2005.
					dtEndDate = DateTime.Parse(arrDate(1) & "/" & DateTime.DaysInMonth(CType(arrDate(0), Integer), _
						CType(arrDate(1), Integer)) & "/" & arrDate(0), cult)
				Case Is = 9 'Year range
					' A nine-character period is two years joined by "-" or by ".", for example
					' "2001-2005" or "2001.2005".
					If sTimePeriod.IndexOf(".") = -1 Then 'no period delimiter, so it is year range
						arrDate = sTimePeriod.Split(CType("-", Char))
						dtStartDate = DateTime.Parse("1/1/" & arrDate(0), cult)
						dtEndDate = DateTime.Parse("12/31/" & arrDate(1), cult)
					Else
						arrDate = sTimePeriod.Split(CType(".", Char))
						dtStartDate = DateTime.Parse("1/1/" & arrDate(0), cult)
						dtEndDate = DateTime.Parse("12/31/" & arrDate(1), cult)
					End If
				Case Is = 10 'Day
					arrDate = sTimePeriod.Split(CType(".", Char))
					' The text is year.month.day, so "2005.03.15" becomes "03/15/2005", and the
					' start and end are the same day.
					dtStartDate = DateTime.Parse(arrDate(1) & "/" & arrDate(2) & "/" & arrDate(0), cult)
					dtEndDate = DateTime.Parse(arrDate(1) & "/" & arrDate(2) & "/" & arrDate(0), cult)
				Case Is = 15 'Month range
					' A year.month range such as "2001.03-2005.06" starts on 3/1/2001 and ends on
					' the last day of the end month, 6/30/2005.
					arrMain = sTimePeriod.Split(CType("-", Char))
					arrStartDate = arrMain(0).Split(CType(".", Char))
					arrEndDate = arrMain(1).Split(CType(".", Char))
					dtStartDate = DateTime.Parse(arrStartDate(1) & "/1/" & arrStartDate(0), cult)
					dtEndDate = DateTime.Parse(arrEndDate(1) & "/" & DateTime.DaysInMonth(CType(arrEndDate(0), Integer), _
						CType(arrEndDate(1), Integer)) & "/" & arrEndDate(0), cult)
				Case Is = 21 'Date range
					' A day range such as "2001.03.15-2005.06.20" is split on "-", and each half
					' is read as year.month.day.
					arrMain = sTimePeriod.Split(CType("-", Char))
					arrDateTime = arrMain(0).Split(CType(".", Char))
					dtStartDate = DateTime.Parse(arrDateTime(1) & "/" & arrDateTime(2) & "/" & arrDateTime(0), cult)
					arrDateTime = arrMain(1).Split(CType(".", Char))
					dtEndDate = DateTime.Parse(arrDateTime(1) & "/" & arrDateTime(2) & "/" & arrDateTime(0), cult)
			End Select
		Catch ex As Exception
			' Any parse or index failure falls back to a very wide range from 1800 to 2200 instead
			' of raising the error to the caller.
			dtStartDate = DateTime.Parse("1/1/1800", cult)
			dtEndDate = DateTime.Parse("12/31/2200", cult)
		End Try

	End Function

	'check date string
	Private Function CheckDate(ByVal sDate As String) As Boolean

		Dim arrDate() As String
		Dim arrMain() As String

		' Accepts the same length-based formats that SetDate reads. Any other length is rejected
		' by Case Else.
		Select Case sDate.Length
			Case Is = 4
				If Not IsNumeric(sDate) Then Return False
			Case Is = 7
				' The single "." must sit right after a four-digit year, so "2005.3" (length 6) or
				' "05.003" fails.
				If sDate.IndexOf(CType(".", Char)) <> 4 Then Return False
				If sDate.IndexOf(CType(".", Char)) <> sDate.LastIndexOf(CType(".", Char)) Then Return False
				arrDate = sDate.Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
				Else
					Return False
				End If
			' Only "-" is accepted here as the year-range separator, and the start year must not
			' be later than the end year. For example, "2005-2001" is rejected.
			Case Is = 9
				If sDate.IndexOf(CType("-", Char)) <> 4 Then Return False
				If sDate.IndexOf(CType("-", Char)) <> sDate.LastIndexOf(CType("-", Char)) Then Return False
				arrDate = sDate.Split(CType("-", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) Then
					If CInt(arrDate(0)) > CInt(arrDate(1)) Then Return False
				Else
					Return False
				End If
			Case Is = 10
				If sDate.IndexOf(CType(".", Char)) <> 4 Then Return False
				' Both dots must be at fixed positions 4 and 7, so the month and day are always
				' two digits.
				If sDate.LastIndexOf(CType(".", Char)) <> 7 Then Return False
				arrDate = sDate.Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) And IsNumeric(arrDate(2)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
					If CInt(arrDate(2)) < 1 Then Return False
					' Days are checked against the month's length. February allows 29 only in a
					' leap year, so "2004.02.29" passes and "2005.02.29" fails.
					Select Case CInt(arrDate(1))
						Case Is = 1, 3, 5, 7, 8, 10, 12
							If CInt(arrDate(2)) > 31 Then Return False
						Case Is = 4, 6, 9, 11
							If CInt(arrDate(2)) > 30 Then Return False
						Case Is = 2
							If DateTime.IsLeapYear(CInt(arrDate(0))) = True Then
								If CInt(arrDate(2)) > 29 Then Return False
							Else
								If CInt(arrDate(2)) > 28 Then Return False
							End If
					End Select
				Else
					Return False
				End If
			Case Is = 15
				' The "-" must be at index 7, which splits the text into two seven-character
				' year.month halves. Each half is then checked like the length-7 case.
				If sDate.IndexOf(CType("-", Char)) <> 7 Then Return False
				arrMain = sDate.Split(CType("-", Char))
				'Year.Month 
				If arrMain(0).IndexOf(CType(".", Char)) <> 4 Then Return False
				If arrMain(0).IndexOf(CType(".", Char)) <> arrMain(0).LastIndexOf(CType(".", Char)) Then Return False
				arrDate = arrMain(0).Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
				Else
					Return False
				End If
				'Year.Month 
				If arrMain(1).IndexOf(CType(".", Char)) <> 4 Then Return False
				If arrMain(1).IndexOf(CType(".", Char)) <> arrMain(1).LastIndexOf(CType(".", Char)) Then Return False
				arrDate = arrMain(1).Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
				Else
					Return False
				End If
			Case Is = 21
				' The "-" must be at index 10, which splits the text into two ten-character
				' year.month.day halves. Each half is then checked like the length-10 case.
				If sDate.IndexOf(CType("-", Char)) <> 10 Then Return False
				arrMain = sDate.Split(CType("-", Char))
				'Start date
				If arrMain(0).IndexOf(CType(".", Char)) <> 4 Then Return False
				If arrMain(0).LastIndexOf(CType(".", Char)) <> 7 Then Return False
				arrDate = arrMain(0).Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) And IsNumeric(arrDate(2)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
					If CInt(arrDate(2)) < 1 Then Return False
					Select Case CInt(arrDate(1))
						Case Is = 1, 3, 5, 7, 8, 10, 12
							If CInt(arrDate(2)) > 31 Then Return False
						Case Is = 4, 6, 9, 11
							If CInt(arrDate(2)) > 30 Then Return False
						Case Is = 2
							If DateTime.IsLeapYear(CInt(arrDate(0))) = True Then
								If CInt(arrDate(2)) > 29 Then Return False
							Else
								If CInt(arrDate(2)) > 28 Then Return False
							End If
					End Select
				Else
					Return False
				End If
				'End Date
				If arrMain(1).IndexOf(CType(".", Char)) <> 4 Then Return False
				If arrMain(1).LastIndexOf(CType(".", Char)) <> 7 Then Return False
				arrDate = arrMain(1).Split(CType(".", Char))
				If IsNumeric(arrDate(0)) And IsNumeric(arrDate(1)) And IsNumeric(arrDate(2)) Then
					If CInt(arrDate(1)) < 1 Or CInt(arrDate(1)) > 12 Then Return False
					If CInt(arrDate(2)) < 1 Then Return False
					Select Case CInt(arrDate(1))
						Case Is = 1, 3, 5, 7, 8, 10, 12
							If CInt(arrDate(2)) > 31 Then Return False
						Case Is = 4, 6, 9, 11
							If CInt(arrDate(2)) > 30 Then Return False
						Case Is = 2
							If DateTime.IsLeapYear(CInt(arrDate(0))) = True Then
								If CInt(arrDate(2)) > 29 Then Return False
							Else
								If CInt(arrDate(2)) > 28 Then Return False
							End If
					End Select
				Else
					Return False
				End If
			Case Else
				Return False
		End Select

		' Every check was passed, so the text matches one of the known formats.
		Return True

	End Function

#End Region

#End Region

#Region "Event Handlers"

#Region "Methods"

	Private Sub DI5_NavBar_DINav_Cancel_Clicked() Handles DI5_NavBar.DINav_Cancel_Clicked
		Me.Close()
	End Sub

	Private Sub DI5_NavBar_DINav_Previous_Clicked() Handles DI5_NavBar.DINav_Previous_Clicked
		' Stepping back closes any open Excel workbook before the earlier panel is shown. Setting
		' mbValidation first marks this as an already-handled change for the selection handler.
		If miWizardCurrentStep > 1 Then
			miWizardCurrentStep -= 1
			mbValidation = True
			If Not IsNothing(moExcel.ExcelApp) Then
				moExcel.Close()
			End If
			DI5_NavBar.diprop_SelectedItem = miWizardCurrentStep
		End If
	End Sub

	Private Sub DI5_NavBar_DINav_Next_Clicked() Handles DI5_NavBar.DINav_Next_Clicked
		If miWizardCurrentStep < miWizardTotalStep Then
			' NavigationValidation is called with -1 here, while the selection handler passes the
			' step it started from. A failed check leaves the wizard on the current step.
			If NavigationValidation(-1) Then
				miWizardCurrentStep += 1
				mbValidation = True
				DI5_NavBar.diprop_SelectedItem = miWizardCurrentStep
			Else
				Exit Sub
			End If
		End If
	End Sub

	Private Sub DI5_NavBar_DINav_Finish_Clicked() Handles DI5_NavBar.DINav_Finish_Clicked
		Dim sNewDB As String
		Dim sNewName As String

		' The save dialog and export run only on the last step. From any other step, the handler
		' simply closes the form.
		If miWizardCurrentStep = miWizardTotalStep Then
			With [Global].goFrmMain.SaveFileDialog1
				.FileName = ""
				.OverwritePrompt = True
				.CheckPathExists = True
				.AddExtension = True
				.Filter = "GaltaRio MDB Files |*.mdb"
				.InitialDirectory = [Global].gsFldrData
				.ShowDialog()
				sNewDB = .FileName
			End With

			' An empty file name means the dialog was cancelled. In that case nothing is exported,
			' but the form still closes.
			If sNewDB.Length > 0 Then
				Me.Refresh()
				Me.Cursor = Cursors.WaitCursor

				' The export works inside a Temp folder under the stock folder, which is created
				' here if it does not already exist.
				If Not Directory.Exists([Global].gsFldrStock & "Temp") Then
					Directory.CreateDirectory([Global].gsFldrStock & "Temp")
				End If
				' The progress bar is set up with a range of 0 to 13 before Export_MDB reports its
				' progress through moStatusBar.
				SetLocalProgressbar(moStatusBar.progressBar, 0, 13)
				sNewName = ExportData.Export_MDB(moStatusBar, Path.GetFileNameWithoutExtension(sNewDB))
				moStatusBar.progressBar.Visible = True

				' Export_MDB returns the path of the database it built. An empty string means no
				' file was produced, so no records are added and nothing is copied.
				If sNewName.Length > 0 Then
					InsertNewRecords(sNewName)

					Try
						' The old target is deleted first because File.Copy without the overwrite
						' flag throws if the destination already exists. Any IO error is shown to
						' the user instead of being raised.
						If System.IO.File.Exists(sNewDB) Then
							System.IO.File.Delete(sNewDB)
						End If
						System.IO.File.Copy(sNewName, sNewDB)
					Catch ex As Exception
						MessageBox.Show(ex.Message)
					End Try
				End If
				moExcel.Close()
				Me.Cursor = Cursors.Default
				moStatusBar.progressBar.Visible = False
				moStatusBar.progressBar1.Visible = False
			End If
		End If


		' Reached on every path, so Finish always closes the wizard.
		Me.Close()

	End Sub

	''' <summary>
	''' sFormName holds the chosen step number as text. The handler acts only when mbFormLoad is
	''' true.
	''' </summary>
	Private Sub DI5_NavBar_DINav_FormSelection_Changed(ByVal sFormName As String) Handles DI5_NavBar.DINav_FormSelection_Changed

		Dim iStepPrev As Integer
		Dim i As Integer

		'mbFormLoad--false if form load
		iStepPrev = miWizardCurrentStep
		If mbFormLoad Then
			' When mbValidation is set, Previous or Next has already moved and checked the step,
			' so the handler only clears the flag and redraws.
			If Not mbValidation Then
				If CInt(sFormName) = miWizardCurrentStep Then Exit Sub
				If CInt(sFormName) < miWizardCurrentStep Then
					' Moving back from the last step or the step before it closes the Excel
					' workbook that those steps use.
					If miWizardCurrentStep = miWizardTotalStep Or miWizardCurrentStep = miWizardTotalStep - 1 Then moExcel.Close()
					miWizardCurrentStep = CInt(sFormName)
					SetPanels()
				Else
					mbValidation = True
					' Moving forward validates each step from 1 up to the one before the target,
					' in order. For example, going from step 1 to step 4 checks steps 1, 2 and 3.
					' If step 2 fails, the wizard stays on step 2 and the navigation bar is set
					' back to it.
					For i = 1 To CInt(sFormName) - 1
						miWizardCurrentStep = i
						If Not NavigationValidation(iStepPrev) Then
							'Restore the current step
							DI5_NavBar.diprop_SelectedItem = miWizardCurrentStep.ToString
							SetPanels()
							mbValidation = False
							Exit Sub
						End If
					Next i
					miWizardCurrentStep = CInt(sFormName)
					SetPanels()
					mbValidation = False
				End If
			Else
				mbValidation = False
				SetPanels()
			End If
		End If

	End Sub

#End Region

#End Region

#Region "Views"

	Private Sub SetListView()

		Dim objlvAvailable As ListView
		Dim objlvSelected As ListView
		Dim dv As DataView
		Dim drvItem As DataRowView
		Dim lviItemDF As ListViewItem
		Dim lviSelectedItem As ListViewItem
		Dim lviItem As ListViewItem
		Dim itur As IEnumerator
		Dim itur1 As IEnumerator
		Dim objXmlFile As XmlDocument 'Language doc

		objXmlFile = [Global].GetLanguageFile

		' Chooses the available/selected list pair for the wizard type. Percent has a separate
		' pair for each of its two steps.
		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					objlvAvailable = lv1_1_Available
					objlvSelected = lv1_1_Selected
				ElseIf miWizardCurrentStep = 2 Then
					objlvAvailable = lv1_2_Available
					objlvSelected = lv1_2_Selected
				End If
			Case WizardType.HundredMinus
				objlvAvailable = lv2_1_Available
				objlvSelected = lv2_1_Selected
			Case WizardType.CompositeIndex
				objlvAvailable = lv3_1_Available
				objlvSelected = lv3_1_Selected
			Case WizardType.SubTotal
				objlvAvailable = lv4_1_Available
				objlvSelected = lv4_1_Selected
				' The SubTotal wizard also prepares its level list as a checkbox list with two
				' columns of half width each.
				lv4_2_Level.View = System.Windows.Forms.View.Details
				lv4_2_Level.FullRowSelect = True
				lv4_2_Level.CheckBoxes = True
				lv4_2_Level.Columns.Clear()
				lv4_2_Level.Columns.Add([Global].GetLngStringValue(objXmlFile, "LEVEL"), _
							CType(lv4_2_Level.Width * 0.5, Integer), HorizontalAlignment.Left)
				lv4_2_Level.Columns.Add([Global].GetLngStringValue(objXmlFile, "LEVEL_NAME"), _
							CType(lv4_2_Level.Width * 0.5 - 10, Integer), HorizontalAlignment.Left)
			Case WizardType.TransformUnit
				objlvAvailable = lv5_1_Available
				objlvSelected = lv5_1_Selected
		End Select

		objlvAvailable.View = View.Details
		objlvAvailable.FullRowSelect = True
		objlvSelected.View = View.Details
		objlvSelected.FullRowSelect = True

		objlvAvailable.Columns.Clear()
		objlvSelected.Columns.Clear()

		' With subgroups shown there are two columns, each half the available list's width, with
		' 10 pixels taken off the second. The selected list uses the available list's width too,
		' so both lists line up.
		If mbShowSubgroup Then
			objlvAvailable.Columns.Add([Global].GetLngStringValue(objXmlFile, "INDICATOR"), _
						CType(objlvAvailable.Width * 0.5, Integer), HorizontalAlignment.Left)
			objlvAvailable.Columns.Add([Global].GetLngStringValue(objXmlFile, "SUBGROUP"), _
						CType(objlvAvailable.Width * 0.5 - 10, Integer), HorizontalAlignment.Left)

			objlvSelected.Columns.Add([Global].GetLngStringValue(objXmlFile, "INDICATOR"), _
						CType(objlvAvailable.Width * 0.5, Integer), HorizontalAlignment.Left)
			objlvSelected.Columns.Add([Global].GetLngStringValue(objXmlFile, "SUBGROUP"), _
						CType(objlvAvailable.Width * 0.5 - 10, Integer), HorizontalAlignment.Left)
		Else
			objlvAvailable.Columns.Add([Global].GetLngStringValue(objXmlFile, "INDICATOR"), _
						CType(objlvAvailable.Width - 10, Integer), HorizontalAlignment.Left)

			objlvSelected.Columns.Add([Global].GetLngStringValue(objXmlFile, "INDICATOR"), _
						CType(objlvAvailable.Width - 10, Integer), HorizontalAlignment.Left)
		End If

		objlvAvailable.Items.Clear()
		objlvSelected.Items.Clear()


		'Fill available list view
		dv = [Global].ExecuteMethod("Indicator_Subgroup_Selected", mbShowSubgroup)
		If Not IsNothing(dv) Then
			For Each drvItem In dv
				lviItemDF = New ListViewItem(drvItem("Indicator_Name").ToString())
				lviItemDF.ImageIndex = [Global].Icons_16x16.IMG_IDX_INDICATOR
				If CBool(drvItem("Indicator_Global")) = True AndAlso [Global].gbShowGlobalColor = True Then lviItemDF.SubItems.Item(0).ForeColor = [Global].goGlobalColor
				If mbShowSubgroup Then
					' The tag is the key stored in the selection sets:
					' "IndicatorNId_SubgroupValNId" when subgroups are shown, otherwise just the
					' indicator NId.
					lviItemDF.Tag = drvItem("Indicator_NId").ToString() & "_" & drvItem("Subgroup_Val_NId").ToString()
					lviItemDF.SubItems.Add(drvItem("Subgroup_Val").ToString())
					If CBool(drvItem("Subgroup_Val_Global")) = True AndAlso [Global].gbShowGlobalColor = True Then lviItemDF.SubItems.Item(1).ForeColor = [Global].goGlobalColor
					objlvAvailable.Items.Add(lviItemDF)
				Else
					lviItemDF.Tag = drvItem("Indicator_NId").ToString()
					objlvAvailable.Items.Add(lviItemDF)
				End If
				' Items whose key is already in the step's selection set are copied back into the
				' selected list, so choices survive a rebuild. A clone is needed because one
				' ListViewItem cannot belong to two ListViews.
				If meWizardType = WizardType.Percent And miWizardCurrentStep = 2 Then
					If miSelNId2.Contains(lviItemDF.Tag.ToString()) Then
						objlvSelected.Items.Add(lviItemDF.Clone())
					End If
				Else
					If miSelNId.Contains(lviItemDF.Tag.ToString()) Then
						objlvSelected.Items.Add(lviItemDF.Clone())
					End If
				End If
				lviItemDF = Nothing
			Next
		End If

		'Fill save indicator
		If meWizardType = WizardType.Percent And miWizardCurrentStep = 2 Then
			miSelNId2.Clear()
			itur = objlvSelected.Items.GetEnumerator
			While itur.MoveNext
				lviItem = itur.Current
				miSelNId2.Add(lviItem.Tag.ToString())
			End While
		Else
			miSelNId.Clear()
			itur1 = objlvSelected.Items.GetEnumerator
			While itur1.MoveNext
				lviSelectedItem = itur1.Current
				miSelNId.Add(lviSelectedItem.Tag.ToString())
			End While
		End If

		'Call set count
		Call SetAvailableCount()
		Call SetSelectedCount()
		objXmlFile = Nothing
	End Sub

	Private Sub AddSelectedListItem()

		Dim objlvSelectedAvail As ListView
		Dim objlvSelected As ListView
		Dim lviAvailItem As ListViewItem
		Dim i As IEnumerator

		' Uses the same list pair choice as SetListView, without rebuilding any columns.
		Select Case meWizardType
			Case WizardType.Percent
				If miWizardCurrentStep = 1 Then
					objlvSelectedAvail = lv1_1_Available
					objlvSelected = lv1_1_Selected
				ElseIf miWizardCurrentStep = 2 Then
					objlvSelectedAvail = lv1_2_Available
					objlvSelected = lv1_2_Selected
				End If
			Case WizardType.HundredMinus
				objlvSelectedAvail = lv2_1_Available
				objlvSelected = lv2_1_Selected
			Case WizardType.CompositeIndex
				objlvSelectedAvail = lv3_1_Available
				objlvSelected = lv3_1_Selected
			Case WizardType.SubTotal
				objlvSelectedAvail = lv4_1_Available
				objlvSelected = lv4_1_Selected
			Case WizardType.TransformUnit
				objlvSelectedAvail = lv5_1_Available
				objlvSelected = lv5_1_Selected
		End Select

		' Walks the items highlighted in the available list. The key sets stop the same indicator
		' from being added twice.
		i = objlvSelectedAvail.SelectedItems.GetEnumerator
		While i.MoveNext
			lviAvailItem = i.Current
			If meWizardType = WizardType.Percent And miWizardCurrentStep = 2 Then
				If Not miSelNId2.Contains(lviAvailItem.Tag.ToString()) Then
					objlvSelected.Items.Add(lviAvailItem.Clone())
					miSelNId2.Add(lviAvailItem.Tag.ToString())
				End If
			ElseIf meWizardType = WizardType.HundredMinus Or _
					meWizardType = WizardType.TransformUnit Or meWizardType = WizardType.SubTotal Then
				objlvSelected.Items.Clear()
				miSelNId.Clear()
				objlvSelected.Items.Add(lviAvailItem.Clone())
				miSelNId.Add(lviAvailItem.Tag.ToString())
				Exit While
			Else
				If Not miSelNId.Contains(lviAvailItem.Tag.ToString()) Then
					objlvSelected.Items.Add(lviAvailItem.Clone())
					miSelNId.Add(lviAvailItem.Tag.ToString())
				End If
			End If
		End While

		Call SetSelectedCount()
		lviAvailItem = Nothing
	End Sub

#End Region

End Class
