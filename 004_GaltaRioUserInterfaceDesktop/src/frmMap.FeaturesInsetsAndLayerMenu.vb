' Builds and drives three legend panels on the map form: one for custom feature layers (CFL) and
' vector feature layers, one for insets, and one pair of tab strips for time periods and area
' levels. SetFeatureLegend and SetInsetLegend rebuild their panels from mo_Map, and each generated
' control is wired to a shared click handler that dispatches on the control's runtime type and
' name prefix. The selected legend row is kept in mi_ActiveLayer, me_ActiveLayerType and
' ms_ActiveLayerId. The context-menu handlers read these fields to reorder, delete, label or zoom
' a layer. They then rebuild the legend and reset the selection to -1.
#Region " Imports "
Imports GaltaRio.Lib.DI_LibBAL.UICtrls
Imports System.Resources
Imports System.Windows.Forms.Control
Imports Microsoft.VisualBasic.ApplicationServices
Imports Galtario.Userinterface.Mapping
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL.UIUtility
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL
#End Region

Partial Public Class frmMap
	Inherits RTLForm

#Region " Declarations "
	'Global variable declaration

#End Region

#Region " Feature Layer Management "
	''' <summary>
	''' Rebuilds the feature legend from scratch. Custom feature layers come first, then feature
	''' layers in reverse index order. Each entry gets a checkbox, a settings button and a label on
	''' a 25-pixel row, so row n sits at Top n*25 inside a scrolling panel placed 40 pixels below
	''' the strip's header.
	''' </summary>
	Private Sub SetFeatureLegend()
		xptbsFeatures.Controls.Clear()

		Dim ocfl As CustomFeature
		Dim olayer As Layer
		' The active theme supplies per-layer visibility by layer ID. When there is none, feature
		' checkboxes stay unchecked.
		Dim otheme As Theme = mo_Map.Themes.GetActiveTheme()
		Dim ilayer, icount As Integer

		Dim opnlFeature As RTLPanel = New RTLPanel

		opnlFeature.Mirrored = [Global].gbRTL
		opnlFeature.Name = "pnlFeatureLegend"
		opnlFeature.Top = 40
		opnlFeature.Height = xptbsFeatures.Height - 40
		opnlFeature.Width = xptbsFeatures.Width
		opnlFeature.BackColor = Color.Transparent
		opnlFeature.AutoScroll = True

		'CFL
		If [Global].gbSP2 Then
			For ilayer = 0 To mo_Map.CFL.Count - 1
				ocfl = mo_Map.CFL(ilayer)
				'layer checkbox
				Dim ochk As New CheckBox
				ochk.Name = "chkCFL" & ilayer
				ochk.Checked = ocfl.Visible
				ochk.TextAlign = ContentAlignment.BottomLeft
				ochk.Text = Space(8) & ocfl.Name
				ochk.Left = 5
				ochk.Width = 15
				ochk.Top = icount * 25
				' CFL controls carry their list index in Tag, and their names start with "chkCFL",
				' "btnCFL" or "lblCFL". xptbsFeatures_Click relies on those prefixes to tell them
				' from feature rows.
				ochk.Tag = ilayer
				AddHandler ochk.Click, AddressOf xptbsFeatures_Click

				'layer label settings
				Dim obtn As New Button
				obtn.Name = "btnCFL" & ilayer
				obtn.ImageAlign = ContentAlignment.BottomRight
				obtn.Left = 20
				obtn.Top = 3 + icount * 25
				obtn.Height = 16
				obtn.Width = 16
				obtn.Tag = ilayer
				obtn.Cursor = Cursors.Hand
				AddHandler obtn.Click, AddressOf xptbsFeatures_Click
				obtn.BackgroundImage = Image.FromFile([Global].gsFldrMapImages & "Layer/custom_feature.gif")

				'layer label
				Dim olbl As New Label
				olbl.Name = "lblCFL" & ilayer
				olbl.Text = ocfl.Name
				olbl.Tag = ilayer
				olbl.TextAlign = ContentAlignment.BottomLeft
				olbl.AutoSize = True
				olbl.Left = 45
				olbl.Top = 2 + icount * 25
				oToolTip.SetToolTip(olbl, ocfl.Name)
				AddHandler olbl.Click, AddressOf xptbsFeatures_Click
				AddHandler olbl.MouseUp, AddressOf xptbsFeatures_MouseUp

				opnlFeature.Controls.Add(ochk)
				opnlFeature.Controls.Add(obtn)
				opnlFeature.Controls.Add(olbl)

				icount += 1
			Next
		Else
			tbbCFL.Visible = False
		End If

		'feature layers
		For ilayer = mo_Map.Layers.Count - 1 To 0 Step -1
			olayer = mo_Map.Layers(ilayer)
			' Only Point, Polyline and Polygon layers get a row; every other layer type is
			' skipped.
			Select Case olayer.LayerType
				Case ShapeType.Point, ShapeType.Polyline, ShapeType.Polygon
				Case Else
					Continue For
			End Select

			'layer checkbox
			Dim ochk As New CheckBox
			ochk.Name = "chkFeature" & ilayer
			If Not IsNothing(otheme) Then
				ochk.Checked = CBool(otheme.LayerVisibility.Item(olayer.ID))
			End If
			ochk.TextAlign = ContentAlignment.BottomLeft
			ochk.Text = Space(8) & olayer.LayerName
			ochk.Left = 5
			ochk.Width = 15
			ochk.Top = icount * 25
			' Feature controls carry the layer ID in Tag. The layer's index is kept only in the
			' control name suffix, which the label click handler parses back out.
			ochk.Tag = olayer.ID
			AddHandler ochk.Click, AddressOf xptbsFeatures_Click

			'layer label settings
			Dim obtn As New Button
			obtn.Name = "btnFeature" & ilayer
			obtn.ImageAlign = ContentAlignment.BottomRight
			obtn.Left = 20
			obtn.Top = 3 + icount * 25
			obtn.Height = 16
			obtn.Width = 16
			obtn.Tag = olayer.ID
			obtn.Cursor = Cursors.Hand
			AddHandler obtn.Click, AddressOf xptbsFeatures_Click

			' Only the three base types reach this point, so each row gets one of the point, line
			' or polygon icons.
			Select Case olayer.LayerType
				Case ShapeType.Point, ShapeType.PointCustom, ShapeType.PointFeature
					obtn.BackgroundImage = Image.FromFile([Global].gsFldrMapImages & "Layer/Point_Custom.gif")
				Case ShapeType.Polyline, ShapeType.PolyLineCustom, ShapeType.PolyLineFeature
					obtn.BackgroundImage = Image.FromFile([Global].gsFldrMapImages & "Layer/Line_Custom.gif")
				Case ShapeType.Polygon, ShapeType.PolygonCustom, ShapeType.PolygonFeature
					obtn.BackgroundImage = Image.FromFile([Global].gsFldrMapImages & "Layer/Polygon_Custom.gif")
			End Select

			'layer label
			Dim olbl As New Label
			olbl.Name = "lblFeature" & ilayer
			olbl.Text = olayer.LayerName
			olbl.Tag = olayer.ID
			olbl.TextAlign = ContentAlignment.BottomLeft
			olbl.AutoSize = True
			olbl.Left = 45
			olbl.Top = 2 + icount * 25
			oToolTip.SetToolTip(olbl, olayer.LayerName)
			AddHandler olbl.Click, AddressOf xptbsFeatures_Click
			AddHandler olbl.MouseUp, AddressOf xptbsFeatures_MouseUp

			opnlFeature.Controls.Add(ochk)
			opnlFeature.Controls.Add(obtn)
			opnlFeature.Controls.Add(olbl)

			icount += 1
		Next

		' The panel becomes the strip's only child, which the Resize handler depends on when it
		' uses Controls(0).
		xptbsFeatures.Controls.Add(opnlFeature)
	End Sub
	''' <summary>
	''' Shared click handler for every generated feature-legend control. It dispatches on the
	''' sender's runtime type name: checkboxes toggle visibility, buttons open a settings dialog,
	''' and labels select the active layer.
	''' </summary>
	Private Sub xptbsFeatures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsFeatures.Click
		If sender.GetType().Name = "CheckBox" Then
			Dim ochk As CheckBox = CType(sender, CheckBox)

			If ochk.Name.StartsWith("chkCFL") Then
				' For a CFL checkbox, Tag is the list index. For a feature checkbox, Tag is the
				' layer ID, used as the key into both the theme's visibility table and Layers.
				mo_Map.CFL.Item(CInt(ochk.Tag.ToString)).Visible = ochk.Checked
			Else
				Dim otheme As Theme = mo_Map.Themes.GetActiveTheme()
				If Not IsNothing(otheme) Then
					otheme.LayerVisibility.Item(ochk.Tag.ToString) = ochk.Checked
				End If
				mo_Map.Layers.Item(ochk.Tag.ToString).Visible = ochk.Checked
			End If
			ochk = Nothing
			picMap.Refresh()

		ElseIf sender.GetType().Name = "Button" Then
			Dim obtn As Button = CType(sender, Button)
			' Painting is switched off and SetMapImage is called before the modal dialog opens.
			' Afterwards the image is cleared and painting is switched back on before the refresh.
			mb_Paint = False
			SetMapImage()

			If obtn.Name.StartsWith("btnCFL") Then
				With mo_Map
					Dim ofrmCFL As New frmMapCFL(.CFL, CInt(obtn.Tag.ToString))
					ofrmCFL.ShowDialog()
					ofrmCFL.Dispose()
					ofrmCFL = Nothing
				End With
				' The CFL dialog may change the list, so the legend is rebuilt and a selected
				' custom feature layer, whose index may now be gone, is cleared.
				SetFeatureLegend()
				If me_ActiveLayerType = LayerType.CFL Then mi_ActiveLayer = -1
			Else
				Dim ofrmLayerSetting As New frmMapLayerSetting(obtn.Tag.ToString, mo_Map, picMap)
				ofrmLayerSetting.ShowDialog()
				ofrmLayerSetting.Dispose()
			End If
			picMap.Image = Nothing
			mb_Paint = True
			picMap.Refresh()

			obtn = Nothing

		ElseIf sender.GetType().Name = "Label" Then
			Dim olbl As Label = CType(sender, Label)

			' Clears the highlight on the previously selected row. Any label named lblFeature or
			' lblCFL with the old index number is reset, whichever list it came from.
			If mi_ActiveLayer > -1 Then
				For Each octrl As Control In olbl.Parent.Controls
					If octrl.Name = "lblFeature" & mi_ActiveLayer Or octrl.Name = "lblCFL" & mi_ActiveLayer Then
						octrl.BackColor = Color.Transparent
					End If
				Next
			End If

			olbl.BackColor = Color.LightGray

			' Holds the layer ID for a feature row but the list index for a CFL row, because both
			' come from Tag.
			ms_ActiveLayerId = olbl.Tag.ToString

			If olbl.Name.StartsWith("lblCFL") Then
				mi_ActiveLayer = CInt(olbl.Tag.ToString)
				me_ActiveLayerType = LayerType.CFL
			Else
				' "lblFeature" is 10 characters long, so the rest of the name is the layer index.
				' For example, "lblFeature3" gives 3.
				mi_ActiveLayer = CInt(olbl.Name.Substring(10))
				me_ActiveLayerType = LayerType.FeatureLayer
			End If

			olbl = Nothing
		End If
	End Sub
	''' <summary>
	''' Opens the layer context menu on a right-click over a label, but only once a layer is
	''' selected. Label, zoom and layer-settings items are disabled for custom feature layers;
	''' delete is always enabled.
	''' </summary>
	Private Sub xptbsFeatures_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles xptbsFeatures.MouseUp
		If sender.GetType().Name = "Label" And mi_ActiveLayer > -1 And e.Button = MouseButtons.Right Then
			Dim olbl As Label = CType(sender, Label)
			If olbl.Name.StartsWith("lblCFL") Then
				mnuLabelSettings.Enabled = False
				mnuZoomToLayer.Enabled = False
				mnuLayerSettings.Enabled = False
			Else
				mnuLabelSettings.Enabled = True
				mnuZoomToLayer.Enabled = True
				mnuLayerSettings.Enabled = True
			End If
			mnuDelete.Enabled = True

			' The menu opens halfway across the clicked label and 5 pixels below its top.
			cmLayer.Show(sender, New Point(CInt(olbl.Width / 2), 5))

			olbl = Nothing
		End If
	End Sub
	Private Sub xptbsFeatures_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsFeatures.Resize
		' Keeps the legend panel the same size as the strip, less the same 40-pixel header offset
		' used when it was built.
		If xptbsFeatures.Controls.Count > 0 Then
			xptbsFeatures.Controls(0).Width = xptbsFeatures.Width
			xptbsFeatures.Controls(0).Height = xptbsFeatures.Height - 40
		End If
	End Sub
	Private Sub xptbsFeatures_Collapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsFeatures.Collapsed
		' Collapsing shrinks the host panel to the 40-pixel header and hides the features toolbar;
		' expanding restores a 150-pixel height.
		pnlFeatures.Height = 40
		tbFeatures.Visible = False
	End Sub
	Private Sub xptbsFeatures_Expanded(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsFeatures.Expanded
		pnlFeatures.Height = 150
		tbFeatures.Visible = True
	End Sub
#End Region

#Region " Inset Management "
	''' <summary>
	''' Renders the whole map into a bitmap the size of picMap, encodes it to PNG in memory, and
	''' shows the decoded copy. The Index argument plays no part in the drawing.
	''' </summary>
	Private Sub SetInsetImage(ByVal Index As Integer)
		Dim omem As New System.IO.MemoryStream
		Dim obmp As New Bitmap(picMap.Width, picMap.Height)
		Dim og As Graphics = Graphics.FromImage(obmp)
		mo_Map.DrawMap("", og)
		obmp.Save(omem, Imaging.ImageFormat.Png)
		picMap.Image = Image.FromStream(omem)

		obmp.Dispose()
		og.Dispose()
		omem = Nothing
	End Sub
	''' <summary>
	''' Rebuilds the inset legend. Nothing is shown when the map has no insets.
	''' </summary>
	Private Sub SetInsetLegend()
		xptbsInsets.Controls.Clear()

		If mo_Map.Insets.Count = 0 Then
			Exit Sub
		End If

		Dim ioInset As Inset
		Dim ilayer, icount As Integer

		Dim opnlInsets As RTLPanel = New RTLPanel

		opnlInsets.Mirrored = [Global].gbRTL
		opnlInsets.Name = "pnlInsetLegend"
		opnlInsets.Top = 40
		opnlInsets.Height = xptbsInsets.Height - 40
		opnlInsets.Width = xptbsInsets.Width
		opnlInsets.BackColor = Color.Transparent
		opnlInsets.AutoScroll = True

		' Index -1 stands for the main map. It gets a radio button and a localized "MAP" label but
		' no visibility checkbox. Rows 0 and up are the insets, and icount shifts all rows down by
		' one. For example, inset 0 sits at Top 25.
		For ilayer = -1 To mo_Map.Insets.Count - 1
			If ilayer > -1 Then
				ioInset = mo_Map.Insets(ilayer)
			End If
			Dim orb As New RadioButton
			orb.Name = "rbInset" & ilayer

			' The radio button matching Insets.SelIndex starts checked, so -1 marks the main map
			' as current.
			If mo_Map.Insets.SelIndex = ilayer Then orb.Checked = True

			orb.TextAlign = ContentAlignment.BottomLeft
			orb.Left = 5
			orb.Width = 15
			orb.Top = icount * 25
			orb.Tag = ilayer
			AddHandler orb.Click, AddressOf xptbsInsets_Click

			'inset checkbox
			Dim ochk As New CheckBox
			ochk.Name = "chkInset" & ilayer
			ochk.Left = 20
			ochk.Top = 3 + icount * 25
			ochk.Height = 16
			ochk.Width = 16
			ochk.Tag = ilayer
			AddHandler ochk.Click, AddressOf xptbsInsets_Click

			'inset label
			Dim olbl As New Label
			olbl.Name = "lblInset" & ilayer
			If ilayer = -1 Then
				olbl.Text = [Global].GetLngStringValue([Global].GetLanguageFile(), "MAP")
				oToolTip.SetToolTip(olbl, "Default")
			Else
				' ioInset is assigned only for indexes above -1, which is the only case that reads
				' it.
				ochk.Checked = ioInset.Visible
				olbl.Text = ioInset.Name
				oToolTip.SetToolTip(olbl, ioInset.Name)
			End If
			olbl.TextAlign = ContentAlignment.BottomLeft
			olbl.AutoSize = True
			olbl.Left = 35
			olbl.Top = 2 + icount * 25

			opnlInsets.Controls.Add(orb)
			If ilayer > -1 Then
				opnlInsets.Controls.Add(ochk)
			End If
			opnlInsets.Controls.Add(olbl)

			icount += 1

		Next

		xptbsInsets.Controls.Add(opnlInsets)
	End Sub
	''' <summary>
	''' A radio button selects what picMap shows. For -1, the map returns to full extent with live
	''' painting and the toolbar enabled. For an inset, live painting is turned off and a saved
	''' metafile is shown stretched while the toolbar is disabled.
	''' </summary>
	Private Sub xptbsInsets_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsInsets.Click
		If sender.GetType().Name = "RadioButton" Then
			Dim orb As RadioButton = CType(sender, RadioButton)

			mo_Map.Insets.SelIndex = CInt(orb.Tag)
			If (CInt(orb.Tag) = -1) Then
				mo_Map.SetFullExtent()
				picMap.Image = Nothing
				mb_Paint = True
				picMap.SizeMode = PictureBoxSizeMode.Normal
				picMap.Refresh()
				DI5_ToolBar1.Enabled = True
			Else
				mb_Paint = False
				picMap.SizeMode = PictureBoxSizeMode.StretchImage
				' Loads Inset<n>.emf from the stock Temp folder, with backslashes in the path
				' replaced by forward slashes.
				picMap.Image = Image.FromFile(([Global].gsFldrStock & "Temp\Inset" & CInt(orb.Tag) & ".emf").Replace("\", "/"))
				DI5_ToolBar1.Enabled = False
			End If

			orb = Nothing

		ElseIf sender.GetType().Name = "CheckBox" Then
			Dim ochk As CheckBox = CType(sender, CheckBox)

			' A checkbox's Tag is the inset index, and its state becomes that inset's Visible
			' flag.
			mo_Map.Insets.Item(CInt(ochk.Tag)).Visible = ochk.Checked
			ochk = Nothing

		ElseIf sender.GetType().Name = "Button" Then

		End If
	End Sub
	Private Sub xptbsInsets_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles xptbsInsets.Resize
		If xptbsInsets.Controls.Count > 0 Then
			xptbsInsets.Controls(0).Width = xptbsInsets.Width
			xptbsInsets.Controls(0).Height = xptbsInsets.Height - 40
		End If
	End Sub
#End Region

#Region " TimePeriod and AreaLevel "
	''' <summary>
	''' Fills both tab strips. Tab 0 (Tag "-1") is "most recent" for time periods and "all" for area
	''' levels, and tab 1 (Tag "0") is auto-cycle. Data tabs start at index 2.
	''' </summary>
	Private Sub Set_TimePeriod_AreaLevel()
		If IsNothing(mo_Map) Then
			Exit Sub
		End If

		Dim odv As DataView
		Dim itab As Integer
		Dim oXML As XmlDocument = GetLanguageFile()

		'timeperiod
		tcTimePeriod.Controls.Clear()

		Dim opgMostRecent As New TabPage
		opgMostRecent.Text = GetLngStringValue(oXML, "MOSTRECENT")
		opgMostRecent.Tag = "-1"
		tcTimePeriod.Controls.Add(opgMostRecent)

		Dim opgAutoCycle As New TabPage
		opgAutoCycle.Text = GetLngStringValue(oXML, "AUTOCYCLE")
		opgAutoCycle.Tag = "0"
		tcTimePeriod.Controls.Add(opgAutoCycle)

		odv = mo_Map.GetTimePeriods()
		For itab = 0 To odv.Count - 1
			Dim ot As New TabPage
			' Time-period rows hold the caption in column 1 and the tag value in column 0.
			' Area-level rows below hold them the other way round.
			ot.Text = odv.Item(itab).Item(1).ToString
			ot.Tag = odv.Item(itab).Item(0)
			tcTimePeriod.Controls.Add(ot)
		Next

		'area level
		tcAreaLevel.Controls.Clear()

		Dim opgAll As New TabPage
		opgAll.Text = GetLngStringValue(oXML, "ALL")
		opgAll.Tag = "-1"
		tcAreaLevel.Controls.Add(opgAll)

		Dim opgAutoCycle1 As New TabPage
		opgAutoCycle1.Text = GetLngStringValue(oXML, "AUTOCYCLE")
		opgAutoCycle1.Tag = "0"
		tcAreaLevel.Controls.Add(opgAutoCycle1)

		odv = mo_Map.GetAreaLevels(False)
		For itab = 0 To odv.Count - 1
			Dim ot As New TabPage
			ot.Text = odv.Item(itab).Item(0).ToString
			ot.Tag = odv.Item(itab).Item(1)
			tcAreaLevel.Controls.Add(ot)
		Next

		oXML = Nothing
	End Sub
	Private Sub tcAreaLevel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcAreaLevel.Click

		Dim iAreaLevelSel As Integer = tcAreaLevel.SelectedIndex
		' Selecting the auto-cycle tab (index 1) draws each area level from tab 2 onward in turn
		' directly onto picMap and moves the selection along. Any other tab draws just that level.
		If iAreaLevelSel = 1 Then
			For i As Integer = 2 To tcAreaLevel.TabCount - 1
				Me.Cursor = Cursors.WaitCursor

				Using g As System.Drawing.Graphics = Me.picMap.CreateGraphics
					' A specific time period (tab index above 1) is passed only while show-by-time
					' is checked. Otherwise -1 is passed with the flag set to True.
					If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) And tcTimePeriod.SelectedIndex > 1 Then
						mo_Map.DrawMap(tcTimePeriod.TabPages(tcTimePeriod.SelectedIndex).Tag, tcAreaLevel.TabPages(i).Tag, "", g, tcTimePeriod.Visible)
					Else
						mo_Map.DrawMap(-1, tcAreaLevel.TabPages(i).Tag, "", g, True)
					End If
				End Using
				tcAreaLevel.SelectedIndex = i
				Me.Cursor = Cursors.Default
			Next
		Else
			Me.Cursor = Cursors.WaitCursor


			Using g As System.Drawing.Graphics = Me.picMap.CreateGraphics
				If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) And tcTimePeriod.SelectedIndex > 1 Then
					mo_Map.DrawMap(tcTimePeriod.TabPages(tcTimePeriod.SelectedIndex).Tag, tcAreaLevel.TabPages(iAreaLevelSel).Tag, "", g, tcTimePeriod.Visible)
				Else
					mo_Map.DrawMap(-1, tcAreaLevel.TabPages(iAreaLevelSel).Tag, "", g, True)
				End If
			End Using

			Me.Cursor = Cursors.Default
		End If

		SetLayerLegend()
		SetThemeLegend()
		picMap.Refresh()
	End Sub
#End Region

#Region " Layer Toolbar "
	''' <summary>
	''' Moves the selection to the top of its list. For a CFL the item is inserted at 0, which
	''' shifts the original to index+1, where it is removed. For example, index 2 in A,B,C,D gives
	''' C,A,B,D. Feature layers call Layers.MoveToBottom and also rebuild the layer legend.
	''' </summary>
	Private Sub mnuTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTop.Click
		If me_ActiveLayerType = LayerType.CFL Then
			If mi_ActiveLayer > 0 Then
				mo_Map.CFL.Insert(0, mo_Map.CFL.Item(mi_ActiveLayer))
				mo_Map.CFL.RemoveAt(mi_ActiveLayer + 1)
			End If
		Else
			mo_Map.Layers.MoveToBottom(mi_ActiveLayer)
			SetLayerLegend()
		End If
		SetFeatureLegend()
		picMap.Refresh()
		' Both legends are rebuilt without any highlight, so the selection is cleared to match.
		mi_ActiveLayer = -1
	End Sub
	Private Sub mnuUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUp.Click
		If me_ActiveLayerType = LayerType.CFL Then
			If mi_ActiveLayer > 0 Then
				' The copy inserted at index-1 pushes the original to index+1, which is then
				' removed. For example, index 2 in A,B,C,D gives A,C,B,D. Feature layers call
				' MoveDown here.
				mo_Map.CFL.Insert(mi_ActiveLayer - 1, mo_Map.CFL.Item(mi_ActiveLayer))
				mo_Map.CFL.RemoveAt(mi_ActiveLayer + 1)
			End If
		Else
			mo_Map.Layers.MoveDown(mi_ActiveLayer)
			SetLayerLegend()
		End If
		SetFeatureLegend()
		picMap.Refresh()
		mi_ActiveLayer = -1
	End Sub
	Private Sub mnuDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDown.Click
		If me_ActiveLayerType = LayerType.CFL Then
			' The guard skips the last item, which keeps index+2 no greater than Count. For
			' example, index 1 in A,B,C,D inserts B at 3 and then removes index 1, giving A,C,B,D.
			If mi_ActiveLayer < mo_Map.CFL.Count - 1 Then
				mo_Map.CFL.Insert(mi_ActiveLayer + 2, mo_Map.CFL.Item(mi_ActiveLayer))
				mo_Map.CFL.RemoveAt(mi_ActiveLayer)
			End If
		Else
			mo_Map.Layers.MoveUp(mi_ActiveLayer)
			SetLayerLegend()
		End If
		SetFeatureLegend()
		picMap.Refresh()
		mi_ActiveLayer = -1
	End Sub
	Private Sub mnuBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBottom.Click
		If me_ActiveLayerType = LayerType.CFL Then
			If mi_ActiveLayer < mo_Map.CFL.Count - 1 Then
				' The copy is appended, then the original, which is still at the same index, is
				' removed. Feature layers call MoveToTop.
				mo_Map.CFL.Add(mo_Map.CFL.Item(mi_ActiveLayer))
				mo_Map.CFL.RemoveAt(mi_ActiveLayer)
			End If
		Else
			mo_Map.Layers.MoveToTop(mi_ActiveLayer)
			SetLayerLegend()
		End If
		SetFeatureLegend()
		picMap.Refresh()
		mi_ActiveLayer = -1
	End Sub
	Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
		If me_ActiveLayerType = LayerType.CFL Then
			' Deleting a custom feature layer needs a Yes confirmation. Its file under the stock
			' "Map\Custom Feature Layers" folder is removed if present, then the list entry is
			' removed; any exception is caught and ignored.
			If [Global].ShowMsg([Global].MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then
				Try
					If System.IO.File.Exists(gsFldrStock & "Map\Custom Feature Layers\" & DirectCast(mo_Map.CFL(mi_ActiveLayer), CustomFeature).Name) Then
						System.IO.File.Delete(gsFldrStock & "Map\Custom Feature Layers\" & DirectCast(mo_Map.CFL(mi_ActiveLayer), CustomFeature).Name)
					End If
					mo_Map.CFL.RemoveAt(mi_ActiveLayer)
				Catch ex As Exception
				End Try
			End If
		Else
			' Feature layers are removed by index without confirmation, and the map is reset to
			' full extent.
			mo_Map.Layers.Remove(mo_Map.Layers.Item(mi_ActiveLayer))
			mo_Map.SetFullExtent()
			SetLayerLegend()
		End If
		SetFeatureLegend()
		picMap.Refresh()
		mi_ActiveLayer = -1
		' Both the index and the ID are cleared because the deleted layer no longer exists.
		ms_ActiveLayerId = ""
	End Sub
	''' <summary>
	''' Opens label settings for the selected feature layer by its ID, with painting switched off
	''' around the modal dialog, the same way as the legend's settings buttons.
	''' </summary>
	Private Sub mnuLabelSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLabelSettings.Click
		If me_ActiveLayerType <> LayerType.CFL Then
			mb_Paint = False
			SetMapImage()
			Dim ofrmLabel As New frmMapLabel(mo_Map, picMap, mb_Paint, ms_ActiveLayerId)
			ofrmLabel.ShowDialog()
			ofrmLabel.Dispose()
			picMap.Image = Nothing
			mb_Paint = True
		End If
	End Sub
	Private Sub mnuLayerSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLayerSettings.Click
		If me_ActiveLayerType <> LayerType.CFL Then
			Dim ofrmLayerSetting As New frmMapLayerSetting(ms_ActiveLayerId, mo_Map, picMap)
			ofrmLayerSetting.ShowDialog()
			ofrmLayerSetting.Dispose()
		End If
	End Sub
	Private Sub mnuZoomToLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoomToLayer.Click
		If me_ActiveLayerType <> LayerType.CFL Then
			' For a feature layer, mi_ActiveLayer is the index parsed from the label name, not the
			' layer ID.
			mo_Map.ZoomToLayer(mi_ActiveLayer)
			picMap.Refresh()
		End If
	End Sub
#End Region

End Class
