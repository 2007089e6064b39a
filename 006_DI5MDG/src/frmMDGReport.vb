' Shows a generated MDG report inside the form, with Excel hosted in the fraExcel frame. On
' activation, the form reloads only if the shared gbDataChanged flag is set. A reload reapplies
' preferences and language text and rewires the report generator's progress events to the status
' bar. It then runs LoadReport, which rebuilds the time periods, asks report.mdgreport.FillExcel
' for a workbook path and opens that file in an embedded Excel instance. The navigation bar moves
' between the application's forms, and the save button writes the current selections to an XML
' file.
Imports DI5_CustomReport
Imports Microsoft.Office.Interop
Imports DI5_MessageBox

Partial Public Class frmMDGReport
    ''' <summary>
    ''' Copied from gsLastSelectedFile on each activation that reloads the report.
    ''' </summary>
    Dim msLastFilePath As String = ""
    ''' <summary>
    ''' When non-empty, this prefills the name shown in the save dialog.
    ''' </summary>
    Dim msReportName As String
    Dim moToolTip As New System.Windows.Forms.ToolTip
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        goFrmMain.ResetMDIForm()

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' Activated fires every time the form regains focus, so the costly reload runs only when
        ' another form has flagged a change. The flag is cleared at the end so that later
        ' activations skip the reload.
        If gbDataChanged = False Then Exit Sub

        'Apply user preferences.
        Call ApplyUserPreferences()

        'Apply language settings
        Call ApplyLanguageSettings()
        msLastFilePath = gsLastSelectedFile
        ' Pending paint messages are processed before the blocking report load so that the
        ' borderless form and the main window redraw first.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        System.Windows.Forms.Application.DoEvents()
        goFrmMain.Refresh()
        Me.Refresh()
        'Load the report
        RemoveHandler report.mdgreport.SetProgressBar, AddressOf InitProgressBar
        RemoveHandler report.mdgreport.SetProgressBarValue, AddressOf SetProgressBarValue
        RemoveHandler report.mdgreport.HideProgressBar, AddressOf HideProgressBar
        AddHandler report.mdgreport.SetProgressBar, AddressOf InitProgressBar
        AddHandler report.mdgreport.SetProgressBarValue, AddressOf SetProgressBarValue
        AddHandler report.mdgreport.HideProgressBar, AddressOf HideProgressBar
        LoadReport()

        gbDataChanged = False
    End Sub


    Private Sub frmReport_FormClosing(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                      Handles Me.FormClosing

    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is shown during Load, and the Finish button is disabled because this form has
        ' no final step to complete.
        Me.Show()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False

        'Apply language settings
        Call ApplyLanguageSettings()
    End Sub

    Private Sub frmReport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        'Navigate to the Next Form
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        'Navigate to the Previous Form
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Selecting this form's own name in the combo does nothing, which avoids redisplaying the
        ' current form.
        If sFormName <> Me.Name Then FindAndDisplayThisAppForm(sFormName)
    End Sub
    Public Sub ApplyUserPreferences()
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oLanguageDoc As Xml.XmlDocument = GetLanguageFile("")
        Dim iRel As Integer

        ' The comparison is lower-cased, so any casing of "rtl" turns on right-to-left mode.
        gbRTL = (GetLngStringValue(oLanguageDoc, "PAGEDIRECTION").ToLower = "rtl")

        Me.Text = GetLngStringValue(oLanguageDoc, "USERPREFRENCES")
        ' CInt(True) is -1 in Visual Basic, so iRel becomes 1 for right-to-left and 0 otherwise.
        iRel = Math.Abs(CInt(gbRTL))

        'Help Tooltips

        With moToolTip
            .SetToolTip(Me.btnSaveReport, GetLngStringValue(oLanguageDoc, "SAVEREPORT"))
        End With

        SetNavigationBarText(oLanguageDoc, ucDI5NavigationBar)

        oLanguageDoc = Nothing
    End Sub


    Public Sub SetProgressBarValue(ByVal value As Integer)
        Try
            ' The bar advances by one per event, whatever value is passed. Once Value would pass
            ' the bar's Maximum, the setter throws and the step is silently dropped.
            goStatusBar.progressBar.Value += 1
        Catch
        End Try

    End Sub

    Public Sub InitProgressBar(ByVal minValue As Integer, ByVal maxValue As Integer)
        SetProgressbar(minValue, maxValue)
    End Sub

    Public Sub HideProgressBar()
        goStatusBar.progressBar.Visible = False
    End Sub

    Private Sub LoadReport()
        ' The first-year and last-year time periods are rebuilt before FillExcel so that the
        ' generator uses the current year selections.
        updateTimeperiods()
        Dim ret As String = String.Empty
        Dim oLanguageDoc As Xml.XmlDocument = GetLanguageFile("")

        Dim dsFromxsl As New DataSet()
        Try
            ' Any Excel instance from an earlier load is closed first, and errors from closing are
            ' ignored.
            If moExcel IsNot Nothing Then
                Try
                    moExcel.Close()
                Catch
                End Try
            End If
            dsFromxsl.ReadXml(gsDI5Path & gsFormulaFilePath)
            fraExcel.Visible = False
            Me.Cursor = Cursors.WaitCursor
            DisableButtons()
            LoadShockwave()

            goStatusBar.progressBar.Visible = True
            ' FillExcel returns the path of the generated workbook. An empty string means there is
            ' nothing to show, so the UI is restored and the frame stays hidden.
            ret = report.mdgreport.FillExcel(DI5_CustomReport.Report.ReportFormat.DFID, gsAppPath & "\bin\temp\", oLanguageDoc, dsFromxsl, sXMLFilePath)

            If ret.Length = 0 Then
                Me.Cursor = Cursors.Default
                swf_new.Visible = False
                EnableButtons()
                Exit Sub
            End If

            moExcel = New clsExcel(True)
            ' The Excel window is parented into the frame by its handle and then sized to fill it.
            ' Both steps are repeated after Excel becomes visible so that it stays docked.
            moExcel.SetParent(fraExcel.Handle.ToInt32)
            moExcel.SetAppSize(fraExcel, False, True)
            moExcel.LoadExcel()

            mxlApp = moExcel.ExcelApp

            Try
                ' If the workbook fails to open, an error message is shown, but the method still
                ' makes Excel visible and restores the UI.
                mxlBook = mxlApp.Workbooks.Open(ret)
            Catch
                ShowMsg(geMessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try

            ''Visualization
            mxlApp.Visible = True
            fraExcel.Visible = True
            moExcel.SetParent(fraExcel.Handle.ToInt32)
            moExcel.SetAppSize(fraExcel, False, True)

            Me.Cursor = Cursors.Default

            swf_new.Visible = False
            EnableButtons()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            swf_new.Visible = False
            EnableButtons()
            ShowErrorMessage(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Save and navigation are disabled while a report loads, which stops a second load or a save
    ''' from starting partway through.
    ''' </summary>
    Private Sub DisableButtons()
        Me.btnSaveReport.Enabled = False
        ucDI5NavigationBar.Enabled = False
    End Sub
    Private Sub EnableButtons()
        Me.btnSaveReport.Enabled = True
        ucDI5NavigationBar.Enabled = True
    End Sub
    ''' <summary>
    ''' Overwrites any existing destination file. It returns False on any copy failure instead of
    ''' throwing.
    ''' </summary>
    Private Function CopyTemplateToOutPutFolder(ByVal sSourceFile As String, ByVal sDesFile As String) As Boolean
        Try
            System.IO.File.Copy(sSourceFile, sDesFile, True)
        Catch
            Return (False)
        End Try
        Return (True)
    End Function

    Private Sub LoadShockwave()
        '---------------------------------------------------------------------------
        ' Procedure	    :   LoadShockwave
        ' Purpose	    :   To load shockwave flash movie
        ' Returns	    :   
        ' Description   :	
        '
        '---------------------------------------------------------------------------
        Try
            Dim objSize As Size
            objSize.Height = 30
            objSize.Width = 300
            swf_new.Visible = True
            swf_new.BringToFront()

            ' Centres the 300 by 30 animation on the form. For an 800 by 600 form, this gives x =
            ' 400 - 150 = 250 and y = 300 - 15 = 285.
            Dim objPoint As New Point((Me.Width / 2) - (objSize.Width / 2), (Me.Height / 2) - (objSize.Height / 2))
            swf_new.Location = objPoint
            With swf_new
                .Stop()
                ' The path is joined without a separator, so gsDI5Path must already end in a
                ' backslash.
                .Movie = gsDI5Path.TrimEnd & "Bin\Graphics\Common\window_loading.swf"
                .MaximumSize = objSize
                .Play()
            End With

        Catch ex As Exception
            ShowErrorMessage(ex) : Exit Sub
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Leaves exactly two entries, one for the first year and one for the last year. Each is keyed
    ''' by its year Timeperiod and maps to a TimeRange from its start date to its end date.
    ''' Exceptions are swallowed, so a failure can leave the collection partly filled or empty after
    ''' the Clear.
    ''' </summary>
    Private Sub updateTimeperiods()
        Try
            report.mdgreport.Timeperiods.Clear()
            Dim startYear As New Timeperiod(report.mdgreport.FirstYearNid, report.mdgreport.FirstYear)
            Dim startTime As New Timeperiod(report.mdgreport.FirstYearStartDateNid, report.mdgreport.FirstYearStartDate)
            Dim endTime As New Timeperiod(report.mdgreport.FirstYearEndDateNid, report.mdgreport.FirstYearEndDate)
            Dim timeRange As New TimeRange(startTime, endTime)
            Dim startYear1 As New Timeperiod(report.mdgreport.LastYearNid, report.mdgreport.LastYear)
            Dim startTime1 As New Timeperiod(report.mdgreport.LastYearStartDateNid, report.mdgreport.LastYearStartDate)
            Dim endTime1 As New Timeperiod(report.mdgreport.LastYearEndDateNid, report.mdgreport.LastYearEndDate)
            Dim timeRange1 As New TimeRange(startTime1, endTime1)
            report.mdgreport.Timeperiods.Add(startYear, timeRange)
            report.mdgreport.Timeperiods.Add(startYear1, timeRange1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        ' Reports are stored in a folder named after the executing assembly, under the startup
        ' path, and the folder is created on first use.
        gsFldrReports = System.Windows.Forms.Application.StartupPath & "\" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "\"
        If Not IO.Directory.Exists(gsFldrReports) Then
            IO.Directory.CreateDirectory(gsFldrReports)
        End If
        Dim obj As New frmGetFileName()
        If Not IsNothing(msReportName) AndAlso msReportName.Length > 0 Then
            obj.sFileName = msReportName
        End If
        obj.ShowDialog()
        If obj.sFileName.Length > 0 Then
            ' Saved files are prefixed with "MDG_". An existing name is refused with a message
            ' rather than overwritten.
            If System.IO.File.Exists(gsFldrReports & "\MDG_" & obj.sFileName & ".xml") Then
                ShowMsg(geMessageStrings.ENTRY_ALREADY_EXISTS, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Else

                Dim ds As DataSet = New DataSet()
                ' The StandardReport template is read with its schema, and that dataset structure
                ' is handed to SaveSelections along with the target path.
                ds.ReadXml(gsDI5Path.TrimEnd & "Bin\Templates\StandardReport.xml", XmlReadMode.ReadSchema)


                report.mdgreport.SaveSelections(ds, gsFldrReports & "\MDG_" & obj.sFileName & ".xml")

            End If
        End If
        obj = Nothing
    End Sub

End Class
