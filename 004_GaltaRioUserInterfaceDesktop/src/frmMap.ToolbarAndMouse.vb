' Handles the map form's toolbar and the mouse work done on the map picture box. A toolbar click
' either acts at once (full extent, selection, labels, legend, layer and buffer dialogs, insets,
' export to an external globe viewer) or sets meMapAction, which MouseDown, MouseMove and MouseUp
' read to run a zoom rectangle, pan, label or chart nudge, identify, shape select or custom
' buffer. Before a dialog or drag, mb_Paint is cleared and SetMapImage freezes a snapshot into
' picMap.Image, so Paint stops drawing the live map; afterwards the image is cleared and mb_Paint
' set again. lblDrag is the overlay shared by rectangles, dragged map pictures and nudged labels,
' and mi_MouseX/mi_MouseY keep the press point for MouseMove and MouseUp.
Option Strict Off
Option Explicit On

Imports Galtario.Userinterface.Mapping
Imports System.IO


Partial Public Class frmMap
    Inherits RTLForm

#Region " Variables & properties "

    ' Buffer variables

    Private mo_PanUpCursor As Cursor
    ''' <summary>
    ''' Pan cursors are loaded from .cur files in gsFldrMapImages only on first use (down on press,
    ''' up on release) and then reused from these fields.
    ''' </summary>
    Private mo_PanDownCursor As Cursor

#End Region

    ''' <summary>
    ''' Dispatches on the button's position in the toolbar. Mode buttons (3–8 and 12) toggle: a
    ''' second click on the active mode returns to Pointer. Each then calls ResetMapActionButton to
    ''' bring the toolbar's pressed state in line with meMapAction.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            Case 1 ' Pointer
                meMapAction = MapAction.Pointer
                picMap.Cursor = Cursors.Default
                Call ResetMapActionButton()
            Case 2 ' Full extent
                ' Pointer is restored after a full extent so a leftover zoom or pan mode does not
                ' act on the next click.
                mo_Map.SetFullExtent()
                picMap.Refresh()
                meMapAction = MapAction.Pointer
                Call ResetMapActionButton()
            Case 3 ' Zoom to rectangle
                If meMapAction = MapAction.ZoomToRectangle Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomToRectangle
                End If
                Call ResetMapActionButton()
            Case 4 ' Zoom in
                If meMapAction = MapAction.ZoomIn Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomIn
                End If
                Call ResetMapActionButton()
            Case 5 ' Zoom out
                If meMapAction = MapAction.ZoomOut Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.ZoomOut
                End If
                Call ResetMapActionButton()
            Case 6 ' Pan
                If meMapAction = MapAction.Pan Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.Pan
                End If
                Call ResetMapActionButton()
            Case 7 ' Info
                If meMapAction = MapAction.Info Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.Info
                End If
                Call ResetMapActionButton()
            Case 8 ' Select shape
                If meMapAction = MapAction.SelectShape Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.SelectShape
                End If
                Call ResetMapActionButton()
            Case 9 ' Clear  selection
                ' Clear and zoom-to-selection leave meMapAction as it was; only the picture is
                ' redrawn.
                mo_Map.ClearSelection()
                picMap.Refresh()
            Case 10 ' Zoom to selection
                mo_Map.ZoomToSelection()
                picMap.Refresh()
            Case 11 ' Area Labels
                Dim oTheme As Galtario.Userinterface.Mapping.Theme
                Dim oCustLabel As CustomLabel
                Dim oLabelEnum As IDictionaryEnumerator

                ' Set area&QLAYER labels visible flag
                oTheme = mo_Map.Themes.GetActiveTheme()
                If Not IsNothing(oTheme) Then
                    oTheme.LabelVisible = DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS)
                End If
                For Each oLayer As Galtario.Userinterface.Mapping.Layer In mo_Map.Layers
                    oLayer.LabelVisible = DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS)

                    oLabelEnum = oLayer.ModifiedLabels.GetEnumerator()
                    While oLabelEnum.MoveNext()
                        oCustLabel = oLabelEnum.Value
                        oCustLabel.Visible = DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS)
                    End While
                Next
                oLabelEnum = Nothing

                picMap.Refresh()
            Case 12 ' Label nudging
                If meMapAction = MapAction.LabelNudging Then
                    meMapAction = MapAction.Pointer
                Else
                    meMapAction = MapAction.LabelNudging
                End If
                Call ResetMapActionButton()
            Case 13 ' Labels
                ' The label value dialog is not opened while the active layer is of CFL type.
                If me_ActiveLayerType <> LayerType.CFL Then
                    ' Display label value selector
                    mb_Paint = False
                    SetMapImage()

                    Dim oLabel As New frmMapLabel(mo_Map, picMap, mb_Paint, ms_ActiveLayerId)
                    oLabel.ShowDialog()

                    oLabel.Dispose()

                    picMap.Image = Nothing
                    mb_Paint = True
                End If
            Case 14 ' Toggle North Symbol (On/Off)
                mo_Map.NorthSymbol = Not mo_Map.NorthSymbol
                picMap.Refresh()
                DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Northsymbol) = False
            Case 15 ' Legend
                ' The legend panel is shown or hidden by width alone: 0 means hidden, anything
                ' else is reset to 0, and a hidden panel opens at 135.
                If pnlLegend.Width = 0 Then
                    pnlLegend.Width = 135
                Else
                    pnlLegend.Width = 0
                End If
                DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.legend) = False
            Case 16 ' Add layer, child/normal
                ' The child/normal add-layer dialog receives the current LABELS state so new
                ' layers match; the base-layer variant (case 17) always passes False.
                ' SetLayerLegend is called after either dialog so the legend lists any layer it
                ' added.
                mb_Paint = False
                SetMapImage()

                Dim oAddLayer As New frmMapAddLayer(mo_Map, picMap, mb_Paint, DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELS))
                oAddLayer.BaseLayer = False
                oAddLayer.ShowDialog()

                oAddLayer.Dispose()

                Call SetLayerLegend()

                picMap.Image = Nothing
                mb_Paint = True

            Case 17 ' Add layer, base
                mb_Paint = False
                SetMapImage()

                Dim oAddLayer As New frmMapAddLayer(mo_Map, picMap, mb_Paint, False)
                oAddLayer.BaseLayer = True
                oAddLayer.ShowDialog()

                oAddLayer.Dispose()

                Call SetLayerLegend()

                picMap.Image = Nothing
                mb_Paint = True
            Case 18 ' Create buffer
                mb_Paint = False
                SetMapImage()

                ' The radius and point list are reset before the dialog so a cancelled dialog
                ' leaves no stale buffer for Paint to draw.
                mfBufferRadius = 0
                moBufferPts = Nothing

                Dim bufferFrm As New frmMapBuffer(mo_Map)

                If bufferFrm.ShowDialog <> DialogResult.Cancel Then
                    msBufferName = bufferFrm.txtName.Text
                    ' The dialog's radius is stored doubled. Paint uses this doubled value as the
                    ' pixel diameter of each point circle, so the circle shown has the dialog's
                    ' radius: radius 5 gives 10, and with a 1000-unit-wide extent on a 500-pixel
                    ' map the circle is 5 pixels across.
                    mfBufferRadius = bufferFrm.nudRadius.Value * 2
                    msBufferTargetId = bufferFrm.cboTargetLayerId.Text

                    ' With the custom option, only the style is kept and the map enters Buffer
                    ' mode. Left clicks then collect points and a right click builds the layer
                    ' through CreateBufferLayer. Otherwise the buffer is built at once around
                    ' every shape of the chosen reference layer.
                    If bufferFrm.rbCustom.Checked Then
                        meBufferStyle = bufferFrm.cboStyle.SelectedIndex
                        meMapAction = MapAction.Buffer
                    Else
                        Dim oLayer As Galtario.Userinterface.Mapping.Layer
                        oLayer = mo_Map.Layers.Item(bufferFrm.cboReferenceLayerId.Text)
                        Dim oTempLayer As Layer = mo_Map.CreateBufferLayer(oLayer, mfBufferRadius)
                        ' The new layer's ID is the reference layer's ID plus "_Buffer". A layer
                        ' already holding that ID (compared case-insensitively) is removed first,
                        ' so repeating the command replaces the earlier buffer instead of adding a
                        ' second one.
                        oTempLayer.ID = oLayer.ID & "_Buffer"
                        oTempLayer.BufferTargetLayerId = msBufferTargetId
                        oTempLayer.LayerName = msBufferName
                        oTempLayer.LayerPath = gsFldrStock & "Temp"

                        For i As Integer = 0 To mo_Map.Layers.Count - 1
                            If mo_Map.Layers.Item(i).ID.ToUpper = String.Concat(oLayer.ID, "_Buffer").ToUpper Then
                                mo_Map.Layers.Remove(mo_Map.Layers.Item(i))
                                Exit For
                            End If
                        Next

                        mo_Map.Layers.Add(oTempLayer)

                        ' The buffer layer is also written as a shape file named by its ID into
                        ' the stock Temp folder that LayerPath points to.
                        Call Galtario.Userinterface.Mapping.ShapeFileReader.CreateShapeFile(oTempLayer, gsFldrStock & "Temp", oTempLayer.ID)

                        oTempLayer = Nothing
                    End If
                End If
                bufferFrm.Dispose()
                Call SetLayerLegend()

                picMap.Image = Nothing
                mb_Paint = True
            Case 19
                '/ 4. Insets
                mo_Map.ClearSelection()
                picMap.Refresh()

                '/ Label dialog
                mb_Paint = False
                SetMapImage()

                Dim frm As New frmGetFileName

                With frm
                    .CaptionVariable = "INSETS"
                    ' The suggested name is the language string for insets followed by the next
                    ' number, e.g. with two insets already saved the name ends in 3.
                    .sFileName = GetLngStringValue(GetLanguageFile(), "INSETS") & mo_Map.Insets.Count + 1
                    .ShowDialog()
                End With

                ' An empty name from the dialog skips all inset creation and jumps to the shared
                ' cleanup that disposes the dialog and unfreezes the map.
                If frm.sFileName = "" Then GoTo IgnoreAll

                Dim oInset As New Galtario.Userinterface.Mapping.Inset

                With oInset
                    .Name = frm.sFileName
                    .Extent = mo_Map.CurrentExtent()
                End With

                ' The inset records the extent shown right now. Its image is generated as an EMF
                ' in the stock Temp folder at the map's size, using index Count - 1, which is the
                ' inset just added.
                mo_Map.Insets.Add(oInset)
                oInset = Nothing

                '/ Create corresponding image
                mo_Map.GetInsetImage(gsFldrStock & "Temp", "emf", mo_Map.Width, mo_Map.Height, mo_Map.Insets.Count - 1, "")
                ' End

                '/ Set corresponding legend
                SetInsetLegend()

                If Not xptbsInsets.IsExpanded Then xptbsInsets.IsExpanded = True
                ' End

                '/ Disable toolbar
                DI5_ToolBar1.Enabled = False
                ' End

IgnoreAll:
                frm.Dispose()

                picMap.Image = Nothing
                mb_Paint = True

                picMap.Refresh()
            Case 20
                ' If the viewer executable is not in the stored folder, the user is asked to
                ' locate it. A cancel leaves this case with nothing done. A chosen folder is
                ' checked again, and only when the executable is found is it saved to preferences.
                If IO.File.Exists(gsWorldWindPath & "\WorldWind.exe") = False Then
                    OpenDlg.Filter = "EXE (*.exe)|*.exe"
                    OpenDlg.InitialDirectory = gsWorldWindPath
                    OpenDlg.FileName = "WorldWind.exe"
                    If OpenDlg.ShowDialog = DialogResult.Cancel Then
                        Exit Select
                    Else
                        gsWorldWindPath = IO.Path.GetDirectoryName(OpenDlg.FileName)
                        If IO.File.Exists(gsWorldWindPath & "\WorldWind.exe") = False Then
                            Exit Sub
                        End If
                        gsWorldWindPath = IO.Path.GetDirectoryName(OpenDlg.FileName)
                        SavePrefrences()
                    End If
                End If

                mb_Paint = False
                SetMapImage()
                Dim sMapName As String
                ' The image layer is named after the first visible color theme found in
                ' mo_Map.Themes.
                For Each oMapTheme As Theme In mo_Map.Themes
                    If oMapTheme.Type = ThemeType.Color And oMapTheme.Visible = True Then
                        sMapName = oMapTheme.Name
                        Exit For
                    End If
                Next
                Try
                    ' Removing these two config files is best effort: a failure to delete them is
                    ' ignored and the export goes on.
                    Try
                        If IO.File.Exists(gsWorldWindPath & "\Config\Earth\^Boundaries.xml") = True Then
                            System.IO.File.Delete(gsWorldWindPath & "\Config\Earth\^Boundaries.xml")
                        End If
                        If IO.File.Exists(gsWorldWindPath & "\Config\Earth\^Placenames.xml") = True Then
                            System.IO.File.Delete(gsWorldWindPath & "\Config\Earth\^Placenames.xml")
                        End If
                    Catch ex As Exception
                    End Try
                    If IO.Directory.Exists(gsWorldWindPath & "\Add-ons\Earth\DI5") = False Then
                        IO.Directory.CreateDirectory(gsWorldWindPath & "\Add-ons\Earth\DI5")
                    End If
                    ' The current map is exported as a PNG into the viewer's add-on folder, which
                    ' is created first if needed. The TexturePath written below points to the same
                    ' file.
                    mo_Map.GetMapImage(gsWorldWindPath & "\Add-ons\Earth\DI5", "di5", "png", False)
                    ' The picture box corners are converted to map coordinates for the bounding
                    ' box: the top-left gives North and West, the bottom-right gives South and
                    ' East. Each is clamped to ±90 latitude and ±180 longitude.
                    Dim pUpper As PointF = mo_Map.PointToClient(0, 0)
                    Dim pLower As PointF = mo_Map.PointToClient(picMap.Width, picMap.Height)

                    Dim oSW As New System.IO.StreamWriter(gsWorldWindPath & "\Config\Earth\World.xml")
                    oSW.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                    oSW.WriteLine("<LayerSet Name=""DI5 Themes"" ShowOnlyOneLayer=""true"" ShowAtStartup=""true"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">")
                    oSW.WriteLine("  <ImageLayer ShowAtStartup=""true"">")
                    ' The theme name is escaped because it is written as XML element text.
                    oSW.WriteLine("      <Name>" & System.Security.SecurityElement.Escape(sMapName) & "</Name>")
                    oSW.WriteLine("      <DistanceAboveSurface>2900</DistanceAboveSurface>")
                    oSW.WriteLine("      <BoundingBox>")
                    ' Invariant culture keeps a period as the decimal separator in the XML on
                    ' every locale, e.g. 12.5 and never 12,5.
                    oSW.WriteLine("          <North><Value>" & Math.Min(90, pUpper.Y).ToString(System.Globalization.CultureInfo.InvariantCulture) & "</Value></North>")
                    oSW.WriteLine("          <South><Value>" & Math.Max(-90, pLower.Y).ToString(System.Globalization.CultureInfo.InvariantCulture) & "</Value></South>")
                    oSW.WriteLine("          <West><Value>" & Math.Max(-180, pUpper.X).ToString(System.Globalization.CultureInfo.InvariantCulture) & "</Value></West>")
                    oSW.WriteLine("          <East><Value>" & Math.Min(180, pLower.X).ToString(System.Globalization.CultureInfo.InvariantCulture) & "</Value></East>")
                    oSW.WriteLine("      </BoundingBox>")
                    oSW.WriteLine("      <TexturePath>Add-ons\Earth\DI5\di5.png</TexturePath>")
                    oSW.WriteLine("      <Opacity>120</Opacity>")
                    oSW.WriteLine("      <TerrainMapped>false</TerrainMapped>")
                    oSW.WriteLine("  </ImageLayer>")
                    oSW.WriteLine("</LayerSet>")
                    oSW.Close()

                    Process.Start(gsWorldWindPath & "\WorldWind.exe")
                Catch ex As Exception
                    ' Any failure while exporting, writing the XML or starting the viewer ends
                    ' here in one error message. The map is still unfrozen afterwards.
                    ShowMsg(MessageStrings.Connection_Failed, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End Try

                picMap.Image = Nothing
                mb_Paint = True
                picMap.Refresh()
            Case 21 'Time period
                ' The time strip and area strip share pnlTimeArea, 24 pixels for each visible
                ' strip: both shown 48, one 24, none 0. Case 22 mirrors this logic for the area
                ' strip.
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) Then
                    tcTimePeriod.Visible = True
                    mbTimePeriod = True

                    If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) Then
                        pnlTimeArea.Height = 48
                    Else
                        pnlTimeArea.Height = 24
                    End If
                Else
                    tcTimePeriod.Visible = False
                    mbTimePeriod = False
                    If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) Then
                        pnlTimeArea.Height = 24
                    Else
                        pnlTimeArea.Height = 0
                    End If
                End If
                ' The first tab is selected and DoEvents lets the layout change apply before the
                ' tab's click handler runs, so the map is filtered by the first period straight
                ' away.
                tcTimePeriod.SelectedIndex = 0
                Call Application.DoEvents()
                Call tcTimePeriod_Click(Nothing, Nothing)

            Case 22 'Area Level
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) Then
                    tcAreaLevel.Visible = True
                    mbAreaLevel = True

                    If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) Then
                        pnlTimeArea.Height = 48
                    Else
                        pnlTimeArea.Height = 24
                    End If
                Else
                    tcAreaLevel.Visible = False
                    mbAreaLevel = False
                    If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) Then
                        pnlTimeArea.Height = 24
                    Else
                        pnlTimeArea.Height = 0
                    End If
                End If
                tcAreaLevel.SelectedIndex = 0
                Call Application.DoEvents()
                Call tcAreaLevel_Click(Nothing, Nothing)

            Case 23 ' Maximize form
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.FULLSCREEN) Then
                    WindowState = FormWindowState.Maximized
                Else
                    WindowState = FormWindowState.Normal
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Renders the map once into a bitmap the size of picMap and round-trips it through PNG in
    ''' memory, so picMap.Image is its own image and the drawing bitmap and Graphics can be
    ''' disposed. An image loaded from a stream needs that stream for its lifetime, so the stream is
    ''' only released by dropping the local reference.
    ''' </summary>
    Private Sub SetMapImage()
        ' Set picmap's image
        Dim stream As New MemoryStream
        Dim bmap As New Bitmap(picMap.Width, picMap.Height)

        Dim g As Graphics = Graphics.FromImage(bmap)
        mo_Map.DrawMap("", g)
        bmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png)

        picMap.Image = System.Drawing.Bitmap.FromStream(stream)
        bmap.Dispose()
        g.Dispose()

        stream = Nothing
    End Sub

    ''' <summary>
    ''' Turns the points collected in Buffer mode (picture box pixels) into a buffer layer using the
    ''' radius, style and name chosen in the dialog. The buffer name is used as the layer ID, and
    ''' any layer with that ID (case-insensitive) is removed before the new one is added and saved
    ''' as a shape file in the stock Temp folder.
    ''' </summary>
    Private Sub CreateBufferLayer()
        Dim oTempLayer As Galtario.Userinterface.Mapping.Layer = mo_Map.CreateBufferLayer(moBufferPts, mfBufferRadius, meBufferStyle, msBufferName)
        oTempLayer.ID = msBufferName
        oTempLayer.BufferTargetLayerId = msBufferTargetId
        oTempLayer.LayerName = msBufferName
        oTempLayer.LayerPath = gsFldrStock & "Temp"

        For i As Integer = 0 To mo_Map.Layers.Count - 1
            If mo_Map.Layers.Item(i).ID.ToUpper = msBufferName.ToUpper Then
                mo_Map.Layers.Remove(mo_Map.Layers.Item(i))
                Exit For
            End If
        Next

        mo_Map.Layers.Add(oTempLayer)

        Call Galtario.Userinterface.Mapping.ShapeFileReader.CreateShapeFile(oTempLayer, gsFldrStock & "Temp", oTempLayer.ID)

        oTempLayer = Nothing

    End Sub

#Region " Map controls mouse event handlers "

    ''' <summary>
    ''' Follows the mouse for the running action and always refreshes the coordinate label. Nothing
    ''' happens while an inset is selected.
    ''' </summary>
    Private Sub picMap_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove

        Dim ptPoint As PointF

        ' The map is built on the first activation; a move before it has nothing to show.
        If IsNothing(mo_Map) Then Exit Sub
        If mo_Map.Insets.SelIndex <> -1 Then
            Exit Sub
        End If

        If meMapAction = MapAction.ZoomToRectangle Then
            ' Zoom to rectangle
            If eventArgs.X < mi_MouseX Then
                lblDrag.Left = eventArgs.X
            Else
                lblDrag.Left = mi_MouseX
            End If
            If eventArgs.Y < mi_MouseY Then
                lblDrag.Top = eventArgs.Y
            Else
                lblDrag.Top = mi_MouseY
            End If
            lblDrag.Width = Math.Abs(eventArgs.X - mi_MouseX)
            lblDrag.Height = Math.Abs(eventArgs.Y - mi_MouseY)
        ElseIf meMapAction = MapAction.LabelNudging Then
            ' label nudging
            If mb_LabelNudging = True Then
                ' A label is kept centered on the mouse. For a chart the extra lift of
                ' mi_ChartLabelBuffer (half the box height) puts the box's bottom-center on the
                ' mouse, matching how MouseDown placed it and how MouseUp reads it back.
                lblDrag.Left = eventArgs.X - lblDrag.Width / 2
                lblDrag.Top = eventArgs.Y - lblDrag.Height / 2
            ElseIf mb_ChartNudging = True Then
                lblDrag.Left = eventArgs.X - (lblDrag.Width / 2)
                lblDrag.Top = eventArgs.Y - (lblDrag.Height / 2) - mi_ChartLabelBuffer
            End If
        ElseIf meMapAction = MapAction.Pan Then
            'Pan
            lblDrag.Left = picMap.Left + (eventArgs.X - mi_MouseX)
            lblDrag.Top = picMap.Top + (eventArgs.Y - mi_MouseY)
        ElseIf meMapAction = MapAction.Buffer Then

        End If

        ' A NaN X from the conversion leaves the label unchanged. Longitudes above 180 are shown
        ' wrapped, e.g. 190 appears as -170. mi_Distance is the width of the view that Paint last
        ' measured.
        ptPoint = mo_Map.PointToClient(eventArgs.X, eventArgs.Y)
        If Not Single.IsNaN(ptPoint.X) Then
            lblCoords.Text = IIf(ptPoint.X > 180, ptPoint.X - 360, ptPoint.X) & " , " & ptPoint.Y & "   " & mi_Distance & " Km"
        End If
    End Sub

    ''' <summary>
    ''' Starts what MouseMove and MouseUp finish: the zoom rectangle over a frozen map, the pan
    ''' drag of the map image, picking up the label or chart under the mouse to nudge, and the
    ''' custom buffer's points (a right click ends the buffer and adds its layer).
    ''' </summary>
    Private Sub picMap_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        Dim arData() As String
        Dim oTheme As Galtario.Userinterface.Mapping.Theme
        Dim oLayer As Galtario.Userinterface.Mapping.Layer

        If mo_Map.Insets.SelIndex <> -1 Then
            Exit Sub
        End If

        ' The press point is stored for every action, not only drags; MouseUp's zoom rectangle and
        ' pan both measure from it.
        mi_MouseX = eventArgs.X
        mi_MouseY = eventArgs.Y

        Select Case meMapAction
            Case MapAction.ZoomToRectangle
                ' The rectangle grows from the press point over a still picture of the map.
                mb_Paint = False
                SetMapImage()
                ' The label is emptied of image and text and given a border so it shows as an
                ' outline only. Its zero size grows in MouseMove.
                lblDrag.Image = Nothing
                lblDrag.Text = ""
                lblDrag.AutoSize = False
                lblDrag.BorderStyle = BorderStyle.FixedSingle
                lblDrag.SetBounds(eventArgs.X, eventArgs.Y, 0, 0)
                lblDrag.Visible = True
                lblDrag.BringToFront()

            Case MapAction.Pan
                ' The map's picture is dragged on lblDrag while the map itself stays blank.
                mb_Paint = False
                SetMapImage()
                lblDrag.Image = picMap.Image
                picMap.Image = Nothing
                lblDrag.Text = ""
                lblDrag.AutoSize = False
                lblDrag.BorderStyle = BorderStyle.None
                lblDrag.SetBounds(picMap.Left, picMap.Top, picMap.Width, picMap.Height)
                lblDrag.Visible = True
                lblDrag.BringToFront()
                ' Setting the button's pressed cursor here pairs with MouseUp, which swaps in the
                ' released cursor.
                If IsNothing(mo_PanDownCursor) Then mo_PanDownCursor = New Cursor(gsFldrMapImages & "\Pan_Down.cur")
                picMap.Cursor = mo_PanDownCursor

            Case MapAction.LabelNudging
                ' GetArea gives the layer id, area id and area name under the mouse.
                arData = mo_Map.GetArea(eventArgs.X, eventArgs.Y, "")
                ' A missing area id means the press was not on an area, so no nudge starts and the
                ' map is not frozen.
                If IsNothing(arData(1)) Then Exit Sub
                ms_LableLayerId = arData(0)
                ms_LabelAreaId = arData(1)
                oLayer = mo_Map.Layers.Item(ms_LableLayerId)
                oTheme = mo_Map.Themes.GetActiveTheme

                mb_Paint = False
                SetMapImage()
                lblDrag.Image = Nothing
                lblDrag.BorderStyle = BorderStyle.FixedSingle
                If Not IsNothing(oTheme) AndAlso oTheme.Type = ThemeType.Chart Then
                    ' A chart is moved by its bottom-center, which MouseMove keeps at the mouse.
                    ms_ThemeId = oTheme.ID
                    lblDrag.Text = ""
                    lblDrag.AutoSize = False
                    ' The box is two chart sizes square, placed so its bottom-center sits on the
                    ' mouse: with ChartSize 20 and a press at (200,150) the box runs from
                    ' (180,110) to (220,150).
                    lblDrag.SetBounds(eventArgs.X - oTheme.ChartSize, eventArgs.Y - oTheme.ChartSize * 2, oTheme.ChartSize * 2, oTheme.ChartSize * 2)
                    mi_ChartLabelBuffer = lblDrag.Height / 2
                    mb_ChartNudging = True
                Else
                    lblDrag.AutoSize = True
                    ' A label already moved before shows its custom caption; otherwise the caption
                    ' the map would draw for this area under the active theme is built. Font and
                    ' color are copied so the dragged text looks like the drawn label.
                    If oLayer.ModifiedLabels.ContainsKey(ms_LabelAreaId) Then
                        lblDrag.Text = CType(oLayer.ModifiedLabels(ms_LabelAreaId), CustomLabel).Caption
                    Else
                        lblDrag.Text = mo_Map.GetLabel(oLayer, oLayer.Records(ms_LabelAreaId), oTheme)
                    End If
                    lblDrag.Font = oLayer.LabelFont
                    lblDrag.ForeColor = oLayer.LabelColor
                    lblDrag.Left = eventArgs.X - lblDrag.Width / 2
                    lblDrag.Top = eventArgs.Y - lblDrag.Height / 2
                    mb_LabelNudging = True
                End If
                lblDrag.Visible = True
                lblDrag.BringToFront()

            Case MapAction.Buffer
                ' A right click ends buffer input. With at least one point a layer is built and
                ' the legend updated. The point list is then cleared and the mode returns to
                ' Pointer, even when no point was set.
                If eventArgs.Button = MouseButtons.Right Then
                    ' The points clicked so far become the buffer layer.
                    If Not IsNothing(moBufferPts) Then
                        CreateBufferLayer()
                        Call SetLayerLegend()
                    End If
                    moBufferPts = Nothing
                    meMapAction = MapAction.Pointer
                    Call ResetMapActionButton()
                Else
                    If IsNothing(moBufferPts) Then
                        ' Each left click adds one point. ReDim Preserve with the current Length
                        ' as the new upper bound grows the array by one: with 2 points it becomes
                        ' 3 long and the click is stored at index 2.
                        ReDim moBufferPts(0)
                    Else
                        ReDim Preserve moBufferPts(moBufferPts.Length)
                    End If
                    moBufferPts(moBufferPts.Length - 1) = New PointF(eventArgs.X, eventArgs.Y)
                End If
                picMap.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' Completes the action begun in MouseDown and gives single-click actions their effect. Every
    ''' branch that froze the map in MouseDown clears picMap.Image and sets mb_Paint again so Paint
    ''' resumes.
    ''' </summary>
    Private Sub picMap_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        Dim arData() As String

        If mo_Map.Insets.SelIndex <> -1 Then
            Exit Sub
        End If

        Select Case meMapAction

            Case MapAction.ZoomToRectangle
                'Zoom rectangle
                picMap.Image = Nothing
                mb_Paint = True
                lblDrag.Visible = False
                lblDrag.Width = 0
                lblDrag.Height = 0
                mo_Map.zoom(mi_MouseX, mi_MouseY, eventArgs.X, eventArgs.Y)
                picMap.Refresh()

            Case MapAction.ZoomIn
                ' Zoom in and out act on the release of a click with fixed factors, 1.2 and 0.75.
                mo_Map.zoom(1.2, 0, 0)
                picMap.Refresh()

            Case MapAction.ZoomOut
                mo_Map.zoom(0.75, 0, 0)
                picMap.Refresh()

            Case MapAction.Pan
                ' Pan
                lblDrag.Visible = False
                lblDrag.Width = 0
                lblDrag.Height = 0
                lblDrag.Image = Nothing
                lblDrag.BorderStyle = BorderStyle.FixedSingle
                mb_Paint = True

                mo_Map.Pan(mi_MouseX, mi_MouseY, eventArgs.X, eventArgs.Y)
                If IsNothing(mo_PanUpCursor) Then mo_PanUpCursor = New Cursor(gsFldrMapImages & "\Pan_Up.cur")
                picMap.Cursor = mo_PanUpCursor
                picMap.Refresh()

            Case MapAction.Info
                ' Identify object
                arData = mo_Map.GetArea(eventArgs.X, eventArgs.Y, "")

                '/ Destroy identification window
                If Not IsNothing(mo_frmMapIdentify) Then
                    mo_frmMapIdentify.Close()
                    Call mo_Map.ClearSelection()
                End If

                If Not IsNothing(arData(1)) Then
                    ' And display information
                    mo_Map.ClearSelection()
                    ' The clicked area is selected and drawn highlighted before its data appears
                    ' in a new identify window.
                    mo_Map.SetSelection(eventArgs.X, eventArgs.Y, "")
                    picMap.Refresh()

                    mo_frmMapIdentify = New frmMapIdentify(mo_Map)
                    mo_frmMapIdentify.SetInfo(arData)
                    mo_frmMapIdentify.Show()
                    mo_frmMapIdentify.BringToFront()
                End If
            Case MapAction.SelectShape
                ' Select shape
                mo_Map.SetSelection(eventArgs.X, eventArgs.Y, "")
                picMap.Refresh()

            Case MapAction.LabelNudging
                If mb_LabelNudging = True Then
                    'label nudiging
                    If ms_LableLayerId <> "" And ms_LabelAreaId <> "" Then
                        Dim rectPlaceHolder As RectangleF
                        Dim ptPoint As PointF
                        Dim oLayer As Galtario.Userinterface.Mapping.Layer
                        Dim oCustomLabel As CustomLabel
                        Dim oTheme As Galtario.Userinterface.Mapping.Theme
                        Dim oLabel As CustomLabel

                        rectPlaceHolder = New RectangleF
                        ' The label box's screen corners are converted to map coordinates. Its Y
                        ' is then the top-left point's map Y minus the height: with a top of 20.0
                        ' and a bottom of 18.5 the height is 1.5 and Y becomes 18.5. DrawPoint is
                        ' the center of this rectangle.
                        ptPoint = mo_Map.PointToClient(lblDrag.Left, lblDrag.Top)
                        rectPlaceHolder.X = ptPoint.X
                        rectPlaceHolder.Y = ptPoint.Y
                        ptPoint = mo_Map.PointToClient(lblDrag.Left + lblDrag.Width, lblDrag.Top + lblDrag.Height)
                        rectPlaceHolder.Width = Math.Abs(rectPlaceHolder.X - ptPoint.X)
                        rectPlaceHolder.Height = Math.Abs(rectPlaceHolder.Y - ptPoint.Y)
                        rectPlaceHolder.Y = rectPlaceHolder.Y - rectPlaceHolder.Height

                        oLayer = mo_Map.Layers.Item(ms_LableLayerId)

                        ' A label moved before keeps its other settings and only gets a new place.
                        ' A first move creates a custom label from the layer's label settings and
                        ' the dragged text, with its leader shown, stored under the area id.
                        If oLayer.ModifiedLabels.ContainsKey(ms_LabelAreaId) Then
                            'Exsisting custome label
                            oCustomLabel = oLayer.ModifiedLabels(ms_LabelAreaId)
                            oCustomLabel.PlaceHolder = rectPlaceHolder
                            oCustomLabel.DrawPoint = New PointF(rectPlaceHolder.X + rectPlaceHolder.Width / 2, rectPlaceHolder.Y + rectPlaceHolder.Height / 2)
                            oCustomLabel = Nothing
                        Else
                            oLabel = New CustomLabel
                            oTheme = mo_Map.Themes.GetActiveTheme
                            oLabel.AreaId = ms_LabelAreaId
                            oLabel.Caption = lblDrag.Text
                            oLabel.LabelField = oLayer.LabelField
                            oLabel.MultiRow = oLayer.LabelMultirow

                            oLabel.Indent = oLayer.LabelIndented
                            oLabel.PlaceHolder = rectPlaceHolder
                            oLabel.DrawPoint = New PointF(rectPlaceHolder.X + rectPlaceHolder.Width / 2, rectPlaceHolder.Y + rectPlaceHolder.Height / 2)
                            oLabel.LabelFont = lblDrag.Font
                            oLabel.ForeColor = lblDrag.ForeColor
                            oLabel.LeaderVisible = True

                            oLayer.ModifiedLabels.Add(ms_LabelAreaId, oLabel)
                        End If

                        oLayer = Nothing
                    End If
                ElseIf mb_ChartNudging = True Then
                    'chart nudging
                    If ms_ThemeId <> "" And ms_LableLayerId <> "" And ms_LabelAreaId <> "" Then
                        Dim ptPoint As PointF
                        Dim oTheme As Galtario.Userinterface.Mapping.Theme

                        ' A chart's new position is the map point under the dragged box's
                        ' bottom-center. It is stored in the theme under the key layer id,
                        ' underscore, area id (e.g. "L1_42"), overwriting an earlier move of the
                        ' same chart.
                        ptPoint = mo_Map.PointToClient(lblDrag.Left + lblDrag.Width / 2, lblDrag.Top + lblDrag.Height)

                        oTheme = mo_Map.Themes.Item(ms_ThemeId)
                        If oTheme.ModifiedCharts.ContainsKey(ms_LableLayerId & "_" & ms_LabelAreaId) Then
                            oTheme.ModifiedCharts.Item(ms_LableLayerId & "_" & ms_LabelAreaId) = ptPoint
                        Else
                            oTheme.ModifiedCharts.Add(ms_LableLayerId & "_" & ms_LabelAreaId, ptPoint)
                        End If

                        oTheme = Nothing
                    End If
                End If

                ' Both nudge flags are cleared on any release in nudge mode, including a press
                ' that started no nudge, so the next MouseMove will not move lblDrag.
                lblDrag.Text = ""
                lblDrag.Visible = False
                lblDrag.AutoSize = False
                mb_LabelNudging = False
                mb_ChartNudging = False
                picMap.Image = Nothing
                mb_Paint = True
        End Select
    End Sub

    ''' <summary>
    ''' Draws the live map only once the form is loaded and painting is not frozen. A drawing error
    ''' is written to the console and the buffer preview and distance update still run.
    ''' </summary>
    Private Sub picMap_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If mb_FormLoad = True And mb_Paint = True Then
            Try
                mo_Map.DrawMap("", eventArgs.Graphics)

            Catch ex As Exception
                Console.Write(ex.Message)
            End Try
            If meMapAction = MapAction.Buffer And IsNothing(moBufferPts) = False Then
                ' If meBufferStyle <> Galtario.Userinterface.Mapping.BufferStyle.Points Then, just leave hilighting, points or line
                If meBufferStyle = Galtario.Userinterface.Mapping.BufferStyle.Points Then
                    Dim arBufferPts As PointF()
                    Dim rectClip As RectangleF = mo_Map.CurrentExtent
                    ' The pixel size of a point buffer is the stored (doubled) radius times pixels
                    ' per map distance across the extent's width. For extents taller than wide it
                    ' is scaled again by the box's height-to-width ratio.
                    Dim fRadiusPix As Single = mfBufferRadius * picMap.Width / mo_Map.GetDistance(rectClip.X, rectClip.Y, rectClip.X + rectClip.Width, rectClip.Y)
                    If (rectClip.Height / rectClip.Width) > 1 Then
                        fRadiusPix = fRadiusPix * (picMap.Height / picMap.Width)
                    End If

                    For i As Integer = 0 To moBufferPts.Length - 1
                        arBufferPts = mo_Map.GetPointBuffer(moBufferPts(i), mfBufferRadius)

                        ' Each clicked point is drawn as a red circle centered on it, the circle's
                        ' width equal to fRadiusPix.
                        eventArgs.Graphics.DrawEllipse(Pens.Red, moBufferPts(i).X - fRadiusPix / 2, moBufferPts(i).Y - fRadiusPix / 2, fRadiusPix, fRadiusPix)
                    Next

                Else
                    ' Non-point styles preview the clicked points as a black line, which needs at
                    ' least two points.
                    If moBufferPts.Length > 1 Then
                        eventArgs.Graphics.DrawLines(Pens.Black, moBufferPts)
                    End If
                End If
            End If
            ' The width of the current view is measured on every paint; MouseMove shows this value
            ' in the coordinate label.
            Dim rectCurrent As RectangleF = mo_Map.CurrentExtent
            mi_Distance = mo_Map.GetDistance(rectCurrent.X, rectCurrent.Y, rectCurrent.X + rectCurrent.Width, rectCurrent.Y)
        End If

    End Sub

#End Region

End Class
