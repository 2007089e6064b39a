<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The CAP wizard on a copy of the shipped folder (out/): started the way AppGeneral.main starts
''' it, then driven step by step through its own forms and navigation bars, as a user would.
''' </summary>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI5CAP" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly msOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(msFolder, "Gallery"))
        For Each sItem As String In New String() {"DI5UI.xml", "Pref.xml", "Data", "Language", "Bin", "Images"}
            CopyItem(Path.Combine(msOut, sItem), Path.Combine(msFolder, sItem))
        Next
        File.Copy(Path.Combine(msFolder, "Pref.xml"), Path.Combine(msFolder, "pref.xml"))
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "pref.xml"))
        oPref.SetIniValue("general", "gallery_last_location", Path.Combine(msFolder, "Gallery"))
        oPref.SetIniValue("mru_indicator_selection", "mru1", Path.Combine(msFolder, "Data"))
        oPref.OutputFilename = Path.Combine(msFolder, "pref.xml")
        oPref.Save()
        ' A fresh wizard: the module keeps its state between the cases.
        AppGeneral.report = Nothing
        AppGeneral.goUserSelection = New Galtario.Userinterface.Queries.UserSelections
        AppGeneral.gsLastSelectedFile = ""
        AppGeneral.sXMLFilePath = ""
        AppGeneral.bIsSavedReport = False
        AppGeneral.gbDataChanged = False
        AppGeneral.gsDBFilepath = ""
        AppGeneral.Init_DE_Objects()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Hidden, not closed: closing the main window asks whether to exit.
        If AppGeneral.goFrmMain IsNot Nothing Then AppGeneral.goFrmMain.Hide()
        AppGeneral.Init_DE_Objects()
        Try
            Directory.Delete(msFolder, True)
        Catch
        End Try
    End Sub

#Region " Helpers "

    Private Shared Sub CopyItem(ByVal sFrom As String, ByVal sTo As String)
        If File.Exists(sFrom) Then
            File.Copy(sFrom, sTo)
        ElseIf Directory.Exists(sFrom) Then
            Directory.CreateDirectory(sTo)
            For Each sEntry As String In Directory.GetFileSystemEntries(sFrom)
                CopyItem(sEntry, Path.Combine(sTo, Path.GetFileName(sEntry)))
            Next
        End If
    End Sub

    ''' <summary>The start of AppGeneral.main for "/a folder" (and "/x report"), without its message loop.</summary>
    Private Sub StartWizard(Optional ByVal sReport As String = "")
        Dim sLine As String = "DI5CAP.exe /a " & msFolder & "/ "
        If sReport.Length > 0 Then sLine &= "/x " & sReport
        AppGeneral.sarrCmdlnArgs = AppGeneral.GetCommandLineArgs(sLine)
        AppGeneral.gsDI5Path = AppGeneral.sarrCmdlnArgs(0).TrimEnd()
        AppGeneral.gsAppLng = "DI_English [en]"
        AppGeneral.gsFldrLanguages = AppGeneral.gsDI5Path & "\Language\"
        AppGeneral.goFrmMain = New frmMain()
        AppGeneral.LoadSystemFile()
        AppGeneral.LoadPrefrences()
        GetType(frmMain).Assembly.GetType("DI5_CAP.AppGeneral").GetMethod("LoadForms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        AppGeneral.goFrmMain.Show()
        Application.DoEvents()
    End Sub

    Private Shared Function WizardStep(Of T As Form)(ByVal iIndex As Integer) As T
        Return DirectCast(AppGeneral.goFormsArray(iIndex), T)
    End Function

    ''' <summary>Picks the step in a form's navigation combo, as the user does, and lets it show.</summary>
    Private Shared Sub PickStep(ByVal oBar As DI5_NavigationBar.DI5_NavigationBar, ByVal sFormName As String)
        oBar.diprop_SelectedItem = sFormName
        Application.DoEvents()
    End Sub

    ''' <summary>Step 1 offline: the sample database of the folder's Data list, then step 2.</summary>
    Private Sub OpenSampleDatabase()
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        oStep.DI5_SelectionList.diprop_SetSelectedItems = "DevInfo.mdb"
        PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
    End Sub

#End Region

    <Fact>
    Public Sub C1_StartReadsSettingsLanguageAndShowsTheFirstStep()
        StartWizard()
        Assert.Equal(Path.Combine(msFolder, "Data").Replace("\", "/") & "/", AppGeneral.gsDataFldrpath.Replace("\", "/").Replace("//", "/"))
        Assert.False(String.IsNullOrEmpty(AppGeneral.gsFormsArray(8, 1)))
        Assert.Same(AppGeneral.goFormsArray(0), AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal(Path.Combine(msFolder, "Data"), WizardStep(Of frmSelectDatabase)(0).cmbFilePath.Text)
    End Sub

    <Fact>
    Public Sub C2_OfflineDatabaseStartsTheReport()
        StartWizard()
        OpenSampleDatabase()
        Assert.NotNull(AppGeneral.report)
        Assert.Equal(Path.Combine(msFolder, "Data") & "\DevInfo.mdb", AppGeneral.gsLastSelectedFile)
        Assert.Equal("UT_", AppGeneral.goUserSelection.DataPrefix)
        Assert.Same(AppGeneral.goFormsArray(1), AppGeneral.goFrmMain.ActiveMdiChild)
    End Sub

End Class
