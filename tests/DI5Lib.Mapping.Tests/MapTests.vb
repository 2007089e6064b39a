Imports Galtario.Userinterface.Queries

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The mapping library on the sample database the build lays out (out/Data/DevInfo.mdb): the
''' areas' layers it holds, the colour theme of the first indicator, zoom, identify and buffers.
''' </summary>
Public Class MapTests

    ''' <summary>
    ''' Climbs parent folders from the test binaries' folder until one holds out/Data/DevInfo.mdb,
    ''' so the sample is found however deep the binaries are built below it.
    ''' </summary>
    Private Shared Function SampleMap() As Map
        Dim oFolder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(oFolder.FullName, "out", "Data", "DevInfo.mdb"))
            oFolder = oFolder.Parent
        Loop
        Dim oSel As New UserSelections()
        oSel.ServerType = DBServerType.ACCESS
        oSel.DbName = Path.Combine(oFolder.FullName, "out", "Data", "DevInfo.mdb")
        oSel.DataPrefix = "UT_"
        oSel.DefaultLanguage = "_en"
        Dim sTemp As String = Path.Combine(Path.GetTempPath(), "maptests")
        ' Every test builds its map under the same maptests temp folder, so the tree left by an
        ' earlier test is removed first; the shared path is why the assembly turns off parallel
        ' test runs.
        If Directory.Exists(sTemp) Then Directory.Delete(sTemp, True)
        Dim oMap As New Map
        ' The connection is set before Initialize, which reads the area layers and the first
        ' indicator's theme from that database, as the first test checks.
        oMap.SetDBConnection(oSel)
        ' The pixel tests rely on this 400 by 400 size: (200, 200) is the centre and lands in
        ' UTO005.
        oMap.Width = 400 : oMap.Height = 400
        oMap.Initialize(Path.Combine(sTemp, "Temp"), Path.Combine(sTemp, "SpatialMaps"), Path.Combine(sTemp, "CFL"))
        Return oMap
    End Function

    <Fact>
    Public Sub Initialize_ExtractsTheAreaLayersAndMakesAColourTheme()
        Dim oMap As Map = SampleMap()
        ' Two layers are expected; index 1 is the provinces layer that the later tests use.
        Assert.Equal(2, oMap.Layers.Count)
        Assert.Equal("UTO_Provinces", oMap.Layers(1).ID)
        Assert.True(File.Exists(Path.Combine(oMap.SpatialMapFolder, "UTO_Provinces.dbf")))
        Assert.Equal(5, oMap.Layers(1).Records.Count)
        Assert.Equal("Central", CType(oMap.Layers(1).Records("UTO005"), Shape).AreaName)
        Dim oTheme As Theme = oMap.Themes.GetActiveTheme
        Assert.Equal(ThemeType.Color, oTheme.Type)
        ' Four ranges and the "no data" legend; every area with a value is counted once.
        Assert.Equal(5, oTheme.Legends.Count)
        Dim iCount As Integer = 0
        ' Only legends 0 to 3 are summed because legend 4 is the "no data" one, so the total must
        ' equal the number of areas that carry a value.
        For i As Integer = 0 To 3 : iCount += oTheme.Legends(i).ShapeCount : Next
        Assert.Equal(oTheme.AreaIndexes.Count, iCount)
    End Sub

    <Fact>
    Public Sub BreakTypes_SplitTheValuesAsNamed()
        Dim oMap As Map = SampleMap()
        Dim oTheme As Theme = oMap.Themes(0)
        ' Eight made-up areas, valued 1 to 7 and 100, replace the sample's values so each break
        ' type has known counts.
        oTheme.AreaIndexes.Clear()
        For i As Integer = 1 To 8
            Dim oInfo As New AreaInfo
            oInfo.AreaId = "A" & i : oInfo.DataValue = If(i = 8, 100, i)
            oTheme.AreaIndexes(oInfo.AreaId) = oInfo
        Next
        oTheme.Minimum = 1 : oTheme.Maximum = 100 : oTheme.Decimals = 0 : oTheme.BreakCount = 4

        oTheme.BreakType = BreakType.Quantile
        oTheme.Legends.Clear() : oMap.setThemeRange(0)
        ' Quantile puts 8 values into 4 breaks, so each range gets 2.
        For i As Integer = 0 To 3 : Assert.Equal(2, oTheme.Legends(i).ShapeCount) : Next

        oTheme.BreakType = BreakType.EqualInterval
        oTheme.Legends.Clear() : oMap.setThemeRange(0)
        ' Equal interval steps (100 - 1) / 4 = 24.75, so the first range ends at 25.75, shown as
        ' 26 with 0 decimals; 1 to 7 fall in it and 100 is alone in the last range.
        Assert.Equal(26, oTheme.Legends(0).RangeTo, 0)
        Assert.Equal(7, oTheme.Legends(0).ShapeCount)
        Assert.Equal(1, oTheme.Legends(3).ShapeCount)

        oTheme.BreakType = BreakType.StdDev
        oTheme.Legends.Clear() : oMap.setThemeRange(0)
        ' Standard-deviation ranges still start at Minimum and end at Maximum, and all 8 areas
        ' land in one of the four ranges.
        Assert.Equal(1, oTheme.Legends(0).RangeFrom, 0)
        Assert.Equal(100, oTheme.Legends(3).RangeTo, 0)
        Assert.Equal(8, oTheme.Legends(0).ShapeCount + oTheme.Legends(1).ShapeCount + oTheme.Legends(2).ShapeCount + oTheme.Legends(3).ShapeCount)

        ' Custom breaks keep the ranges typed in.
        oTheme.BreakType = BreakType.CustomBreak
        ' Under CustomBreak, setThemeRange keeps the bounds typed in and only recounts: 1 to 7 are
        ' all at or below 50.
        oTheme.Legends(0).RangeTo = 50 : oTheme.Legends(1).RangeFrom = 51
        oMap.setThemeRange(0)
        Assert.Equal(50, oTheme.Legends(0).RangeTo, 0)
        Assert.Equal(7, oTheme.Legends(0).ShapeCount)

        ' Smooth spreads the colours from the first range to the last one (not the "no data" one).
        oTheme.Legends(0).Color = Color.FromArgb(0, 0, 0) : oTheme.Legends(3).Color = Color.FromArgb(255, 255, 255)
        oTheme.Smooth()
        ' From black to white over four ranges the red channel steps 255 / 3 = 85, so the second
        ' range gets 85.
        Assert.Equal(85, oTheme.Legends(1).Color.R)
    End Sub

    <Fact>
    Public Sub Identify_ZoomAndPan_WorkInPixels()
        Dim oMap As Map = SampleMap()
        ' GetArea returns layer ID, area ID and area name; a corner pixel outside every province
        ' gives Nothing for the area ID.
        Dim aHit As String() = oMap.GetArea(200, 200)
        Assert.Equal(New String() {"UTO_Provinces", "UTO005", "Central"}, aHit)
        Assert.Null(oMap.GetArea(2, 2)(1))
        oMap.SetSelection(200, 200)
        Assert.True(oMap.Layers(1).SelectedArea.Contains("UTO005"))

        Dim fWidth As Single = oMap.CurrentExtent.Width
        ' A factor of 2 halves the extent width.
        oMap.zoom(2.0F, 0, 0)
        Assert.Equal(fWidth / 2, oMap.CurrentExtent.Width, 3)
        Dim oBefore As PointF = oMap.PointToClient(100, 100)
        ' Dragging 50 pixels right moves the map point that was under (100, 100) to (150, 100).
        oMap.Pan(100, 100, 150, 100)
        Assert.Equal(oBefore.X, oMap.PointToClient(150, 100).X, 3)
        ' The rectangle form: a 100-pixel box on a 400-pixel map zooms by 4 more, so the width
        ' goes from fWidth / 2 to fWidth / 8.
        oMap.zoom(0, 0, 100, 100)
        Assert.Equal(fWidth / 8, oMap.CurrentExtent.Width, 3)
    End Sub

    <Fact>
    Public Sub Buffer_CoversTheLayerAndIsSavedAsShapefile()
        Dim oMap As Map = SampleMap()
        ' A buffer of 100 around each of the 5 provinces gives one record per province and an
        ' extent that covers the layer's.
        Dim oBuffer As Layer = oMap.CreateBufferLayer(oMap.Layers(1), 100)
        Assert.Equal(ShapeType.PolygonBuffer, oBuffer.LayerType)
        Assert.Equal(5, oBuffer.Records.Count)
        Assert.True(oBuffer.Extent.Contains(oMap.Layers(1).Extent))
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "maptests")
        ShapeFileReader.CreateShapeFile(oBuffer, sFolder, "Buffer")
        Dim oRead As Layer = ShapeFileReader.ReadShapeFile(sFolder, "Buffer")
        Assert.Equal(5, oRead.Records.Count)
        ' Written to disk and read back, the buffer is stored with the plain Polygon shape type,
        ' not PolygonBuffer.
        Assert.Equal(ShapeType.Polygon, ShapeFileReader.GetShapeInfoEx(sFolder, "Buffer").ShapeType)
    End Sub

    <Fact>
    Public Sub Labels_TakeTheFieldCodesOfTheLabelDialog()
        Dim oMap As Map = SampleMap()
        Dim oLayer As Layer = oMap.Layers("UTO_Provinces")
        Dim oShape As Shape = CType(oLayer.Records("UTO002"), Shape)
        ' Each comma-separated field code picks a part; 0 and 1 give the area ID and name joined
        ' by a space.
        oLayer.LabelField = "0,1"
        Assert.Equal("UTO002 South", oMap.GetLabel(oLayer, oShape, Nothing))
        ' Value, unit and subgroup come from the theme, one per row.
        oLayer.LabelField = "234" : oLayer.LabelMultirow = True
        ' The codes 2, 3 and 4 take the theme's value, unit and subgroup, and LabelMultirow joins
        ' them with CRLF.
        Assert.Equal("80.6" & vbCrLf & "Percent" & vbCrLf & "Female", oMap.GetLabel(oLayer, oShape, Nothing))
    End Sub

    <Fact>
    Public Sub LegendFile_RangesReplaceTheThemesAndNoDataStaysLast()
        Dim oMap As Map = SampleMap()
        Dim oTheme As Theme = oMap.Themes(0)
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "maptests", "two.plf")
        ' Two breaks make 3 legends (two ranges and "no data"); that state and the blue first
        ' colour are saved.
        oTheme.BreakCount = 2 : oMap.setThemeRange(0)
        oTheme.Legends(0).Color = Color.Blue
        oTheme.Save(sFile)
        ' Four breaks make 5 legends, and the "no data" legend, last at index 4, is kept to
        ' compare by reference.
        oTheme.BreakCount = 4 : oMap.setThemeRange(0)
        Dim oNoData As Legend = oTheme.Legends(4)
        ' Loading the saved file replaces the ranges: the count goes back to 3, the same "no data"
        ' object moves to the end and the first range is blue again.
        oMap.GetTheme(sFile, 0, True, True, False)
        Assert.Equal(3, oTheme.Legends.Count)
        Assert.Same(oNoData, oTheme.Legends(2))
        Assert.Equal(Color.Blue.ToArgb, oTheme.Legends(0).Color.ToArgb)
    End Sub
End Class
