' Formats a worksheet cross-table using the style choices made on this form. SetTemplateSettings
' reads a font name, font style, size, fill colour and text colour from each group of controls. It
' writes them to one sheet region after another: the title cell, the subtitle cell, the row
' headers, the column headers and the content. It then styles aggregate and grand-aggregate rows,
' and finally group-header rows, both found by matching labels in the table array. Every region's
' bounds are computed from the item counts of lstColumns and lstRows, so those lists must match
' the layout already on the sheet when this runs.
Imports GaltaRio.Lib.DI_LibBAL

Partial Public Class frmTable1
    Inherits RTLForm

#Region "Private process function"

    ''' <summary>
    ''' iRows and iColumns are the last sheet row and column to format. ArrTable holds row labels in
    ''' column 0 and is indexed from 0, so array row g maps to sheet row g+1. iSheetIndex selects
    ''' the sheet inside mxlBook.
    ''' </summary>
    Private Sub SetTemplateSettings(ByVal iRows As Integer, ByVal iColumns As Integer, ByVal ArrTable(,) As String, ByVal iSheetIndex As Integer)

        ' Any exception, such as an index past ArrTable's bounds or a rejected sheet call,
        ' silently ends the remaining steps. Styles already applied stay on the sheet, the
        ' progress bar stops where it was, and no message is shown.
        Try
            ' Loaded once for the whole pass; GetLngStringValue uses it to build the localised
            ' aggregate labels that rows are compared against below.
            Dim j As Xml.XmlDocument = GetLanguageFile()
            ' Held as Object, so every Range, Cells, Font and Interior call below is resolved at
            ' run time against whatever the workbook returns for that sheet.
            Dim mSheet As Object = (mxlBook.Sheets(iSheetIndex))

            Dim c, g As Integer
            ' Every region reuses these variables: Precolor always holds a back-colour button and
            ' fills cells, while BgColor holds a fore-colour button and colours the text.
            Dim Precolor, BgColor, Tfont, sFontStyle, sgrpfont, sGrpFontStyle, sGrpBgcolor, sGrpFColor As String
            Dim sFontSize, iGrpFontSize As Integer
            ' As VB locals these start at 0, which the group-header AutoFit logic near the end
            ' relies on to mean no group has started yet.
            Dim iGrpSlevel, iGrpSize As Integer

            ' The bar is set to 1, 10, 20, 30, 50, 70 and 80 as the regions are done; nothing in
            ' this method sets it higher.
            moStatusBar.progressBar1.Value = 1
            With mSheet
                ' Falls back to the combo's own display font if reading its text throws; the later
                ' regions have no such fallback.
                Try
                    Tfont = cmbTitlefontName.Text.ToString
                Catch ex As Exception
                    Tfont = cmbTitlefontName.Font.Name
                End Try
                sFontStyle = cmbTitleFontStyle.Text.ToString
                ' Convert.ToInt32 rounds a fractional spinner value to the nearest whole number,
                ' with ties going to the even number.
                sFontSize = Convert.ToInt32(nudTitle.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnTitleBackColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnTitleForeColor.BackColor)
                ' A range from Cells(1,1) to itself is the single top-left cell, which takes the
                ' title style; row 2, column 1 takes the subtitle style.
                With .Range(.Cells(1, 1), .Cells(1, 1))
                    .Font.Size = sFontSize
                End With

                ' Names are compared in lower case, so "BOLD" and "bold" both match. "Regular",
                ' and any unlisted text such as a combined "Bold Italic", set nothing. A matched
                ' style is only ever switched on, so a flag set earlier on the same cells
                ' survives.
                Select Case sFontStyle.ToLower
                    Case "Bold".ToLower
                        With .Range(.Cells(1, 1), .Cells(1, 1))
                            .Font.Bold = True
                        End With
                    Case "Italic".ToLower
                        With .Range(.Cells(1, 1), .Cells(1, 1))
                            .Font.Italic = True
                        End With
                    Case "Regular".ToLower

                    Case "strikeout".ToLower
                        With .Range(.Cells(1, 1), .Cells(1, 1))
                            .Font.Strikethrough = True
                        End With
                    Case "underline".ToLower
                        With .Range(.Cells(1, 1), .Cells(1, 1))
                            .Font.Underline = True
                        End With
                End Select

                ' Name, fill and text colour are set after the style block, so they apply
                ' whichever style was chosen.
                With .Range(.Cells(1, 1), .Cells(1, 1))
                    .Font.Name = Tfont
                End With
                With .Range(.Cells(1, 1), .Cells(1, 1))
                    ' The colour round-trips through HTML text and back before ToOle, which packs
                    ' it as red + green*256 + blue*65536 for the sheet. For example, pure blue
                    ' (0,0,255) becomes 16711680.
                    .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                End With
                With .Range(.Cells(1, 1), .Cells(1, 1))
                    .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                End With
                moStatusBar.progressBar1.Value = 10

                ' Repeats the title steps for the subtitle cell on row 2, reading the SubTitle
                ' controls.
                Tfont = cmbSubTitleFontName.Text
                sFontStyle = cmbSubTitleFontStyle.Text
                sFontSize = Convert.ToInt32(nudSubTitle.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnSubTitleBackColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnSubTitleForeColor.BackColor)
                With .Range(.Cells(2, 1), .Cells(2, 1))
                    .Font.Size = sFontSize
                End With

                Select Case sFontStyle.ToLower
                    Case "Bold".ToLower
                        With .Range(.Cells(2, 1), .Cells(2, 1))
                            .Font.Bold = True
                        End With
                    Case "Italic".ToLower
                        With .Range(.Cells(2, 1), .Cells(2, 1))
                            .Font.Italic = True
                        End With
                    Case "Regular".ToLower

                    Case "strikeout".ToLower
                        With .Range(.Cells(2, 1), .Cells(2, 1))
                            .Font.Strikethrough = True
                        End With
                    Case "underline".ToLower
                        With .Range(.Cells(2, 1), .Cells(2, 1))
                            .Font.Underline = True
                        End With
                End Select

                With .Range(.Cells(2, 1), .Cells(2, 1))
                    .Font.Name = Tfont
                End With
                With .Range(.Cells(2, 1), .Cells(2, 1))
                    .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                End With
                With .Range(.Cells(2, 1), .Cells(2, 1))
                    .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                End With
                moStatusBar.progressBar1.Value = 20

                Tfont = cmbRowHdrFontName.Text
                sFontStyle = cmbRowHdrFontStyle.Text
                sFontSize = Convert.ToInt32(nudRowHdr.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnRowHdrBackColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnRowHdrForeColor.BackColor)
                ' Row headers sit below the column-header block and to the left of the data, in
                ' rows 5+C to iRows and columns 1 to R, where C and R are the lstColumns and
                ' lstRows counts. With C=2, R=3 and iRows=20, this covers rows 7 to 20, columns 1
                ' to 3.
                With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                    .Font.Name = Tfont
                End With
                With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                    .Font.Size = sFontSize
                End With

                Select Case sFontStyle.ToLower
                    Case "Bold".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                            .Font.Bold = True
                        End With
                    Case "Italic".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                            .Font.Italic = True
                        End With
                    Case "Regular".ToLower

                    Case "strikeout".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                            .Font.Strikethrough = True
                        End With
                    Case "underline".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                            .Font.Underline = True
                        End With
                End Select

                With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                    .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                End With
                With .Range(.Cells(5 + lstColumns.Items.Count, 1), .Cells(iRows, lstRows.Items.Count))
                    .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                End With
                moStatusBar.progressBar1.Value = 30

                Tfont = cmbColHdrFontName.Text
                sFontStyle = cmbColHdrFontStyle.Text
                sFontSize = Convert.ToInt32(nudColHdr.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnColHdrBackColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnColHdrForeColor.BackColor)

                ' Column headers start at row 4, leaving row 3 unstyled, and take one row per
                ' lstColumns item across all iColumns. With C=2 they cover rows 4 and 5, so row 6
                ' falls outside every region styled here.
                With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                    .Font.Name = Tfont
                End With
                With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                    .Font.Size = sFontSize
                End With

                Select Case sFontStyle.ToLower
                    Case "Bold".ToLower
                        With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                            .Font.Bold = True
                        End With
                    Case "Italic".ToLower
                        With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                            .Font.Italic = True
                        End With
                    Case "Regular".ToLower

                    Case "strikeout".ToLower
                        With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                            .Font.Strikethrough = True
                        End With
                    Case "underline".ToLower
                        With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                            .Font.Underline = True
                        End With
                End Select

                With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                    .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                End With
                With .Range(.Cells(4, 1), .Cells(3 + lstColumns.Items.Count, iColumns))
                    .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                End With
                moStatusBar.progressBar1.Value = 50

                Tfont = cmbContentFName.Text
                sFontStyle = cmbContentFontStyle.Text
                sFontSize = Convert.ToInt32(nudContent.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnContentBgColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnContentForeColor.BackColor)
                ' Content shares the row-header rows but starts one column to the right of them.
                ' With C=2, R=3, iRows=20 and iColumns=8, it covers rows 7 to 20, columns 4 to 8.
                With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                    .Font.Name = Tfont
                End With
                With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                    .Font.Size = sFontSize
                End With

                Select Case sFontStyle.ToLower
                    Case "Bold".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                            .Font.Bold = True
                        End With
                    Case "Italic".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                            .Font.Italic = True
                        End With
                    Case "Regular".ToLower

                    Case "strikeout".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                            .Font.Strikethrough = True
                        End With
                    Case "underline".ToLower
                        With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                            .Font.Underline = True
                        End With
                End Select

                With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                    .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                End With
                With .Range(.Cells(5 + lstColumns.Items.Count, (lstRows.Items.Count + 1)), .Cells(iRows, iColumns))
                    .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                End With
                moStatusBar.progressBar1.Value = 70

                ' The plain aggregate style is read here, but the loop below applies it only to
                ' rows whose label matches a plain aggregate label.
                Tfont = cmbAggFontName.Text
                sFontStyle = cmbAggFontStyle.Text
                sFontSize = Convert.ToInt32(nudAggFontSize.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnAggBackColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnAggForeColor.BackColor)


                ' The grand-aggregate style comes from the separate GAgg controls and is used only
                ' for grand rows.
                sgrpfont = cmbGAggFontName.Text
                sGrpFontStyle = cmbGAggFontStyle.Text
                iGrpFontSize = Convert.ToInt32(nudGAgg.Value)
                sGrpBgcolor = System.Drawing.ColorTranslator.ToHtml(btnGAggBackColor.BackColor)
                sGrpFColor = System.Drawing.ColorTranslator.ToHtml(btnGAggForeColor.BackColor)

                ' Scans array rows from 4+C, which is sheet row 5+C, the first content row.
                ' Because cells are written at g+1, the last pass touches sheet row iRows+1.
                ' ArrTable's first dimension must reach iRows, or the index throws and the Catch
                ' ends formatting.
                For g = 4 + lstColumns.Items.Count To iRows

                    ' Rows with no label are skipped and keep their content style.
                    If Not IsNothing(ArrTable(g, 0)) Then
                        ' A grand label is sSortRowIden followed by the localised GRAND word, one
                        ' space and the localised SUM, COUNT or AVERAGE word, and it must match
                        ' the whole cell text.
                        If ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "GRAND") & " " & GetLngStringValue(j, "SUM") Or ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "GRAND") & " " & GetLngStringValue(j, "COUNT") Or ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "GRAND") & " " & GetLngStringValue(j, "AVERAGE") Then
                            ' The whole sheet row across all iColumns is restyled, overwriting the
                            ' row-header and content styles set earlier for those cells.
                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Name = sgrpfont
                            End With

                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Size = iGrpFontSize
                            End With

                            Select Case sGrpFontStyle.ToLower
                                Case "Bold".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Bold = True
                                    End With
                                Case "Italic".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Italic = True
                                    End With
                                Case "Regular".ToLower

                                Case "strikeout".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Strikethrough = True
                                    End With
                                Case "underline".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Underline = True
                                    End With
                            End Select

                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(sGrpBgcolor))
                            End With
                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(sGrpFColor))
                            End With


                            ' The sheet row just after each grand row is filled white, replacing
                            ' any fill set on it earlier. A later pass of this loop or the
                            ' group-header loop can still restyle that row.
                            With .Range(.Cells(g + 2, 1), .Cells(g + 2, iColumns))
                                .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#ffffff"))
                            End With

                        ElseIf ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "SUM") Or ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "COUNT") Or ArrTable(g, 0) = sSortRowIden & GetLngStringValue(j, "AVERAGE") Then
                            ' Plain aggregate rows, labelled sSortRowIden plus the localised SUM,
                            ' COUNT or AVERAGE word alone, take the Agg controls' style across the
                            ' full row.
                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Name = Tfont
                            End With

                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Size = sFontSize
                            End With

                            Select Case sFontStyle.ToLower
                                Case "Bold".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Bold = True
                                    End With
                                Case "Italic".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Italic = True
                                    End With
                                Case "Regular".ToLower

                                Case "strikeout".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Strikethrough = True
                                    End With
                                Case "underline".ToLower
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                        .Font.Underline = True
                                    End With
                            End Select

                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                            End With
                            With .Range(.Cells(g + 1, 1), .Cells(g + 1, iColumns))
                                .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                            End With
                        End If
                    End If
                Next
                moStatusBar.progressBar1.Value = 80
                Dim l As Integer
                ' l is the number of extra rows below each matching label that also take the
                ' group-header style. A classification level of 0 or 1 gives 0, while level 3
                ' gives 2, so sheet rows g+1 to g+3 are styled.
                If miClassiLevel = 0 Then
                    l = 0
                Else
                    l = miClassiLevel - 1
                End If

                Tfont = cmbGrpHdrFontName.Text
                sFontStyle = cmbGrpHdrFontStyle.Text
                sFontSize = Convert.ToInt32(nudGrpHdr.Value)
                Precolor = System.Drawing.ColorTranslator.ToHtml(btnGrpHdrBgColor.BackColor)
                BgColor = System.Drawing.ColorTranslator.ToHtml(btnGrpHdrFColor.BackColor)

                ' Unchecked values are skipped. Each checked value triggers a fresh scan of every
                ' row from the first content row.
                For c = 0 To lstClassiVal.Items.Count - 1
                    If lstClassiVal.Items.Item(c).Checked = True Then
                        Dim sClani_Val As String = lstClassiVal.Items(c).Text

                        For g = 4 + lstColumns.Items.Count To iRows
                            If Not IsNothing(ArrTable(g, 0)) Then
                                Dim iIn As Integer
                                ' Only the part of the label before the first "_C_" is compared,
                                ' or the whole label when it has none. For example, sSortRowIden &
                                ' "North_C_2" reduces to sSortRowIden & "North" and matches a
                                ' checked value "North".
                                iIn = ArrTable(g, 0).Length
                                If ArrTable(g, 0).IndexOf("_C_") <> -1 Then
                                    iIn = ArrTable(g, 0).IndexOf("_C_")
                                End If
                                If ArrTable(g, 0).Substring(0, iIn) = sSortRowIden & sClani_Val Then

                                    ' The block runs from the label's sheet row g+1 down l more
                                    ' rows across all columns. Because this loop runs last, it
                                    ' overrides aggregate and content styling on those rows.
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                        .Font.Name = Tfont
                                    End With

                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                        .Font.Size = sFontSize
                                    End With

                                    Select Case sFontStyle.ToLower
                                        Case "Bold".ToLower
                                            With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                                .Font.Bold = True
                                            End With
                                        Case "Italic".ToLower
                                            With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                                .Font.Italic = True
                                            End With
                                        Case "Regular".ToLower

                                        Case "strikeout".ToLower
                                            With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                                .Font.Strikethrough = True
                                            End With
                                        Case "underline".ToLower
                                            With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                                .Font.Underline = True
                                            End With
                                    End Select

                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                        .Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(Precolor))
                                    End With
                                    With .Range(.Cells(g + 1, 1), .Cells(g + 1 + l, iColumns))
                                        .Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(BgColor))
                                    End With

                                    ' iGrpSlevel holds the first sheet row after the previous
                                    ' header block, or 0 before any header. For example, a header
                                    ' at g=10 with l=0 stores 12; the next header at g=15 AutoFits
                                    ' columns 1 to R over rows 12 to 15, the body between the two
                                    ' headers. The stored start carries over between checked
                                    ' values, and rows after the last header found get no AutoFit
                                    ' here.
                                    If Not (iGrpSlevel = 0) And iGrpSlevel < g Then
                                        iGrpSize = g
                                        ' AutoFit sizes the row-header columns only from the cells
                                        ' of this row span, not from the whole sheet.
                                        .Range(.Cells(iGrpSlevel, 1), .Cells(iGrpSize, lstRows.Items.Count)).Columns.AutoFit()
                                        iGrpSlevel = 0
                                        iGrpSize = 0
                                    End If
                                    ' g+1+l is the last row styled as header, so g+2+l is the
                                    ' first row of that group's body.
                                    iGrpSlevel = g + 2 + l
                                End If
                            End If
                        Next
                    End If

                Next
            End With
        Catch ex As Exception

        End Try
    End Sub


#End Region


End Class
