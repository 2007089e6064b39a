' Fills the properties dialog from the global settings and handles each edit the user makes on its
' tabs. Load copies the globals into the controls and into the form's working fields (msTrees,
' miDefaultTreeIndex, msDataViewCols, the msCLS_*_GIDs strings and mbSoundMute), then sets
' mbFormLoaded and disables Apply. Each change handler then calls EnableDisableApplyButton. OK and
' Apply pass the pending values to ApplyChangedSettings, while Cancel and Escape close without
' applying. On the Data View tab, items move between lstDVAvl and lstDVSel, and each item's Tag
' holds a field type prefix plus optional ids that UpdateDataViewString reads back.
#Region "Imports"
Imports System.IO
Imports DI5_MessageBox
#End Region

#Region "class Desktop.frmProperties : RTLForm"
Partial Public Class frmProperties
	Inherits RTLForm

#Region " Form Event "
	''' <summary>
	''' Language, images and layout are set up before any values are loaded. Setting the controls
	''' below raises their change handlers, so btnApply is disabled again at the end. mbFormLoaded
	''' is set last so that FontSettingChanged ignores the events raised while the font controls are
	''' filled.
	''' </summary>
	Private Sub frmProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim sTree() As String
		Dim bShowClassicView As Boolean

		Me.ApplyLanguageSettings()

		Me.LoadImages()

		Me.SetPageLayout()

		'program info
		txtProductPath.Text = gsAppPath
		' Program path and name are display only.
		txtProductPath.ReadOnly = True

		txtProductName.Text = gsAppName & " " & gsAppVer
		txtProductName.ReadOnly = True

		'Filter options
		chkAutoSelectFilter.Checked = gbUseAutoselect
		chkAreaTree.Checked = goUserSelection.SortByAreaID

		lblGlobalColor.BackColor = goGlobalColor
		chkGlobalColor.Checked = gbShowGlobalColor

		lblRecSourceColor.BackColor = goRecSourceColor
		chkRecSourceColor.Checked = gbShowRecSourceColor
           'Notes
           'hide check for show notes if not exists
           chkShowComments.Visible = gbNotesExists
           ' Checked is still set when the box is hidden, so the stored value carries through
           ' unchanged.
           chkShowComments.Checked = gbShowComments

           'page option
           chkPaging.Checked = Not gbSupressPaging

		' The classic view box is shown only when classic view is available and the homepage
		' folder exists. gsFldrAdaptaionImages must end with a path separator.
		If gbClassicView_Available And System.IO.Directory.Exists(gsFldrAdaptaionImages & "homepage") Then
			chkClassicView.Checked = gbClassicView
		Else
			chkClassicView.Visible = False
		End If

		' Assigning Text raises txtPagesize_TextChanged, which trims any value that is not a whole
		' number of at least 1.
		txtPagesize.Text = goUserSelection.PageSize.ToString

		'Display setting
		Me.LoadAvlLanguages()

		Me.LoadFontSettings()

		' FindStringExact returns -1 when gsLngName is not in the list, which leaves no language
		' selected.
		cmbLanguages.SelectedIndex = cmbLanguages.FindStringExact(gsLngName)

		cmbFontName.Text = gsAppFontName
		cmbFontSize1.Value = CDec(giAppFontSize.ToString)
		' The style is matched as the string form of its integer value, so the combo's values must
		' be held in that form.
		cmbFontStyle.SelectedValue = CStr(CInt(giAppFontStyle))

		Me.FillDBLanguages()

		cmbDatabaseLanguage.SelectedIndex = cmbDatabaseLanguage.FindStringExact(gsDBLngName)

		'Indicator tab
		'Remove all unwanted trees, and resort it. The first tab go to Sector, second go to Goal...
		msTrees = gsVisibleTrees
		' gsVisibleTrees is a comma list with seven positions, Sector through Convention in the
		' order below. "1" means shown, "-1" means the tree is not available (the box is
		' disabled), and any other value means hidden but selectable. For example,
		' "1,0,-1,1,1,0,0" checks Sector, leaves Goal unchecked but enabled, and leaves CF
		' unchecked and disabled.
		sTree = Split(msTrees, ",")

		'For early version, current language may not have all of the it's component trees.
		'We should update the visible if necessary
		'Sector
		chkSector.Checked = IIf(sTree(0) = "1", True, False)
		' Sector is always disabled, so the user cannot toggle it, and IndicatorTabChange writes
		' "-1" for it whenever it is unchecked.
		chkSector.Enabled = False
		'Goal
		chkGoal.Checked = IIf(sTree(1) = "1", True, False)
		chkGoal.Enabled = IIf(sTree(1) = "-1", False, True)
		'CF
		chkCF.Checked = IIf(sTree(2) = "1", True, False)
		chkCF.Enabled = IIf(sTree(2) = "-1", False, True)
		'Theme
		chkTheme.Checked = IIf(sTree(3) = "1", True, False)
		chkTheme.Enabled = IIf(sTree(3) = "-1", False, True)
		'Src
		chkSource.Checked = IIf(sTree(4) = "1", True, False)
		chkSource.Enabled = IIf(sTree(4) = "-1", False, True)
		'Institution
		chkInstitution.Checked = IIf(sTree(5) = "1", True, False)
		chkInstitution.Enabled = IIf(sTree(5) = "-1", False, True)
		'Convention
		chkConvention.Checked = IIf(sTree(6) = "1", True, False)
		chkConvention.Enabled = IIf(sTree(6) = "-1", False, True)

		' geDefaultTree is expected to be 0 to 6. Any other value leaves no radio button checked.
		miDefaultTreeIndex = geDefaultTree
		'meTreeTypes keep the index for current language default tree
		optSector.Tag = 0        '0
		optGoal.Tag = 1          '1
		optCF.Tag = 2            '2
		optTheme.Tag = 3         '3
		optSource.Tag = 4        '4
		optInstitution.Tag = 5   '5
		optConvention.Tag = 6
		Select Case miDefaultTreeIndex
			Case 0
				optSector.Checked = True
			Case 1
				optGoal.Checked = True
			Case 2
				optCF.Checked = True
			Case 3
				optTheme.Checked = True
			Case 4
				optSource.Checked = True
			Case 5
				optInstitution.Checked = True
			Case 6
				optConvention.Checked = True
		End Select

		chkShowIUS.Checked = goUserSelection.ShowIUS


		'Data View
		msDataViewCols = gsDataViewCols
		' Working copies: GetExtendedField and the remove handler edit these, and the globals stay
		' as they are until the settings are applied.
		msCLS_SC_GIDs = gsCLS_SC_GIDs
		msCLS_GL_GIDs = gsCLS_GL_GIDs
		msCLS_IT_GIDs = gsCLS_IT_GIDs
		msCLS_TH_GIDs = gsCLS_TH_GIDs
		msCLS_SR_GIDs = gsCLS_SR_GIDs
		msCLS_CV_GIDs = gsCLS_CV_GIDs

		Me.FillDataViewCols()
		chkDVAltClr.Checked = gbDataViewShowAltColor
		lblDVAltClr.BackColor = goDataViewAltColor

		'map
		lblMapClr1Fill.BackColor = goMapColor1
		lblMapClr2Fill.BackColor = goMapColor2
		lblMapClr3Fill.BackColor = goMapColor3
		lblMapClr4Fill.BackColor = goMapColor4

		'Sound
		If gbSoundMute = True Then
			' The button's Tag records the current sound state, and its image is taken from the
			' main form's mute or play picture.
			btnPlay.Tag = "STOPED"
			btnPlay.Image = goFrmMain.picMuteSound.Image
		Else
			btnPlay.Tag = "PLAYING"
			btnPlay.Image = goFrmMain.picPlaySound.Image
		End If
		' The mute state is kept in a form field so the global changes only when the settings are
		' applied.
		mbSoundMute = gbSoundMute

		'fill sound name into Combobox
		If Directory.Exists(gsFldrSounds) Then
			Dim sWAVDir As New DirectoryInfo(gsFldrSounds)
			Dim tfi As FileInfo
			' Only .wav files in the sounds folder are listed, by file name.
			Dim aryFi As FileInfo() = sWAVDir.GetFiles("*.wav")

			For Each tfi In aryFi
				cmbSounds.Items.Add(Path.GetFileName(tfi.Name))
			Next
			' The saved sound file is shown only when one is set. The combo's Text is assigned
			' directly, so it is shown even if that file is not in the list.
			If gsSoundFile.Length > 0 Then
				cmbSounds.Text = gsSoundFile
			End If

			tfi = Nothing
			sWAVDir = Nothing
		End If

		'end form
		btnApply.Enabled = False
		mbFormLoaded = True

		sTree = Nothing

	End Sub

	''' <summary>
	''' Escape closes the dialog from the form or the tab control without applying anything, the
	''' same as Cancel.
	''' </summary>
	Private Sub frmProperties_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, Tabs.KeyUp

		If e.KeyCode = Keys.Escape Then
			Me.Close()
		End If

	End Sub
#End Region

#Region " Button Clicked Events "

	Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

		' btnApply is enabled only while there are changes that have not been applied, so OK
		' applies only in that case. It passes False, where the Apply button passes True.
		If btnApply.Enabled = True Then
			Me.ApplyChangedSettings(False)
		End If

		Me.Close()

	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

		Me.Close()

	End Sub

	Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

		Me.ApplyChangedSettings(True)

		' Apply is disabled until the next edit enables it again.
		btnApply.Enabled = False

	End Sub
#End Region

#Region " Color Click Event "

	Private Sub BrowseColors(ByVal sender As System.Object, ByVal e As System.EventArgs) _
					Handles lblGlobalColor.Click, lblRecSourceColor.Click

		' The clicked label is passed on, so one picker serves both the global colour and the
		' record source colour.
		Me.Browse_Apply_Color(CType(sender, Label))

	End Sub

#End Region

#Region " Filter Setting "


	Private Sub chkAutoSelectFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
					Handles chkAutoSelectFilter.CheckedChanged, chkAreaTree.CheckedChanged, chkGlobalColor.CheckedChanged, chkRecSourceColor.CheckedChanged, _
							chkShowComments.CheckedChanged, chkClassicView.CheckedChanged, chkPaging.CheckedChanged

		' Every filter and page check box shares this handler, and each one only refreshes the
		' Apply button state.
		Me.EnableDisableApplyButton()

	End Sub


	Private Sub txtPagesize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPagesize.TextChanged

		If txtPagesize.Text.Length > 0 Then
			' Setting Text here raises TextChanged again, so invalid characters are trimmed
			' one at a time until the text is numeric and at least 1, or empty. For example,
			' "12x" becomes "12", and "0" becomes "". A value too large for an Integer is
			' trimmed the same way.
			If (Not IsNumeric(txtPagesize.Text)) OrElse CDbl(txtPagesize.Text) > Integer.MaxValue OrElse CInt(txtPagesize.Text) < 1 Then
				txtPagesize.Text = txtPagesize.Text.Substring(0, txtPagesize.Text.Length - 1)
			End If
		End If
		' This also runs on each nested pass raised by the trimming, so the last pass sets the
		' Apply state for the final text.
		Me.EnableDisableApplyButton()

	End Sub

#End Region

#Region "Font Setting"
	'Font Setting
	Private Sub cmbLanguages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
					Handles cmbLanguages.SelectedIndexChanged, cmbDatabaseLanguage.SelectedIndexChanged
		' The interface language and the database language lists both only refresh the Apply
		' state.
		Me.EnableDisableApplyButton()

	End Sub

	Private Sub FontSettingChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFontStyle.SelectedIndexChanged, cmbFontName.SelectedIndexChanged, cmbFontSize1.ValueChanged
		' This guard skips validation while Load is still filling the font controls.
		If Not mbFormLoaded Then Exit Sub

		Try
			' A test font is built from the three selections to check that they work together. The
			' Font constructor throws, for example, when the family does not support the chosen
			' style. The font is disposed at once because it is not kept.
			Dim oTestFont As New Font(cmbFontName.Text, Convert.ToSingle(cmbFontSize1.Value), CType(cmbFontStyle.SelectedValue, System.Drawing.FontStyle))
			oTestFont.Dispose()

		Catch ex As Exception
			' On failure the three controls are reset to the saved global font. These assignments
			' raise this handler again, which then checks the saved values. The Apply state is
			' left unchanged.
			ShowMsg(MessageStrings.Invalid_selections, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
			cmbFontName.Text = gsAppFontName
			cmbFontStyle.SelectedValue = CStr(CInt(giAppFontStyle))
			cmbFontSize1.Value = giAppFontSize
			Exit Sub
		End Try
		Me.EnableDisableApplyButton()

	End Sub

	''' <summary>
	''' Copies a chosen XML language file into gsFldrLng and selects it. If a file with the same
	''' name is already there, the user is asked before it is overwritten. gsLngName is written here
	''' directly rather than through ApplyChangedSettings.
	''' </summary>
	Private Sub btnBrowseLngFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLngFile.Click
		Dim oFile As New DI5_FileNameCheck.DI5_FileNameCheck
		Dim ofdBrowse As New OpenFileDialog

		ofdBrowse.InitialDirectory = gsFldrLng
		ofdBrowse.Filter = "XML Files (*.xml)|*.xml"
		ofdBrowse.ShowDialog()

		' The dialog's result is not checked. A cancelled dialog leaves FileName empty, so this
		' test is what skips the copy.
		If ofdBrowse.FileName.Length > 0 Then
			With oFile
				.FileName = Path.GetFileName(ofdBrowse.FileName)

				If .IsFileNameValid Then
					If System.IO.File.Exists(gsFldrLng & Path.GetFileName(ofdBrowse.FileName)) Then
						' Button1 is the first of the YesNo buttons. Any other answer leaves the
						' existing file and the selection untouched.
						If ShowMsg(MessageStrings.Overwrite, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Button1 Then
							' The full paths are compared without regard to case. The copy is
							' skipped when the chosen file already is the one in gsFldrLng,
							' because File.Copy onto the same path throws.
							If String.Compare(Path.GetFullPath(ofdBrowse.FileName), Path.GetFullPath(gsFldrLng & System.IO.Path.GetFileName(ofdBrowse.FileName)), True) <> 0 Then
								System.IO.File.Copy(ofdBrowse.FileName, gsFldrLng & System.IO.Path.GetFileName(ofdBrowse.FileName), True)
							End If
							' The name is already listed because the file exists, so it is only
							' selected.
							cmbLanguages.Text = Path.GetFileNameWithoutExtension(ofdBrowse.FileName)
						End If
					Else
						' The target does not exist here, so this copy does not overwrite. The new
						' name is then added to the combo and selected.
						System.IO.File.Copy(ofdBrowse.FileName, gsFldrLng & System.IO.Path.GetFileName(ofdBrowse.FileName))
						cmbLanguages.Items.Add(Path.GetFileNameWithoutExtension(ofdBrowse.FileName))
						cmbLanguages.Text = Path.GetFileNameWithoutExtension(ofdBrowse.FileName)
					End If
					gsLngName = Path.GetFileNameWithoutExtension(ofdBrowse.FileName)

				Else
					ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
				End If
			End With

		End If

		oFile.Dispose()
		ofdBrowse = Nothing

	End Sub
#End Region

#Region " Indicator Tab Setting "

	Private Sub IndicatorTabChange(ByVal sender As System.Object, ByVal e As System.EventArgs) _
					Handles chkConvention.CheckedChanged, chkInstitution.CheckedChanged, chkSource.CheckedChanged, chkTheme.CheckedChanged, chkCF.CheckedChanged, chkGoal.CheckedChanged, chkSector.CheckedChanged

		' Rebuilds the seven-position tree string in the same order that Load read it. Each box
		' gives "1" if checked, "0" if unchecked but enabled, and "-1" if unchecked and disabled.
		' For example, checked Sector, unchecked Goal and a disabled CF begin the string "1,0,-1".
		Me.msTrees = IIf(chkSector.Checked = True, "1", IIf(chkSector.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkGoal.Checked = True, "1", IIf(chkGoal.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkCF.Checked = True, "1", IIf(chkCF.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkTheme.Checked = True, "1", IIf(chkTheme.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkSource.Checked = True, "1", IIf(chkSource.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkInstitution.Checked = True, "1", IIf(chkInstitution.Enabled = True, "0", "-1")).ToString & "," & _
								 IIf(chkConvention.Checked = True, "1", IIf(chkConvention.Enabled = True, "0", "-1")).ToString

		Me.EnableDisableApplyButton()

	End Sub

	Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSector.CheckedChanged, optGoal.CheckedChanged, optCF.CheckedChanged, optTheme.CheckedChanged, optSource.CheckedChanged, optInstitution.CheckedChanged, optConvention.CheckedChanged
		' The Tag set in Load is converted implicitly to the Integer index.
		miDefaultTreeIndex = CType(sender, RadioButton).Tag
		Me.EnableDisableApplyButton()
	End Sub

	Private Sub chkShowIUS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowIUS.CheckedChanged
		Me.EnableDisableApplyButton()
	End Sub


#End Region

#Region " Data View Tab "

	'Data View tab
	Private Sub spltSort_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spltSort.SplitterMoved
		' After the splitter moves, each list's single column is kept 5 pixels narrower than the
		' list.
		lstDVAvl.Columns(0).Width = lstDVAvl.Width - 5
		lstDVSel.Columns(0).Width = lstDVSel.Width - 5
	End Sub

	Private Sub lstDVSel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstDVSel.MouseMove
		lstDVSel.Cursor = Cursors.Default
		' The leftmost 20 pixels are the strip that lstDVSel_MouseUp acts on. The hand cursor
		' appears there only for MD_ and CLS_ items, which are the ones with extra field settings.
		If e.X < 20 Then
			Dim oLstView As ListView
			Dim tLstVItem As ListViewItem


			oLstView = CType(sender, ListView)

			tLstVItem = oLstView.GetItemAt(e.X, e.Y)
			oLstView = Nothing

			If IsNothing(tLstVItem) = False Then
				If tLstVItem.Tag.ToString.StartsWith("MD_") Or tLstVItem.Tag.ToString.StartsWith("CLS_") Then
					lstDVSel.Cursor = Cursors.Hand
				End If
			End If
		End If

	End Sub

	Private Sub lstDVSel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstDVSel.MouseUp
		Dim sFldId As String

		'Only show in SP2
		If gbSP2 And e.X < 20 And lstDVSel.SelectedItems.Count > 0 Then
			' A tag is either a bare prefix or the prefix, an underscore and the ids. The
			' Substring start skips the prefix and its underscore: "MD_AREA_12" gives "12", and a
			' bare "MD_AREA" gives an empty string.
			sFldId = ""
			'During show, field ID will be IndicatorGID_LanguageGID, minus 7 length will get the language id part
			If lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("MD_IND") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "MD_IND", frmPropertiesDataField.FieldType.MD_IND)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("MD_AREA") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 8 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(8) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "MD_AREA", frmPropertiesDataField.FieldType.MD_AREA)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("MD_SRC") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "MD_SRC", frmPropertiesDataField.FieldType.MD_SRC)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_SC") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_SC", frmPropertiesDataField.FieldType.CLS_SC)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_GL") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_GL", frmPropertiesDataField.FieldType.CLS_GL)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_IT") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_IT", frmPropertiesDataField.FieldType.CLS_IT)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_TH") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_TH", frmPropertiesDataField.FieldType.CLS_TH)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_SR") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_SR", frmPropertiesDataField.FieldType.CLS_SR)
			ElseIf lstDVSel.SelectedItems(0).Tag.ToString.StartsWith("CLS_CV") Then
				If lstDVSel.SelectedItems(0).Tag.ToString.Length > 7 Then
					sFldId = lstDVSel.SelectedItems(0).Tag.ToString.Substring(7) 'keep all the languages id in the tag
				End If
				GetExtendedField(sFldId, "CLS_CV", frmPropertiesDataField.FieldType.CLS_CV)
			End If
		End If

	End Sub

	''' <summary>
	''' Opens frmPropertiesDataField as a modal dialog for the first selected item. For class types
	''' it passes the matching working GIDs string, and for MD types it passes an empty one. When
	''' the dialog closes, it rewrites that item's Tag in the same prefix form that lstDVSel_MouseUp
	''' parses, stores the returned GIDs for class types, and rebuilds the data view string.
	''' </summary>
	Private Sub GetExtendedField(ByVal sSelectedFieldIds As String, ByVal sFieldType As String, ByVal eFieldType As frmPropertiesDataField.FieldType)
		Dim ofrmData As frmPropertiesDataField
		Dim sCLS_GIDs As String = ""

		If eFieldType = frmPropertiesDataField.FieldType.CLS_SC Then
			sCLS_GIDs = msCLS_SC_GIDs
		ElseIf eFieldType = frmPropertiesDataField.FieldType.CLS_GL Then
			sCLS_GIDs = msCLS_GL_GIDs
		ElseIf eFieldType = frmPropertiesDataField.FieldType.CLS_IT Then
			sCLS_GIDs = msCLS_IT_GIDs
		ElseIf eFieldType = frmPropertiesDataField.FieldType.CLS_TH Then
			sCLS_GIDs = msCLS_TH_GIDs
		ElseIf eFieldType = frmPropertiesDataField.FieldType.CLS_SR Then
			sCLS_GIDs = msCLS_SR_GIDs
		ElseIf eFieldType = frmPropertiesDataField.FieldType.CLS_CV Then
			sCLS_GIDs = msCLS_CV_GIDs
		Else
			sCLS_GIDs = ""
		End If

		ofrmData = New frmPropertiesDataField(msDataViewCols, sSelectedFieldIds, eFieldType, sCLS_GIDs)
		ofrmData.ShowDialog()

		' An empty result tags the item with the bare type, for example "CLS_SC". Otherwise the
		' tag becomes, for example, "CLS_SC_" followed by the ids.
		If ofrmData.SelectedFieldIds = "" Then
			lstDVSel.SelectedItems(0).Tag = sFieldType
		Else
			lstDVSel.SelectedItems(0).Tag = sFieldType & "_" & ofrmData.SelectedFieldIds
		End If

		' MD types have no case here, so their GIDs are not stored.
		Select Case eFieldType
			Case frmPropertiesDataField.FieldType.CLS_SC
				msCLS_SC_GIDs = ofrmData.SelectedGIDs
			Case frmPropertiesDataField.FieldType.CLS_GL
				msCLS_GL_GIDs = ofrmData.SelectedGIDs
			Case frmPropertiesDataField.FieldType.CLS_IT
				msCLS_IT_GIDs = ofrmData.SelectedGIDs
			Case frmPropertiesDataField.FieldType.CLS_TH
				msCLS_TH_GIDs = ofrmData.SelectedGIDs
			Case frmPropertiesDataField.FieldType.CLS_SR
				msCLS_SR_GIDs = ofrmData.SelectedGIDs
			Case frmPropertiesDataField.FieldType.CLS_CV
				msCLS_CV_GIDs = ofrmData.SelectedGIDs
		End Select

		ofrmData.Dispose()
		Call UpdateDataViewString()
	End Sub
	''' <summary>
	''' Moves each selected item back to the available list with its Tag unchanged. It clears the
	''' working GIDs for any class type that is removed, then rebuilds the data view string.
	''' Double-click and the Remove button share this handler.
	''' </summary>
	Private Sub lstsortSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDVSel.DoubleClick, btnDVRemove.Click
		Dim tLstVItem As ListViewItem
		Dim lstvitem As ListViewItem
		Dim sItemTagFirst3 As String

		For Each tLstVItem In lstDVSel.SelectedItems()
			lstvitem = lstDVAvl.Items.Add(tLstVItem.Text)
			lstvitem.Tag = tLstVItem.Tag

			' The type is read from the first six characters of the tag, upper-cased: "CLS_TH_5"
			' gives "CLS_TH".
			sItemTagFirst3 = tLstVItem.Tag.ToString().Substring(0, 6).ToUpper
			If sItemTagFirst3 = "CLS_SC" Then
				msCLS_SC_GIDs = ""
			ElseIf sItemTagFirst3 = "CLS_GL" Then
				msCLS_GL_GIDs = ""
			ElseIf sItemTagFirst3 = "CLS_CF" Then
			ElseIf sItemTagFirst3 = "CLS_TH" Then
				msCLS_TH_GIDs = ""
			ElseIf sItemTagFirst3 = "CLS_SR" Then
				msCLS_SR_GIDs = ""
			ElseIf sItemTagFirst3 = "CLS_IT" Then
				msCLS_IT_GIDs = ""
			ElseIf sItemTagFirst3 = "CLS_CV" Then
				msCLS_CV_GIDs = ""
			End If

			tLstVItem.Remove()
		Next
		UpdateDataViewString()
		lstvitem = Nothing
		tLstVItem = Nothing


	End Sub

	Private Sub lstDVSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDVSel.DragEnter
		If e.Data.GetDataPresent(DataFormats.Text) Then
			' A KeyState of exactly 1 means only the left mouse button is down with no modifier
			' key, which gives Copy. Any other combination gives Move.
			If e.KeyState = 1 Then
				e.Effect = DragDropEffects.Copy
			Else
				e.Effect = DragDropEffects.Move
			End If
		Else
			e.Effect = DragDropEffects.All
		End If
	End Sub

	Private Sub lstsortSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDVSel.DragDrop
		' The dropped data is not read. Instead the current selection of lstDVAvl is added, which
		' is the same collection lstDVAvl_ItemDrag started the drag with. A Nothing sender means
		' the Select All branch is skipped.
		lstAvl_AddItems(Nothing, Nothing)
	End Sub

	''' <summary>
	''' Select All is recognised by comparing button names without regard to case, and it first
	''' selects every available item. Double-click and Select move only the items already selected.
	''' </summary>
	Private Sub lstAvl_AddItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDVAvl.DoubleClick, btnDVSelect.Click, btnDVSelectAll.Click
		Dim tLstVItem As ListViewItem
		Dim lstvitem As ListViewItem

		If Not sender Is Nothing Then
			If TypeOf sender Is DI5_XPControls.Forms.Controls.DI5_HoverGradientButton AndAlso CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = btnDVSelectAll.Name.ToLower Then
				For Each tLstVItem In lstDVAvl.Items
					tLstVItem.Selected = True
				Next
			End If
		End If
		For Each tLstVItem In lstDVAvl.SelectedItems
			lstvitem = lstDVSel.Items.Add(tLstVItem.Text)
			lstvitem.Tag = tLstVItem.Tag
			' MD_ and CLS_ items get the semi-checked image, which marks them as having extra
			' field settings. All other items get the checked image.
			If lstvitem.Tag.ToString.StartsWith("MD_") Then
				lstvitem.ImageIndex = IMG_SEMICHECKED
			ElseIf lstvitem.Tag.ToString.StartsWith("CLS_") Then
				lstvitem.ImageIndex = IMG_SEMICHECKED
			Else
				lstvitem.ImageIndex = IMG_CHECKED
			End If
			tLstVItem.Remove()
		Next
		UpdateDataViewString()
		lstvitem = Nothing
		tLstVItem = Nothing

	End Sub

	Private Sub lstDVAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstDVAvl.ItemDrag
		Dim tLvItem As ListView.SelectedListViewItemCollection

		tLvItem = lstDVAvl.SelectedItems
		lstDVAvl.DoDragDrop(tLvItem, DragDropEffects.All)
	End Sub

	Private Sub btnDVUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDVUp.Click
		Dim tLstVItem As ListViewItem
		Dim iItemsAdded As Integer
		Dim iCount As Integer

		'Row Up
		For Each tLstVItem In lstDVSel.SelectedItems()
			' Each selected item is moved up by inserting a selected clone one place above it,
			' then removing the original, which is now one place lower. For A,B,C with B selected,
			' the insert gives B',A,B,C and RemoveAt(2) leaves B',A,C. An item already at the top
			' stays where it is.
			iItemsAdded = lstDVSel.Items.IndexOf(tLstVItem)
			If iItemsAdded > 0 Then
				lstDVSel.Items.Insert(iItemsAdded - 1, lstDVSel.Items(iItemsAdded).Clone).Selected = True
				lstDVSel.Items.RemoveAt(iItemsAdded + 1)
			End If
		Next

		'Update Data View Col
		UpdateDataViewString()

		tLstVItem = Nothing
		iItemsAdded = Nothing
		iCount = Nothing

		EnableDisableApplyButton()

	End Sub

	Private Sub btnDVDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDvdown.Click
		Dim tLstVItem As ListViewItem
		Dim iItemsAdded As Integer
		Dim iCount As Integer

		'Row Down
		Dim aSelItems(lstDVSel.SelectedItems.Count - 1) As ListViewItem
		lstDVSel.SelectedItems.CopyTo(aSelItems, 0)
		For iCount = aSelItems.Length - 1 To 0 Step -1
			tLstVItem = aSelItems(iCount)
			iItemsAdded = lstDVSel.Items.IndexOf(tLstVItem)
			If iItemsAdded < lstDVSel.Items.Count - 1 Then
				lstDVSel.Items.Insert(iItemsAdded + 2, lstDVSel.Items(iItemsAdded).Clone).Selected = True
				lstDVSel.Items.RemoveAt(iItemsAdded)
			End If
		Next

		'Update Data View Col
		UpdateDataViewString()

		tLstVItem = Nothing
		iItemsAdded = Nothing
		iCount = Nothing

		EnableDisableApplyButton()

	End Sub

	Private Sub chkDVAltClr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDVAltClr.CheckedChanged
		Me.EnableDisableApplyButton()
	End Sub

	Private Sub lblDVAltClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDVAltClr.Click
		' The alternate row colour uses the same colour picker as the filter colour labels.
		Me.Browse_Apply_Color(lblDVAltClr)
	End Sub
#End Region
End Class
#End Region
