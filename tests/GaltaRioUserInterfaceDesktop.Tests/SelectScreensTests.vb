''' <summary>
''' The selection screens (indicator, area, time), auto-select, frmMain's list menus and the import
''' of a saved selection, on a copy of the shipped folder (out/) with the sample database.
''' </summary>
Public Class SelectScreensTests
    Implements IDisposable

    ''' <summary>
    ''' Created first: field initialisers run in declaration order, so the next field sees gsAppPath
    ''' as it stands after StartTests is built.
    ''' </summary>
    Private ReadOnly moStart As New StartTests
    Private ReadOnly msFolder As String = gsAppPath

    Public Sub New()
        ' The data-field templates come from the shipped out folder into the test folder's Bin.
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "Bin", "Templates"), Path.Combine(msFolder, "Bin", "Templates"))
        ' Each test starts with IUS off and all three selections empty, so the IDs asserted come
        ' only from that test's clicks.
        goUserSelection.ShowIUS = False
        goUserSelection.Indicators = "" : goUserSelection.Areas = "" : goUserSelection.Time = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moStart.Dispose()
    End Sub

    ''' <summary>A form's own (private) field.</summary>
    Private Shared Function Field(ByVal oForm As Object, ByVal sName As String) As Object
        ' GetField returns Nothing for a wrong name, so a misspelt field ends in a
        ' NullReferenceException.
        Return oForm.GetType().GetField(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)
    End Function

    ''' <summary>A mouse click on a tree node.</summary>
    Private Shared Sub ClickNode(ByVal oNode As TreeNode)
        ' Clicks 5 pixels into the node's label, halfway down. A node with Bounds (40, 16, 80, 16)
        ' is clicked at (45, 24).
        Click(oNode.TreeView, New Drawing.Point(oNode.Bounds.X + 5, oNode.Bounds.Y + oNode.Bounds.Height \ 2))
    End Sub

    ''' <summary>Runs oAction on the next dialog of type T as soon as it shows.</summary>
    Private Shared Sub AnswerDialog(Of T As Form)(ByVal oAction As Action(Of T))
        ' Polls every 100 ms and stops at the first visible form of type T. It must be set up
        ' before the call that shows the dialog, since that call blocks until the dialog closes.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If TypeOf oForm Is T AndAlso oForm.Visible Then
                                            oTimer.Stop()
                                            ' The action runs inside the tick, after the timer has
                                            ' stopped, so a dialog it opens is not taken by this
                                            ' timer.
                                            oAction(CType(oForm, T))
                                            Return
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>Opens frmMain's context menu on a list and clicks its first item with the mouse.</summary>
    Friend Shared Sub ClickFirstMenuItem(ByVal oMenu As ContextMenu, ByVal oList As Control)
        Dim oPoint As Drawing.Point = oList.PointToScreen(New Drawing.Point(5, 5))
        ' The click comes from a separate process, a second later, so it lands once the menu is
        ' open. For a list at screen (100, 200), the menu point is (105, 205) and the mouse goes
        ' to (130, 217), onto the first item.
        Diagnostics.Process.Start("sh", "-c ""sleep 1; xdotool mousemove " & (oPoint.X + 25) & " " & (oPoint.Y + 12) & " sleep 0.3 click 1""")
        oMenu.Show(oList, New Drawing.Point(5, 5))
    End Sub

    <Fact>
    Public Sub Indicators_TreeAddRemoveIUSAutoSelectSearchPagingAndDiagram()
        goFrmMain.ShowRequiredPage("frmIndicator")
        Dim oForm As frmIndicator = CType(IsFormLoaded("frmIndicator"), frmIndicator)
        ' The first tree of the form's private tree array.
        Dim oSector As TreeView = CType(Field(oForm, "m_TvwArray"), TreeView())(0)
        Assert.True(oForm.lblGoal.Visible AndAlso oForm.lblCF.Visible)
        ClickNode(oSector.Nodes(0).Nodes(0))       ' Education
        Assert.Equal("Net enrolment ratio in primary education", oForm.lstAvl.Items(0).Text)
        oForm.lstAvl.Items(0).Selected = True
        oForm.btnAvlSelHighlighted.PerformClick()
        ClickNode(oSector.Nodes(0))                ' the whole tree
        oForm.btnAvlSelAll.PerformClick()
        ' The highlighted indicator 2 stays first; Select All appends 1 and 3 without repeating 2.
        Assert.Equal("2,1,3", goUserSelection.Indicators)
        oForm.lstSel.Items(0).Selected = True
        oForm.btnSelRemoveHighlighted.PerformClick()
        ' Removing the first selected row takes off 2, leaving the later ones in order.
        Assert.Equal("1,3", goUserSelection.Indicators)

        oForm.btnIUS.PerformClick()
        ' Switching to IUS clears the indicator selection.
        Assert.Equal("", goUserSelection.Indicators)
        ClickNode(oSector.Nodes(0).Nodes(0))
        Assert.Equal(3, oForm.lstAvl.Items.Count)
        ' In IUS mode, the third column shows the subgroup.
        Assert.Equal("Female", oForm.lstAvl.Items(0).SubItems(2).Text)
        oForm.btnavlautoselect.PerformClick()
        Assert.Equal("3,4,2", goUserSelection.Indicators)
        oForm.btnselremoveall.PerformClick()
        oForm.btnTrAutoselect.PerformClick()
        Assert.Equal(5, oForm.lstSel.Items.Count)

        oForm.DI5_ToolBar1.diprop_SearchValue = "mortality"
        ClickToolBar(oForm.DI5_ToolBar1, "Search")
        Assert.Equal("5", oForm.lstAvl.Items(0).Tag.ToString)

        ' With 2 per page, the 3 pages and the 1 item on the last page asserted below mean 5
        ' entries: 2 + 2 + 1.
        goUserSelection.PageSize = 2
        ClickNode(oSector.Nodes(0).Nodes(1))
        ClickNode(oSector.Nodes(0))
        Assert.True(oForm.pnlPaging.Visible)
        Assert.Equal(3, oForm.cmbPages.Items.Count)
        ' The last-page image jumps straight to page 3.
        Click(oForm.imgLast, New Drawing.Point(10, 10))
        Assert.Equal(1, oForm.lstAvl.Items.Count)
        Assert.StartsWith("Page 3", oForm.lblPagecount.Text)

        ' The framework diagram: a click on a node lists its indicators.
        Click(oForm.lblCF, New Drawing.Point(5, 5))
        ' The diagram is read from the form's private field.
        Dim oFlow As Lassalle.Flow.AddFlow = CType(Field(oForm, "moAddFlow"), Lassalle.Flow.AddFlow)
        Assert.Equal(2, oFlow.Nodes.Count)
        ' (60, 130) falls on the Income node.
        Click(oFlow, New Drawing.Point(60, 130))                            ' Income
        Assert.Equal("1", oForm.lstAvl.Items(0).Tag.ToString)
    End Sub

    <Fact>
    Public Sub Areas_TreeLevelsAddRemoveAutoSelectSearchAndMapPick()
        goFrmMain.ShowRequiredPage("frmArea")
        Dim oForm As frmArea = CType(IsFormLoaded("frmArea"), frmArea)
        ' The first child of the root.
        Dim oUtopia As TreeNode = oForm.trvArea.Nodes(0).Nodes(0)
        ClickNode(oUtopia)
        Assert.Equal(5, oForm.lstAvl.Items.Count)
        oForm.lstAvl.Items(0).Selected = True
        oForm.btnAvlTopSelectHighLighted.PerformClick()
        ' Highlighting the first available area selects ID 6.
        Assert.Equal("6", goUserSelection.Areas)
        oForm.btnavltopselectall.PerformClick()
        Assert.Equal(5, oForm.lstSel.Items.Count)
        oForm.btnClearAll.PerformClick()
        Assert.Equal("", goUserSelection.Areas)

        ' Levels: level 1 from the root is the country alone.
        ClickNode(oForm.trvArea.Nodes(0))
        ' The level combo holds numbers and is searched by value.
        oForm.CmbLevel.SelectedIndex = oForm.CmbLevel.Items.IndexOf(1)
        oForm.cmdSelectAll.PerformClick()
        Assert.Equal("1", goUserSelection.Areas)
        goUserSelection.Indicators = "3"
        ' Index 0 is "-", every level, so auto-select for indicator 3 gives 6 areas.
        oForm.CmbLevel.SelectedIndex = 0                                    ' "-": every level
        oForm.btntrautoselect.PerformClick()
        Assert.Equal(6, oForm.lstSel.Items.Count)

        oForm.DI5_ToolBar1.diprop_SearchValue = "th"
        ClickToolBar(oForm.DI5_ToolBar1, "Search")
        ' A search for "th" matches two areas.
        Assert.Equal(2, oForm.lstAvl.Items.Count)                          ' North, South

        ' The map of a province: a click in its middle picks it.
        oForm.btnClearAll.PerformClick()
        ClickNode(oUtopia.Nodes(0))
        Click(oForm.lblMap, New Drawing.Point(5, 5))
        ClickToolBar(oForm.DI5_ToolBar2, "Select")
        ' The whole map is shown, so its middle (12, 42) lies in Central.
        Click(oForm.picMap, New Drawing.Point(oForm.picMap.Width \ 2, oForm.picMap.Height \ 2))
        Assert.Equal("Central", oForm.lstSel.Items(0).Text)
        Assert.Equal("6", goUserSelection.Areas)

        ' Select All in map view marks the areas on the map too.
        ClickNode(oUtopia)
        oForm.cmdSelectAll.PerformClick()
        Assert.Equal(6, oForm.lstSel.Items.Count)
        Dim oMap As Galtario.Userinterface.Mapping.Map = CType(Field(oForm, "moMap"), Galtario.Userinterface.Mapping.Map)
        ' The first map layer's selected areas include the country's code.
        Assert.Contains("UTO", oMap.Layers.Item(0).SelectedArea.Cast(Of String))

        ' A click on a selected area takes off that area alone, not the rows highlighted in the list.
        ClickNode(oUtopia.Nodes(0))
        oForm.lstSel.Items.Cast(Of ListViewItem).First(Function(oItem) oItem.Text = "North").Selected = True
        Click(oForm.picMap, New Drawing.Point(oForm.picMap.Width \ 2, oForm.picMap.Height \ 2))
        ' Sorted so the order of the list doesn't matter. Only Central, under the click, is gone:
        ' 6 − 1 = 5, and the highlighted North stays.
        Assert.Equal("East,North,South,Utopia,West", String.Join(",", oForm.lstSel.Items.Cast(Of ListViewItem).Select(Function(oItem) oItem.Text).OrderBy(Function(s) s)))
    End Sub

    <Fact>
    Public Sub Time_AddRemoveAutoSelectAndTheListMenus()
        goFrmMain.ShowRequiredPage("frmTime")
        Dim oForm As frmTime = CType(IsFormLoaded("frmTime"), frmTime)
        oForm.lstAvl.Items(1).Selected = True
        oForm.btnselecthighlighted.PerformClick()
        ' The second available period has ID 2.
        Assert.Equal("2", goUserSelection.Time)
        oForm.btnselectall.PerformClick()
        oForm.lstSel.Items(0).Selected = True
        oForm.lstSel.Items(1).Selected = True
        oForm.btnrmvhighlighted.PerformClick()
        ' Select All gives the 4 periods; removing 2 highlighted leaves 2.
        Assert.Equal(2, oForm.lstSel.Items.Count)
        oForm.btnRemoveAll.PerformClick()

        ' Auto-select asks which selections limit it; "don't ask again" is kept in Pref.xml.
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(msFolder, "Pref.xml"))
        oPref.SetIniValue("general", "use_autoselect", "True")
        ' Without OutputFilename set, the save would not go back to Pref.xml.
        oPref.OutputFilename = Path.Combine(msFolder, "Pref.xml")
        oPref.Save()
        ' Reread so gbUseAutoselect is True when the button is clicked and the dialog shows.
        LoadUserPrefrences(False)
        goUserSelection.Indicators = "3" : goUserSelection.Areas = "6"
        AnswerDialog(Of frmAutoselect)(Sub(oDialog)
                                           ' "Don't ask again" turns gbUseAutoselect off. The
                                           ' reread after the click shows this was saved to
                                           ' Pref.xml, not just set in memory.
                                           oDialog.chkAsk.Checked = True
                                           oDialog.btnOK.PerformClick()
                                       End Sub)
        oForm.btnAutoselect.PerformClick()
        Assert.Equal("1,2,3,4", goUserSelection.Time)
        Assert.False(gbUseAutoselect)
        LoadUserPrefrences(False)
        Assert.False(gbUseAutoselect)

        ' frmMain's list menus: Clear All on the selected list, Select All on the available one.
        ClickFirstMenuItem(goFrmMain.mnu_CtxSel, oForm.lstSel)
        Assert.Equal("", goUserSelection.Time)
        ClickFirstMenuItem(goFrmMain.mnu_CtxAvl, oForm.lstAvl)
        Assert.Equal(4, oForm.lstSel.Items.Count)
    End Sub

    <Fact>
    Public Sub Import_ASavedSelectionFillsTheScreensAndTheDataView()
        ' All three screens are loaded so the import has lists to fill on each.
        goFrmMain.ShowRequiredPage("frmIndicator")
        goFrmMain.ShowRequiredPage("frmArea")
        goFrmMain.ShowRequiredPage("frmTime")
        Dim oIndicators As frmIndicator = CType(IsFormLoaded("frmIndicator"), frmIndicator)
        Dim oAreas As frmArea = CType(IsFormLoaded("frmArea"), frmArea)
        Dim oTime As frmTime = CType(IsFormLoaded("frmTime"), frmTime)
        goUserSelection.Indicators = "1" : goUserSelection.Areas = "2,3" : goUserSelection.Time = "4"
        ' Export_XML asks for a file name. The answer "Mine" makes the saved file appear as
        ' Mine.xml in the import list.
        AnswerDialog(Of frmGetFileName)(Sub(oDialog)
                                            oDialog.txtFileName.Text = "Mine"
                                            oDialog.btnOk.PerformClick()
                                        End Sub)
        ExportData.Export_XML(True, True, True)
        ' Cleared, so the checks after the import prove the selection came back from the file.
        goUserSelection.Indicators = "" : goUserSelection.Areas = "" : goUserSelection.Time = ""

        AnswerDialog(Of frmImport)(Sub(oDialog)
                                       ' A double click on the file.
                                       Dim oFiles As ListBox = CType(oDialog.DI5_SelectionList1.Controls.Find("lstAvailable", True)(0), ListBox)
                                       ' FindStringExact returns -1 when the file is absent, and
                                       ' GetItemRectangle then throws.
                                       Dim oFile As Drawing.Rectangle = oFiles.GetItemRectangle(oFiles.FindStringExact("Mine.xml"))
                                       Click(oFiles, New Drawing.Point(oFile.X + 5, oFile.Y + oFile.Height \ 2), iTimes:=2)
                                       oDialog.cmdOK.PerformClick()
                                   End Sub)
        ClickToolBar(oTime.DI5_ToolBar1, "Import")
        Assert.Equal("1", goUserSelection.Indicators)
        Assert.Equal("North", oAreas.lstSel.Items(0).Text)
        ' The area IDs are sorted because the imported order may differ.
        Assert.Equal("2,3", String.Join(",", goUserSelection.Areas.Split(","c).OrderBy(Function(s) s)))
        Assert.Equal("2007", oTime.lstSel.Items(0).Text)
        Assert.Equal("Population below $1 a day", oIndicators.lstSel.Items(0).Text)

        goFrmMain.ShowRequiredPage("frmData")
        Dim oData As frmData = CType(IsFormLoaded("frmData"), frmData)
        Assert.Equal(3, oData.dgdata.Rows.Count)                          ' NSO for both, UNICEF for South
    End Sub
End Class
