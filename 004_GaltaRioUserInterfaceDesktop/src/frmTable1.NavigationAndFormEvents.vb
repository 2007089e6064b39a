' Runs a seven-step table wizard on a partial form. Navigation bar events switch the visible step
' panel, run each step's setup, enable or disable the Back, Next and Finish buttons, and tell the
' main window's assistants which step is showing. The handlers share several fields: miPgNumber
' holds the current step, the mbProcessedStepN flags track which steps are set up, mbProcessing
' guards against re-entry, and comma-joined tag keys detect changed axis choices. Loading fetches
' and checks the data, builds the step list and selects step 6. Finish on step 7 validates the
' target, saves the active Excel workbook under the en-US culture and closes the form.
#Region " Imports "

Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.UTILITY
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports System.Xml
Imports GaltaRio.Lib.DI_LibDAL.Metadata

#End Region

Partial Public Class frmTable1 : Inherits RTLForm

#Region " Variables "
#End Region

#Region " Controls "
#End Region

#Region " Control Event Procedures "


	''' <summary>
	''' Cancel closes the form with no checks, so the closing handlers below still restore the
	''' assistant and close Excel.
	''' </summary>
	Public Sub DI5_NavigationBar1_DINav_Cancel_Clicked() Handles NvBar.DINav_Cancel_Clicked
		Me.Close()
	End Sub

	''' <summary>
	''' The checks run in a fixed order: folder text present, then folder exists, then file name
	''' present. The first failure shows a message, focuses the offending box and leaves the form
	''' open.
	''' </summary>
	Public Sub DI5_NavigationBar1_DINav_Finish_Clicked() Handles NvBar.DINav_Finish_Clicked
		Try
			Dim bExit As Boolean
			If txtGalleryLocation.Text.Trim.Length <= 0 Then
				ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
				txtGalleryLocation.Focus()
				Exit Sub
			ElseIf Not System.IO.Directory.Exists(txtGalleryLocation.Text.Trim) Then
				ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
				txtGalleryLocation.Focus()
				txtGalleryLocation.SelectAll()
				Exit Sub
			ElseIf txtFileName.Text.Trim.Length <= 0 Then
				ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
				txtFileName.Focus()
				Exit Sub
			End If

			Dim sFolder As String
			With txtGalleryLocation
				sFolder = .Text
				' Drops one trailing separator so that "C:\Out\" becomes "C:\Out" before "\" is
				' appended below.
				If sFolder.Substring(sFolder.Length - 1, 1) = "\" Or sFolder.Substring(sFolder.Length - 1, 1) = "/" Then
					sFolder = Mid(sFolder, 1, sFolder.Length - 1)
				End If
			End With

			' For folder "C:\Out" and file name "Sales", the target is "C:\Out\Sales - Table.xls".
			' If that file exists, the matching list entry "Sales - Table" is selected so the user
			' sees the clash.
			If System.IO.File.Exists(sFolder & "\" & MakeValidFileName(txtFileName.Text.Trim) & " - Table.xls") Then
				lstFiles.SelectedIndex = lstFiles.Items.IndexOf(MakeValidFileName(txtFileName.Text.Trim) & " - Table")
				ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
				lstFiles.Focus()
				Exit Sub
			End If

			' Saving only happens on step 7 with an Excel instance. Otherwise bExit stays False
			' and the form stays open.
			If miPgNumber = 7 AndAlso Not IsNothing(mxlApp) Then
				' The current culture is captured here so the Finally block can restore it
				' whatever happens during the save.
				Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture

				Try
					'Set MS Excel Culture to English (United states)
					'This is required to stop time changes in MS Excel document
					'when English (United Kingdom) is previously set as CultureInfo
					Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

					' Create folder if not exists 
					If Not System.IO.Directory.Exists(sFolder) Then
						System.IO.Directory.CreateDirectory(sFolder)
					End If

					' Try to save the file 
					Try

						' The workbook is saved, then closed, then the Excel wrapper is closed.
						' bExit is set only if all three succeed.
						mxlApp.ActiveWorkbook.SaveAs(sFolder & "\" & MakeValidFileName(txtFileName.Text.Trim) & " - Table.xls")

						'Close active workbook
						mxlApp.ActiveWorkbook.Close(True)
						moExcel.Close()

						bExit = True
					Catch ex As Exception
						' Any failure during save or close keeps the form open, with the file name
						' selected so a new name can be typed.
						ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

						'Selecting all the text of text box
						txtFileName.SelectAll()
						txtFileName.Focus()
					End Try
				Finally
					'Set culture back to the original
					Thread.CurrentThread.CurrentCulture = culture
				End Try

			End If

			If bExit Then
				Me.Close()
			End If

		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try
	End Sub

	''' <summary>
	''' Central step switcher. Next, Previous, Load and direct selection on the bar all reach the
	''' step logic through this handler.
	''' </summary>
	Private Sub DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles NvBar.DINav_FormSelection_Changed

		' While mbProcessing is set, a nested call returns at once, for example one raised by
		' resetting SelectedItem back to 1 below.
		If mbProcessing Then
			Exit Sub
		ElseIf miPgNumber = 1 Then
			' Leaving step 1 needs at least one row item. If there is none, the bar is forced back
			' to step 1 under the guard flag.
			If Not CheckAxisContent(lstRows) Then
				If Not mbProcessing Then
					mbProcessing = True
					NvBar.diprop_SelectedItem = 1
				End If
				mbProcessing = False
				Exit Sub
			End If
		End If

		Me.Cursor = Cursors.WaitCursor
		Me.SuspendLayout()
		Dim oLngDoc As XmlDocument = GetLanguageFile()
		' Builds a localized title such as "<wizard> - <step> 3 <of> 7"; the total of 7 is fixed
		' here.
		Me.Text = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP") & " " & sFormName & " " & GetLngStringValue(oLngDoc, "OF") & " 7"
		oLngDoc = Nothing

		If sFormName = 1 Then
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = False
		Else
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
		End If

		If sFormName = 7 Then
			If goUserSelection.DefaultLanguage.ToLower = "_en" Then
				txtFileName.Text = MakeValidFileName(txtTitle.Text)
			Else
				txtFileName.Text = "Table"
			End If


			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
		Else
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
		End If

		' After step 1 has been processed, changed axis selections mark step 2 for rebuilding. If
		' step 3 was already built, its column headers are regenerated and step 3 is also marked
		' for rebuilding.
		If mbProcessedStep1 Then
			isProcessingRequired()
			If mbRegenrate Then
				mbProcessedStep2 = False
				If mbProcessedStep3 Then
					GetColumnsHeader()
					mbProcessedStep3 = False
				End If
				mbRegenrate = False
			End If
		Else
			FormatListView()
			FillContent()
		End If
		' goDataView is fetched here only if it is still missing. If it fails the data limit
		' check, the wizard closes.
		If IsNothing(goDataView) Then
			goDataView = Me.tables.GetData()
			If Not CheckTableDataLimits() Then
				Me.Close()
				Exit Sub
			End If
		End If

		' Each case sets miPgNumber, brings its panel forward and runs that step's setup. Steps 1,
		' 2, 3, 5 and 7 are skipped when their processed flag is set; steps 4 and 6 rebuild on
		' every visit. The DX assistant is notified only when gsDX_Type is "DXA"; the DI assistant
		' is notified in every case.
		Select Case sFormName
			Case "1"
				miPgNumber = 1
				pnlStep1.BringToFront()
				PageFormatting()
				If mbProcessedStep1 = False Then
					FormatListView()
					FillContent()
				End If
				geDXA_AssistantType = ASSISTANT_TYPE.TW1
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW1)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW1)
			Case "2"
				miPgNumber = 2
				pnlStep2.BringToFront()
				pnlStep2.SuspendLayout()
				PageFormatting()
				If mbProcessedStep2 = False Then
					InitiateStep2()
				End If
				pnlStep2.ResumeLayout()
				geDXA_AssistantType = ASSISTANT_TYPE.TW2
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW2)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW2)
			Case "3"
				miPgNumber = 3
				pnlStep3.BringToFront()
				PageFormatting()
				If mbProcessedStep3 = False Then InitiateStep3()
				geDXA_AssistantType = ASSISTANT_TYPE.TW3
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW3)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW3)
			Case "4"
				miPgNumber = 4
				pnlStep4.BringToFront()
				PageFormatting()
				InitiateStepSorting()
				geDXA_AssistantType = ASSISTANT_TYPE.TW4
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW4)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW4)
			Case "5"
				miPgNumber = 5
				PageFormatting()
				pnlStep5.BringToFront()
				If mbProcessedStep5 = False Then
					InitiateStep5()
				End If
				geDXA_AssistantType = ASSISTANT_TYPE.TW5
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW5)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW5)
			Case "6"
				miPgNumber = 6
				PageFormatting()
				pnlStep6.BringToFront()
				Me.Cursor = Cursors.WaitCursor
				InitiateStep6()
				Me.Cursor = Cursors.Default
				geDXA_AssistantType = ASSISTANT_TYPE.TW6
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW6)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW6)
			Case "7"
				miPgNumber = 7
				PageFormatting()
				pnlStep7.BringToFront()
				If mbProcessedStep7 = False Then
					InitiateStep7()
				End If
				geDXA_AssistantType = ASSISTANT_TYPE.TW7
				If gsDX_Type.ToUpper = "DXA" Then
					goFrmMain.SendMessageToDX(ASSISTANT_TYPE.TW7)
				End If
				goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.TW7)
		End Select
		' Runs after miPgNumber is updated, so the buttons reflect the newly shown step.
		EnableDisbleNavigationButtons()
		Me.ResumeLayout()
		Me.Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' Next and Previous only move the bar's selection by one. The FormSelection_Changed handler
	''' does the actual switching, and the range is kept only by which buttons are enabled.
	''' </summary>
	Private Sub DI5_NavigationBar1_DINav_Next_Clicked() Handles NvBar.DINav_Next_Clicked
		NvBar.diprop_SelectedItem = miPgNumber + 1
	End Sub

	Private Sub DI5_NavigationBar1_DINav_Previous_Clicked() Handles NvBar.DINav_Previous_Clicked
		NvBar.diprop_SelectedItem = miPgNumber - 1
	End Sub
#End Region

#Region " Created Functions for Form events "

	''' <summary>
	''' Builds a comma-joined key of item tags for each of lstAvl, lstColumns and lstRows, and
	''' compares it with the stored sAvl, sAvlCols and sAvlRows. Any difference stores the new key
	''' and sets mbRegenrate. For example, tags 3 and 7 give "3,7", and reordering them to "7,3"
	''' also counts as a change. This method only ever sets the flag to True; the caller resets it.
	''' </summary>
	Private Sub isProcessingRequired()
		Dim sKey As String
		Dim oLvItem As ListViewItem

		sKey = ""
		For Each oLvItem In lstAvl.Items
			If (sKey.Length > 0) Then sKey = sKey & ","
			sKey = sKey & oLvItem.Tag
		Next
		If (sKey <> sAvl) Then
			sAvl = sKey
			mbRegenrate = True
		End If
		sKey = ""
		For Each oLvItem In lstColumns.Items
			If (sKey.Length > 0) Then sKey = sKey & ","
			sKey = sKey & oLvItem.Tag
		Next
		If (sKey <> sAvlCols) Then
			sAvlCols = sKey
			mbRegenrate = True
		End If
		sKey = ""
		For Each oLvItem In lstRows.Items
			If (sKey.Length > 0) Then sKey = sKey & ","
			sKey = sKey & oLvItem.Tag
		Next
		If (sKey <> sAvlRows) Then
			sAvlRows = sKey
			mbRegenrate = True
		End If

	End Sub

	''' <summary>
	''' The joined key is only tested for length: a non-empty key returns True, otherwise an
	''' information message is shown and False is returned. The parameter name hides the form's own
	''' lstRows field inside this function.
	''' </summary>
	Private Function CheckAxisContent(ByVal lstRows As ListView) As Boolean
		Dim sKey As String
		Dim oLvItem As ListViewItem
		sKey = ""
		For Each oLvItem In lstRows.Items
			If (sKey.Length > 0) Then sKey = sKey & ","
			sKey = sKey & oLvItem.Tag
		Next
		If sKey.Length > 0 Then
			CheckAxisContent = True
		Else
			ShowMsg(MessageStrings.Select_Rows, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
			CheckAxisContent = False
		End If
	End Function

	''' <summary>
	''' Restores the assistant type saved at load and notifies the assistants. Exceptions are
	''' swallowed so closing is never blocked.
	''' </summary>
	Private Sub frmTable1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Try
			geDXA_AssistantType = meLastSelectedAssistant
			If gsDX_Type.ToUpper = "DXA" Then goFrmMain.SendMessageToDX(geDXA_AssistantType)
			goFrmMain.SendMessageToDIAssistant(geDXA_AssistantType)
			If Not IsNothing(moExcel) Then
				moExcel.Close()
				mxlApp = Nothing
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Records the current assistant type so FormClosing can restore it when the wizard ends.
	''' </summary>
	Private Sub frmTable1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim oLngDoc As XmlDocument = GetLanguageFile()
		meLastSelectedAssistant = geDXA_AssistantType

		'To remove all the temp table*.xls file 
		Dim fi As IO.FileInfo
		' Clears leftover table*.xls files from the Temp folder under gsFldrStock. A missing
		' folder or a locked file is ignored.
		Try
			Dim TempDI As IO.DirectoryInfo = New IO.DirectoryInfo(gsFldrStock & "Temp")
			For Each fi In TempDI.GetFiles("table*.xls")
				fi.Delete()
			Next
		Catch ex As Exception
		End Try

		' In report mode the data comes from GenerateReport; a missing goDataView afterwards gives
		' a warning and closes. Otherwise the footnote and note options default to checked, and
		' the data is fetched and checked against the limits.
		If gbReport Then
			If Not GenerateReport() Then Exit Sub
			If IsNothing(goDataView) Then
				ShowMsg(MessageStrings.Invalid_selections, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
				Dispose()
				Me.Close()
				Exit Sub
			End If
			Me.Show()
		Else
			chkFootnotes.Checked = True
			chkNotes.Checked = True

			goDataView = Me.tables.GetData()
			If Not CheckTableDataLimits() Then
				Me.Close()
				Exit Sub
			End If
		End If
		Me.Show()

		Me.Icon = goFrmMain.Icon

		' Seven rows by two columns. Column 0 holds the step number as text, matching the Select
		' Case keys above, and column 1 holds the localized caption.
		Dim aForms(6, 1) As String
		aForms(0, 0) = "1"
		aForms(0, 1) = GetLngStringValue(oLngDoc, "TBL_STEP1")
		aForms(1, 0) = "2"
		aForms(1, 1) = GetLngStringValue(oLngDoc, "TBL_STEP2")
		aForms(2, 0) = "3"
		aForms(2, 1) = GetLngStringValue(oLngDoc, "TBL_STEP3")
		aForms(3, 0) = "4"
		aForms(3, 1) = GetLngStringValue(oLngDoc, "TBL_STEP4")
		aForms(4, 0) = "5"
		aForms(4, 1) = GetLngStringValue(oLngDoc, "TBL_STEP5")
		aForms(5, 0) = "6"
		aForms(5, 1) = GetLngStringValue(oLngDoc, "TBL_STEP6")
		aForms(6, 0) = "7"
		aForms(6, 1) = GetLngStringValue(oLngDoc, "TBL_STEP7")
		ApplyLanguageSettings()
		InitializeStatusBar()
		' miPgNumber is set to 6 before the bar selects item 6.
		miPgNumber = 6
		chkBorderLines.Checked = True
		NvBar.diprop_SetForms = aForms
		NvBar.diprop_SelectedItem = 6
		NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
		NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
		PageFormatting()
		LoadImages()
		ScreenSettings()
		oLngDoc = Nothing
		Dim oDb As New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
		If gbNotesExists Then
			chkNotes.Visible = True
			chkNotesInline.Visible = True
		Else
			chkNotes.Visible = False
			chkNotesInline.Visible = False
		End If
		' When the note options are hidden, the apply-colour checkbox moves into the notes
		' checkbox's position.
		If Not chkNotes.Visible Then
			chkApplyColor.Location = New System.Drawing.Point(chkNotes.Location.X, chkNotes.Location.Y)
		End If
	End Sub

	''' <summary>
	''' Re-lays out the current step's page whenever the form is resized.
	''' </summary>
	Private Sub frmTable1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		PageFormatting()
	End Sub

	''' <summary>
	''' Closes the Excel wrapper and releases the application reference when the form closes.
	''' </summary>
	Private Sub frmTable1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		moExcel.Close()
		mxlApp = Nothing
	End Sub

	''' <summary>
	''' Next is enabled by default. Step 1 disables Back and Finish; step 7 disables Next and
	''' enables Finish. On steps 2 to 6 Finish keeps the state set by the step switcher.
	''' </summary>
	Private Sub EnableDisbleNavigationButtons()
		NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
		If miPgNumber = 1 Then
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = False
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
		Else
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
		End If
		If miPgNumber = 7 Then
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
			NvBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
		End If

	End Sub
#End Region

#Region " Properties "

	''' <summary>
	''' The text is converted with CBool, so it must be "True", "False" or numeric text; any other
	''' text throws on assignment.
	''' </summary>
	Public WriteOnly Property IncludeDenominator() As String
		Set(ByVal Value As String)
			mbIncludeDenominator = CBool(Value)
		End Set
	End Property
	Public WriteOnly Property ReportName() As String
		Set(ByVal Value As String)
			msReportName = Value
		End Set
	End Property

#End Region

#Region " Code to handle Progress bar in Status Bar "

	''' <summary>
	''' Shows the given bar and sets its range; its current Value is not changed here.
	''' </summary>
	Public Sub SetLocalProgressbar(ByVal oPrgBar As ProgressBar, ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
		With oPrgBar
			.Visible = True
			.Minimum = iMinVal
			.Maximum = iMaxVal
		End With

	End Sub
#End Region

End Class
