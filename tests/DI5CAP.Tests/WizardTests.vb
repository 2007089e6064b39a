<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The CAP wizard on a copy of the shipped folder (out/): started the way AppGeneral.main starts
''' it, then driven step by step through its own forms and navigation bars, as a user would.
''' </summary>
Public Class WizardTests
    Implements IDisposable

    ''' <summary>
    ''' Each case gets its own folder under the temp path, named with a fresh GUID, because xUnit
    ''' makes a new instance per case. Copied files and databases changed by one case therefore
    ''' never reach another. Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "DI5CAP" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The shipped folder is found four levels above the test binaries' folder, then "out".
    ''' CopyItem skips a source that does not exist without raising an error, so a wrong relative
    ''' position leaves the folder empty rather than failing here.
    ''' </summary>
    Private Shared ReadOnly msOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out"))

    Public Sub New()
        ' Gallery is created empty: the pref file below points the gallery at it, and the Finish
        ' case looks for the saved workbook there.
        Directory.CreateDirectory(Path.Combine(msFolder, "Gallery"))
        For Each sItem As String In New String() {"DI5UI.xml", "Pref.xml", "Data", "Language", "Bin", "Images"}
            CopyItem(Path.Combine(msOut, sItem), Path.Combine(msFolder, sItem))
        Next
        File.Copy(Path.Combine(msFolder, "Pref.xml"), Path.Combine(msFolder, "pref.xml"))
        ' The indicator step's saved selection of an earlier session, in IUS mode (frmIndicator.SaveSelections writes it).
        File.WriteAllText(Path.Combine(msFolder, "Data", "TALMENEX_CAP_IND_SELECTIONS.xml"), "<Indicators><Indicator_Gid>IND_NER || UNIT_PERCENT || SG_TOTAL</Indicator_Gid><Decimal /></Indicators>")
        ' The preferences are edited in this folder's pref.xml. The gallery location is set so
        ' Finish writes inside the case folder. The indicator MRU is set so the indicator step
        ' reads the selection file written just above. OutputFilename is set before Save so the
        ' edit goes back into the same file.
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "pref.xml"))
        oPref.SetIniValue("general", "gallery_last_location", Path.Combine(msFolder, "Gallery"))
        oPref.SetIniValue("mru_indicator_selection", "mru1", Path.Combine(msFolder, "Data"))
        oPref.OutputFilename = Path.Combine(msFolder, "pref.xml")
        oPref.Save()
        ' The reset comes last, once every file the wizard will read is in place.
        ResetWizard()
    End Sub

    ''' <summary>A fresh wizard: the module keeps its state between the cases.</summary>
    Private Shared Sub ResetWizard()
        If AppGeneral.goFrmMain IsNot Nothing Then AppGeneral.goFrmMain.Hide()
        ' These are the module fields the cases assert on (report, last file, saved-report flag,
        ' data-changed flag, database path). Clearing them keeps a case from seeing values left by
        ' the one before.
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
        ' A file still held open can make a delete fail. The empty Catch keeps cleanup from
        ' failing the case.
        Try
            ' The saved selections lie outside the case folder, under the startup path, so they
            ' are deleted on their own before the folder.
            File.Delete(SavedSelections)
            Directory.Delete(msFolder, True)
        Catch
        End Try
    End Sub

#Region " Helpers "

    ''' <summary>
    ''' Files are copied as they are. Folders are recreated and walked entry by entry, recursively,
    ''' so nested folders keep their layout. File.Copy does not overwrite, which holds because the
    ''' targets are in a fresh folder.
    ''' </summary>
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
        ' The line is built the way the program receives it: the program name, then "/a" with the
        ' folder and a trailing "/". "/x" and the report file follow only for a saved report. The
        ' parsed first argument, trimmed, becomes the program path, and the language folder is
        ' derived from it.
        Dim sLine As String = "DI5CAP.exe /a " & msFolder & "/ "
        If sReport.Length > 0 Then sLine &= "/x " & sReport
        AppGeneral.sarrCmdlnArgs = AppGeneral.GetCommandLineArgs(sLine)
        AppGeneral.gsDI5Path = AppGeneral.sarrCmdlnArgs(0).TrimEnd()
        AppGeneral.gsAppLng = "DI_English [en]"
        AppGeneral.gsFldrLanguages = AppGeneral.gsDI5Path & "\Language\"
        AppGeneral.goFrmMain = New frmMain()
        AppGeneral.LoadSystemFile()
        AppGeneral.LoadPrefrences()
        ' LoadForms is not public, so it is found by reflection as a static non-public method of
        ' DI5_CAP.AppGeneral and invoked with no instance. After it runs, the cases reach every
        ' step through goFormsArray.
        GetType(frmMain).Assembly.GetType("DI5_CAP.AppGeneral").GetMethod("LoadForms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        ' The temp folder must exist before the first step. AboutBoxAndExitCleanup later checks
        ' that the report step left files in it and that clearing empties it.
        Directory.CreateDirectory(AppGeneral.gsTempFldrPath)
        AppGeneral.goFrmMain.Show()
        ' There is no message loop, so DoEvents lets the main window and its first step handle
        ' their pending messages before the case goes on.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A step is taken by its position in goFormsArray. The order used here is 0 database, 1
    ''' indicator, 2 area, 3 region, 4 time period, 5 time range, 6 source, 7 report, 8 save. A
    ''' wrong type parameter throws InvalidCastException.
    ''' </summary>
    Private Shared Function WizardStep(Of T As Form)(ByVal iIndex As Integer) As T
        Return DirectCast(AppGeneral.goFormsArray(iIndex), T)
    End Function

    ''' <summary>Picks the step in a form's navigation combo, as the user does, and lets it show.</summary>
    Private Shared Sub PickStep(ByVal oBar As DI5_NavigationBar.DI5_NavigationBar, ByVal sFormName As String)
        ' Setting the selected item starts the same navigation as a pick in the combo. DoEvents
        ' lets the new step activate before the case reads ActiveMdiChild.
        oBar.diprop_SelectedItem = sFormName
        Application.DoEvents()
    End Sub

    ''' <summary>Step 1 offline: the sample database of the folder's Data list, then step 2.</summary>
    Private Sub OpenSampleDatabase()
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        ' The list is driven by file name only. The folder comes from the data path that was read
        ' from the command line.
        oStep.DI5_SelectionList.diprop_SetSelectedItems = "DevInfo.mdb"
        PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
    End Sub

    ''' <summary>Presses a button of a form's navigation bar, as the user does.</summary>
    Private Shared Sub Press(ByVal oBar As DI5_NavigationBar.DI5_NavigationBar, ByVal sButton As String)
        ' The button is looked up by control name in the bar's own Controls. An unknown name gives
        ' Nothing, and PerformClick then throws NullReferenceException.
        DirectCast(oBar.Controls(sButton), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Highlights the list row that shows sText in any column.</summary>
    Private Shared Sub Highlight(ByVal oList As ListView, ByVal sText As String)
        ' Every row with a matching cell is selected, and earlier selections are not cleared.
        ' Several rows can therefore end up highlighted if the text repeats.
        For Each oItem As ListViewItem In oList.Items
            For Each oSub As ListViewItem.ListViewSubItem In oItem.SubItems
                If oSub.Text = sText Then oItem.Selected = True
            Next
        Next
    End Sub

    ''' <summary>Once the next dialog shows, oAnswer answers it as the user would.</summary>
    Private Shared Sub AnswerDialog(ByVal oAnswer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, and it does so while a modal dialog pumps
        ' its own loop. The timer must be started before the action that opens the dialog, because
        ' ShowDialog blocks until it closes. It answers the first visible form that is neither the
        ' main window nor an MDI child, which excludes the steps. It stops before answering, so it
        ' answers once; until a dialog appears it keeps ticking.
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If oForm.Visible AndAlso oForm IsNot AppGeneral.goFrmMain AndAlso oForm.MdiParent Is Nothing Then
                                            oTimer.Stop()
                                            oAnswer(oForm)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Sub ClickButton(ByVal oForm As Form, ByVal sButton As String)
        DirectCast(oForm.Controls(sButton), Button).PerformClick()
    End Sub

    ''' <summary>Clicks a tree node with the mouse, as the user picks it.</summary>
    Private Shared Sub ClickNode(ByVal oNode As TreeNode)
        ' The click lands 5 pixels into the node and halfway down it. For bounds at X 40, Y 20,
        ' height 16, that is the point (45, 28).
        Click(oNode.TreeView, New Drawing.Point(oNode.Bounds.X + 5, oNode.Bounds.Y + oNode.Bounds.Height \ 2))
    End Sub

    ''' <summary>Clicks a check box cell until it shows bTicked, as the user does.</summary>
    Private Shared Sub Tick(ByVal oCell As DataGridViewCell, ByVal bTicked As Boolean)
        ' EditedFormattedValue is what the cell shows during an edit that is not yet committed, so
        ' it is checked before each click. The loop stops once it equals bTicked. A cell already
        ' showing the wanted state gets no click. The display rectangle is taken once, before the
        ' clicks.
        Dim rCell As Drawing.Rectangle = oCell.DataGridView.GetCellDisplayRectangle(oCell.ColumnIndex, oCell.RowIndex, False)
        For i As Integer = 1 To 3
            If CBool(oCell.EditedFormattedValue) = bTicked Then Exit For
            Click(oCell.DataGridView, New Drawing.Point(rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2))
        Next
    End Sub

    ''' <summary>
    ''' The user's path from the database to step iStep: Net enrolment (Total) with round-off 0,
    ''' the area North, the region Utopia and 2007, each step left with Next.
    ''' </summary>
    Private Sub WalkTo(ByVal iStep As Integer)
        ' The path stops early or runs further depending on iStep. With 1 the case stays on the
        ' indicator step, which is not left. With 5 it lands on the time range after Next on the
        ' time period. With 7 the loop also presses Next on steps 5 and 6, landing on the report.
        OpenSampleDatabase()
        Dim oIndicator As frmIndicator = WizardStep(Of frmIndicator)(1)
        ' The first indicator under the first tree node is clicked, so lstAvl lists its subgroups,
        ' among them "Total".
        ClickNode(oIndicator.trvIndicator.Nodes(0).Nodes(0))
        Highlight(oIndicator.lstAvl, "Total")
        oIndicator.btnAvlTopSelectHighLighted.PerformClick()
        ' The round-off is set directly in the selected-grid cell. The report reads it when the
        ' step is left.
        oIndicator.Grid_Sel.Rows(0).Cells("RoundOffTo").Value = "0"
        If iStep = 1 Then Exit Sub
        PickStep(oIndicator.ucDI5NavigationBar, "frmArea")
        Dim oArea As frmArea = WizardStep(Of frmArea)(2)
        Highlight(oArea.lstAvl, "North")
        oArea.btnAvlSelHighlighted.PerformClick()
        Press(oArea.ucDI5NavigationBar, "btnNext")
        Dim oRegion As frmRegion = WizardStep(Of frmRegion)(3)
        Highlight(oRegion.lstAvl, "Utopia")
        oRegion.btnAvlSelHighlighted.PerformClick()
        Press(oRegion.ucDI5NavigationBar, "btnNext")
        Dim oTime As frmTimePeriod = WizardStep(Of frmTimePeriod)(4)
        Highlight(oTime.lstAvl, "2007")
        oTime.btnAvlSelHighlighted.PerformClick()
        Press(oTime.ucDI5NavigationBar, "btnNext")
        For i As Integer = 5 To iStep - 1
            ' From step 5 on the steps are typed only as Form. Their navigation bar is therefore
            ' found by name among all nested controls, and the first match is used.
            Press(DirectCast(AppGeneral.goFormsArray(i).Controls.Find("ucDI5NavigationBar", True)(0), DI5_NavigationBar.DI5_NavigationBar), "btnNext")
        Next
    End Sub

    ''' <summary>Saves the report's selections with the report step's Save button under this case's name.</summary>
    Private Sub SaveSelectionsAs()
        ' The dialog answer is set up before the click because the name dialog is modal. The first
        ' TextBox gets msName, so the file lands at SavedSelections.
        AnswerDialog(Sub(oDialog)
                         oDialog.Controls.OfType(Of TextBox)().First().Text = msName
                         oDialog.AcceptButton.PerformClick()
                     End Sub)
        WizardStep(Of frmCAPReport)(7).btnSaveReport.PerformClick()
    End Sub

    ''' <summary>The step's Import button; in its dialog the saved selections of this case, then OK.</summary>
    Private Sub ImportSavedSelections(ByVal oToolBar As Control)
        AnswerDialog(Sub(oDialog)
                         ' The import list shows file names only, so the saved file is picked by
                         ' its name without the folder.
                         DirectCast(oDialog, frmImport).DI5_SelectionList1.diprop_SetSelectedItems = Path.GetFileName(SavedSelections)
                         DirectCast(oDialog, frmImport).cmdOK.PerformClick()
                     End Sub)
        ' Single requires the toolbar to hold exactly one ToolStrip. The Import item is taken by
        ' its name.
        oToolBar.Controls.OfType(Of ToolStrip)().Single().Items("Import").PerformClick()
    End Sub

    ''' <summary>
    ''' The name is "t" plus the first eight characters of a GUID. Saved files share the startup
    ''' folder across cases, and this keeps their names apart.
    ''' </summary>
    Private ReadOnly msName As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)

    ''' <summary>Where the report step saves selections (a folder named after the program, beside it).</summary>
    Private ReadOnly Property SavedSelections() As String
        Get
            ' The file name is "CAP_" plus msName plus ".xml", inside a "DI5CAP" folder below the
            ' startup path.
            Return Path.Combine(Application.StartupPath, "DI5CAP", "CAP_" & msName & ".xml")
        End Get
    End Property

#End Region

    <Fact>
    Public Sub StartReadsSettingsLanguageAndShowsTheFirstStep()
        StartWizard()
        ' The command line used "/", so separators are normalized before comparing. Doubled ones
        ' are collapsed, so "C:\T//Data/" and "C:\T\Data\" compare equal.
        Assert.Equal(Path.Combine(msFolder, "Data").Replace("\", "/") & "/", AppGeneral.gsDataFldrpath.Replace("\", "/").Replace("//", "/"))
        Assert.False(String.IsNullOrEmpty(AppGeneral.gsFormsArray(8, 1)))
        Assert.Same(AppGeneral.goFormsArray(0), AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal(Path.Combine(msFolder, "Data"), WizardStep(Of frmSelectDatabase)(0).cmbFilePath.Text)
    End Sub

    <Fact>
    Public Sub OfflineDatabaseStartsTheReport()
        StartWizard()
        OpenSampleDatabase()
        Assert.NotNull(AppGeneral.report)
        Assert.Equal(Path.Combine(msFolder, "Data") & "\DevInfo.mdb", AppGeneral.gsLastSelectedFile)
        Assert.Equal("UT_", AppGeneral.goUserSelection.DataPrefix)
        Assert.Same(AppGeneral.goFormsArray(1), AppGeneral.goFrmMain.ActiveMdiChild)
    End Sub

    <Fact>
    Public Sub OnlineDatabaseOnMariaDBStartsTheReport()
        StartWizard()
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        ' Index 1 is the online tab. The connection is then chosen by the text shown in the online
        ' control's combo.
        oStep.tabDE.SelectedIndex = 1
        oStep.DI5_DBConnectOnline1.CmbOnlineText = "Sample (MariaDB)"
        PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
        Assert.Equal(AppGeneral.DBLocation.online, AppGeneral.geDBLocation)
        Assert.Equal("Utopia Sample Database", AppGeneral.gsLastSelectedFile)
        Assert.Same(AppGeneral.goFormsArray(1), AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal(3, WizardStep(Of frmIndicator)(1).trvIndicator.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub OnlineDatabaseWithARefusedPasswordShowsTheErrorAndStaysOnTheStep()
        ' The sample server connection with a password the server refuses. The online control
        ' reads Pref.xml, the step pref.xml.
        For Each sName As String In New String() {"Pref.xml", "pref.xml"}
            Dim sFile As String = Path.Combine(msFolder, sName)
            ' The password is swapped by plain text replacement of the exact attribute text. If
            ' that text is not found, the file is left as it was.
            File.WriteAllText(sFile, File.ReadAllText(sFile).Replace("""db1.pwd"" value=""devinfo""", """db1.pwd"" value=""not-the-password"""))
        Next
        StartWizard()
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        oStep.tabDE.SelectedIndex = 1
        oStep.DI5_DBConnectOnline1.CmbOnlineText = "Sample (MariaDB)"
        Dim bShown As Boolean = False
        ' The error message is answered by closing it. bShown records that a dialog did appear
        ' before the asserts run.
        AnswerDialog(Sub(oMessage)
                         bShown = True
                         oMessage.Close()
                     End Sub)
        PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
        Assert.True(bShown)
        Assert.Null(AppGeneral.goDE_DB)
        Assert.Same(oStep, AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal("frmSelectDatabase", oStep.uc_DI5_NavigationBar1.diprop_SelectedItem)
    End Sub

    <Fact>
    Public Sub IndicatorWithRoundOffGoesToTheReport()
        StartWizard()
        WalkTo(1)
        PickStep(WizardStep(Of frmIndicator)(1).ucDI5NavigationBar, "frmArea")
        ' Leaving the indicator step fills the report's round-off table. There is one entry, keyed
        ' by the selection's indicator string, with the "0" set in WalkTo.
        Dim oRoundOff As Hashtable = AppGeneral.report.capreport.IndicatorNidWithRoundOff
        Assert.Equal(1, oRoundOff.Count)
        Assert.Equal("0", oRoundOff(AppGeneral.report.capreport.DataHelper.userSelection.Indicators))
        Assert.Same(AppGeneral.goFormsArray(2), AppGeneral.goFrmMain.ActiveMdiChild)
        ' Back at the indicators, the selected one removed with a double click, the step left with Back.
        Dim oIndicator As frmIndicator = WizardStep(Of frmIndicator)(1)
        PickStep(WizardStep(Of frmArea)(2).ucDI5NavigationBar, "frmIndicator")
        Dim rCell As Drawing.Rectangle = oIndicator.Grid_Sel.GetCellDisplayRectangle(0, 0, False)
        ' A double click on the first cell removes the selected indicator, leaving the grid empty.
        Click(oIndicator.Grid_Sel, New Drawing.Point(rCell.X + 5, rCell.Y + 5), iTimes:=2)
        Assert.Equal(0, oIndicator.Grid_Sel.Rows.Count)
        ' The step is left with Back after the removal. The next start then finds an empty
        ' selection where the constructor's file held one.
        Press(oIndicator.ucDI5NavigationBar, "btnBack")
        ' A new start reads the empty selection: the indicators listed, one picked with a double click.
        ResetWizard()
        StartWizard()
        OpenSampleDatabase()
        oIndicator = WizardStep(Of frmIndicator)(1)
        Assert.Equal(0, oIndicator.Grid_Sel.Rows.Count)
        ClickNode(oIndicator.trvIndicator.Nodes(0).Nodes(0))
        Assert.NotEmpty(oIndicator.lstAvl.Items)
        ' The first available indicator is added with a double click. Its GID is kept so the third
        ' start can be checked against it.
        ClickItem(oIndicator.lstAvl.Items(0), 2)
        Assert.Equal(1, oIndicator.Grid_Sel.Rows.Count)
        Dim sGid As String = oIndicator.Grid_Sel.Rows(0).Cells("GID").Value.ToString
        PickStep(oIndicator.ucDI5NavigationBar, "frmArea")
        ' The start after it reads the pick back.
        ResetWizard()
        StartWizard()
        OpenSampleDatabase()
        oIndicator = WizardStep(Of frmIndicator)(1)
        Assert.Equal(1, oIndicator.Grid_Sel.Rows.Count)
        Assert.Equal(sGid, oIndicator.Grid_Sel.Rows(0).Cells("GID").Value.ToString)
    End Sub

    <Fact>
    Public Sub AreaRegionTimePeriodAndRange()
        StartWizard()
        ' WalkTo(5) leaves the case on the time range step. The report then holds one region and
        ' one time period, and the range grid starts at 2007.
        WalkTo(5)
        Assert.Equal(1, AppGeneral.report.capreport.Region.Count)
        Assert.Equal(1, AppGeneral.report.capreport.Timeperiods.Count)
        Assert.NotEqual("", AppGeneral.report.capreport.DataHelper.userSelection.Areas)
        Dim oRange As frmTimeRange = WizardStep(Of frmTimeRange)(5)
        Assert.Same(oRange, AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal("2007", oRange.UltraGrid1.Rows(0).Cells(0).Value.ToString())
    End Sub

    <Fact>
    Public Sub AreaStepOfAFileWithOneAreaLevelListsEveryArea()
        ' A data file whose areas are all on level 1.
        Using oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, Path.Combine(msFolder, "Data", "DevInfo.mdb"), "", "", "")
            ' Every area above level 1 is deleted from the copied database. The level combo then
            ' shows "-" and the list holds only the remaining area.
            oDB.ExecuteNonQuery("DELETE FROM UT_Area_en WHERE Area_Level > 1")
        End Using
        StartWizard()
        WalkTo(1)
        PickStep(WizardStep(Of frmIndicator)(1).ucDI5NavigationBar, "frmArea")
        Dim oArea As frmArea = WizardStep(Of frmArea)(2)
        Assert.Same(oArea, AppGeneral.goFrmMain.ActiveMdiChild)
        Assert.Equal("-", oArea.CmbLevel.Text)
        Assert.Equal(New String() {"Utopia"}, oArea.lstAvl.Items.Cast(Of ListViewItem).Select(Function(o) o.Text).ToArray)
    End Sub

    <Fact>
    Public Sub SourcesTickTheRecommendedOnes()
        StartWizard()
        WalkTo(6)
        Dim oGrid As DataGridView = WizardStep(Of frmSource)(6).DataGridView1
        ' The sample offers four source rows. Each row is ticked exactly when its source name
        ' starts with "NSO", compared as two booleans per row.
        Assert.Equal(4, oGrid.Rows.Count)
        For Each oRow As DataGridViewRow In oGrid.Rows
            Assert.Equal(oRow.Cells(1).Value.ToString().StartsWith("NSO"), CBool(oRow.Cells(0).Value))
        Next
    End Sub

    <Fact>
    Public Sub SortButtonSortsTheSourcesAsChosen()
        StartWizard()
        WalkTo(6)
        Dim oSource As frmSource = WizardStep(Of frmSource)(6)
        ' In the sort dialog only Source stays ticked.
        AnswerDialog(Sub(oDialog)
                         For Each oItem As ListViewItem In oDialog.Controls.OfType(Of ListView)().Single().Items
                             ' Only the item tagged IC_Name is left checked, so the sort is
                             ' expected on that one column, ascending.
                             oItem.Checked = (oItem.Tag.ToString = "IC_Name")
                         Next
                         oDialog.AcceptButton.PerformClick()
                     End Sub)
        oSource.ucDI5ToolBar.Controls.OfType(Of ToolStrip)().Single().Items("Sort").PerformClick()
        Assert.Equal("IC_Name ASC", CType(oSource.DataGridView1.DataSource, DataView).Sort)
    End Sub

    <Fact>
    Public Sub ReportStepShowsTheWorkbookRoundedOff()
        StartWizard()
        WalkTo(7)
        Assert.Same(AppGeneral.goFormsArray(7), AppGeneral.goFrmMain.ActiveMdiChild)
        ' The round-off of 0 from WalkTo shows North's value in B6 as a whole number.
        Assert.Equal("80", CStr(AppGeneral.mxlApp.ActiveSheet.Range("B6").Value))
    End Sub

    <Fact>
    Public Sub SavedSelectionsImportIntoTheCurrentStep()
        StartWizard()
        WalkTo(7)
        SaveSelectionsAs()
        Assert.True(File.Exists(SavedSelections))
        Dim oIndicator As frmIndicator = WizardStep(Of frmIndicator)(1)
        PickStep(WizardStep(Of frmCAPReport)(7).ucDI5NavigationBar, "frmIndicator")
        ' The indicator string is read before the removal. After the import it is compared with
        ' trailing commas trimmed from the imported string.
        Dim sIndicator As String = AppGeneral.report.capreport.DataHelper.userSelection.Indicators
        ' The selected indicator removed with a double click, then imported again.
        Dim rCell As Drawing.Rectangle = oIndicator.Grid_Sel.GetCellDisplayRectangle(0, 0, False)
        Click(oIndicator.Grid_Sel, New Drawing.Point(rCell.X + 5, rCell.Y + 5), iTimes:=2)
        Assert.Equal(0, oIndicator.Grid_Sel.Rows.Count)
        ImportSavedSelections(oIndicator.ucDI5ToolBar)
        Assert.Equal(1, oIndicator.Grid_Sel.Rows.Count)
        Assert.Equal(sIndicator, AppGeneral.report.capreport.DataHelper.userSelection.Indicators.TrimEnd(","c))
    End Sub

    <Fact>
    Public Sub SavedRangeImportsOverAPickInTheRangeStep()
        StartWizard()
        WalkTo(5)
        Dim oRange As frmTimeRange = WizardStep(Of frmTimeRange)(5)
        ' The From year is set to 2005 and the case moves on. The saved selections thus hold the
        ' range 2005–2007.
        oRange.UltraGrid1.Rows(0).Cells("From").Value = "2005"
        Press(oRange.ucDI5NavigationBar, "btnNext")
        Press(WizardStep(Of frmSource)(6).ucDI5NavigationBar, "btnNext")
        SaveSelectionsAs()
        PickStep(WizardStep(Of frmCAPReport)(7).ucDI5NavigationBar, "frmTimeRange")
        ' 2006 picked in From's drop-down, then the saved selections (2005-2007) imported.
        Dim oGrid As DataGridView = oRange.UltraGrid1
        oGrid.CurrentCell = oGrid.Rows(0).Cells("From")
        oGrid.BeginEdit(True)
        ' From's drop-down is left open with 2006 picked. The import must then replace the pending
        ' edit with the saved 2005.
        DirectCast(oGrid.EditingControl, ComboBox).SelectedItem = "2006"
        ImportSavedSelections(oRange.ucDI5ToolBar)
        Assert.Equal("2005", oRange.UltraGrid1.Rows(0).Cells("From").Text)
        Assert.Equal(0, oGrid.Columns("Year").DisplayIndex)
        Press(oRange.ucDI5NavigationBar, "btnNext")
        Assert.Same(AppGeneral.goFormsArray(6), AppGeneral.goFrmMain.ActiveMdiChild)
        ' The range is keyed by the end year: the entry for "2007" reads "2005,2007".
        Assert.Equal("2005,2007", AppGeneral.gHTTimeRange("2007"))
    End Sub

    <Fact>
    Public Sub FinishSavesTheWorkbookToTheGallery_RebuiltAfterASourceChange()
        StartWizard()
        WalkTo(7)
        ' Back to the sources after the report: North's 2007 value from UNICEF (81.7) instead
        ' of NSO (79.9), both ticks clicked.
        PickStep(WizardStep(Of frmCAPReport)(7).ucDI5NavigationBar, "frmSource")
        Dim oSource As frmSource = WizardStep(Of frmSource)(6)
        Assert.Same(oSource, AppGeneral.goFrmMain.ActiveMdiChild)
        For Each oRow As DataGridViewRow In oSource.DataGridView1.Rows
            ' Among North's rows only the row whose source name starts with UNICEF is left ticked.
            ' The others are unticked, so the report is rebuilt from that source.
            If CStr(oRow.Cells("Area_Name").Value) = "North" Then Tick(oRow.Cells(0), CStr(oRow.Cells("IC_Name").Value).StartsWith("UNICEF"))
        Next
        ' Next with the mouse: taking the focus, it ends the grid's edit of the last tick.
        Click(oSource.ucDI5NavigationBar.Controls("btnNext"), New Drawing.Point(5, 5))
        Assert.Same(AppGeneral.goFormsArray(7), AppGeneral.goFrmMain.ActiveMdiChild)
        ' The value from the newly ticked source, rounded to 0 decimals, now shows in B6.
        Assert.Equal("82", CStr(AppGeneral.mxlApp.ActiveSheet.Range("B6").Value))
        PickStep(WizardStep(Of frmCAPReport)(7).ucDI5NavigationBar, "frmSaveReport")
        Dim oSave As frmSaveReport = WizardStep(Of frmSaveReport)(8)
        Assert.Same(oSave, AppGeneral.goFrmMain.ActiveMdiChild)
        ' The gallery file name is built from this text, here giving "North - CAP Report.xls".
        oSave.txtFileName.Text = "North"
        ' Finish then asks whether to exit: No keeps the test host alive.
        AnswerDialog(Sub(oPrompt) ClickButton(oPrompt, "btn2"))
        Press(oSave.ucDI5NavigationBar, "btnFinish")
        Assert.True(File.Exists(Path.Combine(msFolder, "Gallery", "North - CAP Report.xls")))
    End Sub

    <Fact>
    Public Sub SlashXOpensASavedReport()
        StartWizard()
        WalkTo(7)
        SaveSelectionsAs()
        ' The selections as saved with a round-off of 0 for the indicator.
        Dim oSaved As New Xml.XmlDocument
        oSaved.Load(SavedSelections)
        ' Every IUS Decimal node in the saved file gets "0". The report opened with "/x" then
        ' rounds as the wizard did.
        For Each oDecimal As Xml.XmlNode In oSaved.SelectNodes("//IUS/Decimal")
            oDecimal.InnerText = "0"
        Next
        oSaved.Save(SavedSelections)
        ResetWizard()
        StartWizard(SavedSelections)
        Assert.True(AppGeneral.bIsSavedReport)
        Assert.Same(AppGeneral.goFormsArray(7), AppGeneral.goFrmMain.ActiveMdiChild)
        ' B3 holds the year header of the reopened report.
        Assert.Equal("2007", CStr(AppGeneral.mxlApp.ActiveSheet.Range("B3").Value))
        ' The saved round-off rounds North's 79.9, as in the report step.
        Assert.Equal("80", CStr(AppGeneral.mxlApp.ActiveSheet.Range("B6").Value))
    End Sub

    <Fact>
    Public Sub AboutBoxAndExitCleanup()
        StartWizard()
        Dim sName As String = ""
        AnswerDialog(Sub(oAbout)
                         ' The about dialog is read and closed from the timer while mnuAbout's
                         ' modal call is still waiting.
                         sName = oAbout.Controls("lblAppName").Text
                         ClickButton(oAbout, "btnOk")
                     End Sub)
        AppGeneral.goFrmMain.mnuAbout.PerformClick()
        Assert.Equal("CAP Report", sName)
        WalkTo(7)
        Assert.NotEmpty(Directory.GetFiles(AppGeneral.gsTempFldrPath))
        ' ClearObjects(False) must report success before the temp folder is emptied. The database
        ' object must be gone afterwards.
        Assert.True(AppGeneral.ClearObjects(False))
        AppGeneral.ClearTempFolder()
        Assert.Empty(Directory.GetFiles(AppGeneral.gsTempFldrPath))
        Assert.Null(AppGeneral.goDE_DB)
    End Sub

    <Fact>
    Public Sub DatabaseThatFailsItsCheckIsCheckedAgainWhenAStepIsPickedAgain()
        ' The sample database without its language table: it is listed, but its check fails.
        Dim sFile As String = Path.Combine(msFolder, "Data", "NoLanguage.mdb")
        File.Copy(Path.Combine(msFolder, "Data", "DevInfo.mdb"), sFile)
        Using oDB As New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, sFile, "", "", "")
            ' Dropping the language table leaves the file listed but failing its check when
            ' picked.
            oDB.ExecuteNonQuery("DROP TABLE UT_Language")
        End Using
        StartWizard()
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        oStep.DI5_SelectionList.diprop_SetSelectedItems = "NoLanguage.mdb"
        For i As Integer = 1 To 2
            ' A new answer is set up on each pass, because the timer stops after answering once.
            ' The second pick must show the message again and stay on the step.
            AnswerDialog(Sub(oMessage) oMessage.Close())
            PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
            Assert.Same(oStep, AppGeneral.goFrmMain.ActiveMdiChild)
        Next
    End Sub

    <Fact>
    Public Sub AnUntickedRecommendedSourceStaysUntickedAfterASort()
        StartWizard()
        WalkTo(6)
        Dim oSource As frmSource = WizardStep(Of frmSource)(6)
        ' North's recommended (NSO) source unticked, then the sources sorted by Source in the sort dialog.
        Dim sNid As String = ""
        For Each oRow As DataGridViewRow In oSource.DataGridView1.Rows
            If CStr(oRow.Cells("Area_Name").Value) = "North" AndAlso CStr(oRow.Cells("IC_Name").Value).StartsWith("NSO") Then
                Tick(oRow.Cells(0), False)
                ' The row's data id is kept because sorting reorders the rows. The same row is
                ' found again by this id, not by its position.
                sNid = CStr(oRow.Cells("DATA_NID").Value)
            End If
        Next
        AnswerDialog(Sub(oDialog)
                         For Each oItem As ListViewItem In oDialog.Controls.OfType(Of ListView)().Single().Items
                             oItem.Checked = (oItem.Tag.ToString = "IC_Name")
                         Next
                         oDialog.AcceptButton.PerformClick()
                     End Sub)
        oSource.ucDI5ToolBar.Controls.OfType(Of ToolStrip)().Single().Items("Sort").PerformClick()
        Assert.Equal("IC_Name ASC", CType(oSource.DataGridView1.DataSource, DataView).Sort)
        For Each oRow As DataGridViewRow In oSource.DataGridView1.Rows
            If CStr(oRow.Cells("DATA_NID").Value) = sNid Then Assert.False(CBool(oRow.Cells(0).Value))
        Next
    End Sub

    <Fact>
    Public Sub AYearPickedForTheFileBeforeIsPickedAgainAfterAnotherFile()
        ' A copy of the sample database is made so that the case can switch files and find the
        ' steps of the second file empty.
        File.Copy(Path.Combine(msFolder, "Data", "DevInfo.mdb"), Path.Combine(msFolder, "Data", "DevInfo2.mdb"))
        StartWizard()
        WalkTo(5)
        ' Back at the first step the copy of the database is opened, and its steps are taken again.
        PickStep(WizardStep(Of frmTimeRange)(5).ucDI5NavigationBar, "frmSelectDatabase")
        Dim oStep As frmSelectDatabase = WizardStep(Of frmSelectDatabase)(0)
        oStep.DI5_SelectionList.diprop_SetSelectedItems = "DevInfo2.mdb"
        PickStep(oStep.uc_DI5_NavigationBar1, "frmIndicator")
        Assert.EndsWith("DevInfo2.mdb", AppGeneral.gsLastSelectedFile)
        PickStep(WizardStep(Of frmIndicator)(1).ucDI5NavigationBar, "frmArea")
        Dim oArea As frmArea = WizardStep(Of frmArea)(2)
        Highlight(oArea.lstAvl, "North")
        oArea.btnAvlSelHighlighted.PerformClick()
        Press(oArea.ucDI5NavigationBar, "btnNext")
        Dim oRegion As frmRegion = WizardStep(Of frmRegion)(3)
        Highlight(oRegion.lstAvl, "Utopia")
        oRegion.btnAvlSelHighlighted.PerformClick()
        Press(oRegion.ucDI5NavigationBar, "btnNext")
        Dim oTime As frmTimePeriod = WizardStep(Of frmTimePeriod)(4)
        Assert.Same(oTime, AppGeneral.goFrmMain.ActiveMdiChild)
        ' The time period step of the new file starts with nothing selected. Only the manual pick
        ' below brings 2007 back.
        Assert.Equal(0, oTime.lstSel.Items.Count)
        ' 2007, picked for the file before, picked for this one.
        Highlight(oTime.lstAvl, "2007")
        oTime.btnAvlSelHighlighted.PerformClick()
        ' The selected list must then hold 2007 exactly once, with no second copy from the
        ' previous file.
        Assert.Equal(New String() {"2007"}, oTime.lstSel.Items.Cast(Of ListViewItem).Select(Function(o) o.Text).ToArray)
    End Sub

End Class
