' Adapts this form to the current language and reading direction, then loads its button icons and
' styles its header panels. ApplyLanguageSettings reads one language XML document and uses it for
' every tooltip, navigation caption, label, check box and radio button text. It also uses the
' global gbRTL flag in two forms: custom panels, splitters and lists take it as a Boolean through
' Mirrored, while standard controls take it as a RightToLeft value. LoadImages fills the move,
' remove and select buttons from image files and from the main form's 16x16 image list, rotating
' the file-based glyphs when gbRTL is True. ScreenSettings applies splitter settings and gradient
' effects to the panels that head each list area.
Imports System.Xml

#Region " Layout Code "
Partial Public Class frmTable1
    Inherits RTLForm

#Region " User Interface settings "
    ''' <summary>
    ''' Each caption is fetched by key through GetLngStringValue from one document loaded at the
    ''' start, so a key missing from the language file affects only the controls that use that key.
    ''' Several keys, such as MOVEUP, MOVEDOWN, BACKCOLOR and FORECOLOR, are shared by many
    ''' controls.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument
        Dim tooltip As ToolTip
        Dim rtl As RightToLeft

        ' Loaded once and passed to every GetLngStringValue call below, rather than reading the
        ' language file again for each control.
        xmlDoc = GetLanguageFile()
        ' Converts the Boolean flag to the RightToLeft enum. In VB, CInt(True) is -1, and Math.Abs
        ' turns it into 1, which is RightToLeft.Yes; CInt(False) is 0, which is RightToLeft.No.
        ' Without Math.Abs, -1 would not match any RightToLeft member.
        rtl = Math.Abs(CInt(gbRTL))

        ' Panels that expose Mirrored take the Boolean flag directly, unlike the standard controls
        ' further down that need the rtl enum value.
        pnlApplyColor.Mirrored = gbRTL
        pnlAvl.Mirrored = gbRTL
        pnlAvlGrad1.Mirrored = gbRTL
        pnlAvlGrad2.Mirrored = gbRTL
        pnlClassiMove.Mirrored = gbRTL
        pnlColMove.Mirrored = gbRTL
        pnlCol.Mirrored = gbRTL
        pnlColumnArrange.Mirrored = gbRTL
        pnlICLists.Mirrored = gbRTL
        pnlRSAvlTop.Mirrored = gbRTL
        pnlRSSelTop.Mirrored = gbRTL

        pnlIndiClassi.Mirrored = gbRTL
        pnlNavigation.Mirrored = gbRTL
        pnlPreview.Mirrored = gbRTL
        pnlRange.Mirrored = gbRTL
        pnlRowArrange.Mirrored = gbRTL
        pnlRows.Mirrored = gbRTL
        pnlS1AvlCol.Mirrored = gbRTL
        pnlS1AvlTop.Mirrored = gbRTL
        pnlS1ColsGrad1.Mirrored = gbRTL
        pnlS1ColsGrad2.Mirrored = gbRTL
        pnlS1ColsTop.Mirrored = gbRTL
        pnlS1ColsTop.Mirrored = gbRTL
        pnlS1PreviewGrad2.Mirrored = gbRTL
        pnlS1PreviewTop.Mirrored = gbRTL
        pnlS1PrviewGrad1.Mirrored = gbRTL
        pnlS1PrviewGrad1.Mirrored = gbRTL
        pnlS1RowPrvw.Mirrored = gbRTL
        pnlS1RowsGrad1.Mirrored = gbRTL
        pnlS1RowsGrad2.Mirrored = gbRTL
        pnlS1RowsTop.Mirrored = gbRTL
        pnlStep1.Mirrored = gbRTL
        pnlStep2.Mirrored = gbRTL
        pnlStep3.Mirrored = gbRTL
        pnlStep4.Mirrored = gbRTL
        pnlStep5.Mirrored = gbRTL
        pnlStep6.Mirrored = gbRTL
        pnlStep7.Mirrored = gbRTL
        PnlTemplate.Mirrored = gbRTL
        pnlAggregate.Mirrored = gbRTL
        pnlColHdr.Mirrored = gbRTL
        pnlContent.Mirrored = gbRTL
        pnlGAgg.Mirrored = gbRTL
        pnlGrpHdr.Mirrored = gbRTL
        pnlRowHdr.Mirrored = gbRTL
        pnlSubTitle.Mirrored = gbRTL
        pnlTitle.Mirrored = gbRTL
        pnlLegend.Mirrored = gbRTL
        pnlFootnotes.Mirrored = gbRTL
        pnlNotes.Mirrored = gbRTL
        pnlTitleSubtitle.Mirrored = gbRTL

        pnlRowSortSel.Mirrored = gbRTL
        pnlRowSortAvl.Mirrored = gbRTL


        pnlS4Top.Mirrored = gbRTL
        ' Splitters are mirrored along with the panels they sit between, so the split side follows
        ' the reading direction.
        Splitter1.Mirrored = gbRTL
        spltAvlCol.Mirrored = gbRTL
        spltClassi.Mirrored = gbRTL
        spltRow.Mirrored = gbRTL
        spltRowPreview.Mirrored = gbRTL
        spltTopBottom.Mirrored = gbRTL
        sptTemplateLst.Mirrored = gbRTL

        'List boxes
        lstAvl.Mirrored = gbRTL
        ' Most list controls here expose Mirrored; lstFiles and lstTemplate instead take the
        ' RightToLeft enum value.
        lstClassi.Mirrored = gbRTL
        lstClassiVal.Mirrored = gbRTL
        lstColumns.Mirrored = gbRTL
        lstColVal.Mirrored = gbRTL
        lstRows.Mirrored = gbRTL
        lstRowSel.Mirrored = gbRTL
        lstRowVal.Mirrored = gbRTL
        ListView3.Mirrored = gbRTL
        ListView5.Mirrored = gbRTL
        lstFiles.RightToLeft = rtl
        lstTemplate.RightToLeft = rtl

        lstRowsSortSel.Mirrored = gbRTL
        lstRowsSortAvl.Mirrored = gbRTL

        'TextBox, ComboBox, NumericBoxes
        cmbAggFontName.RightToLeft = rtl
        ' Text, combo and numeric boxes are standard controls, so they receive rtl rather than
        ' gbRTL. RightToLeft.Yes right-aligns their text and moves drop-down and spin buttons to
        ' the left.
        cmbAggFontStyle.RightToLeft = rtl
        nudAggFontSize.RightToLeft = rtl
        cmbColHdrFontName.RightToLeft = rtl
        cmbColHdrFontStyle.RightToLeft = rtl
        nudColHdr.RightToLeft = rtl
        cmbContentFName.RightToLeft = rtl
        cmbContentFontStyle.RightToLeft = rtl
        nudDecimal.RightToLeft = rtl
        txtFileName.RightToLeft = rtl
        cmbGAggFontName.RightToLeft = rtl
        cmbGAggFontStyle.RightToLeft = rtl
        nudGAgg.RightToLeft = rtl
        txtGalleryLocation.RightToLeft = rtl
        cmbGrpHdrFontName.RightToLeft = rtl
        cmbGrpHdrFontStyle.RightToLeft = rtl
        nudGrpHdr.RightToLeft = rtl
        txtMaximum.RightToLeft = rtl
        txtMinimum.RightToLeft = rtl
        nudBreaks.RightToLeft = rtl
        cmbRowHdrFontName.RightToLeft = rtl
        cmbRowHdrFontStyle.RightToLeft = rtl
        nudRowHdr.RightToLeft = rtl
        cmbSubTitleFontName.RightToLeft = rtl
        cmbSubTitleFontStyle.RightToLeft = rtl
        nudSubTitle.RightToLeft = rtl
        txtSubTitle.RightToLeft = rtl
        txtTitle.RightToLeft = rtl
        txtClassiLevel.RightToLeft = rtl
        cmbTitlefontName.RightToLeft = rtl
        cmbTitleFontStyle.RightToLeft = rtl
        nudTitle.RightToLeft = rtl
        cmbLegendFName.RightToLeft = rtl
        cmbLegendFontStyle.RightToLeft = rtl
        nudLegendFSize.RightToLeft = rtl
        cmbFootnotesFName.RightToLeft = rtl
        cmbFootnotesFStyle.RightToLeft = rtl
        nudFootnotesFSize.RightToLeft = rtl
        cmbBreaks.RightToLeft = rtl
        cmbHighGood.RightToLeft = rtl
        cmbIndicator.RightToLeft = rtl
        cmbRowsList.RightToLeft = rtl
        cmbTemplate.RightToLeft = rtl

        'CheckBox
        chkAggrFunc.RightToLeft = rtl
        ' For check boxes, RightToLeft.Yes places the check glyph to the right of the caption.
        chkApplyColor.RightToLeft = rtl
        chkColArrang.RightToLeft = rtl
        chkFootnotes.RightToLeft = rtl
        chkNotes.RightToLeft = rtl
        chkh.RightToLeft = rtl
        chkICArrang.RightToLeft = rtl
        chkInLine.RightToLeft = rtl
        chkNotesInline.RightToLeft = rtl
        chkRowArrang.RightToLeft = rtl
        chkSort.RightToLeft = rtl
        chkBorderLines.RightToLeft = rtl
        chkSuppressDuplicate.RightToLeft = rtl

        'Radio button
        rdoAverage.RightToLeft = rtl
        ' The three aggregate choices are mirrored the same way as the check boxes, so the option
        ' glyphs line up.
        rdoCount.RightToLeft = rtl
        rdoSum.RightToLeft = rtl

        'Buttons Tooltip
        tooltip = New ToolTip
        ' A single ToolTip instance holds the tip for every button below. The same key is reused
        ' for buttons with the same action, so one translation covers all of them.
        With tooltip
            .SetToolTip(btnColSortDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnColSortUp, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnColRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnColRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
            .SetToolTip(btnRowSortDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnRowSortUp, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnRowRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnRowRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
            .SetToolTip(btnAggBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnAggForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnApplyRangeSettings, GetLngStringValue(xmlDoc, "APPLY"))
            .SetToolTip(btnBrowse, GetLngStringValue(xmlDoc, "BROWSE"))
            .SetToolTip(btnClassiDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnclassiup, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btncoldown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnColHdrBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnColHdrForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnColUp, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnContentBgColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnContentForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnGAggBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnGAggForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnGrpHdrBgColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnGrpHdrFColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnRowDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnRowHdrBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnRowHdrForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            ' SetToolTip on a control that already has a tip replaces the earlier text. Because
            ' these keys match the earlier calls for the same buttons, the shown text does not
            ' change.
            .SetToolTip(btnRowRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnRowRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
            .SetToolTip(btnRowSortDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnRowSortUp, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnrowup, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnsort, GetLngStringValue(xmlDoc, "SORT"))
            .SetToolTip(btnSubTitleBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnSubTitleForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnTemplateNew, GetLngStringValue(xmlDoc, "NEW"))
            .SetToolTip(btnTemplateDelete, GetLngStringValue(xmlDoc, "DELETE"))
            .SetToolTip(btnTemplateSave, GetLngStringValue(xmlDoc, "SAVE"))
            .SetToolTip(btnTitleBackColor, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnTitleForeColor, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnLegendBgClr, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnLegendForeClr, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnFootnotesBgclr, GetLngStringValue(xmlDoc, "BACKCOLOR"))
            .SetToolTip(btnFootnotesFClr, GetLngStringValue(xmlDoc, "FORECOLOR"))
            .SetToolTip(btnRowsSortSelMoveDown, GetLngStringValue(xmlDoc, "MOVEDOWN"))
            .SetToolTip(btnRowsSortSelMoveUp, GetLngStringValue(xmlDoc, "MOVEUP"))
            .SetToolTip(btnRowSortSel, GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnRowSortSelAll, GetLngStringValue(xmlDoc, "SELECTALL"))
            .SetToolTip(btnRowSortRemove, GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnRowSortRemoveAll, GetLngStringValue(xmlDoc, "REMOVEALL"))
            .SetToolTip(btnSaveReport, GetLngStringValue(xmlDoc, "SAVEREPORT"))
        End With
        ' Clears only the local variable; the tips stay attached to the buttons that SetToolTip
        ' registered.
        tooltip = Nothing

        '   End Button
        NvBar.diprop_CancelText = GetLngStringValue(xmlDoc, "CANCEL")
        NvBar.diprop_NextText = GetLngStringValue(xmlDoc, "NEXT")
        NvBar.diprop_BackText = GetLngStringValue(xmlDoc, "BACK")
        NvBar.diprop_FinishText = GetLngStringValue(xmlDoc, "FINISH")

        ' SetLabelPanel receives a language key but not xmlDoc, so resolving the key happens
        ' inside it. The third argument is an empty string for every header set here.
        SetLabelPanel(lblAvlHeader, "AVAILABLE", "")
        SetLabelPanel(lblColsHeader, "COLUMNS", "")
        SetLabelPanel(lblRowsHeader, "ROWS", "")
        SetLabelPanel(lblAggreHeader, "AGGREGATE", "")

        'Format style
        lblDecimal.Text = GetLngStringValue(xmlDoc, "DECIMALPLACES")
        ' Plain labels get their text assigned directly from the loaded document.
        lblGalleryLocation.Text = GetLngStringValue(xmlDoc, "GALLERYLOCATION")
        lblHighGood.Text = GetLngStringValue(xmlDoc, "HIGHISGOOD")
        lblIndicator.Text = GetLngStringValue(xmlDoc, "INDICATOR")
        lblMaximum.Text = GetLngStringValue(xmlDoc, "MAX")
        lblMinimum.Text = GetLngStringValue(xmlDoc, "MIN")
        lblNumBreaks.Text = GetLngStringValue(xmlDoc, "NUMBEROFBREAKS")
        lblPresentationName.Text = GetLngStringValue(xmlDoc, "PRESENTATIONNAME")
        lblRows.Text = GetLngStringValue(xmlDoc, "GROUPDATA")
        lblSubTitle.Text = GetLngStringValue(xmlDoc, "SUBTITLE")
        lblTemplate.Text = GetLngStringValue(xmlDoc, "FORMAT")
        lblTitle.Text = GetLngStringValue(xmlDoc, "TITLE")
        lblSortBy.Text = GetLngStringValue(xmlDoc, "SORTBY")


        'Label - CheckBox
        chkAggrFunc.Text = GetLngStringValue(xmlDoc, "AGGREGATE")
        chkApplyColor.Text = GetLngStringValue(xmlDoc, "APPLYCOLOR")
        chkColArrang.Text = GetLngStringValue(xmlDoc, "COLUMN_ARRANGEMENT")
        chkRowArrang.Text = GetLngStringValue(xmlDoc, "ROW_ARRANGEMENT")
        chkFootnotes.Text = GetLngStringValue(xmlDoc, "FOOTNOTES")
        chkNotes.Text = GetLngStringValue(xmlDoc, "NOTES_NOTES")
        chkSort.Text = GetLngStringValue(xmlDoc, "SORTBYDATA")
        chkICArrang.Text = GetLngStringValue(xmlDoc, "CLASSIFICATION_ARRANGEMENT")
        ' chkh reuses the TITLE key that lblTitle also uses, so both show the same translated
        ' word.
        chkh.Text = GetLngStringValue(xmlDoc, "TITLE")
        chkInLine.Text = GetLngStringValue(xmlDoc, "INLINE")
        ' chkInLine and chkNotesInline share the INLINE key, so they always show identical
        ' captions.
        chkNotesInline.Text = GetLngStringValue(xmlDoc, "INLINE")
        chkSuppressDuplicate.Text = GetLngStringValue(xmlDoc, "SUPPRESS_DUPLICATES")
        chkBorderLines.Text = GetLngStringValue(xmlDoc, "SHOWBORDERLINES")

        'Radio button
        rdoSum.Text = GetLngStringValue(xmlDoc, "SUM")
        rdoCount.Text = GetLngStringValue(xmlDoc, "COUNT")
        rdoAverage.Text = GetLngStringValue(xmlDoc, "AVG")

        ' The row-sort list headers go through the same SetLabelPanel path as the column and row
        ' headers above.
        SetLabelPanel(lblRowSortAvlHeader, "AVAILABLE", "")
        SetLabelPanel(lblRowSortSelHeader, "SELECTED", "")
        ' Releases the local reference once the last lookup that needs the document has run.
        xmlDoc = Nothing
    End Sub

#End Region

#Region " Images(Icons) "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the Up/Down/Remove/Remove All button images
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadImages()
        ' The path is built by plain concatenation, so gsFldrCommonImages has to end with a
        ' directory separator. Image.FromFile keeps the file open for as long as the Image is
        ' alive. Each call loads a separate Image object, which matters for the in-place rotation
        ' at the end of this method.
        btnColRemove.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_highlighted.png")
        btnColRemoveAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_all.png")

        ' In this method, image-list index 11 is given to every up button and to btnsort, and
        ' index 12 to every down button.
        btnColSortUp.Image = goFrmMain.imgLst_16x16.Images(11)
        btnColSortDown.Image = goFrmMain.imgLst_16x16.Images(12)

        btnRowRemove.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_highlighted.png")
        btnRowRemoveAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_all.png")

        btnRowSortUp.Image = goFrmMain.imgLst_16x16.Images(11)
        btnRowSortDown.Image = goFrmMain.imgLst_16x16.Images(12)


        ' btnsort uses the same list icon as the up buttons.
        btnsort.Image = goFrmMain.imgLst_16x16.Images(11)
        btnClassiDown.Image = goFrmMain.imgLst_16x16.Images(12)
        btnclassiup.Image = goFrmMain.imgLst_16x16.Images(11)

        btncoldown.Image = goFrmMain.imgLst_16x16.Images(12)
        btnColUp.Image = goFrmMain.imgLst_16x16.Images(11)

        btnRowDown.Image = goFrmMain.imgLst_16x16.Images(12)
        btnrowup.Image = goFrmMain.imgLst_16x16.Images(11)

        ' The row-sort remove buttons load the same two file names as the column and row remove
        ' buttons above, each as its own Image.
        btnRowSortRemove.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_highlighted.png")
        btnRowSortRemoveAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "clear_all.png")

        ' The select buttons are also loaded from files, so they are included in the right-to-left
        ' rotation below.
        btnRowSortSel.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "select_highlighted.png")
        btnRowSortSelAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages + "select_all.png")
        btnRowsSortSelMoveDown.Image = goFrmMain.imgLst_16x16.Images(12)
        btnRowsSortSelMoveUp.Image = goFrmMain.imgLst_16x16.Images(11)


        ' Only the file-loaded glyphs are rotated; the image-list icons keep their orientation.
        ' Rotate180FlipNone turns each bitmap half a turn in place. Because every button holds its
        ' own Image from a separate FromFile call, each picture is rotated exactly once. If two
        ' buttons shared one Image, the second rotation would undo the first.
        If gbRTL = True Then
            btnColRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnColRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowSortRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowSortRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowSortSel.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRowSortSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

    End Sub
#End Region

#Region " Screen Settings "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Screen settings code
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ScreenSettings()
        ' Splitter settings are applied across the whole form before the individual panels get
        ' their gradient styling.
        SetSplitters(Me)

        'Screen 1 - COLOR
        SetControlGradientEffect(pnlS1AvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        ' Each list area follows one pattern: its top panel gets the BACKGROUND effect, then two
        ' thin panels get BOTTOM_LINE1 and BOTTOM_LINE2. The third argument is Nothing for every
        ' call in this method.
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The columns list header uses the same three-panel pattern as the available list above.
        SetControlGradientEffect(pnlS1ColsTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlS1ColsGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlS1ColsGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The rows list header uses the same three-panel pattern.
        SetControlGradientEffect(pnlS1RowsTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlS1RowsGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlS1RowsGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The preview header uses the same pattern, although its first line panel is named
        ' pnlS1PrviewGrad1.
        SetControlGradientEffect(pnlS1PreviewTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlS1PrviewGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlS1PreviewGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The available and selected lists for row sorting each get their own background and two
        ' bottom lines, matching the headers set up in ApplyLanguageSettings.
        SetControlGradientEffect(pnlRSAvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlRowSortAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlRowSortAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        SetControlGradientEffect(pnlRSSelTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlRowSortSelGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlRowSortSelGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        ' The pnlS4Top header is paired with pnlSortGrad1 and pnlSortGrad2 for its bottom lines.
        SetControlGradientEffect(pnlS4Top, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlSortGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlSortGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

    End Sub
#End Region

End Class
#End Region
