#Region " Imports "


Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Xml
Imports System.Data.OleDb
Imports System.Threading
Imports System.Globalization

Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports Utility = GaltaRio.Lib.DI_LibBAL.Utility

#End Region


Partial Public Class frmTable1
    Inherits RTLForm

#Region " Class Member Declarations "

    '------ Declaration of the variables for Step 2 implementation

    '------ End Declaration of the variables for Step 2 implementation

    '------ Begin Declaration of the Excel variables.

    '------ End Declaration of the Excel variables

    '----- declaration to set culture settings to 'en-US' for all the excel file with US and Indian cultures

#End Region

#Region " Methods for Step 6 "
    Private Sub InitiateStep6()
        Dim lstItem As ListViewItem
        Dim lstItm As ListViewItem
        Dim xmlDoc As XmlDocument ' Add-on
        Try

            ' Earlier steps are run here if they have not been processed yet, so Step 6 can be
            ' reached directly.
            If Not mbProcessedStep2 Then
                InitiateStep2()
            ElseIf mbReportApplyColor Then '----If Apply Color from report checked then open with Apply Color unchecked
                ' This runs only when Apply Color came from the report. The flag is inverted and
                ' the range view rebuilt, then the checkbox takes the report's value and the flag
                ' is cleared so this happens once.
                mbApplyColor = Not mbApplyColor
                pnlApplyColor.Visible = mbApplyColor
                changeRangeView()
                InitializeRangeData()
                chkApplyColor.Checked = mbReportApplyColor
                mbReportApplyColor = False
            End If

            If Not mbProcessedStep4 Then
                InitiateStepSorting()
            End If

            If Not mbProcessedStep5 Then
                InitiateStep5()
            End If

            'At least one row must always be present
            If lstRows.Items.Count = 0 Then
                ' Exit For is needed because removing the item changes lstAvl while the For Each
                ' is enumerating it.
                For Each lstItem In lstAvl.Items
                    If lstItem.Tag = "AreaName" Then            'Area name.

                        lstRows.Items.Add(lstItem.Text).Tag = lstItem.Tag
                        lstAvl.Items.Remove(lstItem)
                        Exit For
                    End If
                Next lstItem
            End If
            ' This is a fallback. If no available item is AreaName, the area field is moved from
            ' the columns instead, so rows get at least one field where possible.
            If lstRows.Items.Count = 0 Then
                For Each lstItm In lstColumns.Items
                    If lstItm.Tag = "AreaName" Then            'Area name.
                        lstRows.Items.Add(lstItm.Text).Tag = lstItm.Tag
                        lstColumns.Items.Remove(lstItm)
                        Exit For
                    End If
                Next lstItm
            End If

            If chkICArrang.Checked AndAlso lstClassi.Items.Count > 0 Then
                ' A classification level of 0 is treated as 1.
                If Convert.ToInt32(txtClassiLevel.Value) = 0 Then
                    miClassiLevel = 1
                Else
                    miClassiLevel = Convert.ToInt32(txtClassiLevel.Value)
                End If
            End If

            If chkICArrang.Checked = True OrElse chkColArrang.Checked = True _
                OrElse chkRowArrang.Checked = True Then
                ' Column headers are built only once per Step 3 pass, and only when some
                ' arrangement option is on.
                If Not mbProcessedStep3 = True Then
                    GetColumnsHeader()
                End If
            End If

            ' The handler is called directly with Nothing arguments to apply the current
            ' arrangement state before filling.
            chkICArrang_CheckedChanged(Nothing, Nothing)
            SetLocalProgressbar(moStatusBar.progressBar, 1, 100)
            SetLocalProgressbar(moStatusBar.progressBar1, 1, 100)
            Me.Refresh()
            moStatusBar.progressBar.Value = 2

            'To Set Culture Setting to en-US
            thisThread = System.Threading.Thread.CurrentThread
            originalCulture = thisThread.CurrentCulture
            '----------------------------------------

            Try
                'setting Culture to En-US 
                thisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

                '2005.08.08
                Dim sFldrStock As String = gsFldrStock
                '2005.09.12: 3.0 Excel Template: 
                ' Bug: Due to Access Memory Violation error, similar (same name) Excel file is being copied for all the Users. 
                ' Solution: When opening template file for editing, append date and time stamp for making file unique
                msDateTimeStamp = DateTime.Now.Day & DateTime.Now.Month & DateTime.Now.Year & DateTime.Now.TimeOfDay.Hours & DateTime.Now.TimeOfDay.Minutes & DateTime.Now.TimeOfDay.Seconds

                ' The previous Excel wrapper is closed before a fresh one is created for the new
                ' workbook copy.
                If (Not IsNothing(moExcel)) Then
                    moExcel.Close()
                    moExcel = Nothing
                    moExcel = New clsExcel(True)
                End If

                '------ Begin get the excel file from the of Template.xls to Table.xls
                ' at the destination of StockPath/Temp
                If Not System.IO.Directory.Exists(sFldrStock + "Temp") Then
                    System.IO.Directory.CreateDirectory(sFldrStock + "Temp")
                End If
                ' The stamp joins day, month, year, hours, minutes and seconds without padding or
                ' separators. A copy made in the same second gets the same name, so any leftover
                ' file is deleted first.
                If (System.IO.File.Exists(sFldrStock + "Temp\Table" + msDateTimeStamp + ".xls")) Then
                    System.IO.File.Delete(sFldrStock + "Temp\Table" + msDateTimeStamp + ".xls")
                End If
                System.IO.File.Copy(gsAppPath + "\Bin\Templates\TableTmp.xls", sFldrStock + "Temp\Table" + msDateTimeStamp + ".xls", True)
                '----- End get the excel file from the of Template.xls to Table.xls
                '----- Now load the TableTmp.xls from the /Temp of the stock path
                moExcel.LoadExcel()
                mxlApp = moExcel.ExcelApp

                moStatusBar.progressBar1.Value = 1
                moStatusBar.progressBar.Value = 20

                '----- Here Create mxlBook and Excel file look-up
                mxlBook = mxlApp.Workbooks.Open(sFldrStock & "Temp\Table" & msDateTimeStamp & ".xls")
                '----- End Creating of mxlBook and Excel file look-up

                moStatusBar.progressBar1.Value = 1
                moStatusBar.progressBar.Value = 30

                '----- Start the modification of the sheet's name.
                xmlDoc = GetLanguageFile()
                Dim strTable As String = GetLngStringValue(xmlDoc, "TABLE")

                ' Excel rejects sheet names longer than 31 characters, so each translated name is
                ' cut to that length before it is assigned.
                If strTable.Length > 31 Then strTable = strTable.Substring(0, 31)
                ' Sheets are 1-based, so the template must hold at least three sheets: table,
                ' data, source.
                mxlBook.Sheets(1).Name = strTable


                Dim strData As String = GetLngStringValue(xmlDoc, "DATA")
                If strData.Length > 31 Then strData = strData.Substring(0, 31)
                mxlBook.Sheets(DATA_SHEET_INDEX).Name = strData

                Dim strSourceCommon As String = GetLngStringValue(xmlDoc, "SOURCECOMMON")
                If strSourceCommon.Length > 31 Then strSourceCommon = strSourceCommon.Substring(0, 31)
                mxlBook.Sheets(SOURCE_SHEET_INDEX).Name = strSourceCommon
                xmlDoc = Nothing

                '----- End the modification of the sheet's name.

                moStatusBar.progressBar1.Value = 1
                moStatusBar.progressBar.Value = 35

                Dim objSheet As Object
                Dim i As Integer
                Dim sValue As String

                'Changes to color range table as part of Step 6
                If chkApplyColor.Checked Then

                    'The Apply to conditions must be checked for colors and ranges to be dumped to the table sheet in Excel
                    For i = 0 To cmbIndicator.Items.Count - 1
                        ' Only the first value of each indicator item is passed on as the range
                        ' key.
                        sValue = cmbIndicator.Items.Item(i)(0)

                        UpdateRangeTable(sValue)
                    Next
                End If

                'Select the Table sheet
                objSheet = mxlBook.Sheets(1)
                objSheet.Activate()

                ' Changing culture again because user may change language from Help->Switch TO
                thisThread.CurrentCulture = originalCulture
                FillExcel(1)
                'Fill the Data sheet 
                FillDataSheet()

                'Select the Table sheet
                objSheet = mxlBook.Sheets(1)
                objSheet.Activate()

                ' Cell A1 is selected so the embedded table opens at its top-left corner.
                objSheet.Cells(1, 1).Activate()

                'setting Culture to En-US 
                thisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                mxlApp.Visible = True
                fraExcel.Visible = True
                ' The Excel window is re-parented into fraExcel by handle before it is sized to
                ' the frame.
                moExcel.SetParent((fraExcel.Handle.ToInt32))
                moExcel.SetAppSize(fraExcel, False, True)
                mxlApp.Visible = True
            Finally
                ' This runs even when a step above throws, so the thread never keeps en-US after
                ' this method.
                thisThread.CurrentCulture = originalCulture
            End Try
            moStatusBar.progressBar1.Value = 1
            moStatusBar.progressBar.Value = 100
            moStatusBar.progressBar.Visible = False
            moStatusBar.progressBar1.Visible = False

            ' This is set only after every step succeeds. After an exception it stays False, so
            ' the next visit redoes Step 6.
            mbProcessedStep6 = True
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

#Region " Windows Form Designer generated code "

#End Region

End Class
