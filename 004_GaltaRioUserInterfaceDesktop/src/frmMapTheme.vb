''' <summary>
''' A dialog that creates a new map theme or edits one already in the map's theme list. It offers
''' cascading indicator, unit and subgroup combos, a theme type, label offsets and an optional set
''' of per-value legends. Each combo has a StringCollection holding the ids of its items at the same
''' positions, filled from a shared DataView whose RowFilter each handler sets and then clears. The
''' mb_FormLoad flag stays False while Load restores an existing theme, so the cascade handlers do
''' not reset the restored selections or rebuild the legend grid before it is set. Apply recreates
''' the theme through Map.CreateTheme only when its identity or type changed, then writes name,
''' offsets and legends, and exposes the outcome through three read-only properties.
''' </summary>
Public Class frmMapTheme

    ''' <summary>
    ''' -1 marks a new theme; otherwise this is the position in mo_Map.Themes of the theme being
    ''' edited, and Apply updates it when the edited theme ends up at another position.
    ''' </summary>
    Private mi_ThemeIndex As Integer = -1
    Private mo_Map As Galtario.Userinterface.Mapping.Map
    Private mo_Theme As Galtario.Userinterface.Mapping.Theme
    ''' <summary>
    ''' Indicator, unit and subgroup rows behind the three combos; handlers filter it temporarily
    ''' and reset RowFilter to empty when done.
    ''' </summary>
    Private mo_DataView As DataView
    ''' <summary>
    ''' Source list for the first multi-legend criterion, fetched on first use and reused
    ''' afterwards.
    ''' </summary>
    Private moDvSource As DataView
    ''' <summary>
    ''' Ids of cboIndicator items by index; ms_Unit and ms_Subgroup work the same way and get a
    ''' trailing "-1" when a select-all item is appended to their combo.
    ''' </summary>
    Private ms_Indicator As New Specialized.StringCollection
    Private ms_Unit As New Specialized.StringCollection
    Private ms_Subgroup As New Specialized.StringCollection
    ''' <summary>
    ''' Becomes True only when Apply finishes without error, so cancelling or a failed apply leaves
    ''' it False.
    ''' </summary>
    Private mb_Apply As Boolean
    ''' <summary>
    ''' False during the first part of Load; gates the automatic reselection and legend grid
    ''' rebuilding in the combo handlers.
    ''' </summary>
    Private mb_FormLoad As Boolean
    Private m_ThemeType As GaltaRio.Userinterface.Mapping.ThemeType
    ''' <summary>
    ''' Caption keys starting with MD_SRC, in the same order as the criteria combo items from index
    ''' 2 onward.
    ''' </summary>
    Private moMDSrcKeys() As Object

    ''' <summary>
    ''' Map is the live map whose Themes list Apply may insert into, remove from or reorder.
    ''' </summary>
    Sub New(ByVal ThemeIndex As Integer, ByRef Map As Galtario.Userinterface.Mapping.Map)

        MyBase.New()
        mi_ThemeIndex = ThemeIndex
        mo_Map = Map

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Mirrored = gbRTL
        pnlTheme.Mirrored = gbRTL
        pnlOffset.Mirrored = gbRTL
        pnlMultiLegend.Mirrored = gbRTL

        ' CInt(True) is -1 in Visual Basic, so Abs gives 1 (RightToLeft.Yes) when gbRTL is set and
        ' 0 (RightToLeft.No) otherwise.
        Dim intRigh_Left As Integer = System.Math.Abs(CInt(gbRTL))
        txtTheme.RightToLeft = intRigh_Left
        cboIndicator.RightToLeft = intRigh_Left
        cboSubgroup.RightToLeft = intRigh_Left
        cboUnit.RightToLeft = intRigh_Left
        nudXOffset.RightToLeft = intRigh_Left
        nudYOffset.RightToLeft = intRigh_Left
        cboMultiLegendCriteria.RightToLeft = intRigh_Left
        dgvMultiLegend.RightToLeft = intRigh_Left
    End Sub

    Public ReadOnly Property Apply() As Boolean
        Get
            ' True only when the user applied successfully.
            Apply = mb_Apply
        End Get
    End Property

    Public ReadOnly Property ThemeType() As GaltaRio.Userinterface.Mapping.ThemeType
        Get
            ' Type of the theme as it stood after Apply.
            ThemeType = m_ThemeType
        End Get
    End Property

    Public ReadOnly Property ModifiedThemeIndex() As Integer
        Get
            ' Stays -1 after creating a new theme; for an edited theme it reports where the theme
            ' sits after any reinsertion or move.
            ModifiedThemeIndex = mi_ThemeIndex
        End Get
    End Property


    Private Sub frmMapTheme_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without gbSP2 the symbol and label types and the offset and multi-legend panels are
        ' hidden, and the form shrinks to its minimum size.
        If Not gbSP2 Then
            rbSymbol.Visible = False
            rbLabel.Visible = False
            pnlOffset.Visible = False
            pnlMultiLegend.Visible = False
            Me.Size = MinimumSize
        End If

        ' Rows with Indicator, Unit and Subgroup id and name columns that drive the three
        ' cascading combos.
        mo_DataView = ExecuteMethod("Map_IUS", -1, -1, -1)
        Dim drv As DataRowView
        ms_Indicator.Clear()
        cboIndicator.Items.Clear()
        ' Deduplicates by Indicator_NId, so each indicator appears once and its combo index
        ' matches its index in ms_Indicator.
        For Each drv In mo_DataView
            If Not ms_Indicator.Contains(drv("Indicator_NId").ToString()) Then
                ms_Indicator.Add(drv("Indicator_NId").ToString())
                cboIndicator.Items.Add(drv("Indicator_Name"))
            End If
        Next
        drv = Nothing

        'Apply language Strings
        ApplylanguageSettings()
        ' The language step just above fills the criteria combo and moMDSrcKeys, which the
        ' multi-legend restore at the end of Load relies on.
        If mi_ThemeIndex = -1 Then
            mo_Theme = New Galtario.Userinterface.Mapping.Theme
            rbColor.Checked = True
            ' Each SelectedIndex assignment raises the next combo's refill; because mb_FormLoad is
            ' still False the handlers do not pick items themselves, so every level is chosen
            ' explicitly here.
            cboIndicator.SelectedIndex = 0
            cboUnit.SelectedIndex = 0
            cboSubgroup.SelectedIndex = 0
            chkMultiLegend.Checked = False
            cboMultiLegendCriteria.Enabled = False
            dgvMultiLegend.Enabled = False
        Else
            ' Editing works on the map's own theme object until Apply replaces it.
            mo_Theme = mo_Map.Themes(mi_ThemeIndex)
            Select Case mo_Theme.Type
                Case Galtario.Userinterface.Mapping.ThemeType.Color
                    rbColor.Checked = True
                Case Galtario.Userinterface.Mapping.ThemeType.Hatch
                    rbHatch.Checked = True
                Case Galtario.Userinterface.Mapping.ThemeType.DotDensity
                    rbDotDensity.Checked = True
                Case Galtario.Userinterface.Mapping.ThemeType.Chart
                    rbChart.Checked = True
                Case Galtario.Userinterface.Mapping.ThemeType.Symbol
                    rbSymbol.Checked = True
                Case Galtario.Userinterface.Mapping.ThemeType.Label
                    rbLabel.Checked = True
            End Select
            cboIndicator.SelectedIndex = ms_Indicator.IndexOf(mo_Theme.IndicatorNId(0))
            ' A unit id of -1 means all units and maps to the select-all item, which is always
            ' last in cboUnit.
            If mo_Theme.UnitNId = -1 Then
                cboUnit.SelectedIndex = cboUnit.Items.Count - 1
            Else
                cboUnit.SelectedIndex = ms_Unit.IndexOf(mo_Theme.UnitNId.ToString)
            End If
            ' Likewise a subgroup id of -1 selects the trailing select-all subgroup item.
            If mo_Theme.SubgroupNId(0).ToString = "-1" Then
                cboSubgroup.SelectedIndex = cboSubgroup.Items.Count - 1
            Else
                cboSubgroup.SelectedIndex = ms_Subgroup.IndexOf(mo_Theme.SubgroupNId(0).ToString)
            End If
            ' Set after the combos, so the stored name replaces nothing; SetThemeTitle skipped
            ' retitling while loading an existing theme.
            txtTheme.Text = mo_Theme.Name
        End If

        nudXOffset.Value = mo_Theme.X_Offset
        nudYOffset.Value = mo_Theme.Y_Offset
        ' Must be True before the check box is restored, because the criteria handler it triggers
        ' builds the legend grid only once this flag is set.
        mb_FormLoad = True
        chkMultiLegend.Checked = mo_Theme.MultiLegend
        ' If the box stays unchecked no CheckedChanged event fires, so the criteria combo and grid
        ' are disabled here directly.
        If chkMultiLegend.Checked = False Then
            cboMultiLegendCriteria.Enabled = chkMultiLegend.Checked
            dgvMultiLegend.Enabled = chkMultiLegend.Checked
        End If
    End Sub

    ''' <summary>
    ''' Applies language strings to tooltips and captions and builds the criteria combo: index 0 is
    ''' source, index 1 is subgroup, and each MD_SRC caption key follows.
    ''' </summary>
    Private Sub ApplylanguageSettings()
        Dim liLoop As Integer
        Dim loLangDoc As Xml.XmlDocument = GetLanguageFile()

        ' Assign Language String to Tooltip...
        Dim loToolTip As New ToolTip
        With loToolTip
            .SetToolTip(rbColor, GetLngStringValue(loLangDoc, "COLOR")) '// "Color")
            .SetToolTip(rbHatch, GetLngStringValue(loLangDoc, "HATCH")) '// "Hatching")
            .SetToolTip(rbDotDensity, GetLngStringValue(loLangDoc, "DOTDENSITY")) '// "Dot Density")
            .SetToolTip(rbChart, GetLngStringValue(loLangDoc, "CHART")) '// "Chart")
            .SetToolTip(rbSymbol, GetLngStringValue(loLangDoc, "ADVMAP_SYMBOL")) '// "Symbol")
            .SetToolTip(rbLabel, GetLngStringValue(loLangDoc, "LABEL")) '// "Label")
            .SetToolTip(btnApply, GetLngStringValue(loLangDoc, "OK")) '// "OK")
            .SetToolTip(btnCancel, GetLngStringValue(loLangDoc, "CANCEL")) '// "Cancel")
        End With

        ' Assign Language String to Controls...
        Me.Text = GetLngStringValue(loLangDoc, "THEME") '"Theme")
        lblTheme.Text = GetLngStringValue(loLangDoc, "MAPTHEME")
        '//"Theme")
        lblIndicator.Text = GetLngStringValue(loLangDoc, "INDICATOR")
        '//"Indicator")
        lblSubgroups.Text = GetLngStringValue(loLangDoc, "SUBGROUP")
        '//"Subgroups")
        lblUnits.Text = GetLngStringValue(loLangDoc, "UNIT")
        '//"Unit")
        lblThemeType.Text = GetLngStringValue(loLangDoc, "THEMETYPE")
        '//"Theme Type")
        lblCentroid.Text = GetLngStringValue(loLangDoc, "ADVMAP_POS_CENTROID")
        '//"Position from Centroid")
        lblXOffset.Text = GetLngStringValue(loLangDoc, "ADVMAP_X_OFFSET")
        '//"X Offset")
        lblYOffset.Text = GetLngStringValue(loLangDoc, "ADVMAP_Y_OFFSET")
        '//"Y Offset")
        chkMultiLegend.Text = GetLngStringValue(loLangDoc, "ADVMAP_MUL_LEGEND")
        '//"Use MultiColor Legend")
        lblMultiLegendCriteria.Text = GetLngStringValue(loLangDoc, "ADVMAP_CRITERIA")
        '//"MultiColor Criteria")

        cboMultiLegendCriteria.Items.Clear()
        cboMultiLegendCriteria.Items.Add(GetLngStringValue(loLangDoc, "SOURCECOMMON"))
        cboMultiLegendCriteria.Items.Add(GetLngStringValue(loLangDoc, "SUBGROUP"))
        ' '//"Subgroup")

        Dim loMDCaptionKeys(goMDCaption.Keys.Count - 1) As Object
        Dim lsMDSrcKeys As String = ""
        ' Keys are copied into an array so they can be tested by position.
        goMDCaption.Keys.CopyTo(loMDCaptionKeys, 0)
        For liLoop = 0 To loMDCaptionKeys.Length - 1
            ' Case-insensitive prefix test on each caption key name.
            If loMDCaptionKeys(liLoop).ToString.ToUpper.StartsWith("MD_SRC") Then
                ' Matching keys are joined with commas and then split; for example keys K1 and K2
                ' give "K1,K2" and then two entries, which land at combo indexes 2 and 3.
                If lsMDSrcKeys = "" Then
                    lsMDSrcKeys += loMDCaptionKeys(liLoop)
                Else
                    lsMDSrcKeys += ("," & loMDCaptionKeys(liLoop))
                End If
            End If
        Next
        ' With no matching key moMDSrcKeys stays Nothing and the combo holds only the two fixed
        ' criteria.
        If lsMDSrcKeys <> "" Then
            moMDSrcKeys = lsMDSrcKeys.Split(CChar(","))
            For liLoop = 0 To moMDSrcKeys.Length - 1
                cboMultiLegendCriteria.Items.Add(goMDCaption(moMDSrcKeys(liLoop)))
            Next
        End If
        loToolTip = Nothing
        loLangDoc = Nothing
    End Sub


    ''' <summary>
    ''' Handles all six type buttons; AutoSize is turned off on each and back on only for the button
    ''' that raised the event.
    ''' </summary>
    Private Sub ThemeType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbColor.CheckedChanged, rbHatch.CheckedChanged, rbChart.CheckedChanged, rbDotDensity.CheckedChanged, rbLabel.CheckedChanged, rbSymbol.CheckedChanged
        rbColor.AutoSize = False
        rbHatch.AutoSize = False
        rbDotDensity.AutoSize = False
        rbChart.AutoSize = False
        rbSymbol.AutoSize = False
        rbLabel.AutoSize = False

        CType(sender, System.Windows.Forms.RadioButton).AutoSize = True

        ' A chart theme has no subgroup choice; Apply sends "-1" as the subgroup for charts.
        If rbChart.Checked Then
            cboSubgroup.Enabled = False
        Else
            cboSubgroup.Enabled = True
        End If

        ' Offsets apply only to symbol and label themes.
        If rbSymbol.Checked Or rbLabel.Checked Then
            pnlOffset.Enabled = True
        Else
            pnlOffset.Enabled = False
        End If

        If rbColor.Checked Then
            pnlMultiLegend.Enabled = True
        Else
            ' Leaving the color type unchecks multi-legend, and its handler clears the criterion.
            chkMultiLegend.Checked = False
            pnlMultiLegend.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Refills units for the chosen indicator, which in turn drives the subgroup refill.
    ''' </summary>
    Private Sub cboIndicator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIndicator.SelectedIndexChanged
        cboUnit.Items.Clear()
        ms_Unit.Clear()
        mo_DataView.RowFilter = "Indicator_NId = " & ms_Indicator(cboIndicator.SelectedIndex)
        Dim drv As Data.DataRowView
        For Each drv In mo_DataView
            If Not ms_Unit.Contains(drv("Unit_NId").ToString) Then
                ms_Unit.Add(drv("Unit_NId").ToString)
                cboUnit.Items.Add(drv("Unit_Name"))
            End If
        Next

        ' A select-all item is added only when there are two or more units; the integer -1 is
        ' stored as the string "-1" in ms_Unit at the matching position.
        If cboUnit.Items.Count > 1 Then
            ms_Unit.Add(-1)
            ' '//"All")
            cboUnit.Items.Add(GetLngStringValue(GetLanguageFile(), "SELECTALL"))
        End If
        ' After load, a new indicator resets the unit to the first item, which refills subgroups,
        ' and any chosen legend criterion is rebuilt for the new indicator.
        If mb_FormLoad Then
            cboUnit.SelectedIndex = 0
            If chkMultiLegend.Checked And cboMultiLegendCriteria.SelectedIndex > -1 Then
                cboMultiLegendCriteria_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If

        drv = Nothing
        ' Cleared so later handlers and Apply see every row.
        mo_DataView.RowFilter = ""
    End Sub


    ''' <summary>
    ''' Refills subgroups for the chosen indicator and unit.
    ''' </summary>
    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        cboSubgroup.Items.Clear()
        ms_Subgroup.Clear()
        ' The select-all unit ("-1") filters by indicator only, so subgroups from every unit of
        ' that indicator are listed once each.
        If CDbl(ms_Unit(cboUnit.SelectedIndex)) = -1 Then
            mo_DataView.RowFilter = "Indicator_NId = " & ms_Indicator(cboIndicator.SelectedIndex)
        Else
            mo_DataView.RowFilter = "Indicator_NId = " & ms_Indicator(cboIndicator.SelectedIndex) & " AND  Unit_NId = " & ms_Unit(cboUnit.SelectedIndex)
        End If
        Dim drv As Data.DataRowView
        For Each drv In mo_DataView
            If Not ms_Subgroup.Contains(drv("Subgroup_Val_NId").ToString) Then
                ms_Subgroup.Add(drv("Subgroup_Val_NId").ToString)
                cboSubgroup.Items.Add(drv("Subgroup_Val"))
            End If
        Next

        ' Same select-all rule as units: only when there are two or more subgroups.
        If cboSubgroup.Items.Count > 1 Then
            ms_Subgroup.Add(-1)
            '//"All")
            cboSubgroup.Items.Add(GetLngStringValue(GetLanguageFile(), "SELECTALL"))
        End If
        If mb_FormLoad Then
            cboSubgroup.SelectedIndex = 0
            ' The subgroup rows depend on the unit, so a subgroup legend grid is rebuilt.
            If chkMultiLegend.Checked And cboMultiLegendCriteria.SelectedIndex = 1 Then
                cboMultiLegendCriteria_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If

        drv = Nothing
        mo_DataView.RowFilter = ""
    End Sub

    Private Sub cboSubgroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubgroup.SelectedIndexChanged
        SetThemeTitle()
    End Sub

    ''' <summary>
    ''' Builds the theme name from the combo texts, for example "Indicator - Unit - Subgroup", or
    ''' without the subgroup for charts.
    ''' </summary>
    Private Sub SetThemeTitle()
        ' A new theme is always retitled; an existing theme keeps its stored name until loading
        ' has finished.
        If Not mb_FormLoad And Not mi_ThemeIndex = -1 Then
            Exit Sub
        End If
        If rbChart.Checked Then
            txtTheme.Text = cboIndicator.Text & " - " & cboUnit.Text
        Else
            txtTheme.Text = cboIndicator.Text & " - " & cboUnit.Text & " - " & cboSubgroup.Text
        End If
    End Sub

    ''' <summary>
    ''' Checking restores the theme's stored criterion code: "" selects nothing, "SRC" index 0,
    ''' "SGP" index 1, and any other code the position of that key in moMDSrcKeys plus 2.
    ''' </summary>
    Private Sub chkMultiLegend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiLegend.CheckedChanged
        If chkMultiLegend.Checked = False Then
            cboMultiLegendCriteria.SelectedIndex = -1
        Else
            Select Case mo_Theme.MultiLegendCriteria
                Case ""
                    cboMultiLegendCriteria.SelectedIndex = -1
                Case "SRC"
                    cboMultiLegendCriteria.SelectedIndex = 0
                Case "SGP"
                    cboMultiLegendCriteria.SelectedIndex = 1
                Case Else
                    ' For example a stored code equal to moMDSrcKeys(1) selects index 3.
                    cboMultiLegendCriteria.SelectedIndex = Array.IndexOf(moMDSrcKeys, mo_Theme.MultiLegendCriteria) + 2
            End Select
        End If
        cboMultiLegendCriteria.Enabled = chkMultiLegend.Checked
        dgvMultiLegend.Enabled = chkMultiLegend.Checked
    End Sub

    ''' <summary>
    ''' Rebuilds the legend grid for the chosen criterion, with hidden key column 0, check box
    ''' column 1 and visible label column 2.
    ''' </summary>
    Private Sub cboMultiLegendCriteria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMultiLegendCriteria.SelectedIndexChanged
        If mb_FormLoad = False Then Exit Sub
        dgvMultiLegend.Rows.Clear()
        dgvMultiLegend.Columns.Clear()

        Dim ldgvTextColumn As New DataGridViewTextBoxColumn
        Dim ldgvCheckBoxColumn As New DataGridViewCheckBoxColumn
        ldgvTextColumn.Visible = False
        ldgvTextColumn.ReadOnly = True
        ' Columns are added as clones, so the two template columns can be changed and reused for
        ' the next column.
        dgvMultiLegend.Columns.Add(ldgvTextColumn.Clone)
        ldgvCheckBoxColumn.Width = 50
        ldgvCheckBoxColumn.ReadOnly = False
        dgvMultiLegend.Columns.Add(ldgvCheckBoxColumn.Clone)
        ldgvTextColumn.Visible = True
        ldgvTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvMultiLegend.Columns.Add(ldgvTextColumn.Clone)
        dgvMultiLegend.Columns(1).HeaderText = ""
        dgvMultiLegend.Columns(2).HeaderText = cboMultiLegendCriteria.Text

        Dim ldgvRow As DataGridViewRow = New DataGridViewRow
        Dim lsc_Values As New Specialized.StringCollection()
        Dim liCount As Integer
        Select Case cboMultiLegendCriteria.SelectedIndex
            ' No criterion leaves the grid with its columns and no rows.
            Case -1

            Case 0
                ' The list is fetched once with the user's FilterBySource setting switched off,
                ' and the setting is restored right after.
                If IsNothing(moDvSource) Then
                    Dim lbFilterSource As Boolean = goUserSelection.FilterBySource
                    goUserSelection.FilterBySource = False
                    moDvSource = ExecuteMethod("Data_GetUniqueList", Queries.SelectionType.Indicator)
                    goUserSelection.FilterBySource = lbFilterSource
                End If
                moDvSource.RowFilter = ""
                ' If the filter expression fails, the exception is ignored and the unfiltered list
                ' is used.
                Try
                    moDvSource.RowFilter = "Indicator_NId = " & ms_Indicator(cboIndicator.SelectedIndex)
                Catch ex As Exception
                End Try

                Dim drv As DataRowView
                For Each drv In moDvSource
                    ' One row per distinct IC_Name; liCount tracks the row just added.
                    If Not lsc_Values.Contains(drv("IC_Name").ToString()) Then
                        lsc_Values.Add(drv("IC_Name"))
                        dgvMultiLegend.Rows.Add(ldgvRow.Clone())
                        dgvMultiLegend.Rows(liCount).Cells(0).Value = drv("IC_Name")
                        ' For a theme that already has multi-legends, only values with a saved
                        ' legend start checked; otherwise every row starts checked.
                        If mo_Theme.MultiLegend Then
                            dgvMultiLegend.Rows(liCount).Cells(1).Value = mo_Theme.MultiLegendCol.ContainsKey(drv("IC_Name"))
                        Else
                            dgvMultiLegend.Rows(liCount).Cells(1).Value = True
                        End If
                        dgvMultiLegend.Rows(liCount).Cells(2).Value = drv("IC_Name")
                        liCount += 1
                    End If
                Next
                drv = Nothing
            Case 1
                ' The upper bound skips the trailing select-all item; for example 3 subgroups plus
                ' select-all give 4 items and rows 0 to 2, and a single item gives row 0.
                For liCount = 0 To cboSubgroup.Items.Count - IIf(cboSubgroup.Items.Count = 1, 1, 2)
                    dgvMultiLegend.Rows.Add(ldgvRow.Clone())
                    dgvMultiLegend.Rows(liCount).Cells(0).Value = cboSubgroup.Items(liCount)
                    If mo_Theme.MultiLegend Then
                        dgvMultiLegend.Rows(liCount).Cells(1).Value = mo_Theme.MultiLegendCol.ContainsKey(cboSubgroup.Items(liCount))
                    Else
                        dgvMultiLegend.Rows(liCount).Cells(1).Value = True
                    End If
                    dgvMultiLegend.Rows(liCount).Cells(2).Value = cboSubgroup.Items(liCount)
                Next
            Case Else
                liCount = 0
                ' Seeded with an empty string so metadata entries with an empty value get no row.
                Dim lsc_Values_Base As New ArrayList
                lsc_Values_Base.Add("")
                Dim ldrv_Enumerator As IDictionaryEnumerator = goMDSource.GetEnumerator
                While ldrv_Enumerator.MoveNext()
                    ' Each goMDSource value is a Hashtable of metadata; one row is added per
                    ' distinct value under the selected MD_SRC key.
                    Dim loCurrentMD As Hashtable = ldrv_Enumerator.Value
                    If loCurrentMD.ContainsKey(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2)) AndAlso _
                            Not lsc_Values_Base.Contains(loCurrentMD(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2))) Then
                        lsc_Values_Base.Add(loCurrentMD(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2)))
                        dgvMultiLegend.Rows.Add(ldgvRow.Clone())
                        dgvMultiLegend.Rows(liCount).Cells(0).Value = loCurrentMD(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2))
                        If mo_Theme.MultiLegend = False Then
                            dgvMultiLegend.Rows(liCount).Cells(1).Value = True
                        Else
                            dgvMultiLegend.Rows(liCount).Cells(1).Value = mo_Theme.MultiLegendCol.ContainsKey(loCurrentMD(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2)))
                        End If
                        dgvMultiLegend.Rows(liCount).Cells(2).Value = loCurrentMD(moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2))
                        liCount += 1
                    End If
                    loCurrentMD = Nothing
                End While
        End Select
    End Sub

    ''' <summary>
    ''' Validates the name, recreates the theme in the map when needed, then writes name, offsets
    ''' and multi-legend settings before closing.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim lenTheme As Galtario.Userinterface.Mapping.ThemeType
        mb_Apply = False
        If rbColor.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.Color
        End If
        If rbHatch.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.Hatch
        End If
        If rbDotDensity.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.DotDensity
        End If
        If rbChart.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.Chart
        End If
        If rbSymbol.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.Symbol
        End If
        If rbLabel.Checked Then
            lenTheme = Galtario.Userinterface.Mapping.ThemeType.Label
        End If
        ' A blank or whitespace-only name keeps the dialog open with focus on the name box.
        If txtTheme.Text.Trim = "" Then
            ' '//"Entry cannot be blank.")
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtTheme.Focus()
            Exit Sub
        End If

        ' A new theme, or an edited one whose indicator, unit, subgroup or type changed, is
        ' rebuilt through CreateTheme; otherwise the existing object is updated in place below.
        If mi_ThemeIndex = -1 Or (mi_ThemeIndex > -1 And (ms_Indicator(cboIndicator.SelectedIndex) <> mo_Theme.IndicatorNId(0) _
            Or CDbl(ms_Unit(cboUnit.SelectedIndex)) <> mo_Theme.UnitNId _
            Or ms_Subgroup(cboSubgroup.SelectedIndex) <> mo_Theme.SubgroupNId(0) Or lenTheme <> mo_Theme.Type)) Then

            Dim lsSubgroupNid As String = ""
            ' Charts always use all subgroups; for other types the trailing select-all item also
            ' means "-1".
            If lenTheme = Galtario.Userinterface.Mapping.ThemeType.Chart Then
                lsSubgroupNid = "-1"
            Else
                If cboSubgroup.Items.Count > 1 And cboSubgroup.SelectedIndex = cboSubgroup.Items.Count - 1 Then
                    lsSubgroupNid = "-1"
                Else
                    lsSubgroupNid = ms_Subgroup(cboSubgroup.SelectedIndex)
                End If
            End If

            Cursor = Cursors.WaitCursor
            Try
                mo_Theme.Name = txtTheme.Text

                If mi_ThemeIndex = -1 Then
                    mo_Theme = mo_Map.CreateTheme(ms_Indicator(cboIndicator.SelectedIndex), ms_Unit(cboUnit.SelectedIndex), lsSubgroupNid, lenTheme, -1)
                Else
                    If lenTheme = Galtario.Userinterface.Mapping.ThemeType.Color And mo_Map.Themes(mi_ThemeIndex).Type <> Galtario.Userinterface.Mapping.ThemeType.Color Then
                        ' The new color theme is created at 0, which leaves the old one at
                        ' mi_ThemeIndex + 1 for removal; if creation fails the old one is kept.
                        mo_Theme = mo_Map.CreateTheme(ms_Indicator(cboIndicator.SelectedIndex), ms_Unit(cboUnit.SelectedIndex), lsSubgroupNid, lenTheme, -1)
                        mo_Map.Themes.RemoveAt(mi_ThemeIndex + 1)
                        mi_ThemeIndex = 0
                    Else
                        ' Passing the current index puts the replacement there and pushes the old
                        ' theme to the next position, which is then removed, so the theme keeps
                        ' its place.
                        mo_Theme = mo_Map.CreateTheme(ms_Indicator(cboIndicator.SelectedIndex), ms_Unit(cboUnit.SelectedIndex), lsSubgroupNid, lenTheme, mi_ThemeIndex)
                        mo_Map.Themes.RemoveAt(mi_ThemeIndex + 1)

                        '' find the color theme and set it visible if no color theme is visible
                        Dim liColorThemeIndex As Integer = -1
                        Dim lbColorThemeExist As Boolean = False

                        ' After the scan liColorThemeIndex holds the last color theme, and
                        ' lbColorThemeExist is set if any color theme is visible.
                        For liIndex As Integer = 0 To mo_Map.Themes.Count - 1
                            If mo_Map.Themes(liIndex).Type = Galtario.Userinterface.Mapping.ThemeType.Color Then
                                liColorThemeIndex = liIndex
                                If mo_Map.Themes(liIndex).Visible = True Then
                                    lbColorThemeExist = True
                                End If
                            End If
                        Next
                        ' If color themes exist but none is visible, the last one is made visible.
                        If liColorThemeIndex <> -1 And lbColorThemeExist = False Then
                            mo_Map.Themes(liColorThemeIndex).Visible = True
                        End If

                        ' A non-color theme above the color theme is moved with Themes.Move to the
                        ' color theme's index, and that index becomes ModifiedThemeIndex; for
                        ' example an edited theme at 0 with color at 2 ends up at 2.
                        If mo_Map.Themes(mi_ThemeIndex).Type <> Galtario.Userinterface.Mapping.ThemeType.Color And liColorThemeIndex <> -1 AndAlso mi_ThemeIndex < liColorThemeIndex Then
                            '' Current color theme is not at modified theme
                            mo_Map.Themes.Move(mi_ThemeIndex, liColorThemeIndex)
                            mi_ThemeIndex = liColorThemeIndex
                        End If
                    End If
                End If

            Catch exErr As Exception
                Cursor = Cursors.Default
                ' Message "3" means the entry already exists and "5" means no records. Any other
                ' failure shows its own message. In all cases the dialog stays open.
                If exErr.Message = "3" Then
                    ' '//"Entry already exists.")
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ElseIf exErr.Message = "5" Then
                    ' '//"No records found!")
                    ShowMsg(MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Else
                    MessageBox.Show(exErr.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Exit Sub

            End Try

            ' Restores the cursor on the success path, just as the error path does.
            Cursor = Cursors.Default
        End If

        ' Written to whichever object mo_Theme now holds: the newly created theme or the unchanged
        ' original.
        mo_Theme.Name = txtTheme.Text
        m_ThemeType = mo_Theme.Type
        mo_Theme.X_Offset = nudXOffset.Value
        mo_Theme.Y_Offset = nudYOffset.Value
        Dim loLegend As Galtario.Userinterface.Mapping.Legends
        If chkMultiLegend.Checked Then
            mo_Theme.MultiLegend = True
            ' Inverse of the mapping in chkMultiLegend_CheckedChanged, so a reopened dialog
            ' restores the same criterion.
            Select Case cboMultiLegendCriteria.SelectedIndex
                Case -1
                    mo_Theme.MultiLegendCriteria = ""
                Case 0
                    mo_Theme.MultiLegendCriteria = "SRC"
                Case 1
                    mo_Theme.MultiLegendCriteria = "SGP"
                Case Else
                    mo_Theme.MultiLegendCriteria = moMDSrcKeys(cboMultiLegendCriteria.SelectedIndex - 2)
            End Select

            ' Rebuilt from scratch so that unchecked rows lose their legends.
            mo_Theme.MultiLegendCol.Clear()

            For liCounter As Integer = 0 To dgvMultiLegend.RowCount - 1 Step 1
                If dgvMultiLegend.Rows(liCounter).Cells(1).Value = True Then
                    If Not mo_Theme.MultiLegendCol.ContainsKey(dgvMultiLegend.Rows(liCounter).Cells(0).Value) Then
                        ' Each checked key gets its own copy of the theme's legend set, recoloured
                        ' below by grid row position rather than by how many rows are checked.
                        mo_Theme.MultiLegendCol.Add(dgvMultiLegend.Rows(liCounter).Cells(0).Value, mo_Theme.Legends.Clone)
                        loLegend = mo_Theme.MultiLegendCol(dgvMultiLegend.Rows(liCounter).Cells(0).Value)
                        '// to add the New legend color as the first color

                        Dim loLegendColor As Color

                        ' Row 1 gets inverted base colors in reverse order, with the last class
                        ' keeping the base color; with 3 classes item 0 is the inverse of base 1,
                        ' item 1 the inverse of base 0 and item 2 is base 2, and (10,20,30)
                        ' inverts to (245,235,225).
                        If liCounter = 1 Then
                            For liLegendCount As Integer = 0 To loLegend.Count - 1 Step 1
                                If liLegendCount = loLegend.Count - 1 Then
                                    loLegend.Item(liLegendCount).Color = mo_Theme.Legends.Item(liLegendCount).Color
                                Else
                                    loLegendColor = mo_Theme.Legends(loLegend.Count - 2 - liLegendCount).Color
                                    loLegendColor = Color.FromArgb(255 - loLegendColor.R, 255 - loLegendColor.G, 255 - loLegendColor.B)
                                    loLegend.Item(liLegendCount).Color = loLegendColor
                                End If
                            Next
                        ElseIf liCounter > 1 Then
                            ' Rows from 2 onward take, for each class, the sum of that class's
                            ' color over earlier rows that have legends, divided by the row
                            ' position; for example at row 2 with earlier reds 100 and 200 the red
                            ' becomes 150.
                            Dim lrC As Integer
                            Dim lrg As Integer
                            Dim lrb As Integer

                            For liLegendCount As Integer = 0 To loLegend.Count - 1 Step 1
                                lrC = 0
                                lrg = 0
                                lrb = 0
                                '//To add middile value of all exist color for new color
                                For liexist As Integer = 0 To liCounter - 1 Step 1
                                    ' Lookup failures for an earlier row are ignored and add
                                    ' nothing to the sums.
                                    Try
                                        If mo_Theme.MultiLegendCol.ContainsKey(dgvMultiLegend.Rows(liexist).Cells(0).Value) Then
                                            lrC += CType(mo_Theme.MultiLegendCol.Item(dgvMultiLegend.Rows(liexist).Cells(0).Value), Galtario.Userinterface.Mapping.Legends).Item(liLegendCount).Color.R
                                            lrg += CType(mo_Theme.MultiLegendCol.Item(dgvMultiLegend.Rows(liexist).Cells(0).Value), Galtario.Userinterface.Mapping.Legends).Item(liLegendCount).Color.G
                                            lrb += CType(mo_Theme.MultiLegendCol.Item(dgvMultiLegend.Rows(liexist).Cells(0).Value), Galtario.Userinterface.Mapping.Legends).Item(liLegendCount).Color.B
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Next
                                lrC /= liCounter
                                lrg /= liCounter
                                lrb /= liCounter

                                ' An averaged black falls back to the base legend color.
                                If lrC = 0 And lrg = 0 And lrb = 0 Then
                                    loLegend.Item(liLegendCount).Color = mo_Theme.Legends.Item(liLegendCount).Color
                                Else
                                    loLegend.Item(liLegendCount).Color = Color.FromArgb(lrC, lrg, lrb)
                                End If
                            Next
                        End If
                        loLegend = Nothing
                    End If
                End If
            Next

            '// to check that there is atleast one country into dagaview
            If mo_Theme.MultiLegendCol.Count = 0 Then
                mo_Theme.MultiLegend = False
                mo_Theme.MultiLegendCriteria = ""
                mo_Theme.MultiLegendCol.Clear()
            End If

        Else
            mo_Theme.MultiLegend = False
            mo_Theme.MultiLegendCriteria = ""
            mo_Theme.MultiLegendCol.Clear()
        End If
        ' Reached only after all settings were written; the dialog then closes.
        mb_Apply = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without setting mb_Apply, so Apply reports False.
        Me.Close()
    End Sub

End Class
