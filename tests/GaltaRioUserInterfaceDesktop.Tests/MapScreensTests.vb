''' <summary>
''' The map screens (frmMap and its dialogs) on the sample data, opened as the data view opens
''' them after a search from the home page.
''' </summary>
Public Class MapScreensTests
    Implements IDisposable

    Private ReadOnly moStart As New StartTests
    Private ReadOnly msFolder As String = gsAppPath
    Private moMap As frmMap

    Public Sub New()
        For Each sItem As String In New String() {"Stock", "Bin", "Gallery"}
            StartTests.CopyItem(Path.Combine(StartTests.msOut, sItem), Path.Combine(msFolder, sItem))
        Next
        CType(IsFormLoaded("frmHome"), frmHome).FreeTextSearch("mortality")
        moMap = New frmMap
        moMap.Show()
        Application.DoEvents()
        If Not CBool(Field("mb_FormLoad")) Then GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(moMap, New Object() {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If moMap IsNot Nothing AndAlso Not moMap.IsDisposed Then moMap.Dispose()
        moStart.Dispose()
    End Sub

    Private Function Field(ByVal sName As String) As Object
        Return GetType(frmMap).GetField(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(moMap)
    End Function

    Private ReadOnly Property Map() As Galtario.Userinterface.Mapping.Map
        Get
            Return CType(Field("mo_Map"), Galtario.Userinterface.Mapping.Map)
        End Get
    End Property

    Private Sub Invoke(ByVal sMethod As String, ByVal ParamArray aArgs() As Object)
        GetType(frmMap).GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(moMap, aArgs)
    End Sub

    ''' <summary>Presses, drags and releases the mouse on the map as a user does.</summary>
    Private Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, Optional ByVal eButton As MouseButtons = MouseButtons.Left)
        Invoke("picMap_MouseDown", moMap.picMap, New MouseEventArgs(eButton, 1, x1, y1, 0))
        Invoke("picMap_MouseMove", moMap.picMap, New MouseEventArgs(eButton, 0, x2, y2, 0))
        Invoke("picMap_MouseUp", moMap.picMap, New MouseEventArgs(eButton, 1, x2, y2, 0))
    End Sub

    ''' <summary>The pixel at the middle of an area of the sample map.</summary>
    Private Function AreaPixel(ByVal sAreaId As String) As System.Drawing.Point
        Dim oExtent As System.Drawing.RectangleF = CType(Map.Layers("UTO_Provinces").Records(sAreaId), Galtario.Userinterface.Mapping.Shape).Extent
        Dim m() As Single = Map.TransMatrix
        Dim aPoints() As System.Drawing.PointF = {New System.Drawing.PointF(oExtent.X + oExtent.Width / 2, oExtent.Y + oExtent.Height / 2)}
        Call New System.Drawing.Drawing2D.Matrix(m(0), m(1), m(2), m(3), m(4), m(5)).TransformPoints(aPoints)
        Return System.Drawing.Point.Round(aPoints(0))
    End Function

    ''' <summary>Acts once on the program's next shown form of the type named (its dialogs are modal).</summary>
    Private Shared Sub WhenShown(ByVal sType As String, ByVal aAction As Action(Of Form))
        Dim h As EventHandler = Nothing
        h = Sub(s, e)
                For Each f As Form In Application.OpenForms
                    If f.GetType.Name = sType AndAlso f.Visible Then
                        RemoveHandler Application.Idle, h
                        aAction(f)
                        Exit Sub
                    End If
                Next
            End Sub
        AddHandler Application.Idle, h
    End Sub

    Private Shared Function Ctl(ByVal oParent As Control, ByVal sName As String) As Control
        Return oParent.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>The colour of a pixel of the map's image as it is saved.</summary>
    Private Function MapPixel(ByVal p As System.Drawing.Point) As Integer
        Map.GetMapImage(msFolder, "Pixel", "png", True)
        Using oImage As New System.Drawing.Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(msFolder, "Pixel.png"))))
            Return oImage.GetPixel(p.X, p.Y).ToArgb
        End Using
    End Function

    ''' <summary>Clicks a button of the map's tool bar.</summary>
    Private Sub ClickTool(ByVal eButton As DI5_ToolBar.clsButton.ButtonTypes)
        CType(moMap.DI5_ToolBar1.Controls(0), ToolStrip).Items(eButton.ToString).PerformClick()
    End Sub

    ''' <summary>Adds a shapefile (a copy of the provinces' named Districts) through the add-layer dialog's Browse.</summary>
    Private Sub AddDistricts()
        For Each sExt As String In New String() {".shp", ".shx", ".dbf"}
            File.Copy(Path.Combine(Map.SpatialMapFolder, "UTO_Provinces" & sExt), Path.Combine(msFolder, "Districts" & sExt))
        Next
        WhenShown("frmMapAddLayer", Sub(f)
                                        Dim oAdd As frmMapAddLayer = CType(f, frmMapAddLayer)
                                        oAdd.FileDlg.FileName = Path.Combine(msFolder, "Districts.shp")
                                        WhenShown("DialogForm", Sub(d) d.AcceptButton.PerformClick())
                                        oAdd.btnBrowse.PerformClick()
                                        oAdd.btnOk.PerformClick()
                                    End Sub)
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 16)
    End Sub

    <Fact>
    Public Sub Theme_ColourThemeOfTheDataWithBreaksAppliedFromTheScreen()
        Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
        Assert.Equal(Galtario.Userinterface.Mapping.ThemeType.Color, oTheme.Type)
        Assert.Equal("Under-five mortality rate", moMap.txtTitle.Text)
        Assert.Equal(2, Map.Layers.Count)
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        moMap.nudBreakCount.Value = 2
        moMap.cboBreakMethod.SelectedIndex = 1 ' equal size
        moMap.btnBreakApply.PerformClick()
        Assert.Equal(2, oTheme.BreakCount)
        Assert.Equal(Galtario.Userinterface.Mapping.BreakType.EqualInterval, oTheme.BreakType)
        Dim iCount As Integer = 0
        For i As Integer = 0 To oTheme.Legends.Count - 1
            iCount += oTheme.Legends(i).ShapeCount
        Next
        ' Two breaks and the "no data" legend; every area with data falls in one break.
        Assert.Equal(3, oTheme.Legends.Count)
        Assert.Equal(oTheme.AreaIndexes.Count, iCount)
        Assert.True(oTheme.Legends(0).RangeTo < oTheme.Legends(1).RangeFrom)
    End Sub

    <Fact>
    Public Sub Theme_EachKindAddedFromTheThemeDialogIsShownAndDrawn()
        For Each sKind As String In New String() {"rbHatch", "rbDotDensity", "rbChart", "rbSymbol", "rbLabel"}
            Dim oDialog As New frmMapTheme(-1, Map)
            GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oDialog, New Object() {EventArgs.Empty})
            CType(oDialog.Controls.Find(sKind, True)(0), RadioButton).Checked = True
            GetType(frmMapTheme).GetMethod("btnApply_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oDialog, New Object() {Nothing, EventArgs.Empty})
            oDialog.Dispose()
            Invoke("UpdateThemeCombo")
            moMap.cboTheme.SelectedIndex = moMap.cboTheme.Items.Count - 1
            Map.GetMapImage(msFolder, sKind, "png", True)
            Assert.True(New FileInfo(Path.Combine(msFolder, sKind & ".png")).Length > 0)
        Next
        Assert.Equal(6, Map.Themes.Count)
    End Sub

    <Fact>
    Public Sub Identify_ShowsTheAreaClicked()
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 7)
        Dim p As System.Drawing.Point = AreaPixel("UTO001")
        Drag(p.X, p.Y, p.X, p.Y)
        Dim oIdentify As frmMapIdentify = CType(Field("mo_frmMapIdentify"), frmMapIdentify)
        Assert.NotNull(oIdentify)
        Assert.True(oIdentify.Visible)
        Assert.Contains("UTO001", Map.Layers("UTO_Provinces").SelectedArea.Cast(Of String)())
        oIdentify.Close()
    End Sub

    <Fact>
    Public Sub Zoom_RectangleDraggedOnTheMapAndPan()
        Dim oFull As System.Drawing.RectangleF = Map.CurrentExtent
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 3)
        Drag(10, 10, moMap.picMap.Width \ 2, moMap.picMap.Height \ 2)
        Assert.False(moMap.lblDrag.Visible)
        Assert.True(Map.CurrentExtent.Width < oFull.Width * 0.75)
        Dim oZoomed As System.Drawing.RectangleF = Map.CurrentExtent
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 6)
        Drag(100, 100, 150, 100)
        Assert.True(Map.CurrentExtent.X < oZoomed.X)
        Assert.Equal(oZoomed.Width, Map.CurrentExtent.Width, 3)
    End Sub

    <Fact>
    Public Sub Buffer_CustomPointsClickedOnTheMapBecomeALayer()
        For Each aValue As Object() In New Object()() {New Object() {"msBufferName", "Clinics"}, New Object() {"mfBufferRadius", 20.0F}, _
                New Object() {"meBufferStyle", Galtario.Userinterface.Mapping.BufferStyle.Points}, _
                New Object() {"meMapAction", 8}}
            GetType(frmMap).GetField(CStr(aValue(0)), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(moMap, aValue(1))
        Next
        Dim p As System.Drawing.Point = AreaPixel("UTO002")
        Drag(p.X, p.Y, p.X, p.Y)
        Drag(p.X + 20, p.Y, p.X + 20, p.Y)
        Assert.Equal(2, CType(Field("moBufferPts"), System.Drawing.PointF()).Length)
        Drag(p.X, p.Y, p.X, p.Y, MouseButtons.Right)
        Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers("Clinics")
        Assert.NotNull(oLayer)
        Assert.Equal(2, oLayer.Records.Count)
        Assert.Null(Field("moBufferPts"))
        Assert.True(File.Exists(Path.Combine(gsFldrStock & "Temp", "Clinics.shp")))
    End Sub

    <Fact>
    Public Sub Finish_SavesTheMapWorkbookToTheGallery()
        Invoke("DI5_NavBar_DINav_Next_Clicked")
        Invoke("DI5_NavBar_DINav_Next_Clicked")
        moMap.txtGallery.Text = msFolder
        moMap.txtPresentation.Text = "Mortality"
        Invoke("DI5_NavBar_DINav_Finish_Clicked")
        ' The map sheet holds the title, map, legend and disclaimer pictures.
        Dim oBook As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Path.Combine(msFolder, "Mortality - Map.xls"))
        Assert.Equal(4, CInt(oBook.Sheets(1).Pictures.Count))
    End Sub

    <Fact>
    Public Sub Legend_SavedAndLoadedBackAsCustomRanges()
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
        Dim dTo As Double = oTheme.Legends(0).RangeTo
        moMap.SaveDlg.FileName = Path.Combine(msFolder, "Four.plf")
        WhenShown("DialogForm", Sub(d) d.AcceptButton.PerformClick())
        moMap.btnSaveLegend.PerformClick()
        moMap.nudBreakCount.Value = 2
        moMap.btnBreakApply.PerformClick()
        WhenShown("frmMapLoadLegend", Sub(f)
                                          With CType(f, frmMapLoadLegend)
                                              .BrowsedFolder = msFolder
                                              .lstLegend.SelectedIndex = 0
                                              .chkRange.Checked = True
                                              .btnApply.PerformClick()
                                          End With
                                      End Sub)
        moMap.btnLoadLegend.PerformClick()
        ' The four saved ranges come back; the "no data" legend stays last.
        Assert.Equal(Galtario.Userinterface.Mapping.BreakType.CustomBreak, oTheme.BreakType)
        Assert.Equal(5, oTheme.Legends.Count)
        Assert.Equal(dTo, oTheme.Legends(0).RangeTo)
        Assert.Equal(Map.MissingValue, oTheme.Legends(4).Title)
    End Sub

    <Fact>
    Public Sub AddLayer_BrowsedShapeFileIsDrawnInItsOwnStyle()
        AddDistricts()
        Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers(Map.Layers.Count - 1)
        Assert.Equal("Districts", oLayer.ID)
        Assert.Equal(Galtario.Userinterface.Mapping.ShapeType.lImagePolygonLayer, oLayer.LayerType)
        Assert.NotEmpty(moMap.xptbsLayers.Controls.Find("lblLayer2", True))
        ' The theme colours the provinces, not the layer added over them.
        Using bmp As New System.Drawing.Bitmap(Map.Width, Map.Height), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            Map.DrawMap("", g)
            Dim p As System.Drawing.Point = AreaPixel("UTO002")
            Assert.Equal(oLayer.FillColor.ToArgb, bmp.GetPixel(p.X, p.Y).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub LayerSettings_FillStyleOfAnAddedLayer()
        AddDistricts()
        WhenShown("frmMapLayerSetting", Sub(f)
                                            CType(f, frmMapLayerSetting).cboPolyFillStyle.SelectedIndex = 5
                                            CType(f, frmMapLayerSetting).btnOk.PerformClick()
                                        End Sub)
        Invoke("xptbsLayers_Click", Ctl(moMap.xptbsLayers, "btnLayer2"), EventArgs.Empty)
        Assert.Equal(3, CInt(Map.Layers("Districts").FillStyle))
    End Sub

    <Fact>
    Public Sub Labels_FieldsChosenForTheActiveLayer()
        Invoke("xptbsLayers_Click", Ctl(moMap.xptbsLayers, "lblLayer1"), EventArgs.Empty)
        WhenShown("frmMapLabel", Sub(f)
                                     With CType(f, frmMapLabel)
                                         .chkLabel.Checked = True
                                         .chkDataValue.Checked = True
                                         .chkTimePeriod.Checked = True
                                         .btnOk.PerformClick()
                                     End With
                                 End Sub)
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 13)
        Dim oLayer As Galtario.Userinterface.Mapping.Layer = Map.Layers("UTO_Provinces")
        Assert.True(oLayer.LabelVisible)
        Assert.Equal("South 104.3 2007", Map.GetLabel(oLayer, CType(oLayer.Records("UTO002"), Galtario.Userinterface.Mapping.Shape), Nothing))
    End Sub

    <Fact>
    Public Sub Insets_ViewSavedAndShownInsteadOfTheMap()
        WhenShown("frmGetFileName", Sub(f) CType(f, frmGetFileName).btnOk.PerformClick())
        Invoke("DI5_ToolBar1_DI_ToolBar_Button_Clicked", 19)
        Assert.Equal(1, Map.Insets.Count)
        Invoke("xptbsInsets_Click", Ctl(moMap.xptbsInsets, "rbInset0"), EventArgs.Empty)
        Assert.NotNull(moMap.picMap.Image)
        Assert.False(moMap.DI5_ToolBar1.Enabled)
        Invoke("xptbsInsets_Click", Ctl(moMap.xptbsInsets, "rbInset-1"), EventArgs.Empty)
        Assert.True(moMap.DI5_ToolBar1.Enabled)
    End Sub

    <Fact>
    Public Sub CustomFeatureLayer_LabelOfOneAreaSavedAndShown()
        WhenShown("frmMapCFL", Sub(f)
                                   Dim oCFL As frmMapCFL = CType(f, frmMapCFL)
                                   Dim iRow As Integer = 0
                                   While CStr(oCFL.dgvCFL.Rows(iRow).Cells(0).Value) <> "UTO003" : iRow += 1 : End While
                                   WhenShown("frmMapLabel", Sub(l) CType(l, frmMapLabel).btnOk.PerformClick())
                                   GetType(frmMapCFL).GetMethod("dgvCFL_CellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oCFL, _
                                       New Object() {oCFL.dgvCFL, New DataGridViewCellMouseEventArgs(3, iRow, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
                                   oCFL.cboCFL.Text = "Regions"
                                   oCFL.btnSave.PerformClick()
                               End Sub)
        Invoke("tbLayers_ButtonClick", moMap.tbFeatures, New ToolBarButtonClickEventArgs(moMap.tbbCFL))
        Assert.True(File.Exists(Path.Combine(gsFldrStock & "Map\Custom Feature Layers", "Regions.dif")))
        Assert.True(CType(CType(Map.CFL(0), Galtario.Userinterface.Mapping.CustomFeature).FeatureCol("uto003"), Galtario.Userinterface.Mapping.FeatureInfo).LabelSet)
        Assert.NotEmpty(moMap.xptbsFeatures.Controls.Find("chkCFL0", True))
    End Sub

    <Fact>
    Public Sub Toolbar_LabelsShownThenHiddenAgain()
        For Each bShown As Boolean In New Boolean() {True, False}
            ClickTool(DI5_ToolBar.clsButton.ButtonTypes.LABELS)
            Assert.Equal(bShown, moMap.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS))
            Assert.Equal(bShown, Map.Themes.GetActiveTheme.LabelVisible)
            Assert.Equal(bShown, Map.Layers("UTO_Provinces").LabelVisible)
        Next
    End Sub

    <Fact>
    Public Sub ShowByTime_ATabPerPeriodAndTheOtherPeriodMappedAndSaved()
        Dim oTheme As Galtario.Userinterface.Mapping.Theme = Map.Themes.GetActiveTheme
        Dim p As System.Drawing.Point = AreaPixel("UTO002")
        Dim iRecent As Integer = MapPixel(p)
        For Each bShown As Boolean In New Boolean() {True, False, True}
            ClickTool(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME)
            Assert.Equal(bShown, moMap.tcTimePeriod.Visible)
        Next
        ' Most recent, auto cycle, then 1990, 2000, 2005 and 2007.
        Assert.Equal(6, moMap.tcTimePeriod.TabCount)
        Assert.Equal("1990", moMap.tcTimePeriod.TabPages(2).Text)
        ' A click on the 1990 tab: the map, on screen and as saved, shows the 1990 values.
        moMap.tcTimePeriod.SelectedIndex = 2
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(moMap.tcTimePeriod, New Object() {EventArgs.Empty})
        Dim oSouth As Galtario.Userinterface.Mapping.AreaInfo = CType(oTheme.AreaIndexes("UTO002"), Galtario.Userinterface.Mapping.AreaInfo)
        Assert.Equal("1990", oSouth.Time)
        Assert.Equal(154, oSouth.DataValue)
        Assert.NotEqual(iRecent, MapPixel(p))
        ' Finish saves a map sheet for each period after the summary's.
        Invoke("DI5_NavBar_DINav_Next_Clicked")
        Invoke("DI5_NavBar_DINav_Next_Clicked")
        moMap.txtGallery.Text = msFolder
        moMap.txtPresentation.Text = "Periods"
        Invoke("DI5_NavBar_DINav_Finish_Clicked")
        Dim oBook As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Path.Combine(msFolder, "Periods - Map.xls"))
        Dim asPeriods() As String = {"1990", "2000", "2005", "2007"}
        For i As Integer = 0 To 3
            Assert.Equal(asPeriods(i), CStr(oBook.Sheets(i + 2).Name))
            Assert.Equal(4, CInt(oBook.Sheets(i + 2).Pictures.Count))
        Next
    End Sub

    <Fact>
    Public Sub WorldWind_MapAndLayerSetWrittenForTheViewerItStarts()
        Dim sViewer As String = Path.Combine(msFolder, "WorldWind")
        StartTests.CopyItem(Path.Combine(StartTests.msOut, "WorldWind"), sViewer)
        gsWorldWindPath = sViewer
        ClickTool(DI5_ToolBar.clsButton.ButtonTypes.WORLDWIND)
        Assert.True(New FileInfo(Path.Combine(sViewer, "Add-ons", "Earth", "DI5", "di5.png")).Length > 0)
        Dim oDoc As New System.Xml.XmlDocument
        oDoc.Load(Path.Combine(sViewer, "Config", "Earth", "World.xml"))
        Assert.Equal("Under-five mortality rate", oDoc.SelectSingleNode("//ImageLayer/Name").InnerText)
        Dim oExtent As System.Drawing.RectangleF = Map.CurrentExtent
        For Each aBound As Object() In New Object()() {New Object() {"North", oExtent.Bottom}, New Object() {"South", oExtent.Top}, _
                New Object() {"West", oExtent.Left}, New Object() {"East", oExtent.Right}}
            Assert.Equal(CSng(aBound(1)), Single.Parse(oDoc.SelectSingleNode("//BoundingBox/" & CStr(aBound(0)) & "/Value").InnerText, Globalization.CultureInfo.InvariantCulture), 3)
        Next
        ' The viewer runs from its folder; this test ends it.
        Dim iViewer As Integer = -1
        For i As Integer = 1 To 50
            For Each sProcess As String In Directory.GetDirectories("/proc")
                Try
                    If IsNumeric(Path.GetFileName(sProcess)) AndAlso File.ReadAllText(Path.Combine(sProcess, "cmdline")).Contains(sViewer) Then iViewer = CInt(Path.GetFileName(sProcess))
                Catch ex As IOException
                End Try
            Next
            If iViewer <> -1 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.NotEqual(-1, iViewer)
        Process.GetProcessById(iViewer).Kill()
    End Sub

    <Fact>
    Public Sub Symbol_ChosenForARangeOfASymbolTheme()
        Dim oDialog As New frmMapTheme(-1, Map)
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oDialog, New Object() {EventArgs.Empty})
        CType(oDialog.Controls.Find("rbSymbol", True)(0), RadioButton).Checked = True
        GetType(frmMapTheme).GetMethod("btnApply_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oDialog, New Object() {Nothing, EventArgs.Empty})
        oDialog.Dispose()
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        Invoke("DI5_NavBar_DINav_Previous_Clicked")
        moMap.cboTheme.SelectedIndex = moMap.cboTheme.Items.Count - 1
        WhenShown("frmMapSymbol", Sub(f)
                                      With CType(f, frmMapSymbol)
                                          ' A click on "#", the fourth character of the grid.
                                          Dim r As System.Drawing.Rectangle = .dgSymbol.GetCellDisplayRectangle(3, 0, False)
                                          For Each sEvent As String In New String() {"OnMouseDown", "OnMouseUp"}
                                              GetType(DataGridView).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.dgSymbol, _
                                                  New Object() {New MouseEventArgs(MouseButtons.Left, 1, r.X + 2, r.Y + 2, 0)})
                                          Next
                                          .btnOk.PerformClick()
                                      End With
                                  End Sub)
        Invoke("dgvColorLegend_CellMouseUp", moMap.dgvColorLegend, New DataGridViewCellMouseEventArgs(moMap.dgvColorLegend.Columns("Color").Index, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        Dim oLegend As Galtario.Userinterface.Mapping.Legend = Map.Themes(Map.Themes.Count - 1).Legends(0)
        Assert.Equal(Galtario.Userinterface.Mapping.MarkerStyle.CharMarker, oLegend.MarkerType)
        Assert.Equal("#"c, oLegend.MarkerChar)
    End Sub
End Class
