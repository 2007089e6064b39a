' Localizes the preferences dialog and applies the user's choices to the running application.
' ApplyChangedSettings is the main path. It flags a change when the form's six classification GID
' lists differ from the globals, then calls SaveProperties to write every setting on the form into
' Pref.xml. It then calls [Global].LoadUserPrefrences(False), re-localizes the form if asked, and
' refreshes the open MDI children whose module flags (mbIndicatorAffected, mbTimePeriodAffected,
' mbAreaAffected, mbDataAffected) are set. ApplyLanguageSettings sets the global right-to-left
' flag from the language document and then mirrors, labels and adds tooltips to the dialog's
' controls.
Imports GaltaRio.Lib.DI_LibBAL
Imports Lassalle.XMLFlow
Imports System.Data.OleDb
Imports Lassalle.Flow
Imports GaltaRio.Lib.DI_LibBAL.UI.ComboItems
Imports System.Xml
Imports System.Windows.Forms

Partial Public Class frmProperties
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Global Variables"

    ' Set flags for changes in user selection for different modules

#End Region 'Global Variables


#Region "Methods"

    ''' <summary>
    ''' Reads PAGEDIRECTION first so that every alignment and Mirrored assignment below follows the
    ''' new global direction. After that it fills in captions, checkbox texts and tooltips from the
    ''' same language document.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        ' Read language xml and apply setting on controls
        Dim oLngDoc As XmlDocument

        ' Loading the document and applying the font sit outside the Try, so a failure here
        ' reaches the caller instead of the message box below.
        oLngDoc = [Global].GetLanguageFile()
        [Global].ApplyFont(Me)

        Try

            'Set Direction
            [Global].gbRTL = [Global].GetLngStringValue(oLngDoc, "PAGEDIRECTION").ToLower = "rtl"
            'Tab language
            Me.Text = [Global].GetLngStringValue(oLngDoc, "USERPREFRENCES")

            ' VB converts True to -1, not 1, so Math.Abs is needed: True gives Abs(-1) = 1, which
            ' is RightToLeft.Yes, and False gives 0, which is RightToLeft.No.
            Dim aHAlign As Integer = Math.Abs(CInt([Global].gbRTL)) 'converts boolean into integer (True = 1, False = 0) for Alignment

            ' The tooltip is created on the first call only. On later calls, such as from
            ' ApplyChangedSettings with bUpdateSelf, RemoveAll clears the old texts before the
            ' new-language strings are set.
            If moToolTip Is Nothing Then
                moToolTip = New ToolTip
            Else
                moToolTip.RemoveAll()
            End If

            chkAreaTree.RightToLeft = aHAlign
            chkAutoSelectFilter.RightToLeft = aHAlign
            chkCF.RightToLeft = aHAlign
            chkClassicView.RightToLeft = aHAlign
            chkConvention.RightToLeft = aHAlign
            chkDVAltClr.RightToLeft = aHAlign
            chkGlobalColor.RightToLeft = aHAlign
            chkRecSourceColor.RightToLeft = aHAlign
            chkShowComments.RightToLeft = aHAlign
            chkGoal.RightToLeft = aHAlign
            chkInstitution.RightToLeft = aHAlign
            chkPaging.RightToLeft = aHAlign
            chkSector.RightToLeft = aHAlign
            chkShowIUS.RightToLeft = aHAlign
            chkSource.RightToLeft = aHAlign
            chkTheme.RightToLeft = aHAlign

            ' Mirrored takes the Boolean directly, so no integer conversion is needed for tabs,
            ' panels, lists and the splitter.
            Tabs.Mirrored = [Global].gbRTL

            pnlAvlGrad1.Mirrored = [Global].gbRTL
            pnlAvlGrad2.Mirrored = [Global].gbRTL
            pnlDataView.Mirrored = [Global].gbRTL
            pnlDVAvl.Mirrored = [Global].gbRTL
            pnlDVAvlTop.Mirrored = [Global].gbRTL
            pnlDVSel.Mirrored = [Global].gbRTL
            pnlDVSelTop.Mirrored = [Global].gbRTL
            pnlPreview.Mirrored = [Global].gbRTL
            pnlS1SelGrad1.Mirrored = [Global].gbRTL
            pnlS1SelGrad2.Mirrored = [Global].gbRTL
            pnlTvwSelection.Mirrored = [Global].gbRTL
            pnlGeneral.Mirrored = [Global].gbRTL
            pnlLanguage.Mirrored = [Global].gbRTL
            pnlDV.Mirrored = [Global].gbRTL
            pnlMap.Mirrored = [Global].gbRTL
            pnlSound.Mirrored = [Global].gbRTL

            lstDVAvl.Mirrored = [Global].gbRTL
            lstDVSel.Mirrored = [Global].gbRTL
            spltSort.Mirrored = [Global].gbRTL

            ' These use the same Abs(CInt(...)) conversion as aHAlign, written inline.
            cmbDatabaseLanguage.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            cmbFontName.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            cmbFontSize1.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            cmbFontStyle.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            cmbLanguages.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            cmbSounds.RightToLeft = Math.Abs(CInt([Global].gbRTL))

            txtProductName.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            txtPagesize.RightToLeft = Math.Abs(CInt([Global].gbRTL))
            txtProductPath.RightToLeft = Math.Abs(CInt([Global].gbRTL))

            'Tab language
            tbGeneral.Text = [Global].GetLngStringValue(oLngDoc, "GENERAL")
            tbLanguage.Text = [Global].GetLngStringValue(oLngDoc, "LANGUAGE")
            tbIndicator.Text = [Global].GetLngStringValue(oLngDoc, "INDICATOR")
            tbDataView.Text = [Global].GetLngStringValue(oLngDoc, "DATA")
            tbMap.Text = [Global].GetLngStringValue(oLngDoc, "MAP")
            tbSound.Text = [Global].GetLngStringValue(oLngDoc, "SOUND")

            ' General panel
            lblProductPath.Text = [Global].GetLngStringValue(oLngDoc, "PRODUCT_PATH")
            lblProductName.Text = [Global].GetLngStringValue(oLngDoc, "PRODUCT_NAME")
            chkAutoSelectFilter.Text = [Global].GetLngStringValue(oLngDoc, "AUTO-SELECT")
            chkAreaTree.Text = [Global].GetLngStringValue(oLngDoc, "AREA_TREE_BY_AREAID")
            chkGlobalColor.Text = [Global].GetLngStringValue(oLngDoc, "GLOBALCOLOR")
            ' Each checkbox is sized to its translated text plus 20 pixels for the check glyph,
            ' and its colour label goes 10 pixels after it. For example, a text width of 120 gives
            ' a width of 140, so the label sits at Left + 150.
            chkGlobalColor.Width = GetTextWidth(chkGlobalColor.Text) + 20
            lblGlobalColor.Left = chkGlobalColor.Left + chkGlobalColor.Width + 10
            chkRecSourceColor.Text = [Global].GetLngStringValue(oLngDoc, "RECOMMENDED_SOURCES")
            chkRecSourceColor.Width = GetTextWidth(chkRecSourceColor.Text) + 20
            lblRecSourceColor.Left = chkRecSourceColor.Left + chkRecSourceColor.Width + 10
            chkShowComments.Text = [Global].GetLngStringValue(oLngDoc, "NOTES_NOTES")
            chkPaging.Text = [Global].GetLngStringValue(oLngDoc, "PAGING")
            chkPaging.Width = GetTextWidth(chkPaging.Text) + 20
            ' The page-size box is placed after the paging checkbox in the same way, so a longer
            ' translation moves it instead of overlapping it.
            txtPagesize.Left = chkPaging.Left + chkPaging.Width + 10
            chkClassicView.Text = [Global].GetLngStringValue(oLngDoc, "CLASSIC_VIEW")


            ' Language panel
            lblLanguageName.Text = [Global].GetLngStringValue(oLngDoc, "NAME")
            lblFontName.Text = [Global].GetLngStringValue(oLngDoc, "FONT")
            lblFontStyle.Text = [Global].GetLngStringValue(oLngDoc, "STYLE")
            lblFontSize.Text = [Global].GetLngStringValue(oLngDoc, "SIZE")
            lblPreviewText.Text = [Global].GetLngStringValue(oLngDoc, "PREVIEW")
            lblPreview.Text = [Global].GetLngStringValue(oLngDoc, "PREVIEW")
            lblInterfaceLanguage.Text = [Global].GetLngStringValue(oLngDoc, "INTERFACESTRING")
            lblDatabaseLanguage.Text = [Global].GetLngStringValue(oLngDoc, "SRCLANGUAGE")

            ' Indicator panel
            lblSelectIndicatorsBy.Text = [Global].GetLngStringValue(oLngDoc, "SEL_INDICATORS_BY")
            chkSector.Text = [Global].GetLngStringValue(oLngDoc, "SECTOR")
            chkGoal.Text = [Global].GetLngStringValue(oLngDoc, "GOAL")
            chkCF.Text = [Global].GetLngStringValue(oLngDoc, "CF")
            chkTheme.Text = [Global].GetLngStringValue(oLngDoc, "THEME")
            chkSource.Text = [Global].GetLngStringValue(oLngDoc, "SOURCE")
            chkInstitution.Text = [Global].GetLngStringValue(oLngDoc, "INSTITUTION")
            chkConvention.Text = [Global].GetLngStringValue(oLngDoc, "CONVENTION")
            chkShowIUS.Text = [Global].GetLngStringValue(oLngDoc, "SHOW_IUS")
            lblColumnArrangement.Text = [Global].GetLngStringValue(oLngDoc, "COLUMN_ARRANGEMENT")

            'DataView Panel
            [Global].SetLabelPanel(lblAvlHeader, "AVAILABLE", "")
            ' Both list headers take their captions from the AVAILABLE and SELECTED keys through
            ' SetLabelPanel.
            [Global].SetLabelPanel(lblDVSelHeader, "SELECTED", "")

            'ToolTips
            With moToolTip
                .SetToolTip(btnDVSelect, [Global].GetLngStringValue(oLngDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnDVSelectAll, [Global].GetLngStringValue(oLngDoc, "SELECTALL"))
                .SetToolTip(btnDVRemove, [Global].GetLngStringValue(oLngDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnDVUp, [Global].GetLngStringValue(oLngDoc, "MOVEUP"))
                .SetToolTip(btnDvdown, [Global].GetLngStringValue(oLngDoc, "MOVEDOWN"))
                .SetToolTip(btnApply, [Global].GetLngStringValue(oLngDoc, "APPLY"))
                .SetToolTip(btnCancel, [Global].GetLngStringValue(oLngDoc, "CANCEL"))
                .SetToolTip(btnOk, [Global].GetLngStringValue(oLngDoc, "OK"))
                .SetToolTip(btnPlay, [Global].GetLngStringValue(oLngDoc, "PLAY"))
                .SetToolTip(btnSmooth, [Global].GetLngStringValue(oLngDoc, "SMOOTH"))
            End With

            ' The alternate-colour swatch in the data view tab is placed after its checkbox using
            ' the same +20/+10 layout rule.
            chkDVAltClr.Text = [Global].GetLngStringValue(oLngDoc, "DV_ALT_COLOR")
            chkDVAltClr.Width = GetTextWidth(chkDVAltClr.Text) + 20
            lblDVAltClr.Left = chkDVAltClr.Left + chkDVAltClr.Width + 10
            lblMapDefClrs.Text = [Global].GetLngStringValue(oLngDoc, "DEF_MAP_CLRS")

            ' Sound Panel
            lblSound.Text = [Global].GetLngStringValue(oLngDoc, "SOUND")
            ' Both browse buttons share the BROWSE text.
            moToolTip.SetToolTip(bntSoundsBrowse, [Global].GetLngStringValue(oLngDoc, "BROWSE"))
            moToolTip.SetToolTip(btnBrowseLngFile, [Global].GetLngStringValue(oLngDoc, "BROWSE"))
            moToolTip.SetToolTip(btnPlay, [Global].GetLngStringValue(oLngDoc, "PLAY"))

        Catch ex As Exception
            ' Any exception stops localization partway through. Controls already updated, and
            ' gbRTL, keep their new values, and the rest keep their old ones.
            MsgBox(ex.Message)
        End Try

        'clear
        oLngDoc = Nothing

    End Sub

    ''' <summary>
    ''' bUpdateSelf is True when the dialog stays open after applying, so it must re-localize itself
    ''' and disable Apply. When False, only the saved file, the globals and the other forms are
    ''' updated.
    ''' </summary>
    Private Sub ApplyChangedSettings(ByVal bUpdateSelf As Boolean)
        Dim bShowIUS As Boolean

        ' ShowIUS is captured before saving and reloading so the value afterwards can be compared
        ' with it.
        bShowIUS = [Global].goUserSelection.ShowIUS

        ' The six GID lists are compared without regard to case, so "ABC" against "abc" counts as
        ' no change. Any single difference is enough to set the flag.
        If ([Global].gsCLS_SC_GIDs.ToLower <> msCLS_SC_GIDs.ToLower) Or ([Global].gsCLS_GL_GIDs.ToLower <> msCLS_GL_GIDs.ToLower) Or ([Global].gsCLS_IT_GIDs.ToLower <> msCLS_IT_GIDs.ToLower) _
            Or ([Global].gsCLS_TH_GIDs.ToLower <> msCLS_TH_GIDs.ToLower) Or ([Global].gsCLS_SR_GIDs.ToLower <> msCLS_SR_GIDs.ToLower) Or ([Global].gsCLS_CV_GIDs.ToLower <> msCLS_CV_GIDs.ToLower) Then
            ' This method only sets the flag to True and never clears it.
            [Global].gbICInfoChanged = True
        End If

        ' Save property settings
        SaveProperties()

        ' Load propertiesle specific data
        ' NOTE that these properties are also hard coded in
        ' LoadUserPrefrences(). If we add more properties at
        ' this step then same properties must be initialized in
        ' LoadUserPrefrences()
        [Global].LoadUserPrefrences(False)

        ' When ShowIUS changes in either direction, for example from False to True, the current
        ' indicator selection is set to an empty string.
        If Not bShowIUS = [Global].goUserSelection.ShowIUS Then
            [Global].goUserSelection.Indicators = ""
        End If

        ' Re-localizing here picks up a language change made in the dialog. Disabling Apply marks
        ' that there are no pending changes left.
        If bUpdateSelf Then
            ApplyLanguageSettings()
            btnApply.Enabled = False
        End If

        ' The form's column list is re-read from the reloaded global value. The list control is
        ' only refilled when gbSP2 is set.
        msDataViewCols = [Global].gsDataViewCols
        If [Global].gbSP2 Then
            FillDataViewCols()
        End If

        ' Changed language settings for MDI parent and all other opened forms
        [Global].goFrmMain.ApplyLanguageSettings()

        ' Refresh all child forms
        Dim oActiveChild As Object
        Dim oMDIchild As Object
        Dim i As Integer

        ' The active child is read before the loop. It is Nothing when no MDI child is open, so
        ' the frmdata check and the final activate test it first.
        oActiveChild = [Global].goFrmMain.ActiveMdiChild

        ' Each affected child is hidden, reactivated with ActivateForm(True), and shown again. The
        ' calls are late-bound through Object, and children are matched by their lower-cased Name.
        For i = 0 To [Global].goFrmMain.MdiChildren.Length - 1
            oMDIchild = Nothing

            Select Case [Global].goFrmMain.MdiChildren(i).Name.ToLower
                Case "frmindicator"
                    If mbIndicatorAffected Then
                        oMDIchild = [Global].goFrmMain.MdiChildren(i)
                        oMDIchild.visible = False
                        oMDIchild.ActivateForm(True)
                        oMDIchild.visible = True
                    End If
                Case "frmtime"
                    If mbTimePeriodAffected Then
                        oMDIchild = [Global].goFrmMain.MdiChildren(i)
                        oMDIchild.visible = False
                        oMDIchild.ActivateForm(True)
                        oMDIchild.visible = True
                    End If
                Case "frmarea"
                    If mbAreaAffected Then
                        oMDIchild = [Global].goFrmMain.MdiChildren(i)
                        oMDIchild.visible = False
                        oMDIchild.ActivateForm(True)
                        oMDIchild.visible = True
                    End If
                Case "frmdata"
                    ' The data form refreshes only if it is the active child, or if indicators,
                    ' time periods and areas are all non-empty, and then only when mbDataAffected
                    ' is set. For example, with frmarea active and an empty time selection, it is
                    ' skipped. gbChangeDataview is set before ActivateForm so the refresh runs
                    ' with the flag already True.
                    If ((oActiveChild IsNot Nothing AndAlso oActiveChild.Name.ToLower = "frmdata") Or ([Global].goUserSelection.Indicators.Length > 0 And [Global].goUserSelection.Time.Length > 0 And [Global].goUserSelection.Areas.Length > 0)) Then
                        If mbDataAffected Then
                            oMDIchild = [Global].goFrmMain.MdiChildren(i)
                            oMDIchild.visible = False
                            [Global].gbChangeDataview = True
                            oMDIchild.ActivateForm(True)
                            oMDIchild.visible = True
                        End If
                    End If
            End Select
        Next

        ' Focus goes back to the child that was active before the loop, after the other children
        ' were hidden, reactivated and shown.
        If oActiveChild IsNot Nothing Then
            oActiveChild.activate()
        End If

        ' Some settings only take effect after a restart. When mbAppRestart is set, the user is
        ' told with an information box.
        If mbAppRestart Then
            [Global].ShowMsg([Global].MessageStrings.Restart_Application, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens Pref.xml from the application path, sets the values of the form's controls and fields
    ''' section by section, and then saves back to the same path. A setting not written here stays
    ''' as it was in the file.
    ''' </summary>
    Private Sub SaveProperties()

        Dim oIniFile As New DI5_INIFile.DI5_IniFileReader([Global].gsAppPath & "\Pref.xml")
        Dim sSec As String

        sSec = "general"
        oIniFile.SetIniValue(sSec, "use_autoselect", chkAutoSelectFilter.Checked.ToString)
        oIniFile.SetIniValue(sSec, "areatreebyareaid", chkAreaTree.Checked.ToString)
        oIniFile.SetIniValue(sSec, "show_global_color", chkGlobalColor.Checked.ToString)
        ' Colours are stored with ColorTranslator.ToHtml. A known colour such as Color.Red becomes
        ' "Red", and a plain RGB value becomes a hex string such as "#FF0000".
        oIniFile.SetIniValue(sSec, "global_color", ColorTranslator.ToHtml(lblGlobalColor.BackColor))
        oIniFile.SetIniValue(sSec, "show_rec_source_color", chkRecSourceColor.Checked.ToString)
        oIniFile.SetIniValue(sSec, "rec_source_color", ColorTranslator.ToHtml(lblRecSourceColor.BackColor))
        oIniFile.SetIniValue(sSec, "show_comments", chkShowComments.Checked.ToString)
        ' The stored value is the inverse of the checkbox: a checked paging box writes
        ' supress_paging = "False".
        oIniFile.SetIniValue(sSec, "supress_paging", (Not chkPaging.Checked).ToString)
        oIniFile.SetIniValue(sSec, "big_toolbar", gbBigToolBar)

        oIniFile.SetIniValue(sSec, "classic_view", chkClassicView.Checked.ToString)
        oIniFile.SetIniValue(sSec, "page_size", txtPagesize.Text)
        ' The presentation mode enum is stored as its integer value.
        oIniFile.SetIniValue(sSec, "presentation_mode", CInt([Global].gePresentationMode))

        sSec = "language"
        ' SelectedItem is read without a null check, so an interface language must be selected
        ' when this runs.
        oIniFile.SetIniValue(sSec, "languagename", cmbLanguages.SelectedItem.ToString)
        oIniFile.SetIniValue(sSec, "fontname", cmbFontName.Text)
        oIniFile.SetIniValue(sSec, "fontstyle", cmbFontStyle.SelectedValue.ToString)
        oIniFile.SetIniValue(sSec, "fontsize", cmbFontSize1.Value)
        ' The database language may have no selection. In that case an empty name is written
        ' instead of throwing.
        If (Not (cmbDatabaseLanguage.SelectedItem Is Nothing)) Then
            oIniFile.SetIniValue(sSec, "dblanguagename", cmbDatabaseLanguage.SelectedItem.ToString())
        Else
            oIniFile.SetIniValue(sSec, "dblanguagename", "")
        End If
        sSec = "indicator"
        ' The default tree index and the tree list come from form fields, not controls, so they
        ' hold whatever was last set while the dialog was open.
        oIniFile.SetIniValue(sSec, "default_tree", miDefaultTreeIndex.ToString)
        oIniFile.SetIniValue(sSec, "treeviews", msTrees)
        oIniFile.SetIniValue(sSec, "showIUS", chkShowIUS.Checked.ToString)

        sSec = "dataview"
        ' These form-held column and GID strings are the values ApplyChangedSettings compares
        ' against the globals before saving.
        oIniFile.SetIniValue(sSec, "dataview_cols", msDataViewCols)
        oIniFile.SetIniValue(sSec, "cls_sc_gids", msCLS_SC_GIDs)
        oIniFile.SetIniValue(sSec, "cls_gl_gids", msCLS_GL_GIDs)
        oIniFile.SetIniValue(sSec, "cls_it_gids", msCLS_IT_GIDs)
        oIniFile.SetIniValue(sSec, "cls_th_gids", msCLS_TH_GIDs)
        oIniFile.SetIniValue(sSec, "cls_sr_gids", msCLS_SR_GIDs)
        oIniFile.SetIniValue(sSec, "cls_cv_gids", msCLS_CV_GIDs)
        oIniFile.SetIniValue(sSec, "dataview_showaltclr", chkDVAltClr.Checked.ToString)
        oIniFile.SetIniValue(sSec, "dataview_altclr", ColorTranslator.ToHtml(lblDVAltClr.BackColor))

        sSec = "mapping"
        ' All four map fill colours are written, whether or not they were changed.
        oIniFile.SetIniValue(sSec, "map_clr1", ColorTranslator.ToHtml(lblMapClr1Fill.BackColor))
        oIniFile.SetIniValue(sSec, "map_clr2", ColorTranslator.ToHtml(lblMapClr2Fill.BackColor))
        oIniFile.SetIniValue(sSec, "map_clr3", ColorTranslator.ToHtml(lblMapClr3Fill.BackColor))
        oIniFile.SetIniValue(sSec, "map_clr4", ColorTranslator.ToHtml(lblMapClr4Fill.BackColor))

        sSec = "sound"
        oIniFile.SetIniValue(sSec, "defaultsoundfile", cmbSounds.Text)
        ' The mute state is written from gbSoundMute, not from a control on the dialog.
        oIniFile.SetIniValue(sSec, "soundmute", gbSoundMute.ToString())
        ' The output name is set to the same path that was read, so Save overwrites Pref.xml in
        ' place.
        oIniFile.OutputFilename = [Global].gsAppPath & "\Pref.xml"
        oIniFile.Save()
        oIniFile = Nothing
    End Sub

#End Region

End Class
