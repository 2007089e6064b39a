' Drives the template part of the table form. Each named style template is an XML file in the
' Table\Step2 folder under gsFldrStock and holds a font name, style, size, back color and fore
' color for the title, subtitle, column and row headers, data values, aggregates, group headers,
' legend, footnotes and, when enabled, notes. Picking an entry in cmbTemplate loads that file
' through LoadTemplateFile into the matching combo boxes, spinners and color buttons. The new,
' save and delete buttons write or remove a file through SaveTemplateFile, then rebuild the list
' with FillTemplateList. lstTemplate brings the chosen element's panel to the front, and
' MakeArrayUsingDataView turns a data view into a 2D string grid.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports DI5_MessageBox

Partial Public Class frmTable1
	Inherits RTLForm

#Region "Class level variables"

#End Region

#Region "local style sheet routines"

	''' <summary>
	''' sFilename is a bare template name with no folder or extension. The result is True only when
	''' every tag is read and applied. A missing file, a missing tag (Item(0) is then Nothing), a
	''' non-numeric size, an unreadable color, an alignment index out of range or a size outside a
	''' spinner's range throws. The Catch shows the invalid-format message and returns False.
	''' Sections applied before the failure keep their new values, so a bad file can leave the form
	''' partly updated.
	''' </summary>
	Private Function LoadTemplateFile(ByVal sFilename As String) As Boolean
		' Reused for each section's font size in turn before it goes into that section's spinner.
		Dim size As Integer
		Dim xmldocTemplate As New XmlDocument
		Dim sBackColor As String

		Try
			xmldocTemplate.Load(gsFldrStock & "\Table\Step2\" & sFilename & ".xml")

			'Row Header
			Dim RowHeaderFontName As String = xmldocTemplate.GetElementsByTagName("RowHeaderFontName").Item(0).InnerText
			Dim RowHeaderStyle As String = xmldocTemplate.GetElementsByTagName("RowHeaderFontStyle").Item(0).InnerText
			' CInt rounds numeric text to the nearest integer, with halves going to the even
			' number, so "12.5" becomes 12. Non-numeric text throws.
			size = CInt(xmldocTemplate.GetElementsByTagName("RowHeaderFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("RowHeaderBGColor").Item(0).InnerText
			Dim RowHeaderFColor As String = xmldocTemplate.GetElementsByTagName("RowHeaderForeColor").Item(0).InnerText

			cmbRowHdrFontName.Text = RowHeaderFontName
			cmbRowHdrFontStyle.Text = RowHeaderStyle
			nudRowHdr.Value = size
			' FromHtml accepts forms such as "#RRGGBB" or a known color name. The color is kept as
			' the button's BackColor, which acts as that element's stored color on the form.
			btnRowHdrBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnRowHdrForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(RowHeaderFColor)

			'Column Header
			Dim ColHeaderFontName As String = xmldocTemplate.GetElementsByTagName("ColumnHeaderFontName").Item(0).InnerText
			Dim ColHeaderStyle As String = xmldocTemplate.GetElementsByTagName("ColumnHeaderFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("ColumnHeaderFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("ColumnHeaderBGColor").Item(0).InnerText
			Dim ColHeaderFColor As String = xmldocTemplate.GetElementsByTagName("ColumnHeaderForeColor").Item(0).InnerText

			cmbColHdrFontName.Text = ColHeaderFontName
			cmbColHdrFontStyle.Text = ColHeaderStyle
			nudColHdr.Value = size
			btnColHdrBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnColHdrForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(ColHeaderFColor)

			'Data Value
			Dim DataValueFontName As String = xmldocTemplate.GetElementsByTagName("DataValueFontName").Item(0).InnerText
			Dim DataValueStyle As String = xmldocTemplate.GetElementsByTagName("DataValueFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("DataValueFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("DataValueBGColor").Item(0).InnerText
			Dim DataValueFColor As String = xmldocTemplate.GetElementsByTagName("DataValueForeColor").Item(0).InnerText

			cmbContentFName.Text = DataValueFontName
			nudContent.Value = size
			cmbContentFontStyle.Text = DataValueStyle
			btnContentBgColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnContentForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(DataValueFColor)
			' Alignment is stored as an item index into cmbContentAlign, so "1" selects the second
			' entry.
			cmbContentAlign.SelectedIndex = CInt(xmldocTemplate.GetElementsByTagName("DataValueAlignment").Item(0).InnerText)

			'Aggregate
			Dim AggregateFontName As String = xmldocTemplate.GetElementsByTagName("AggregateFontName").Item(0).InnerText
			Dim AggregateStyle As String = xmldocTemplate.GetElementsByTagName("AggregateFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("AggregateFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("AggregateBGColor").Item(0).InnerText
			Dim AggregateFColor As String = xmldocTemplate.GetElementsByTagName("AggregateForeColor").Item(0).InnerText

			cmbAggFontName.Text = AggregateFontName
			cmbAggFontStyle.Text = AggregateStyle
			nudAggFontSize.Value = size
			btnAggBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnAggForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(AggregateFColor)

			'GAggregate
			Dim GAggregateFontName As String = xmldocTemplate.GetElementsByTagName("GAggregateFontName").Item(0).InnerText
			Dim GAggregateStyle As String = xmldocTemplate.GetElementsByTagName("GAggregateFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("GAggregateFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("GAggregateBGColor").Item(0).InnerText
			Dim GAggregateFColor As String = xmldocTemplate.GetElementsByTagName("GAggregateForeColor").Item(0).InnerText

			cmbGAggFontName.Text = GAggregateFontName
			cmbGAggFontStyle.Text = GAggregateStyle
			nudGAgg.Value = size
			btnGAggBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnGAggForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(GAggregateFColor)

			'Title
			Dim TitleFontName As String = xmldocTemplate.GetElementsByTagName("TitleFontName").Item(0).InnerText
			Dim TitleStyle As String = xmldocTemplate.GetElementsByTagName("TitleFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("TitleFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("TitleBGColor").Item(0).InnerText
			Dim TitleFColor As String = xmldocTemplate.GetElementsByTagName("TitleForeColor").Item(0).InnerText

			cmbTitlefontName.Text = TitleFontName
			cmbTitleFontStyle.Text = TitleStyle
			nudTitle.Value = size
			btnTitleBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnTitleForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(TitleFColor)

			'Subtitle
			Dim STitleFontName As String = xmldocTemplate.GetElementsByTagName("STitleFontName").Item(0).InnerText
			Dim STitleStyle As String = xmldocTemplate.GetElementsByTagName("STitleFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("STitleFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("STitleBGColor").Item(0).InnerText
			Dim STitleFColor As String = xmldocTemplate.GetElementsByTagName("STitleForeColor").Item(0).InnerText

			cmbSubTitleFontName.Text = STitleFontName
			nudSubTitle.Value = size
			cmbSubTitleFontStyle.Text = STitleStyle
			btnSubTitleBackColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnSubTitleForeColor.BackColor = System.Drawing.ColorTranslator.FromHtml(STitleFColor)

			'Grp Header
			Dim GrpHdrFontName As String = xmldocTemplate.GetElementsByTagName("GrpHdrFontName").Item(0).InnerText
			Dim GrpHdrStyle As String = xmldocTemplate.GetElementsByTagName("GrpHdrFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("GrpHdrFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("GrpHdrBGColor").Item(0).InnerText
			Dim GrpHdrFColor As String = xmldocTemplate.GetElementsByTagName("GrpHdrForeColor").Item(0).InnerText

			cmbGrpHdrFontName.Text = GrpHdrFontName
			cmbGrpHdrFontStyle.Text = GrpHdrStyle
			nudGrpHdr.Value = size
			btnGrpHdrBgColor.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnGrpHdrFColor.BackColor = System.Drawing.ColorTranslator.FromHtml(GrpHdrFColor)

			'Legend
			Dim LegendFontName As String = xmldocTemplate.GetElementsByTagName("LegendFontName").Item(0).InnerText
			Dim LegendFontStyle As String = xmldocTemplate.GetElementsByTagName("LegendFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("LegendFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("LegendBGColor").Item(0).InnerText
			Dim LegendFColor As String = xmldocTemplate.GetElementsByTagName("LegendForeColor").Item(0).InnerText

			cmbLegendFName.Text = LegendFontName
			cmbLegendFontStyle.Text = LegendFontStyle
			nudLegendFSize.Value = size
			btnLegendBgClr.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnLegendForeClr.BackColor = System.Drawing.ColorTranslator.FromHtml(LegendFColor)

			'Footnote
			Dim FootNoteFontName As String = xmldocTemplate.GetElementsByTagName("FootnoteFontName").Item(0).InnerText
			Dim FootNoteStyle As String = xmldocTemplate.GetElementsByTagName("FootnoteFontStyle").Item(0).InnerText
			size = CInt(xmldocTemplate.GetElementsByTagName("FootnoteFontSize").Item(0).InnerText)
			sBackColor = xmldocTemplate.GetElementsByTagName("FootnoteBGColor").Item(0).InnerText
			Dim FootNoteFColor As String = xmldocTemplate.GetElementsByTagName("FootnoteForeColor").Item(0).InnerText

			cmbFootnotesFName.Text = FootNoteFontName
			cmbFootnotesFStyle.Text = FootNoteStyle
			nudFootnotesFSize.Value = size
			btnFootnotesBgclr.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
			btnFootnotesFClr.BackColor = System.Drawing.ColorTranslator.FromHtml(FootNoteFColor)

			' Note tags are read only when both flags are set, so files without them still load
			' otherwise. With both flags set, a file missing them fails after all earlier sections
			' were already applied.
			If gbSP2 And gbNotesExists Then
				'Notes
				Dim NotesFontName As String = xmldocTemplate.GetElementsByTagName("NoteFontName").Item(0).InnerText
				Dim NotesStyle As String = xmldocTemplate.GetElementsByTagName("NoteFontStyle").Item(0).InnerText
				size = CInt(xmldocTemplate.GetElementsByTagName("NoteFontSize").Item(0).InnerText)
				sBackColor = xmldocTemplate.GetElementsByTagName("NoteBGColor").Item(0).InnerText
				Dim NotesFColor As String = xmldocTemplate.GetElementsByTagName("NoteForeColor").Item(0).InnerText

				cmbNotesFName.Text = NotesFontName
				cmbNotesFStyle.Text = NotesStyle
				nudNotesFSize.Value = size
				btnNotesBgclr.BackColor = System.Drawing.ColorTranslator.FromHtml(sBackColor)
				btnNotesFClr.BackColor = System.Drawing.ColorTranslator.FromHtml(NotesFColor)
			End If
			Return True
		Catch ex As Exception
			ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
			Return False
		End Try

	End Function

	''' <summary>
	''' Index 0 is the None entry and is never deleted.
	''' </summary>
	Private Sub btnTemplateDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemplateDelete.Click

		Dim sFilename As String
		If cmbTemplate.SelectedIndex = 0 Then
			Return
		End If

		sFilename = gsFldrStock & "Table\Step2\" & cmbTemplate.Text & ".xml"

		' A file that is already gone is skipped without a message, but the list is still rebuilt.
		If System.IO.File.Exists(sFilename) Then
			System.IO.File.Delete(sFilename)
		End If
		Me.FillTemplateList()
		' Resetting to index 0 puts the selection back on None. If this changes the index,
		' SelectedIndexChanged runs and reloads None.xml.
		cmbTemplate.SelectedIndex = 0
	End Sub

	''' <summary>
	''' Index 0 loads None.xml. Any other entry loads the file named by the displayed text. If the
	''' file is absent, the controls keep their current values. LoadTemplateFile reports its own
	''' format errors and its result is not used here.
	''' </summary>
	Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged

		Try
			If cmbTemplate.SelectedIndex = 0 Then
				If System.IO.File.Exists(gsFldrStock & "\Table\Step2\None.xml") Then
					Me.LoadTemplateFile("None")
				End If
				Return
			End If

			If System.IO.File.Exists(gsFldrStock & "\Table\Step2\" & cmbTemplate.Text & ".xml") Then
				Me.LoadTemplateFile(cmbTemplate.Text)
			End If
		Catch ex As Exception
			ShowErrorMessage(ex)
		End Try
	End Sub

	''' <summary>
	''' Asks for a name, saves the current control values under it, and refreshes the list so the
	''' new entry can be shown in the combo.
	''' </summary>
	Private Sub btnTemplateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemplateNew.Click

		Dim frmGetFileName As New frmGetFileName

		With frmGetFileName

			.ShowDialog()

			' The chosen name is kept in the class field msNewTemplate, which the later steps of
			' this handler read.
			msNewTemplate = .sFileName

			.Dispose()

		End With

		' An empty name skips saving, so no file named ".xml" is written.
		If msNewTemplate.Length > 0 Then

			SaveTemplateFile(gsFldrStock & "Table\Step2\" & msNewTemplate & ".xml")

			FillTemplateList()

			' Setting Text after the refresh points the combo at the new name once
			' FillTemplateList has added it.
			cmbTemplate.Text = msNewTemplate

		End If

	End Sub

	''' <summary>
	''' Overwrites the file for the current combo text with the current control values, then
	''' reselects that entry after the list is rebuilt.
	''' </summary>
	Private Sub btnTemplateSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemplateSave.Click
		Try
			Dim count As Integer
			Dim sFileName As String = ""

			'If template name is the current language's 'NONE' then set the filename to none
			If cmbTemplate.Text = GetLngStringValue(GetLanguageFile(), "NONE") Then
				sFileName = gsFldrStock & "Table\Step2\None.xml"
				SaveTemplateFile(sFileName)
				' Saving None returns here, without rebuilding the list or reselecting an entry.
				Return
			Else
				sFileName = gsFldrStock & "Table\Step2\" & cmbTemplate.Text & ".xml"
			End If

			SaveTemplateFile(sFileName)

			Me.FillTemplateList()

			' Matches each list entry against the saved name without its extension, so
			' "...\Step2\Blue.xml" matches "Blue". There is no early exit, so the last match wins.
			For count = 0 To cmbTemplate.Items.Count - 1
				If (cmbTemplate.Items(count) = System.IO.Path.GetFileNameWithoutExtension(sFileName)) Then
					cmbTemplate.SelectedIndex = count
				End If
			Next
		Catch ex As System.Exception
			ShowErrorMessage(ex)
		End Try
	End Sub

	Private Sub btnContentBGClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

		Dim ColorDialog As New System.Windows.Forms.ColorDialog
		Dim txtColor As System.Windows.Forms.TextBox = Nothing

		With ColorDialog

			.Color = txtColor.BackColor

			.ShowDialog()

			txtColor.BackColor = ColorDialog.Color

		End With

	End Sub

	''' <summary>
	''' One handler serves all 22 listed color controls. It casts sender to RTLPanel, so each listed
	''' control must be an RTLPanel or a derived type, or the cast throws InvalidCastException.
	''' </summary>
	Private Sub btnContentFClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContentForeColor.Click _
																									  , btnTitleBackColor.Click _
																									  , btnTitleForeColor.Click _
																									  , btnSubTitleBackColor.Click _
																									  , btnSubTitleForeColor.Click _
																									  , btnGrpHdrFColor.Click _
																									  , btnGrpHdrBgColor.Click _
																									  , btnRowHdrForeColor.Click _
																									  , btnRowHdrBackColor.Click _
																									  , btnColHdrForeColor.Click _
																									  , btnColHdrBackColor.Click _
																									  , btnAggForeColor.Click _
																									  , btnAggBackColor.Click _
																									  , btnGAggForeColor.Click _
																									  , btnGAggBackColor.Click _
																									  , btnContentBgColor.Click _
																									  , btnLegendBgClr.Click _
																									  , btnLegendForeClr.Click _
																									  , btnFootnotesBgclr.Click _
																									  , btnFootnotesFClr.Click _
																									  , btnNotesBgclr.Click _
																									  , btnNotesFClr.Click


		Dim ColorDialog As System.Windows.Forms.ColorDialog
		Dim panel As RTLPanel

		panel = CType(sender, RTLPanel)

		ColorDialog = New System.Windows.Forms.ColorDialog

		With ColorDialog

			' Seeding the dialog with the panel's current color makes it the starting choice.
			' Cancel leaves Color at this value, so the panel keeps its color.
			.Color = panel.BackColor

			.ShowDialog()

			panel.BackColor = ColorDialog.Color

		End With

	End Sub

#End Region

#Region "form events"

	''' <summary>
	''' Uses the first selected item's position to choose a panel: 0 title, 1 subtitle, 2 column
	''' header, 3 row header, 4 content, 5 aggregate, 6 G-aggregate, 7 group header, 8 legend, 9
	''' footnotes, 10 notes. Inserting or reordering list items shifts this mapping.
	''' </summary>
	Private Sub lstTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTemplate.SelectedIndexChanged

		Dim intCounter As Integer

		Try

			For intCounter = 0 To lstTemplate.Items.Count - 1

				If lstTemplate.Items.Item(intCounter).Selected = True Then
					Select Case intCounter
						Case 0
							pnlTitle.BringToFront()
						Case 1
							pnlSubTitle.BringToFront()
						Case 2
							pnlColHdr.BringToFront()
						Case 3
							pnlRowHdr.BringToFront()
						Case 4
							pnlContent.BringToFront()
						Case 5
							pnlAggregate.BringToFront()
						Case 6
							pnlGAgg.BringToFront()
						Case 7
							pnlGrpHdr.BringToFront()
						Case 8
							pnlLegend.BringToFront()
						Case 9
							pnlFootnotes.BringToFront()
						Case 10
							' The notes panel is raised only when notes are enabled; otherwise the
							' panel already in front stays visible.
							If gbNotesExists And gbSP2 Then
								pnlNotes.BringToFront()
							Else
								'Do nothing
							End If
						Case Else

					End Select
					' Stops at the first selected item, so with several items selected only the
					' lowest index counts.
					Exit For
				End If

			Next

		Catch ex As System.Exception
			ShowErrorMessage(ex)
		End Try

	End Sub

#End Region

#Region "Private Functions"

	''' <summary>
	''' Returns the grid and sets nRowCount to the table rows plus 4 plus the header depth, and
	''' nColCount to the table columns. Example: 2 items in lstColumns, 3 rows, 4 columns. Then the
	''' header depth is 2, data starts at row 6, nRowCount is 9 and nColCount is 4. Rows and columns
	''' are read from DVData.Table, the underlying table, in table order.
	''' </summary>
	Private Function MakeArrayUsingDataView(ByRef DVData As DataView, ByRef nRowCount As Integer, ByRef nColCount As Integer) As String(,)

		' Fill the dataview data into 2D Array for easy updation of columns
		Dim intColCount As Long
		Dim intRowCount As Long
		Dim intHdrCount As Integer
		Dim intCount As Integer
		Dim intCntr As Integer
		Dim intVarData As Integer
		Dim arrMain As String(,)
		Dim arrSubValue As String()
		Dim sValue As String
		Dim drRow As DataRow

		intCount = 0
		intRowCount = DVData.Table.Rows.Count
		intColCount = DVData.Table.Columns.Count

		' An empty lstColumns still counts as one header row, so plain column names and data never
		' share a row with the subtitle.
		intHdrCount = CInt(IIf(lstColumns.Items.Count = 0, 1, lstColumns.Items.Count))
		' Data starts below the title, subtitle, a blank row 2 and the header rows. With a header
		' depth of 2, data starts at row 6.
		intVarData = 4 + intHdrCount
		nRowCount = CType(intRowCount + intVarData, Integer)
		nColCount = CType(intColCount, Integer)

		' ReDim bounds are inclusive, so the grid has one more row and column than the counts
		' report. Those extra cells and row 2 stay Nothing.
		ReDim arrMain(nRowCount, intColCount)
		arrMain(0, 0) = txtTitle.Text
		arrMain(1, 0) = txtSubTitle.Text

		For intCount = 0 To intColCount - 1
			' A name containing "~#~" holds stacked header labels. For example, "2020~#~Male" puts
			' "2020" in row 3 and "Male" in row 4 of that column.
			arrSubValue = Split(DVData.Table.Columns(intCount).ColumnName, "~#~")
			' If number in column 3, 4 ... If Labels
			If arrSubValue.Length > 1 Then
				intCntr = 1
				For Each sValue In arrSubValue
					arrMain(2 + intCntr, intCount) = sValue
					intCntr += 1
				Next
			Else
				' If other column header coulmn
				arrMain(2 + intHdrCount, intCount) = DVData.Table.Columns(intCount).ColumnName
			End If
		Next
		For Each drRow In DVData.Table.Rows
			For intCount = 0 To intColCount - 1
				' DBNull cells are skipped and stay Nothing in the grid, not an empty string.
				If Not (IsDBNull(drRow(intCount))) Then
					' Add values according to count
					arrMain(intVarData, intCount) = CType(drRow(intCount), String)
				End If
			Next
			' Each table row takes the next grid row. With data starting at 6, three rows fill
			' rows 6, 7 and 8.
			intVarData = intVarData + 1 ' Increament row count by one
		Next
		Return arrMain
	End Function

#End Region

End Class
