' Runs the map form's theme legend, layer legend and layer toolbar. Clicks in the theme legend are
' routed by the sender's type name to change a theme's visibility, the panel selection, a panel's
' expanded height or a legend's colour, symbol, label or hatch, and most changes end by repainting
' picMap. SetLayerLegend rebuilds the layer list from mo_Map.Layers and wires each row back to
' xptbsLayers_Click and xptbsLayers_MouseUp. Those handlers set mi_ActiveLayer and
' ms_ActiveLayerId, and the toolbar handler reads them, acting on a layer only once one has been
' chosen (index above -1). Most handlers read a control's index or id back from the characters
' after the first eight of its name.
Imports Infragistics.Win.UltraWinToolbars
Imports Galtario.Utility
Imports Galtario.Userinterface
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL

Imports System.Threading.Thread

Partial Public Class frmMap
    Inherits RTLForm

#Region "Declaration"

#End Region

#Region "Theme Legend Events"

    ''' <summary>
    ''' One handler for the whole theme legend, dispatched on the sender's type name. Check boxes
    ''' toggle a theme, radio buttons pick the shown Color theme and panels toggle selection.
    ''' Buttons collapse or expand a panel, and labels edit border or legend colours.
    ''' </summary>
    Private Sub xptbsThemeLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsThemeLegend.Click

        Dim iThemeId As Integer
        Dim iLegendIndex As Integer
        Dim oTheme As Mapping.Theme
        Dim oControl As Control

        If (sender.GetType.Name = GetType(CheckBox).Name) Then

            Dim oCheckBox As CheckBox = CType(sender, CheckBox)

            ' Everything after the first eight characters of the check box name is parsed as the
            ' index into mo_Map.Themes; a suffix that is not numeric throws here.
            iThemeId = CType(oCheckBox.Name.Substring(8), Integer)

            ' The theme's flag changes only while no inset is selected (SelIndex -1); otherwise
            ' the box still toggles and the map is still refreshed, but the theme is left as it
            ' was.
            If (mo_Map.Insets.SelIndex = -1) Then
                mo_Map.Themes(iThemeId).Visible = oCheckBox.Checked
            End If

            oCheckBox = Nothing

            Me.picMap.Refresh()

        ElseIf (sender.GetType.Name = GetType(RadioButton).Name) Then

            Dim oRadioButton As RadioButton = CType(sender, RadioButton)

            iThemeId = CType(oRadioButton.Name.Substring(8), Integer)

            ' Only Color themes are exclusive: all of them are hidden before the chosen one is
            ' shown, while themes of other types keep their visibility.
            If (mo_Map.Insets.SelIndex = -1) Then
                ' First unselect all active themes
                For Each oTheme In mo_Map.Themes
                    If (oTheme.Type = Mapping.ThemeType.Color) Then
                        oTheme.Visible = False
                    End If
                Next
                ' Then select the desired one
                mo_Map.Themes(iThemeId).Visible = True
            End If

            oRadioButton = Nothing

            ' The legend is rebuilt after the visibility flags are set, and only then is the map
            ' repainted.
            Me.SetThemeLegend()
            Me.picMap.Refresh()

        ElseIf (sender.GetType.Name = GetType(RTLPanel).Name) Then
            Dim oRTLPanel As RTLPanel = CType(sender, RTLPanel)

            ' Clicking an unselected panel first clears the Fixed3D border from every pnlTheme
            ' panel and then marks this one, so clicks leave at most one panel marked; clicking a
            ' marked panel only clears its own border.
            If (oRTLPanel.BorderStyle = BorderStyle.None) Then
                For Each oControl In Me.xptbsThemeLegend.Controls.Item(0).Controls
                    If (oControl.Name.StartsWith("pnlTheme")) Then
                        CType(oControl, RTLPanel).BorderStyle = BorderStyle.None
                    End If

                Next
                oRTLPanel.BorderStyle = BorderStyle.Fixed3D
            Else
                oRTLPanel.BorderStyle = BorderStyle.None
            End If
            oRTLPanel = Nothing

        ElseIf (sender.GetType.Name = GetType(Button).Name) Then

            Dim oButton As Button = CType(sender, Button)

            ' The characters after the eighth in the button's name give the theme index whose
            ' panel is collapsed or expanded.
            iThemeId = CType(oButton.Name.Substring(8), Integer)

            oButton = Nothing
            For Each oControl In Me.xptbsThemeLegend.Controls.Item(0).Controls
                If (oControl.Name.StartsWith("pnlTheme" & iThemeId)) Then
                    ' A panel counts as collapsed when its height equals the Top of its child at
                    ' index 3. Collapsing cuts it to that Top, hiding the children below;
                    ' expanding restores the full height held in the button's Tag. For example,
                    ' with Top 40 and Tag 120 the panel alternates between 40 and 120.
                    If (oControl.Height = oControl.Controls.Item(3).Top) Then
                        oControl.Height = CType(CType(sender, Windows.Forms.Button).Tag, Integer)
                        ' The expanded state is stored on the theme as well as shown by the panel
                        ' height.
                        mo_Map.Themes(iThemeId).LegendIsExpanded = True
                    Else
                        oControl.Height = oControl.Controls.Item(3).Top
                        mo_Map.Themes(iThemeId).LegendIsExpanded = False
                    End If
                    ' Collapsing or expanding a panel also clears its selection border.
                    CType(oControl, RTLPanel).BorderStyle = BorderStyle.None
                End If
            Next

        ElseIf (sender.GetType.Name = GetType(Label).Name) Then

            Dim oLabel As Label = CType(sender, Label)

            ' For labels the theme index comes from Tag, not from the name, so the border and
            ' colour labels both use it.
            iThemeId = CType(oLabel.Tag, Integer)

            If (oLabel.Name.StartsWith("lblBorder")) Then

                ' The dialog opens on the label's current colour; Cancel leaves both the theme and
                ' the label unchanged.
                Me.ClrDlg.Color = oLabel.BackColor

                If (Me.ClrDlg.ShowDialog() = DialogResult.Cancel) Then
                    ' Do nothing
                Else
                    mo_Map.Themes(iThemeId).BorderColor = Me.ClrDlg.Color
                    oLabel.BackColor = Me.ClrDlg.Color
                    Me.picMap.Refresh()
                End If

            ElseIf (oLabel.Name.StartsWith("lblColor")) Then

                ' Get the index of the legend in this theme
                Dim oLegend As Mapping.Legend

                oTheme = mo_Map.Themes(iThemeId)
                ' *** 06 Aug 2007 09:12 ***
                Dim sMultiLegendKey As String = ""
                ' For a multi-legend theme the name suffix is "index:key". A suffix of "2:abc"
                ' gives legend 2 of the Legends collection stored under "abc" in MultiLegendCol.
                ' Otherwise the whole suffix is the index, and sMultiLegendKey keeps its initial
                ' value, which later branches test to choose oTheme.Legends.
                If (oTheme.MultiLegend) Then
                    iLegendIndex = CInt(oLabel.Name.Substring(8).Split(CChar(":"))(0))
                    sMultiLegendKey = oLabel.Name.Substring(8).Split(CChar(":"))(1)
                Else
                    iLegendIndex = CType(oLabel.Name.Substring(8), Integer)
                End If
                ' *** 06 Aug 2007 09:13 ***

                Select Case oTheme.Type

                    Case Mapping.ThemeType.Symbol

                        ' Any failure in the Symbol branch, whether finding the legend, in the
                        ' dialog or loading the image, is reported through ShowErrorMessage and is
                        ' not rethrown.
                        Try
                            ' *** 06 Aug 2007 09:13 ***
                            If (sMultiLegendKey = "") Then
                                oLegend = oTheme.Legends(iLegendIndex)
                            Else
                                oLegend = CType(oTheme.MultiLegendCol(sMultiLegendKey), Mapping.Legends)(iLegendIndex)
                            End If
                            ' *** 06 Aug 2007 09:13 ***
                            Dim oFrm As New frmMapSymbol(oLegend, frmMapSymbol.ObjectType.BreakLegend)
                            ' This form now sets the Symbol
                            oFrm.ShowDialog()
                            oFrm.Dispose()
                            oFrm = Nothing

                            ' The 16x13 swatch is redrawn from the legend after the dialog closes,
                            ' whether or not anything changed. With no symbol image path, or a
                            ' path to a file that does not exist, it draws the marker character in
                            ' the legend colour; otherwise it draws the image scaled to 16x13.
                            Dim bmSwatch As New Bitmap(16, 13)
                            Dim grf As Graphics = Graphics.FromImage(bmSwatch)
                            Dim oMemoryStream As New System.IO.MemoryStream()

                            grf.Clear(Color.Transparent)

                            If oLegend.SymbolImage = "" OrElse IO.File.Exists(oLegend.SymbolImage) = False Then
                                Using oBrush As New SolidBrush(oLegend.Color)
                                    grf.DrawString(oLegend.MarkerChar, oLegend.MarkerFont, oBrush, 0, 0)
                                End Using
                            Else
                                grf.DrawImage(GetImage(oLegend.SymbolImage, 16, 13), 0, 0, 16, 13)
                            End If
                            ' The swatch goes through a PNG memory stream, so the label's image
                            ' does not depend on bmSwatch, which is disposed just after. The
                            ' stream is left open because Image.FromStream needs it for as long as
                            ' the image lives.
                            bmSwatch.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Png)
                            oLabel.Image = Image.FromStream(oMemoryStream)

                            bmSwatch.Dispose()
                            grf.Dispose()

                            oMemoryStream = Nothing

                            Me.picMap.Refresh()

                        Catch Excep As Exception
                            ShowErrorMessage(Excep)
                        End Try

                    ' Painting is paused around the modal label dialog. mb_Paint is cleared and
                    ' SetMapImage is called first; afterwards the picture box image is dropped and
                    ' the flag is restored before the refresh.
                    Case Mapping.ThemeType.Label

                        ' *** 06 Aug 2007 09:13 ***
                        If (sMultiLegendKey = "") Then
                            oLegend = oTheme.Legends(iLegendIndex)
                        Else
                            oLegend = CType(oTheme.MultiLegendCol(sMultiLegendKey), Mapping.Legends)(iLegendIndex)
                        End If
                        ' *** 06 Aug 2007 09:13 ***

                        Me.mb_Paint = False
                        Me.SetMapImage()

                        Dim oLabelForm As New frmMapLabel(oLegend)
                        oLabelForm.ShowDialog()
                        oLabelForm.Dispose()
                        oLabelForm = Nothing

                        Me.picMap.Image = Nothing

                        Me.mb_Paint = True

                        ' frmMapLabel edits the legend object it was given, so the label's colour
                        ' is read back from that legend.
                        oLabel.BackColor = oLegend.Color

                        Me.picMap.Refresh()

                    Case Else

                        ' Every other theme type uses the colour dialog. Only Color, Hatch and
                        ' Chart themes store the chosen colour; other types just refresh the map.
                        Me.ClrDlg.Color = oLabel.BackColor

                        If (Me.ClrDlg.ShowDialog() = DialogResult.Cancel) Then
                            ' Do nothing
                        Else

                            ' For Color themes the legend's colour and the label's back colour
                            ' both take the chosen colour.
                            If oTheme.Type = Mapping.ThemeType.Color Then
                                ' *** 06 Aug 2007 09:13 ***
                                If (sMultiLegendKey = "") Then
                                    oTheme.Legends(iLegendIndex).Color = Me.ClrDlg.Color
                                Else
                                    CType(oTheme.MultiLegendCol(sMultiLegendKey), Mapping.Legends)(iLegendIndex).Color = Me.ClrDlg.Color
                                End If
                                ' *** 06 Aug 2007 09:13 ***
                                oLabel.BackColor = Me.ClrDlg.Color

                            ElseIf (oTheme.Type = Mapping.ThemeType.Hatch) Then
                                ' *** 06 Aug 2007 09:13 ***
                                If (sMultiLegendKey = "") Then
                                    oLegend = oTheme.Legends(iLegendIndex)
                                Else
                                    oLegend = CType(oTheme.MultiLegendCol(sMultiLegendKey), Mapping.Legends)(iLegendIndex)
                                End If
                                ' *** 06 Aug 2007 09:13 ***
                                oLegend.Color = Me.ClrDlg.Color

                                ' The chosen colour becomes the hatch foreground over a
                                ' transparent background. The label then shows a 16x13 hatch
                                ' sample as its image instead of a back colour.
                                Dim oHatchBrush As New Drawing2D.HatchBrush(oLegend.FillStyle, oLegend.Color, Color.Transparent)

                                Dim bmSwatch As New Bitmap(16, 13)
                                Dim grf As Graphics = Graphics.FromImage(bmSwatch)
                                Dim oMemoryStream As New System.IO.MemoryStream()

                                grf.Clear(Color.Transparent)

                                grf.FillRectangle(oHatchBrush, 0, 0, 16, 13)

                                bmSwatch.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Png)
                                oLabel.Image = Image.FromStream(oMemoryStream)

                                bmSwatch.Dispose()
                                grf.Dispose()

                                oMemoryStream = Nothing

                                oHatchBrush.Dispose()

                            ElseIf oTheme.Type = Mapping.ThemeType.Chart Then
                                ' For Chart themes, SubgroupFillStyle holds one colour string per
                                ' subgroup, indexed by the legend index. The chosen colour is
                                ' written in HTML form by ColorTranslator.ToHtml, and the array is
                                ' assigned back through the property so the theme receives it.
                                Dim sArray() As String = oTheme.SubgroupFillStyle

                                sArray(iLegendIndex) = Drawing.ColorTranslator.ToHtml(Me.ClrDlg.Color)

                                oTheme.SubgroupFillStyle = sArray

                                oLabel.BackColor = Me.ClrDlg.Color
                            End If

                            Me.picMap.Refresh()
                        End If

                End Select

                oLegend = Nothing

                oTheme = Nothing

            End If

            oLabel = Nothing

        End If

    End Sub

    ''' <summary>
    ''' The first child of the task box tracks the box, less 40 pixels of height. Theme panels are
    ''' kept 20 pixels narrower, so a 200-pixel box gives 180-pixel panels.
    ''' </summary>
    Private Sub xptbsThemeLegend_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsThemeLegend.Resize

        Dim oControl As Control

        If (Me.xptbsThemeLegend.Controls.Count > 0) Then

            Me.xptbsThemeLegend.Controls.Item(0).Width = Me.xptbsThemeLegend.Width
            Me.xptbsThemeLegend.Controls.Item(0).Height = Me.xptbsThemeLegend.Height - 40

            For Each oControl In Me.xptbsThemeLegend.Controls(0).Controls
                If (oControl.Name.StartsWith("pnlTheme")) Then
                    oControl.Width = Me.xptbsThemeLegend.Width - 20

                End If
            Next

        End If

    End Sub

#End Region

#Region "Layer Legend Events"

    ' Created : 28 Apr 2005  08:39:48

    ' Modified: 28 Apr 2005  08:39:48

    Private Sub SetLayerLegend()

        ' Clear all the Controls from thire Controls collection

        Dim oOldControls(Me.xptbsLayers.Controls.Count - 1) As Control
        ' The old controls are copied to an array before Clear so they can still be reached for
        ' disposal; only the one named pnlLayerLegend goes to DisposeLayerLegendPanel.
        Me.xptbsLayers.Controls.CopyTo(oOldControls, 0)
        Me.xptbsLayers.Controls.Clear()
        For Each oOldControl As Control In oOldControls
            If (oOldControl.Name = "pnlLayerLegend") Then Me.DisposeLayerLegendPanel(oOldControl)
        Next

        Dim oLayer As Mapping.Layer

        Dim iIndex As Integer
        Dim iCtr As Integer

        Dim oPanel As New RTLPanel

        oPanel.Mirrored = gbRTL
        oPanel.Name = "pnlLayerLegend"
        ' The panel starts 40 pixels down and fills the rest of the box; a box 150 high gives a
        ' panel 110 high.
        oPanel.Top = 40
        oPanel.Height = Me.xptbsLayers.Height - 40
        oPanel.Width = Me.xptbsLayers.Width
        oPanel.BackColor = Color.Transparent
        oPanel.AutoScroll = True
        ' The active theme is read once; base-layer check boxes take their state from its
        ' LayerVisibility when a theme is active, and from the layer's own Visible flag otherwise.
        Dim oActiveTheme As Mapping.Theme = mo_Map.Themes.GetActiveTheme
        ' Layers are walked from last to first, so the highest index is on the top row. iCtr
        ' counts only the rows actually added, and each row is 25 pixels tall, so the third row
        ' sits at 50. Layer types outside the case list get no row.
        For iIndex = mo_Map.Layers.Count - 1 To 0 Step -1

            oLayer = mo_Map.Layers(iIndex)

            Select Case oLayer.LayerType

                Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon _
                    , Mapping.ShapeType.PointCustom, Mapping.ShapeType.PolyLineCustom, Mapping.ShapeType.PolygonCustom, Mapping.ShapeType.Image

                    Dim oCheckbox As New CheckBox

                    ' Control names carry the layer's position iIndex, while Tags carry its Id;
                    ' xptbsLayers_Click uses both.
                    oCheckbox.Name = "chkLayer" & iIndex

                    Select Case oLayer.LayerType
                        Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon
                            If Not IsNothing(oActiveTheme) Then
                                oCheckbox.Checked = oActiveTheme.LayerVisibility(oLayer.Id)
                            Else
                                oCheckbox.Checked = oLayer.Visible
                            End If
                        Case Mapping.ShapeType.PointCustom, Mapping.ShapeType.PolyLineCustom, Mapping.ShapeType.PolygonCustom, Mapping.ShapeType.Image
                            oCheckbox.Checked = oLayer.Visible
                    End Select

                    oCheckbox.TextAlign = ContentAlignment.BottomLeft
                    ' The check box is only 15 pixels wide. The visible layer name comes from the
                    ' label at Left 35.
                    oCheckbox.Text = New String(CChar(" "), 8) & oLayer.LayerName
                    oCheckbox.Left = 5
                    oCheckbox.Width = 15
                    oCheckbox.Top = iCtr * 25
                    oCheckbox.Tag = oLayer.Id

                    AddHandler oCheckbox.Click, AddressOf Me.xptbsLayers_Click

                    ' The settings button is styled fully transparent here; only custom and image
                    ' layers get a hover border and hand cursor further down.
                    Dim oButton As New DI5_XPControls.Forms.Controls.DI5_HoverGradientButton

                    With oButton
                        .BackColor = Color.Transparent
                        .BackColor1 = Color.Transparent
                        .BackColor2 = Color.Transparent

                        .HoverColor1 = Color.Transparent
                        .HoverColor2 = Color.Transparent

                        .ClickColor1 = Color.Transparent
                        .ClickColor2 = Color.Transparent

                        .BorderHover = False
                        .BorderNormal = False

                        .BorderSelected = False

                        .Name = "btnLayer" & iIndex

                        .ImageAlign = ContentAlignment.BottomRight

                        .Left = 20
                        .Top = 3 + (iCtr * 25)
                        .Height = 16
                        .Width = 16

                    End With

                    AddHandler oButton.Click, AddressOf Me.xptbsLayers_Click

                    Dim oLabel As New Label
                    oLabel.Name = "lblLayer" & iIndex
                    oLabel.Text = oLayer.LayerName
                    oLabel.Tag = oLayer.Id
                    oLabel.TextAlign = ContentAlignment.BottomLeft
                    oLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    oLabel.BackColor = Color.Transparent
                    oLabel.AutoSize = True
                    oLabel.Left = 35
                    oLabel.Top = 2 + (iCtr * 25)
                    ' Each label gets its own Font object, which DisposeLayerLegendPanel disposes
                    ' when the list is rebuilt.
                    oLabel.Font = New Font(gsAppFontName, CType(giAppFontSize - 1, Single), CType(giAppFontStyle, FontStyle))

                    ' Set the tooltip for this Layer
                    Me.oToolTip.SetToolTip(oLabel, oLayer.LayerName)

                    AddHandler oLabel.Click, AddressOf Me.xptbsLayers_Click
                    AddHandler oLabel.MouseUp, AddressOf Me.xptbsLayers_MouseUp

                    Select Case oLayer.LayerType

                        Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon

                            ' Base layers get an empty Tag and a disabled button;
                            ' xptbsLayers_Click checks for the empty Tag before opening layer
                            ' settings.
                            oButton.Tag = ""
                            oButton.Enabled = False

                        Case Else

                            With oButton
                                .Tag = oLayer.Id
                                .BorderHover = True
                                .BorderHoverColor = Color.Gray
                                .HoverColor2 = Color.FromArgb(224, 224, 224)
                            End With

                            oButton.Cursor = Cursors.Hand

                    End Select

                    ' The icon for each layer type is loaded from the Layer folder under
                    ' gsFldrMapImages. Image.FromFile keeps the file in use until the image is
                    ' disposed, which DisposeLayerLegendPanel does.
                    Select Case oLayer.LayerType
                        Case Mapping.ShapeType.Point
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Point.gif")
                        Case Mapping.ShapeType.PointCustom
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Point_Custom.gif")
                        Case Mapping.ShapeType.PolyLine
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Line.gif")
                        Case Mapping.ShapeType.PolyLineCustom
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Line_Custom.gif")
                        Case Mapping.ShapeType.Polygon
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Polygon.gif")
                        Case Mapping.ShapeType.PolygonCustom, Mapping.ShapeType.Image
                            oButton.BackgroundImage = System.Drawing.Image.FromFile(gsFldrMapImages & "Layer/Polygon_Custom.gif")
                    End Select

                    oPanel.Controls.Add(oCheckbox)
                    oPanel.Controls.Add(oButton)
                    oPanel.Controls.Add(oLabel)

                    iCtr += 1

                Case Else

                    ' Do Nothing

            End Select

        Next

        ' Now add the Panel to the Collapsible TaskBox

        Me.xptbsLayers.Controls.Add(oPanel)

    End Sub

    ''' <summary>
    ''' The children are copied out before the panel is disposed, so their background images and the
    ''' label fonts can still be disposed afterwards.
    ''' </summary>
    Private Sub DisposeLayerLegendPanel(ByVal oPanel As Control)
        Dim oChildren(oPanel.Controls.Count - 1) As Control
        oPanel.Controls.CopyTo(oChildren, 0)
        oPanel.Dispose()
        For Each oChild As Control In oChildren
            If (oChild.BackgroundImage IsNot Nothing) Then oChild.BackgroundImage.Dispose()
            If (TypeOf oChild Is Label) Then oChild.Font.Dispose()
        Next
    End Sub

    ' Created : 28 Apr 2005  08:39:51

    ' Modified: 28 Apr 2005  08:39:51

    Private Sub xptbsLayers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsLayers.Click

        Dim oTheme As Mapping.Theme

        Dim oControl As Control

        ' The same handler serves the task box and every check box, button and label added by
        ' SetLayerLegend, branching on the sender's type name.
        If (sender.GetType.Name = GetType(CheckBox).Name) Then

            Dim oCheckBox As CheckBox = CType(sender, CheckBox)

            Try
                ' Base and feature layers also record their visibility in the active
                ' theme, if there is one. The layer's own Visible flag is set for every type. Tag
                ' holds the layer id, so the lookup is by id.
                Select Case mo_Map.Layers.item(oCheckBox.Tag.ToString()).LayerType

                    Case Mapping.ShapeType.PolygonFeature, Mapping.ShapeType.Point, Mapping.ShapeType.PointFeature, Mapping.ShapeType.PolyLine, Mapping.ShapeType.PolyLineFeature, Mapping.ShapeType.Polygon

                        oTheme = mo_Map.Themes.GetActiveTheme

                        If (IsNothing(oTheme) = False) Then
                            oTheme.LayerVisibility(oCheckBox.Tag.ToString()) = oCheckBox.Checked
                        End If

                End Select
                ' The layer is looked up by the id in Tag, not by position. An unknown id or any
                ' other failure is shown through ShowErrorMessage, and the map is still refreshed.
                mo_Map.Layers.item(oCheckBox.Tag.ToString()).Visible = oCheckBox.Checked
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try

            oCheckBox = Nothing
            Me.picMap.Refresh()

        ElseIf (sender.GetType.Name = GetType(DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name) Then

            Dim oButton As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton = CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton)

            ' Base-layer buttons carry an empty Tag, so no settings form opens for them.
            If Not CStr(oButton.Tag) = "" Then
                Dim oForm As New frmMapLayerSetting(oButton.Tag.ToString(), mo_Map, picMap)
                oForm.ShowDialog()

                oForm.Dispose()
            End If

            oButton = Nothing

        ElseIf (sender.GetType.Name = GetType(Label).Name) Then

            Dim oLabel As Label = CType(sender, Label)

            ' The previous active label is found by rebuilding its name from mi_ActiveLayer, and
            ' its highlight is cleared before the clicked label is highlighted.
            If (Me.mi_ActiveLayer > -1) Then

                For Each oControl In oLabel.Parent.Controls
                    If (oControl.Name = "lblLayer" & Me.mi_ActiveLayer) Then
                        oControl.BackColor = Color.Transparent
                    End If
                Next

            End If

            oLabel.BackColor = Color.LightGray
            Me.ms_ActiveLayerId = oLabel.Tag.ToString()
            ' ms_ActiveLayerId holds the layer's Id and mi_ActiveLayer its position in
            ' mo_Map.Layers. A label named "lblLayer4" makes the active index 4.
            Me.mi_ActiveLayer = CType(oLabel.Name.Substring(8), Integer)

            Dim oLayer As Mapping.Layer
            oLayer = mo_Map.Layers.Item(Me.mi_ActiveLayer)
            ' Base types set BaseLayer and custom and image types set CustomLayer; any other type
            ' leaves me_ActiveLayerType as it was.
            Select Case oLayer.LayerType

                Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon

                    Me.me_ActiveLayerType = LayerType.BaseLayer

                Case Mapping.ShapeType.PointCustom, Mapping.ShapeType.PolyLineCustom, Mapping.ShapeType.PolygonCustom, Mapping.ShapeType.Image

                    Me.me_ActiveLayerType = LayerType.CustomLayer

            End Select

            oLayer = Nothing
            oLabel = Nothing

        End If

    End Sub


    Private Sub xptbsLayers_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles xptbsLayers.MouseUp

        ' The menu opens only on a right-button release over a layer label, and only once a layer
        ' is active. Its items are set from the type at mi_ActiveLayer: base layers cannot have
        ' their settings opened or be deleted, and custom layers can.
        If (sender.GetType.Name = GetType(Label).Name) And (Me.mi_ActiveLayer > -1) And (e.Button = MouseButtons.Right) Then

            Dim oLabel As Label = CType(sender, Label)
            Dim oLayer As Mapping.Layer

            oLayer = mo_Map.Layers.Item(Me.mi_ActiveLayer)
            Select Case oLayer.LayerType

                Case Mapping.ShapeType.Point, Mapping.ShapeType.PolyLine, Mapping.ShapeType.Polygon

                    Me.mnuLabelSettings.Enabled = True

                    Me.mnuLayerSettings.Enabled = False
                    Me.mnuDelete.Enabled = False
                    Me.mnuZoomToLayer.Enabled = True

                Case Mapping.ShapeType.PointCustom, Mapping.ShapeType.PolyLineCustom, Mapping.ShapeType.PolygonCustom, Mapping.ShapeType.Image

                    Me.mnuLabelSettings.Enabled = True

                    Me.mnuLayerSettings.Enabled = True
                    Me.mnuDelete.Enabled = True
                    Me.mnuZoomToLayer.Enabled = True

            End Select

            oLayer = Nothing

            ' The menu opens at the label's horizontal middle, 5 pixels down. Width / 2 is a
            ' Double that CType rounds to even, so a width of 81 gives 40.5, which becomes 40.
            Me.cmLayer.Show(CType(sender, Control), New Point(CType(oLabel.Width / 2, Integer), 5))

            oLabel = Nothing

        End If

    End Sub

    Private Sub xptbsLayers_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsLayers.Resize

        If (Me.xptbsLayers.Controls.Count > 0) Then

            ' The layer panel follows the box width and stays 40 pixels shorter than the box.
            Me.xptbsLayers.Controls.Item(0).Width = Me.xptbsLayers.Width
            Me.xptbsLayers.Controls.Item(0).Height = Me.xptbsLayers.Height - 40

        End If

    End Sub

#End Region

#Region "Layer Buttons Events"

    Private Sub xptbsLayers_Collapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsLayers.Collapsed

        ' A collapsed layer box shrinks the host panel to 40 pixels and hides the toolbar;
        ' expanding restores 150 pixels and shows it.
        Me.pnlLayers.Height = 40

        Me.tbLayers.Visible = False

    End Sub

    Private Sub xptbsLayers_Expanded(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsLayers.Expanded

        Me.pnlLayers.Height = 150

        Me.tbLayers.Visible = True

    End Sub

    ''' <summary>
    ''' Both toolbars share this handler, and the action is chosen by the clicked button's
    ''' ImageIndex. Indexes 0 to 4 act on the active layer and do nothing until one is chosen. Index
    ''' 5 has no action in the Select and runs below whether or not a layer is active.
    ''' </summary>
    Private Sub tbLayers_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbLayers.ButtonClick, tbFeatures.ButtonClick

        If (Me.mi_ActiveLayer > -1) Then
            Select Case e.Button.ImageIndex
                Case 5 ' CFL
                Case 0 ' Move up
                    Me.mnuUp_Click(Nothing, New System.EventArgs)
                Case 1 ' Move down
                    Me.mnuDown_Click(Nothing, New System.EventArgs)
                Case 2 ' Move to top
                    Me.mnuTop_Click(Nothing, New System.EventArgs)
                Case 3 ' Move to bottom
                    Me.mnuBottom_Click(Nothing, New System.EventArgs)
                Case 4 ' Zoom to Layer
                    Me.mnuZoomToLayer_Click(Nothing, New System.EventArgs)
            End Select
        End If

        If e.Button.ImageIndex = 5 Then
            ' The map image is set and painting paused while the CFL dialog is open, as in the
            ' label dialog. The feature legend is rebuilt afterwards, then painting resumes and
            ' the map is repainted.
            mb_Paint = False
            Me.SetMapImage()

            Dim oFrm As New frmMapCFL(mo_Map.CFL, -1)
            oFrm.ShowDialog()
            oFrm.Dispose()
            oFrm = Nothing

            Me.SetFeatureLegend()

            picMap.Image = Nothing
            mb_Paint = True
            picMap.Refresh()
        End If

    End Sub

#End Region
End Class
