' Rebuilds the theme legend tab of the map form from mo_Map.Themes. Each theme gets a panel with a
' visibility check control, a type icon button, its name and a legend sub-panel. Color, Hatch,
' Symbol and Label themes get one swatch row per legend break, drawn by AddBreakLegend; DotDensity
' themes get one sample marker; Chart themes get one row per visible subgroup. Color and Hatch
' themes also get a border row whose combo and numeric box write BorderStyle and BorderWidth back
' to the theme and redraw picMap. Most clicks go to the shared xptbsThemeLegend_Click handler, and
' control names and Tags carry the theme index it needs.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.Office.Core
Imports Galtario.Utility.Localization
Imports System.Web.Services

Partial Public Class frmMap
    Inherits RTLForm

    Private Sub SetThemeLegend()

        Dim oPnlThemeLeg As Panel
        Dim oPnlTheme As RTLPanel
        Dim oBtnTheme As Button
        Dim oLblTheme As Label
        Dim oPnlLeg As RTLPanel
        Dim oLblLegend As Label
        Dim oChkTheme As RadioButton
        Dim oLblColor As Label
        Dim oLblLegendName As Label
        Dim oLblBorder As Label
        Dim iYPos As Integer
        Dim oInset As Galtario.Userinterface.Mapping.Inset
        Dim oTheme As Galtario.Userinterface.Mapping.Theme
        Dim i As Integer
        Dim j As Integer
        Dim iCount As Integer
        Dim defaultMargin As Integer = 2

        ' The old controls are copied into an array first, because Clear only detaches them and
        ' changes the collection being read; the copy is then disposed one by one.
        Dim oOldControls(xptbsThemeLegend.Controls.Count - 1) As Control
        xptbsThemeLegend.Controls.CopyTo(oOldControls, 0)
        ' Images are released while the old control tree is still attached, so every label image,
        ' background icon and tooltip entry from the last build is reached.
        DisposeLegendImages(xptbsThemeLegend.Controls)
        xptbsThemeLegend.Controls.Clear()
        For Each oOldCtl As Control In oOldControls
            oOldCtl.Dispose()
        Next
        ' The outer panel starts 40 px down and fills the rest of the tab; AutoScroll lets a tall
        ' stack of theme panels scroll.
        oPnlThemeLeg = New Panel
        oPnlThemeLeg.Name = "pnlThemeLegend"
        oPnlThemeLeg.Top = 40
        oPnlThemeLeg.Height = xptbsThemeLegend.Height - 40
        oPnlThemeLeg.Width = xptbsThemeLegend.Width
        oPnlThemeLeg.BackColor = Color.Transparent
        oPnlThemeLeg.AutoScroll = True


        ' A SelIndex of -1 means no inset is selected. Only then are the check controls set from
        ' each theme's Visible flag; otherwise they start unchecked.
        Dim iSelInsetIndex As Integer
        iSelInsetIndex = mo_Map.Insets.SelIndex
        If iSelInsetIndex > -1 Then
            oInset = mo_Map.Insets.Item(iSelInsetIndex)
        End If

        ' Themes are walked from the last index down to 0. The index i is built into every control
        ' name (btnTheme3, pnlLegend3, and so on) and into the Tags, so handlers can map a control
        ' back to mo_Map.Themes.
        For i = mo_Map.Themes.Count - 1 To 0 Step -1
            oTheme = mo_Map.Themes.Item(i)
            oPnlTheme = New RTLPanel

            oPnlTheme.Mirrored = gbRTL
            oBtnTheme = New Button
            oLblTheme = New Label
            oPnlLeg = New RTLPanel
            oPnlLeg.Mirrored = gbRTL
            ' Color themes get a RadioButton and all other types a CheckBox. Each sits alone in
            ' its own theme panel, so WinForms' automatic radio exclusion, which works within one
            ' parent, does not link them.
            If oTheme.Type = Galtario.Userinterface.Mapping.ThemeType.Color Then
                oChkTheme = New RadioButton
                oChkTheme.Name = "chkTheme" & i
                If iSelInsetIndex = -1 Then oChkTheme.Checked = oTheme.Visible
                oChkTheme.Left = 5
                oChkTheme.Width = 15
                oChkTheme.ImageAlign = ContentAlignment.MiddleLeft
                oChkTheme.TabStop = False
                AddHandler oChkTheme.Click, AddressOf xptbsThemeLegend_Click
                oPnlTheme.Controls.Add(oChkTheme)
            Else
                Dim oChkThemeCheck As CheckBox
                oChkThemeCheck = New CheckBox
                oChkThemeCheck.Name = "chkTheme" & i
                If iSelInsetIndex = -1 Then oChkThemeCheck.Checked = oTheme.Visible
                oChkThemeCheck.Left = 5
                oChkThemeCheck.Width = 15
                oChkThemeCheck.ImageAlign = ContentAlignment.MiddleLeft
                AddHandler oChkThemeCheck.Click, AddressOf xptbsThemeLegend_Click
                oPnlTheme.Controls.Add(oChkThemeCheck)
            End If

            ' A 16x16 icon button at x = 20 in the header row; its image is chosen by theme type
            ' further down.
            oBtnTheme.Name = "btnTheme" & i
            oBtnTheme.ImageAlign = ContentAlignment.BottomRight
            oBtnTheme.Left = 20
            oBtnTheme.Top = 3
            oBtnTheme.Height = 16
            oBtnTheme.Width = 16
            oBtnTheme.Cursor = Cursors.Hand
            AddHandler oBtnTheme.Click, AddressOf xptbsThemeLegend_Click

            oLblTheme.Name = "lblTheme" & i
            oLblTheme.Text = oTheme.Name
            oLblTheme.TextAlign = ContentAlignment.BottomLeft
            oLblTheme.AutoSize = True
            oLblTheme.Left = 45
            oLblTheme.Top = 2
            oToolTip.SetToolTip(oLblTheme, oTheme.Name)
            ' The legend sub-panel sits under the 25 px header row. Its Height sets both the full
            ' theme panel size and the collapse cut.
            oPnlLeg.Name = "pnlLegend" & i
            oPnlLeg.Top = 25


            Select Case oTheme.Type
                Case Galtario.Userinterface.Mapping.ThemeType.Color, Galtario.Userinterface.Mapping.ThemeType.Hatch, Galtario.Userinterface.Mapping.ThemeType.Symbol, Galtario.Userinterface.Mapping.ThemeType.Label

                    ' One 15 px row for the title plus one per legend, plus a 2 px margin. For
                    ' example, 4 legends give (4 + 1) * 15 + 2 = 77.
                    oPnlLeg.Height = ((oTheme.Legends.Count + 1) * 15) + defaultMargin

                    ' Color and Hatch themes reserve 30 px more for the border row. The 4-legend
                    ' example grows to 107.
                    If oTheme.Type = Galtario.Userinterface.Mapping.ThemeType.Color Or oTheme.Type = Galtario.Userinterface.Mapping.ThemeType.Hatch Then
                        oPnlLeg.Height = oPnlLeg.Height + 30
                    End If

                    oLblLegend = New Label
                    oLblLegend.Name = "lblLegend" & i
                    oLblLegend.Text = oTheme.LegendTitle
                    oLblLegend.Left = 5
                    oLblLegend.Top = 0
                    oLblLegend.AutoSize = True
                    oLblLegend.Height = 14
                    oPnlLeg.Controls.Add(oLblLegend)

                    Dim oLeg As Galtario.Userinterface.Mapping.Legends
                    Dim oColEnum As IDictionaryEnumerator
                    Dim lg As Integer = 0

                    ' For a multi-legend theme, each entry of MultiLegendCol becomes an extra
                    ' swatch column. lg numbers the columns 0, 1, 2, and the collection count
                    ' tells AddBreakLegend which column is last. Row count and height still come
                    ' from oTheme.Legends.
                    If oTheme.MultiLegend = True Then
                        oColEnum = oTheme.MultiLegendCol.GetEnumerator()
                        While oColEnum.MoveNext()
                            oLeg = CType(oColEnum.Value, Galtario.Userinterface.Mapping.Legends)
                            AddBreakLegend(oLeg, oTheme.Type, i, oPnlLeg, oColEnum.Key, lg, oTheme.MultiLegendCol.Count, oTheme.Legends)
                            lg += 1
                        End While
                    Else
                        AddBreakLegend(oTheme.Legends, oTheme.Type, i, oPnlLeg)
                    End If

                    Select Case oTheme.Type
                        Case Galtario.Userinterface.Mapping.ThemeType.Color, Galtario.Userinterface.Mapping.ThemeType.Hatch
                            If oTheme.Type = Galtario.Userinterface.Mapping.ThemeType.Color Then
                                oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/Color.png")
                            ElseIf oTheme.Type = Galtario.Userinterface.Mapping.ThemeType.Hatch Then
                                oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/Hatch.png")
                            End If
                            ' The border row sits below the last legend row. With 4 legends, iYPos
                            ' = 5 * 15 + 10 = 85. The last swatch ends at 62 + 13 = 75, and 85 +
                            ' 15 fits in the 107 px panel.
                            iYPos = ((oTheme.Legends.Count + 1) * 15) + 10

                            ' The border swatch shows BorderColor. Its Tag holds the theme index
                            ' for the shared click handler.
                            oLblBorder = New Label
                            With oLblBorder
                                .Name = "lblBorder" & i
                                .BackColor = oTheme.BorderColor
                                .Left = 5
                                .Top = iYPos
                                .Width = 16
                                .Height = 13
                                .Cursor = Cursors.Hand
                                .Tag = i
                                AddHandler oLblBorder.Click, AddressOf xptbsThemeLegend_Click
                            End With

                            oPnlLeg.Controls.Add(oLblBorder)

                            Dim cboBorderStyle As ComboBox
                            cboBorderStyle = New ComboBox
                            With cboBorderStyle
                                .Name = "cboBorderStyle" & i
                                .Tag = i
                                ' Owner-drawn combo: items 0 to 4 are painted as line samples by
                                ' cboBorderStyle_DrawItem instead of as numbers.
                                .DrawMode = DrawMode.OwnerDrawFixed
                                .DropDownStyle = ComboBoxStyle.DropDownList
                                .IntegralHeight = True
                                .ItemHeight = 11
                                .Left = 25
                                .Top = iYPos
                                .Width = 60
                                .Height = 15
                                For iStyle As Integer = 0 To 4
                                    .Items.Add(iStyle)
                                Next
                                ' SelectedIndex is set before the handlers are attached, so the
                                ' initial value does not write back or refresh the map.
                                ' BorderStyle must lie in 0 to 4, or the assignment throws
                                ' ArgumentOutOfRangeException.
                                .SelectedIndex = oTheme.BorderStyle
                                AddHandler .DrawItem, AddressOf cboBorderStyle_DrawItem
                                AddHandler .SelectedIndexChanged, AddressOf cboBorderStyle_SelectedIndexChanged
                            End With
                            oPnlLeg.Controls.Add(cboBorderStyle)

                            Dim nudBddrSize As NumericUpDown
                            nudBddrSize = New NumericUpDown
                            With nudBddrSize
                                .Name = "nudBorderSize" & i
                                .Tag = i
                                .Left = 90
                                .Top = iYPos
                                .Width = 50
                                .Height = 15
                                .Minimum = 0
                                .Maximum = 10
                                .DecimalPlaces = 2
                                .TextAlign = HorizontalAlignment.Center
                                ' Also set before the handlers are attached. A BorderWidth outside
                                ' 0 to 10 makes NumericUpDown throw ArgumentOutOfRangeException.
                                .Value = oTheme.BorderWidth
                                AddHandler .ValueChanged, AddressOf nudBorderSize_Changed
                                ' Leave is wired to the same handler as ValueChanged, so a typed
                                ' value is also written back when focus leaves the box.
                                AddHandler .Leave, AddressOf nudBorderSize_Changed
                            End With
                            oPnlLeg.Controls.Add(nudBddrSize)

                        Case Galtario.Userinterface.Mapping.ThemeType.Symbol
                            oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/Symbol.png")
                        Case Galtario.Userinterface.Mapping.ThemeType.Label
                            oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/Label.png")
                    End Select

                ' A DotDensity legend is a fixed 25 px: one sample marker, followed by DotValue as
                ' text.
                Case Galtario.Userinterface.Mapping.ThemeType.DotDensity
                    oPnlLeg.Height = 25
                    Dim oLblDot As Label
                    oLblDot = New Label

                    ' The marker glyph and font depend on DotStyle at DotSize points; Custom uses
                    ' the theme's own font and character. A style matching no case leaves the
                    ' label with its default font and no text.
                    Select Case oTheme.DotStyle
                        Case Galtario.Userinterface.Mapping.MarkerStyle.Circle
                            oLblDot.Font = New Font("Webdings", oTheme.DotSize, FontStyle.Regular)
                            oLblDot.Text = "="
                        Case Galtario.Userinterface.Mapping.MarkerStyle.Square
                            oLblDot.Font = New Font("Webdings", oTheme.DotSize, FontStyle.Regular)
                            oLblDot.Text = "<"
                        Case Galtario.Userinterface.Mapping.MarkerStyle.Triangle
                            oLblDot.Font = New Font("Webdings", oTheme.DotSize, FontStyle.Regular)
                            oLblDot.Text = "5"
                        Case Galtario.Userinterface.Mapping.MarkerStyle.Cross
                            oLblDot.Font = New Font("Arial", oTheme.DotSize, FontStyle.Regular)
                            oLblDot.Text = "+"
                        Case Galtario.Userinterface.Mapping.MarkerStyle.Custom
                            oLblDot.Font = oTheme.DotFont
                            oLblDot.Text = oTheme.DotChar
                    End Select

                    oLblDot.ForeColor = oTheme.DotColor
                    oLblDot.Name = "lblLegend" & 0
                    oLblDot.TextAlign = ContentAlignment.MiddleCenter
                    oLblDot.Left = 5
                    oLblDot.Width = 30
                    oLblDot.Height = 14
                    oPnlLeg.Controls.Add(oLblDot)

                    oLblLegendName = New Label
                    oLblLegendName.Left = 40
                    oLblLegendName.Height = 14
                    oLblLegendName.Text = oTheme.DotValue
                    oLblLegendName.AutoSize = True
                    oLblLegendName.TextAlign = ContentAlignment.MiddleCenter
                    oPnlLeg.Controls.Add(oLblLegendName)
                    oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/DotDensity.png")

                ' First pass counts subgroups whose SubgroupVisible flag is 1. For flags 1, 0, 1
                ' the count is 2, so the height is 3 * 15 + 2 = 47.
                Case Galtario.Userinterface.Mapping.ThemeType.Chart
                    iCount = 0
                    For j = 0 To oTheme.SubgroupVisible.Length - 1
                        If oTheme.SubgroupVisible(j) = 1 Then
                            iCount = iCount + 1
                        End If
                    Next
                    oPnlLeg.Height = ((iCount + 1) * 15) + defaultMargin
                    oLblLegend = New Label
                    oLblLegend.Name = "lblLegend" & i
                    oLblLegend.Text = oTheme.LegendTitle
                    oLblLegend.Left = 5
                    oLblLegend.Top = 0
                    oLblLegend.AutoSize = True
                    oLblLegend.Height = 14
                    oPnlLeg.Controls.Add(oLblLegend)

                    iCount = 0
                    Dim oLblSubGroup As Label
                    ' Second pass reuses iCount as a row counter, so hidden subgroups leave no
                    ' gap: with flags 1, 0, 1 the rows sit at 17 and 32. SubgroupFillStyle,
                    ' SubgroupVisible and SubgroupName are read at the same index j, and each
                    ' colour is parsed from an HTML-style string by ColorTranslator.FromHtml.
                    For j = 0 To oTheme.SubgroupFillStyle.Length - 1
                        If oTheme.SubgroupVisible(j) = 1 Then
                            oLblColor = New Label
                            oLblColor.Name = "lblColor" & j
                            oLblColor.BackColor = System.Drawing.ColorTranslator.FromHtml(oTheme.SubgroupFillStyle(j))
                            oLblColor.Left = 5
                            oLblColor.Top = (iCount + 1) * 15 + defaultMargin
                            oLblColor.Width = 16
                            oLblColor.Height = 13
                            oLblColor.Cursor = Cursors.Hand
                            oLblColor.Tag = i
                            AddHandler oLblColor.Click, AddressOf xptbsThemeLegend_Click
                            oPnlLeg.Controls.Add(oLblColor)

                            oLblSubGroup = New Label
                            oLblSubGroup.Left = 25
                            oLblSubGroup.Top = (iCount + 1) * 15 + defaultMargin
                            oLblSubGroup.Height = 14
                            oLblSubGroup.Text = oTheme.SubgroupName(j)
                            oLblSubGroup.AutoSize = True
                            oLblSubGroup.TextAlign = ContentAlignment.MiddleCenter
                            oPnlLeg.Controls.Add(oLblSubGroup)
                            iCount = iCount + 1
                        End If
                    Next
                    oBtnTheme.BackgroundImage = Image.FromFile(gsFldrMapImages & "Theme" & "/Chart.png")

            End Select

            ' The panel height is the 30 px header plus the legend. The 4-legend Color example
            ' gives 30 + 107 = 137.
            oPnlTheme.Name = "pnlTheme" & i
            oPnlTheme.Dock = DockStyle.Top
            oPnlTheme.Height = 30 + oPnlLeg.Height
            oPnlTheme.Width = xptbsThemeLegend.Width - 10
            ' The button's Tag keeps the full expanded height, even when the panel below is shown
            ' collapsed.
            oBtnTheme.Tag = oPnlTheme.Height

            ' A collapsed theme is cut to the legend's top (25 px), so only the header row is
            ' visible and the legend is clipped.
            If oTheme.LegendIsExpanded = False Then
                oPnlTheme.Height = oPnlLeg.Top
            End If

            oPnlTheme.BackColor = Color.Transparent
            AddHandler oPnlTheme.Click, AddressOf xptbsThemeLegend_Click

            oPnlTheme.Controls.Add(oBtnTheme)
            oPnlTheme.Controls.Add(oLblTheme)
            oPnlTheme.Controls.Add(oPnlLeg)
            oPnlThemeLeg.Controls.Add(oPnlTheme)
        Next

        ' The outer panel is added to the tab only after every theme panel has been built inside
        ' it.
        xptbsThemeLegend.Controls.Add(oPnlThemeLeg)

    End Sub

    ''' <summary>
    ''' Adds one row per legend break to pnlLegend, each with a 16x13 swatch at Top = (j + 1) * 15 +
    ''' 2 and, where needed, a title label. Hatch and Symbol swatches are rendered into images;
    ''' Label and Color swatches are plain back colours. For multi-legend themes, _MultiLegendIndex
    ''' shifts the swatches into a column, and only the last column gets titles, taken from
    ''' _SrcLegends.
    ''' </summary>
    Private Sub AddBreakLegend(ByRef _Legends As Galtario.Userinterface.Mapping.Legends, _
                            ByVal _ThemeType As Galtario.Userinterface.Mapping.ThemeType, ByVal _ThemeIndex As Integer, _
                            ByRef pnlLegend As RTLPanel, _
                            Optional ByVal _MultiLegendKey As String = "", _
                            Optional ByVal _MultiLegendIndex As Integer = -1, _
                            Optional ByVal _MultiLegendCount As Integer = 0, _
                            Optional ByRef _SrcLegends As Galtario.Userinterface.Mapping.Legends = Nothing)

        Dim defaultMargin As Integer = 2
        Dim j As Integer
        Dim oLeg As Galtario.Userinterface.Mapping.Legend
        Dim oLblColor As Label
        Dim oLblLegName As Label
        Dim bmpVectorImg As Bitmap
        Dim g As Graphics
        ' One brush, one 16x13 bitmap with its Graphics, and one MemoryStream are reused for every
        ' row and disposed after the loop. The first brush is only a placeholder, replaced on each
        ' Hatch row.
        Dim oHatchBrush As New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black)
        bmpVectorImg = New Bitmap(16, 13)
        g = Graphics.FromImage(bmpVectorImg)
        Dim memStream As New MemoryStream()

        For j = 0 To _Legends.Count - 1
            oLeg = _Legends.Item(j)
            ' Swatch names are lblColor plus the row index, with ":" and the key added for a
            ' multi-legend column, e.g. lblColor2 or lblColor2:Key.
            oLblColor = New Label

            'Set for Remove_BRK_LEG
            oLblColor.Name = "lblColor" & j & IIf(_MultiLegendKey = "", "", ":" & _MultiLegendKey)

            ' A Hatch swatch uses the legend's FillStyle in its colour over a transparent
            ' background.
            If _ThemeType = Galtario.Userinterface.Mapping.ThemeType.Hatch Then

                oHatchBrush.Dispose()
                oHatchBrush = New HatchBrush(oLeg.FillStyle, oLeg.Color, Color.Transparent)

                g.Clear(Color.Transparent)
                g.FillRectangle(oHatchBrush, 0, 0, 16, 13)
                ' SetLength(0) drops the previous row's PNG so the stream holds only this image,
                ' and Position = 0 lets FromStream read it from the start.
                memStream.SetLength(0)
                bmpVectorImg.Save(memStream, System.Drawing.Imaging.ImageFormat.Png)
                memStream.Position = 0

                ' GDI+ needs the source stream kept alive for an image loaded from it. Copying
                ' into a new Bitmap lets the temporary image be disposed here and the shared
                ' stream later.
                Using oStreamImg As Image = Image.FromStream(memStream)
                    oLblColor.Image = New Bitmap(oStreamImg)
                End Using
            ElseIf _ThemeType = Galtario.Userinterface.Mapping.ThemeType.Symbol Then
                g.Clear(Color.Transparent)
                ' Falls back to drawing the legend's MarkerChar in its font and colour when
                ' SymbolImage is empty or the file does not exist.
                If oLeg.SymbolImage = "" OrElse Not File.Exists(oLeg.SymbolImage) Then
                    Using oMarkerBrush As New System.Drawing.SolidBrush(oLeg.Color)
                        g.DrawString(oLeg.MarkerChar, oLeg.MarkerFont, oMarkerBrush, 0, 0)
                    End Using
                Else
                    g.DrawImage(GetImage(oLeg.SymbolImage, 16, 13), 0, 0, 16, 13)
                End If
                memStream.SetLength(0)
                bmpVectorImg.Save(memStream, System.Drawing.Imaging.ImageFormat.Png)
                memStream.Position = 0

                'Retrieve the image from the stream.
                Using oStreamImg As Image = Image.FromStream(memStream)
                    oLblColor.Image = New Bitmap(oStreamImg)
                End Using
            ElseIf _ThemeType = Galtario.Userinterface.Mapping.ThemeType.Label Then
                ' Label and Color themes need no image: the swatch is the legend colour as
                ' BackColor.
                oLblColor.BackColor = oLeg.Color
            ElseIf _ThemeType = Galtario.Userinterface.Mapping.ThemeType.Color Then
                oLblColor.BackColor = oLeg.Color
            End If

            ' Each multi-legend column is 20 px to the right of the previous one, and its tooltip
            ' shows the key. Column 2, for example, sits at 5 + 40 = 45.
            If _MultiLegendIndex = -1 Then
                oLblColor.Left = 5
            Else
                oLblColor.Left = 5 + (20 * _MultiLegendIndex)
                oToolTip.SetToolTip(oLblColor, _MultiLegendKey)
            End If
            oLblColor.Top = (j + 1) * 15 + defaultMargin
            oLblColor.Width = 16
            oLblColor.Height = 13
            oLblColor.Cursor = Cursors.Hand
            ' The Tag carries the theme index so the shared click handler knows which theme was
            ' clicked.
            oLblColor.Tag = _ThemeIndex
            AddHandler oLblColor.Click, AddressOf xptbsThemeLegend_Click
            pnlLegend.Controls.Add(oLblColor)

            ' Single-legend rows always get a title at x = 25. In multi-legend mode, only the last
            ' column gets one, 20 px right of its swatch (65 for column 2), titled from
            ' _SrcLegends(j); this needs _SrcLegends to hold at least as many items as _Legends.
            If _MultiLegendIndex = -1 Then
                oLblLegName = New Label
                oLblLegName.Left = 25
                oLblLegName.Top = (j + 1) * 15 + defaultMargin
                oLblLegName.Height = 14
                oLblLegName.Text = oLeg.Title
                oLblLegName.AutoSize = True
                oLblLegName.TextAlign = ContentAlignment.MiddleCenter
                pnlLegend.Controls.Add(oLblLegName)
            ElseIf _MultiLegendIndex = _MultiLegendCount - 1 Then
                Dim oLblLegLastName As Label
                oLblLegLastName = New Label
                oLblLegLastName.Left = oLblColor.Left + 20
                oLblLegLastName.Top = (j + 1) * 15 + defaultMargin
                oLblLegLastName.Height = 14
                oLblLegLastName.Text = _SrcLegends(j).Title
                oLblLegLastName.AutoSize = True
                oLblLegLastName.TextAlign = ContentAlignment.MiddleCenter
                pnlLegend.Controls.Add(oLblLegLastName)
            End If
        Next

        bmpVectorImg.Dispose()
        bmpVectorImg = Nothing

        g.Dispose()
        g = Nothing

        memStream.Dispose()
        memStream = Nothing

        oHatchBrush.Dispose()
        oHatchBrush = Nothing


    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first. For each control it clears its tooltip and disposes any
    ''' Label.Image and BackgroundImage, releasing the swatch bitmaps and icon files loaded by the
    ''' builders above.
    ''' </summary>
    Private Sub DisposeLegendImages(ByVal oControls As Control.ControlCollection)
        For Each oCtl As Control In oControls
            DisposeLegendImages(oCtl.Controls)
            oToolTip.SetToolTip(oCtl, Nothing)
            If TypeOf oCtl Is Label AndAlso CType(oCtl, Label).Image IsNot Nothing Then CType(oCtl, Label).Image.Dispose()
            If oCtl.BackgroundImage IsNot Nothing Then oCtl.BackgroundImage.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Runs on both ValueChanged and Leave. The Tag holds the theme index; the decimal value is
    ''' copied to that theme's BorderWidth, and the map is redrawn.
    ''' </summary>
    Private Sub nudBorderSize_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nudBorderSize As NumericUpDown = sender
        Dim i As Integer = nudBorderSize.Tag
        mo_Map.Themes.Item(i).BorderWidth = nudBorderSize.Value
        nudBorderSize = Nothing
        picMap.Refresh()
    End Sub

    ''' <summary>
    ''' The combo's item index is written directly as the theme's BorderStyle, which relies on the
    ''' items being 0 to 4 in order.
    ''' </summary>
    Private Sub cboBorderStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim cboBorderStyle As ComboBox = sender
        Dim i As Integer = cboBorderStyle.Tag

        mo_Map.Themes.Item(i).BorderStyle = cboBorderStyle.SelectedIndex
        cboBorderStyle = Nothing
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Paints each combo item as a 2 px black line in the matching dash style. Index -1 arrives
    ''' when no item is being drawn, and is skipped.
    ''' </summary>
    Private Sub cboBorderStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboBorderStyle.DrawItem
        If e.Index = -1 Then Exit Sub

        Dim pen As New Pen(Color.Black, 2)
        ' Item indexes 0 to 4 map onto the DashStyle values Solid, Dash, Dot, DashDot and
        ' DashDotDot.
        pen.DashStyle = CType(e.Index, Drawing2D.DashStyle)

        ' The line runs across the item at its vertical centre. For Top = 11 and Height = 11,
        ' CInt(16.5) rounds to even and gives y = 16.
        With e.Bounds
            e.Graphics.DrawLine(pen, 0, CInt(.Top + .Height / 2), _
            .Width + 1, CInt(.Top + .Height / 2))
        End With

        pen.Dispose()
    End Sub

End Class
