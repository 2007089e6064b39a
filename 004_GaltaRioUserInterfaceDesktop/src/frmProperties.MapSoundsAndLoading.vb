' Runs the map-color, sound, font, language and data-view parts of the properties form. It loads
' controls from global settings, reacts to user edits, and after edits calls
' EnableDisableApplyButton, which compares the controls with their globals and sets btnApply plus
' flags naming the parts of the main view a change touches. The data-view column list is one
' comma-separated string, msDataViewCols: FillDataViewCols expands it into the available and
' selected list views, and UpdateDataViewString folds the selected list back into it. Sound
' playback toggles through btnPlay.Tag, and moSoundIcon holds the current status-bar icon.
' Handlers that fire before mbFormLoaded is set exit early.
Imports System.Resources
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Web.Services
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports GaltaRio.Lib.DI_LibDAL

Partial Public Class frmProperties
    Inherits RTLForm

    ''' <summary>
    ''' Win32 DestroyIcon, used to free the unmanaged icon handle that Bitmap.GetHicon creates in
    ''' btnPlay_Click.
    ''' </summary>
    Private Declare Function DestroyIconHandle Lib "user32.dll" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' The icon now shown in status-bar panel 4; it is kept so the next toggle can dispose it after
    ''' replacing it.
    ''' </summary>
    Private moSoundIcon As Icon

    Private Sub MapColors(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMapClr1Fill.Click, lblMapClr2Fill.Click, lblMapClr3Fill.Click, lblMapClr4Fill.Click

        ' sender is read late-bound, so Name is resolved at run time; each fill label routes back
        ' to itself, so a click edits only that label's color.
        Select Case sender.name
            Case lblMapClr1Fill.Name
                Browse_Apply_Color(lblMapClr1Fill)
            Case lblMapClr2Fill.Name
                Browse_Apply_Color(lblMapClr2Fill)
            Case lblMapClr3Fill.Name
                Browse_Apply_Color(lblMapClr3Fill)
            Case lblMapClr4Fill.Name
                Browse_Apply_Color(lblMapClr4Fill)
        End Select

    End Sub
    Private Sub btnSmooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmooth.Click
        ' BuildRangeColor is asked for four steps from the first to the fourth fill color, and its
        ' entries are parsed with ColorTranslator.FromHtml, so they must be HTML color text; the
        ' two end colors may also be rewritten by their own step values.
        Dim values() As String = BuildRangeColor(lblMapClr1Fill.BackColor, lblMapClr4Fill.BackColor, 4)
        lblMapClr1Fill.BackColor = ColorTranslator.FromHtml(values(0))
        lblMapClr2Fill.BackColor = ColorTranslator.FromHtml(values(1))
        lblMapClr3Fill.BackColor = ColorTranslator.FromHtml(values(2))
        lblMapClr4Fill.BackColor = ColorTranslator.FromHtml(values(3))
        values = Nothing
    End Sub

    Private Sub bntSoundsBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntSoundsBrowse.Click
        Dim oFD As New OpenFileDialog
        oFD.Filter = "Sounds (*.wav)|*.wav"
        oFD.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so nothing is copied or listed.
        If oFD.FileName.Length > 0 Then
            ' Full paths are compared case-insensitively so a file picked from the sounds folder
            ' itself is not copied onto itself, which File.Copy would reject; any other file is
            ' copied in, overwriting one of the same name.
            If String.Compare(IO.Path.GetFullPath(oFD.FileName), IO.Path.GetFullPath(gsFldrSounds & IO.Path.GetFileName(oFD.FileName)), True) <> 0 Then
                IO.File.Copy(oFD.FileName, gsFldrSounds & IO.Path.GetFileName(oFD.FileName), True)
            End If
            ' Items.Add returns the new index. Selecting it raises cmbSounds_SelectedIndexChanged,
            ' which plays the sound once the form is loaded. The name is added even if it is
            ' already listed.
            cmbSounds.SelectedIndex = cmbSounds.Items.Add(IO.Path.GetFileName(oFD.FileName))
        End If
        oFD = Nothing
    End Sub

    Private Sub cmbSounds_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSounds.SelectedIndexChanged
        ' Ignores selections made while the form fills the combo during loading.
        If mbFormLoaded = False Then Exit Sub
        gsSoundFile = cmbSounds.Text
        ' Forcing the tag to STOPED makes btnPlay_Click take its play branch, so the newly chosen
        ' file starts at once instead of toggling playback off.
        btnPlay.Tag = "STOPED"
        btnPlay_Click(Nothing, Nothing)
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' Toggles between playing and muted by btnPlay.Tag. Each branch sets gbSoundMute, swaps the
    ''' button image, and picks the matching bitmap from the main form to show in the status bar.
    ''' </summary>
    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click

        Dim oBitMap As Bitmap
        If btnPlay.Tag = "PLAYING" Then
            'stop playing music
            [Global].StopMusic()
            btnPlay.Tag = "STOPED"
            btnPlay.Image = goFrmMain.picMuteSound.Image
            ' gbSoundMute is later compared with mbSoundMute in EnableDisableApplyButton, so
            ' toggling here can enable Apply.
            gbSoundMute = True
            oBitMap = goFrmMain.picMuteSound.Image
        Else
            gbSoundMute = False
            [Global].PlaySelSound()
            btnPlay.Tag = "PLAYING"
            btnPlay.Image = goFrmMain.picPlaySound.Image
            oBitMap = goFrmMain.picPlaySound.Image

        End If
        ' GetHicon creates an unmanaged handle that Icon.FromHandle does not own. The clone is an
        ' owned copy, so the temporary icon and the raw handle can both be released while the copy
        ' stays valid.
        Dim hIcon As IntPtr = oBitMap.GetHicon
        Dim oTmpIcon As Icon = Icon.FromHandle(hIcon)
        Dim oNewIcon As Icon = CType(oTmpIcon.Clone, Icon)
        oTmpIcon.Dispose()
        ' user32 exists on Windows only; under Mono the icon handle is not a Win32 one.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIconHandle(hIcon)
        ' The new icon is placed on the panel before the previous one is disposed, so the panel
        ' never shows a disposed icon.
        goStatusBar.Panels(4).Icon = oNewIcon
        If moSoundIcon IsNot Nothing Then moSoundIcon.Dispose()
        moSoundIcon = oNewIcon


    End Sub
    Private Sub SetPageLayout()
        ' The available and selected list headers each get a background gradient on their top
        ' panel and two bottom-line gradients.
        SetControlGradientEffect(pnlDVAvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)
        SetControlGradientEffect(pnlDVSelTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlS1SelGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlS1SelGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)
        ' Lines the product labels up with the left edge of their text boxes.
        lblProductName.Left = txtProductName.Left
        lblProductPath.Left = txtProductPath.Left
    End Sub


    Private Sub Browse_Apply_Color(ByRef oLbl As Label)

        ' The dialog opens on the label's current color; Cancel leaves the label unchanged, and
        ' either way Apply is re-evaluated.
        With Me.ColorDialog
            .Color = oLbl.BackColor
            If .ShowDialog() = DialogResult.OK Then
                oLbl.BackColor = .Color
            End If
        End With
        EnableDisableApplyButton()
    End Sub
    ''' <summary>
    ''' Adds one entry per .xml file in the language folder, named without its extension; the
    ''' extension test is case-insensitive.
    ''' </summary>
    Private Sub LoadAvlLanguages()
        Dim sFName, sFExt As String
        Dim aFNames As String()
        aFNames = IO.Directory.GetFiles(gsFldrLng)
        For Each sFName In aFNames
            'Select only *.XML
            sFExt = IO.Path.GetExtension(sFName)
            If sFExt.ToLower = ".xml" Then
                cmbLanguages.Items.Add(IO.Path.GetFileNameWithoutExtension(sFName))
            End If

        Next

    End Sub

    Private Sub LoadFontSettings()

        Dim iCnt As Integer
        ' Lists the name of every installed font family.
        Dim oFnt As New System.Drawing.Text.InstalledFontCollection()
        For iCnt = 0 To oFnt.Families.Length - 1
            cmbFontName.Items.Add(oFnt.Families(iCnt).Name)
        Next
        'FontStyle

        Dim oStyleTable As DataTable
        oStyleTable = New DataTable
        oStyleTable.Columns.Add("StyleName")
        oStyleTable.Columns.Add("StyleID")
        ' StyleID is a text column ("0", "1" ...): the style is selected by its number as text,
        ' since a FontStyle value never equals the text and leaves no style to save.

        Dim oFamily As FontFamily
        ' Styles are checked on the saved application font, not on the name in cmbFontName, so the
        ' list matches the current font. The FontFamily constructor throws if that font is not
        ' installed.
        oFamily = New FontFamily(gsAppFontName)
        If oFamily.IsStyleAvailable(FontStyle.Regular) Then
            ' Each StyleID matches the numeric FontStyle value (Regular 0, Bold 1, Italic 2,
            ' Underline 4, Strikeout 8). A combined style such as Bold plus Italic (3) has no row,
            ' so no item would match it.
            oStyleTable.Rows.Add(New Object() {"Regular", 0})
        End If
        If oFamily.IsStyleAvailable(FontStyle.Bold) Then
            oStyleTable.Rows.Add(New Object() {"Bold", 1})
        End If
        If oFamily.IsStyleAvailable(FontStyle.Italic) Then
            oStyleTable.Rows.Add(New Object() {"Italic", 2})
        End If
        If oFamily.IsStyleAvailable(FontStyle.Underline) Then
            oStyleTable.Rows.Add(New Object() {"Underline", 4})
        End If
        If oFamily.IsStyleAvailable(FontStyle.Strikeout) Then
            oStyleTable.Rows.Add(New Object() {"Strikeout", 8})
        End If
        oFamily.Dispose()

        cmbFontStyle.DataSource = oStyleTable
        cmbFontStyle.ValueMember = "StyleID"
        cmbFontStyle.DisplayMember = "StyleName"


        'Font size
        cmbFontSize1.Minimum = 6
        ' The range is set before Value, so a saved size outside 6 to 30 would be out of range
        ' when assigned.
        cmbFontSize1.Maximum = 30

        cmbFontName.Text = gsAppFontName
        cmbFontStyle.SelectedValue = CStr(CInt(giAppFontStyle))

        cmbFontSize1.Value = giAppFontSize

    End Sub
    Private Sub LoadImages()
        ' Three images come fresh from files in the common image folder; up and down come from the
        ' main form's image list by position 11 and 12.
        btnDVSelectAll.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnDVSelect.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnDVRemove.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        btnDVUp.Image = goFrmMain.imgLst_16x16.Images(11)
        btnDvdown.Image = goFrmMain.imgLst_16x16.Images(12)

        ' In right-to-left layouts the three file images are rotated 180 degrees in place; the up
        ' and down images are left as they are.
        If gbRTL Then
            btnDVSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnDVSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnDVRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

    End Sub

    Private Sub FillDBLanguages()
        cmbDatabaseLanguage.Items.Clear()

        ' With no open database the language combo stays empty and disabled.
        If goUserSelection.DbName.Length = 0 Then
            cmbDatabaseLanguage.Enabled = False
            Exit Sub
        End If
        Dim oRow As DataRowView
        ' ExecuteMethod returns a DataView; one entry is added per row, using its Language_Name
        ' column.
        Dim oData As DataView = ExecuteMethod("GetLanguageName", New Object() {False})
        For Each oRow In oData
            cmbDatabaseLanguage.Items.Add(oRow("Language_Name"))
        Next
        oRow = Nothing
        oData.Dispose()
        oData = Nothing

    End Sub
    ''' <summary>
    ''' Recomputes everything from scratch on each call: all flags and Apply are reset, then each
    ''' saved global is compared with its control. Apply is enabled if any differs. The flags tell
    ''' the caller what to refresh: indicators, time periods, areas, data, or a full restart on a
    ''' language change.
    ''' </summary>
    Private Sub EnableDisableApplyButton()

        If mbFormLoaded = False Then Exit Sub
        mbIndicatorAffected = False
        mbTimePeriodAffected = False
        mbAreaAffected = False
        mbDataAffected = False
        mbAppRestart = False

        btnApply.Enabled = False

        ' Some settings, such as auto-select, classic view, fonts, default tree, map colors and
        ' sound, enable Apply without raising any refresh flag.
        If gbUseAutoselect <> Me.chkAutoSelectFilter.Checked Then
            btnApply.Enabled = True
        End If

        If goUserSelection.SortByAreaID <> Me.chkAreaTree.Checked Then
            mbAreaAffected = True
            btnApply.Enabled = True
        End If
        If gbShowGlobalColor <> Me.chkGlobalColor.Checked Then
            mbIndicatorAffected = True
            mbAreaAffected = True
            mbDataAffected = True
            btnApply.Enabled = True
        End If
        ' Colors are compared through ColorTranslator forms rather than Color equality, so only
        ' their translated values matter.
        If ColorTranslator.ToHtml(goGlobalColor) <> ColorTranslator.ToHtml(lblGlobalColor.BackColor) Then
            mbIndicatorAffected = True
            mbAreaAffected = True
            mbDataAffected = True
            btnApply.Enabled = True
        End If

        ' The checkbox means paging on, while the global means paging suppressed, so the global is
        ' negated before comparing.
        If (Not gbSupressPaging) <> chkPaging.Checked Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If

        ' An empty page size is ignored; CInt on non-numeric text such as "1a" throws instead of
        ' returning.
        If txtPagesize.Text.Length > 0 Then
            If goUserSelection.PageSize <> CInt(txtPagesize.Text) Then
                mbDataAffected = True
                btnApply.Enabled = True
            End If
        End If
        If gbClassicView <> chkClassicView.Checked Then
            btnApply.Enabled = True
        End If
        If gbShowRecSourceColor <> chkRecSourceColor.Checked Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If
        If ColorTranslator.ToHtml(goRecSourceColor) <> ColorTranslator.ToHtml(lblRecSourceColor.BackColor) Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If

        If gbShowComments <> chkShowComments.Checked Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If

        ' A change of interface language sets every refresh flag and asks for a restart.
        If gsLngName <> cmbLanguages.Text Then
            mbIndicatorAffected = True
            mbTimePeriodAffected = True
            mbAreaAffected = True
            mbDataAffected = True
            mbAppRestart = True
            btnApply.Enabled = True
        End If
        If gsAppFontName <> cmbFontName.Text Then
            btnApply.Enabled = True
        End If
        If giAppFontSize <> Convert.ToInt32(cmbFontSize1.Value) Then
            btnApply.Enabled = True
        End If
        If giAppFontStyle <> CInt(cmbFontStyle.SelectedValue) Then
            btnApply.Enabled = True
        End If
        ' A change of database language is treated like an interface language change: everything
        ' refreshes and the application restarts.
        If gsDBLngName <> cmbDatabaseLanguage.Text Then
            mbIndicatorAffected = True
            mbTimePeriodAffected = True
            mbAreaAffected = True
            mbDataAffected = True
            mbAppRestart = True
            btnApply.Enabled = True
        End If
        If geDefaultTree <> miDefaultTreeIndex Then
            btnApply.Enabled = True
        End If
        If gsVisibleTrees <> msTrees Then
            mbIndicatorAffected = True
            btnApply.Enabled = True
        End If
        If goUserSelection.ShowIUS <> chkShowIUS.Checked Then
            mbIndicatorAffected = True
            btnApply.Enabled = True
        End If
        ' The column list and the six classification id strings are compared case-insensitively,
        ' so "MD_IND_5" and "md_ind_5" count as unchanged.
        If gsDataViewCols.ToLower <> msDataViewCols.ToLower Or gsCLS_SC_GIDs.ToLower <> msCLS_SC_GIDs.ToLower Or _
            gsCLS_GL_GIDs.ToLower <> msCLS_GL_GIDs.ToLower Or gsCLS_IT_GIDs.ToLower <> msCLS_IT_GIDs.ToLower Or _
            gsCLS_TH_GIDs.ToLower <> msCLS_TH_GIDs.ToLower Or gsCLS_SR_GIDs.ToLower <> msCLS_SR_GIDs.ToLower Or _
            gsCLS_CV_GIDs.ToLower <> msCLS_CV_GIDs.ToLower Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If
        If chkDVAltClr.Checked <> gbDataViewShowAltColor Or _
           ColorTranslator.ToHtml(goDataViewAltColor) <> ColorTranslator.ToHtml(lblDVAltClr.BackColor) Then
            mbDataAffected = True
            btnApply.Enabled = True
        End If

        ' ToOle yields an RGB integer, so alpha is not part of this comparison.
        If ColorTranslator.ToOle(goMapColor1) <> ColorTranslator.ToOle(lblMapClr1Fill.BackColor) Then
            btnApply.Enabled = True
        End If
        If ColorTranslator.ToOle(goMapColor2) <> ColorTranslator.ToOle(lblMapClr2Fill.BackColor) Then
            btnApply.Enabled = True
        End If
        If ColorTranslator.ToOle(goMapColor3) <> ColorTranslator.ToOle(lblMapClr3Fill.BackColor) Then
            btnApply.Enabled = True
        End If
        If ColorTranslator.ToOle(goMapColor4) <> ColorTranslator.ToOle(lblMapClr4Fill.BackColor) Then
            btnApply.Enabled = True
        End If

        If gbSoundMute <> mbSoundMute Then
            btnApply.Enabled = True
        End If
        If gsSoundFile <> cmbSounds.Text Then
            btnApply.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds msDataViewCols from the selected list in display order, then re-checks Apply.
    ''' </summary>
    Private Sub UpdateDataViewString()
        'MD_IND_<Field_Name> -> indicators in current view
        'MD_AREA_<Field_Name> -> areas in current view
        'MD_SRC_<Field_Name> -> sources in current view
        'CLS_SC_<Field_name> -> sectors in current views
        'CLS_GL_<Field_name> -> goals in current views
        'CLS_IT_<Field_Name> -> institution in current views
        'CLS_TH_<Field_name> -> themes in current views
        'CLS_SR_<Field_Name> -> sources in current views

        msDataViewCols = ""
        Dim asViewCols() As String, iCnt As Integer
        Dim oLV As ListViewItem
        For Each oLV In lstDVSel.Items
            ' A group item's tag is its prefix plus its ids. For example, "MD_IND_12,15" is cut
            ' after 7 characters and gives "MD_IND_12,MD_IND_15". A freshly moved group tag such
            ' as "MD_IND" is only 6 long, so it adds no columns.
            If oLV.Tag.ToString.StartsWith("MD_IND") Then
                If oLV.Tag.ToString.Length > 7 Then
                    asViewCols = oLV.Tag.ToString.Substring(7).Split(",")
                    For iCnt = 0 To asViewCols.Length - 1
                        If msDataViewCols.Length > 0 Then msDataViewCols &= ","
                        msDataViewCols &= "MD_IND_" & asViewCols(iCnt)
                    Next
                End If
            ElseIf oLV.Tag.ToString.StartsWith("MD_AREA") Then
                ' "MD_AREA_" is one character longer, so the ids start at position 8.
                If oLV.Tag.ToString.Length > 8 Then
                    asViewCols = oLV.Tag.ToString.Substring(8).Split(",")
                    For iCnt = 0 To asViewCols.Length - 1
                        If msDataViewCols.Length > 0 Then msDataViewCols &= ","
                        msDataViewCols &= "MD_AREA_" & asViewCols(iCnt)
                    Next
                End If
            ElseIf oLV.Tag.ToString.StartsWith("MD_SRC") Then
                If oLV.Tag.ToString.Length > 7 Then
                    asViewCols = oLV.Tag.ToString.Substring(7).Split(",")
                    For iCnt = 0 To asViewCols.Length - 1
                        If msDataViewCols.Length > 0 Then msDataViewCols &= ","
                        msDataViewCols &= "MD_SRC_" & asViewCols(iCnt)
                    Next
                End If
            ElseIf oLV.Tag.ToString.StartsWith("CLS_") Then
                ' Every classification prefix has the form "CLS_XX_" (7 characters); that prefix
                ' is reused for each id, so "CLS_TH_3,9" becomes "CLS_TH_3,CLS_TH_9".
                If oLV.Tag.ToString.Length > 7 Then
                    asViewCols = oLV.Tag.ToString.Substring(7).Split(",")
                    For iCnt = 0 To asViewCols.Length - 1
                        If msDataViewCols.Length > 0 Then msDataViewCols &= ","
                        msDataViewCols &= oLV.Tag.ToString.Substring(0, 7) & asViewCols(iCnt)
                    Next
                End If
            Else
                ' Plain column items are stored by their tag as it stands.
                If msDataViewCols.Length > 0 Then msDataViewCols &= ","
                msDataViewCols &= oLV.Tag.ToString
            End If
        Next

        EnableDisableApplyButton()

    End Sub

    ''' <summary>
    ''' Rebuilds both list views from msDataViewCols. Fixed columns not already chosen go to the
    ''' available list, chosen entries go to the selected list, and when gbSP2 is set the metadata
    ''' and classification groups not chosen are offered as available group items.
    ''' </summary>
    Private Sub FillDataViewCols()

        Dim oLvItem As ListViewItem
        With lstDVAvl
            .Items.Clear()
            .View = View.Details
            .Columns.Clear()
            ' A single headerless column, 5 pixels narrower than the list, holds the item text.
            .Columns.Add("", lstDVAvl.Width - 5)
            .HeaderStyle = ColumnHeaderStyle.None
            .ShowItemToolTips = True
        End With
        With lstDVSel
            .Items.Clear()
            .View = View.Details
            .Columns.Clear()
            .Columns.Add("", lstDVSel.Width - 5)
            .HeaderStyle = ColumnHeaderStyle.None
            .ShowItemToolTips = True

        End With
        Dim asAvlCols() As String = Split("TimePeriod,Area_ID,Area_Name,Indicator_Name,Data_Value,Unit_Name,Subgroup_Val,Source_Name".ToLower, ",")
        Dim iCnt As Integer
        For iCnt = 0 To UBound(asAvlCols)
            ' InStr finds a fixed column anywhere inside the lowercased selection string; a result
            ' of 0 or less means not found, so the column is offered as available with its
            ' lowercase name as tag.
            If (InStr(1, msDataViewCols.ToLower, asAvlCols(iCnt))) <= 0 Then
                oLvItem = lstDVAvl.Items.Add(GetFldLngName(asAvlCols(iCnt)))
                oLvItem.Tag = asAvlCols(iCnt)

            End If
        Next
        Dim sMDText As String = GetLngStringValue(GetLanguageFile, "META_DATA") & " - "
        Dim sCLSText As String = GetLngStringValue(GetLanguageFile, "CLASSIFICATION_INDICATOR") & " - "
        Dim bMDIndDone As Boolean
        Dim bMDSrcDone As Boolean
        Dim bMDAreaDone As Boolean
        Dim bCLS_SC_Done, bCLS_GL_Done, bCLS_IT_Done As Boolean
        Dim bCLS_TH_Done, bCLS_SR_Done, bCLS_CV_Done As Boolean
        ' Entries are walked in stored order. The first entry of each group creates a selected
        ' item keyed by its prefix; later entries append their id to oLvItem, the item created or
        ' added last.
        Dim asViewCols() As String = Split(msDataViewCols, ",")

        For iCnt = 0 To UBound(asViewCols)

            If gbSP2 And asViewCols(iCnt).StartsWith("MD_IND_") Then
                bMDIndDone = True
                ' Items(key) looks up the item whose Name is the key given to Items.Add below.
                If lstDVSel.Items("MD_IND_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("MD_IND_", sMDText & _
                            GetLngStringValue(GetLanguageFile, "INDICATOR"), -1)
                    oLvItem.Tag = "MD_IND_" & asViewCols(iCnt).Substring(7)
                    ' Group items are shown half-checked, unlike plain columns, which get
                    ' IMG_CHECKED.
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If


            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("MD_AREA_") Then
                bMDAreaDone = True
                If lstDVSel.Items("MD_AREA_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(8)
                Else
                    oLvItem = lstDVSel.Items.Add("MD_AREA_", sMDText & _
                            GetLngStringValue(GetLanguageFile, "AREA"), -1)
                    oLvItem.Tag = "MD_AREA_" & asViewCols(iCnt).Substring(8)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("MD_SRC_") Then
                bMDSrcDone = True
                If lstDVSel.Items("MD_SRC_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("MD_SRC_", sMDText & _
                            GetLngStringValue(GetLanguageFile, "SOURCECOMMON"), -1)
                    oLvItem.Tag = "MD_SRC_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If

            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_SC_") Then
                bCLS_SC_Done = True
                If lstDVSel.Items("CLS_SC_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_SC_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "SECTOR"), -1)
                    oLvItem.Tag = "CLS_SC_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_GL_") Then
                bCLS_GL_Done = True
                If lstDVSel.Items("CLS_GL_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_GL_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "GOAL"), -1)
                    oLvItem.Tag = "CLS_GL_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If

            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_CF_") Then
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_IT_") Then
                bCLS_IT_Done = True
                If lstDVSel.Items("CLS_IT_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_IT_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "INSTITUTION"), -1)
                    oLvItem.Tag = "CLS_IT_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED

                End If
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_TH_") Then
                bCLS_TH_Done = True
                If lstDVSel.Items("CLS_TH_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_TH_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "THEME"), -1)
                    oLvItem.Tag = "CLS_TH_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_SR_") Then
                bCLS_SR_Done = True
                If lstDVSel.Items("CLS_SR_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_SR_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "SOURCE"), -1)
                    oLvItem.Tag = "CLS_SR_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If
            ElseIf gbSP2 And asViewCols(iCnt).ToString.StartsWith("CLS_CV_") Then
                bCLS_CV_Done = True
                If lstDVSel.Items("CLS_CV_") IsNot Nothing Then
                    oLvItem.Tag &= "," & asViewCols(iCnt).Substring(7)
                Else
                    oLvItem = lstDVSel.Items.Add("CLS_CV_", sCLSText & _
                        GetLngStringValue(GetLanguageFile, "CONVENTION"), -1)
                    oLvItem.Tag = "CLS_CV_" & asViewCols(iCnt).Substring(7)
                    oLvItem.ImageIndex = IMG_SEMICHECKED
                End If
            Else
                ' Anything not grouped, including every entry when gbSP2 is off, becomes a plain
                ' selected item shown by its translated field name.
                oLvItem = lstDVSel.Items.Add(GetFldLngName(asViewCols(iCnt)))
                oLvItem.Tag = asViewCols(iCnt).ToString
                oLvItem.ImageIndex = IMG_CHECKED
            End If


        Next

        ' Group items offered as available carry tags without a trailing underscore or ids, which
        ' UpdateDataViewString then skips until ids are attached.
        If gbSP2 Then

            If bMDIndDone = False Then
                oLvItem = lstDVAvl.Items.Add(sMDText & _
                        GetLngStringValue(GetLanguageFile, "INDICATOR"))
                oLvItem.Tag = "MD_IND"

            End If

            If bMDAreaDone = False Then
                oLvItem = lstDVAvl.Items.Add(sMDText & _
                        GetLngStringValue(GetLanguageFile, "AREA"))
                oLvItem.Tag = "MD_AREA"

            End If

            If bMDSrcDone = False Then
                oLvItem = lstDVAvl.Items.Add(sMDText & _
                        GetLngStringValue(GetLanguageFile, "SOURCECOMMON"))
                oLvItem.Tag = "MD_SRC"

            End If


            If bCLS_SC_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                    GetLngStringValue(GetLanguageFile, "SECTOR"))
                oLvItem.Tag = "CLS_SC"


            End If

            If bCLS_GL_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                    GetLngStringValue(GetLanguageFile, "GOAL"))
                oLvItem.Tag = "CLS_GL"

            End If

            If bCLS_IT_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                    GetLngStringValue(GetLanguageFile, "INSTITUTION"))
                oLvItem.Tag = "CLS_IT"


            End If
            If bCLS_TH_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                        GetLngStringValue(GetLanguageFile, "THEME"))
                oLvItem.Tag = "CLS_TH"

            End If
            If bCLS_SR_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                        GetLngStringValue(GetLanguageFile, "SOURCE"))
                oLvItem.Tag = "CLS_SR"

            End If
            If bCLS_CV_Done = False Then
                oLvItem = lstDVAvl.Items.Add(sCLSText & _
                        GetLngStringValue(GetLanguageFile, "CONVENTION"))
                oLvItem.Tag = "CLS_CV"

            End If

        End If
    End Sub

End Class
