Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Xml

Namespace Global.Galtario.Userinterface.Mapping

    ''' <summary>One range of a theme: its values, title, count of areas and how it is drawn.</summary>
    <Serializable()> Public Class Legend
        ''' <summary>
        ''' SetRange builds this as "from - to", and the legend image shows it with the count.
        ''' </summary>
        Public Title As String = ""
        ''' <summary>
        ''' RangeFrom and RangeTo are inclusive bounds, compared in Legends.Find after rounding to
        ''' the theme's Decimals.
        ''' </summary>
        Public RangeFrom As Double
        Public RangeTo As Double
        ''' <summary>
        ''' Set by Theme.UpdateLegendBreakCount. For the last legend it is the theme's MissingCount.
        ''' </summary>
        Public ShapeCount As Integer
        Public Color As Color = Color.White
        ''' <summary>Hatch style (0 to 52) for hatch themes.</summary>
        Public FillStyle As Integer = HatchStyle.BackwardDiagonal
        Public MarkerType As MarkerStyle = MarkerStyle.Circle
        Public MarkerSize As Integer = 10
        Public MarkerFont As New Font("Arial", 10)
        Public MarkerChar As Char = "A"c
        ''' <summary>A picture for the symbol: an Image or the path of an image file ("" none).</summary>
        Public SymbolImage As Object
        Public LabelField As String = ""
        Public LabelVisible As Boolean = True
        Public LabelMultiRow As Boolean
        Public LabelIndented As Boolean

        ''' <summary>
        ''' This is a shallow copy: MarkerFont and SymbolImage stay shared with the original.
        ''' </summary>
        Public Function Clone() As Legend
            Return CType(MemberwiseClone(), Legend)
        End Function
    End Class

    ''' <summary>The ranges of a theme; the last one is the "no data" legend.</summary>
    <Serializable()> Public Class Legends
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Legend
            Get
                Return CType(List(iIndex), Legend)
            End Get
        End Property

        Public Function Add(ByVal oLegend As Legend) As Integer
            Return List.Add(oLegend)
        End Function

        ''' <summary>A copy with copies of every legend.</summary>
        Public Function Clone() As Legends
            ' Legends are cloned one by one, so ranges and colours in the copy change
            ' independently, but fonts and images are still shared.
            Dim oCopy As New Legends
            For Each oLegend As Legend In List
                oCopy.Add(oLegend.Clone())
            Next
            Return oCopy
        End Function

        ''' <summary>The legend whose range holds the value (the "no data" legend is not searched).</summary>
        Friend Function Find(ByVal dValue As Double, ByVal iDecimals As Integer) As Legend
            ' Both sides are rounded, so a value matches at the shown precision. With 1 decimal,
            ' 2.04 becomes 2.0 and falls in 1.5 - 2.0. Math.Round rounds halves to even, so 2.25
            ' becomes 2.2.
            Dim dValueR As Double = Math.Round(dValue, iDecimals)
            ' Stopping at Count - 2 leaves out the last legend. The first matching range wins. An
            ' empty list, or a value outside every range, gives Nothing.
            For i As Integer = 0 To List.Count - 2
                If dValueR >= Math.Round(Item(i).RangeFrom, iDecimals) AndAlso dValueR <= Math.Round(Item(i).RangeTo, iDecimals) Then Return Item(i)
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A theme shows one indicator, unit and subgroup on the map: the areas' values split into
    ''' ranges (its legends), drawn as colours, hatches, symbols, labels, dots or charts.
    ''' </summary>
    Public Class Theme
        Public ID As String = ""
        Public Name As String = ""
        ''' <summary>
        ''' Decides how GetLegendImage draws swatches, and whether GetActiveTheme prefers this
        ''' theme.
        ''' </summary>
        Public Type As ThemeType = ThemeType.Color
        Public Visible As Boolean = True
        ''' <summary>
        ''' SetRange and Load replace this object, so anything holding the old collection no longer
        ''' sees the theme's legends.
        ''' </summary>
        Public Legends As New Legends
        Public BreakType As BreakType = BreakType.Quantile
        ''' <summary>
        ''' The number of value ranges. SetRange treats values below 1 as 1, and the "no data"
        ''' legend is extra.
        ''' </summary>
        Public BreakCount As Integer = 4
        ''' <summary>
        ''' The number of decimal places used for range titles, for rounding breaks and for matching
        ''' values to ranges.
        ''' </summary>
        Public Decimals As Integer = 1
        ''' <summary>
        ''' GetBreaks pins the outer ranges to Minimum and Maximum. Quantile breaks ignore values
        ''' outside them.
        ''' </summary>
        Public Minimum As Double
        Public Maximum As Double
        ''' <summary>AreaInfo by area id: the value each area shows.</summary>
        Public AreaIndexes As New Hashtable
        ''' <summary>Every data row of the theme (Area_ID, TimePeriod_NId, TimePeriod, Data_Value, ...).</summary>
        Public Data As DataTable

        Public IndicatorNId() As String = New String() {""}
        Public IndicatorName() As String = New String() {""}
        Public UnitNId As Integer
        Public UnitName As String = ""
        Public SubgroupNId() As String = New String() {""}
        Public SubgroupName() As String = New String() {""}
        ''' <summary>Chart themes: "1"/"0" per subgroup and its bar colour as HTML.</summary>
        Public SubgroupVisible() As String = New String() {"1"}
        Public SubgroupFillStyle() As String = New String() {"#4060C0"}
        ''' <summary>Layer id -> Boolean: whether the theme is drawn on that layer.</summary>
        Public LayerVisibility As New Hashtable

        Public LegendTitle As String = ""
        Public LegendFont As New Font("Arial", 9, FontStyle.Bold)
        Public LegendColor As Color = Color.Black
        Public LegendBodyFont As New Font("Arial", 8)
        Public LegendBodyColor As Color = Color.Black
        Public LegendIsExpanded As Boolean = True
        Public LabelVisible As Boolean
        Public LabelField As String = "1"
        Public LabelFont As New Font("Arial", 8)
        Public LabelColor As Color = Color.Black
        Public LabelMultirow As Boolean
        Public LabelIndented As Boolean
        Public BorderColor As Color = Color.DimGray
        Public BorderStyle As Integer = DashStyle.Solid
        Public BorderWidth As Single = 1
        Public X_Offset As Single
        Public Y_Offset As Single

        Public DotSize As Single = 3
        Public DotColor As Color = Color.Black
        Public DotValue As Double = 1
        Public DotStyle As MarkerStyle = MarkerStyle.Circle
        Public DotFont As New Font("Webdings", 3)
        Public DotChar As Char = "="c

        Public ChartSize As Integer = 10
        Public ChartWidth As Integer = 5
        Public DisplayChartData As Boolean
        Public ChartLeaderVisible As Boolean = True
        Public ChartLeaderColor As Color = Color.Black
        Public ChartLeaderStyle As Integer = DashStyle.Solid
        Public ChartLeaderWidth As Integer = 1
        ''' <summary>Moved charts: "layerId_areaId" -> PointF in map coordinates.</summary>
        Public ModifiedCharts As New Hashtable

        ''' <summary>With MultiLegend on, one Legends per value of MultiLegendCriteria (by key).</summary>
        Public MultiLegend As Boolean
        Public MultiLegendCol As New Hashtable
        Public MultiLegendCriteria As String = ""

        ''' <summary>Rebuilds the legends from the values, BreakType, BreakCount, Minimum and Maximum.</summary>
        Public Sub SetRange(ByVal aColors As Color(), ByVal oMissing As Color, ByVal sMissingTitle As String)
            ' Values are sorted because quantile breaks pick range bounds by position in the
            ' sorted list.
            Dim oValues As New List(Of Double)
            For Each oInfo As AreaInfo In AreaIndexes.Values
                oValues.Add(oInfo.DataValue)
            Next
            oValues.Sort()
            ' The old legends are kept during the rebuild, so colours, hatches and custom ranges
            ' can carry over.
            Dim oOld As Legends = Legends
            Legends = New Legends
            Dim n As Integer = Math.Max(1, BreakCount)
            Dim aBreaks As Double() = GetBreaks(oValues, n, oOld)
            For i As Integer = 0 To n - 1
                Dim oLegend As New Legend
                oLegend.RangeFrom = aBreaks(2 * i)
                oLegend.RangeTo = aBreaks(2 * i + 1)
                oLegend.Title = FormatNumber(oLegend.RangeFrom, Decimals, TriState.True, TriState.False, TriState.False) & " - " & FormatNumber(oLegend.RangeTo, Decimals, TriState.True, TriState.False, TriState.False)
                ' Range i keeps its old colour and hatch only if the old theme had more than i
                ' ranges, not counting "no data". New ranges take the colour ramp and hatch (i *
                ' 3) Mod 53, which stays in 0 to 52; range 18 gets 54 Mod 53 = 1.
                If i < oOld.Count - 1 Then
                    oLegend.Color = oOld(i).Color
                    oLegend.FillStyle = oOld(i).FillStyle
                Else
                    oLegend.Color = PickColor(aColors, i, n)
                    oLegend.FillStyle = (i * 3) Mod 53
                End If
                ' Symbol sizes grow by range: 6, 8, 10 and so on.
                oLegend.MarkerSize = 6 + 2 * i
                Legends.Add(oLegend)
            Next
            Dim oNoData As New Legend
            oNoData.Title = sMissingTitle
            ' The "no data" legend keeps the previous last legend's colour. oMissing applies only
            ' when there were no legends before.
            oNoData.Color = If(oOld.Count > 0, oOld(oOld.Count - 1).Color, oMissing)
            Legends.Add(oNoData)
            UpdateLegendBreakCount()
        End Sub

        ''' <summary>From/to pairs of the n ranges.</summary>
        Private Function GetBreaks(ByVal oValues As List(Of Double), ByVal n As Integer, ByVal oOld As Legends) As Double()
            ' Element 2i is the start of range i and element 2i + 1 is its end.
            Dim a(2 * n - 1) As Double
            ' The smallest step at the theme's precision, for example 0.1 with 1 decimal.
            Dim dStep As Double = 1 / (10 ^ Decimals)
            Dim dMin As Double = Minimum, dMax As Double = Maximum
            Select Case BreakType
                Case BreakType.Quantile
                    ' With no values between Minimum and Maximum, Minimum alone is used so the
                    ' indexes below stay valid.
                    Dim oIn As New List(Of Double)
                    For Each d As Double In oValues
                        If d >= dMin AndAlso d <= dMax Then oIn.Add(d)
                    Next
                    If oIn.Count = 0 Then oIn.Add(dMin)
                    For i As Integer = 0 To n - 1
                        ' Range i spans sorted positions floor(i·count/n) to floor((i+1)·count/n)
                        ' - 1, and never ends before it starts. 10 values in 4 ranges give 0–1,
                        ' 2–4, 5–6 and 7–9.
                        Dim iFirst As Integer = CInt(Math.Floor(i * oIn.Count / n))
                        Dim iLast As Integer = Math.Max(iFirst, CInt(Math.Floor((i + 1) * oIn.Count / n)) - 1)
                        a(2 * i) = Math.Round(oIn(Math.Min(iFirst, oIn.Count - 1)), Decimals)
                        a(2 * i + 1) = Math.Round(oIn(Math.Min(iLast, oIn.Count - 1)), Decimals)
                    Next
                    ' Each range starts just above the one before, so values between two areas' values belong somewhere.
                    For i As Integer = 1 To n - 1
                        a(2 * i) = Math.Round(a(2 * i - 1) + dStep, Decimals)
                        ' With fewer values than ranges, neighbouring ranges can share a value.
                        ' Raising the end to at least the new start keeps each range from running
                        ' backwards.
                        a(2 * i + 1) = Math.Max(a(2 * i + 1), a(2 * i))
                    Next
                    ' The outer bounds come from Minimum and Maximum rather than from the smallest
                    ' and largest value in range.
                    a(0) = dMin : a(2 * n - 1) = dMax
                Case BreakType.StdDev
                    Dim dMean As Double = 0, dSd As Double = 0
                    ' Mean and population deviation (divided by the count) use all values, not
                    ' only those between Minimum and Maximum. With no values, both stay 0.
                    If oValues.Count > 0 Then
                        For Each d As Double In oValues : dMean += d : Next
                        dMean /= oValues.Count
                        For Each d As Double In oValues : dSd += (d - dMean) ^ 2 : Next
                        dSd = Math.Sqrt(dSd / oValues.Count)
                    End If
                    ' Ranges one deviation wide, centred on the mean; the outer ones reach Minimum and Maximum.
                    For i As Integer = 0 To n - 1
                        ' Range i ends at mean + (i + 1 - n/2) deviations, clamped to
                        ' Minimum..Maximum. With n = 4, mean 50 and deviation 10, the ends are 40,
                        ' 50, 60 and Maximum. n/2 is real division, so n = 3 gives 45, 55 and
                        ' Maximum.
                        a(2 * i + 1) = If(i = n - 1, dMax, Math.Max(dMin, Math.Min(dMax, Math.Round(dMean + (i + 1 - n / 2) * dSd, Decimals))))
                        a(2 * i) = If(i = 0, dMin, Math.Min(dMax, a(2 * i - 1) + dStep))
                    Next
                Case BreakType.CustomBreak
                    ' Old custom ranges are reused only when there are exactly n of them plus "no
                    ' data". Load sets BreakCount to match so its ranges survive here.
                    If oOld.Count - 1 = n Then
                        For i As Integer = 0 To n - 1
                            a(2 * i) = oOld(i).RangeFrom : a(2 * i + 1) = oOld(i).RangeTo
                        Next
                    Else
                        Return EqualSize(n, dMin, dMax, dStep)
                    End If
                ' Every other break type gets equal-width ranges.
                Case Else
                    Return EqualSize(n, dMin, dMax, dStep)
            End Select
            Return a
        End Function

        ''' <summary>
        ''' Splits Minimum..Maximum into n equal widths and rounds the ends. 0 to 100 in 4 ranges
        ''' with 1 decimal gives 0–25, 25.1–50, 50.1–75 and 75.1–100.
        ''' </summary>
        Private Function EqualSize(ByVal n As Integer, ByVal dMin As Double, ByVal dMax As Double, ByVal dStep As Double) As Double()
            Dim a(2 * n - 1) As Double
            Dim dWidth As Double = (dMax - dMin) / n
            For i As Integer = 0 To n - 1
                ' Starts are capped at Maximum so a very narrow interval cannot push a range past
                ' it.
                a(2 * i) = If(i = 0, dMin, Math.Min(dMax, a(2 * i - 1) + dStep))
                a(2 * i + 1) = If(i = n - 1, dMax, Math.Round(dMin + (i + 1) * dWidth, Decimals))
            Next
            Return a
        End Function

        ''' <summary>
        ''' Uses a light-yellow-to-dark-red pair when no colours are given. Exactly n colours map
        ''' one per range. Otherwise only the first and last are blended, at i/(n-1): 0, 0.5 and 1
        ''' for three ranges.
        ''' </summary>
        Private Shared Function PickColor(ByVal aColors As Color(), ByVal i As Integer, ByVal n As Integer) As Color
            If aColors Is Nothing OrElse aColors.Length = 0 Then aColors = New Color() {Color.LightYellow, Color.DarkRed}
            If n = aColors.Length Then Return aColors(i)
            Return Blend(aColors(0), aColors(aColors.Length - 1), If(n <= 1, 0, i / (n - 1)))
        End Function

        ''' <summary>
        ''' Red, green and blue are each interpolated linearly, where f = 0 gives c1 and f = 1 gives
        ''' c2. The result is opaque.
        ''' </summary>
        Friend Shared Function Blend(ByVal c1 As Color, ByVal c2 As Color, ByVal f As Double) As Color
            Return Color.FromArgb(CInt(c1.R + (CInt(c2.R) - c1.R) * f), CInt(c1.G + (CInt(c2.G) - c1.G) * f), CInt(c1.B + (CInt(c2.B) - c1.B) * f))
        End Function

        ''' <summary>Counts the areas in each range again; the "no data" legend counts the areas without a value.</summary>
        Public Sub UpdateLegendBreakCount()
            ' Without legends there is no last legend to take the missing count.
            If Legends.Count = 0 Then Exit Sub
            For Each oLegend As Legend In Legends : oLegend.ShapeCount = 0 : Next
            ' An area whose value lies outside every range is counted nowhere.
            For Each oInfo As AreaInfo In AreaIndexes.Values
                Dim oLegend As Legend = Legends.Find(oInfo.DataValue, Decimals)
                If oLegend IsNot Nothing Then oLegend.ShapeCount += 1
            Next
            ' The "no data" count is MissingCount, not the number of AreaIndexes entries.
            Legends(Legends.Count - 1).ShapeCount = MissingCount
        End Sub

        ''' <summary>Shapes of the area level drawn that have no value (set by the map).</summary>
        Friend MissingCount As Integer

        ''' <summary>Spreads the colours evenly from the first range's colour to the last range's.</summary>
        Public Sub Smooth()
            SmoothLegends(Legends)
            If MultiLegend Then
                For Each oLegends As Legends In MultiLegendCol.Values
                    SmoothLegends(oLegends)
                Next
            End If
        End Sub

        Private Shared Sub SmoothLegends(ByVal oLegends As Legends)
            ' n counts ranges without "no data", which keeps its colour. Fewer than two ranges
            ' leave nothing to spread.
            Dim n As Integer = oLegends.Count - 1
            If n < 2 Then Exit Sub
            Dim c1 As Color = oLegends(0).Color, c2 As Color = oLegends(n - 1).Color
            For i As Integer = 0 To n - 1
                ' The first and last ranges keep their colours. With 4 ranges, the middle two move
                ' 1/3 and 2/3 of the way.
                oLegends(i).Color = Blend(c1, c2, i / (n - 1))
            Next
        End Sub

        ''' <summary>The legend an area is drawn with, or Nothing when it has no value.</summary>
        Friend Function GetLegend(ByVal sAreaId As String) As Legend
            ' An area missing from AreaIndexes gets the "no data" legend. A value outside every
            ' range gives Nothing, as does any area when there are no legends.
            Dim oInfo As AreaInfo = CType(AreaIndexes(sAreaId), AreaInfo)
            If oInfo Is Nothing Then
                If Legends.Count > 0 Then Return Legends(Legends.Count - 1)
                Return Nothing
            End If
            Return Legends.Find(oInfo.DataValue, Decimals)
        End Function

        ''' <summary>Saves the ranges, titles and colours (a .plf legend file) as XML.</summary>
        Public Sub Save(ByVal sFile As String)
            Dim oDoc As New XmlDocument
            Dim oRoot As XmlElement = oDoc.CreateElement("Legends")
            ' Load does not read these root attributes back.
            oRoot.SetAttribute("BreakType", CStr(CInt(BreakType)))
            oRoot.SetAttribute("BreakCount", CStr(BreakCount))
            oRoot.SetAttribute("Decimals", CStr(Decimals))
            oDoc.AppendChild(oRoot)
            ' The "no data" legend is written too, as the last element.
            For Each oLegend As Legend In Legends
                Dim oEl As XmlElement = oDoc.CreateElement("Legend")
                oEl.SetAttribute("Title", oLegend.Title)
                ' Invariant culture keeps the decimal point the same on every locale, matching the
                ' parse in Load.
                oEl.SetAttribute("From", oLegend.RangeFrom.ToString(Globalization.CultureInfo.InvariantCulture))
                oEl.SetAttribute("To", oLegend.RangeTo.ToString(Globalization.CultureInfo.InvariantCulture))
                ' Colours are stored as HTML text, a name for named colours and #RRGGBB otherwise,
                ' which ColorTranslator.FromHtml reads back.
                oEl.SetAttribute("Color", ColorTranslator.ToHtml(oLegend.Color))
                oRoot.AppendChild(oEl)
            Next
            oDoc.Save(sFile)
        End Sub

        ''' <summary>Applies a saved legend file: its colours, ranges and/or titles.</summary>
        Friend Sub Load(ByVal sFile As String, ByVal bColors As Boolean, ByVal bRanges As Boolean, ByVal bLabels As Boolean)
            Dim oDoc As New XmlDocument
            oDoc.Load(sFile)
            Dim oNodes As XmlNodeList = oDoc.DocumentElement.SelectNodes("Legend")
            ' Ranges are taken over only if the file has at least one range plus its last element,
            ' and the theme has its "no data" legend.
            If bRanges AndAlso oNodes.Count > 1 AndAlso Legends.Count > 0 Then
                ' CustomBreak, with BreakCount equal to the new range count, makes a later
                ' SetRange keep these ranges.
                BreakType = BreakType.CustomBreak
                ' The file's ranges, then this theme's "no data" legend, which stays last.
                Dim oNew As New Legends
                For i As Integer = 0 To oNodes.Count - 2
                    ' Existing legends are reused by position so their hatches and markers
                    ' survive. Extra ranges get default legends.
                    oNew.Add(If(i < Legends.Count - 1, Legends(i), New Legend))
                Next
                oNew.Add(Legends(Legends.Count - 1))
                Legends = oNew
                BreakCount = Legends.Count - 1
            End If
            ' Elements apply by position up to the shorter list. When the counts match, the file's
            ' last element lands on the theme's "no data" legend.
            For i As Integer = 0 To Math.Min(oNodes.Count, Legends.Count) - 1
                Dim oEl As XmlElement = CType(oNodes(i), XmlElement)
                If bRanges Then
                    Legends(i).RangeFrom = Double.Parse(oEl.GetAttribute("From"), Globalization.CultureInfo.InvariantCulture)
                    Legends(i).RangeTo = Double.Parse(oEl.GetAttribute("To"), Globalization.CultureInfo.InvariantCulture)
                    ' When titles are not loaded, range titles are rebuilt from the new bounds.
                    ' The "no data" title is left alone.
                    If Not bLabels AndAlso i < Legends.Count - 1 Then Legends(i).Title = FormatNumber(Legends(i).RangeFrom, Decimals) & " - " & FormatNumber(Legends(i).RangeTo, Decimals)
                End If
                If bColors Then Legends(i).Color = ColorTranslator.FromHtml(oEl.GetAttribute("Color"))
                If bLabels Then Legends(i).Title = oEl.GetAttribute("Title")
            Next
            UpdateLegendBreakCount()
        End Sub

        ''' <summary>
        ''' Draws the legend (title and one row per range with its count) into folder\name.ext and
        ''' returns its size. The image is written as PNG data whatever the extension.
        ''' </summary>
        Public Function GetLegendImage(ByVal sFolder As String, ByVal sName As String, ByVal sExt As String, ByVal bPointShape As Boolean) As Size
            ' Rows are at least 16 pixels tall, or the body font height plus 4.
            Dim iRow As Integer = CInt(Math.Max(16, LegendBodyFont.GetHeight() + 4))
            Dim iTitle As Integer = CInt(LegendFont.GetHeight() + 6)
            Dim iWidth As Integer = 200
            ' Text is measured on a 1×1 bitmap because the final size is known only after every
            ' title is measured.
            Using bmpMeasure As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmpMeasure)
                iWidth = CInt(Math.Max(g.MeasureString(LegendTitle, LegendFont).Width + 10, iWidth))
                For Each oLegend As Legend In Legends
                    ' 30 pixels cover the swatch column and 10 more are margin. The width never
                    ' drops below 200.
                    iWidth = CInt(Math.Max(iWidth, 30 + g.MeasureString(oLegend.Title & " (" & oLegend.ShapeCount & ")", LegendBodyFont).Width + 10))
                Next
            End Using
            ' The image has one row per legend, "no data" included, below the title.
            Dim oSize As New Size(iWidth, iTitle + iRow * Legends.Count + 4)
            Using bmp As New Bitmap(oSize.Width, oSize.Height), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Using b As New SolidBrush(LegendColor) : g.DrawString(LegendTitle, LegendFont, b, 2, 2) : End Using
                Dim y As Integer = iTitle
                For Each oLegend As Legend In Legends
                    Dim r As New Rectangle(4, y + 2, 20, iRow - 4)
                    Select Case Type
                        Case ThemeType.Hatch
                            ' Mod 53 keeps any FillStyle value within the hatch styles 0 to 52.
                            Using b As New HatchBrush(CType(oLegend.FillStyle Mod 53, HatchStyle), oLegend.Color, Color.White) : g.FillRectangle(b, r) : End Using
                        Case ThemeType.Symbol
                            ' The marker is capped at the swatch height so large sizes stay inside
                            ' their row.
                            MapDraw.DrawMarker(g, oLegend.MarkerType, oLegend.Color, Math.Min(oLegend.MarkerSize, iRow - 4), New PointF(r.X + r.Width / 2.0F, r.Y + r.Height / 2.0F), oLegend.MarkerFont, oLegend.MarkerChar)
                        Case Else
                            Using b As New SolidBrush(oLegend.Color) : g.FillRectangle(b, r) : End Using
                    End Select
                    g.DrawRectangle(Pens.Gray, r)
                    Using b As New SolidBrush(LegendBodyColor) : g.DrawString(oLegend.Title & " (" & oLegend.ShapeCount & ")", LegendBodyFont, b, 30, y + 2) : End Using
                    y += iRow
                Next
                SavePng(bmp, Path.Combine(sFolder, sName & "." & sExt))
            End Using
            Return oSize
        End Function
    End Class

    ''' <summary>The themes of a map. Colour themes stand first.</summary>
    Public Class Themes
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As Theme
            Get
                Return CType(List(iIndex), Theme)
            End Get
        End Property

        ''' <summary>
        ''' A linear search where the first matching ID wins. An unknown ID gives Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal sID As String) As Theme
            Get
                For Each oTheme As Theme In List
                    If oTheme.ID = sID Then Return oTheme
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal oTheme As Theme) As Integer
            ' A theme without an ID is given one first, so look-ups by ID can find it.
            If oTheme.ID.Length = 0 Then oTheme.ID = NewID()
            Return List.Add(oTheme)
        End Function

        Public Sub Insert(ByVal iIndex As Integer, ByVal oTheme As Theme)
            If oTheme.ID.Length = 0 Then oTheme.ID = NewID()
            List.Insert(iIndex, oTheme)
        End Sub

        Public Sub Remove(ByVal iIndex As Integer)
            ' Out-of-range indexes are ignored.
            If iIndex >= 0 AndAlso iIndex < List.Count Then List.RemoveAt(iIndex)
        End Sub

        ''' <summary>Moves the theme at iFrom to iTo.</summary>
        Public Sub Move(ByVal iFrom As Integer, ByVal iTo As Integer)
            ' iTo is a position after the removal: moving 0 to 2 in A, B, C gives B, C, A. iFrom
            ' must exist and iTo may be at most Count - 1, or the list throws.
            Dim oTheme As Object = List(iFrom)
            List.RemoveAt(iFrom)
            List.Insert(iTo, oTheme)
        End Sub

        ''' <summary>The visible colour theme, else the first visible theme, else Nothing.</summary>
        Public Function GetActiveTheme() As Theme
            ' A visible colour theme wins over any theme listed before it. Otherwise list order
            ' decides.
            For Each oTheme As Theme In List
                If oTheme.Visible AndAlso oTheme.Type = ThemeType.Color Then Return oTheme
            Next
            For Each oTheme As Theme In List
                If oTheme.Visible Then Return oTheme
            Next
            Return Nothing
        End Function

        Public Function IndexOf(ByVal oTheme As Theme) As Integer
            ' Returns -1 when the theme is not in the list.
            Return List.IndexOf(oTheme)
        End Function

        Private Function NewID() As String
            ' Counts up from Count + 1 until "T" plus the number is free. With T1 and T3 present
            ' it tries T3, then settles on T4.
            Dim i As Integer = List.Count
            Do
                i += 1
            Loop While Item("T" & i) IsNot Nothing
            Return "T" & i
        End Function
    End Class

End Namespace
