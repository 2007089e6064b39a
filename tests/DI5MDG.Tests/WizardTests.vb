<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the MDG wizard as a user would, on a copy of the shipped folder (out/: settings, language,
''' sample database, formula file): AppGeneral.main's steps without its message loop, then each
''' step through its own controls and the step list of the navigation bar.
''' </summary>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly msFolder As String
    Private ReadOnly moLng As Xml.XmlDocument

    Public Sub New()
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the test binaries' folder until it reaches the folder holding DI.sln. The
        ' loop has no other exit, so the tests must run from somewhere below that folder.
        Do Until File.Exists(Path.Combine(sDir, "DI.sln"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' xUnit builds a new instance for each test, so each test gets its own randomly named
        ' copy. Dispose can then delete the whole tree without touching another run's files.
        msFolder = Path.Combine(Path.GetTempPath(), "mdg-tests", Path.GetRandomFileName())
        ' Each folder is copied whole, subfolders included, so the program finds its data,
        ' languages, images and helpers in the same layout as in out/.
        For Each sName As String In New String() {"Data", "Language", "Images", "Bin"}
            CopyFolder(Path.Combine(sDir, "out", sName), Path.Combine(msFolder, sName))
        Next
        File.Copy(Path.Combine(sDir, "out", "DI5UI.xml"), Path.Combine(msFolder, "DI5UI.xml"))
        ' Copied under the lower-case name the steps read. On a case-sensitive file system
        ' Pref.xml and pref.xml are two files, which is why the password test writes both.
        File.Copy(Path.Combine(sDir, "out", "Pref.xml"), Path.Combine(msFolder, "pref.xml"))
        moLng = New Xml.XmlDocument
        ' The English captions, looked up by key (FILE, OK, NO, FINISH, FROM), let the tests find
        ' buttons, menus and grid columns by the same text the program shows, because Start fixes
        ' the program to English too.
        moLng.Load(Path.Combine(msFolder, "Language", "DI_English [en].xml"))
    End Sub

    ''' <summary>
    ''' Keeps each file's path relative to sFrom. For example, with sFrom "out/Data", the file
    ''' "out/Data/sub/a.mdb" goes to sTo &amp; "/sub/a.mdb". File.Copy does not overwrite, which is
    ''' fine because the target folder is new.
    ''' </summary>
    Private Shared Sub CopyFolder(ByVal sFrom As String, ByVal sTo As String)
        Directory.CreateDirectory(sTo)
        For Each sFile As String In Directory.GetFiles(sFrom, "*", SearchOption.AllDirectories)
            Dim sTarget As String = sTo & sFile.Substring(sFrom.Length)
            ' GetFiles with AllDirectories also returns files in nested folders, so each file's
            ' own folder is created before it is copied.
            Directory.CreateDirectory(Path.GetDirectoryName(sTarget))
            File.Copy(sFile, sTarget)
        Next
    End Sub

    ''' <summary>
    ''' The Idle answers are detached first, so no pending answer acts while the window is being
    ''' disposed. Only then is the window disposed and the folder deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveAnswers()
        ' Dispose skips the window's closing question.
        If goFrmMain IsNot Nothing Then goFrmMain.Dispose()
        ' A failed delete is swallowed, so cleaning up never changes a test's result.
        Try
            Directory.Delete(msFolder, True)
        Catch
        End Try
    End Sub

#Region "The program's steps"

    ''' <summary>AppGeneral.main for a first copy, the window shown without Application.Run.</summary>
    Private Sub Start(Optional ByVal sReport As String = "")
        ' These are program-wide globals shared by every test in the process, so each Start resets
        ' them. Without this, a test would inherit the previous test's report, connection or step
        ' index. The assembly attribute disables parallel runs for the same reason.
        report = Nothing : goDE_DB = Nothing : goDBConnection = Nothing : sXMLFilePath = ""
        gsLastSelectedFile = "" : bIsSavedReport = False : gbDataChanged = False : giCurrentFormIndex = 0
        goUserSelection = New Galtario.Userinterface.Queries.UserSelections
        goStatusBar = New ProgressStatus
        ' Builds the command line the executable would get: "/a", the copied folder with a
        ' trailing "/", and "/x" with the file only when a saved report is given. gsDI5Path comes
        ' from the first element and gets "Language\" appended directly, so the folder has to end
        ' in a separator.
        sarrCmdlnArgs = GetCommandLineArgs("DI5MDG.exe /a " & msFolder & "/" & If(sReport = "", "", " /x " & sReport))
        goFrmMain = New frmMain()
        gsDI5Path = sarrCmdlnArgs(0).TrimEnd()
        ' Fixed to English so the program's captions match those looked up in moLng.
        gsAppLngCode = "en" : gsAppLng = "DI_English [en]"
        gsFldrLanguages = gsDI5Path + "Language\"
        LoadSystemFile()
        LoadPrefrences()
        ' LoadForms is non-public and static in AppGeneral, so it is called through reflection.
        ' The step forms that the tests read from goFormsArray are available after this call.
        GetType(frmMain).Assembly.GetType("DI5_MDG.AppGeneral").GetMethod("LoadForms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        ' Created here because the cancel test writes a file into this folder and then expects
        ' ClearObjects to empty it.
        IO.Directory.CreateDirectory(gsTempFldrPath)
        ' A message that no test answers (a step refusing to move on) is closed with its only
        ' button, so the test fails on its checks instead of waiting.
        Answer(Of Form)(Sub(f) f.Controls.OfType(Of Button)().Single().PerformClick(), _
                        Function(f) f.Controls.ContainsKey("lblMessage") AndAlso f.Controls.OfType(Of Button)().Count = 1, True)
        ' There is no Application.Run, so the helpers pump events with Application.DoEvents. A
        ' modal window runs its own message loop, which raises Application.Idle, so the handlers
        ' registered with Answer run while ShowDialog keeps the test waiting.
        goFrmMain.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The step at giCurrentFormIndex, which the program moves only when a step lets the user go
    ''' on. GoTo_ and ClickNav reach the navigation bar through this step.
    ''' </summary>
    Private ReadOnly Property StepShown() As Form
        Get
            Return goFormsArray(giCurrentFormIndex)
        End Get
    End Property

    ''' <summary>
    ''' Searches the control tree depth-first and returns the first navigation bar it finds, or
    ''' Nothing when the control holds none. Each step form carries its own bar, so the bar searched
    ''' is that of the form passed in.
    ''' </summary>
    Private Shared Function NavBar(ByVal oCtrl As Control) As DI5_NavigationBar.DI5_NavigationBar
        For Each oChild As Control In oCtrl.Controls
            If TypeOf oChild Is DI5_NavigationBar.DI5_NavigationBar Then Return CType(oChild, DI5_NavigationBar.DI5_NavigationBar)
            Dim oFound As DI5_NavigationBar.DI5_NavigationBar = NavBar(oChild)
            If oFound IsNot Nothing Then Return oFound
        Next
        Return Nothing
    End Function

    ''' <summary>Chooses a step in the navigation bar's step list.</summary>
    Private Sub GoTo_(ByVal sForm As String)
        ' Choosing an item in the step list is how navigation works. The program itself decides
        ' whether to move, so tests check giCurrentFormIndex afterwards. DoEvents lets the
        ' messages queued by the switch run.
        NavBar(StepShown).diprop_SelectedItem = sForm
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the navigation bar button with the caption of the language key.</summary>
    Private Sub ClickNav(ByVal sKey As String)
        ' Buttons are matched by caption. If no button matches, nothing is clicked, and if several
        ' match, each one is clicked.
        Dim sText As String = GetLngStringValue(moLng, sKey)
        For Each oButton As Button In NavBar(StepShown).Controls.OfType(Of Button)()
            If oButton.Text = sText Then oButton.PerformClick()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Application.Idle is static, so a handler left attached would go on answering windows in
    ''' later tests. The list keeps each handler so that RemoveAnswers can detach it.
    ''' </summary>
    Private mlAnswers As New List(Of EventHandler)

    ''' <summary>Answers the next (or with bEvery each) modal window of type T that oIs accepts.</summary>
    Private Sub Answer(Of T As Form)(ByVal oAction As Action(Of T), Optional ByVal oIs As Func(Of Form, Boolean) = Nothing, Optional ByVal bEvery As Boolean = False)
        ' Each call has its own bDone flag, captured by the handler. Once the flag is set the
        ' handler does nothing more, but it stays attached until RemoveAnswers.
        Dim bDone As Boolean = False
        Dim oHandler As EventHandler = Sub(s, e)
                                           If bDone Then Exit Sub
                                           For Each oForm As Form In Application.OpenForms
                                               If TypeOf oForm Is T AndAlso oForm.Visible AndAlso (oIs Is Nothing OrElse oIs(oForm)) Then
                                                   ' The flag is set before the action runs. The action
                                                   ' clicks buttons that may start another message loop
                                                   ' and raise Idle again, and the flag stops a
                                                   ' one-time answer from acting twice.
                                                   bDone = Not bEvery
                                                   oAction(CType(oForm, T))
                                                   ' At most one form is answered per idle pass. The
                                                   ' action often closes that form, which changes
                                                   ' Application.OpenForms while it is being
                                                   ' enumerated.
                                                   Exit For
                                               End If
                                           Next
                                       End Sub
        mlAnswers.Add(oHandler)
        ' The handler is attached before the test triggers the window. The modal window blocks the
        ' test until it closes, so the answer has to be waiting already.
        AddHandler Application.Idle, oHandler
    End Sub

    Private Sub RemoveAnswers()
        For Each oHandler As EventHandler In mlAnswers
            RemoveHandler Application.Idle, oHandler
        Next
    End Sub

    ''' <summary>Clicks the message box button with the caption of the language key.</summary>
    Private Sub AnswerMessage(ByVal sKey As String)
        Dim sText As String = GetLngStringValue(moLng, sKey)
        ' Answers one message window, known by its lblMessage control, with the button whose
        ' caption matches. Start's every-time answer only takes message windows with exactly one
        ' button, so a two-button question is left to this answer.
        Answer(Of Form)(Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = sText).PerformClick(), _
                        Function(f) f.Controls.ContainsKey("lblMessage"))
    End Sub

    ''' <summary>Clicks a tree node with the mouse (the lists load only for the user's choice).</summary>
    Private Shared Sub ClickNode(ByVal oNode As TreeNode)
        ' Clicks 5 pixels in from the node's left edge, at its vertical middle, in the TreeView's
        ' own coordinates. For example, a node with Bounds (40, 18, 60, 16) is clicked at (45,
        ' 26).
        Click(oNode.TreeView, New Drawing.Point(oNode.Bounds.X + 5, oNode.Bounds.Y + oNode.Bounds.Height \ 2))
    End Sub

    Private Sub OpenSampleDatabase()
        ' The steps' places in goFormsArray, as the casts in this class use them: 0 database, 1
        ' area, 2 indicator, 3 first year, 5 last year, 6 last-year range, 7 formula, 8 traffic
        ' lights, 9 source, 10 report, 11 save.
        Dim f As frmSelectDatabase = CType(goFormsArray(0), frmSelectDatabase)
        ' The folder as the browse button leaves it: listed and chosen in the folder list.
        f.cmbFilePath.SelectedIndex = f.cmbFilePath.Items.Add(msFolder & "\Data")
        f.DI5_SelectionList.diprop_SetSelectedItems = "DevInfo.mdb"
        ' Leaving the database step is what opens the database; the tests check goDE_DB and the
        ' step index afterwards.
        GoTo_("FrmDE_Area")
    End Sub

    ''' <summary>The five districts under Utopia.</summary>
    Private Sub PickAreas()
        Dim f As FrmDE_Area = CType(goFormsArray(1), FrmDE_Area)
        ' Clicks the root's first child, so its areas load into the available list. Select-all
        ' then moves every one of them across.
        ClickNode(f.trvArea.Nodes(0).Nodes(0))
        f.btnavltopselectall.PerformClick()
        GoTo_("frmIndicator")
    End Sub

    ''' <summary>The three IUS of the Education classification.</summary>
    Private Sub PickIndicators()
        Dim f As frmIndicator = CType(goFormsArray(2), frmIndicator)
        ' The indicator step's tree also goes by the name trvArea.
        ClickNode(f.trvArea.Nodes(0).Nodes(0))
        f.btnavltopselectall.PerformClick()
        GoTo_("frmFirstYear")
    End Sub

    Private Sub PickYear(ByVal lstAvl As ListView, ByVal sYear As String, ByVal btnAdd As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton, ByVal sNext As String)
        ' First throws if no available item has the year's text, so a year missing from the sample
        ' data fails the test at this line.
        lstAvl.Items.Cast(Of ListViewItem)().First(Function(o) o.Text = sYear).Selected = True
        btnAdd.PerformClick()
        GoTo_(sNext)
    End Sub

    ''' <summary>Baseline 1990 (range 1990-1990), latest 2007 with range 2005-2007.</summary>
    Private Sub PickYears()
        Dim fFirst As frmFirstYear = CType(goFormsArray(3), frmFirstYear)
        ' The first-year range step is passed with its default range, so the range stays 1990 to
        ' 1990, as BaselineYearAndRange checks.
        PickYear(fFirst.lstAvl, "1990", fFirst.btnAvlSelHighlighted, "frmFirstYearRange")
        GoTo_("frmLastYear")
        Dim fLast As frmLastYear = CType(goFormsArray(5), frmLastYear)
        PickYear(fLast.lstAvl, "2007", fLast.btnAvlSelHighlighted, "frmLastYearRange")
        ' The range grid's column is found by the English FROM caption. Setting the first row's
        ' start to 2005 gives the range 2005 to 2007 once the step is left.
        CType(goFormsArray(6), frmLastYearRange).UltraGrid1.Rows(0).Cells(GetLngStringValue(moLng, "FROM")).Value = "2005"
        GoTo_("frmUDFormula")
    End Sub

    ''' <summary>Every step up to the shown MDG workbook.</summary>
    Private Sub RunToReport()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        ' The traffic lights and sources are passed with their defaults, so the workbook reflects
        ' only the earlier choices.
        GoTo_("frmTrafficLights")
        GoTo_("frmSource")
        GoTo_("frmMDGReport")
    End Sub

    ''' <summary>The report step's Save Report button, the name given in the file name dialog.</summary>
    Private Function SaveSelections(ByVal sName As String) As String
        ' The file name dialog is modal, so its answer is registered before the Save Report click.
        Answer(Of frmGetFileName)(Sub(f)
                                      f.txtFileName.Text = sName
                                      f.btnOk.PerformClick()
                                  End Sub)
        CType(goFormsArray(10), frmMDGReport).btnSaveReport.PerformClick()
        ' The path the test expects is built from gsFldrReports, the MDG_ prefix and the given
        ' name; the callers check that the file exists.
        Return gsFldrReports & "\MDG_" & sName & ".xml"
    End Function

#End Region

    <Fact>
    Public Sub Start_ShowsTheMainWindowAtTheDatabaseStep()
        Start()

        Assert.True(goFrmMain.IsMdiContainer)
        Assert.Equal(GetLngStringValue(moLng, "FILE"), goFrmMain.mnuFile.Text)
        Assert.Same(goFrmMain, goStatusBar.Parent)
        ' Twelve step windows are MDI children, one for each index 0 to 11 used in goFormsArray.
        Assert.Equal(12, goFrmMain.MdiChildren.Length)
        Assert.True(goFormsArray(0).Visible)
        Assert.Equal("frmSelectDatabase", NavBar(goFormsArray(0)).diprop_SelectedItem)
    End Sub

    <Fact>
    Public Sub OfflineDatabase_OpensTheAccessFile()
        Start()
        OpenSampleDatabase()

        Assert.Equal(Galtario.Userinterface.Queries.DBServerType.ACCESS, goUserSelection.ServerType)
        ' The sample database's table prefix.
        Assert.Equal("UT_", goUserSelection.DataPrefix)
        Assert.NotNull(goDE_DB)
        ' Index 1 is the area step.
        Assert.Equal(1, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub OnlineDatabase_PasswordRefused_ShowsTheErrorAndStaysOnTheStep()
        ' The sample server connection, its password changed to one the server refuses. The
        ' online control reads Pref.xml, the step pref.xml.
        Dim sPref As String = File.ReadAllText(Path.Combine(msFolder, "pref.xml")).Replace("""db1.pwd"" value=""devinfo""", """db1.pwd"" value=""not-the-password""")
        File.WriteAllText(Path.Combine(msFolder, "pref.xml"), sPref)
        File.WriteAllText(Path.Combine(msFolder, "Pref.xml"), sPref)
        Start()
        Dim f As frmSelectDatabase = CType(goFormsArray(0), frmSelectDatabase)
        ' The second tab holds the online connection controls.
        f.tabDE.SelectedIndex = 1
        f.DI5_DBConnectOnline1.CmbOnlineText = "Sample (MariaDB)"
        Dim bShown As Boolean = False
        ' bShown lets the test prove the error appeared. The OK caption is looked up in English,
        ' like every caption the tests match.
        Answer(Of Form)(Sub(m)
                            bShown = True
                            m.Controls.OfType(Of Button)().First(Function(b) b.Text = GetLngStringValue(moLng, "OK")).PerformClick()
                        End Sub, Function(m) m.Controls.ContainsKey("lblMessage"))
        GoTo_("FrmDE_Area")

        Assert.True(bShown)
        Assert.Null(goDE_DB)
        ' The refused connection leaves the wizard on step 0, with no database set.
        Assert.Equal(0, giCurrentFormIndex)
        Assert.Equal("frmSelectDatabase", NavBar(f).diprop_SelectedItem)
    End Sub

    <Fact>
    Public Sub Areas_AreKeptInTheReport()
        Start()
        OpenSampleDatabase()
        PickAreas()

        ' Areas are kept as a comma-separated list, so five districts split into five parts.
        Assert.Equal(5, report.mdgreport.datahelper.userSelection.Areas.Split(","c).Length)
        Assert.Equal(2, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub Indicators_AreKeptAsIUS()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()

        Assert.Equal(3, report.mdgreport.datahelper.userSelection.Indicators.Split(","c).Length)
        ' ShowIUS shows that the selection holds indicator-unit-subgroup entries rather than bare
        ' indicators.
        Assert.True(report.mdgreport.datahelper.userSelection.ShowIUS)
        Assert.Equal(3, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub BaselineYearAndRange()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        Dim f As frmFirstYear = CType(goFormsArray(3), frmFirstYear)
        PickYear(f.lstAvl, "1990", f.btnAvlSelHighlighted, "frmFirstYearRange")
        GoTo_("frmLastYear")

        ' The range step was passed untouched, so the range starts and ends at the baseline year.
        Assert.Equal("1990", report.mdgreport.FirstYear)
        Assert.Equal("1990", report.mdgreport.FirstYearStartDate)
        Assert.Equal("1990", report.mdgreport.FirstYearEndDate)
    End Sub

    <Fact>
    Public Sub LatestYearAndRange()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()

        Assert.Equal("2007", report.mdgreport.LastYear)
        Assert.Equal("2005", report.mdgreport.LastYearStartDate)
        Assert.Equal("2007", report.mdgreport.LastYearEndDate)
        ' Index 7 is the formula step that PickYears ends on.
        Assert.Equal(7, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub Formula_IsSavedToTheFileTheReportReads()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        Dim f As frmUDFormula = CType(goFormsArray(7), frmUDFormula)
        ' Selecting the item and pumping events lets the form load that indicator's values before
        ' the target is typed. Without this, the typed value would belong to no indicator.
        f.lvwIndicatorsOrIUS.Items(0).Selected = True
        Application.DoEvents()
        f.txtTRGT2015.Text = "77"
        f.btnSave.PerformClick()

        Dim dsFormulas As New DataSet
        ' gsFormulaFilePath is joined directly onto gsDI5Path, the folder with its trailing
        ' separator.
        dsFormulas.ReadXml(gsDI5Path & gsFormulaFilePath)
        Assert.Contains(dsFormulas.Tables(0).Rows.Cast(Of DataRow)(), Function(r) r("Indicator_Gid").ToString = "IND_NER" AndAlso r("TRGT2015").ToString = "77")
    End Sub

    <Fact>
    Public Sub TrafficLightsAndRecommendedSources()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        GoTo_("frmTrafficLights")
        GoTo_("frmSource")

        Assert.Equal(5, report.mdgreport.TrafficLights.Count)
        ' Index 9 is the source step.
        Dim oGrid As DataGridView = CType(goFormsArray(9), frmSource).DataGridView1
        Assert.NotEmpty(oGrid.Rows)
        ' Recommended sources come ticked; the other source of a value does not.
        Assert.Contains(oGrid.Rows.Cast(Of DataGridViewRow)(), Function(r) CBool(r.Cells("checkboxvalue").Value))
        Assert.Contains(oGrid.Rows.Cast(Of DataGridViewRow)(), Function(r) Not CBool(r.Cells("checkboxvalue").Value))
    End Sub

    <Fact>
    Public Sub SortButton_SortsTheSourcesAsChosen()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        GoTo_("frmTrafficLights")
        GoTo_("frmSource")
        ' In the sort dialog: remove all, add Source, OK.
        Answer(Of frmDataSort)(Sub(f)
                                   f.btnSortRemoveAll.PerformClick()
                                   f.lstSortAvl.Items.Cast(Of ListViewItem)().Single(Function(o) o.Tag.ToString = "IC_Name").Selected = True
                                   f.btnSortSelect.PerformClick()
                                   f.btnOk.PerformClick()
                               End Sub)
        Dim oSource As frmSource = CType(goFormsArray(9), frmSource)
        ' Single throws unless the toolbar holds exactly one ToolStrip and exactly one item whose
        ' name starts with Sort.
        oSource.ucDI5ToolBar.Controls.OfType(Of ToolStrip)().Single().Items.Cast(Of ToolStripItem)().Single(Function(o) o.Name.StartsWith("Sort")).PerformClick()

        ' Only Source was left in the sort list, so the view sorts on IC_Name ascending.
        Assert.Equal("IC_Name ASC", CType(oSource.DataGridView1.DataSource, DataView).Sort)
    End Sub

    <Fact>
    Public Sub Report_ShowsTheMdgWorkbook()
        RunToReport()

        Assert.Equal(10, giCurrentFormIndex)
        ' mxlBook is used late-bound, with sheets counted from 1.
        Dim oSheet As Object = mxlBook.Worksheets(1)
        ' Area names run down column A. Rows 3 to 7 hold the five districts, Central first and
        ' West last.
        Assert.Equal("Central", CStr(oSheet.Range("A3").Value))
        Assert.Equal("West", CStr(oSheet.Range("A7").Value))
    End Sub

    <Fact>
    Public Sub SelectedSources_ListEachFootnoteOnce()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        ' Baseline 2000: Central's three values of that year carry the same footnote.
        Dim fFirst As frmFirstYear = CType(goFormsArray(3), frmFirstYear)
        PickYear(fFirst.lstAvl, "2000", fFirst.btnAvlSelHighlighted, "frmFirstYearRange")
        GoTo_("frmLastYear")
        Dim fLast As frmLastYear = CType(goFormsArray(5), frmLastYear)
        PickYear(fLast.lstAvl, "2007", fLast.btnAvlSelHighlighted, "frmLastYearRange")
        GoTo_("frmUDFormula")
        GoTo_("frmTrafficLights")
        GoTo_("frmSource")
        GoTo_("frmMDGReport")

        ' Scans A1 to B100 of the fifth sheet for footnotes. The same footnote on three values
        ' must show up once, numbered "1.".
        Dim oSheet As Object = mxlBook.Worksheets(5)
        Dim lFootnotes As New List(Of String)
        For i As Integer = 1 To 100
            For Each sColumn As String In New String() {"A", "B"}
                Dim sText As String = CStr(oSheet.Range(sColumn & i).Value)
                If sText IsNot Nothing AndAlso sText.EndsWith("Urban areas only") Then lFootnotes.Add(sText)
            Next
        Next
        Assert.Equal(New String() {"1.Urban areas only"}, lFootnotes.ToArray())
    End Sub

    <Fact>
    Public Sub SavedSelections_ReopenAtTheReportStep()
        RunToReport()
        Dim sFile As String = SaveSelections("Tested")
        Assert.True(File.Exists(sFile))
        ' Disposing skips the closing question, so the next Start can build a new main window over
        ' the same globals.
        goFrmMain.Dispose()

        ' With a saved report, Start passes "/x" and the file.
        Start(sFile)

        Assert.True(bIsSavedReport)
        Assert.Equal(5, report.mdgreport.datahelper.userSelection.Areas.Split(","c).Length)
        ' A reopened saved report goes straight to the report step, index 10.
        Assert.True(goFormsArray(10).Visible)
    End Sub

    <Fact>
    Public Sub Finish_SavesTheWorkbookToTheGallery_RebuiltAfterAnEarlierStepChanged()
        RunToReport()
        ' B3 holds the first district's first value while numbers are shown.
        Assert.False(String.IsNullOrEmpty(CStr(mxlBook.Worksheets(1).Range("B3").Value)))
        ' Back to the traffic lights after the report: the matrix no longer shows the numbers.
        GoTo_("frmTrafficLights")
        CType(goFormsArray(8), frmTrafficLights).chkDisplayNumbers.Checked = False
        GoTo_("frmMDGReport")
        Assert.Equal("frmMDGReport", NavBar(goFormsArray(10)).diprop_SelectedItem)
        ' The report was rebuilt after the traffic-light change, so B3 is now empty.
        Assert.True(String.IsNullOrEmpty(CStr(mxlBook.Worksheets(1).Range("B3").Value)))
        GoTo_("frmSaveReport")
        Assert.Equal(11, giCurrentFormIndex)
        Dim f As frmSaveReport = CType(goFormsArray(11), frmSaveReport)
        Dim sGallery As String = Path.Combine(msFolder, "Gallery")
        Directory.CreateDirectory(sGallery)
        f.txtGalleryLocation.Text = sGallery
        f.txtFileName.Text = "Utopia"
        ' Finish ends the program; its exit question is answered No.
        AnswerMessage("NO")
        ClickNav("FINISH")

        ' The gallery file name is the typed name followed by " - MDG Report.xls".
        Assert.True(File.Exists(Path.Combine(sGallery, "Utopia - MDG Report.xls")))
    End Sub

    <Fact>
    Public Sub Import_FillsTheAreaStepFromSavedSelections()
        RunToReport()
        Dim sFile As String = SaveSelections("Imported")
        goFrmMain.Dispose()
        Start()
        OpenSampleDatabase()

        ' The area step's Import button; in its dialog the saved selections, then OK.
        Answer(Of frmImport)(Sub(f)
                                 ' The saved file is chosen by its bare name in the import list.
                                 f.DI5_SelectionList1.diprop_SetSelectedItems = Path.GetFileName(sFile)
                                 f.cmdOK.PerformClick()
                             End Sub)
        ' The toolbar item is found by its name key, Import.
        CType(goFormsArray(1), FrmDE_Area).ucDI5ToolBar.Controls.OfType(Of ToolStrip)().Single().Items("Import").PerformClick()

        ' The same five areas that were saved come back as selected areas.
        Assert.Equal(5, CType(goFormsArray(1), FrmDE_Area).lstSel.Items.Count)
    End Sub

    <Fact>
    Public Sub Cancel_AsksFirst_AndCleanupEmptiesTheTempFolder()
        Start()
        ' Registered before Cancel. Answering No to the question keeps the window open, as the
        ' next check shows.
        AnswerMessage("NO")
        ClickNav("CANCEL")
        Assert.False(goFrmMain.IsDisposed)

        ' An empty file left in the temp folder; ClearObjects(False) must report success and
        ' delete it.
        File.WriteAllText(Path.Combine(gsTempFldrPath, "left.xls"), "")
        Assert.True(ClearObjects(False))
        Assert.Empty(Directory.GetFiles(gsTempFldrPath))
    End Sub

    <Fact>
    Public Sub FirstYear_DraggedAgain_IsSelectedAgain()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        Dim f As frmFirstYear = CType(goFormsArray(3), frmFirstYear)
        ' 2000, then 2005, then 2000 again dragged from the available list onto the selected one.
        For Each sYear As String In New String() {"2000", "2005", "2000"}
            Dim o As ListViewItem = f.lstAvl.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = sYear)
            o.EnsureVisible()
            ' Screen coordinates are used because xdotool moves the real pointer.
            Dim p1 As Drawing.Point = f.lstAvl.PointToScreen(New Drawing.Point(o.Bounds.X + 5, o.Bounds.Y + o.Bounds.Height \ 2))
            Dim p2 As Drawing.Point = f.lstSel.PointToScreen(New Drawing.Point(50, 50))
            ' The mouse moves in steps while the program handles its events, as a hand would.
            Dim oMouse As Diagnostics.Process = Diagnostics.Process.Start("xdotool", "mousemove " & p1.X & " " & p1.Y & " mousedown 1 sleep 0.3 mousemove " & (p1.X + 40) & " " & p1.Y & " sleep 0.3 mousemove " & p2.X & " " & p2.Y & " sleep 0.3 mouseup 1")
            ' xdotool runs as a separate process. Pumping events while it runs lets the drag and
            ' drop handlers see the mouse; without this the messages would wait until it exits.
            Do Until oMouse.HasExited
                Application.DoEvents()
            Loop
            Application.DoEvents()
        Next

        ' Dragging 2000 again replaces 2005, so one year is left, and the report's baseline
        ' follows the list.
        Assert.Equal("2000", f.lstSel.Items.Cast(Of ListViewItem)().Single().Text)
        Assert.Equal("2000", report.mdgreport.FirstYear)
    End Sub

    <Fact>
    Public Sub LastYear_RemovedByDoubleClick_IsNoLongerInTheReport()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        GoTo_("frmLastYear")
        Dim fLast As frmLastYear = CType(goFormsArray(5), frmLastYear)
        ' Two clicks on the only selected year, which is a double-click.
        ClickItem(fLast.lstSel.Items(0), 2)
        Assert.Empty(fLast.lstSel.Items)
        ' With no latest year the step list keeps the user on this step.
        GoTo_("frmLastYearRange")

        Assert.Equal("", report.mdgreport.LastYear)
        ' The wizard stays on index 5, the last-year step.
        Assert.Equal(5, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub ApplyToAll_KeepsTheOtherIndicatorsFormulas()
        Start()
        OpenSampleDatabase()
        PickAreas()
        ' The IUS of Education and of Health: two indicators in the formula step.
        Dim fInd As frmIndicator = CType(goFormsArray(2), frmIndicator)
        ' The root's first two children, Education and then Health. Each is selected whole, giving
        ' two indicators.
        ClickNode(fInd.trvArea.Nodes(0).Nodes(0))
        fInd.btnavltopselectall.PerformClick()
        ClickNode(fInd.trvArea.Nodes(0).Nodes(1))
        fInd.btnavltopselectall.PerformClick()
        GoTo_("frmFirstYear")
        PickYears()
        Dim f As frmUDFormula = CType(goFormsArray(7), frmUDFormula)
        Assert.Equal(2, f.lvwIndicatorsOrIUS.Items.Count)
        ' The item's Tag holds the indicator's Gid.
        f.lvwIndicatorsOrIUS.Items.Cast(Of ListViewItem)().Single(Function(o) o.Tag.ToString = "IND_NER").Selected = True
        Application.DoEvents()
        f.txtTRGT2015.Text = "77"
        ' Apply to all is ticked while only IND_NER is selected. The checks below show that it
        ' spreads the target over IND_NER's rows only.
        f.chkApplyToAll.Checked = True
        f.btnSave.PerformClick()

        Dim dsFormulas As New DataSet
        dsFormulas.ReadXml(gsDI5Path & gsFormulaFilePath)
        Dim lRows As List(Of DataRow) = dsFormulas.Tables(0).Rows.Cast(Of DataRow)().ToList()
        Assert.True(lRows.Where(Function(r) r("Indicator_Gid").ToString = "IND_NER").All(Function(r) r("TRGT2015").ToString = "77"))
        Assert.DoesNotContain(lRows, Function(r) r("Indicator_Gid").ToString <> "IND_NER" AndAlso r("TRGT2015").ToString = "77")
    End Sub

    <Fact>
    Public Sub AreaStep_ReopensFromTheStepListAfterAreasAreChosen()
        Start()
        OpenSampleDatabase()
        PickAreas()
        Assert.Equal(2, giCurrentFormIndex)

        GoTo_("FrmDE_Area")

        Assert.Equal(1, giCurrentFormIndex)
    End Sub

    <Fact>
    Public Sub RecommendedSourceUnticked_StaysUntickedOnReturn()
        Start()
        OpenSampleDatabase()
        PickAreas()
        PickIndicators()
        PickYears()
        GoTo_("frmTrafficLights")
        GoTo_("frmSource")
        ' A recommended source, ticked at first, unticked with a click on its box.
        Dim oGrid As DataGridView = CType(goFormsArray(9), frmSource).DataGridView1
        Dim oRow As DataGridViewRow = oGrid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CBool(r.Cells("checkboxvalue").Value))
        ' Column 0 is the tick box column, and its rectangle is in grid coordinates, as Click
        ' takes them.
        Dim rCell As Drawing.Rectangle = oGrid.GetCellDisplayRectangle(0, oRow.Index, False)
        Click(oGrid, New Drawing.Point(rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2))
        ' Another cell clicked, so the grid keeps the box's new value.
        Dim rOther As Drawing.Rectangle = oGrid.GetCellDisplayRectangle(oGrid.Columns("IC_Name").Index, oRow.Index, False)
        Click(oGrid, New Drawing.Point(rOther.X + 5, rOther.Y + rOther.Height \ 2))
        Assert.False(CBool(oRow.Cells("checkboxvalue").Value))

        GoTo_("frmTrafficLights")
        GoTo_("frmSource")

        ' Going to traffic lights and back ends on index 9 again.
        Assert.Equal(9, giCurrentFormIndex)
        ' The same row object is checked after the return, so the untick survives leaving and
        ' re-entering the step.
        Assert.False(CBool(oRow.Cells("checkboxvalue").Value))
    End Sub

    <Fact>
    Public Sub AutoSelect_KeepsTheAreasAlreadySelected()
        Start()
        OpenSampleDatabase()
        Dim f As FrmDE_Area = CType(goFormsArray(1), FrmDE_Area)
        ClickNode(f.trvArea.Nodes(0).Nodes(0))
        ' Double-clicking Central moves that one area to the selected list.
        ClickItem(f.lstAvl.Items.Cast(Of ListViewItem)().First(Function(o) o.Text = "Central"), 2)
        Assert.Equal(1, f.lstSel.Items.Count)

        ' The node is clicked again so that auto-select works on the same district list.
        ClickNode(f.trvArea.Nodes(0).Nodes(0))
        f.btntrautoselect.PerformClick()
        Application.DoEvents()

        Assert.Contains(f.lstSel.Items.Cast(Of ListViewItem)(), Function(o) o.Text = "Central")
        ' The report's area list must match the selected list item for item in count, so
        ' auto-select neither drops nor duplicates Central.
        Assert.Equal(f.lstSel.Items.Count, report.mdgreport.datahelper.userSelection.Areas.Split(","c).Length)
    End Sub

End Class
