' Shows a CAP report as an Excel workbook embedded in this form and lets the user save the
' report's selections. When the form is activated, it regenerates the report if the selected file
' or the data has changed. It hooks the report generator's progress events to the status bar.
' LoadReport closes any previous Excel instance and builds the report file, falling back to a
' blank workbook when generation yields no file. It then opens the file in a new Excel instance
' parented inside fraExcel. Resize and LoadReport both use the same SetParent/SetAppSize pair to
' keep Excel filling the panel.
Option Explicit On

Public Class frmCAPReport
    Private msReportName As String
    Private msLastFilePath As String = ""
    Private arrTable(,) As String
    Private arrForDataSheet As Object
    Private _DV As DataView, _DVRSource As DataView
    ' Hashtable to store footnote nids and values
    Dim htFootnoteNids As Hashtable = New Hashtable

    '    Code added for SQL Script Changes
    Private _dvLatestData As DataView
    '    Code added end for SQL Script Changes
    '    Code for Indicator wising Filters(Speed Up)
    Private msIndNids As String = ""
    '    Code added end for Indicator wising Filters(Speed Up)
    Private mxlHwnd As Integer
    Private mxlOriginalStatusBar As Boolean
    Dim originalCulture As System.Globalization.CultureInfo
    Private mDVICName As DataView
    Private mDVFootNotes As DataView
    Private dvUpperTimePeriods, dvLowerTimePeriods As DataView
    Private mhtSelectedYearWithRange As Hashtable = New Hashtable
    Private mttpSaveReport As ToolTip
    ''' <summary>
    ''' This runs on every activation, but the full reload happens only when the globally selected
    ''' file differs from the one last loaded here, or when gbDataChanged is set. msLastFilePath
    ''' starts empty, so any non-empty selection loads the report the first time.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        If gsLastSelectedFile <> msLastFilePath Or gbDataChanged Then
            ApplyUserPreferences()
            ApplyLanguageSettings()
            msLastFilePath = gsLastSelectedFile
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Application.DoEvents()
            goFrmMain.Refresh()
            Me.Refresh()
            ' Each handler is removed before it is added, which keeps a single subscription per
            ' event. Without this, repeated reloads would make every progress callback fire
            ' several times.
            RemoveHandler report.capreport.SetProgressBar, AddressOf InitProgressBar
            RemoveHandler report.capreport.SetProgressBarValue, AddressOf SetProgressBarValue
            RemoveHandler report.capreport.HideProgressBar, AddressOf HideProgressBar
            AddHandler report.capreport.SetProgressBar, AddressOf InitProgressBar
            AddHandler report.capreport.SetProgressBarValue, AddressOf SetProgressBarValue
            AddHandler report.capreport.HideProgressBar, AddressOf HideProgressBar
            LoadReport()
            ' Clearing the flag means the next activation reloads only if the file or the data
            ' changes again.
            gbDataChanged = False
        End If
        ' This regenerates the report when the embedded Excel has no open workbook. Any exception,
        ' including one from moExcel still being Nothing, is ignored.
        Try
            If moExcel.ExcelApp.Workbooks.Count = 0 Then
                LoadReport()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Builds the report file and shows it in a fresh embedded Excel instance. Buttons are disabled
    ''' and the wait cursor is shown for the duration. Both the normal path and the Catch path
    ''' restore them.
    ''' </summary>
    Private Sub LoadReport()
        Dim lvReturnFileName As String = String.Empty
        Dim xeLang As Xml.XmlDocument = GetLanguageFile("")
        Try
            If ((moExcel IsNot Nothing)) Then
                Try
                    ' Any previous Excel instance is closed first so that only one instance stays
                    ' attached to the panel.
                    moExcel.Close()
                Catch
                    ' suppress as moExcel may be corrupt
                End Try
            End If

            fraExcel.Visible = False
            Me.Cursor = Cursors.WaitCursor
            Me.DisableButtons()
            LoadShockwave()
            goStatusBar.progressBar.Visible = True
            report.capreport.DataHelper.setQueryBase()

            ' A failed generation is swallowed. The resulting empty file name then triggers the
            ' blank-workbook fallback below.
            Try
                lvReturnFileName = report.capreport.GenerateReport(DI5_CustomReport.Report.ReportFormat.Excel, gsAppPath & "\bin\temp\", xeLang, sXMLFilePath)
            Catch
            End Try

            ' With no generated file, SpreadsheetGear creates an empty workbook and saves it as an
            ' .xls (Excel8) file in the temp folder, so Excel always has something to open. The
            ' file name is the day, month, year, hour, minute and second concatenated with no
            ' separators or padding.
            If (lvReturnFileName.Length = 0) Then
                Dim strRandomFileName As String = String.Empty
                Dim wb As SpreadsheetGear.IWorkbook
                Dim ws As SpreadsheetGear.IWorksheet
                wb = SpreadsheetGear.Factory.GetWorkbook()
                ws = wb.Worksheets(0)
                ws = wb.ActiveSheet
                strRandomFileName = DateTime.Now.Day & DateTime.Now.Month & DateTime.Now.Year & DateTime.Now.TimeOfDay.Hours & DateTime.Now.TimeOfDay.Minutes & DateTime.Now.TimeOfDay.Seconds
                wb.SaveAs(gsAppPath & "\bin\temp\" & strRandomFileName & ".xls", SpreadsheetGear.FileFormat.Excel8)
                wb.Close()
                lvReturnFileName = gsAppPath & "\bin\temp\" & strRandomFileName & ".xls"
            End If
            ' clsExcel starts the Excel application. Its application object is also kept in
            ' mxlApp, and the opened workbook in mxlBook.
            moExcel = New clsExcel(True)
            moExcel.LoadExcel()

            moExcel.ExcelApp.WindowState = Excel.XlWindowState.xlMaximized
            mxlApp = moExcel.ExcelApp
            mxlApp.WindowState = Excel.XlWindowState.xlMaximized
            ' If the file cannot be opened, the user gets an error message, but the method
            ' continues and still shows Excel in the panel.
            Try
                mxlBook = mxlApp.Workbooks.Open(lvReturnFileName)
            Catch
                ShowMsg(geMessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
            mxlApp.Visible = True
            fraExcel.Visible = True

            ' This reparents Excel's window into fraExcel and sizes it to the panel. The same pair
            ' is repeated on Resize.
            moExcel.SetParent(fraExcel.Handle.ToInt32)
            moExcel.SetAppSize(fraExcel, False, True)
            fraExcel.Dock = DockStyle.Fill
            Me.Cursor = Cursors.Default
            Me.EnableButtons()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Me.EnableButtons()
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        ' The Next button is disabled when the form first loads.
        Me.ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
    End Sub

    Private Sub frmCAPReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The resize is skipped until LoadReport has created moExcel.
        If moExcel IsNot Nothing Then
            moExcel.SetParent(fraExcel.Handle.ToInt32)
            moExcel.SetAppSize(fraExcel, False, True)
        End If
    End Sub

    Private Sub frmReport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' The target form is looked up in gsFormsArray from this form's name and the direction.
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' checkFormToDisplay may return a different form name than the one chosen, and that
        ' returned name is what gets displayed.
        sFormName = checkFormToDisplay(sFormName)
        FindAndDisplayThisAppForm(sFormName)
    End Sub

    Public Sub ApplyUserPreferences()
        ' The caption comes from row 4, column 1 of gsFormsArray.
        ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(4, 1)
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xeLang As Xml.XmlDocument = GetLanguageFile("")
        'Apply page direction
        gbRTL = GetLngStringValue(xeLang, "PAGEDIRECTION").ToLower = "rtl"
        ucDI5NavigationBar.diprop_RTL = gbRTL
        pnlBottom.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xeLang, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xeLang, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xeLang, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xeLang, "FINISH")

        ' The previous ToolTip is disposed so that repeated activations do not pile up ToolTip
        ' instances on the save button.
        If mttpSaveReport IsNot Nothing Then mttpSaveReport.Dispose()
        Dim ttp As New ToolTip
        With ttp
            .SetToolTip(btnSaveReport, GetLngStringValue(xeLang, "SAVEREPORT"))
        End With
        mttpSaveReport = ttp

        'Setting the nave bar
        SetNavigationBarText(xeLang, ucDI5NavigationBar)

        xeLang = Nothing
    End Sub

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        ' The reports folder is named after the executing assembly, sits under the startup path,
        ' and is created if it is missing.
        gsFldrReports = Application.StartupPath & "\" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "\"
        If Not IO.Directory.Exists(gsFldrReports) Then
            IO.Directory.CreateDirectory(gsFldrReports)
        End If

        Dim SetReportName As New frmGetFileName

        ' The dialog is pre-filled with the earlier report name when one is set.
        If Not IsNothing(msReportName) AndAlso msReportName.Length > 0 Then SetReportName.sFileName = msReportName

        SetReportName.ShowDialog()
        ' An empty name from the dialog means nothing is saved.
        If SetReportName.sFileName.Length > 0 Then
            ' Existing reports are never overwritten; for example, the name "Q1" is refused when
            ' CAP_Q1.xml already exists.
            If IO.File.Exists(gsFldrReports & "CAP_" & SetReportName.sFileName & ".xml") Then
                ShowMsg(geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Else
                Dim lods As New DataSet
                ' The StandardReport.xml template is read together with its schema, and the
                ' resulting DataSet is passed to SaveSelections to be filled and written.
                lods.ReadXml(gsDI5Path.TrimEnd & "Bin\Templates\StandardReport.xml", XmlReadMode.ReadSchema)
                report.capreport.SaveSelections(lods, gsFldrReports & "\CAP_" & SetReportName.sFileName & ".xml")
            End If

        End If
        SetReportName = Nothing
    End Sub

    Private Sub DisableButtons()
        btnSaveReport.Enabled = False
        ucDI5NavigationBar.Enabled = False
    End Sub

    Private Sub EnableButtons()
        btnSaveReport.Enabled = True
        ucDI5NavigationBar.Enabled = True
    End Sub
    ''' <summary>
    ''' Overwrites the destination if it exists. Returns False on any copy exception and True
    ''' otherwise.
    ''' </summary>
    Private Function CopyTemplateToOutPutFolder(ByVal sSourceFile As String, ByVal sDesFile As String) As Boolean
        Try
            System.IO.File.Copy(sSourceFile, sDesFile, True)
        Catch
            Return False
        End Try
        Return True
    End Function
#Region "Shockwave/Progress bar code"
    Private Sub LoadShockwave()
        Try

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally

        End Try
    End Sub
    Public Sub SetProgressBarValue(ByVal value As Integer)
        Try
            ' The bar advances by one on each call. Exceptions, such as the value passing the
            ' bar's Maximum, are ignored.
            goStatusBar.progressBar.Value += 1
        Catch

        End Try
    End Sub

    Public Sub InitProgressBar(ByVal minValue As Integer, ByVal maxValue As Integer)
        ' This receives the generator's SetProgressBar event and passes its range to
        ' SetProgressbar.
        SetProgressbar(minValue, maxValue)
    End Sub

    Public Sub HideProgressBar()
        goStatusBar.progressBar.Visible = False
    End Sub
#End Region


End Class
