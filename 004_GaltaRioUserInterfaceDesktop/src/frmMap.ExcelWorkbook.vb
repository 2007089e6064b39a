' Exports the current map to an Excel workbook: a template workbook is copied to a new file in a
' Temp folder and opened through late-bound Excel automation. The title, map, legend, disclaimer
' and inset images are rendered as EMF files there and inserted as pictures. When time-period or
' area-level tabs are shown, each tab from the third onward gets its own sheet with the map
' redrawn for that tab's Tag. A data grid with metadata columns and footnote comments is then
' written, followed by a source list, and Excel is embedded in gbExcel and saved. The thread
' culture is switched between the caller's culture for drawing and en-US for image export.
Imports System.Globalization
Imports System.Threading
Imports System.Xml
Imports Galtario.Userinterface.Mapping

Partial Public Class frmMap
	Inherits RTLForm

	''' <summary>
	''' Builds the whole workbook in one pass, advancing moStatusBar.progressBar from 1 to 100
	''' through fixed stages; originalCulture must be the user's culture, since the thread culture
	''' is left as en-US during image export.
	''' </summary>
	Private Sub SetExcel(ByVal originalCulture As System.Globalization.CultureInfo)
		' Lets the form repaint before the long automation work starts.
		System.Windows.Forms.Application.DoEvents()
		Dim loDV As DataView
		Dim loTheme As Theme
		Dim lsFields() As String
		Dim lsaRptData(,) As String
		Dim liaFootnotes() As Integer
		Dim liColWidth As Integer
		Dim loColl As System.Windows.Forms.Control
		Dim loExcelApp As Object
		Dim loDataSheet As Object
		Dim lActiveSheet As Object
		Dim loSourceSheet As Object
		Dim loWorkbook As Object
		Dim I As Integer
		Dim alICCol As ArrayList
		Dim liInset, liInsetHeight, liSource, liRow As Integer
		Dim loLegendImage As Size
		Dim liMapRow, lMaxLegendHeight, lMaxLegendWidth As Integer
		Dim alMDCols As ArrayList
		Dim sValue As String
		Dim loTab As tables
		Dim loLangDom As XmlDocument
		Dim liRowUsed As Integer
		Dim strCol As String
		' Captured from originalCulture rather than the thread culture, because the thread culture
		' is later forced to en-US while the data values are still being formatted.
		Dim decimalSeparator As String = originalCulture.NumberFormat.NumberDecimalSeparator

		moExcel.LoadExcel()
		loExcelApp = moExcel.ExcelApp
		Me.SetLocalProgressbar(moStatusBar.progressBar, 1, 100)
		moStatusBar.progressBar.Value = 1

		loLangDom = [Global].GetLanguageFile()

		lMaxLegendHeight = 20
		lMaxLegendWidth = 30
		sValue = ""
		Dim alFootNote As ArrayList
		Dim strCaption, lsSheetName As String
		Dim titleImagePath As String = [Global].gsFldrStock & "Temp"
		lsSheetName = ""
		If Not System.IO.Directory.Exists(titleImagePath) Then System.IO.Directory.CreateDirectory(titleImagePath)

		' The file name is numbered by how many files the folder already holds, e.g. five files
		' give Map5.xls; the copy overwrites any file that already has that name.
		msExcelPath = titleImagePath & "\Map" & (New System.IO.DirectoryInfo(titleImagePath)).GetFiles("*.*").Length & ".xls"
		System.IO.File.Copy([Global].gsFldrFileTemplates & "MapTmp.xls", msExcelPath, True)
		Dim liCntr As Integer
		Dim lotitleImage As Size
		Dim liRecordCount As Integer
		Dim liCnt As Integer = 0
		loWorkbook = loExcelApp.Workbooks.Open(msExcelPath)

		'get the title image
		lotitleImage = mo_Map.GetTitleImage(titleImagePath, "Title", "emf")

		'set the legend image
		For Each loTheme In mo_Map.Themes
			' Only visible themes get a legend image, and the largest width and height are kept,
			' starting from 30 and 20. This lets each sheet reserve the same legend space.
			If loTheme.Visible = True Then
				loLegendImage = loTheme.GetLegendImage(titleImagePath, loTheme.ID, "emf", mo_Map.PointShapeIncluded)
				lMaxLegendWidth = Math.Max(lMaxLegendWidth, loLegendImage.Width)
				lMaxLegendHeight = Math.Max(lMaxLegendHeight, loLegendImage.Height)
			End If
		Next loTheme

		'get the disclaimer image
		mo_Map.GetDisclaimerImage(titleImagePath, "Disclaimer", "emf")

		' The active theme's legend is the only one placed on the per-tab sheets; when it is
		' Nothing the legend picture is skipped.
		loTheme = mo_Map.Themes.GetActiveTheme

		' The first two tabs get no sheet of their own. With five tabs, three sheets are added and
		' liCntr runs from 2 to 4, naming sheet 2 to 4 after tabs 2 to 4.
		If mbTimePeriod Then
			'add sheets equal to the no of timeperiods selected
			loWorkbook.Worksheets.Add(System.Reflection.Missing.Value, System.Reflection.Missing.Value, tcTimePeriod.TabCount - 2)

			For liCntr = 2 To tcTimePeriod.TabCount - 1
				lsSheetName = [Global].MakeValidFileName(tcTimePeriod.TabPages(liCntr).Text)
				' Excel rejects sheet names longer than 31 characters, so every name is cut to
				' that length.
				If lsSheetName.Length > 31 Then
					lsSheetName = lsSheetName.Substring(0, 31)
				End If
				loWorkbook.Sheets(liCntr).Name = lsSheetName
				lActiveSheet = loWorkbook.Sheets(liCntr)
				lActiveSheet.Activate()
				loExcelApp.ActiveWindow.DisplayGridlines = False
				lActiveSheet.Cells(2, 2).Select()
				'Title
				lActiveSheet.Pictures.Insert(titleImagePath & "\Title." & "emf").Select()
				' Converts the title image height into rows and adds two rows of spacing. With a
				' height of 200 and a row height of 15, 200 / 19.95 rounds to 10, giving row 12.
				liRowUsed = CInt(lotitleImage.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2
				lActiveSheet.Cells(liRowUsed, 2).Select()

				'Map
				Thread.CurrentThread.CurrentCulture = originalCulture
				Using loGraphics As System.Drawing.Graphics = picMap.CreateGraphics
					' The tab's Tag goes in the first argument for time periods, with -1 in the
					' second; the area-level branch swaps these positions.
					mo_Map.DrawMap(CInt(tcTimePeriod.TabPages(liCntr).Tag), -1, "", loGraphics, True)
				End Using

				'Need to force 'en-US' locale so the measurement units for Width and Height are in inches
				'regardless of the user's regional settings
				Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

				' Each tab writes its own MapN image, so one sheet's picture is not replaced by
				' the next tab's export.
				mo_Map.GetMapImage(titleImagePath, "Map" & liCntr, "emf", True)

				lActiveSheet.Pictures.Insert(titleImagePath & "\Map" & liCntr & "." & "emf").Select()
				liRowUsed = liRowUsed + CInt(mo_Map.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

				'Thematic Legend
				If Not IsNothing(loTheme) Then
					lActiveSheet.Cells(liRowUsed, 2).Select()
					lActiveSheet.Pictures.Insert(titleImagePath & "\" & loTheme.ID & ".emf").Select()
				End If
				' The maximum legend height is added even when no legend was inserted, so the
				' disclaimer always lands below a space of fixed size.
				liRowUsed = liRowUsed + CInt(lMaxLegendHeight / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

				'insert disclaimer
				lActiveSheet.Cells(liRowUsed, 2).Select()
				lActiveSheet.Pictures.Insert(titleImagePath & "\Disclaimer.emf").Select()

				lActiveSheet.Cells(1, 1).Activate()
				lActiveSheet = Nothing
				' Each sheet adds 10 only while the bar is under 50, so many tabs cannot push it
				' past the stages that follow.
				If moStatusBar.progressBar.Value < 50 Then
					moStatusBar.progressBar.Value = moStatusBar.progressBar.Value + 10
				End If
				System.Windows.Forms.Application.DoEvents()

			Next liCntr

		ElseIf mbAreaLevel Then
			' Mirrors the time-period branch, but passes each area-level tab's Tag as the second
			' DrawMap argument.
			loWorkbook.Worksheets.Add(System.Reflection.Missing.Value, System.Reflection.Missing.Value, tcAreaLevel.TabCount - 2)

			For liCntr = 2 To tcAreaLevel.TabCount - 1
				lsSheetName = [Global].MakeValidFileName(tcAreaLevel.TabPages(liCntr).Text)
				If lsSheetName.Length > 31 Then
					lsSheetName = lsSheetName.Substring(0, 31)
				End If
				loWorkbook.Sheets(liCntr).Name = lsSheetName
				lActiveSheet = loWorkbook.Sheets(liCntr)
				lActiveSheet.Activate()
				loExcelApp.ActiveWindow.DisplayGridlines = False
				lActiveSheet.Cells(2, 2).Select()
				'Title
				lActiveSheet.Pictures.Insert(titleImagePath & "\Title." & "emf").Select()
				liRowUsed = CInt(lotitleImage.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2
				lActiveSheet.Cells(liRowUsed, 2).Select()

				'Map
				Thread.CurrentThread.CurrentCulture = originalCulture
				Using loGraphics As System.Drawing.Graphics = picMap.CreateGraphics
					mo_Map.DrawMap(-1, CInt(tcAreaLevel.TabPages(liCntr).Tag), "", loGraphics, True)
				End Using
				Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
				mo_Map.GetMapImage(titleImagePath, "Map" & liCntr, "emf", True)

				lActiveSheet.Pictures.Insert(titleImagePath & "\Map" & liCntr & "." & "emf").Select()
				liRowUsed = liRowUsed + CInt(mo_Map.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

				'Thematic Legend
				If Not IsNothing(loTheme) Then
					lActiveSheet.Cells(liRowUsed, 2).Select()
					lActiveSheet.Pictures.Insert(titleImagePath & "\" & loTheme.ID & ".emf").Select()
				End If
				liRowUsed = liRowUsed + CInt(lMaxLegendHeight / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

				'insert disclaimer
				lActiveSheet.Cells(liRowUsed, 2).Select()
				lActiveSheet.Pictures.Insert(titleImagePath & "\Disclaimer.emf").Select()

				lActiveSheet.Cells(1, 1).Activate()
				lActiveSheet = Nothing
				If moStatusBar.progressBar.Value < 50 Then
					moStatusBar.progressBar.Value = moStatusBar.progressBar.Value + 10
				End If
				System.Windows.Forms.Application.DoEvents()
			Next liCntr
		End If

		' Sheet 1 becomes the map sheet, the second-to-last sheet holds the data and the last
		' sheet holds the sources. Later code finds the data and source sheets by these same
		' positions.
		lsSheetName = [Global].GetLngStringValue(loLangDom, "MAP")
		If lsSheetName.Length > 31 Then
			lsSheetName = lsSheetName.Substring(0, 31)
		End If
		loWorkbook.Sheets(1).Name = lsSheetName
		lsSheetName = [Global].GetLngStringValue(loLangDom, "MAPDATA")
		If lsSheetName.Length > 31 Then
			lsSheetName = lsSheetName.Substring(0, 31)
		End If
		loWorkbook.Sheets(loWorkbook.Sheets.Count - 2).Name = lsSheetName

		lsSheetName = [Global].GetLngStringValue(loLangDom, "SOURCECOMMON")
		If lsSheetName.Length > 31 Then
			lsSheetName = lsSheetName.Substring(0, 31)
		End If
		loWorkbook.Sheets(loWorkbook.Sheets.Count - 1).Name = lsSheetName


		lActiveSheet = loWorkbook.Sheets(1)
		lActiveSheet.Activate()
		loExcelApp.ActiveWindow.DisplayGridlines = False
		lActiveSheet.Cells(2, 2).Select()
		' Full Path
		lActiveSheet.Pictures.Insert(titleImagePath & "\Title." & "emf").Select()
		If moStatusBar.progressBar.Value < 10 Then
			moStatusBar.progressBar.Value = 10
		End If
		' liMapRow keeps the row where the main map starts, because the inset pictures are later
		' placed relative to it.
		liRowUsed = CInt(lotitleImage.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2
		liMapRow = liRowUsed
		lActiveSheet.Cells(liRowUsed, 2).Select()

		' After the per-tab drawing, the map is redrawn with -1 for both arguments so the main
		' sheet shows the unfiltered map. Without tabs, the current drawing is exported as it is.
		If mbTimePeriod Or mbAreaLevel Then
			Thread.CurrentThread.CurrentCulture = originalCulture
			Using loGraphics As System.Drawing.Graphics = picMap.CreateGraphics
				mo_Map.DrawMap(-1, -1, "", loGraphics, True)
			End Using

			'Need to force 'en-US' locale so the measurement units for Width and Height are in inches
			'regardless of the user's regional settings
			Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
			mo_Map.GetMapImage(titleImagePath, "Map", "emf", True)
		Else
			mo_Map.GetMapImage(titleImagePath, "Map", "emf", True)
		End If

		lActiveSheet.Pictures.Insert(titleImagePath & "\Map." & "emf").Select()
		If moStatusBar.progressBar.Value < 20 Then
			moStatusBar.progressBar.Value = 20
		End If

		liRowUsed = liRowUsed + CInt(mo_Map.Height / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

		' now insert selected themes here
		liColWidth = 2
		For Each loTheme In mo_Map.Themes
			If loTheme.Visible = True Then
				lActiveSheet.Cells(liRowUsed, liColWidth).Select()
				lActiveSheet.Pictures.Insert(titleImagePath & "\" & loTheme.ID & "." & "emf").Select()
				' Moves right by enough columns to fit the widest legend. A width of 200 over a
				' column width of 8.43 gives 200 / 67.44 = 2.97, which rounds up to 3 columns.
				liColWidth = liColWidth + Math.Ceiling(lMaxLegendWidth / (lActiveSheet.Rows("1:1").ColumnWidth * 8))
			End If
		Next

		If moStatusBar.progressBar.Value < 30 Then
			moStatusBar.progressBar.Value = 30
		End If

		liRowUsed = liRowUsed + CInt(lMaxLegendHeight / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

		' now insert sources here
		lActiveSheet.Cells(liRowUsed, 2) = [Global].GetLngStringValue(loLangDom, "SOURCECOMMON")

		'for indicator
		loDV = mo_Map.GetUniqueSourceList(True)
		For liSource = 0 To loDV.Count - 1
			liRowUsed = liRowUsed + 1
			lActiveSheet.Cells(liRowUsed, 2) = loDV(liSource)("Name")
		Next
		liRowUsed = liRowUsed + 2
		lActiveSheet.Cells(liRowUsed, 2).Select()

		lActiveSheet.Pictures.Insert(titleImagePath & "\Disclaimer." & "emf").Select()

		If moStatusBar.progressBar.Value < 40 Then
			moStatusBar.progressBar.Value = 40
		End If

		'insert inset
		liInsetHeight = 100
		' liRowUsed is reused here as the row step between insets. 100 / (15 × 1.33) rounds to 5,
		' plus 2 gives 7 rows per inset.
		liRowUsed = CInt(liInsetHeight / (lActiveSheet.Rows("1:1").RowHeight * 1.33)) + 2

		'set column width
		liColWidth = CInt(mo_Map.Width / (lActiveSheet.Rows("1:1").ColumnWidth * 7.27)) + 3

		For liInset = 0 To mo_Map.Insets.Count - 1
			' Finds checkbox chkInsetN among the children of the first control in xptbsInsets.
			' Only checked insets are placed, and liCnt counts the placed ones, so the stack has
			' no gaps.
			For Each loColl In CType(xptbsInsets, System.Windows.Forms.Control).Controls(0).Controls
				If loColl.Name = "chkInset" & CStr(liInset) Then
					If CType(loColl, System.Windows.Forms.CheckBox).Checked Then
						lActiveSheet.Cells(liMapRow + liRowUsed * liCnt, liColWidth).Select()
						'insert inset
						lActiveSheet.Pictures.Insert(titleImagePath & "\Inset" & CStr(liInset) & "." & "emf").Select()

						'insert inset names
						lActiveSheet.Shapes.Item(lActiveSheet.Shapes.Count).Width = 60
						mo_Map.Insets(liInset).GetInsetName(titleImagePath, "InsetName" & CStr(liInset), "emf")

						' Each inset's name image goes one row above its inset picture.
						lActiveSheet.Cells(liMapRow + liRowUsed * liCnt - 1, liColWidth).Select()
						lActiveSheet.Pictures.Insert(titleImagePath & "\InsetName" & CStr(liInset) & "." & "emf").Select()

						liCnt = liCnt + 1
					End If
				End If
			Next
		Next
		loColl = Nothing
		lActiveSheet = Nothing

		'write raw data to sheet data
		If moStatusBar.progressBar.Value < 50 Then
			moStatusBar.progressBar.Value = 50
		End If

		' The data goes to the second-to-last sheet, the one given the MAPDATA name above.
		loDataSheet = loWorkbook.Sheets(loWorkbook.Sheets.Count - 2)

		loTab = New tables
		loDV = loTab.GetData.DefaultView
		liRecordCount = loDV.Count

		' Only fields with the MD_ or CLS_ prefix become extra columns, and any other entries in
		' the list are ignored.
		lsFields = [Global].gsDataViewCols.Split(",")
		alMDCols = New System.Collections.ArrayList
		alICCol = New System.Collections.ArrayList
		For I = 0 To lsFields.Length - 1
			If lsFields(I).StartsWith("MD_") Then
				alMDCols.Add(lsFields(I))
			ElseIf lsFields(I).StartsWith("CLS_") Then
				alICCol.Add(lsFields(I))
			End If
		Next

		' ReDim takes upper bounds, so row 0 holds the captions and rows 1 to liRecordCount hold
		' the data. With 2 MD_ and 1 CLS_ field the array has 8 + 3 = 11 columns.
		ReDim lsaRptData(liRecordCount, 7 + alMDCols.Count + alICCol.Count)
		ReDim liaFootnotes(liRecordCount)
		alFootNote = New System.Collections.ArrayList
		' The grid is filled column by column, with an inner pass over every row. The footnote ids
		' are therefore re-read for each column, and alFootNote keeps each distinct id only once.
		For I = 0 To lsaRptData.GetLength(1) - 1
			strCol = ""
			Select Case I
				Case 0
					strCol = "TimePeriod"
					strCaption = [Global].GetLngStringValue(loLangDom, "TIMEPERIOD")
				Case 1
					strCol = "Area_ID"
					strCaption = [Global].GetLngStringValue(loLangDom, "AREAID")
				Case 2
					strCol = "Area_Name"
					strCaption = [Global].GetLngStringValue(loLangDom, "AREANAME")
				Case 3
					strCol = "Indicator_Name"
					strCaption = [Global].GetLngStringValue(loLangDom, "INDICATOR")
				Case 4
					strCol = "Data_Value"
					strCaption = [Global].GetLngStringValue(loLangDom, "DATA")
				Case 5
					strCol = "Unit_Name"
					strCaption = [Global].GetLngStringValue(loLangDom, "UNIT")
				Case 6
					strCol = "Subgroup_Val"
					strCaption = [Global].GetLngStringValue(loLangDom, "SUBGROUP")
				Case 7
					strCol = "IC_Name"
					strCaption = [Global].GetLngStringValue(loLangDom, "SOURCECOMMON")
				Case Else
					' Columns from 8 onward list the MD_ fields first and then the CLS_ fields.
					' With 2 MD_ fields, I = 10 maps to CLS_ field 0.
					If I < 8 + alMDCols.Count Then
						strCol = alMDCols(I - 8)
						strCaption = [Global].goMDCaption(alMDCols(I - 8))
					Else
						strCol = alICCol(I - 8 - alMDCols.Count)
						strCaption = [Global].goICCaption(alICCol(I - 8 - alMDCols.Count))
					End If
			End Select
			lsaRptData(0, I) = strCaption
			SetLocalProgressbar(moStatusBar.progressBar1, 1, loDV.Count)
			liaFootnotes(0) = -1
			For liRow = 1 To loDV.Count
				Select Case I
					Case 0 To 3, 5 To 7
						lsaRptData(liRow, I) = loDV(liRow - 1)(strCol).ToString
					Case 4
						' The data value alone is rewritten with the user's decimal separator,
						' because the thread culture no longer matches it.
						lsaRptData(liRow, I) = [Global].SetDecimalSeparator(loDV(liRow - 1)(strCol).ToString, decimalSeparator)
					Case Else
						sValue = ""
						If I < 8 + alMDCols.Count Then
							' The metadata table is chosen by prefix: indicator metadata is keyed
							' by Indicator_NId, area metadata by Area_Id and source metadata by
							' IC_NId. Any other MD_ prefix leaves the cell empty, and values are
							' cut to 800 characters.
							If alMDCols(I - 8).ToString.ToUpper.StartsWith("MD_IND") Then
								sValue = CType([Global].goMDIndicator(loDV(liRow - 1)("Indicator_NId").ToString), Hashtable).Item(alMDCols(I - 8))
							ElseIf alMDCols(I - 8).ToString.ToUpper.StartsWith("MD_AREA") Then
								sValue = CType([Global].goMDArea(loDV(liRow - 1)("Area_Id").ToString), Hashtable).Item(alMDCols(I - 8))
							ElseIf alMDCols(I - 8).ToString.ToUpper.StartsWith("MD_SRC") Then
								sValue = CType([Global].goMDSource(loDV(liRow - 1)("IC_NId").ToString), Hashtable).Item(alMDCols(I - 8))
							End If
							If sValue.Length > 800 Then
								lsaRptData(liRow, I) = sValue.Substring(0, 800)
							Else
								lsaRptData(liRow, I) = sValue
							End If
						Else
							Try
								' A failed lookup by IUSNId is caught, and the cell keeps whatever
								' it already held.
								sValue = CType([Global].goICInfo(loDV(liRow - 1)("IUSNId")), Hashtable).Item(alICCol(I - 8 - alMDCols.Count))
								lsaRptData(liRow, I) = sValue
							Catch loE As Exception
							End Try
						End If
				End Select
				moStatusBar.progressBar1.Value = liRow
				' liaFootnotes(0) stays at -1 for the caption row, and each data row records its
				' footnote id for the comment pass.
				liaFootnotes(liRow) = loDV(liRow - 1)("FootNote_NId")
				If Not alFootNote.Contains(liaFootnotes(liRow)) Then alFootNote.Add(liaFootnotes(liRow))
			Next liRow
		Next
		Me.moStatusBar.progressBar1.Visible = False

		moStatusBar.progressBar.Value = 70

		liRowUsed = 3
		With loDataSheet
			Try
				' The whole array is written in one Range assignment of liRecordCount + 1 rows by
				' the array's column count, starting at row 3 with the captions.
				.Range(.Cells(liRowUsed, 1), .Cells(liRowUsed + liRecordCount, lsaRptData.GetLength(1))).Value = lsaRptData
			Catch loE As Exception
			End Try
			' Column 5 holds Data_Value, which is array index 4.
			.Range(.Cells(liRowUsed, 5), .Cells(liRowUsed + liRecordCount, 5)).HorizontalAlignment = -4152
			.Application.Range(.Cells(liRowUsed, 1), .Cells(liRowUsed + liRecordCount, lsaRptData.GetLength(1))).Columns.AutoFit()
			'apply footnotes
			If mo_Map.Footnote Then
				' The distinct footnote ids are passed as one comma-joined list, e.g. "3,7,-1".
				' The view is then sorted by FootNote_NId because FindRows searches on the sort
				' key.
				Dim loFN As DataView = [Global].ExecuteMethod("GetFootNote", Join(alFootNote.ToArray, ","))
				Dim lsFootNote As String = ""
				loFN.Sort = "FootNote_NId"
				For liRow = 1 To liaFootnotes.Length - 1
					' Data without a footnote (-1) finds no row. Data row n is on sheet row n + 3.
					Dim laFN() As DataRowView = loFN.FindRows(liaFootnotes(liRow))
					lsFootNote = If(laFN.Length > 0, laFN(0)("Footnote").ToString, "")
					If lsFootNote <> "" Then
						' Each footnote is attached as a cell comment on that row's data value in
						' column 5.
						.Cells(liRow + 3, 5).AddComment()
						.Cells(liRow + 3, 5).Comment.Text(Text:=lsFootNote)
					End If
				Next
			End If
		End With
		loDataSheet = Nothing
		moStatusBar.progressBar.Value = 80

		'Default sheet for sourceList
		loSourceSheet = loWorkbook.Sheets(loWorkbook.Sheets.Count - 1)
		loSourceSheet.Activate()
		loSourceSheet.Cells(1, 1) = [Global].GetLngStringValue(loLangDom, "SOURCECOMMON")
		loSourceSheet.Cells(1, 3) = [Global].goUserSelection.DbName
		loDV = mo_Map.GetUniqueSourceList(False)
		For I = 0 To loDV.Count - 1
			loSourceSheet.Cells(I + 3, 1) = loDV(I)("Name")
		Next
		loSourceSheet.Cells(2, 1).Activate()
		loSourceSheet = Nothing

		moStatusBar.progressBar.Value = 100
		loWorkbook.Sheets(1).Activate()
		loWorkbook.Sheets(1).Cells(1, 1).Activate()

		' Excel is embedded in the gbExcel group box and sized to it before it is shown. The
		' workbook is then saved back to msExcelPath.
		moExcel.SetParent(gbExcel.Handle.ToInt32)
		moExcel.SetAppSize(gbExcel, False, True)

		loExcelApp.Visible = True
		loExcelApp.ActiveWorkbook.Save()
		moStatusBar.progressBar.Visible = False
		moStatusBar.progressBar1.Visible = False
		loLangDom = Nothing
	End Sub

End Class
