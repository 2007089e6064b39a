''' <summary>
''' The graph wizard and the gallery with its copy to PowerPoint on the sample
''' database, started as the program starts, with the data of a search on the data screen.
''' </summary>
Public Class GraphGalleryTests
    Implements IDisposable

    Private ReadOnly moStart As StartTests
    Private ReadOnly moTimer As New Timer With {.Interval = 100}
    Private msPPT As String
    Private ReadOnly moAnswered As New List(Of Form)

    Public Sub New()
        ' Dialogs are answered from the start on, so that one shown while the program starts fails
        ' the test instead of blocking it.
        AddHandler moTimer.Tick, AddressOf AnswerDialogs
        moTimer.Start()
        moStart = New StartTests
        Dim sBin As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "Bin", "Templates"))
        Directory.CreateDirectory(Path.Combine(gsAppPath, "Bin", "Templates"))
        File.Copy(Path.Combine(sBin, "GraphTmp.xls"), Path.Combine(gsAppPath, "Bin", "Templates", "GraphTmp.xls"))
        Assert.True(LoadSearchResults("mortality"))
        goFrmMain.ShowRequiredPage("frmData")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Stop()
        moStart.Dispose()
    End Sub

    ''' <summary>The wizard through its four steps as the data screen opens it; returns the saved file.</summary>
    Private Function MakeGraph(ByVal sTitle As String) As String
        Dim oWizard As New frmGraphWizard
        oWizard.IncludeDenominator = "False"
        oWizard.Show()
        Application.DoEvents()
        oWizard.NvBar.diprop_SelectedItem = "1"
        Assert.True(oWizard.lstRows.Items.Count > 0)
        oWizard.txtTitle.Text = sTitle
        oWizard.NvBar.diprop_SelectedItem = "2"
        oWizard.rbBar.Checked = True
        oWizard.NvBar.diprop_SelectedItem = "3"
        oWizard.NvBar.diprop_SelectedItem = "4"
        Assert.Equal(sTitle, oWizard.txtFileName.Text)
        CType(oWizard.NvBar.Controls.Find("btnFinish", True)(0), Button).PerformClick()
        Assert.True(oWizard.IsDisposed)
        Return Path.Combine(gsFldrGall, sTitle & " - Graph.xls")
    End Function

    ''' <summary>The gallery page with the graph's file chosen in its tree.</summary>
    Private Function OpenInGallery(ByVal sFile As String) As frmGallery
        goFrmMain.ShowRequiredPage("frmGallery")
        Dim oGallery As frmGallery = CType(IsFormLoaded("frmGallery"), frmGallery)
        oGallery.trvFolders.SelectedNode = oGallery.trvFolders.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Path.GetFileName(sFile))
        Assert.Contains(Path.GetFileName(sFile), oGallery.lblPanExlHeader.Text)
        Return oGallery
    End Function

    ''' <summary>As a user: a new slide show in the PowerPoint option dialog, named in the save dialog
    ''' that it opens, Yes (or OK) to a message.</summary>
    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms
            If Not oForm.Visible OrElse Not oForm.Modal Then Continue For
            If TypeOf oForm Is frmGalleryPPTOption Then
                ' Clicked once, after the tick, so that the timer answers the save dialog.
                If Not moAnswered.Contains(oForm) Then oForm.BeginInvoke(New Action(AddressOf CType(oForm, frmGalleryPPTOption).butNew.PerformClick))
                moAnswered.Add(oForm)
                Continue For
            ElseIf oForm.Text.StartsWith("Save") Then
                SaveAs(oForm, msPPT)
                Return
            End If
            For Each oControl As Control In oForm.Controls
                If TypeOf oControl Is Button AndAlso (oControl.Text = "Yes" OrElse oControl.Text = "OK") Then
                    CType(oControl, Button).PerformClick()
                    Return
                End If
            Next
        Next
    End Sub

    <Fact>
    Public Sub GraphWizard_SavesTheBarChartWorkbookToTheGallery()
        Dim sFile As String = MakeGraph("Mortality")
        Dim oExcel As Object = CreateObject("Excel.Application")
        oExcel.Workbooks.Open(sFile)
        Assert.Equal(4, oExcel.ActiveWorkbook.Sheets.Count)
        Assert.Equal(57, CInt(oExcel.ActiveChart.ChartType))
        Assert.StartsWith("Mortality" & vbCrLf, CStr(oExcel.ActiveChart.ChartTitle.Caption))
        Assert.True(oExcel.ActiveChart.SourceData.Rows.Count > 1)
        oExcel.Quit()
    End Sub

    <Fact>
    Public Sub Gallery_OpensSearchesAndDeletes()
        Dim sFile As String = MakeGraph("Mortality")
        Dim oGallery As frmGallery = OpenInGallery(sFile)
        Dim oBar As DI5_ToolBar.DI5_ToolBar = oGallery.DI5_ToolBar1
        oBar.diprop_SearchValue = "mortal"
        CType(oBar.Controls.Find("tsBar", True)(0), ToolStrip).Items.OfType(Of ToolStripButton).First(Function(b) CType(b.Tag, DI5_ToolBar.clsButton).ButtonType = DI5_ToolBar.clsButton.ButtonTypes.Search).PerformClick()
        Assert.Equal(New String() {"Mortality - Graph.xls"}, oGallery.trvFolders.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        oGallery.trvFolders.SelectedNode = oGallery.trvFolders.Nodes(0)
        oGallery.butDelPresentation.PerformClick()
        Assert.False(File.Exists(sFile))
        Assert.Equal(0, oGallery.trvFolders.Nodes.Count)
    End Sub

    <Fact>
    Public Sub Gallery_CopiesTheChartToANewSlideShow()
        Dim oGallery As frmGallery = OpenInGallery(MakeGraph("Mortality"))
        msPPT = Path.Combine(gsFldrGall, "Slides.ppt")
        oGallery.butCopytoPPT.PerformClick()
        Assert.True(File.Exists(msPPT))
        Dim oPPT As Object = oGallery.GetType().GetField("moPPT", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oGallery)
        Dim oSlides As Object = oPPT.PowerPointApp.ActivePresentation.Slides
        Assert.Equal(1, oSlides.Count)
        Assert.Equal("image", oSlides(1).Contents(0).Kind)
    End Sub

End Class
