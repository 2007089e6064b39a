' Shows a label-settings dialog that reads label options from one of three owners (the map with
' its themes, layers and selected areas; a map legend; or a feature-info object) and writes the
' edited options back to that owner. Which owner is used depends on the constructor, which fixes
' mi_Mode for the life of the form. Load fills the lookup lists and picks a target, and
' SetLabelSetting copies the owner's values into the controls. btnApply_Click builds a font and a
' field-code string from the controls and writes them back. In map mode, Apply and Reset then
' redraw the map image in the shared picture box through SetMapImage.
Imports GaltaRio.Lib.DI_LibBAL.Classes.Utility

Public Class frmMapLabel
    Inherits RTLForm
    ''' <summary>
    ''' Map whose themes, layers and per-area custom labels are read and changed in mode 0; it is
    ''' unused in the other modes.
    ''' </summary>
    Private mo_Map As Galtario.Userinterface.Mapping.Map
    ''' <summary>
    ''' Picture box that shows the rendered map; Apply and Reset replace its image after changing
    ''' label settings.
    ''' </summary>
    Private mo_PicMap As PictureBox
    ''' <summary>
    ''' Set to True only around the picture box Refresh calls in Apply and Reset, and False at other
    ''' times.
    ''' </summary>
    Private mb_Paint As Boolean
    ''' <summary>
    ''' Legend edited when the form is opened from the legend (mode 1).
    ''' </summary>
    Private moLegend As Galtario.Userinterface.Mapping.Legend
    ''' <summary>
    ''' Feature-info object edited when the form is opened from feature info (mode 2); only its
    ''' label on/off, font and color are touched.
    ''' </summary>
    Private moFeatureInfo As Galtario.Userinterface.Mapping.FeatureInfo
    ''' <summary>
    ''' Layer id used by the "active layer" option; when it is empty, that option is disabled on
    ''' load.
    ''' </summary>
    Private ms_LayerId As String
    ''' <summary>
    ''' Selects the owner: 0 means map, 1 means legend, 2 means feature info. Load, SetLabelSetting,
    ''' Reset and Apply all branch on it.
    ''' </summary>
    Private mi_Mode As Integer

    'From Mapping form
    Public Sub New(ByRef oMap As Galtario.Userinterface.Mapping.Map, ByRef oPic As PictureBox, ByRef bPaint As Boolean, Optional ByVal sLayerId As String = "")
        ' Map-mode constructor: keeps the map, its picture box and the paint flag, and leaves the
        ' legend and feature-info fields unset.
        mo_Map = oMap
        mo_PicMap = oPic
        mb_Paint = bPaint
        ms_LayerId = sLayerId
        mi_Mode = 0

        InitializeComponent()
        SetRTL()
    End Sub

    'From map legend
    Public Sub New(ByRef Legend As Galtario.Userinterface.Mapping.Legend)
        ' Legend-mode constructor: only the legend is kept, so any path that reaches mo_Map must
        ' not run in this mode.
        moLegend = Legend
        mi_Mode = 1

        InitializeComponent()
        SetRTL()
    End Sub

    'From Feature Info
    Public Sub New(ByRef FeatureInfo As Galtario.Userinterface.Mapping.FeatureInfo)
        ' Feature-info constructor: only the feature-info object is kept. Mode 2 later disables
        ' the field check boxes because this owner has no label field.
        moFeatureInfo = FeatureInfo
        mi_Mode = 2

        InitializeComponent()
        SetRTL()
    End Sub

    ''' <summary>
    ''' Mirrors the form and its label panel for right-to-left languages and sets RightToLeft on
    ''' each input control individually.
    ''' </summary>
    Private Sub SetRTL()
        Me.Mirrored = [Global].gbRTL
        Me.pnlLabel.Mirrored = [Global].gbRTL
        ' CInt(True) is -1 in VB, so Math.Abs turns True into 1 (RightToLeft.Yes) and False into 0
        ' (RightToLeft.No).
        Dim nRTL As Integer = Math.Abs(CInt([Global].gbRTL))
        Me.cboFontName.RightToLeft = nRTL
        Me.cboFontStyle.RightToLeft = nRTL
        Me.nudFontSize.RightToLeft = nRTL
        Me.rbActiveTheme.RightToLeft = nRTL
        Me.rbActiveLayer.RightToLeft = nRTL
        Me.rbActiveSelection.RightToLeft = nRTL
        Me.chkLabel.RightToLeft = nRTL
        Me.ChkAreaId.RightToLeft = nRTL
        Me.chkAreaName.RightToLeft = nRTL
        Me.chkDataValue.RightToLeft = nRTL
        Me.chkSubgroup.RightToLeft = nRTL
        Me.chkTimePeriod.RightToLeft = nRTL
        Me.chkUnit.RightToLeft = nRTL
        Me.chkMultipleRow.RightToLeft = nRTL
        Me.chkIndented.RightToLeft = nRTL
        Me.chkLeaderLine.RightToLeft = nRTL
        Me.nudLeaderSize.RightToLeft = nRTL
        Me.cboLeaderStyle.RightToLeft = nRTL
    End Sub

    ''' <summary>
    ''' Fills the font, style and leader lists first, because SetLabelSetting matches against them.
    ''' In map mode it then picks the "apply to" target before loading values and applying language
    ''' strings.
    ''' </summary>
    Private Sub frmMapLabel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oFamily As FontFamily
        Dim sFontStyle As String
        Dim oLayer As Galtario.Userinterface.Mapping.Layer 'Mapping
        Dim i As Integer

        'Load FontName combobox
        For Each oFamily In FontFamily.Families
            cboFontName.Items.Add(oFamily.Name)
        Next
        oFamily.Dispose()

        'Load FontStyle combobox
        For Each sFontStyle In System.Enum.GetNames(GetType(FontStyle))
            ' Enum.GetNames returns the names ordered by value: Regular, Bold, Italic, Underline,
            ' Strikeout. The combo index therefore equals the FontStyle value for the first three
            ' items only; index 3 is Underline (4) and index 4 is Strikeout (8), which is why
            ' every style conversion below special-cases 3 and 4.
            cboFontStyle.Items.Add(sFontStyle)
        Next

        'Load LeaderStyle combobox
        cboLeaderStyle.Items.Clear()
        ' Items 0 to 4 are later cast to DashStyle: Solid, Dash, Dot, DashDot and DashDotDot. The
        ' list is owner-drawn in cboLeaderStyle_DrawItem, which draws each item as a sample line
        ' instead of a number.
        For i = 0 To 4
            cboLeaderStyle.Items.Add(i)
        Next
        cboLeaderStyle.SelectedIndex = 0

        'From Mapping
        If mi_Mode = 0 Then
            ' A selection in any layer makes "active selection" the default target. Setting
            ' Checked raises ActiveSelection_CheckedChanged, so SetLabelSetting may already run
            ' here, before the explicit call below.
            For Each oLayer In mo_Map.Layers
                If oLayer.SelectedArea.Count > 0 Then
                    rbActiveSelection.Checked = True
                    Exit For
                End If
            Next

            ' The selection option stays enabled only when some layer has selected areas.
            If Not rbActiveSelection.Checked Then
                rbActiveSelection.Enabled = False
            End If

            ' Priority is selection, then layer, then theme. For example, with no selection, an
            ' empty layer id and an active theme, the layer option is disabled and the theme
            ' option ends up checked. If none apply, no option is checked and SetLabelSetting only
            ' clears the field boxes.
            If ms_LayerId = "" Then
                rbActiveLayer.Enabled = False
            ElseIf Not rbActiveSelection.Checked Then
                rbActiveLayer.Checked = True
            End If

            ' Without an active theme, the theme option cannot be chosen, and ApplyThemeSetting
            ' would exit without changing anything.
            If IsNothing(mo_Map.Themes.GetActiveTheme) Then
                rbActiveTheme.Enabled = False
            ElseIf Not rbActiveSelection.Checked And Not rbActiveLayer.Checked Then
                rbActiveTheme.Checked = True
            End If

            SetLabelSetting()
        Else
            ' Legend and feature-info modes have no apply-to choice or leader line, so those
            ' controls are hidden.
            lblApply.Visible = False
            rbActiveTheme.Visible = False
            rbActiveLayer.Visible = False
            rbActiveSelection.Visible = False
            lblSeparator.Visible = False
            lblLeaderSeparator.Visible = False
            chkLeaderLine.Visible = False
            lblLeaderColor.Visible = False
            cboLeaderStyle.Visible = False
            nudLeaderSize.Visible = False
            ' Moves the label panel up into the space left by the hidden apply-to label.
            pnlLabel.Top = lblApply.Top

            SetLabelSetting()
        End If

        'Set language values from language file
        ApplyLanguageSettings()
    End Sub

    ''' <summary>
    ''' Copies the current owner's label settings into the controls. In map mode the source depends
    ''' on the checked option: a selected area's custom label, a layer, or the active theme. Leader
    ''' settings come from the first custom label found.
    ''' </summary>
    Private Sub SetLabelSetting()
        Dim oLayer As Galtario.Userinterface.Mapping.Layer 'Mapping
        Dim arrayList As System.Collections.ArrayList
        Dim bSetLeader As Boolean
        Dim oCustomLabel As Galtario.Userinterface.Mapping.CustomLabel 'Mapping
        Dim charArray() As Char
        Dim c As Char

        'From Mapping
        If mi_Mode = 0 Then

            'Apply Setting To
            '------------------------
            bSetLeader = False

            'Set the label setting
            '------------------------
            ChkAreaId.Checked = False
            chkAreaName.Checked = False
            chkDataValue.Checked = False
            chkUnit.Checked = False
            chkSubgroup.Checked = False
            chkTimePeriod.Checked = False

            ' Several sources are possible: the first selected area's custom label when one
            ' exists, otherwise the layer's settings plus the leader of its first custom label.
            ' With no selection found, it falls back to the theme and the first layer that has any
            ' custom label.
            If rbActiveSelection.Checked Then

                'Get the first selected layer only
                arrayList = New System.Collections.ArrayList()
                ' Only the first layer with a selection is used; selections in later layers do not
                ' influence what the form shows.
                For Each oLayer In mo_Map.Layers
                    If oLayer.SelectedArea.Count > 0 Then
                        arrayList.Add(oLayer.ID)
                        Exit For
                    End If
                Next

                If arrayList.Count > 0 Then
                    oLayer = mo_Map.Layers.Item(CStr(arrayList.Item(0)))

                    'Get label setting from ModifiedLabels
                    If oLayer.SelectedArea.Count > 0 And oLayer.ModifiedLabels.ContainsKey(oLayer.SelectedArea.Item(0)) Then
                        ' The custom label of the first selected area in that layer is the sole
                        ' source; other selected areas may hold different settings that are not
                        ' shown.
                        oCustomLabel = CType(oLayer.ModifiedLabels.Item(oLayer.SelectedArea.Item(0)), Galtario.Userinterface.Mapping.CustomLabel)

                        chkLabel.Checked = oCustomLabel.Visible
                        ' LabelField stores field codes as digits 0 to 5, possibly
                        ' comma-separated; commas are dropped and each digit checks one box. For
                        ' example, "1,2" checks area name and data value. Any other character is
                        ' ignored.
                        charArray = oCustomLabel.LabelField.Replace(",", "").ToCharArray()
                        For Each c In charArray
                            If c = CChar("0") Then
                                ChkAreaId.Checked = True
                            ElseIf c = CChar("1") Then
                                chkAreaName.Checked = True
                            ElseIf c = CChar("2") Then
                                chkDataValue.Checked = True
                            ElseIf c = CChar("3") Then
                                chkUnit.Checked = True
                            ElseIf c = CChar("4") Then
                                chkSubgroup.Checked = True
                            ElseIf c = CChar("5") Then
                                chkTimePeriod.Checked = True
                            End If
                        Next
                        chkMultipleRow.Checked = oCustomLabel.MultiRow
                        chkIndented.Checked = oCustomLabel.Indent

                        ' A font name missing from the installed families falls back to the first
                        ' family in the list.
                        If cboFontName.Items.Contains(oCustomLabel.LabelFont.Name) Then
                            cboFontName.Text = oCustomLabel.LabelFont.Name
                        Else
                            cboFontName.SelectedIndex = 0
                        End If

                        ' Assigning a size outside the numeric box's Minimum and Maximum raises an
                        ' exception in NumericUpDown.
                        nudFontSize.Value = CDec(oCustomLabel.LabelFont.Size)

                        ' Combined styles such as Bold plus Italic (value 3) match no case and
                        ' leave the style selection unchanged.
                        Select Case oCustomLabel.LabelFont.Style
                            Case FontStyle.Bold, FontStyle.Regular, FontStyle.Italic
                                cboFontStyle.SelectedIndex = CInt(oCustomLabel.LabelFont.Style)
                            Case FontStyle.Underline
                                cboFontStyle.SelectedIndex = 3
                            Case FontStyle.Strikeout
                                cboFontStyle.SelectedIndex = 4
                        End Select

                        lblForeColor.BackColor = oCustomLabel.ForeColor

                        ' SelectedIndex is taken directly from the stored DashStyle, so only
                        ' values 0 to 4 have a matching item.
                        chkLeaderLine.Checked = oCustomLabel.LeaderVisible
                        lblLeaderColor.BackColor = oCustomLabel.LeaderColor
                        cboLeaderStyle.SelectedIndex = oCustomLabel.LeaderStyle
                        nudLeaderSize.Value = CDec(oCustomLabel.LeaderWidth)

                        ' Returns before the fraLabelField line and the layer and theme checks.
                        ' The field frame then follows chkLabel only through
                        ' chkLabel_CheckedChanged.
                        Exit Sub
                    Else
                        ' The selected area has no custom label yet, so the layer's settings are
                        ' shown together with the leader of the layer's first custom label, if it
                        ' has any.
                        ApplyLayerSetting(oLayer.ID)     'Set setting from layer
                        bSetLeader = ApplyLeaderSetting(oLayer)      'Set leader setting from first leader found in ModifiedLabels
                    End If
                Else
                    ' No layer has a selection, so the active theme's values are shown, with the
                    ' leader taken from the first layer that has any custom label.
                    ApplyThemeSetting() 'Set setting from theme

                    For Each oLayer In mo_Map.Layers
                        bSetLeader = ApplyLeaderSetting(oLayer)     'Set leader setting from first leader found in ModifiedLabels
                        If bSetLeader Then
                            Exit For
                        End If
                    Next
                End If

                ' Field choices are editable only while labels are switched on.
                fraLabelField.Enabled = chkLabel.Checked
            End If

            ' Shows the stored layer settings; the layer id must exist in mo_Map.Layers.
            If rbActiveLayer.Checked Then
                ApplyLayerSetting(ms_LayerId)     'Set setting from layer
                bSetLeader = ApplyLeaderSetting(mo_Map.Layers.Item(ms_LayerId))      'Set leader setting from first leader found in ModifiedLabels
            End If

            ' Theme values fill the label controls, and the leader controls copy the first custom
            ' label of the first layer that has one. If no layer has any, the leader controls keep
            ' their current values.
            If rbActiveTheme.Checked Then
                ApplyThemeSetting()

                For Each oLayer In mo_Map.Layers
                    bSetLeader = ApplyLeaderSetting(oLayer)     'Set leader setting from first leader found in ModifiedLabels
                    If bSetLeader Then
                        Exit For
                    End If
                Next
            End If

        ElseIf mi_Mode = 1 Then
            With moLegend
                ChkAreaId.Checked = False
                chkAreaName.Checked = False
                chkDataValue.Checked = False
                chkUnit.Checked = False
                chkSubgroup.Checked = False
                chkTimePeriod.Checked = False

                ' The legend keeps its font as MarkerFont and its color as Color, but the controls
                ' are filled in the same way as for a layer.
                chkLabel.Checked = .LabelVisible
                fraLabelField.Enabled = chkLabel.Checked
                charArray = .LabelField.Replace(",", "").ToCharArray()
                For Each c In charArray
                    If c = CChar("0") Then
                        ChkAreaId.Checked = True
                    ElseIf c = CChar("1") Then
                        chkAreaName.Checked = True
                    ElseIf c = CChar("2") Then
                        chkDataValue.Checked = True
                    ElseIf c = CChar("3") Then
                        chkUnit.Checked = True
                    ElseIf c = CChar("4") Then
                        chkSubgroup.Checked = True
                    ElseIf c = CChar("5") Then
                        chkTimePeriod.Checked = True
                    End If
                Next
                chkMultipleRow.Checked = .LabelMultiRow
                chkIndented.Checked = .LabelIndented

                If cboFontName.Items.Contains(.MarkerFont.Name) Then
                    cboFontName.Text = .MarkerFont.Name
                Else
                    cboFontName.SelectedIndex = 0
                End If

                nudFontSize.Value = CDec(.MarkerFont.Size)

                Select Case .MarkerFont.Style
                    Case FontStyle.Bold, FontStyle.Regular, FontStyle.Italic
                        cboFontStyle.SelectedIndex = CInt(.MarkerFont.Style)
                    Case FontStyle.Underline
                        cboFontStyle.SelectedIndex = 3
                    Case FontStyle.Strikeout
                        cboFontStyle.SelectedIndex = 4
                End Select

                lblForeColor.BackColor = .Color
            End With

        ElseIf mi_Mode = 2 Then
            With moFeatureInfo
                chkLabel.Checked = .LabelSet
                ' Feature info has no label-field codes, so the field frame is always disabled in
                ' this mode. chkLabel_CheckedChanged keeps it disabled.
                fraLabelField.Enabled = False

                If cboFontName.Items.Contains(.LabelFont.Name) Then
                    cboFontName.Text = .LabelFont.Name
                Else
                    cboFontName.SelectedIndex = 0
                End If

                nudFontSize.Value = CDec(.LabelFont.Size)

                Select Case .LabelFont.Style
                    Case FontStyle.Bold, FontStyle.Regular, FontStyle.Italic
                        cboFontStyle.SelectedIndex = CInt(.LabelFont.Style)
                    Case FontStyle.Underline
                        cboFontStyle.SelectedIndex = 3
                    Case FontStyle.Strikeout
                        cboFontStyle.SelectedIndex = 4
                End Select

                lblForeColor.BackColor = .LabelColor
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the leader settings of the first entry that the layer's ModifiedLabels enumerator
    ''' returns and returns True. It returns False, leaving the controls unchanged, when the layer
    ''' has no custom labels.
    ''' </summary>
    Private Function ApplyLeaderSetting(ByVal _Layer As Galtario.Userinterface.Mapping.Layer) As Boolean     'Mapping
        Dim oCustomLabel As Galtario.Userinterface.Mapping.CustomLabel 'Mapping
        Dim oEnumerator As IDictionaryEnumerator

        With _Layer
            If .ModifiedLabels.Count > 0 Then
                oEnumerator = .ModifiedLabels.GetEnumerator
                ' The loop body always returns, so at most one entry is read; which one is first
                ' depends on the collection's enumeration order.
                While (oEnumerator.MoveNext)
                    oCustomLabel = CType(oEnumerator.Value, Galtario.Userinterface.Mapping.CustomLabel)

                    chkLeaderLine.Checked = oCustomLabel.LeaderVisible
                    lblLeaderColor.BackColor = oCustomLabel.LeaderColor
                    cboLeaderStyle.SelectedIndex = oCustomLabel.LeaderStyle
                    nudLeaderSize.Value = CDec(oCustomLabel.LeaderWidth)

                    Return True
                End While
            End If
        End With
    End Function

    ''' <summary>
    ''' Fills the label controls from one layer's own label properties (visibility, field codes,
    ''' rows, font, color). Leader controls are left alone.
    ''' </summary>
    Private Sub ApplyLayerSetting(ByVal LayerId As String)
        Dim charArray() As Char
        Dim c As Char

        With mo_Map.Layers.Item(LayerId)
            ChkAreaId.Checked = False
            chkAreaName.Checked = False
            chkDataValue.Checked = False
            chkUnit.Checked = False
            chkSubgroup.Checked = False
            chkTimePeriod.Checked = False

            chkLabel.Checked = .LabelVisible
            fraLabelField.Enabled = .LabelVisible
            ' Same digit decoding as above: for example, "03" checks area id and unit.
            charArray = .LabelField.Replace(",", "").ToCharArray()
            For Each c In charArray
                If c = CChar("0") Then
                    ChkAreaId.Checked = True
                ElseIf c = CChar("1") Then
                    chkAreaName.Checked = True
                ElseIf c = CChar("2") Then
                    chkDataValue.Checked = True
                ElseIf c = CChar("3") Then
                    chkUnit.Checked = True
                ElseIf c = CChar("4") Then
                    chkSubgroup.Checked = True
                ElseIf c = CChar("5") Then
                    chkTimePeriod.Checked = True
                End If
            Next
            chkMultipleRow.Checked = .LabelMultirow
            chkIndented.Checked = .LabelIndented

            If cboFontName.Items.Contains(.LabelFont.Name) Then
                cboFontName.Text = .LabelFont.Name
            Else
                cboFontName.SelectedIndex = 0
            End If

            nudFontSize.Value = CDec(.LabelFont.Size)

            Select Case .LabelFont.Style
                Case FontStyle.Bold, FontStyle.Regular, FontStyle.Italic
                    cboFontStyle.SelectedIndex = CInt(.LabelFont.Style)
                Case FontStyle.Underline
                    cboFontStyle.SelectedIndex = 3
                Case FontStyle.Strikeout
                    cboFontStyle.SelectedIndex = 4
            End Select

            lblForeColor.BackColor = .LabelColor
        End With
    End Sub

    ''' <summary>
    ''' Fills the label controls from the active theme. It does nothing when there is no active
    ''' theme, so the controls keep their prior values.
    ''' </summary>
    Private Sub ApplyThemeSetting()
        Dim charArray() As Char
        Dim c As Char

        If IsNothing(mo_Map.Themes.GetActiveTheme) Then
            Exit Sub
        End If

        With mo_Map.Themes.GetActiveTheme
            ChkAreaId.Checked = False
            chkAreaName.Checked = False
            chkDataValue.Checked = False
            chkUnit.Checked = False
            chkSubgroup.Checked = False
            chkTimePeriod.Checked = False

            chkLabel.Checked = .LabelVisible
            fraLabelField.Enabled = .LabelVisible
            charArray = .LabelField.Replace(",", "").ToCharArray()
            For Each c In charArray
                If c = CChar("0") Then
                    ChkAreaId.Checked = True
                ElseIf c = CChar("1") Then
                    chkAreaName.Checked = True
                ElseIf c = CChar("2") Then
                    chkDataValue.Checked = True
                ElseIf c = CChar("3") Then
                    chkUnit.Checked = True
                ElseIf c = CChar("4") Then
                    chkSubgroup.Checked = True
                ElseIf c = CChar("5") Then
                    chkTimePeriod.Checked = True
                End If
            Next
            chkMultipleRow.Checked = .LabelMultirow
            chkIndented.Checked = .LabelIndented

            If cboFontName.Items.Contains(.LabelFont.Name) Then
                cboFontName.Text = .LabelFont.Name
            Else
                cboFontName.SelectedIndex = 0
            End If

            nudFontSize.Value = CDec(.LabelFont.Size)

            Select Case .LabelFont.Style
                Case FontStyle.Bold, FontStyle.Regular, FontStyle.Italic
                    cboFontStyle.SelectedIndex = CInt(.LabelFont.Style)
                Case FontStyle.Underline
                    cboFontStyle.SelectedIndex = 3
                Case FontStyle.Strikeout
                    cboFontStyle.SelectedIndex = 4
            End Select

            lblForeColor.BackColor = .LabelColor
        End With
    End Sub

    ''' <summary>
    ''' One handler serves all three options. A switch raises it for both the option being cleared
    ''' and the one being set, so SetLabelSetting runs twice; only the checked option's branch
    ''' changes the controls.
    ''' </summary>
    Private Sub ActiveSelection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbActiveTheme.CheckedChanged, rbActiveLayer.CheckedChanged, rbActiveSelection.CheckedChanged
        'apply label setting
        SetLabelSetting()
    End Sub

    ''' <summary>
    ''' Applies the current settings with a synthesized Apply click, then closes the form.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Call btnApply_Click(btnApply, New System.EventArgs)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without applying, but changes already applied through Apply stay on the owner.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In feature-info mode the field frame stays disabled, whatever the label switch says.
    ''' </summary>
    Private Sub chkLabel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLabel.CheckedChanged
        If mi_Mode <> 2 Then
            fraLabelField.Enabled = chkLabel.Checked
        End If
    End Sub

    ''' <summary>
    ''' Indenting only has meaning with multiple rows, so unchecking multi-row also clears and
    ''' disables indent.
    ''' </summary>
    Private Sub chkMultipleRow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultipleRow.CheckedChanged
        chkIndented.Enabled = chkMultipleRow.Checked
        If Not chkIndented.Enabled Then
            chkIndented.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Counts the checked label fields: multi-row is allowed only when at least two fields are
    ''' shown. For example, with only area name checked, i is 1, so multi-row and indent are cleared
    ''' and disabled.
    ''' </summary>
    Private Sub ChkLabelField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAreaId.CheckedChanged, chkAreaName.CheckedChanged, chkDataValue.CheckedChanged, chkSubgroup.CheckedChanged, chkTimePeriod.CheckedChanged, chkUnit.CheckedChanged
        Dim i As Integer

        i = 0
        If ChkAreaId.Checked Then
            i = i + 1
        End If
        If chkAreaName.Checked Then
            i = i + 1
        End If
        If chkDataValue.Checked Then
            i = i + 1
        End If
        If chkUnit.Checked Then
            i = i + 1
        End If
        If chkSubgroup.Checked Then
            i = i + 1
        End If
        If chkTimePeriod.Checked Then
            i = i + 1
        End If

        If i > 1 Then
            chkMultipleRow.Enabled = True
        Else
            chkMultipleRow.Checked = False
            chkMultipleRow.Enabled = False
            chkIndented.Checked = False
            chkIndented.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Restores default label settings for the current owner. In map mode, defaults come from the
    ''' label properties of a newly constructed Layer, but visibility is forced on and every custom
    ''' label is cleared.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Dim oLayer As Galtario.Userinterface.Mapping.Layer
        Dim oLegend As Galtario.Userinterface.Mapping.Legend
        Dim oFeatureInfo As Galtario.Userinterface.Mapping.FeatureInfo
        Dim oDefault As New Galtario.Userinterface.Mapping.Layer

        ' The theme is reset only if one is active; layers are reset in every case.
        If mi_Mode = 0 Then
            If Not IsNothing(mo_Map.Themes.GetActiveTheme) Then
                With mo_Map.Themes.GetActiveTheme
                    .LabelVisible = True
                    .LabelField = oDefault.LabelField
                    .LabelMultirow = oDefault.LabelMultirow
                    .LabelIndented = oDefault.LabelIndented
                    .LabelFont = oDefault.LabelFont
                    .LabelColor = oDefault.LabelColor
                End With
            End If

            ' Clearing ModifiedLabels removes every per-area override and leader setting, so all
            ' layers draw with their layer-level settings afterwards.
            For Each oLayer In mo_Map.Layers
                oLayer.ModifiedLabels.Clear()

                With oLayer
                    .LabelVisible = True
                    .LabelField = oDefault.LabelField
                    .LabelMultirow = oDefault.LabelMultirow
                    .LabelIndented = oDefault.LabelIndented
                    .LabelFont = oDefault.LabelFont
                    .LabelColor = oDefault.LabelColor
                End With
            Next

            oDefault = Nothing

            ' Refreshes the controls from the reset theme; with no active theme, the controls keep
            ' their previous values.
            ApplyThemeSetting()

            ' The old image is released and the box refreshed empty before a new image is
            ' rendered, the same sequence Apply uses.
            Dim oOldImage As Image = mo_PicMap.Image
            mo_PicMap.Image = Nothing
            If Not IsNothing(oOldImage) Then
                oOldImage.Dispose()
            End If
            ' mb_Paint is True only for the duration of the Refresh.
            mb_Paint = True
            mo_PicMap.Refresh()
            mb_Paint = False

            ' Renders the map with the reset labels into a new image for the picture box.
            Call SetMapImage()

            mb_Paint = False

        ElseIf mi_Mode = 1 Then
            ' A new Legend supplies the default field codes and row options for the legend.
            oLegend = New Galtario.Userinterface.Mapping.Legend

            With moLegend
                .LabelVisible = True
                .LabelField = oLegend.LabelField
                .LabelMultiRow = oLegend.LabelMultiRow
                .LabelIndented = oLegend.LabelIndented
                ' The legend's font and color defaults come from the default Layer, not from the
                ' new Legend.
                .MarkerFont = oDefault.LabelFont
                .Color = oDefault.LabelColor
            End With

            oLegend = Nothing

            SetLabelSetting()
        ElseIf mi_Mode = 2 Then
            With moFeatureInfo
                ' A new FeatureInfo built with the same caption supplies the default font and
                ' color; LabelSet is forced on.
                oFeatureInfo = New Galtario.Userinterface.Mapping.FeatureInfo(.Caption)

                .LabelSet = True
                .LabelFont = oFeatureInfo.LabelFont
                .LabelColor = oFeatureInfo.LabelColor
            End With

            oFeatureInfo = Nothing

            SetLabelSetting()
        End If
    End Sub

    ''' <summary>
    ''' Writes the form's settings to the owner. The font and field-code string are built once and
    ''' shared by all targets; in map mode the map image is redrawn afterwards.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim oFont As Font
        Dim nStyle As FontStyle
        Dim i As Integer
        Dim nField As String
        Dim oCustomLabel As Galtario.Userinterface.Mapping.CustomLabel 'Mapping
        Dim oLayer As Galtario.Userinterface.Mapping.Layer 'Mapping
        Dim oEnumerator As IDictionaryEnumerator
        Dim sAreaRef As String
        Dim oTheme As Galtario.Userinterface.Mapping.Theme 'Mapping
        Dim oShape As Galtario.Userinterface.Mapping.Shape 'Mapping
        Dim oStr As System.Drawing.StringFormat
        Dim pointFs() As PointF
        Dim x(5) As Single
        Dim m As System.Drawing.Drawing2D.Matrix
        Dim oPoint As System.Drawing.PointF
        Dim rectangle As New RectangleF
        Dim oRectangle As RectangleF

        ' Reverses the combo mapping: indexes 0 to 2 cast directly to Regular, Bold and Italic, 3
        ' is Underline and 4 is Strikeout.
        Select Case cboFontStyle.SelectedIndex
            Case 0, 1, 2
                nStyle = CType(cboFontStyle.SelectedIndex, FontStyle)
            Case 3
                nStyle = FontStyle.Underline
            Case 4
                nStyle = FontStyle.Strikeout
        End Select
        ' Convert.ToInt32 rounds the size to the nearest whole number, with halves going to the
        ' even number: 10.5 becomes 10 and 11.5 becomes 12.
        oFont = New Font(cboFontName.Text, Convert.ToInt32(nudFontSize.Value), nStyle)

        ' Field codes are appended in a fixed order, with no commas. For example, area name plus
        ' time period gives "15", whatever order the boxes were checked in.
        nField = ""

        If ChkAreaId.Checked Then
            nField = nField + "0"
        End If
        If chkAreaName.Checked Then
            nField = nField + "1"
        End If
        If chkDataValue.Checked Then
            nField = nField + "2"
        End If
        If chkUnit.Checked Then
            nField = nField + "3"
        End If
        If chkSubgroup.Checked Then
            nField = nField + "4"
        End If
        If chkTimePeriod.Checked Then
            nField = nField + "5"
        End If

        If mi_Mode = 0 Then
            If rbActiveTheme.Checked Then
                ' Without an active theme, a new Theme object only carries the values to copy onto
                ' the layers.
                oTheme = mo_Map.Themes.GetActiveTheme
                If IsNothing(oTheme) Then
                    oTheme = New Galtario.Userinterface.Mapping.Theme
                End If

                With oTheme
                    .LabelVisible = chkLabel.Checked
                    .LabelField = nField
                    .LabelMultirow = chkMultipleRow.Checked
                    .LabelIndented = chkIndented.Checked
                    .LabelFont = oFont
                    .LabelColor = lblForeColor.BackColor
                End With

                ' Theme settings are copied onto every layer of the six listed shape types; layers
                ' of any other type keep their own settings.
                For Each oLayer In mo_Map.Layers
                    Select Case oLayer.LayerType
                        Case Galtario.Userinterface.Mapping.ShapeType.PointFeature _
                            , Galtario.Userinterface.Mapping.ShapeType.PolygonFeature _
                            , Galtario.Userinterface.Mapping.ShapeType.Point _
                            , Galtario.Userinterface.Mapping.ShapeType.Polygon _
                            , Galtario.Userinterface.Mapping.ShapeType.PolyLine _
                            , Galtario.Userinterface.Mapping.ShapeType.PolyLineFeature

                            With oLayer
                                .LabelVisible = oTheme.LabelVisible

                                .LabelField = oTheme.LabelField
                                .LabelMultirow = oTheme.LabelMultirow
                                .LabelIndented = oTheme.LabelIndented
                                .LabelFont = oTheme.LabelFont
                                .LabelColor = oTheme.LabelColor
                            End With

                            ' Every custom label on the layer is overwritten with the theme values
                            ' and the current leader controls, so earlier per-area label
                            ' differences are lost.
                            oEnumerator = oLayer.ModifiedLabels.GetEnumerator
                            While (oEnumerator.MoveNext)
                                oCustomLabel = CType(oEnumerator.Value, Galtario.Userinterface.Mapping.CustomLabel)

                                oCustomLabel.Visible = oTheme.LabelVisible
                                oCustomLabel.LabelField = oTheme.LabelField
                                oCustomLabel.MultiRow = oTheme.LabelMultirow
                                oCustomLabel.Indent = oTheme.LabelIndented
                                oCustomLabel.LabelFont = oTheme.LabelFont
                                oCustomLabel.ForeColor = oTheme.LabelColor

                                ' Leader values come from the form, not the theme; DashStyle is
                                ' the combo index (0 to 4).
                                oCustomLabel.LeaderVisible = chkLeaderLine.Checked
                                oCustomLabel.LeaderColor = lblLeaderColor.BackColor
                                oCustomLabel.LeaderStyle = CType(cboLeaderStyle.SelectedIndex, Drawing2D.DashStyle)
                                oCustomLabel.LeaderWidth = CInt(nudLeaderSize.Value)
                            End While
                    End Select
                Next

                oTheme = Nothing
            ElseIf rbActiveLayer.Checked Then
                ' Applies only to the layer given at construction. Its custom labels also take the
                ' new layer values and the form's leader settings.
                oLayer = mo_Map.Layers.Item(ms_LayerId)

                With oLayer
                    .LabelVisible = chkLabel.Checked

                    .LabelField = nField
                    .LabelMultirow = chkMultipleRow.Checked
                    .LabelIndented = chkIndented.Checked
                    .LabelFont = oFont
                    .LabelColor = lblForeColor.BackColor

                    oEnumerator = .ModifiedLabels.GetEnumerator
                    While (oEnumerator.MoveNext)
                        oCustomLabel = CType(oEnumerator.Value, Galtario.Userinterface.Mapping.CustomLabel)

                        oCustomLabel.Visible = oLayer.LabelVisible
                        oCustomLabel.LabelField = oLayer.LabelField
                        oCustomLabel.MultiRow = oLayer.LabelMultirow
                        oCustomLabel.Indent = oLayer.LabelIndented
                        oCustomLabel.LabelFont = oLayer.LabelFont
                        oCustomLabel.ForeColor = oLayer.LabelColor

                        oCustomLabel.LeaderVisible = chkLeaderLine.Checked
                        oCustomLabel.LeaderColor = lblLeaderColor.BackColor
                        oCustomLabel.LeaderStyle = CType(cboLeaderStyle.SelectedIndex, Drawing2D.DashStyle)
                        oCustomLabel.LeaderWidth = CInt(nudLeaderSize.Value)
                    End While
                End With

                oLayer = Nothing
            ElseIf rbActiveSelection.Checked Then
                ' The string format is reused for measuring each new label and disposed after the
                ' loops.
                oStr = New System.Drawing.StringFormat

                'Get the transformation matrix to translate points
                x = mo_Map.TransMatrix
                ' The map's six transform values build the matrix that turns map coordinates into
                ' picture-box points for measuring label size.
                m = New Drawing2D.Matrix(x(0), x(1), x(2), x(3), x(4), x(5))

                ' Every selected area in every layer is labelled. An existing custom label is
                ' updated in place; otherwise a new one is created, captioned and placed.
                For Each oLayer In mo_Map.Layers
                    'Show labels for selected Areas
                    For i = 0 To oLayer.SelectedArea.Count - 1

                        sAreaRef = oLayer.SelectedArea.Item(i)

                        'Set labelling for current layer
                        If oLayer.ModifiedLabels.ContainsKey(sAreaRef) Then

                            'Change label setting
                            oCustomLabel = CType(oLayer.ModifiedLabels.Item(sAreaRef), Galtario.Userinterface.Mapping.CustomLabel)

                            oCustomLabel.Visible = chkLabel.Checked
                            oCustomLabel.LabelField = nField
                            oCustomLabel.MultiRow = chkMultipleRow.Checked
                            oCustomLabel.Indent = chkIndented.Checked
                            oCustomLabel.LabelFont = oFont
                            oCustomLabel.ForeColor = lblForeColor.BackColor

                            oCustomLabel.LeaderVisible = chkLeaderLine.Checked
                            oCustomLabel.LeaderColor = lblLeaderColor.BackColor
                            oCustomLabel.LeaderStyle = CType(cboLeaderStyle.SelectedIndex, Drawing2D.DashStyle)
                            oCustomLabel.LeaderWidth = CInt(nudLeaderSize.Value)
                        Else
                            'Add new label for current layer
                            oShape = CType(oLayer.Records.Item(sAreaRef), Galtario.Userinterface.Mapping.Shape)
                            ' The shape record keyed by the area reference supplies the caption
                            ' text and the centroid below.
                            oCustomLabel = New Galtario.Userinterface.Mapping.CustomLabel

                            With oCustomLabel
                                .AreaId = sAreaRef
                                .Visible = chkLabel.Checked
                                .LabelField = nField
                                .MultiRow = chkMultipleRow.Checked
                                .Indent = chkIndented.Checked
                                .LabelFont = oFont
                                .ForeColor = lblForeColor.BackColor

                                .LeaderVisible = chkLeaderLine.Checked
                                .LeaderColor = lblLeaderColor.BackColor
                                .LeaderStyle = CType(cboLeaderStyle.SelectedIndex, Drawing2D.DashStyle)
                                .LeaderWidth = CInt(nudLeaderSize.Value)
                                Select Case oLayer.LayerType
                                    Case Galtario.Userinterface.Mapping.ShapeType.PolyLine, Galtario.Userinterface.Mapping.ShapeType.PolyLineFeature
                                        ' Line and line feature layers build the caption with the
                                        ' active theme, and the other listed types pass Nothing.
                                        ' Any other layer type skips this, and the new label's
                                        ' existing Caption is measured instead.
                                        .Caption = mo_Map.GetLabel(oLayer, oShape, mo_Map.Themes.GetActiveTheme, Nothing, Nothing)
                                    Case Galtario.Userinterface.Mapping.ShapeType.PointFeature, Galtario.Userinterface.Mapping.ShapeType.Point, _
                                    Galtario.Userinterface.Mapping.ShapeType.Polygon, Galtario.Userinterface.Mapping.ShapeType.PolygonFeature
                                        .Caption = mo_Map.GetLabel(oLayer, oShape, Nothing, Nothing, Nothing)
                                End Select

                                'Set location of labels
                                ReDim pointFs(0)
                                pointFs(0) = CType(oLayer.Records.Item(sAreaRef), Galtario.Userinterface.Mapping.Shape).Centroid
                                ' PointF is a structure, so DrawPoint receives the centroid before
                                ' TransformPoints changes the array and keeps the untransformed
                                ' map coordinates.
                                .DrawPoint = pointFs(0)
                                ' After this call pointFs(0) holds the centroid in picture-box
                                ' coordinates, which the measuring and centering below use.
                                m.TransformPoints(pointFs)

                                'Size the output rectangle according to the size of the text: 
                                oStr.Alignment = StringAlignment.Center
                                oStr.LineAlignment = StringAlignment.Center
                                Using oMeasureGraphics As Graphics = mo_PicMap.CreateGraphics
                                    rectangle.Size = oMeasureGraphics.MeasureString(.Caption, oFont, pointFs(0), oStr)
                                End Using

                                'Position the output rectangle centered on the current point: 
                                rectangle.X = pointFs(0).X - (rectangle.Size.Width / 2)
                                ' Centers the measured box on the transformed centroid. For
                                ' example, a centroid at (100, 50) with a 40 by 20 text size gives
                                ' X = 80 and Y = 40.
                                rectangle.Y = pointFs(0).Y - (rectangle.Size.Height / 2)

                                'Get a reference rectangle relative to the Map object:
                                oPoint = mo_Map.PointToClient(rectangle.Left, rectangle.Top)
                                ' Both rectangle corners are converted back through
                                ' mo_Map.PointToClient. Width and height are the absolute
                                ' differences, so a flipped axis still gives positive sizes.
                                oRectangle.X = oPoint.X
                                oRectangle.Y = oPoint.Y

                                oPoint = mo_Map.PointToClient(rectangle.Left + rectangle.Width, rectangle.Top + rectangle.Height)
                                oRectangle.Width = System.Math.Abs(oRectangle.X - oPoint.X)
                                oRectangle.Height = System.Math.Abs(oRectangle.Y - oPoint.Y)

                                'fix:  add decrement to height because graphics object renders picbox heights bigger
                                oRectangle.Y = oRectangle.Y - oRectangle.Height

                                ' PlaceHolder stores the text box in the coordinates returned by
                                ' mo_Map.PointToClient.
                                .PlaceHolder = oRectangle
                            End With

                            ' The area reference is the key, and SetLabelSetting and Apply later
                            ' find this label by it.
                            oLayer.ModifiedLabels.Add(sAreaRef, oCustomLabel)
                        End If
                    Next
                Next

                oStr.Dispose()

                oLayer = Nothing
                oCustomLabel = Nothing
                oShape = Nothing
            End If

            ' Map mode only: the picture box is cleared and refreshed, then a new image with the
            ' changed labels is rendered.
            Dim oOldImage As Image = mo_PicMap.Image
            mo_PicMap.Image = Nothing
            If Not IsNothing(oOldImage) Then
                oOldImage.Dispose()
            End If
            mb_Paint = True
            mo_PicMap.Refresh()
            mb_Paint = False

            Call SetMapImage()
            mb_Paint = False
        ElseIf mi_Mode = 1 Then
            ' The legend stores the font as MarkerFont and the color as Color; leader controls are
            ' hidden in this mode and not written.
            With moLegend
                .LabelVisible = chkLabel.Checked
                .LabelField = nField
                .LabelMultiRow = chkMultipleRow.Checked
                .LabelIndented = chkIndented.Checked
                .MarkerFont = oFont
                .Color = lblForeColor.BackColor
            End With
        ElseIf mi_Mode = 2 Then
            ' Feature info receives only the label switch, font and color; field codes and row
            ' options are not stored.
            With moFeatureInfo
                .LabelSet = chkLabel.Checked
                .LabelFont = oFont
                .LabelColor = lblForeColor.BackColor
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws the whole map into an off-screen bitmap the size of the picture box and places a copy
    ''' decoded from PNG bytes in the box.
    ''' </summary>
    Private Sub SetMapImage()
        Dim oStream As New System.IO.MemoryStream
        Dim oBMP As Bitmap
        Dim oGraphic As Graphics

        ' The bitmap matches the picture box's current size, so the map is drawn at the displayed
        ' size.
        oBMP = New Bitmap(mo_PicMap.Width, mo_PicMap.Height)
        oGraphic = Graphics.FromImage(oBMP)
        mo_Map.DrawMap("", oGraphic)
        oBMP.Save(oStream, System.Drawing.Imaging.ImageFormat.Png)
        ' The image is decoded from a stream copy, so disposing oBMP below does not affect the
        ' image shown in the box.
        mo_PicMap.Image = System.Drawing.Bitmap.FromStream(oStream)

        oBMP.Dispose()
        oGraphic.Dispose()

        oStream = Nothing
    End Sub

    ''' <summary>
    ''' The color label's BackColor itself holds the chosen label color, which Apply reads; a
    ''' cancelled dialog keeps the old color.
    ''' </summary>
    Private Sub lblForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblForeColor.Click
        ClrDlg.Color = lblForeColor.BackColor

        If ClrDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            lblForeColor.BackColor = ClrDlg.Color
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each leader-style item as a sample line in the leader color, using the item
    ''' index as the DashStyle.
    ''' </summary>
    Private Sub cboLeaderStyle_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboLeaderStyle.DrawItem
        Dim oRect As Rectangle
        Dim pen1 As System.Drawing.Pen

        ' An index of -1 means there is no item to draw, so nothing is painted.
        If e.Index = -1 Then
            Exit Sub
        End If

        pen1 = New System.Drawing.Pen(lblLeaderColor.BackColor, 2)
        ' Index 0 to 4 maps to Solid, Dash, Dot, DashDot and DashDotDot, matching the values Apply
        ' stores.
        pen1.DashStyle = CType(e.Index, Drawing2D.DashStyle)

        oRect = e.Bounds

        ' The line is drawn at the item's vertical middle: for a top of 20 and a height of 15,
        ' 27.5 is rounded by CInt to 28.
        e.Graphics.DrawLine(pen1, 0, CInt(oRect.Top + (oRect.Height / 2)), oRect.Width + 1, CInt(oRect.Top + (oRect.Height / 2)))

        pen1.Dispose()
    End Sub

    ''' <summary>
    ''' The leader color is kept in the label's BackColor; the style list is drawn with this color
    ''' the next time it repaints.
    ''' </summary>
    Private Sub lblLeaderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLeaderColor.Click
        ClrDlg.Color = lblLeaderColor.BackColor

        If ClrDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            lblLeaderColor.BackColor = ClrDlg.Color
        End If
    End Sub
    ''' <summary>
    ''' Replaces captions and button tooltips with strings looked up by key in the current language
    ''' file.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlFile As System.Xml.XmlDocument = [Global].GetLanguageFile
        Dim l_oTooltip As System.Windows.Forms.ToolTip

        Me.Text = [Global].GetLngStringValue(xmlFile, "LABEL")

        Me.lblApply.Text = [Global].GetLngStringValue(xmlFile, "APPLYTO")
        Me.rbActiveTheme.Text = [Global].GetLngStringValue(xmlFile, "ACTIVETHEME")
        Me.rbActiveLayer.Text = [Global].GetLngStringValue(xmlFile, "ACTIVELAYER")
        Me.rbActiveSelection.Text = [Global].GetLngStringValue(xmlFile, "ACTIVESELECTION")
        Me.chkLabel.Text = [Global].GetLngStringValue(xmlFile, "LABELON")
        Me.ChkAreaId.Text = [Global].GetLngStringValue(xmlFile, "AREAID")
        Me.chkAreaName.Text = [Global].GetLngStringValue(xmlFile, "AREANAME")
        Me.chkDataValue.Text = [Global].GetLngStringValue(xmlFile, "DATAVALUE")
        Me.chkUnit.Text = [Global].GetLngStringValue(xmlFile, "UNIT")
        Me.chkSubgroup.Text = [Global].GetLngStringValue(xmlFile, "SUBGROUP")
        Me.chkTimePeriod.Text = [Global].GetLngStringValue(xmlFile, "TIMEPERIOD")
        Me.chkMultipleRow.Text = [Global].GetLngStringValue(xmlFile, "MULTIROW")
        Me.chkIndented.Text = [Global].GetLngStringValue(xmlFile, "INDENTED")

        Me.lblFontName.Text = [Global].GetLngStringValue(xmlFile, "FONTNAME")
        Me.lblFontStyle.Text = [Global].GetLngStringValue(xmlFile, "FONTSTYLE")
        Me.lblFontSize.Text = [Global].GetLngStringValue(xmlFile, "FONTSIZE")
        Me.lblFontColor.Text = [Global].GetLngStringValue(xmlFile, "COLOR")
        Me.chkLeaderLine.Text = [Global].GetLngStringValue(xmlFile, "LEADERLINE")

        ' Buttons get only tooltips from the language file; their displayed text is left as
        ' designed.
        l_oTooltip = New ToolTip()
        l_oTooltip.SetToolTip(Me.btnReset, [Global].GetLngStringValue(xmlFile, "RESET"))
        l_oTooltip.SetToolTip(Me.btnApply, [Global].GetLngStringValue(xmlFile, "APPLY"))
        l_oTooltip.SetToolTip(Me.btnOk, [Global].GetLngStringValue(xmlFile, "OK"))
        l_oTooltip.SetToolTip(Me.btnCancel, [Global].GetLngStringValue(xmlFile, "CANCEL"))

        l_oTooltip = Nothing
        xmlFile = Nothing
    End Sub
End Class
