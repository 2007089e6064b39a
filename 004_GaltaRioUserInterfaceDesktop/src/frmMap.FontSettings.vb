' Lets the user edit the fonts and colours of six map text items (title, subtitle, disclaimer,
' legend title, legend body, theme labels), and keeps the toolbar and map cursor in step with the
' current map tool. SetFontItems fills the item list and the font, style and template choices.
' SetFontSettings copies the chosen item's stored font into those controls. FontSettingChanged and
' lblFontForeColor_Click write the user's edits back to the map, its themes, its layers and their
' custom labels. Items are known only by their row position 0–5, and every method relies on that
' same numbering.
Imports Galtario.Userinterface.Mapping

Partial Public Class frmMap
    Inherits RTLForm

    ''' <summary>
    ''' Holds the last cursor loaded from a file, so ResetMapActionButton can dispose it once picMap
    ''' no longer uses it.
    ''' </summary>
    Private mo_ToolCursor As Cursor

    ''' <summary>
    ''' Shows the stored font of item ItemIndex in the name, size and style controls. For items 3–5
    ''' it also shows the stored colour in the swatch label.
    ''' </summary>
    Private Sub SetFontSettings(ByVal ItemIndex As Integer)

        Select Case ItemIndex
            Case 0
                With mo_Map.TitleFont
                    ' These assignments can fire FontSettingChanged through its Handles clause,
                    ' which writes back to the map unless mb_FormLoad or mb_SupressChangeEvent
                    ' stops it.
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
            Case 1
                With mo_Map.SubtitleFont
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
            Case 2
                With mo_Map.DisclaimerFont
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
            Case 3
                Dim mo_Theme As Theme = mo_Map.Themes.GetActiveTheme
                ' With no active theme, a new Theme supplies default values so the controls are
                ' still filled; that theme is not added to the map.
                If IsNothing(mo_Theme) Then mo_Theme = New Theme
                With mo_Theme.LegendFont
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
                Me.lblFontForeColor.BackColor = mo_Theme.LegendColor
            Case 4
                Dim mo_Theme As Theme = mo_Map.Themes.GetActiveTheme
                If IsNothing(mo_Theme) Then mo_Theme = New Theme
                With mo_Theme.LegendBodyFont
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
                Me.lblFontForeColor.BackColor = mo_Theme.LegendBodyColor
            Case 5
                Dim mo_Theme As Theme = mo_Map.Themes.GetActiveTheme
                If IsNothing(mo_Theme) Then mo_Theme = New Theme
                With mo_Theme.LabelFont
                    Me.cboFontName.SelectedItem = .Name
                    Me.nudFontSize.Value = CDec(.Size)
                    Me.cboFontStyle.SelectedIndex = Me.GetIndexFromFontStyle(.Style)
                End With
                Me.lblFontForeColor.BackColor = mo_Theme.LabelColor
        End Select

        ' This reads the list selection rather than ItemIndex, so a row must be selected or
        ' SelectedItems(0) throws. For items 0–2 the colour controls are hidden and the swatch
        ' reset to black, because those items have no colour setting here.
        Select Case Me.lvFontItem.SelectedItems(0).Index
            Case 0, 1, 2
                Me.lblFontForeColor.BackColor = Color.Black
                Me.lblFontColor.Visible = False
                Me.lblFontForeColor.Visible = False
            Case 3, 4, 5
                Me.lblFontForeColor.Enabled = True
                Me.lblFontColor.Visible = True
                Me.lblFontForeColor.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Maps a single style flag to its row in cboFontStyle. Combined flags match no case; for
    ''' example, Bold Or Italic has the value 3 and falls through, so the Integer default 0
    ''' (Regular) is returned.
    ''' </summary>
    Private Function GetIndexFromFontStyle(ByVal fontStyle As FontStyle) As Integer
        Select Case fontStyle
            Case System.Drawing.FontStyle.Regular : Return 0
            Case System.Drawing.FontStyle.Bold : Return 1
            Case System.Drawing.FontStyle.Italic : Return 2
            Case System.Drawing.FontStyle.Underline : Return 3
            Case System.Drawing.FontStyle.Strikeout : Return 4
        End Select
    End Function

    ''' <summary>
    ''' Builds one Font from the three controls and assigns it to whatever the selected row stands
    ''' for. It does nothing during form load, while change events are suppressed, or with no row
    ''' selected.
    ''' </summary>
    Private Sub FontSettingChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudFontSize.ValueChanged, cboFontStyle.SelectedIndexChanged, cboFontName.SelectedIndexChanged

        If Me.lvFontItem.SelectedItems.Count = 0 Or Me.mb_FormLoad = False Or Me.mb_SupressChangeEvent = True Then Exit Sub
        Try
            Dim styl As FontStyle
            ' Regular, Bold and Italic have the values 0, 1 and 2, so those indexes cast directly.
            ' Underline is 4 and Strikeout is 8, so rows 3 and 4 need explicit mapping. An index
            ' of -1 leaves styl at 0, which is Regular.
            Select Case Me.cboFontStyle.SelectedIndex
                Case 0, 1, 2 : styl = CType(Me.cboFontStyle.SelectedIndex, FontStyle)
                Case 3 : styl = FontStyle.Underline
                Case 4 : styl = FontStyle.Strikeout
            End Select

            ' CType rounds the decimal size to a whole number, for example 10.6 becomes 11. The
            ' same Font object is then shared by every target below.
            Dim mo_Font As Font = New Font(Me.cboFontName.Text, _
                                           CType(Me.nudFontSize.Value, Int32), styl)
            Select Case Me.lvFontItem.SelectedItems(0).Index
                Case 0 : mo_Map.TitleFont = mo_Font
                Case 1 : mo_Map.SubtitleFont = mo_Font
                Case 2 : mo_Map.DisclaimerFont = mo_Font
                Case 3
                    ' Legend title fonts go only to Color and Hatch themes. Other theme
                    ' types keep their own.
                    For Each mo_Theme As Theme In mo_Map.Themes
                        Select Case mo_Theme.Type
                            Case Galtario.Userinterface.Mapping.ThemeType.Color, Galtario.Userinterface.Mapping.ThemeType.Hatch
                                mo_Theme.LegendFont = mo_Font
                        End Select
                    Next
                ' Legend body fonts follow the legend title rule: only Color and Hatch themes
                ' receive them.
                Case 4
                    For Each mo_Theme As Theme In mo_Map.Themes
                        Select Case mo_Theme.Type
                            Case Galtario.Userinterface.Mapping.ThemeType.Color, Galtario.Userinterface.Mapping.ThemeType.Hatch
                                mo_Theme.LegendBodyFont = mo_Font
                        End Select
                    Next
                Case 5
                    Dim mo_Layer As Layer
                    Dim ln As CustomLabel
                    For Each mo_Theme As Theme In mo_Map.Themes
                        ' The label font is stored only on Color themes. Layers of all six
                        ' point, polyline and polygon types, plain and feature, also receive it.
                        If mo_Theme.Type = Galtario.Userinterface.Mapping.ThemeType.Color Then mo_Theme.LabelFont = mo_Font
                    Next

                        For Each mo_Layer In Me.mo_Map.Layers
                            Select Case mo_Layer.LayerType
                                Case ShapeType.Point, _
                                     ShapeType.PolyLine, _
                                     ShapeType.Polygon, _
                                     ShapeType.PolyLineFeature, _
                                     ShapeType.PolygonFeature, _
                                     ShapeType.PointFeature
                                    mo_Layer.LabelFont = mo_Font
                                    ' Each entry of ModifiedLabels holds a CustomLabel as its
                                    ' value. A value of another type makes CType throw, and that
                                    ' exception ends in the Catch below.
                                    Dim iCustomLabel As IDictionaryEnumerator = mo_Layer.ModifiedLabels.GetEnumerator
                                    While iCustomLabel.MoveNext
                                        ln = CType(iCustomLabel.Value, CustomLabel)
                                        ln.LabelFont = mo_Font
                                    End While
                            End Select
                        Next
                    mo_Layer = Nothing
                    ln = Nothing
            End Select
        Catch ex As Exception
            'probably a FontSize out of range back-tracking
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a colour, seeded with the current swatch colour, and stores it like the
    ''' font handler does. For rows 0–2 there is no branch, so only the swatch changes.
    ''' </summary>
    Private Sub lblFontForeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFontForeColor.Click
        If Me.lvFontItem.SelectedItems.Count = 0 Then Exit Sub
        Me.ClrDlg.Color = Me.lblFontForeColor.BackColor
        ' Cancel leaves both the swatch and the map unchanged.
        If Me.ClrDlg.ShowDialog <> DialogResult.Cancel Then
            Me.lblFontForeColor.BackColor = Me.ClrDlg.Color
            Select Case Me.lvFontItem.SelectedItems(0).Index
                ' Unlike legend fonts, legend colours go to every theme, whatever its type.
                Case 3
                    For Each mo_Theme As Theme In Me.mo_Map.Themes
                        mo_Theme.LegendColor = ClrDlg.Color
                    Next
                Case 4
                    For Each mo_Theme As Theme In Me.mo_Map.Themes
                        mo_Theme.LegendBodyColor = ClrDlg.Color
                    Next
                ' Label colour follows the label font route: Color themes, layers of the six shape
                ' types, and each of their custom labels, which take it as ForeColor.
                Case 5
                    Dim mo_Layer As Layer
                    Dim ln As CustomLabel
                    For Each mo_Theme As Theme In Me.mo_Map.Themes
                        If mo_Theme.Type = Galtario.Userinterface.Mapping.ThemeType.Color Then
                            mo_Theme.LabelColor = ClrDlg.Color
                        End If
                    Next

                        For Each mo_Layer In Me.mo_Map.Layers
                            Select Case mo_Layer.LayerType
                                Case ShapeType.Point, _
                                     ShapeType.PolyLine, _
                                     ShapeType.Polygon, _
                                     ShapeType.PolyLineFeature, _
                                     ShapeType.PolygonFeature, _
                                     ShapeType.PointFeature
                                    mo_Layer.LabelColor = ClrDlg.Color
                                    Dim iCustomLabel As IDictionaryEnumerator = mo_Layer.ModifiedLabels.GetEnumerator
                                    While iCustomLabel.MoveNext
                                        ln = CType(iCustomLabel.Value, CustomLabel)
                                        ln.ForeColor = ClrDlg.Color
                                    End While
                            End Select
                        Next
                    mo_Layer = Nothing
                    ln = Nothing
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills the template, item, font-name and style controls. Row and style order here fix the
    ''' indexes used by every other method in this class.
    ''' </summary>
    Private Sub SetFontItems()
        Dim fa As System.Drawing.FontFamily
        Dim xmlDoc As Xml.XmlDocument = GetLanguageFile()

        Me.cmbFontTemplate.Items.Clear()
        Me.cmbFontTemplate.Items.Add(GetLngStringValue(xmlDoc, "NONE"))

        ' Each .pref file in the stock Map folder becomes a template entry named without its
        ' extension. IO.Directory.GetFiles throws if that folder does not exist.
        Dim mo_StockMapTemplate() As String = IO.Directory.GetFiles(gsFldrStock & "Map", "*.pref")
        For i As Int32 = 0 To mo_StockMapTemplate.Length - 1
            Me.cmbFontTemplate.Items.Add(IO.Path.GetFileNameWithoutExtension(mo_StockMapTemplate(i)))
        Next

        ' Entry 0 is the localised "none" choice added first.
        Me.cmbFontTemplate.SelectedIndex = 0

        Me.lvFontItem.View = View.Details
        ' Keeps the chosen row highlighted while focus is on the font controls being edited.
        Me.lvFontItem.HideSelection = False
        Me.lvFontItem.Columns.Clear()
        Me.lvFontItem.Columns.Add(GetLngStringValue(xmlDoc, "ITEM"), Me.lvFontItem.Width - 5, HorizontalAlignment.Left)

        ' The position of each row is its item number, 0 to 5, matched by the Select Case blocks
        ' above.
        With lvFontItem.Items
            .Clear()
            .Add(GetLngStringValue(xmlDoc, "MAPTITLE"))
            .Add(GetLngStringValue(xmlDoc, "MAPSUBTITLE"))
            .Add(GetLngStringValue(xmlDoc, "DISCLAIMER"))
            .Add(GetLngStringValue(xmlDoc, "LEGENDTITLE"))
            .Add(GetLngStringValue(xmlDoc, "LEGENDBODY"))
            .Add(GetLngStringValue(xmlDoc, "THEMELABEL"))
        End With

        For Each fa In FontFamily.Families
            cboFontName.Items.Add(fa.Name)
        Next
        fa.Dispose()

        ' GetNames returns the names in value order (Regular, Bold, Italic, Underline, Strikeout).
        ' GetIndexFromFontStyle and FontSettingChanged depend on that order.
        For Each name As String In [Enum].GetNames(GetType(System.Drawing.FontStyle))
            Me.cboFontStyle.Items.Add(name)
        Next
        xmlDoc = Nothing
    End Sub

    Private Sub chkFootnote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFootnote.CheckedChanged
        ' This writes straight to the map with no load or suppression check, so setting the box in
        ' code also changes the map.
        Me.mo_Map.Footnote = Me.chkFootnote.Checked
    End Sub

    Private Sub chkScale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScale.CheckedChanged
        Me.mo_Map.Scale = Me.chkScale.Checked
    End Sub

    ''' <summary>
    ''' Unchecks all eight tool buttons, then checks the one for meMapAction and sets the picMap
    ''' cursor. A value not listed leaves every button unchecked and the cursor as it was.
    ''' </summary>
    Private Sub ResetMapActionButton()
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Select) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZOOMIN_RUBBER) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZoomIn) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZoomOut) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Pan) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Information) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SELECTTOHIGHLIGHT) = False
        Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELNUDGE) = False

        ' The old cursor is disposed only at the end, after picMap has been switched away from it,
        ' so the control never holds a disposed cursor.
        Dim oOldCursor As Cursor = mo_ToolCursor
        Select Case meMapAction
            Case MapAction.Pointer
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Select) = True
                ' Pointer loads nothing, so mo_ToolCursor keeps its earlier cursor; since old and
                ' current are then the same object, it is not disposed.
                Me.picMap.Cursor = Cursors.Default

            Case MapAction.ZoomToRectangle
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZOOMIN_RUBBER) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Zoom_Rubber.CUR")
                Me.picMap.Cursor = mo_ToolCursor

            Case MapAction.ZoomIn
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZoomIn) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Zoom_In.CUR")
                Me.picMap.Cursor = mo_ToolCursor

            Case MapAction.ZoomOut
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.ZoomOut) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Zoom_Out.CUR")
                Me.picMap.Cursor = mo_ToolCursor

            Case MapAction.Pan
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Pan) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Pan_Up.cur")
                Me.picMap.Cursor = mo_ToolCursor

            Case MapAction.Info
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Information) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Information.CUR")
                Me.picMap.Cursor = mo_ToolCursor
                ' picMap ends with the default cursor. The loaded Information cursor stays in
                ' mo_ToolCursor until a later call replaces and disposes it.
                Me.picMap.Cursor = Cursors.Default

            Case MapAction.SelectShape
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SELECTTOHIGHLIGHT) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Select_To_Highlight.CUR")
                Me.picMap.Cursor = mo_ToolCursor

            Case MapAction.LabelNudging
                Me.DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.LABELNUDGE) = True
                mo_ToolCursor = New Cursor(gsFldrMapImages & "\Label_Nudge.CUR")
                Me.picMap.Cursor = mo_ToolCursor

        End Select
        ' Disposal needs a previous cursor that differs from the current one. On the first call,
        ' or when mo_ToolCursor was not reassigned, nothing is disposed.
        If oOldCursor IsNot Nothing AndAlso oOldCursor IsNot mo_ToolCursor Then oOldCursor.Dispose()
    End Sub

End Class
