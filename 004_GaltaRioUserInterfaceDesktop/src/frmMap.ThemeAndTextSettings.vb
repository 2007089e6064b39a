' Event handlers of the map form that copy edits from the theme, chart, title-text and
' font-template controls into mo_Map. Most handlers act on the theme at cboTheme.SelectedIndex in
' mo_Map.Themes, so that combo must point at a valid theme before these controls are used. Several
' handlers do nothing until mb_FormLoad is True. SetChart works the other way, pushing a theme's
' chart values into the controls. Legends go to and from .plf files, while font templates are
' UserSettings files under gsFldrStock plus "Map" with keys "0" to "5", which SavePref writes and
' cmbFontTemplate_SelectedIndexChanged reads back.
Option Strict Off
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports System.Data.OleDb
Imports Galtario.Userinterface.Mapping
Imports Galtario.Userinterface.Queries
Imports System.IO
Imports System.Xml
Imports MySql.Data.MySqlClient

Partial Public Class frmMap
       Inherits RTLForm

#Region "Private Functions"

       ''' <summary>
       ''' The marker combo is hidden as soon as it loses focus. Its text is parsed as an integer
       ''' marker type and stored on the legend for the grid's current row.
       ''' </summary>
       Private Sub cboMarkerStyle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMarkerStyle.LostFocus
           cboMarkerStyle.Visible = False
           Dim index As Integer = dgvColorLegend.CurrentCell.RowIndex
           Try
               ' A current row equal to Legends.Count lies one past the last legend, so that row
               ' writes to the last legend instead. For example, with 5 legends, row 5 updates
               ' legend 4. A parse or index failure is reported through ShowErrorMessage, not
               ' raised.
               If index = mo_Map.Themes(cboTheme.SelectedIndex).Legends.Count Then
                   mo_Map.Themes(cboTheme.SelectedIndex).Legends.Item(index - 1).MarkerType = CInt(cboMarkerStyle.Text)
               Else
                   mo_Map.Themes(cboTheme.SelectedIndex).Legends.Item(index).MarkerType = CInt(cboMarkerStyle.Text)
               End If
           Catch ex As Exception
               ShowErrorMessage(ex)
           End Try
       End Sub

       Private Sub cboFillStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboFillStyle.DrawItem
           ' Index -1 arrives when there is no item to paint, so nothing is drawn.
           Dim index As Integer = e.Index
           If index = -1 Then Return

           ' The item's position is cast straight to a HatchStyle, so item n shows hatch pattern
           ' n. Item order in cboFillStyle must follow the enum.
           Using hb As New System.Drawing.Drawing2D.HatchBrush(CType(e.Index, System.Drawing.Drawing2D.HatchStyle), Color.Black, Color.Transparent)
               e.Graphics.FillRectangle(hb, e.Bounds)
           End Using
       End Sub

       ''' <summary>
       ''' The dialog opens on the theme's current border color. Any result other than Cancel
       ''' updates both the theme and the label used as a color swatch.
       ''' </summary>
       Private Sub lblBorderColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBorderColor.Click
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ClrDlg.Color = .BorderColor
               If ClrDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                   .BorderColor = ClrDlg.Color
                   lblBorderColor.BackColor = ClrDlg.Color
               End If
           End With
       End Sub

       ''' <summary>
       ''' The combo's position is stored as the BorderStyle value, so item order must match the
       ''' values the theme expects.
       ''' </summary>
       Private Sub cboBorderStyle_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBorderStyle.SelectedIndexChanged
           With mo_Map.Themes(cboTheme.SelectedIndex)
               .BorderStyle = cboBorderStyle.SelectedIndex
           End With
       End Sub

       ''' <summary>
       ''' Despite its name, this handler is wired to Leave, so the width is written only when the
       ''' control loses focus.
       ''' </summary>
       Private Sub nudBorderSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBorderSize.Leave
           With mo_Map.Themes(cboTheme.SelectedIndex)
               .BorderWidth = nudBorderSize.Value
           End With
       End Sub

       Private Sub btnSmooth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSmooth.Click
           ' Smooth changes the theme's legends in place; the grid is refreshed so it repaints
           ' with the new values.
           mo_Map.Themes(cboTheme.SelectedIndex).Smooth()
           dgvColorLegend.Refresh()
       End Sub

       Private Sub btnLoadLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadLegend.Click
           ' LoadCanceled is set True only when the dialog returns OK with a legend selected. It
           ' acts as the go-ahead for loading below.
           Dim LoadCanceled As Boolean, UseColors As Boolean, UseLabels As Boolean, UseRanges As Boolean
           Dim frmLoad As New frmMapLoadLegend
           Dim strFileName As String = ""

           With frmLoad
               If .ShowDialog = Windows.Forms.DialogResult.OK And .lstLegend.SelectedIndex > -1 Then
                   LoadCanceled = True
                   UseColors = .chkColor.Checked
                   UseRanges = .chkRange.Checked
                   UseLabels = .chkLabel.Checked

                   ' The legend path is the dialog's browsed folder joined to the selected list
                   ' entry.
                   strFileName = .BrowsedFolder & "\" & .lstLegend.SelectedItem
               End If

               ' The dialog is closed and disposed before loading, after its choices have been
               ' copied into locals.
               .Close()
               .Dispose()
           End With

           cursor = Cursors.WaitCursor
           Me.Refresh()
           If LoadCanceled Then
               ' GetTheme reads the file into the current theme index, taking colors, ranges and
               ' labels only as the three check boxes allow. SetColorLegends then shows the
               ' result.
               SetColorLegends(mo_Map.GetTheme(strFileName, cboTheme.SelectedIndex, UseColors, UseRanges, UseLabels))
           End If
           cursor = Cursors.Default
       End Sub

       Private Sub btnSaveLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLegend.Click
           Dim strDir As String, strFileName As String
           ' Legend files are saved under the stock folder's Map directory with the .plf
           ' extension.
           SaveDlg.Filter = "Legend Range & Color Palette (*.plf)|*.plf"
           SaveDlg.InitialDirectory = gsFldrStock & "Map"
           If SaveDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
               strDir = IO.Path.GetDirectoryName(SaveDlg.FileName)
               ' The typed extension is dropped and .plf is forced. For example, "north.txt" is
               ' saved as "north.plf".
               strFileName = IO.Path.GetFileNameWithoutExtension(SaveDlg.FileName)

               Try
                   ' Any existing file at the target path is deleted before Theme.Save writes the
                   ' new one. A failure in either step goes to ShowErrorMessage.
                   If IO.File.Exists(strDir & "\" & strFileName & ".plf") Then IO.File.Delete(strDir & "\" & strFileName & ".plf")
                   mo_Map.Themes(cboTheme.SelectedIndex).Save(strDir & "\" & strFileName & ".plf")
               Catch ex As Exception
                   ShowErrorMessage(ex)
               End Try
           End If
       End Sub

       Private Sub btnResetLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResetLegend.Click
           Dim iIndicatorNId As Integer, iUnitNId As Integer, iSubgroupNId As Integer, Type As ThemeType, iThemeIndex As Integer
           Dim varArray() As Object, TempTheme As Theme
           Dim strMultiLegendCriteria As String = ""
           Dim NewColor As Color, i As Integer, j As Integer

           ' Reset rebuilds the theme from its identifiers. Only the first indicator and first
           ' subgroup, the unit, the type and the multi-legend keys and criteria survive.
           iThemeIndex = cboTheme.SelectedIndex
           cursor = Cursors.WaitCursor
           With mo_Map.Themes(iThemeIndex)
               iIndicatorNId = .IndicatorNId(0)
               iUnitNId = .UnitNId
               iSubgroupNId = .SubgroupNId(0)
               Type = .Type
               ' varArray takes its length from MultiLegendCol's key count in every case, but keys
               ' are copied in only when MultiLegend is set. With no keys, ReDim(-1) gives an
               ' empty array.
               ReDim varArray(.MultiLegendCol.Keys.Count - 1)
               If .MultiLegend Then
                   .MultiLegendCol.Keys.CopyTo(varArray, 0)
                   strMultiLegendCriteria = .MultiLegendCriteria
               End If
           End With

           ' The old theme is removed first so that CreateTheme can insert the rebuilt theme at
           ' the same index.
           mo_Map.Themes.Remove(iThemeIndex)
           TempTheme = mo_Map.CreateTheme(iIndicatorNId, iUnitNId, iSubgroupNId, Type, iThemeIndex)
           ' A non-empty key array restores multi-legend mode. Each key gets its own clone of the
           ' fresh default legends.
           If varArray.Length > 0 Then
               TempTheme.MultiLegend = True
               TempTheme.MultiLegendCriteria = strMultiLegendCriteria

               'Add temp thematic layers
               TempTheme.MultiLegendCol.Clear()
               For i = 0 To varArray.Length - 1
                   TempTheme.MultiLegendCol.Add(varArray(i), TempTheme.Legends.Clone)
                   ' Only the first key's legends are recolored, so it stands apart from the
                   ' others.
                   If i = 0 Then
                       With CType(TempTheme.MultiLegendCol.Item(varArray(i)), Legends)
                           For j = 0 To .Count - 1
                               NewColor = TempTheme.Legends.Item(j).Color
                               ' Each channel is inverted with alpha left at 255. For example,
                               ' (200, 50, 0) becomes (55, 205, 255).
                               NewColor = Color.FromArgb(255 - NewColor.R, 255 - NewColor.G, 255 - NewColor.B)
                               .Item(j).Color = NewColor
                           Next
                       End With
                   End If
               Next
           Else
               ' With no keys, multi-legend mode is switched off and its criteria and collection
               ' are cleared.
               TempTheme.MultiLegend = False
               TempTheme.MultiLegendCriteria = ""
               TempTheme.MultiLegendCol.Clear()
           End If
           SetColorLegends(TempTheme)

           cursor = Cursors.Default
       End Sub

       ''' <summary>
       ''' This one handler paints both cboDotStyle and cboMarkerStyle, so both combos share the
       ''' same item order.
       ''' </summary>
       Private Sub cboDotStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboDotStyle.DrawItem, cboMarkerStyle.DrawItem
           Dim rect As Rectangle = e.Bounds
           ' Shapes are square, 5 pixels shorter than the item and drawn 25 pixels from the left.
           ' For example, a 20-pixel row gives a 15-pixel shape at x = 25.
           Dim height As Integer = rect.Height - 5
           Dim ibase As Integer = 25
           Select Case e.Index
               Case 0
                   e.Graphics.FillEllipse(Brushes.Black, New Rectangle(ibase, e.Bounds.Y + 2, height, height))
               Case 1
                   e.Graphics.FillRectangle(Brushes.Black, New Rectangle(ibase, e.Bounds.Y + 2, height, height))
               ' Item 2 is a triangle whose base runs along the item's bottom and whose apex is
               ' centered above it.
               Case 2
                   Dim Pts(2) As PointF
                   Pts(0).X = ibase
                   Pts(0).Y = e.Bounds.Bottom - 1
                   Pts(1).X = ibase + height
                   Pts(1).Y = e.Bounds.Bottom - 1
                   Pts(2).X = ibase + height / 2
                   Pts(2).Y = e.Bounds.Y + 2
                   e.Graphics.FillPolygon(Brushes.Black, Pts)
               ' Item 3 is a plus sign made of two 2-pixel strokes crossing at the shape's center.
               Case 3
                   Dim aPen As New Pen(Color.Black, 2)
                   e.Graphics.DrawLine(aPen, ibase, CSng(e.Bounds.Y + e.Bounds.Height / 2), ibase + height, CSng(e.Bounds.Y + e.Bounds.Height / 2))
                   e.Graphics.DrawLine(aPen, CSng(ibase + (height / 2)), e.Bounds.Y + 2, CSng(ibase + (height / 2)), e.Bounds.Bottom - 1)
                   aPen.Dispose()
               Case 4
                   ' Item 4 previews the custom character in the font currently set on
                   ' cboCustomCharacter.
                   e.Graphics.DrawString(cboCustomCharacter.Text, cboCustomCharacter.Font, Brushes.Black, ibase, e.Bounds.Y)
           End Select
       End Sub

       Private Sub nudDotSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudDotSize.ValueChanged
           ' Changes are ignored while mb_FormLoad is False, so the theme is not written then. The
           ' same guard appears on the dot style, leader style and leader size handlers.
           If Not mb_FormLoad Then Return
           With mo_Map.Themes(cboTheme.SelectedIndex)
               .DotSize = Convert.ToSingle(nudDotSize.Value)
           End With
       End Sub

       Private Sub lblDotColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDotColor.Click
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ClrDlg.Color = .DotColor
               If ClrDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                   .DotColor = ClrDlg.Color
                   lblDotColor.BackColor = ClrDlg.Color
               End If
           End With
       End Sub

       Private Sub cboDotStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDotStyle.SelectedIndexChanged
           If Not mb_FormLoad Then Return
           With mo_Map.Themes(cboTheme.SelectedIndex)
               .DotStyle = cboDotStyle.SelectedIndex
               ' Only style 4, the custom-character style, enables the font and character pickers.
               If cboDotStyle.SelectedIndex = 4 Then
                   cboCustomFont.Enabled = True
                   cboCustomCharacter.Enabled = True
               Else
                   cboCustomFont.Enabled = False
                   cboCustomCharacter.Enabled = False
               End If
           End With
       End Sub

       Private Sub cboCustomFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomFont.SelectedIndexChanged
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ' The dot font takes the chosen family at the theme's DotSize. The character combo
               ' shows the same family at a fixed size of 8 so its list stays readable.
               .DotFont = New Font(New FontFamily(cboCustomFont.Text), .DotSize)
               cboCustomCharacter.Font = New Font(.DotFont.FontFamily, 8)
           End With
       End Sub

       Private Sub cboCustomCharacter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomCharacter.SelectedIndexChanged
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ' Only the first character of the combo's text is stored as the dot character.
               .DotChar = cboCustomCharacter.Text(0)
           End With
       End Sub

       Private Sub txtDotValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDotValue.Leave
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ' Non-numeric input is rejected by putting the theme's current DotValue back into
               ' the box.
               If IsNumeric(txtDotValue.Text) Then
                   .DotValue = CDbl(txtDotValue.Text)
               Else
                   txtDotValue.Text = .DotValue
               End If
           End With
       End Sub

       Private Sub chkChartData_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkChartData.CheckedChanged
           mo_Map.Themes(cboTheme.SelectedIndex).DisplayChartData = chkChartData.Checked
       End Sub

       Private Sub tbChartSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbChartSize.Scroll
           mo_Map.Themes(cboTheme.SelectedIndex).ChartSize = tbChartSize.Value
       End Sub

       Private Sub tbChartWidth_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbChartWidth.Scroll
           mo_Map.Themes(cboTheme.SelectedIndex).ChartWidth = tbChartWidth.Value
       End Sub

       Private Sub lvChart_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvChart.ItemCheck
           With mo_Map.Themes(cboTheme.SelectedIndex)
               ' SubgroupVisible holds one "1" or "0" flag per subgroup. The array is changed and
               ' assigned back through the property, not only edited in place.
               Dim ls() As String = .SubgroupVisible
               ' e.NewValue is read rather than the item's Checked state, because ItemCheck
               ' reports the state the item is about to take.
               ls(e.Index) = IIf(e.NewValue = CheckState.Checked, "1", "0")
               .SubgroupVisible = ls
           End With
       End Sub

       Private Sub lvChart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvChart.MouseUp
           Dim lstItem As ListViewItem
           ' Clicks within 50 pixels of the left edge are ignored, leaving that strip to check-box
           ' toggling.
           If e.X < 50 Then Return
           lstItem = lvChart.GetItemAt(e.X, e.Y)
           If Not lstItem Is Nothing Then
               With mo_Map.Themes(cboTheme.SelectedIndex)
                   ' Subgroup colors are stored as HTML color strings. They are converted to a
                   ' Color for the dialog and back again on save.
                   ClrDlg.Color = ColorTranslator.FromHtml(.SubgroupFillStyle(lstItem.Index))
                   If ClrDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                       ' The second column's cell doubles as the color swatch. It shows because
                       ' SetChart turns off UseItemStyleForSubItems.
                       lstItem.SubItems(1).BackColor = ClrDlg.Color
                       Dim ls() As String = .SubgroupFillStyle
                       ls(lstItem.Index) = ColorTranslator.ToHtml(ClrDlg.Color)
                       .SubgroupFillStyle = ls
                       ' Focus moves to tbChartSize after a color is picked, away from the list
                       ' view.
                       tbChartSize.Focus()
                   End If
               End With
           End If

       End Sub

       Private Sub chkLeaderLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLeaderLine.CheckedChanged
           mo_Map.Themes(cboTheme.SelectedIndex).ChartLeaderVisible = chkLeaderLine.Checked
       End Sub

       Private Sub lblLeaderColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLeaderColor.Click
           ' The leader color dialog is seeded from the label's swatch, not from the theme, so
           ' SetChart must keep the two in step.
           ClrDlg.Color = lblLeaderColor.BackColor
           If ClrDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
               lblLeaderColor.BackColor = ClrDlg.Color
               mo_Map.Themes(cboTheme.SelectedIndex).ChartLeaderColor = ClrDlg.Color
           End If
       End Sub

       Private Sub cboLeaderStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLeaderStyle.SelectedIndexChanged
           If Not mb_FormLoad Then Return
           mo_Map.Themes(cboTheme.SelectedIndex).ChartLeaderStyle = cboLeaderStyle.SelectedIndex
       End Sub

       Private Sub nudLeaderSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudLeaderSize.ValueChanged
           If Not mb_FormLoad Then Return
           mo_Map.Themes(cboTheme.SelectedIndex).ChartLeaderWidth = Convert.ToInt32(nudLeaderSize.Value)
       End Sub

       Private Sub btnChartReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartReset.Click
           ' Clearing ModifiedCharts discards chart changes stored on the theme; the other chart
           ' settings are left as they are.
           mo_Map.Themes(cboTheme.SelectedIndex).ModifiedCharts.Clear()
       End Sub

       Private Sub cboLeaderStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboLeaderStyle.DrawItem
           If e.Index = -1 Then Return

           Dim MyPen As New Pen(lblLeaderColor.BackColor, 2)

           ' The item index is used as the DashStyle, so items 0 to 4 show Solid, Dash, Dot,
           ' DashDot and DashDotDot. Each is drawn across the full item width in the current
           ' leader color.
           MyPen.DashStyle = e.Index
           With e.Bounds
               e.Graphics.DrawLine(MyPen, 0, CInt(.Top + .Height / 2), .Width + 1, CInt(.Top + .Height / 2))
           End With
           MyPen.Dispose()
       End Sub

       ''' <summary>
       ''' SetChart fills the chart controls from a theme. SubgroupName, SubgroupVisible and
       ''' SubgroupFillStyle are parallel arrays with one entry per subgroup.
       ''' </summary>
       Private Sub SetChart(ByVal _Theme As Theme)
           Dim i As Integer, x As ListViewItem, xmlDoc As XmlDocument = GetLanguageFile()
           With _Theme
               tbChartSize.Value = .ChartSize
               tbChartWidth.Value = .ChartWidth
               chkChartData.Checked = .DisplayChartData

               lvChart.View = View.Details
               lvChart.Columns.Clear()
               ' Column headings are looked up in the language file under the "SUBGROUP" and
               ' "COLOR" keys.
               lvChart.Columns.Add(GetLngStringValue(xmlDoc, "SUBGROUP"), 200, HorizontalAlignment.Left)
               lvChart.Columns.Add(GetLngStringValue(xmlDoc, "COLOR"), 150, HorizontalAlignment.Left)
               lvChart.Items.Clear()
               ' SubgroupFillStyle's length sets the row count, so the name and visibility arrays
               ' must be at least as long.
               For i = 0 To .SubgroupFillStyle.Length - 1
                   x = New ListViewItem(.SubgroupName(i))
                   If .SubgroupVisible(i) = "1" Then x.Checked = True
                   ' Turning off the item style lets the second cell keep its own BackColor as a
                   ' color swatch.
                   x.UseItemStyleForSubItems = False
                   x.SubItems.Add("")
                   x.SubItems(1).BackColor = ColorTranslator.FromHtml(.SubgroupFillStyle(i))
                   lvChart.Items.Add(x)
               Next

               chkLeaderLine.Checked = .ChartLeaderVisible
               lblLeaderColor.BackColor = .ChartLeaderColor
               ' Leader style and width writes are passed to the theme only when mb_FormLoad is
               ' True, because their handlers check it.
               cboLeaderStyle.SelectedIndex = .ChartLeaderStyle
               nudLeaderSize.Value = .ChartLeaderWidth
           End With
           xmlDoc = Nothing
       End Sub

#End Region

#Region "Text Controls"
       Private Sub txtTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.LostFocus
           ' A missing map makes the text handlers return without storing anything.
           If IsNothing(mo_Map) Then Exit Sub
           mo_Map.Title = txtTitle.Text
       End Sub

       Private Sub txtSubtitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubtitle.LostFocus
           If IsNothing(mo_Map) Then Exit Sub
           mo_Map.Subtitle = txtSubtitle.Text
       End Sub

       Private Sub txtDisclaimer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisclaimer.LostFocus
           If IsNothing(mo_Map) Then Exit Sub
           mo_Map.Disclaimer = txtDisclaimer.Text
       End Sub

#End Region

#Region "Font Template"

       Private Sub cmbFontTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontTemplate.SelectedIndexChanged
           Dim objFont As Font, bColor As Color

           ' Index 0 is not a saved template, so choosing it changes nothing.
           If cmbFontTemplate.SelectedIndex = 0 Then Return

           ' Template keys map as "0" title, "1" subtitle, "2" disclaimer, "3" legend heading, "4"
           ' legend body and "5" labels. SavePref writes the same keys, so the two must stay in
           ' step.
           With UserSettings.Load(gsFldrStock & "Map", cmbFontTemplate.Text)
               ' Only the font is taken for the title, subtitle and disclaimer. Their stored
               ' colors are not applied.
               mo_Map.TitleFont = CType(.Item("0"), UserSettings.Settings).Font
               mo_Map.SubtitleFont = CType(.Item("1"), UserSettings.Settings).Font
               mo_Map.DisclaimerFont = CType(.Item("2"), UserSettings.Settings).Font

               objFont = CType(.Item("3"), UserSettings.Settings).Font
               bColor = CType(.Item("3"), UserSettings.Settings).FontColor

               ' Legend heading and body settings are applied to every theme on the map, not only
               ' the selected one.
               For Each x As Theme In mo_Map.Themes
                   x.LegendFont = objFont
                   x.LegendColor = bColor
               Next

               objFont = CType(.Item("4"), UserSettings.Settings).Font
               bColor = CType(.Item("4"), UserSettings.Settings).FontColor
               For Each x As Theme In mo_Map.Themes
                   x.LegendBodyFont = objFont
                   x.LegendBodyColor = bColor
               Next

               objFont = CType(.Item("5"), UserSettings.Settings).Font
               bColor = CType(.Item("5"), UserSettings.Settings).FontColor
               For Each x As Theme In mo_Map.Themes
                   ' Label fonts are applied only when a Color theme exists. They then go
                   ' to that theme, to every layer whose ShapeType is at or below Polyline, and
                   ' to each modified label on those layers.
                   If x.Type = ThemeType.Color Then
                       x.LabelFont = objFont
                       x.LabelColor = bColor
                       For Each lyr As Layer In mo_Map.Layers
                           If lyr.LayerType <= ShapeType.Polyline Then
                               lyr.LabelFont = objFont
                               lyr.LabelColor = bColor
                               Dim objDictEnum As IDictionaryEnumerator = lyr.ModifiedLabels.GetEnumerator
                               Dim objLabel As CustomLabel
                               While objDictEnum.MoveNext
                                   objLabel = CType(objDictEnum.Value, CustomLabel)
                                   objLabel.LabelFont = objFont
                                   objLabel.ForeColor = bColor
                               End While
                           End If
                       Next
                   End If
               Next
           End With

           ' Update the font item view display
           If lvFontItem.SelectedItems.Count = 0 Then
               ' With nothing selected, selecting item 0 raises lvFontItem_SelectedIndexChanged,
               ' which refreshes the settings display. Otherwise SetFontSettings is called
               ' directly for the selected item.
               lvFontItem.Items.Item(0).Selected = True
           Else
               SetFontSettings(lvFontItem.SelectedItems.Item(0).Index)
           End If
       End Sub

       Private Sub btnFontNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFontNew.Click
           Dim frm As New frmGetFileName
           With frm
               .CaptionVariable = "TEMPLATE"
               ' The new-template name starts from the language file's "NEW" string. An empty name
               ' after the dialog closes means nothing is created.
               .sFileName = GetLngStringValue(GetLanguageFile, "NEW")
               .ShowDialog()

               If .sFileName <> "" Then
                   ' A name that already exists as a .pref file in the Map folder is refused with
                   ' a message, and nothing is saved.
                   If System.IO.File.Exists(gsFldrStock & "Map\" & .sFileName & ".pref") Then
                       ShowMsg(MessageStrings.Entry_already_exists, CType(4, DI5_MessageBox.frmMessage.Msg_IconType), DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
                   Else
                       ' After saving, the template list is rebuilt and the new name is selected
                       ' by its text.
                       SavePref(.sFileName)
                       SetFontItems()
                       cmbFontTemplate.Text = .sFileName
                   End If
               End If

               .Dispose()
           End With
       End Sub

       Private Sub btnFontSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFontSave.Click
           ' With the placeholder entry selected, focus moves to the template combo instead of
           ' saving.
           If cmbFontTemplate.SelectedIndex = 0 Then
               cmbFontTemplate.Focus()
               Exit Sub
           Else
               SavePref(cmbFontTemplate.Text)
           End If
       End Sub

       Private Sub SavePref(ByVal FileName As String)
           Dim strPath As String, oSettings As UserSettings, elementData As UserSettings.Settings, oTheme As Theme

           strPath = gsFldrStock & "Map"

           ' Any file at exactly this name in the Map folder is deleted before UserSettings.Save
           ' writes the template.
           If System.IO.File.Exists(strPath & "\" & FileName) Then System.IO.File.Delete(strPath & "\" & FileName)

           oSettings = New UserSettings
           ' Legend and label settings come from the active theme. When there is none, a new Theme
           ' supplies its default values.
           oTheme = mo_Map.Themes.GetActiveTheme
           If IsNothing(oTheme) Then oTheme = New Theme

           With oSettings
               elementData.Font = mo_Map.TitleFont
               ' Title, subtitle and disclaimer are always saved with black text, and all six
               ' entries with a transparent background.
               elementData.FontColor = Color.Black
               elementData.BackColor = Color.Transparent
               .Add("0", elementData)

               elementData.Font = mo_Map.SubtitleFont
               elementData.FontColor = Color.Black
               elementData.BackColor = Color.Transparent
               .Add("1", elementData)

               elementData.Font = mo_Map.DisclaimerFont
               elementData.FontColor = Color.Black
               elementData.BackColor = Color.Transparent
               .Add("2", elementData)

               elementData.Font = oTheme.LegendFont
               elementData.FontColor = oTheme.LegendColor
               elementData.BackColor = Color.Transparent
               .Add("3", elementData)

               elementData.Font = oTheme.LegendBodyFont
               elementData.FontColor = oTheme.LegendBodyColor
               elementData.BackColor = Color.Transparent
               .Add("4", elementData)

               elementData.Font = oTheme.LabelFont
               elementData.FontColor = oTheme.LabelColor
               elementData.BackColor = Color.Transparent
               .Add("5", elementData)
               .Save(strPath, FileName)
           End With
       End Sub

       Private Sub btnFontDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFontDelete.Click
           If cmbFontTemplate.SelectedIndex = 0 Then
               Exit Sub
           End If

           Dim strPath As String, FileName As String
           strPath = gsFldrStock & "Map"
           ' Deletion targets the template's .pref file. The combo entry is then removed and the
           ' placeholder reselected, which the template handler ignores.
           FileName = cmbFontTemplate.Text & ".pref"

           If File.Exists(strPath & "\" & FileName) Then File.Delete(strPath & "\" & FileName)
           cmbFontTemplate.Items.RemoveAt(cmbFontTemplate.SelectedIndex)
           cmbFontTemplate.SelectedIndex = 0
       End Sub

       Private Sub lvFontItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFontItem.SelectedIndexChanged
           If lvFontItem.SelectedItems.Count = 0 Then
               Exit Sub
           End If

           ' mb_SupressChangeEvent stays True while SetFontSettings fills the font controls, for
           ' handlers that check it before writing back.
           mb_SupressChangeEvent = True

           SetFontSettings(lvFontItem.SelectedItems.Item(0).Index)

           mb_SupressChangeEvent = False
       End Sub
#End Region

   End Class
