' Lets the user edit how one map layer or one FeatureInfo is drawn, and writes every change
' straight into that live object. Mode 0, set by the first constructor, looks the layer up by id
' and shows the point, polyline or polygon panel that matches its type, refreshing the map picture
' box after each edit so the map previews it. Mode 1 edits a FeatureInfo through the polygon panel
' only, with no map to refresh. Load caches the starting values before any edit, Cancel writes
' those cached values back, and OK just closes. The combo boxes hold plain index numbers, and
' their DrawItem handlers turn each index into a fill, line or marker preview.
Imports Galtario.Userinterface.Mapping
Imports Galtario.UserInterface
Imports System.Xml
Imports System.Drawing.Drawing2D

''' <summary>
''' Mirrored is set from gbRTL in both constructors after InitializeComponent, and the child
''' controls are mirrored again in ApplyLanguageSetings.
''' </summary>
Public Class frmMapLayerSetting
    Inherits RTLForm

    ''' <summary>
    ''' Key into mo_Map.Layers, used only in mode 0 to find the layer being edited.
    ''' </summary>
    Dim ms_LayerId As String
    ''' <summary>
    ''' The live layer object: every mode 0 handler assigns to it directly, so the map shows each
    ''' change as soon as mo_PicMap is refreshed.
    ''' </summary>
    Dim mo_CurrentLayer As Layer
    Dim mo_Map As Map
    ''' <summary>
    ''' Refreshed after each mode 0 edit to redraw the map, and used once during Load to get a
    ''' Graphics object for listing font families.
    ''' </summary>
    Dim mo_PicMap As PictureBox
    ''' <summary>
    ''' Stays False until Load has finished setting the controls, so the NumericUpDown ValueChanged
    ''' handlers do not write those first assignments back into the layer or FeatureInfo.
    ''' </summary>
    Dim mb_FormLoad As Boolean
    ''' <summary>
    ''' Target of mode 1 edits. It is Nothing in mode 0.
    ''' </summary>
    Dim mo_FI As FeatureInfo
    ''' <summary>
    ''' 0 edits a map layer and 1 edits a FeatureInfo. Only the constructors set it.
    ''' </summary>
    Dim mi_Mode As Integer = 0

    'Values cached here for Esc/Cancel event.
    Private mMarkerColor As Color, mMarkerSize As Integer, mMarkerStyle As MarkerStyle, mCustomFont As Font, mCustomCharacter As Char

    Private mLineBorderColor As Color, mLineBorderStyle As DashStyle, mLineBorderSize As Single

    ''' <summary>
    ''' In mode 1 the polygon fields also hold the FeatureInfo's original values, since that mode
    ''' uses only the polygon panel.
    ''' </summary>
    Private mPolyFillColor As Color, mPolyFillStyle As FillStyle, mPolyBorderColor As Color, mPolyBorderStyle As DashStyle, mPolyBorderSize As Single

    ''' <summary>
    ''' Stores the lookup data only. The layer itself is resolved in Load, so an unknown id fails
    ''' there rather than here.
    ''' </summary>
    Public Sub New(ByVal LayerId As String, ByRef Map As Map, ByRef PicMap As PictureBox)
        ms_LayerId = LayerId
        mo_Map = Map
        mo_PicMap = PicMap
        mi_Mode = 0
        Me.InitializeComponent()
        Mirrored = gbRTL
    End Sub

    ''' <summary>
    ''' mo_Map, mo_PicMap and mo_CurrentLayer stay Nothing in this mode, which is why the polygon
    ''' handlers branch on mi_Mode and skip the map refresh here.
    ''' </summary>
    Public Sub New(ByRef oFI As FeatureInfo)
        mo_FI = oFI
        mi_Mode = 1
        Me.InitializeComponent()
        Mirrored = gbRTL
    End Sub

    Private Sub frmMapLayerSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        If mi_Mode = 0 Then

            ' Must come first: every later step in mode 0, and ApplyLanguageSetings, reads
            ' mo_CurrentLayer.
            mo_CurrentLayer = mo_Map.Layers.Item(ms_LayerId)

            lblLayerName.Text = mo_CurrentLayer.LayerName

            ' Only the custom, feature and buffer types get a panel. Plain Point, PolyLine and
            ' Polygon fall through, leaving the panels as the designer set them.
            Select Case mo_CurrentLayer.LayerType

                Case ShapeType.PolygonCustom, ShapeType.PolygonFeature, ShapeType.PolygonBuffer
                    pnlPolygon.BringToFront()
                    pnlPolygon.Visible = True
                    lblPolyColor.BackColor = mo_CurrentLayer.FillColor

                    mPolyFillColor = mo_CurrentLayer.FillColor

                    cboPolyFillStyle.Items.Clear()
                    ' 55 entries: index 0 is solid, 1 is transparent, and 2 to 54 stand for
                    ' HatchStyle values 0 to 52, drawn by cboPolyFillStyle_DrawItem.
                    For i = 0 To 54
                        cboPolyFillStyle.Items.Add(i)
                    Next


                    'Modified : For Default FillStyle which shows Solid Fill 
                    mPolyFillStyle = mo_CurrentLayer.FillStyle

                    ' Maps the stored FillStyle to a combo index. Setting SelectedIndex fires
                    ' cboPolyFillStyle_SelectedIndexChanged, which is not gated by mb_FormLoad, so
                    ' the same style is written back and the map refreshes.
                    Select Case mo_CurrentLayer.FillStyle
                        Case FillStyle.Solid 'Set fill style to Solid
                            cboPolyFillStyle.SelectedIndex = 0
                        Case FillStyle.Transparent  'Set fill style to Transparent
                            cboPolyFillStyle.SelectedIndex = 1
                        Case Else
                            ' A hatch style is shifted past the two fixed slots. For example,
                            ' FillStyle value 5 selects index 7.
                            cboPolyFillStyle.SelectedIndex = CInt(mo_CurrentLayer.FillStyle) + 2
                    End Select

                    'Add support for transparency
                    nudPolyFillOpacity.Value = CInt(mPolyFillColor.A / 255 * 100)

                    mPolyBorderColor = mo_CurrentLayer.BorderColor
                    lblPolyBorderColor.BackColor = mo_CurrentLayer.BorderColor

                    cboPolyBorderStyle.Items.Clear()
                    ' Five entries, for DashStyle Solid, Dash, Dot, DashDot and DashDotDot (0 to
                    ' 4), drawn by cboPolyBorderStyle_DrawItem.
                    For i = 0 To 4
                        cboPolyBorderStyle.Items.Add(i)
                    Next

                    'Modified : For default border style which shows solid line
                    mPolyBorderStyle = mo_CurrentLayer.BorderStyle
                    ' The DashStyle value is used directly as the index. This only matches while
                    ' it lies between 0 and 4.
                    cboPolyBorderStyle.SelectedIndex = mo_CurrentLayer.BorderStyle

                    mPolyBorderSize = mo_CurrentLayer.BorderSize
                    ' mb_FormLoad is still False here, so this assignment does not feed back
                    ' through nudPolyBorderSize_ValueChanged. A value outside the control's
                    ' Minimum and Maximum makes NumericUpDown throw.
                    nudPolyBorderSize.Value = CDec(mo_CurrentLayer.BorderSize)

                Case ShapeType.PolyLineCustom, ShapeType.PolyLineFeature

                    pnlPolyline.BringToFront()
                    pnlPolyline.Visible = True

                    mLineBorderColor = mo_CurrentLayer.BorderColor
                    lblLineBorderColor.BackColor = mo_CurrentLayer.BorderColor

                    cboLineBorderStyle.Items.Clear()
                    For i = 0 To 4
                        cboLineBorderStyle.Items.Add(i)
                    Next
                    'Modified : For default border style which shows solid line
                    mLineBorderStyle = mo_CurrentLayer.BorderStyle
                    cboLineBorderStyle.SelectedIndex = mo_CurrentLayer.BorderStyle

                    mLineBorderSize = mo_CurrentLayer.BorderSize
                    ' Like the polygon border size, this assignment is ignored by its ValueChanged
                    ' handler because mb_FormLoad is still False.
                    nudLineBorderSize.Value = CDec(mo_CurrentLayer.BorderSize)

                Case ShapeType.PointCustom, ShapeType.PointFeature

                    pnlPoint.BringToFront()
                    pnlPoint.Visible = True

                    mMarkerColor = mo_CurrentLayer.FillColor
                    lblMarkerColor.BackColor = mo_CurrentLayer.FillColor

                    mMarkerSize = mo_CurrentLayer.MarkerSize
                    nudMarkerSize.Value = CDec(mo_CurrentLayer.MarkerSize)

                    ' Marker indexes 0 to 4 are ellipse, rectangle, triangle, cross and custom
                    ' character, as cboMarkerStyle_DrawItem draws them. Unlike the other combos,
                    ' this list is not cleared first.
                    For i = 0 To 4
                        cboMarkerStyle.Items.Add(i)
                    Next

                    'Modified : For default marker style which displays Ellipse
                    mMarkerStyle = mo_CurrentLayer.MarkerStyle
                    ' Fires cboMarkerStyle_SelectedIndexChanged, which enables the font and
                    ' character combos only for index 4.
                    cboMarkerStyle.SelectedIndex = mo_CurrentLayer.MarkerStyle


                    'Create needed Graphics object
                    Dim oGraphics As Graphics
                    ' The Graphics object is needed only by FontFamily.GetFamilies and is disposed
                    ' as soon as the list is read.
                    oGraphics = mo_PicMap.CreateGraphics()

                    ' Cached before the font loop, because selecting a font below replaces the
                    ' layer's MarkerFont.
                    mCustomFont = mo_CurrentLayer.MarkerFont

                    'Find locals fonts in combo boxes
                    Dim eTmpFontFamily() As FontFamily
                    Dim oTmpFontFamily As FontFamily

                    eTmpFontFamily = FontFamily.GetFamilies(oGraphics)
                    oGraphics.Dispose()

                    For i = 0 To eTmpFontFamily.Length - 1

                        oTmpFontFamily = eTmpFontFamily(i)

                        cboCustomFont.Items.Add(oTmpFontFamily.Name)

                        ' The match is by family name. Setting SelectedIndex fires
                        ' cboCustomFont_SelectedIndexChanged, which at once sets MarkerFont to a
                        ' new bold font at MarkerSize. Cancel restores the cached mCustomFont.
                        If oTmpFontFamily.Name = mCustomFont.FontFamily.Name Then
                            cboCustomFont.SelectedIndex = i
                        End If

                    Next

                    'If the layer type is custom or font, then we must fill the combo boxes for
                    'the font and character properties
                    Dim cFont As New Font(mo_CurrentLayer.MarkerFont.FontFamily, 8)

                    ' An 8-point font of the marker family, so that the character list shows the
                    ' glyphs the marker will use.
                    cboCustomCharacter.Font = cFont

                    mCustomCharacter = mo_CurrentLayer.MarkerChar
                    'Add all the characters...
                    For i = 0 To 255
                        ' Item position equals character code, so the code can be used directly as
                        ' SelectedIndex. VB Chr maps codes 128 to 255 through the current ANSI
                        ' code page.
                        cboCustomCharacter.Items.Add(Chr(i))

                        ' If MarkerChar has no match in codes 0 to 255, nothing is selected.
                        If mCustomCharacter = Chr(i) Then
                            cboCustomCharacter.SelectedIndex = i
                        End If
                    Next

            End Select
        ElseIf mi_Mode = 1 Then
            ' No layer type icon applies in this mode, so the icon is hidden and the name label
            ' moves into its place.
            lblLayerType.Visible = False
            lblLayerName.Left = lblLayerType.Left
            lblLayerName.Text = mo_FI.Caption
            ' Same polygon setup as mode 0, but it reads from and caches values of mo_FI.
            pnlPolygon.BringToFront()
            pnlPolygon.Visible = True
            lblPolyColor.BackColor = mo_FI.FillColor

            mPolyFillColor = mo_FI.FillColor

            cboPolyFillStyle.Items.Clear()
            For i = 0 To 54
                cboPolyFillStyle.Items.Add(i)
            Next

            'Modified : For Default FillStyle which shows Solid Fill 
            mPolyFillStyle = mo_FI.FillStyle

            Select Case mo_FI.FillStyle
                Case FillStyle.Solid 'Set fill style to Solid
                    cboPolyFillStyle.SelectedIndex = 0
                Case FillStyle.Transparent  'Set fill style to Transparent
                    cboPolyFillStyle.SelectedIndex = 1
                Case Else
                    cboPolyFillStyle.SelectedIndex = CInt(mo_FI.FillStyle) + 2
            End Select

            'Add support for transparency
            nudPolyFillOpacity.Value = CInt(mPolyFillColor.A / 255 * 100)

            mPolyBorderColor = mo_FI.BorderColor
            lblPolyBorderColor.BackColor = mo_FI.BorderColor

            cboPolyBorderStyle.Items.Clear()
            For i = 0 To 4
                cboPolyBorderStyle.Items.Add(i)
            Next

            'Modified : For default border style which shows solid line
            mPolyBorderStyle = mo_FI.BorderStyle
            cboPolyBorderStyle.SelectedIndex = mo_FI.BorderStyle

            mPolyBorderSize = mo_FI.BorderSize
            nudPolyBorderSize.Value = CDec(mo_FI.BorderSize)

        End If

        ' Set only after every control has its starting value, so later ValueChanged events come
        ' from the user.
        mb_FormLoad = True

        ' Must run after the layer lookup, because it picks the icon from
        ' mo_CurrentLayer.LayerType in mode 0.
        ApplyLanguageSetings()

    End Sub

    Private Sub cboPolyFillStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboPolyFillStyle.DrawItem

        Dim rectangleF1 As RectangleF
        Dim rectangle1 As Rectangle = e.Bounds
        ' Shrinks the item bounds by 1 pixel on each side, so a border shows around each swatch.
        rectangleF1 = New RectangleF(rectangle1.X + 1, e.Bounds.Y + 1, e.Bounds.Width - 2, e.Bounds.Height - 2)

        Select Case e.Index
            Case -1  'No index selected - do nothing
            Case 0
                e.Graphics.FillRectangle(Brushes.Black, rectangleF1)
            Case 1
                ' A transparent brush leaves the swatch blank, which marks the "no fill" entry.
                e.Graphics.FillRectangle(Brushes.Transparent, rectangleF1)
            Case Else 'All other index's use appropriate hatch brush - minus 2 because solid (0) and Transparent (1) are not on the hatchstyle enum
                ' Reverses the offset used in Load: index 7 draws HatchStyle 5 in black on a
                ' transparent background. Using disposes the brush after each item.
                Using oHatchBrush As New HatchBrush(CType(e.Index - 2, HatchStyle), Color.Black, Color.Transparent)
                    e.Graphics.FillRectangle(oHatchBrush, rectangleF1)
                End Using
        End Select

    End Sub

    Private Sub cboPolyBorderStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboPolyBorderStyle.DrawItem

        If e.Index = -1 Then Exit Sub

        ' The item index is the dash style, so list position and preview always match.
        Dim oPen As New Pen(System.Drawing.Color.Black, 2)
        oPen.DashStyle = CType(e.Index, DashStyle)          'Set dash style of pen

        Dim rectangle1 As Rectangle = e.Bounds
        ' Draws a horizontal line through the item's vertical middle. For a 16-pixel item at Top
        ' 32, it is drawn at y 40.
        e.Graphics.DrawLine(oPen, 0, CInt(rectangle1.Top + rectangle1.Height / 2), _
        rectangle1.Width + 1, CInt(rectangle1.Top + rectangle1.Height / 2))

        oPen.Dispose()

    End Sub

    Private Sub lblPolyColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPolyColor.Click

        ' The dialog opens on the current swatch colour.
        clrDlg.Color = lblPolyColor.BackColor
        If clrDlg.ShowDialog() <> DialogResult.Cancel Then
            ' The chosen RGB keeps the current opacity setting. At 50%, 50 × 255 / 100 = 127.5,
            ' which Convert.ToInt32 rounds to even, giving alpha 128.
            lblPolyColor.BackColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), clrDlg.Color)
            If mi_Mode = 0 Then
                mo_CurrentLayer.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), clrDlg.Color)
                mo_PicMap.Refresh()
            ElseIf mi_Mode = 1 Then
                ' No refresh in mode 1, because there is no picture box in this mode.
                mo_FI.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), clrDlg.Color)


            End If
        End If
    End Sub

    Private Sub cboPolyFillStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPolyFillStyle.SelectedIndexChanged

        If mi_Mode = 0 Then
            'Apply to current layer
            Select Case cboPolyFillStyle.SelectedIndex
                Case -1  'No index selected - do nothing
                Case 0 'Solid Brush
                    mo_CurrentLayer.FillStyle = FillStyle.Solid
                Case 1 'Transparent Brush
                    mo_CurrentLayer.FillStyle = FillStyle.Transparent
                Case Else 'All other index's use appropriate hatch brush - minus 2 because solid (0) and Transparent (1) are not on the hatchstyle enum
                    ' Inverse of the Load mapping: index 7 stores FillStyle value 5.
                    mo_CurrentLayer.FillStyle = CType(cboPolyFillStyle.SelectedIndex - 2, FillStyle)
            End Select
            mo_PicMap.Refresh()
        ElseIf mi_Mode <> 0 Then
            ' Runs during Load as well, because this handler is not gated by mb_FormLoad.
            Select Case cboPolyFillStyle.SelectedIndex
                Case -1  'No index selected - do nothing
                Case 0 'Solid Brush
                    mo_FI.FillStyle = FillStyle.Solid
                Case 1 'Transparent Brush
                    mo_FI.FillStyle = FillStyle.Transparent
                Case Else
                    mo_FI.FillStyle = CType(cboPolyFillStyle.SelectedIndex - 2, FillStyle)
            End Select
        End If

    End Sub

    Private Sub nudPolyFillOpacity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPolyFillOpacity.ValueChanged
        If mb_FormLoad Then
            If mi_Mode = 0 Then
                ' Keeps the RGB and replaces only the alpha. For example, 75% gives 191.25, which
                ' becomes alpha 191.
                mo_CurrentLayer.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), mo_CurrentLayer.FillColor.R, mo_CurrentLayer.FillColor.G, mo_CurrentLayer.FillColor.B)
                lblPolyColor.BackColor = mo_CurrentLayer.FillColor
                mo_PicMap.Refresh()
            ElseIf mi_Mode = 1 Then
                mo_FI.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), mo_FI.FillColor.R, mo_FI.FillColor.G, mo_FI.FillColor.B)
                lblPolyColor.BackColor = mo_FI.FillColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reading Value here parses text typed into the box before it loses focus, so the preview
    ''' follows the typing and not just the spin buttons.
    ''' </summary>
    Private Sub nudPolyFillOpacity_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudPolyFillOpacity.KeyUp
        If mb_FormLoad Then
            If mi_Mode = 0 Then
                mo_CurrentLayer.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), mo_CurrentLayer.FillColor.R, mo_CurrentLayer.FillColor.G, mo_CurrentLayer.FillColor.B)
                lblPolyColor.BackColor = mo_CurrentLayer.FillColor
                mo_PicMap.Refresh()
            ElseIf mi_Mode = 1 Then
                mo_FI.FillColor = Color.FromArgb(Convert.ToInt32((nudPolyFillOpacity.Value * 255) / 100), mo_FI.FillColor.R, mo_FI.FillColor.G, mo_FI.FillColor.B)
                lblPolyColor.BackColor = mo_FI.FillColor
            End If
        End If
    End Sub

    Private Sub lblPolyBorderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPolyBorderColor.Click
        clrDlg.Color = lblPolyBorderColor.BackColor

        If clrDlg.ShowDialog() <> DialogResult.Cancel Then
            ' The border colour is stored as picked, with no opacity applied.
            lblPolyBorderColor.BackColor = clrDlg.Color
            If mi_Mode = 0 Then
                mo_CurrentLayer.BorderColor = clrDlg.Color
                mo_PicMap.Refresh()
            ElseIf mi_Mode = 1 Then
                mo_FI.BorderColor = clrDlg.Color

            End If
        End If

    End Sub

    Private Sub cboPolyBorderStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPolyBorderStyle.SelectedIndexChanged
        If mi_Mode = 0 Then
            ' The index is cast straight to DashStyle, matching the order the list was filled in
            ' Load.
            mo_CurrentLayer.BorderStyle = CType(cboPolyBorderStyle.SelectedIndex, DashStyle)
            mo_PicMap.Refresh()
        ElseIf mi_Mode = 1 Then
            mo_FI.BorderStyle = CType(cboPolyBorderStyle.SelectedIndex, DashStyle)

        End If

    End Sub

    Private Sub nudPolyBorderSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPolyBorderSize.ValueChanged
        If mb_FormLoad Then
            If mi_Mode = 0 Then
                mo_CurrentLayer.BorderSize = CSng(nudPolyBorderSize.Value)
                mo_PicMap.Refresh()
            ElseIf mi_Mode = 1 Then
                mo_FI.BorderSize = CSng(nudPolyBorderSize.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same drawing as cboPolyBorderStyle_DrawItem, for the polyline panel.
    ''' </summary>
    Private Sub cboLineBorderStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboLineBorderStyle.DrawItem

        If e.Index = -1 Then Exit Sub

        Dim oPen As New Pen(System.Drawing.Color.Black, 2)

        oPen.DashStyle = CType(e.Index, DashStyle)          'Set dash style of pen

        Dim rectangle1 As Rectangle = e.Bounds
        e.Graphics.DrawLine(oPen, 0, CInt(rectangle1.Top + rectangle1.Height / 2), _
        rectangle1.Width + 1, CInt(rectangle1.Top + rectangle1.Height / 2))

        oPen.Dispose()

    End Sub

    ''' <summary>
    ''' Has no mode branch, because the polyline panel is only shown in mode 0. The map is refreshed
    ''' even when the dialog is cancelled.
    ''' </summary>
    Private Sub lblLineBorderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLineBorderColor.Click

        clrDlg.Color = lblLineBorderColor.BackColor

        If clrDlg.ShowDialog() <> DialogResult.Cancel Then
            lblLineBorderColor.BackColor = clrDlg.Color
            mo_CurrentLayer.BorderColor = clrDlg.Color
        End If

        mo_PicMap.Refresh()

    End Sub

    Private Sub cboLineBorderStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLineBorderStyle.SelectedIndexChanged
        ' Not gated by mb_FormLoad, so it also runs when Load sets the initial index.
        mo_CurrentLayer.BorderStyle = CType(cboLineBorderStyle.SelectedIndex, DashStyle)
        mo_PicMap.Refresh()

    End Sub

    Private Sub nudLineBorderSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudLineBorderSize.ValueChanged
        If mb_FormLoad Then
            mo_CurrentLayer.BorderSize = CSng(nudLineBorderSize.Value)
            mo_PicMap.Refresh()
        End If

    End Sub

    Private Sub cboMarkerStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboMarkerStyle.DrawItem

        Dim rectangle1 As Rectangle = e.Bounds
        ' The symbol fills the item height minus 5 and is always drawn at x 40. For a 16-pixel
        ' item, that is 11 pixels.
        Dim symbolSize As Integer = rectangle1.Height - 5
        Dim symbolDrawPosition As Integer = 40

        Select Case e.Index
            Case 0 'Ellipse
                e.Graphics.FillEllipse(System.Drawing.Brushes.Black, _
                New Rectangle(symbolDrawPosition, e.Bounds.Y + 2, symbolSize, symbolSize))
            Case 1 'Rectangle
                e.Graphics.FillRectangle(System.Drawing.Brushes.Black, _
                New Rectangle(symbolDrawPosition, e.Bounds.Y + 2, symbolSize, symbolSize))
            Case 2 'Triangle
                ' Triangle with its base along the item bottom and its apex at the top. With size
                ' 11, the points are x 40, x 51 and x 45.5.
                Dim opoint() As PointF
                ReDim opoint(2)

                opoint(0).X = symbolDrawPosition
                opoint(0).Y = e.Bounds.Bottom - 1

                opoint(1).X = symbolDrawPosition + (symbolSize)
                opoint(1).Y = e.Bounds.Bottom - 1

                opoint(2).X = symbolDrawPosition + (symbolSize / 2)
                opoint(2).Y = e.Bounds.Y + 2

                e.Graphics.FillPolygon(System.Drawing.Brushes.Black, opoint)
            Case 3 'Cross
                Dim oPen As New Pen(System.Drawing.Color.Black, 2)

                e.Graphics.DrawLine(oPen, symbolDrawPosition, CSng(e.Bounds.Y + (e.Bounds.Height / 2)), _
                symbolDrawPosition + symbolSize, CSng(e.Bounds.Y + (e.Bounds.Height / 2)))
                e.Graphics.DrawLine(oPen, CSng(symbolDrawPosition + (symbolSize / 2)), e.Bounds.Y + 2, _
                CSng(symbolDrawPosition + (symbolSize / 2)), e.Bounds.Bottom - 1)

                oPen.Dispose()
            Case 4
                ' The custom style previews whatever character is selected now, in the 8-point
                ' font of the character combo.
                e.Graphics.DrawString(cboCustomCharacter.Text, _
                cboCustomCharacter.Font, Brushes.Black, _
                symbolDrawPosition, e.Bounds.Y)
        End Select

    End Sub

    Private Sub lblMarkerColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMarkerColor.Click
        clrDlg.Color = lblMarkerColor.BackColor

        If clrDlg.ShowDialog() <> DialogResult.Cancel Then
            lblMarkerColor.BackColor = clrDlg.Color
            ' A point marker's colour lives in FillColor, the same property that holds the polygon
            ' fill.
            mo_CurrentLayer.FillColor = clrDlg.Color
        End If

        mo_PicMap.Refresh()

    End Sub

    Private Sub nudMarkerSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMarkerSize.ValueChanged
        If mb_FormLoad Then
            ' Only the size is stored. MarkerFont keeps the size it had when it was last built in
            ' cboCustomFont_SelectedIndexChanged.
            mo_CurrentLayer.MarkerSize = CInt(nudMarkerSize.Value)
            mo_PicMap.Refresh()
        End If

    End Sub

    Private Sub cboMarkerStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarkerStyle.SelectedIndexChanged
        ' The index is cast to MarkerStyle, and index 4 is the custom-character style.
        mo_CurrentLayer.MarkerStyle = CType(cboMarkerStyle.SelectedIndex, MarkerStyle)

        If (cboMarkerStyle.SelectedIndex = 4) Then
            cboCustomFont.Enabled = True
            cboCustomCharacter.Enabled = True
        Else
            cboCustomFont.Enabled = False
            cboCustomCharacter.Enabled = False
        End If

        mo_PicMap.Refresh()
    End Sub

    Private Sub cboCustomFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomFont.SelectedIndexChanged
        ' Rebuilds the marker font as bold at the current MarkerSize. The names in the list come
        ' from GetFamilies in Load, so each one names an installed family.
        mo_CurrentLayer.MarkerFont = New Font(New FontFamily(cboCustomFont.Text), CInt(mo_CurrentLayer.MarkerSize), FontStyle.Bold)

        Dim cFont As New Font(mo_CurrentLayer.MarkerFont.FontFamily, 8)
        cboCustomCharacter.Font = cFont

        mo_PicMap.Refresh()
    End Sub

    Private Sub cboCustomCharacter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomCharacter.SelectedIndexChanged
        ' Stores the first character of the selected item, which is a single character from Chr in
        ' Load.
        mo_CurrentLayer.MarkerChar = cboCustomCharacter.Text.Chars(0)
        mo_PicMap.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'Revert the layer back to the current settings (Esc pressed)

        If mi_Mode = 0 Then
            ' Restores only the fields cached for this layer's type. The other cached fields were
            ' never filled and are not used.
            Select Case mo_CurrentLayer.LayerType

                Case ShapeType.PolygonCustom, ShapeType.PolygonFeature, ShapeType.PolygonBuffer

                    mo_CurrentLayer.FillColor = mPolyFillColor
                    mo_CurrentLayer.FillStyle = mPolyFillStyle

                    mo_CurrentLayer.BorderColor = mPolyBorderColor
                    mo_CurrentLayer.BorderStyle = mPolyBorderStyle
                    mo_CurrentLayer.BorderSize = mPolyBorderSize

                Case ShapeType.PolyLineCustom, ShapeType.PolyLineFeature

                    mo_CurrentLayer.BorderColor = mLineBorderColor
                    mo_CurrentLayer.BorderStyle = mLineBorderStyle
                    mo_CurrentLayer.BorderSize = mLineBorderSize

                Case ShapeType.PointCustom, ShapeType.PointFeature

                    mo_CurrentLayer.FillColor = mMarkerColor
                    mo_CurrentLayer.MarkerSize = mMarkerSize
                    mo_CurrentLayer.MarkerStyle = mMarkerStyle
                    mo_CurrentLayer.MarkerFont = mCustomFont
                    mo_CurrentLayer.MarkerChar = mCustomCharacter

            End Select

            mo_PicMap.Refresh()
        ElseIf mi_Mode = 1 Then
            ' Mode 1 cached its values in the polygon fields, so these are restored into mo_FI.
            mo_FI.FillColor = mPolyFillColor
            mo_FI.FillStyle = mPolyFillStyle

            mo_FI.BorderColor = mPolyBorderColor
            mo_FI.BorderStyle = mPolyBorderStyle
            mo_FI.BorderSize = mPolyBorderSize
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Edits are already applied live, so OK only closes. In mode 1 it also sets FillSet on the
    ''' FeatureInfo.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If mi_Mode = 1 Then
            mo_FI.FillSet = True
        End If
        Me.Close()
    End Sub

#Region " Apply Language Settings "

    Private Sub ApplyLanguageSetings()

        Dim oXmlLang As XmlDocument
        Dim rtl As Integer

        ' One language XML document provides every caption, title and tooltip below.
        oXmlLang = GetLanguageFile()

        pnlMain.Mirrored = gbRTL
        pnlPoint.Mirrored = gbRTL
        pnlPolygon.Mirrored = gbRTL
        pnlPolyline.Mirrored = gbRTL

        ' CInt(True) is -1, so Abs gives 1, which is RightToLeft.Yes; False gives 0, which is
        ' RightToLeft.No.
        rtl = Math.Abs(CInt(gbRTL))

        cboCustomCharacter.RightToLeft = CType(rtl, RightToLeft)
        cboCustomFont.RightToLeft = CType(rtl, RightToLeft)
        cboLineBorderStyle.RightToLeft = CType(rtl, RightToLeft)
        cboMarkerStyle.RightToLeft = CType(rtl, RightToLeft)
        cboPolyBorderStyle.RightToLeft = CType(rtl, RightToLeft)
        cboPolyFillStyle.RightToLeft = CType(rtl, RightToLeft)
        nudLineBorderSize.RightToLeft = CType(rtl, RightToLeft)
        nudMarkerSize.RightToLeft = CType(rtl, RightToLeft)
        nudPolyBorderSize.RightToLeft = CType(rtl, RightToLeft)
        nudPolyFillOpacity.RightToLeft = CType(rtl, RightToLeft)

        If mi_Mode = 0 Then
            ' The window title depends on the mode: layer settings or colour.
            Text = GetLngStringValue(oXmlLang, "LAYERSETTINGS")
        ElseIf mi_Mode = 1 Then
            Text = GetLngStringValue(oXmlLang, "COLOR")
        End If

        If mi_Mode = 0 Then
            Select Case mo_CurrentLayer.LayerType
                Case ShapeType.Point
                    ' Icons are loaded from paths relative to gsFldrMapImages. Image.FromFile
                    ' throws if a file is missing.
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Point.gif")
                Case ShapeType.PointCustom, ShapeType.PointFeature
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Point_Custom.gif")
                Case ShapeType.PolyLine
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Line.gif")
                Case ShapeType.PolyLineCustom, ShapeType.PolyLineFeature
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Line_Custom.gif")
                Case ShapeType.Polygon
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Polygon.gif")
                Case ShapeType.PolygonCustom, ShapeType.PolygonFeature, ShapeType.PolygonBuffer
                    lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Polygon_Custom.gif")
            End Select
        ElseIf mi_Mode = 1 Then
            ' Mode 1 always edits a polygon-style fill, so it uses the custom polygon icon.
            lblLayerType.BackgroundImage = Image.FromFile(gsFldrMapImages & "Layer/Polygon_Custom.gif")
        End If

        lblMarkerStyle.Text = GetLngStringValue(oXmlLang, "MARKERSTYLE")
        lblCustomCharacter.Text = GetLngStringValue(oXmlLang, "CUSTOMCHARACTER")
        lblCustomFont.Text = GetLngStringValue(oXmlLang, "CUSTOMFONT")

        lblLineBorderStyle.Text = GetLngStringValue(oXmlLang, "BORDERSTYLE")

        lblPolyFillStyle.Text = GetLngStringValue(oXmlLang, "FILLSTYLE")
        lblPolyFillOpacity.Text = GetLngStringValue(oXmlLang, "PERCENT_WEIGHT")
        ' Shares the BORDERSTYLE key with the polyline label.
        lblPolyBorderStyle.Text = GetLngStringValue(oXmlLang, "BORDERSTYLE")

        ' Only the OK and Cancel buttons get tooltips.
        Dim oToolTip As New ToolTip

        With oToolTip
            .SetToolTip(btnOk, GetLngStringValue(oXmlLang, "OK"))
            .SetToolTip(btnCancel, GetLngStringValue(oXmlLang, "CANCEL"))
        End With

        oToolTip = Nothing
        oXmlLang = Nothing

    End Sub

#End Region
End Class
