' Runs a five-step map wizard on a navigation bar and manages the map's themes in a combo box.
' Selecting a step on the bar changes the window title, the Back, Next and Finish buttons, the
' visible panel and the assistant message for that step. Next and Previous write the new step
' number into the bar's selected item, and the selection handler turns it back into a number with
' CInt. Finish checks the gallery folder and presentation name, then copies the generated workbook
' into the gallery. The theme handlers keep cboTheme in the same order as mo_Map.Themes, so a
' combo index is also used as a theme index.
Partial Public Class frmMap
    Inherits RTLForm

#Region " Private Variables "

#End Region

#Region " Controls "

#End Region

#Region " Navigation Bar "

    ''' <summary>
    ''' Handles a step change. sFormName must be a numeric string from 1 to 5, because CInt converts
    ''' it and the Select Case only covers those values.
    ''' </summary>
    Private Sub DI5_NavBar_DINav_FormSelection_Changed( _
        ByVal sFormName As String) _
        Handles DI5_NavBar.DINav_FormSelection_Changed

        Dim oLngDoc As Xml.XmlDocument

        oLngDoc = GetLanguageFile()
        ' With step "3" the title is MAPWIZARD, " - ", STEP, " 3 ", OF and " 5", where each word
        ' is looked up in the language file. The total of 5 is fixed and matches the last Case.
        Me.Text = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & _
                    GetLngStringValue(oLngDoc, "STEP") & " " & sFormName & " " & _
                    GetLngStringValue(oLngDoc, "OF") & " " & "5"
        oLngDoc = Nothing

        ' The title changes on every call, but the step state, buttons and panels only change once
        ' mb_FormLoad is set.
        If mb_FormLoad Then
            ' Layout stays suspended while the panels and controls below change, and ResumeLayout
            ' at the end turns it back on.
            Me.SuspendLayout()
            mi_CurrentStep = CInt(sFormName)
            SetPanelVisible(mi_CurrentStep)

            'Set the status of the Previous Button
            If mi_CurrentStep = 1 Then
                ' Back is disabled on the first step only.
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = False
            Else
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Back) = True
            End If

            'Set the status of the Finish button
            If mi_CurrentStep = 5 Then
                ' The last step turns Finish on and Next off. Every other step does the reverse.
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = True
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
            Else
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
                DI5_NavBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = True
            End If

            Select Case mi_CurrentStep
                Case 1
                    geDXA_AssistantType = ASSISTANT_TYPE.MW1
                    ' The DX message is sent only when gsDX_Type is "DXA" in any letter case. The
                    ' assistant message is sent for every step.
                    If (gsDX_Type.ToUpper = "DXA") Then
                        goFrmMain.SendMessageToDX(ASSISTANT_TYPE.MW1)
                    End If
                    goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.MW1)

                    ' The selection is saved before UpdateThemeCombo clears the items, then put
                    ' back. If nothing was selected and themes exist, the first theme is chosen.
                    ' If the saved index is now beyond the list, for example index 3 with only 2
                    ' themes, nothing is selected.
                    Dim iTheme As Integer = cboTheme.SelectedIndex
                    pnlStep1.Visible = True
                    UpdateThemeCombo()
                    If iTheme = -1 And cboTheme.Items.Count > 0 Then
                        iTheme = 0
                    End If
                    If cboTheme.Items.Count > iTheme Then
                        cboTheme.SelectedIndex = iTheme
                    End If
                    pnlStep1.BringToFront()

                Case 2
                    geDXA_AssistantType = ASSISTANT_TYPE.MW2
                    If (gsDX_Type.ToUpper = "DXA") Then
                        goFrmMain.SendMessageToDX(ASSISTANT_TYPE.MW2)
                    End If
                    goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.MW2)
                    pnlStep2.Visible = True
                    pnlStep2.BringToFront()

                Case 3
                    geDXA_AssistantType = ASSISTANT_TYPE.MW3
                    If (gsDX_Type.ToUpper = "DXA") Then
                        goFrmMain.SendMessageToDX(ASSISTANT_TYPE.MW3)
                    End If
                    goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.MW3)
                    ' Step 3 hides the drag label, empties it and shrinks it to zero size, shows
                    ' the coordinates label, and refreshes the theme legend.
                    lblDrag.Visible = False
                    lblDrag.Text = ""
                    lblDrag.Width = 0
                    lblDrag.Height = 0
                    lblCoords.Visible = True
                    pnlStep3.Visible = True
                    pnlStep3.BringToFront()
                    SetThemeLegend()

                Case 4
                    geDXA_AssistantType = ASSISTANT_TYPE.MW4
                    If (gsDX_Type.ToUpper = "DXA") Then
                        goFrmMain.SendMessageToDX(ASSISTANT_TYPE.MW4)
                    End If
                    goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.MW4)
                    pnlStep4.Visible = True
                    pnlStep4.BringToFront()

                    ' SetExcel runs under the en-US culture and is given the user's culture as an
                    ' argument. The Finally block puts the thread's culture back even if SetExcel
                    ' throws.
                    Dim oThread As System.Threading.Thread = System.Threading.Thread.CurrentThread
                    Dim orgCI As System.Globalization.CultureInfo = oThread.CurrentCulture

                    Try
                        oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                        SetExcel(orgCI)
                    Finally
                        oThread.CurrentCulture = orgCI
                    End Try

                Case 5
                    geDXA_AssistantType = ASSISTANT_TYPE.MW5
                    If (gsDX_Type.ToUpper = "DXA") Then
                        goFrmMain.SendMessageToDX(ASSISTANT_TYPE.MW5)
                    End If
                    goFrmMain.SendMessageToDIAssistant(ASSISTANT_TYPE.MW5)
                    pnlStep5.Visible = True
                    pnlStep5.BringToFront()
                    ' Each visit to step 5 resets the gallery box to msGalleryPath.
                    txtGallery.Text = msGalleryPath

                    ' A default presentation name is filled in only when the box is blank. For the
                    ' "_en" language it is the map title passed through MakeValidFileName,
                    ' otherwise the literal "Map".
                    If goUserSelection.DefaultLanguage.ToLower = "_en" Then
                        If txtPresentation.Text.Trim.Length <= 0 Then
                            txtPresentation.Text = MakeValidFileName(mo_Map.Title)
                        End If
                    Else
                        If txtPresentation.Text.Trim.Length <= 0 Then
                            txtPresentation.Text = "Map"
                        End If
                    End If

                    LoadGalleryFiles(msGalleryPath)
            End Select

            ' The workbook is closed on every step except 4, so it is only held open on the step
            ' that builds it.
            If mi_CurrentStep <> 4 Then
                moExcel.Close()
            End If

            Me.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Cancel closes the form without copying anything to the gallery.
    ''' </summary>
    Private Sub DI5_NavBar_DINav_Cancel_Clicked() _
        Handles DI5_NavBar.DINav_Cancel_Clicked

        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs its checks in order: gallery not blank, gallery folder exists, presentation name not
    ''' blank. The first check that fails shows a message, focuses its field and stops.
    ''' </summary>
    Private Sub DI5_NavBar_DINav_Finish_Clicked() _
        Handles DI5_NavBar.DINav_Finish_Clicked

        Dim sPresFileName As String
        Dim sGalleryPath As String

        If txtGallery.Text.Trim.Length <= 0 Then
            ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
            txtGallery.Focus()
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(txtGallery.Text.Trim) Then
            ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
            txtGallery.Focus()
            txtGallery.SelectAll()
            Exit Sub
        End If

        If txtPresentation.Text.Trim.Length <= 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, , , , Nothing)
            txtPresentation.Focus()
            Exit Sub
        End If

        ' If the workbook at msExcelPath is missing, for example because step 4 was never visited,
        ' it is built here under en-US, the same way as in step 4.
        If Not System.IO.File.Exists(msExcelPath) Then
            Dim oThread As System.Threading.Thread = System.Threading.Thread.CurrentThread
            Dim orgCI As System.Globalization.CultureInfo = oThread.CurrentCulture

            Try
                oThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                SetExcel(orgCI)
            Finally
                oThread.CurrentCulture = orgCI
            End Try
        End If

        ' The copy happens only on step 5, where Finish is enabled.
        If mi_CurrentStep = 5 Then
            sPresFileName = MakeValidFileName(txtPresentation.Text.Trim)
            sGalleryPath = txtGallery.Text.Trim
            ' The trailing backslash is needed for plain concatenation. "C:\Gallery" with name
            ' "Sales" gives "C:\Gallery\Sales - Map.xls".
            If Not sGalleryPath.EndsWith("\") Then sGalleryPath = sGalleryPath & "\"

            ' An existing target file is refused. Its gallery entry is selected if it is listed,
            ' because IndexOf returns -1 when it is not, which clears the selection.
            If System.IO.File.Exists(sGalleryPath & sPresFileName & " - Map.xls") Then
                lstGallery.SelectedIndex = lstGallery.Items.IndexOf(sPresFileName & " - Map.xls")
                ShowMsg(MessageStrings.Entry_already_exists, , , , Nothing)
                lstGallery.Focus()
                Exit Sub
            End If

            Try
                ' The form closes only after the copy succeeds.
                System.IO.File.Copy(msExcelPath, sGalleryPath & sPresFileName & " - Map.xls", True)
                Me.Close()

            Catch Ex As IO.PathTooLongException
                ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
                txtPresentation.SelectAll()
                txtPresentation.Focus()
                Exit Sub

            End Try
        End If
    End Sub

    Private Sub DI5_NavBar_DINav_Next_Clicked() _
        Handles DI5_NavBar.DINav_Next_Clicked
        ' Next goes no further than step 5, and Previous at 220 goes no lower than step 1.
        If mi_CurrentStep < 5 Then
            mi_CurrentStep = mi_CurrentStep + 1
            ' The step goes to the bar as text because the bar names its steps with strings that
            ' the selection handler converts back with CInt.
            DI5_NavBar.diprop_SelectedItem = CStr(mi_CurrentStep)
        End If
    End Sub

    Private Sub DI5_NavBar_DINav_Previous_Clicked() _
        Handles DI5_NavBar.DINav_Previous_Clicked

        If mi_CurrentStep > 1 Then
            mi_CurrentStep = mi_CurrentStep - 1
            DI5_NavBar.diprop_SelectedItem = CStr(mi_CurrentStep)
        End If
    End Sub

#End Region

#Region " Theme "
    ''' <summary>
    ''' Rebuilds the combo from mo_Map.Themes in collection order, so every handler can use
    ''' SelectedIndex to index Themes.
    ''' </summary>
    Private Sub UpdateThemeCombo()
        cboTheme.Items.Clear()
        Dim oTheme As Galtario.Userinterface.Mapping.Theme
        For Each oTheme In mo_Map.Themes
            cboTheme.Items.Add(oTheme.Name)
        Next

        ' Edit needs at least one theme and Delete needs at least two, so the Delete button can
        ' never remove the last theme.
        btnThemeEdit.Enabled = True
        btnThemeDelete.Enabled = True
        If cboTheme.Items.Count = 0 Then
            btnThemeEdit.Enabled = False
        End If
        If cboTheme.Items.Count < 2 Then
            btnThemeDelete.Enabled = False
        End If
    End Sub

    Private Sub btnThemeNew_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnThemeNew.Click
        ' The dialog is opened with index -1 to create a new theme for mo_Map.
        Dim frmTheme As New frmMapTheme(-1, mo_Map)
        frmTheme.ShowDialog()

        If frmTheme.Apply Then
            UpdateThemeCombo()
            ' Once the new theme is applied, the first entry is selected for a Color theme and the
            ' last entry for any other type.
            If frmTheme.ThemeType = Galtario.Userinterface.Mapping.ThemeType.Color Then
                cboTheme.SelectedIndex = 0
            Else
                cboTheme.SelectedIndex = cboTheme.Items.Count - 1
            End If
        End If

        frmTheme.Dispose()

    End Sub

    ''' <summary>
    ''' Edits the selected theme in a dialog and then selects the index the dialog reports through
    ''' ModifiedThemeIndex, whether or not anything was applied. Errors are shown to the user, and
    ''' the dialog is always disposed.
    ''' </summary>
    Private Sub btnThemeEdit_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnThemeEdit.Click

        Dim iTheme As Integer = cboTheme.SelectedIndex
        Dim frmTheme As New frmMapTheme(iTheme, mo_Map)
        Try
            frmTheme.ShowDialog()
            UpdateThemeCombo()

            cboTheme.SelectedIndex = frmTheme.ModifiedThemeIndex
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally

            frmTheme.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected theme by index, then makes sure a Color theme is still visible.
    ''' </summary>
    Private Sub btnThemeRemove_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnThemeDelete.Click

        Dim i As Integer

        mo_Map.Themes.Remove(cboTheme.SelectedIndex)

        ' Хоть одна цветная тема должна быть!
        Dim iFirstColor As Integer = -1
        Dim bFirstSelected As Boolean = False
        ' iFirstColor is overwritten on every Color match, so it ends on the highest-index Color
        ' theme. bFirstSelected becomes true if any Color theme is visible.
        For i = 0 To mo_Map.Themes.Count - 1
            If mo_Map.Themes(i).Type = Galtario.Userinterface.Mapping.ThemeType.Color Then
                iFirstColor = i
                If mo_Map.Themes(i).Visible Then bFirstSelected = True
            End If
        Next

        ' With themes [Color hidden, Chart, Color hidden], iFirstColor is 2 and that theme becomes
        ' visible. If no Color theme is left, nothing changes.
        If Not iFirstColor = -1 And Not bFirstSelected Then
            mo_Map.Themes(iFirstColor).Visible = True
        End If

        UpdateThemeCombo()
        SetThemeLegend()
        ' The selection is reset to the first theme because the old index may no longer exist.
        If cboTheme.Items.Count > 0 Then
            cboTheme.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Shows the settings for the theme at the combo's index. Color, Hatch, Symbol and Label share
    ''' the color legend panel. Color and Hatch also show the border and smoothing controls, and
    ''' only Color shows load, save and reset legend. DotDensity and Chart use their own panels.
    ''' </summary>
    Private Sub cboTheme_SelectedValueChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboTheme.SelectedValueChanged

        Dim oLngDoc As Xml.XmlDocument
        Dim oTheme As Galtario.Userinterface.Mapping.Theme

        oLngDoc = GetLanguageFile()

        oTheme = mo_Map.Themes(cboTheme.SelectedIndex)
        With oTheme
            Select Case .Type
                Case Galtario.Userinterface.Mapping.ThemeType.Color
                    SetColorLegends(oTheme)
                    pnlStep1ColorSetting.Visible = True
                    pnlStep1DotDensity.Visible = False
                    pnlStep1ChartSetting.Visible = False

                    ' Each theme type loads its icon from gsFldrMapImages plus "Theme/" and the
                    ' type name with a .png extension.
                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/Color.png")

                    lblBorder.Visible = True
                    lblBorderColor.Visible = True
                    cboBorderStyle.Visible = True
                    nudBorderSize.Visible = True
                    btnSmooth.Visible = True
                    btnLoadLegend.Visible = True
                    btnSaveLegend.Visible = True
                    btnResetLegend.Visible = True


                Case Galtario.Userinterface.Mapping.ThemeType.Hatch
                    SetColorLegends(oTheme)
                    pnlStep1ColorSetting.Visible = True
                    pnlStep1DotDensity.Visible = False
                    pnlStep1ChartSetting.Visible = False

                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/Hatch.png")

                    lblBorder.Visible = True
                    lblBorderColor.Visible = True
                    cboBorderStyle.Visible = True
                    nudBorderSize.Visible = True
                    btnSmooth.Visible = True
                    btnLoadLegend.Visible = False
                    btnSaveLegend.Visible = False
                    btnResetLegend.Visible = False


                Case Galtario.Userinterface.Mapping.ThemeType.Symbol
                    SetColorLegends(oTheme)
                    pnlStep1ColorSetting.Visible = True
                    pnlStep1DotDensity.Visible = False
                    pnlStep1ChartSetting.Visible = False

                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/Symbol.png")

                    lblBorder.Visible = False
                    lblBorderColor.Visible = False
                    cboBorderStyle.Visible = False
                    nudBorderSize.Visible = False
                    btnSmooth.Visible = False
                    btnLoadLegend.Visible = False
                    btnSaveLegend.Visible = False
                    btnResetLegend.Visible = False


                Case Galtario.Userinterface.Mapping.ThemeType.Label
                    SetColorLegends(oTheme)
                    pnlStep1ColorSetting.Visible = True
                    pnlStep1DotDensity.Visible = False
                    pnlStep1ChartSetting.Visible = False

                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/Label.png")

                    lblBorder.Visible = False
                    lblBorderColor.Visible = False
                    cboBorderStyle.Visible = False
                    nudBorderSize.Visible = False
                    btnSmooth.Visible = False
                    btnLoadLegend.Visible = False
                    btnSaveLegend.Visible = False
                    btnResetLegend.Visible = False


                Case Galtario.Userinterface.Mapping.ThemeType.DotDensity
                    nudDotSize.Value = .DotSize
                    lblDotColor.BackColor = .DotColor
                    txtDotValue.Text = CStr(.DotValue)
                    ' The dot style goes straight into the combo index, so the combo items must be
                    ' in the same order as the DotStyle values.
                    cboDotStyle.SelectedIndex = CInt(.DotStyle)

                    ' FindString returns -1 when the font name is not listed, which leaves the
                    ' font combo with no selection.
                    cboCustomFont.SelectedIndex = cboCustomFont.FindString(.DotFont.FontFamily.Name)

                    ' The character combo is drawn in the dot font at size 8, so the characters
                    ' look the way the dots will.
                    cboCustomCharacter.Font = New System.Drawing.Font(.DotFont.FontFamily, 8)
                    cboCustomCharacter.SelectedIndex = cboCustomCharacter.FindString(CStr(.DotChar))

                    pnlStep1ColorSetting.Visible = False
                    pnlStep1DotDensity.Visible = True
                    pnlStep1ChartSetting.Visible = False

                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/DotDensity.png")
                    btnLoadLegend.Visible = False
                    btnSaveLegend.Visible = False
                    btnResetLegend.Visible = False


                Case Galtario.Userinterface.Mapping.ThemeType.Chart
                    SetChart(oTheme)
                    lblThemeType.Image = System.Drawing.Image.FromFile(gsFldrMapImages & "Theme/Chart.png")
                    pnlStep1ColorSetting.Visible = False
                    pnlStep1DotDensity.Visible = False
                    pnlStep1ChartSetting.Visible = True
                    btnLoadLegend.Visible = False
                    btnSaveLegend.Visible = False
                    btnResetLegend.Visible = False


            End Select
            ' The legend title is shown for every theme type.
            txtLegendTitle.Text = .LegendTitle
        End With
        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Saves the legend title to the selected theme when the text box loses focus.
    ''' </summary>
    Private Sub txtLegendTitle_Leave(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles txtLegendTitle.Leave

        Dim oTheme As Galtario.Userinterface.Mapping.Theme

        oTheme = mo_Map.Themes(cboTheme.SelectedIndex)
        oTheme.LegendTitle = txtLegendTitle.Text
    End Sub

    ''' <summary>
    ''' Checks that minimum and maximum are numbers and that minimum is not above maximum, then
    ''' rebuilds the legends of the selected theme from the break settings.
    ''' </summary>
    Private Sub btnBreakApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnBreakApply.Click

        If Not IsNumeric(txtMin.Text) Then
            ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
            txtMin.SelectionStart = 0
            txtMin.SelectionLength = txtMin.Text.Length
            txtMin.Focus()
            Exit Sub
        End If

        If Not IsNumeric(txtMax.Text) Then
            ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
            txtMax.SelectionStart = 0
            txtMax.SelectionLength = txtMax.Text.Length
            txtMax.Focus()
            Exit Sub
        End If

        If CSng(txtMin.Text) > CSng(txtMax.Text) Then
            ShowMsg(MessageStrings.Invalid_Value, , , , Nothing)
            txtMin.SelectionStart = 0
            txtMin.SelectionLength = txtMin.Text.Length
            txtMin.Focus()
            Exit Sub
        End If

        ' The wait cursor appears only after all checks pass, and it is reset after the legends
        ' are redrawn.
        Me.Cursor = Cursors.WaitCursor

        Dim oTheme As Galtario.Userinterface.Mapping.Theme
        Dim i As Integer
        Dim iFirstColor As Color
        Dim iLastColor As Color
        oTheme = mo_Map.Themes(cboTheme.SelectedIndex)

        Dim iFont As System.Drawing.Font
        Dim c As Integer
        Dim aKeys() As Object
        Dim oColor As Color
        Dim ML As Integer
        Dim L As Integer

        With oTheme
            ' The break method index is stored as BreakType, so the combo items must be in the
            ' same order as the break types.
            .BreakType = cboBreakMethod.SelectedIndex
            .BreakCount = nudBreakCount.Value
            .Decimals = nudDecimalPrecision.Value
            .Minimum = CDbl(txtMin.Text)
            .Maximum = CDbl(txtMax.Text)

            ' With six legends, five breaks plus No Data, the colors of index 0 and index 4 are
            ' kept so the end colors of the range survive the rebuild.
            iFirstColor = .Legends(0).Color
            iLastColor = .Legends(.Legends.Count - 2).Color 'Выходим на предпоследний уровнь, т.к. последний = No Data

            ' The legends are cleared and setThemeRange is called for the selected theme.
            ' Everything after this works on .Legends again, including the loops below and the
            ' index writes at 518.
            .Legends.Clear()
            mo_Map.setThemeRange(cboTheme.SelectedIndex) 'После изменения настроек бреаков нужно вернуть все регионы в видимый уровень

            Select Case .Type
                Case Galtario.Userinterface.Mapping.ThemeType.Color
                    ' A Color theme unchecks the time and area toolbar buttons, hides their tabs
                    ' and collapses the panel that holds them.
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYTIME) = False
                    DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) = False
                    tcTimePeriod.Visible = False
                    tcAreaLevel.Visible = False
                    pnlTimeArea.Height = 0

                Case Galtario.Userinterface.Mapping.ThemeType.Symbol
                    For i = 0 To .Legends.Count - 1
                        .Legends(i).MarkerType = Galtario.Userinterface.Mapping.MarkerStyle.Custom
                        .Legends(i).MarkerSize = 10
                        .Legends(i).MarkerFont = New System.Drawing.Font("Webdings", 10)
                        ' Symbol legends get Webdings markers, one letter each in order: legend 0
                        ' gets "A" and legend 2 gets "C".
                        .Legends(i).MarkerChar = Chr(65 + i)
                    Next

                Case Galtario.Userinterface.Mapping.ThemeType.Label
                    ' One Arial 8 font object is shared by every Label legend.
                    iFont = New Font("Arial", 8)
                    For c = 0 To .Legends.Count - 1
                        .Legends(c).MarkerFont = iFont
                    Next
            End Select

            ' The saved end colors go back on the first legend and the one before No Data before
            ' Smooth is called.
            .Legends(0).Color = iFirstColor
            .Legends(.Legends.Count - 2).Color = iLastColor

            .Smooth()

            If .MultiLegend Then
                ' The keys are copied to an array before the collection is cleared, because Clear
                ' would lose them. Each key then gets its own clone of the new legends.
                ReDim aKeys(.MultiLegendCol.Keys.Count - 1)
                .MultiLegendCol.Keys.CopyTo(aKeys, 0)
                .MultiLegendCol.Clear()

                For ML = 0 To aKeys.Length - 1
                    .MultiLegendCol.Add(aKeys(ML), .Legends.Clone())

                    ' Only the first key in key order gets inverted colors. For example, (200, 50,
                    ' 0) becomes (55, 205, 255), fully opaque.
                    If ML = 0 Then
                        With CType(.MultiLegendCol(aKeys(ML)), Galtario.Userinterface.Mapping.Legends)
                            For L = 0 To .Count - 1
                                oColor = oTheme.Legends(L).Color
                                oColor = System.Drawing.Color.FromArgb(255 - oColor.R, 255 - oColor.G, 255 - oColor.B)
                                .Item(L).Color = oColor
                            Next
                        End With
                    End If
                Next

                ' Smooth runs again after the multi-legend sets are rebuilt.
                .Smooth()
            End If

        End With

        ' Redraws the color legend display from the rebuilt theme.
        SetColorLegends(oTheme)

        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
