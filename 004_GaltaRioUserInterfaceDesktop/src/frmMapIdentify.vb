' Shows the attributes of one clicked map area in a two-column list view, with labels taken from
' the language file. SetInfo takes a string array of layer key, area id and area name, and looks
' up the theme's indicator, unit, subgroup, time and value for that area. When the clicked layer
' is a polygon buffer, SetInfo also lays the buffer over the target layers in screen coordinates.
' It then appends the count, sum and average of theme values for the shapes that fall inside. The
' Load handler builds the columns and captions, and right-to-left layout follows gbRTL.
Imports GaltaRio.Userinterface.Mapping
Imports System.Xml
Imports System.Windows.Forms

Public Class frmMapIdentify : Inherits RTLForm
   ''' <summary>
   ''' Map passed to the constructor; SetInfo reads its themes, its layers and its transform matrix.
   ''' </summary>
   Private moMap As Map

   Public Sub New(ByRef oMap As Map)
      MyBase.New()

      moMap = oMap

      InitializeComponent()

      Me.Mirrored = gbRTL
      Me.lvIdentify.Mirrored = gbRTL
   End Sub
   ''' <summary>
   ''' Ret(0) must be a key of moMap.Layers, Ret(1) is the area id and the key into the theme's
   ''' AreaIndexes, and Ret(2) is the area name shown as given.
   ''' </summary>
   Public Sub SetInfo(ByVal Ret() As String)

      Dim oTheme As Theme = moMap.Themes.GetActiveTheme
      Dim xdc As XmlDocument
      Dim i As Integer
      Dim pShape As Shape

      ' Without an active theme, the first visible theme in index order is used; if none is
      ' visible, oTheme stays Nothing, the indicator rows show labels only and the buffer
      ' statistics are skipped.
      If IsNothing(oTheme) Then
         For i = 0 To moMap.Themes.Count - 1
            If moMap.Themes.Item(i).Visible = True Then
               oTheme = moMap.Themes.Item(i)
               Exit For
            End If
         Next i
      End If
      Dim oLayer As Layer = moMap.Layers.Item(Ret(0))
      xdc = GetLanguageFile()

      lblLayer.Text = oLayer.LayerName
      Dim lviewAreaId As New ListViewItem(GetLngStringValue(xdc, "AREAID"))
      Dim lviewAreaName As New ListViewItem(GetLngStringValue(xdc, "AREANAME"))
      Dim lviewIndicator As New ListViewItem(GetLngStringValue(xdc, "INDICATOR"))
      Dim lviewUnit As New ListViewItem(GetLngStringValue(xdc, "UNIT"))
      Dim lviewSubg As New ListViewItem(GetLngStringValue(xdc, "SUBGROUP"))
      Dim lviewTime As New ListViewItem(GetLngStringValue(xdc, "TIMEPERIOD"))
      Dim lviewData As New ListViewItem(GetLngStringValue(xdc, "DATA"))

      lviewAreaId.SubItems.Add(Ret(1))
      lviewAreaName.SubItems.Add(Ret(2))

      Dim Info As AreaInfo
      If (Not IsNothing(oTheme)) Then
         lviewIndicator.SubItems.Add(oTheme.IndicatorName(0))
         lviewUnit.SubItems.Add(oTheme.UnitName)
         lviewSubg.SubItems.Add(oTheme.SubgroupName(0))
         ' Time and data appear only if the theme holds an entry for this area id; otherwise those
         ' rows keep their label with an empty value.
         If oTheme.AreaIndexes.ContainsKey(Ret(1)) Then
            lviewTime.SubItems.Add(CType(oTheme.AreaIndexes.Item(Ret(1)), AreaInfo).Time)
            lviewData.SubItems.Add(CType(oTheme.AreaIndexes.Item(Ret(1)), AreaInfo).DataValue)
         End If
      End If

      ' Clearing first lets SetInfo be called again on the same form without stacking rows.
      Me.lvIdentify.Items.Clear()
      Me.lvIdentify.Items.AddRange(New ListViewItem() {lviewAreaId, lviewAreaName, lviewIndicator, _
                                 lviewUnit, lviewSubg, lviewTime, lviewData})

      ' Buffer statistics need both a PolygonBuffer layer and a theme, because every counted value
      ' comes from oTheme.AreaIndexes.
      If oLayer.LayerType = ShapeType.PolygonBuffer And Not IsNothing(oTheme) Then

         Dim pPath As New Drawing2D.GraphicsPath
         Dim pPoints(0) As PointF
         Dim p() As Single = moMap.TransMatrix
         ' The map's six-element TransMatrix is read as an affine matrix (m11, m12, m21, m22, dx,
         ' dy), taking map coordinates to screen coordinates.
         Dim mat As New Drawing2D.Matrix(p(0), p(1), p(2), p(3), p(4), p(5))
         Dim ie As System.Collections.IDictionaryEnumerator


         'pick up all the shapes at current extent
         ie = (oLayer.Records.GetEnumerator)
         pPath.Reset()
         ' Winding fill keeps overlapping buffer parts filled, where alternate mode would turn
         ' their overlaps into holes.
         pPath.FillMode = System.Drawing.Drawing2D.FillMode.Winding

         Do While ie.MoveNext
            pShape = ie.Value
            For j As Integer = 0 To pShape.Parts.Count - 1
               pPath.AddPolygon(pShape.Parts.Item(j))
            Next j
         Loop

         pPath.Transform(mat)
         ' The buffer region is built before pPath is reset and reused for each target polygon
         ' below.
         Dim pRegion As New Region(pPath)

         ' total counts every shape touching the buffer; count and sum cover only those shapes
         ' that also have a value in the theme.
         Dim sum As Single
         Dim count As Integer
         Dim total As Integer
         Dim oTargetLayer As Layer

         ' A target id of "-1" means every layer of the map is scanned; any other id names the
         ' single target layer.
         If oLayer.BufferTargetLayerId = "-1" Then

            For Each oTargetLayer In moMap.Layers
               ie = oTargetLayer.Records.GetEnumerator
               ' Only point and polygon layer types are handled; other types, including the buffer
               ' layer itself, match no case and are skipped.
               Select Case oTargetLayer.LayerType
                  Case ShapeType.Point, ShapeType.PointCustom, ShapeType.PointFeature
                     Do While ie.MoveNext

                        pShape = ie.Value

                        'Transform the point shape
                        pPoints(0) = pShape.Parts.Item(0)
                        ' Only the first part is taken as the point's location, and it is mapped
                        ' to screen space so it is tested against the region in the same
                        ' coordinates.
                        mat.TransformPoints(pPoints)
                        If pRegion.IsVisible(pPoints(0)) Then
                           If oTheme.AreaIndexes.ContainsKey(pShape.AreaId) Then
                              sum += CType(oTheme.AreaIndexes.Item(pShape.AreaId), AreaInfo).DataValue
                              count += 1
                           End If
                           total += 1
                        End If
                     Loop
                  Case ShapeType.PolygonCustom, ShapeType.Polygon, ShapeType.PolygonFeature
                     Dim rgn2 As Region

                     ' The Graphics is needed only for Region.GetBounds and is disposed after the
                     ' loop.
                     Dim g As Graphics = CreateGraphics()

                     Do While ie.MoveNext
                        pShape = ie.Value
                        ' The shared path is cleared so that each target shape is tested on its
                        ' own parts alone.
                        pPath.Reset()

                        For j As Integer = 0 To pShape.Parts.Count - 1
                           pPath.AddPolygon(pShape.Parts.Item(j))
                        Next j

                        pPath.Transform(mat)
                        If rgn2 IsNot Nothing Then rgn2.Dispose()
                        ' The buffer is cloned for each shape, because Intersect changes the
                        ' region it is called on; non-empty bounds after the intersection mean the
                        ' shape overlaps the buffer.
                        rgn2 = pRegion.Clone
                        'Intersect boundary of shape and buffer poligon
                        rgn2.Intersect(pPath)
                        'Exclude any shapes not falling inside the boundary

                        If Not rgn2.GetBounds(g).IsEmpty Then
                           If oTheme.AreaIndexes.ContainsKey(pShape.AreaId) Then
                              sum += CType(oTheme.AreaIndexes.Item(pShape.AreaId), AreaInfo).DataValue
                              count += 1
                           End If
                           total += 1
                        End If
                     Loop
                     If rgn2 IsNot Nothing Then rgn2.Dispose()
                     g.Dispose()
               End Select

            Next
         Else

            ' The same point and polygon tests as above, limited to the one layer named by
            ' BufferTargetLayerId.
            oTargetLayer = moMap.Layers.Item(oLayer.BufferTargetLayerId)
            ie = oTargetLayer.Records.GetEnumerator
            Select Case oTargetLayer.LayerType
               Case ShapeType.Point, ShapeType.PointCustom, ShapeType.PointFeature
                  Do While ie.MoveNext

                     pShape = ie.Value

                     'Transform the point shape
                     pPoints(0) = pShape.Parts.Item(0)
                     mat.TransformPoints(pPoints)
                     If pRegion.IsVisible(pPoints(0)) Then
                        If oTheme.AreaIndexes.ContainsKey(pShape.AreaId) Then
                           sum += CType(oTheme.AreaIndexes.Item(pShape.AreaId), AreaInfo).DataValue
                           count += 1
                        End If
                        total += 1
                     End If
                  Loop
               Case ShapeType.PolygonCustom, ShapeType.Polygon, ShapeType.PolygonFeature
                  Dim rgn2 As Region

                  Dim g As Graphics = CreateGraphics()

                  Do While ie.MoveNext
                     pShape = ie.Value
                     pPath.Reset()

                     For j As Integer = 0 To pShape.Parts.Count - 1
                        pPath.AddPolygon(pShape.Parts.Item(j))
                     Next j

                     pPath.Transform(mat)
                     If rgn2 IsNot Nothing Then rgn2.Dispose()
                     rgn2 = pRegion.Clone
                     'Intersect boundary of shape and buffer poligon
                     rgn2.Intersect(pPath)
                     'Exclude any shapes not falling inside the boundary

                     If Not rgn2.GetBounds(g).IsEmpty Then
                        If oTheme.AreaIndexes.ContainsKey(pShape.AreaId) Then
                           sum += CType(oTheme.AreaIndexes.Item(pShape.AreaId), AreaInfo).DataValue
                           count += 1
                        End If
                        total += 1
                     End If
                  Loop
                  If rgn2 IsNot Nothing Then rgn2.Dispose()
                  g.Dispose()
            End Select
         End If

         ' A row with empty text separates the area details from the buffer statistics.
         Dim lviewNull As New ListViewItem("")
         Dim lviewCount As New ListViewItem(GetLngStringValue(xdc, "COUNT"))
         Dim lviewSum As New ListViewItem(GetLngStringValue(xdc, "SUM"))
         Dim lviewAverage As New ListViewItem(GetLngStringValue(xdc, "AVERAGE"))

         ' Example: three shapes touch the buffer and two of them have values 10 and 20, giving
         ' total 3, a fixed-point sum of 30 and an average of 15.
         lviewCount.SubItems.Add(total)
         ' A sum of zero or below leaves the sum value blank.
         If sum > 0 Then
            lviewSum.SubItems.Add(Format(sum, "F"))
         End If
         ' The count check keeps the average from dividing by zero when no touched shape has theme
         ' data.
         If count > 0 Then
            lviewAverage.SubItems.Add(CType(sum / count, String))
         End If

         Me.lvIdentify.Items.AddRange(New ListViewItem() {lviewNull, lviewCount, lviewSum, _
                                           lviewAverage})

         ' The region and path are disposed here; the Graphics and the cloned regions were already
         ' disposed inside each polygon case.
         pRegion.Dispose()
         pPath.Dispose()

         ie = Nothing
         oTargetLayer = Nothing
         pShape = Nothing

      End If


      oTheme = Nothing
      oLayer = Nothing
      xdc = Nothing

   End Sub

   Private Sub frmMapIdentify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      Dim xdc As XmlDocument = GetLanguageFile()
      Dim ctips As ToolTip

      lvIdentify.View = View.Details
      lvIdentify.Columns.Clear()
      ' Details view with an Item column of width 100 and a Value column of width 180; SetInfo
      ' puts labels in the first column and values as subitems.
      lvIdentify.Columns.Add(GetLngStringValue(xdc, "ITEM"), 100, HorizontalAlignment.Left)
      lvIdentify.Columns.Add(GetLngStringValue(xdc, "VALUE"), 180, HorizontalAlignment.Left)

      Me.Text = GetLngStringValue(xdc, "IDENTIFY")
      ctips = New ToolTip()
      ctips.SetToolTip(btnOk, GetLngStringValue(xdc, "OK"))

      ApplyLanguageSettings()

      ctips = Nothing
      xdc = Nothing
   End Sub
   Private Sub ApplyLanguageSettings()
      ' CInt(True) is -1 in Visual Basic, so the absolute value gives 1 (RightToLeft.Yes) when
      ' gbRTL is set and 0 (No) otherwise.
      Dim nRTL As Integer = Math.Abs(CInt(gbRTL))
      lblLayer.RightToLeft = nRTL
      lvIdentify.RightToLeft = nRTL
   End Sub
   Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
      Me.Close()
   End Sub
End Class
