''' <summary>
''' The table wizard (frmTable1) and the reports screen (frmReports) on a copy of the shipped
''' folder (out/), started as the program starts, with the data of a search selected.
''' </summary>
Public Class TableReportsTests
    Implements IDisposable

    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI004T" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim sOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))
        For Each sDir As String In Directory.GetDirectories(sOut, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(msFolder & sDir.Substring(sOut.Length))
        Next
        For Each sFrom As String In Directory.GetFiles(sOut, "*", SearchOption.AllDirectories)
            Dim sTo As String = msFolder & sFrom.Substring(sOut.Length)
            If Not sTo.EndsWith(".dll") Then File.Copy(sFrom, sTo)
        Next
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "Pref.xml"))
        oPref.SetIniValue("database", "servertype", "1")
        oPref.SetIniValue("database", "location", "2")
        oPref.SetIniValue("database", "dbname", Path.Combine(msFolder, "Data", "DevInfo.mdb"))
        oPref.SetIniValue("database", "selecteddbname", "DevInfo.mdb")
        oPref.Save()
        goUserSelection = New Galtario.Userinterface.Queries.UserSelections
        goDBConnection = Nothing
        gsAppPath = msFolder
        Call New frmSplash().Show()
        goFrmMain.Show()
        Assert.True(LoadSearchResults("mortality"))
        goFrmMain.ShowRequiredPage("frmData")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If goFrmMain IsNot Nothing AndAlso Not goFrmMain.IsDisposed Then goFrmMain.Hide()
        Try
            Directory.Delete(msFolder, True)
        Catch
        End Try
    End Sub

    ''' <summary>Answers the next modal dialog: types sText into its text box (if any) and clicks OK.</summary>
    Private Shared Sub AnswerNextDialog(ByVal sText As String)
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If Not oForm.Modal Then Continue For
                                        oTimer.Stop()
                                        For Each oText As TextBox In oForm.Controls.Find("txtFileName", True).OfType(Of TextBox)()
                                            oText.Text = sText
                                        Next
                                        CType(oForm.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                        Return
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    <Fact(Skip:="Finish writes the gallery workbook, then does not return yet (issue 16)")>
    Public Sub TableWizard_SavesTheWorkbookToTheGalleryAndTheReport()
        Dim oTable As New frmTable1
        oTable.Show()
        ' Steps 1 to 6 (the preview workbook), where the table can be saved as a report.
        For iStep As Integer = 1 To 6
            oTable.NvBar.diprop_SelectedItem = iStep
            Application.DoEvents()
        Next
        AnswerNextDialog("Mortality")
        oTable.btnSaveReport.PerformClick()
        Dim oReport As New DI5_INIFile.DI5_IniFileReader(gsFldrReports & "Mortality.xml")
        Assert.NotEqual("", oReport.GetIniValue("selections", "ius_gids"))
        Assert.Equal("DevInfo.mdb", oReport.GetIniValue("userselections", "selecteddbname"))
        oTable.NvBar.diprop_SelectedItem = 7
        oTable.txtGalleryLocation.Text = gsFldrGall
        oTable.txtFileName.Text = "Mortality"
        oTable.DI5_NavigationBar1_DINav_Finish_Clicked()
        Assert.True(File.Exists(gsFldrGall & "Mortality - Table.xls"))
        Assert.True(oTable.IsDisposed)
    End Sub

    <Fact>
    Public Sub Reports_ListTheSavedReportAndSetTheSelectionsFromIt()
        Dim oTable As New frmTable1
        oTable.Show()
        AnswerNextDialog("Mortality")
        oTable.btnSaveReport.PerformClick()
        oTable.Close()
        Dim sTime As String = goUserSelection.Time
        goUserSelection.Indicators = ""
        goUserSelection.Time = ""
        ShowReports()
        Dim oReports As frmReports = CType(IsFormLoaded("frmReports"), frmReports)
        Assert.Contains("Mortality", oReports.lstReports.Items.Cast(Of String)())
        Assert.True(Report.SetUserSelectonFromReports(gsFldrReports & "Mortality.xml", goUserSelection, False))
        Assert.Equal(sTime, goUserSelection.Time)
        Assert.NotEqual("", goUserSelection.Indicators)
    End Sub

End Class
