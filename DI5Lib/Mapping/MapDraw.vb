Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.IO

Namespace Global.Galtario.Userinterface.Mapping

    Partial Public Class Map
        ''' <summary>A shape's outline in pixels (for drawing and hit-testing).</summary>
        Friend Function GetPath(ByVal oShape As Shape, ByVal eKind As ShapeType) As GraphicsPath
            ' Winding mode fills every point whose summed winding is non-zero, so overlapping
            ' parts that run the same direction merge instead of cancelling out as they would
            ' under Alternate.
            Dim oPath As New GraphicsPath(FillMode.Winding)
            ' TransMatrix must hold at least six values, used in order as m11, m12, m21, m22, dx,
            ' dy to map shape coordinates to pixels.
            Dim p() As Single = TransMatrix
            Using oMatrix As New Matrix(p(0), p(1), p(2), p(3), p(4), p(5))
                For Each pts As PointF() In oShape.Parts
                    If eKind = ShapeType.PolyLine Then
                        ' A polyline part needs two or more points; StartFigure keeps each part a
                        ' separate figure, so its first point is not joined to the previous part's
                        ' last point.
                        If pts.Length > 1 Then oPath.StartFigure() : oPath.AddLines(pts)
                    ElseIf pts.Length > 2 Then
                        ' Polygon parts with fewer than three points are skipped, so a
                        ' single-coordinate point part adds nothing to the path.
                        oPath.AddPolygon(pts)
                    End If
                Next
                ' The transform is applied once, after every part is added, so all parts share one
                ' map-to-pixel mapping; the caller owns the returned path and must dispose it.
                oPath.Transform(oMatrix)
            End Using
            Return oPath
        End Function
    End Class

    ''' <summary>Draws a map with System.Drawing: layers, themes, custom features, labels, north arrow and scale.</summary>
    Friend Module MapDraw

        ''' <summary>
        ''' Drawing order sets what lies on top: canvas, then each layer's shapes with colour, hatch
        ''' and symbol themes, then custom features, labels, time text, north arrow and scale bar.
        ''' An empty sThemeId takes every visible theme, and an iAreaLevel of -1 turns off the
        ''' area-level filter.
        ''' </summary>
        Friend Sub Draw(ByVal oMap As Map, ByVal g As Graphics, ByVal sThemeId As String, ByVal iAreaLevel As Integer, ByVal sTimeText As String, ByVal bCanvas As Boolean)
            If bCanvas Then g.Clear(oMap.CanvasColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim oThemes As New List(Of Theme)
            For Each oTheme As Theme In oMap.Themes
                ' For example, sThemeId "T2" keeps only the visible theme with ID "T2", while ""
                ' keeps all visible themes.
                If oTheme.Visible AndAlso (sThemeId = "" OrElse oTheme.ID = sThemeId) Then oThemes.Add(oTheme)
            Next
            ' Only the first colour theme in the filtered list fills areas; any later colour
            ' themes are not used for fills or borders.
            Dim oFill As Theme = Nothing
            For Each oTheme As Theme In oThemes
                If oTheme.Type = ThemeType.Color Then oFill = oTheme : Exit For
            Next
            For Each oLayer As Layer In oMap.Layers
                If Not oLayer.Visible Then Continue For
                ' A layer whose AreaLevel is -1 is drawn at every level; with iAreaLevel 2, a
                ' layer at level 3 is skipped.
                If iAreaLevel <> -1 AndAlso oLayer.AreaLevel <> -1 AndAlso oLayer.AreaLevel <> iAreaLevel Then Continue For
                Dim eKind As ShapeType = ShapeFileReader.BaseKind(oLayer.LayerType)
                ' The colour theme counts for this layer only when OnLayer allows it, so added or
                ' buffer layers keep their own colours.
                Dim oLayerFill As Theme = If(oFill IsNot Nothing AndAlso OnLayer(oFill, oLayer), oFill, Nothing)
                For Each oShape As Shape In oLayer.Records.Values
                    ' A path is built for every shape, points included, because theme symbols and
                    ' dot placement below use it; it is disposed once the shape is done.
                    Using oPath As GraphicsPath = oMap.GetPath(oShape, eKind)
                        ' Without a legend for this area, the layer's own colours and styles are
                        ' used.
                        Dim oLegend As Legend = If(oLayerFill Is Nothing, Nothing, oLayerFill.GetLegend(oShape.AreaId))
                        Dim bSelected As Boolean = oLayer.SelectedArea.Contains(oShape.AreaId)
                        Select Case eKind
                            Case ShapeType.Point
                                ' Colour precedence for points: selection colour first, then the
                                ' theme legend colour, then the layer fill colour.
                                Dim c As Color = If(bSelected, oMap.SelectionColor, If(oLegend Is Nothing, oLayer.FillColor, oLegend.Color))
                                ' The marker sits at the first coordinate of the first part,
                                ' converted to pixels with ToPixel.
                                DrawMarker(g, oLayer.MarkerStyle, c, oLayer.MarkerSize, oMap.ToPixel(CType(oShape.Parts(0), PointF())(0)), oLayer.MarkerFont, oLayer.MarkerChar)
                            Case ShapeType.PolyLine
                                ' Line pens are at least 1 pixel wide, even when the layer's
                                ' BorderSize is smaller.
                                Using oPen As New Pen(If(bSelected, oMap.SelectionColor, If(oLegend Is Nothing, oLayer.BorderColor, oLegend.Color)), Math.Max(1, oLayer.BorderSize))
                                    oPen.DashStyle = oLayer.BorderStyle
                                    g.DrawPath(oPen, oPath)
                                End Using
                            Case Else
                                ' A legend colour fills solid and replaces the layer's own fill
                                ' style for this area.
                                If oLegend IsNot Nothing Then
                                    Using b As New SolidBrush(oLegend.Color) : g.FillPath(b, oPath) : End Using
                                Else
                                    FillArea(g, oPath, oLayer.FillStyle, oLayer.FillColor)
                                End If
                                For Each oTheme As Theme In oThemes
                                    If oTheme.Type <> ThemeType.Hatch OrElse Not OnLayer(oTheme, oLayer) Then Continue For
                                    Dim oHatch As Legend = oTheme.GetLegend(oShape.AreaId)
                                    ' A hatch is drawn only when the area has both a legend and an
                                    ' entry in the theme's area index.
                                    If oHatch IsNot Nothing AndAlso oTheme.AreaIndexes.ContainsKey(oShape.AreaId) Then
                                        ' Mod 53 folds the legend's style into 0 to 52, the span
                                        ' of HatchStyle values; for example, 60 becomes 7. The
                                        ' background is transparent, so the fill beneath still
                                        ' shows.
                                        Using b As New HatchBrush(CType(oHatch.FillStyle Mod 53, HatchStyle), oHatch.Color, Color.Transparent) : g.FillPath(b, oPath) : End Using
                                    End If
                                Next
                                If bSelected Then
                                    ' Selection is painted after the fills with alpha 170, so the
                                    ' fill and hatch still show faintly through it.
                                    Using b As New SolidBrush(Color.FromArgb(170, oMap.SelectionColor)) : g.FillPath(b, oPath) : End Using
                                End If
                                Dim oBorder As Theme = If(oLayerFill IsNot Nothing, oLayerFill, Nothing)
                                ' The border comes from the colour theme when one applies to this
                                ' layer, otherwise from the layer; its width never drops below 0.5
                                ' pixel.
                                Using oPen As New Pen(If(oBorder Is Nothing, oLayer.BorderColor, oBorder.BorderColor), Math.Max(0.5F, If(oBorder Is Nothing, oLayer.BorderSize, oBorder.BorderWidth)))
                                    oPen.DashStyle = CType(If(oBorder Is Nothing, oLayer.BorderStyle, oBorder.BorderStyle), DashStyle)
                                    g.DrawPath(oPen, oPath)
                                End Using
                        End Select
                        ' Theme symbols go on after the shape, so they sit on top of it. Colour
                        ' and hatch themes also reach DrawThemeSymbol, but its Select has no
                        ' branch for them.
                        For Each oTheme As Theme In oThemes
                            If OnLayer(oTheme, oLayer) AndAlso eKind <> ShapeType.PolyLine Then DrawThemeSymbol(oMap, g, oTheme, oLayer, oShape, oPath)
                        Next
                    End Using
                Next
            Next
            ' Features are drawn after all layers and before labels, so labels stay readable over
            ' feature fills.
            DrawFeatures(oMap, g, iAreaLevel)
            DrawLabels(oMap, g, oFill, iAreaLevel)
            ' The time text is drawn at the top-left corner whenever it is not Nothing.
            If sTimeText IsNot Nothing Then
                Using f As New Font("Arial", 14, FontStyle.Bold) : g.DrawString(sTimeText, f, Brushes.DimGray, 5, 5) : End Using
            End If
            ' The north arrow is placed 30 pixels in from the right edge of the map.
            If oMap.NorthSymbol Then DrawNorth(g, oMap.Width - 30, 10)
            If oMap.Scale Then DrawScale(oMap, g)
        End Sub

        ''' <summary>Themes are drawn on the base layers (point, line, polygon) the theme shows, not on added or buffer layers.</summary>
        Private Function OnLayer(ByVal oTheme As Theme, ByVal oLayer As Layer) As Boolean
            ' Layer types numbered above Polygon are never themed.
            If oLayer.LayerType > ShapeType.Polygon Then Return False
            ' A layer missing from the theme's LayerVisibility table counts as visible.
            Return Not oTheme.LayerVisibility.ContainsKey(oLayer.ID) OrElse CBool(oTheme.LayerVisibility(oLayer.ID))
        End Function

        Private Sub FillArea(ByVal g As Graphics, ByVal oPath As GraphicsPath, ByVal iStyle As Integer, ByVal c As Color)
            ' The Transparent style draws nothing at all.
            If iStyle = FillStyle.Transparent Then Exit Sub
            ' Styles 0 to 52 are used directly as HatchStyle values over a transparent background,
            ' so 5 gives a hatch; any other value gives a solid fill.
            If iStyle >= 0 AndAlso iStyle <= 52 Then
                Using b As New HatchBrush(CType(iStyle, HatchStyle), c, Color.Transparent) : g.FillPath(b, oPath) : End Using
            Else
                Using b As New SolidBrush(c) : g.FillPath(b, oPath) : End Using
            End If
        End Sub

        ''' <summary>The symbol, label, dots or chart a theme draws on one area.</summary>
        Private Sub DrawThemeSymbol(ByVal oMap As Map, ByVal g As Graphics, ByVal oTheme As Theme, ByVal oLayer As Layer, ByVal oShape As Shape, ByVal oPath As GraphicsPath)
            ' An area without data in this theme gets no symbol, label, dots or chart.
            If Not oTheme.AreaIndexes.ContainsKey(oShape.AreaId) Then Exit Sub
            Dim oInfo As AreaInfo = CType(oTheme.AreaIndexes(oShape.AreaId), AreaInfo)
            Dim oLegend As Legend = oTheme.GetLegend(oShape.AreaId)
            Dim p As PointF = oMap.ToPixel(oShape.Centroid)
            ' The theme offsets are added in pixels after the centroid is converted, so they shift
            ' every symbol of the theme by the same amount at any zoom.
            p = New PointF(p.X + oTheme.X_Offset, p.Y + oTheme.Y_Offset)
            Select Case oTheme.Type
                Case ThemeType.Symbol
                    If oLegend Is Nothing Then Exit Sub
                    Dim oImage As Image = SymbolPicture(oLegend.SymbolImage)
                    If oImage IsNot Nothing Then
                        ' Picture symbols are never drawn smaller than 16 pixels square, centred
                        ' on the point.
                        Dim iSize As Integer = Math.Max(16, oLegend.MarkerSize)
                        g.DrawImage(oImage, p.X - iSize / 2.0F, p.Y - iSize / 2.0F, iSize, iSize)
                    Else
                        DrawMarker(g, oLegend.MarkerType, oLegend.Color, oLegend.MarkerSize, p, oLegend.MarkerFont, oLegend.MarkerChar)
                    End If
                Case ThemeType.Label
                    If oLegend IsNot Nothing Then
                        ' The value is formatted with the theme's number of decimals and centred
                        ' on the point.
                        Dim s As String = FormatNumber(oInfo.DataValue, oTheme.Decimals)
                        Dim sz As SizeF = g.MeasureString(s, oLegend.MarkerFont)
                        Using b As New SolidBrush(oLegend.Color) : g.DrawString(s, oLegend.MarkerFont, b, p.X - sz.Width / 2, p.Y - sz.Height / 2) : End Using
                    End If
                Case ThemeType.DotDensity
                    ' A DotValue of zero or less draws no dots, which also avoids dividing by
                    ' zero.
                    If oTheme.DotValue <= 0 Then Exit Sub
                    ' Each dot stands for DotValue units, with at most 2000 dots; for example,
                    ' DataValue 12500 with DotValue 100 gives 125 dots.
                    Dim n As Integer = CInt(Math.Min(2000, Math.Floor(oInfo.DataValue / oTheme.DotValue)))
                    Dim r As RectangleF = oPath.GetBounds()
                    ' The seed comes from the area ID, so repeated draws in one run put the dots
                    ' in the same places.
                    Dim oRandom As New Random(oShape.AreaId.GetHashCode)
                    Dim iTries As Integer = 0
                    ' Random points are taken in the bounding box and kept only when they fall
                    ' inside the path. The 20000-try cap means a thin or oddly shaped area can end
                    ' with fewer dots, and a box of zero width gets none.
                    While n > 0 AndAlso iTries < 20000 AndAlso r.Width > 0
                        iTries += 1
                        Dim q As New PointF(CSng(r.X + oRandom.NextDouble * r.Width), CSng(r.Y + oRandom.NextDouble * r.Height))
                        If oPath.IsVisible(q) Then
                            DrawMarker(g, oTheme.DotStyle, oTheme.DotColor, CInt(Math.Max(1, oTheme.DotSize)), q, oTheme.DotFont, oTheme.DotChar)
                            n -= 1
                        End If
                    End While
                Case ThemeType.Chart
                    DrawChart(oMap, g, oTheme, oLayer, oShape, p)
            End Select
        End Sub

        ''' <summary>A bar per visible subgroup (most recent value), height relative to the theme's largest value.</summary>
        Private Sub DrawChart(ByVal oMap As Map, ByVal g As Graphics, ByVal oTheme As Theme, ByVal oLayer As Layer, ByVal oShape As Shape, ByVal pBase As PointF)
            ' The maximum is taken over every row of the theme's data, across all areas and
            ' subgroups, so bars on different areas share one scale.
            If oTheme.Data Is Nothing Then Exit Sub
            Dim dMax As Double = 0
            For Each r As DataRow In oTheme.Data.Rows
                If IsNumeric(r("Data_Value")) Then dMax = Math.Max(dMax, Math.Abs(Val(CStr(r("Data_Value")))))
            Next
            ' If every value is zero or none is numeric, no chart is drawn.
            If dMax = 0 Then Exit Sub
            ' Moved charts are stored per layer and area, so the same area ID on two layers can
            ' sit in different places.
            Dim sKey As String = oLayer.ID & "_" & oShape.AreaId
            Dim p As PointF = pBase
            If oTheme.ModifiedCharts.ContainsKey(sKey) Then
                ' A moved chart's position is stored in map coordinates and converted here, so it
                ' follows pans and zooms.
                p = oMap.ToPixel(CType(oTheme.ModifiedCharts(sKey), PointF))
                If oTheme.ChartLeaderVisible Then
                    Using oPen As New Pen(oTheme.ChartLeaderColor, oTheme.ChartLeaderWidth)
                        oPen.DashStyle = CType(oTheme.ChartLeaderStyle, DashStyle)
                        ' The leader line runs from the area's own anchor to the moved chart.
                        g.DrawLine(oPen, pBase, p)
                    End Using
                End If
            End If
            ' Bars run left to right from the anchor, each ChartWidth plus 1 pixel after the one
            ' before.
            Dim x As Single = p.X
            For i As Integer = 0 To oTheme.SubgroupNId.Length - 1
                ' Subgroups beyond the end of SubgroupVisible count as visible; only an entry
                ' other than "1" hides a bar.
                If i < oTheme.SubgroupVisible.Length AndAlso oTheme.SubgroupVisible(i) <> "1" Then Continue For
                Dim sLatest As String = Nothing, dValue As Double
                For Each r As DataRow In oTheme.Data.Rows
                    ' The latest period is chosen by string comparison of TimePeriod, so "2010"
                    ' beats "2009". Periods must sort correctly as text for this to pick the
                    ' newest.
                    If CStr(r("Area_ID")) = oShape.AreaId AndAlso CStr(r("Subgroup_Val_NId")) = oTheme.SubgroupNId(i) AndAlso IsNumeric(r("Data_Value")) _
                        AndAlso (sLatest Is Nothing OrElse String.Compare(CStr(r("TimePeriod")), sLatest) > 0) Then
                        sLatest = CStr(r("TimePeriod")) : dValue = Val(CStr(r("Data_Value")))
                    End If
                Next
                ' A subgroup with no numeric value for this area leaves no bar and takes up no
                ' space.
                If sLatest Is Nothing Then Continue For
                ' For example, value 50, maximum 200 and ChartSize 10 give a bar 50/200*10*4 = 10
                ' pixels tall, rising from the anchor.
                Dim h As Single = CSng(dValue / dMax * oTheme.ChartSize * 4)
                ' Colours are HTML strings; a subgroup past the end of SubgroupFillStyle uses the
                ' last colour.
                Using b As New SolidBrush(ColorTranslator.FromHtml(oTheme.SubgroupFillStyle(Math.Min(i, oTheme.SubgroupFillStyle.Length - 1))))
                    g.FillRectangle(b, x, p.Y - h, oTheme.ChartWidth, h)
                End Using
                g.DrawRectangle(Pens.Black, x, p.Y - h, oTheme.ChartWidth, h)
                If oTheme.DisplayChartData Then
                    ' The value is printed 10 pixels above the top of the bar.
                    Using f As New Font("Arial", 6) : g.DrawString(CStr(dValue), f, Brushes.Black, x, p.Y - h - 10) : End Using
                End If
                x += oTheme.ChartWidth + 1
            Next
        End Sub

        ''' <summary>
        ''' Custom feature layers: each area of the map's data whose feature value (by the layer's
        ''' field) has a FeatureInfo is filled, gets a symbol and/or its caption.
        ''' </summary>
        Private Sub DrawFeatures(ByVal oMap As Map, ByVal g As Graphics, ByVal iAreaLevel As Integer)
            ' Without custom features or map data, nothing is drawn.
            If oMap.CFL.Count = 0 OrElse oMap.Data Is Nothing Then Exit Sub
            Dim oActive As Theme = oMap.Themes.GetActiveTheme
            ' Rows come from the active theme's data when it has any, otherwise from the map's
            ' data.
            Dim oRows As DataTable = If(oActive IsNot Nothing AndAlso oActive.Data IsNot Nothing, oActive.Data, oMap.Data)
            For Each oCFL As CustomFeature In oMap.CFL
                If Not oCFL.Visible Then Continue For
                For Each oLayer As Layer In oMap.Layers
                    ' Only visible layers whose base kind is polygon take features.
                    If Not oLayer.Visible OrElse ShapeFileReader.BaseKind(oLayer.LayerType) <> ShapeType.Polygon Then Continue For
                    If iAreaLevel <> -1 AndAlso oLayer.AreaLevel <> -1 AndAlso oLayer.AreaLevel <> iAreaLevel Then Continue For
                    For Each oShape As Shape In oLayer.Records.Values
                        Dim oFeature As FeatureInfo = Nothing
                        ' Single quotes are doubled for the Select filter, so an ID O'X becomes
                        ' 'O''X'. The first row whose key is in FeatureCol decides the feature.
                        For Each r As DataRow In oRows.Select("Area_ID = '" & oShape.AreaId.Replace("'", "''") & "'")
                            Dim sKey As String = FeatureKey(oCFL, r)
                            ' FeatureKey lower-cases its result, so FeatureCol keys must be lower
                            ' case to match.
                            If sKey IsNot Nothing AndAlso oCFL.FeatureCol.ContainsKey(sKey) Then oFeature = CType(oCFL.FeatureCol(sKey), FeatureInfo) : Exit For
                        Next
                        If oFeature Is Nothing Then Continue For
                        Using oPath As GraphicsPath = oMap.GetPath(oShape, ShapeType.Polygon)
                            ' The border is drawn only together with the fill, never on its own.
                            If oFeature.FillSet Then
                                FillArea(g, oPath, oFeature.FillStyle, oFeature.FillColor)
                                Using oPen As New Pen(oFeature.BorderColor, Math.Max(1, oFeature.BorderSize))
                                    oPen.DashStyle = CType(oFeature.BorderStyle, DashStyle)
                                    g.DrawPath(oPen, oPath)
                                End Using
                            End If
                            Dim p As PointF = oMap.ToPixel(oShape.Centroid)
                            If oFeature.SymbolSet Then
                                Dim oImage As Image = SymbolPicture(oFeature.SymbolImage)
                                If oImage IsNot Nothing Then
                                    ' Picture symbols use SymbolSize exactly, with no 16-pixel
                                    ' minimum as theme symbols have.
                                    g.DrawImage(oImage, p.X - oFeature.SymbolSize / 2.0F, p.Y - oFeature.SymbolSize / 2.0F, oFeature.SymbolSize, oFeature.SymbolSize)
                                Else
                                    ' Without a picture, the symbol falls back to the feature's
                                    ' character drawn in its font.
                                    DrawMarker(g, MarkerStyle.Custom, oFeature.SymbolColor, oFeature.SymbolSize, p, oFeature.SymbolFont, oFeature.SymbolChar)
                                End If
                            End If
                            If oFeature.LabelSet Then
                                ' The caption's top-left corner sits at the centroid, 6 pixels
                                ' down, so it appears below and to the right of the symbol.
                                Using b As New SolidBrush(oFeature.LabelColor) : g.DrawString(oFeature.Caption, oFeature.LabelFont, b, p.X, p.Y + 6) : End Using
                            End If
                        End Using
                    Next
                Next
            Next
        End Sub

        ''' <summary>A symbol picture: an Image or the path of an image file (read through a stream, as "\" paths open only there); else Nothing.</summary>
        Private Function SymbolPicture(ByVal oSymbol As Object) As Image
            If TypeOf oSymbol Is Image Then Return CType(oSymbol, Image)
            ' A string that is not an existing file gives Nothing, and callers then fall back to a
            ' character marker. A new Image is made on every call.
            If TypeOf oSymbol Is String AndAlso File.Exists(CStr(oSymbol)) Then Return Image.FromStream(New MemoryStream(File.ReadAllBytes(CStr(oSymbol))))
            Return Nothing
        End Function

        Private Function FeatureKey(ByVal oCFL As CustomFeature, ByVal r As DataRow) As String
            Dim sColumn As String
            Select Case oCFL.FeatureType
                ' Each fixed field names a column of the data rows; other feature types use the
                ' custom MetadataField.
                Case CustomFeature.FeatureField.iSource : sColumn = "IC_Name"
                Case CustomFeature.FeatureField.iArea : sColumn = "Area_ID"
                Case CustomFeature.FeatureField.iIndicator : sColumn = "Indicator_GId"
                Case CustomFeature.FeatureField.iUnit : sColumn = "Unit_GId"
                Case CustomFeature.FeatureField.iSubGroupVal : sColumn = "Subgroup_Val_GId"
                Case CustomFeature.FeatureField.iTime : sColumn = "TimePeriod"
                Case Else : sColumn = oCFL.MetadataField
            End Select
            ' A missing column, or no MetadataField, gives Nothing, and that row matches no
            ' feature.
            If sColumn Is Nothing OrElse Not r.Table.Columns.Contains(sColumn) Then Return Nothing
            Return CStr(r(sColumn)).ToLower
        End Function

        ''' <summary>Layer labels (and the colour theme's, with its values); moved labels at their place with a leader line.</summary>
        Private Sub DrawLabels(ByVal oMap As Map, ByVal g As Graphics, ByVal oTheme As Theme, ByVal iAreaLevel As Integer)
            For Each oLayer As Layer In oMap.Layers
                If Not oLayer.Visible Then Continue For
                If iAreaLevel <> -1 AndAlso oLayer.AreaLevel <> -1 AndAlso oLayer.AreaLevel <> iAreaLevel Then Continue For
                ' Colour-theme labels are only a fallback, used for layers that show no labels of
                ' their own.
                Dim bThemeLabels As Boolean = oTheme IsNot Nothing AndAlso oTheme.LabelVisible
                For Each oShape As Shape In oLayer.Records.Values
                    Dim p As PointF = oMap.ToPixel(oShape.Centroid)
                    ' A custom label for the area takes precedence over layer labels, and layer
                    ' labels take precedence over theme labels.
                    Dim oCustom As CustomLabel = CType(oLayer.ModifiedLabels(oShape.AreaId), CustomLabel)
                    If oCustom IsNot Nothing Then
                        ' A hidden custom label hides every label of that area, including layer
                        ' and theme labels.
                        If Not oCustom.Visible Then Continue For
                        ' The moved label is drawn at its own point, converted from map
                        ' coordinates, with the leader running back to the centroid.
                        Dim q As PointF = oMap.ToPixel(oCustom.DrawPoint)
                        If oCustom.LeaderVisible Then
                            Using oPen As New Pen(oCustom.LeaderColor, oCustom.LeaderWidth)
                                oPen.DashStyle = oCustom.LeaderStyle
                                g.DrawLine(oPen, p, q)
                            End Using
                        End If
                        ' An empty LabelField uses the fixed caption; otherwise the text is built
                        ' from the named field.
                        DrawCentred(g, If(oCustom.LabelField = "", oCustom.Caption, oMap.LabelText(oCustom.LabelField, oCustom.MultiRow, oCustom.Indent, oShape, oTheme)), oCustom.LabelFont, oCustom.ForeColor, q)
                    ElseIf oLayer.LabelVisible Then
                        DrawCentred(g, oMap.GetLabel(oLayer, oShape, oTheme), oLayer.LabelFont, oLayer.LabelColor, p)
                    ElseIf bThemeLabels Then
                        DrawCentred(g, oMap.LabelText(oTheme.LabelField, oTheme.LabelMultirow, oTheme.LabelIndented, oShape, oTheme), oTheme.LabelFont, oTheme.LabelColor, p)
                    End If
                Next
            Next
        End Sub

        Private Sub DrawCentred(ByVal g As Graphics, ByVal s As String, ByVal f As Font, ByVal c As Color, ByVal p As PointF)
            ' The text is measured so that its box, not its top-left corner, is centred on the
            ' point.
            Dim sz As SizeF = g.MeasureString(s, f)
            Using b As New SolidBrush(c) : g.DrawString(s, f, b, p.X - sz.Width / 2, p.Y - sz.Height / 2) : End Using
        End Sub

        Friend Sub DrawMarker(ByVal g As Graphics, ByVal eStyle As MarkerStyle, ByVal c As Color, ByVal iSize As Integer, ByVal p As PointF, ByVal f As Font, ByVal ch As Char)
            ' Every shape fits a square iSize pixels wide centred on p; for example, size 8 spans
            ' 4 pixels either side.
            Dim h As Single = iSize / 2.0F
            Using b As New SolidBrush(c)
                Select Case eStyle
                    Case MarkerStyle.Circle : g.FillEllipse(b, p.X - h, p.Y - h, iSize, iSize)
                    Case MarkerStyle.Square : g.FillRectangle(b, p.X - h, p.Y - h, iSize, iSize)
                    ' The triangle points up, with its base along the bottom of the square.
                    Case MarkerStyle.Triangle : g.FillPolygon(b, New PointF() {New PointF(p.X - h, p.Y + h), New PointF(p.X + h, p.Y + h), New PointF(p.X, p.Y - h)})
                    Case MarkerStyle.Cross
                        ' The cross is drawn with a 2-pixel pen, so it stays visible at small
                        ' sizes.
                        Using oPen As New Pen(c, 2)
                            g.DrawLine(oPen, p.X - h, p.Y, p.X + h, p.Y) : g.DrawLine(oPen, p.X, p.Y - h, p.X, p.Y + h)
                        End Using
                    Case Else
                        ' Any other style draws the character, sized in pixels and at least 4; f
                        ' must not be Nothing here.
                        Using oFont As New Font(f.FontFamily, Math.Max(4, iSize), f.Style, GraphicsUnit.Pixel)
                            Dim sz As SizeF = g.MeasureString(ch, oFont)
                            g.DrawString(ch, oFont, b, p.X - sz.Width / 2, p.Y - sz.Height / 2)
                        End Using
                End Select
            End Using
        End Sub

        Private Sub DrawNorth(ByVal g As Graphics, ByVal x As Single, ByVal y As Single)
            ' The arrow spans y+12 to y+34 under an "N" at the top, within a box about 20 pixels
            ' wide from x.
            g.FillPolygon(Brushes.Black, New PointF() {New PointF(x + 10, y + 12), New PointF(x + 16, y + 34), New PointF(x + 10, y + 29), New PointF(x + 4, y + 34)})
            Using f As New Font("Arial", 8, FontStyle.Bold) : g.DrawString("N", f, Brushes.Black, x + 5, y) : End Using
        End Sub

        ''' <summary>A bar a quarter of the map wide, rounded to 1, 2 or 5 times a power of ten km.</summary>
        Private Sub DrawScale(ByVal oMap As Map, ByVal g As Graphics)
            Dim r As RectangleF = oMap.CurrentExtent
            If r.Width <= 0 Then Exit Sub
            ' Kilometres per pixel are measured along a horizontal line through the middle of the
            ' current extent, divided by the map's pixel width.
            Dim dKmPerPixel As Double = oMap.GetDistance(r.X, r.Y + r.Height / 2, r.X + r.Width, r.Y + r.Height / 2) / oMap.Width
            If dKmPerPixel <= 0 OrElse Double.IsNaN(dKmPerPixel) Then Exit Sub
            Dim dKm As Double = dKmPerPixel * oMap.Width / 4
            ' For example, width 800 at 0.9 km per pixel gives 180 km. The power of ten is 100,
            ' 1.8 rounds down to 1, so the bar is 100 km, about 111 pixels.
            Dim dPow As Double = 10 ^ Math.Floor(Math.Log10(dKm))
            dKm = If(dKm / dPow >= 5, 5, If(dKm / dPow >= 2, 2, 1)) * dPow
            Dim w As Single = CSng(dKm / dKmPerPixel)
            ' The bar sits 10 pixels from the left and 20 pixels above the bottom, with its label
            ' just below it.
            Dim y As Single = oMap.Height - 20
            g.FillRectangle(Brushes.Black, 10, y, w, 4)
            Using f As New Font("Arial", 7) : g.DrawString(dKm & " " & oMap.ScaleUnitText, f, Brushes.Black, 10, y + 5) : End Using
        End Sub

        ''' <summary>Lines of text, each in its font, saved as a picture (PNG data); returns its size.</summary>
        Friend Function TextImage(ByVal sFile As String, ByVal aText As String(), ByVal aFonts As Font()) As Size
            ' The size starts at 1 by 1, so the picture is never empty; every entry of aText needs
            ' a matching entry in aFonts.
            Dim oSize As New Size(1, 1)
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                For i As Integer = 0 To aText.Length - 1
                    ' The first pass only measures, on a throwaway 1-pixel bitmap; Nothing lines
                    ' count as empty strings.
                    Dim sz As SizeF = g.MeasureString(If(aText(i), ""), aFonts(i))
                    ' Width is the widest line, rounded up; height adds up each line's height,
                    ' rounded up.
                    oSize = New Size(Math.Max(oSize.Width, CInt(Math.Ceiling(sz.Width))), oSize.Height + CInt(Math.Ceiling(sz.Height)))
                Next
            End Using
            Using bmp As New Bitmap(oSize.Width, oSize.Height), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Dim y As Single = 0
                For i As Integer = 0 To aText.Length - 1
                    g.DrawString(If(aText(i), ""), aFonts(i), Brushes.Black, 0, y)
                    ' Lines are stacked by their unrounded heights, so they fit within the
                    ' rounded-up total.
                    y += g.MeasureString(If(aText(i), ""), aFonts(i)).Height
                Next
                ' The picture is saved before the bitmap is disposed at the end of the Using
                ' block.
                SavePng(bmp, sFile)
            End Using
            Return oSize
        End Function

        ''' <summary>Writes the image as PNG through a file stream (a path joined with "\" opens under MONO_IOMAP).</summary>
        Friend Sub SavePng(ByVal bmp As Bitmap, ByVal sFile As String)
            ' FileMode.Create replaces any existing file of that name.
            Using oStream As New FileStream(sFile, FileMode.Create)
                bmp.Save(oStream, Imaging.ImageFormat.Png)
            End Using
        End Sub
    End Module

End Namespace
