Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>The six kinds of theme.</summary>
    Public Enum ThemeType
        Color = 0
        Hatch = 1
        Symbol = 2
        Label = 3
        DotDensity = 4
        Chart = 5
    End Enum

    ''' <summary>
    ''' Layer kinds. Point, line and polygon come first (callers compare "&lt;= Polyline"), then
    ''' the same three drawn as custom (image) layers, as feature layers, a buffer and an image.
    ''' </summary>
    Public Enum ShapeType
        Point = 0
        PolyLine = 1
        Polygon = 2
        PointCustom = 3
        PolyLineCustom = 4
        PolygonCustom = 5
        PointFeature = 6
        PolyLineFeature = 7
        PolygonFeature = 8
        PolygonBuffer = 9
        Image = 10
    End Enum

    ''' <summary>How a theme's ranges are computed (the index of the break-method list).</summary>
    Public Enum BreakType
        ''' <summary>Equal count: each range holds about as many areas.</summary>
        Quantile = 0
        ''' <summary>Equal size: Minimum to Maximum in ranges of one width.</summary>
        EqualInterval = 1
        ''' <summary>Standard deviation: ranges one deviation wide around the mean.</summary>
        StdDev = 2
        ''' <summary>Custom: the ranges the user typed are kept.</summary>
        CustomBreak = 3
    End Enum

    ''' <summary>Point marker: circle, square, triangle, cross or a character of a font.</summary>
    Public Enum MarkerStyle
        Circle = 0
        Square = 1
        Triangle = 2
        Cross = 3
        Custom = 4
    End Enum

    ''' <summary>Polygon fill: 0 to 52 are the hatch styles of System.Drawing.Drawing2D.HatchStyle.</summary>
    Public Enum FillStyle
        Solid = 100
        Transparent = 101
    End Enum

    ''' <summary>A custom buffer is drawn around single points or along a line.</summary>
    Public Enum BufferStyle
        Points = 0
        Line = 1
    End Enum

    ''' <summary>Where a replacing base layer comes from: the spatial-maps folder or the database.</summary>
    Public Enum SourceType
        Spatial = 0
        MDB = 1
    End Enum

    ''' <summary>Holds the mapping enums for callers that import it; the enums stand in the namespace.</summary>
    Public NotInheritable Class clsEnums
        Private Sub New()
        End Sub
    End Class

End Namespace
