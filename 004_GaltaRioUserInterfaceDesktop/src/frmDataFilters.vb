' Builds a numeric filter on data values and stores it in the shared user selection. The user sets
' it either per row of a grid (From/To ranges per indicator or per IUS) or with one global
' comparison chosen in a combo box with one or two value boxes, plus a most-recent toggle. Load
' snapshots the current filter string and grid table, fills the combo, and ActivateForm builds the
' grid and records the filter text as it stood at open. OK rebuilds the condition text, where the
' grid wins over the combo, writes it to goUserSelection.Filters and raises changeRequired. Cancel
' restores the snapshots, and Reset clears everything and then runs OK.
Imports System.Globalization
Imports System.Xml
Imports System.Threading
Imports System.Data
Imports GaltaRio.UserInterface.Queries
Imports DI5_DB
Imports DI5_MessageBox
Imports Galtario.Userinterface.Classes
Imports Infragistics.Win.UltraWinGrid

Public Class frmDataFilters
  Inherits RTLForm
  ''' <summary>
  ''' Filter text worked out in ActivateForm when the form opens; OK compares the newly built text
  ''' against it to decide whether anything changed.
  ''' </summary>
  Private sFilter As String
    Private mbResetData As Boolean
    ''' <summary>
    ''' Becomes True when OK detects a difference or Reset runs, and is forced False by Cancel; read
    ''' through changeRequired.
    ''' </summary>
    Private mbChangeRequired As Boolean
  ''' <summary>
  ''' Whether the filter type was MostRecent at open; OK compares chkMRD against this, so only a
  ''' real toggle counts as a change.
  ''' </summary>
  Private mbMRDInitialState As Boolean
  ''' <summary>
  ''' True when NormalDeleted was non-empty at open, so OK can count its later clearing (by Reset)
  ''' as a change.
  ''' </summary>
  Private mbNormalDeletedUsed As Boolean
  ''' <summary>
  ''' Created lazily by whichever of ApplyLanguageSettings or btnShowInd_Click runs first, then
  ''' reused.
  ''' </summary>
  Private oToolTip As ToolTip

    Public Sub New()
        InitializeComponent()
        ' Mirrors the whole form for right-to-left languages when the global gbRTL flag is set.
        Mirrored = gbRTL
    End Sub

#Region "Public Properties - Data Filter Form"
  Public ReadOnly Property changeRequired() As Boolean
    Get
      changeRequired = mbChangeRequired
    End Get
  End Property
    Public ReadOnly Property ResetData() As Boolean
        Get
            ResetData = mbResetData
        End Get
    End Property

#End Region ' Public Properties - Data Filter Form

#Region "Form Load"
  ''' <summary>
  ''' Set together with btnShowInd.Tag; the grid and filter builders test the Tag, not this flag.
  ''' </summary>
  Private mbHideInd As Boolean
  ''' <summary>
  ''' Deep copy of the grid table taken at load, so Cancel can put back rows and From/To values the
  ''' user has since edited.
  ''' </summary>
  Private moIUSFilters As DataTable
  ''' <summary>
  ''' Filter string as it stood before the form opened; Cancel writes it back unchanged.
  ''' </summary>
  Private msFiltersAtLoad As String
    Private Sub frmDataFilters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        msFiltersAtLoad = goUserSelection.Filters
        ' With no cached table, or a cached table keyed by Indicator_NId, the form starts in
        ' indicator mode ("I_SHOW"); a table without that column is IUS-level, so IUS mode is
        ' restored to match it.
        If IsNothing(goIUSFilters) OrElse goIUSFilters.Columns.Contains("Indicator_NId") Then
            mbHideInd = False
            btnShowInd.Tag = "I_SHOW"
            SetShowIndImage("IUS_normal.png")

        Else
            mbHideInd = True
            btnShowInd.Tag = "I_HIDE"
            SetShowIndImage("IUS_down.png")
        End If
        ' The combo must hold its items before ActivateForm, because SetDataFilterValue may set
        ' its SelectedIndex.
        FillComboFilters()
            ActivateForm()
            If Not IsNothing(goIUSFilters) Then
                ' Taken after ActivateForm, so a table that FillFilterGrid had to query is
                ' captured as well.
                moIUSFilters = goIUSFilters.Copy
            End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Grid ranges take precedence; the combo filter is only considered when no grid row yields
        ' a condition.
        Dim sNewFilter As String = GetIUSFilterValue()
        If sNewFilter.Length > 0 Then
            If sFilter <> sNewFilter Then
                goUserSelection.Filters = sNewFilter
                mbChangeRequired = True
            End If
        Else

            ' IsDataFilterBlank returns False when an operator is chosen but a required value box
            ' is empty, so this blocks OK with an error and leaves the form open.
            If Not IsDataFilterBlank() Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If

            sNewFilter = GetDataFilterValue()
            If sNewFilter.Length > 0 Then
                If (sFilter <> sNewFilter) Then
                    goUserSelection.Filters = sNewFilter
                    mbChangeRequired = True
                    ' Stores the combo state as index{#}first[{#}second], for example Between 10
                    ' and 20 becomes "1{#}10{#}20", which SetDataFilterValue splits back on the
                    ' next open.
                    gsDataFilter = cmbFilter.SelectedIndex & "{#}" & txtFValue.Text
                    If txtSValue.Visible = True Then
                        gsDataFilter = gsDataFilter & "{#}" & txtSValue.Text
                    End If
                End If
            Else
                ' Neither source gave a condition, so the filter is cleared; it only counts as a
                ' change if there was a filter at open.
                goUserSelection.Filters = ""
                If sFilter <> goUserSelection.Filters Then
                    mbChangeRequired = True
                    gsDataFilter = ""
                End If

            End If
        End If
        If chkMRD.Checked <> mbMRDInitialState Then
            mbChangeRequired = True
            If chkMRD.Checked = True Then
                goUserSelection.FilterType = CurrentFilterType.MostRecent
            Else
                goUserSelection.FilterType = CurrentFilterType.None
            End If
        End If
        ' NormalDeleted was set at open and is now empty, which forces a reload even if the filter
        ' text is unchanged.
        If mbNormalDeletedUsed AndAlso goUserSelection.NormalDeleted.Length = 0 Then
            mbChangeRequired = True
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the loaded grid table and filter string and reports no change, discarding every
    ''' edit made in the form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not IsNothing(moIUSFilters) Then
            goIUSFilters = moIUSFilters
        End If
        goUserSelection.Filters = msFiltersAtLoad
        mbChangeRequired = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears all shared filter state and the controls, requeries a fresh grid (goIUSFilters is
    ''' Nothing), then runs OK, which finds no grid or combo condition and writes an empty filter.
    ''' The two flags are set after OK returns, so they end True whatever OK computed.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        goUserSelection.FilterType = CurrentFilterType.None
        goUserSelection.NormalDeleted = ""
        chkMRD.Checked = False
        goIUSFilters = Nothing
        gsDataFilter = ""
        cmbFilter.SelectedIndex = 0
        txtFValue.Visible = False
        txtSValue.Visible = False
        lblAnd.Visible = False
        goUserSelection.Filters = ""
        FillFilterGrid()
        Call btnOk_Click(Nothing, Nothing)
        mbChangeRequired = True
            mbResetData = True
    End Sub

    Private Sub cmbFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' Indexes follow FillComboFilters: 0 None, 1 Between, 2 Greater than, 3 Less than, 4 Equal
        ' to. Value boxes are placed on the combo's row, each 7 pixels after the previous control.
        Select Case cmbFilter.SelectedIndex
            Case 0
                txtFValue.Visible = False
                txtSValue.Visible = False
                lblAnd.Visible = False
            Case 1
                txtFValue.Left = cmbFilter.Left + cmbFilter.Width + 7
                txtFValue.Top = cmbFilter.Top
                lblAnd.Top = cmbFilter.Top
                lblAnd.Left = txtFValue.Left + txtFValue.Width + 7
                txtSValue.Top = cmbFilter.Top
                txtSValue.Left = lblAnd.Left + lblAnd.Width + 7
                txtFValue.Visible = True
                lblAnd.Visible = True
                txtSValue.Visible = True
            Case 2
                txtFValue.Left = cmbFilter.Left + cmbFilter.Width + 7
                txtFValue.Top = cmbFilter.Top
                txtFValue.Visible = True
                lblAnd.Visible = False
                txtSValue.Visible = False
            Case 3
                txtFValue.Left = cmbFilter.Left + cmbFilter.Width + 7
                txtFValue.Top = cmbFilter.Top
                txtFValue.Visible = True
                lblAnd.Visible = False
                txtSValue.Visible = False
            Case 4
                txtFValue.Left = cmbFilter.Left + cmbFilter.Width + 7
                txtFValue.Top = cmbFilter.Top
                txtFValue.Visible = True
                lblAnd.Visible = False
                txtSValue.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Handles filters form show/hide indicator button.
    ''' </summary>
    Private Sub btnShowInd_Click(sender As Object, e As EventArgs) Handles btnShowInd.Click
        If IsNothing(oToolTip) Then
            oToolTip = New ToolTip
        End If
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        ' Toggles between indicator rows and IUS rows; the tooltip names the mode the next click
        ' switches to.
        If btnShowInd.Tag = "I_SHOW" Then
            mbHideInd = True
            btnShowInd.Tag = "I_HIDE"
            SetShowIndImage("IUS_down.png")
            oToolTip.SetToolTip(btnShowInd, GetLngStringValue(xmlDoc, "SHOW_INDICATOR"))
        Else
            btnShowInd.Tag = "I_SHOW"
            mbHideInd = False
            SetShowIndImage("IUS_normal.png")
            oToolTip.SetToolTip(btnShowInd, GetLngStringValue(xmlDoc, "SHOW_IUS"))
        End If
        ' The two modes key rows on different columns (Indicator_NId or IUSNId), so the existing
        ' filter and table are dropped and the grid is requeried for the new mode.
        goUserSelection.Filters = ""
        goIUSFilters = Nothing
        FillFilterGrid()

    End Sub

    ''' <summary>
    ''' Loads the button image from the common images folder and disposes the previous one after
    ''' replacing it, releasing the file and GDI resources that Image.FromFile holds.
    ''' </summary>
    Private Sub SetShowIndImage(ByVal sFileName As String)
        Dim oOldImage As Image = btnShowInd.Image
        btnShowInd.Image = Image.FromFile(gsFldrCommonImages & sFileName)
        If Not IsNothing(oOldImage) Then
            oOldImage.Dispose()
        End If
    End Sub
#End Region ' Form Load

#Region "UI Data Filter Form"
    Private Sub ActivateForm()
        ' Captures the initial state that OK compares against; this must run before the user edits
        ' anything.
        mbMRDInitialState = (goUserSelection.FilterType = CurrentFilterType.MostRecent)
        mbNormalDeletedUsed = (goUserSelection.NormalDeleted.Length > 0)
        chkMRD.Checked = mbMRDInitialState
        ApplyLanguageSettings()
        FillFilterGrid()

        ' Mirrors OK's precedence: when the grid has no ranges but a filter is active, the combo
        ' is restored from gsDataFilter and its text becomes the baseline.
        sFilter = GetIUSFilterValue()
        If sFilter.Length = 0 And goUserSelection.Filters.Length > 0 Then
            SetDataFilterValue()
            sFilter = GetDataFilterValue()
        End If
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument = GetLanguageFile()

        ApplyFont(Me)
            Try
                pnlBottom.Mirrored = gbRTL
                pnlFilters.Mirrored = gbRTL
                ' CInt(True) is -1 in VB, so Abs gives 1 (RightToLeft.Yes); False gives 0 (No).
                chkMRD.RightToLeft = Math.Abs(CInt(gbRTL))
                TbFilters.Mirrored = gbRTL
                tbpgData.Mirrored = gbRTL
                tbPgSelections.Mirrored = gbRTL
                cmbFilter.RightToLeft = Math.Abs(CInt(gbRTL))
                Me.Text = GetLngStringValue(xmlDoc, "APPLYFILTERS")
                chkMRD.Text = GetLngStringValue(xmlDoc, "MOSTRECENT")
                lblFilters.Text = GetLngStringValue(xmlDoc, "APPLYFILTERS")
                lblAnd.Text = GetLngStringValue(xmlDoc, "AND")
                tbpgData.Text = GetLngStringValue(xmlDoc, "DATAVALUE")
                tbPgSelections.Text = GetLngStringValue(xmlDoc, "IUS")
                If oToolTip Is Nothing Then
                    oToolTip = New ToolTip
                Else
                    oToolTip.RemoveAll()
                End If

                oToolTip.SetToolTip(btnOk, GetLngStringValue(xmlDoc, "OK"))
                oToolTip.SetToolTip(btnCancel, GetLngStringValue(xmlDoc, "CANCEL"))
                oToolTip.SetToolTip(btnReset, GetLngStringValue(xmlDoc, "RESET"))
                If btnShowInd.Tag = "I_HIDE" Then
                    oToolTip.SetToolTip(btnShowInd, GetLngStringValue(xmlDoc, "SHOW_INDICATOR"))
                Else
                    oToolTip.SetToolTip(btnShowInd, GetLngStringValue(xmlDoc, "SHOW_IUS"))
                End If
            Catch ex As Exception

            End Try
            xmlDoc = Nothing
        End Sub
    ''' <summary>
    ''' Design grid to show all the indicators 
    ''' </summary>
    Private Sub Customizegrid()
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        With dgFilters
            .DisplayLayout.GroupByBox.Hidden = True
            .DisplayLayout.Override.RowSizing = RowSizing.AutoFree

            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
            .DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Appearance.BackColor = Color.White
        End With
        Dim oBnd As UltraGridBand
        oBnd = dgFilters.DisplayLayout.Bands(0)
        oBnd.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Dim iCntr1 As Integer
        Dim iCntr As Integer

        ' Hides every column first, then reveals only the five named ones, so the extra query
        ' columns such as the ID keys stay invisible but remain readable by GetIUSFilterValue.
        For iCntr1 = 0 To oBnd.Columns.Count - 1
            oBnd.Columns(iCntr1).Hidden = True
        Next iCntr1
        For iCntr = 0 To oBnd.Columns.Count - 1
            Select Case oBnd.Columns(iCntr).Key.ToLower()
                Case "indicator_name"
                    oBnd.Columns(iCntr).Hidden = False
                    oBnd.Columns(iCntr).CellActivation = Activation.NoEdit
                    oBnd.Columns(iCntr).Header.Caption = GetLngStringValue(xmlDoc, "INDICATOR")
                    oBnd.Columns(iCntr).Width = 100
                    ' Indicator goes first; each later column gets VisiblePosition equal to the
                    ' column count, which moves it to the end, so they line up in band order after
                    ' it.
                    oBnd.Columns(iCntr).Header.VisiblePosition = 0
                Case "unit_name"
                    oBnd.Columns(iCntr).Hidden = False
                    oBnd.Columns(iCntr).CellActivation = Activation.NoEdit
                    oBnd.Columns(iCntr).Header.Caption = GetLngStringValue(xmlDoc, "UNIT")
                    oBnd.Columns(iCntr).Width = 100
                    oBnd.Columns(iCntr).Header.VisiblePosition = oBnd.Columns.Count
                Case "subgroup_val"
                    oBnd.Columns(iCntr).Hidden = False
                    oBnd.Columns(iCntr).CellActivation = Activation.NoEdit
                    oBnd.Columns(iCntr).Header.Caption = GetLngStringValue(xmlDoc, "SUBGROUP")
                    oBnd.Columns(iCntr).Width = 100
                    oBnd.Columns(iCntr).Header.VisiblePosition = oBnd.Columns.Count
                Case "to"
                    oBnd.Columns(iCntr).Hidden = False
                    ' Only From and To are editable; the name columns are display-only.
                    oBnd.Columns(iCntr).CellActivation = Activation.AllowEdit
                    oBnd.Columns(iCntr).Header.Caption = GetLngStringValue(xmlDoc, "TO")
                    oBnd.Columns(iCntr).Width = 50
                    oBnd.Columns(iCntr).Header.VisiblePosition = oBnd.Columns.Count
                Case "from"
                    oBnd.Columns(iCntr).Hidden = False
                    oBnd.Columns(iCntr).CellActivation = Activation.AllowEdit
                    oBnd.Columns(iCntr).Header.Caption = GetLngStringValue(xmlDoc, "FROM")
                    oBnd.Columns(iCntr).Width = 50
                    oBnd.Columns(iCntr).Header.VisiblePosition = oBnd.Columns.Count
            End Select
        Next iCntr

        oBnd = Nothing
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Fills filter grid for all indicators
    ''' </summary>
    Private Sub FillFilterGrid()
        ' A cached table is reused so that typed ranges survive reopening the form; it is only
        ' queried when Nothing.
        If IsNothing(goIUSFilters) Then
            Dim ds As DataView
            If btnShowInd.Tag = "I_SHOW" Then
                ds = ExecuteMethod("GetDistinctIndicators")
            Else
                ds = ExecuteMethod("GetDistinctIUS")
            End If
            With ds.Table.Columns
                ' Added with no type, so these are string columns that start empty for every row.
                .Add("From")
                .Add("To")
            End With
            goIUSFilters = ds.Table
        End If

        dgFilters.DataSource = goIUSFilters
        dgFilters.DataBind()

        Customizegrid()

    End Sub

    Private Sub FillComboFilters()
        Dim xmlDoc As XmlDocument = GetLanguageFile()
        With cmbFilter.Items
            .Add(GetLngStringValue(xmlDoc, "NONE"))
            .Add(GetLngStringValue(xmlDoc, "BETWEEN"))
            .Add(GetLngStringValue(xmlDoc, "GREATERTHAN"))
            .Add(GetLngStringValue(xmlDoc, "LESSTHAN"))
            .Add(GetLngStringValue(xmlDoc, "EQUALTO"))
        End With
        cmbFilter.SelectedIndex = 0
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' For each row: From and To both numeric gives BETWEEN; only To gives &lt;=; only From gives
    ''' &gt;=; otherwise the row's ID joins a not-selected list. For example, row 7 in indicator
    ''' mode with From 10 and To 20 on SQL Server gives " (IUS.Indicator_NId = 7 AND (Data_value
    ''' BETWEEN 10 AND 20))". Row conditions are joined with OR.
    ''' </summary>
    Private Function GetIUSFilterValue() As String
        If IsNothing(dgFilters) Then
            Return ("")
        End If
      Dim sFilter As String = ""
            Dim sNotSelected As String = ""
      Dim sThousandSepOrg, sDecSepOrg As String
      ' Despite the name, this holds the current culture's decimal separator; the Replace calls
      ' swap it for the en-US "." so that SQL receives invariant numbers, for example "1,5"
      ' becomes 1.5 under a comma-decimal culture.
      sThousandSepOrg = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
      sDecSepOrg = (New CultureInfo("en-US")).NumberFormat.NumberDecimalSeparator
      Dim sTo, sFrom As String
      sTo = ""
      sFrom = ""
      For icntr = 0 To dgFilters.Rows.Count - 1
        ' DBNull converts to an empty string, so untouched cells count as length 0.
        sTo = dgFilters.Rows(icntr).Cells("To").Value.ToString()
                sFrom = dgFilters.Rows(icntr).Cells("From").Value.ToString()
        If sTo.Length > 0 AndAlso sFrom.Length > 0 AndAlso IsNumeric(sTo) AndAlso IsNumeric(sFrom) Then
                    If sFilter.Length > 0 Then
                        sFilter = sFilter & " OR "
                    End If
                    If btnShowInd.Tag = "I_SHOW" Then
                        sFilter = sFilter & " (IUS.Indicator_NId = " & dgFilters.Rows(icntr).Cells("Indicator_NId").Value
                    Else
                        sFilter = sFilter & " (IUS.IUSNId = " & dgFilters.Rows(icntr).Cells("IUSNId").Value
                    End If
                    sFilter = sFilter & " AND (" & MakeNumericData(goUserSelection.ServerType, "Data_value") & " BETWEEN "
                    sFilter = sFilter & Replace(sFrom, sThousandSepOrg, sDecSepOrg) & " AND "
                    sFilter = sFilter & Replace(sTo, sThousandSepOrg, sDecSepOrg) & "))"
                ElseIf sTo.Length > 0 AndAlso IsNumeric(sTo) Then
                    If sFilter.Length > 0 Then
                        sFilter = sFilter & " OR "
                    End If
                    If btnShowInd.Tag = "I_SHOW" Then
                        sFilter = sFilter & " (IUS.Indicator_NId = " & dgFilters.Rows(icntr).Cells("Indicator_NId").Value
                    Else
                        sFilter = sFilter & " (IUS.IUSNId = " & dgFilters.Rows(icntr).Cells("IUSNId").Value
                    End If
                    sFilter = sFilter & " AND (" & MakeNumericData(goUserSelection.ServerType, "Data_value") & " <= "
                    sFilter = sFilter & Replace(sTo, sThousandSepOrg, sDecSepOrg) & "))"
                ElseIf sFrom.Length > 0 AndAlso IsNumeric(sFrom) Then
                    If sFilter.Length > 0 Then
                        sFilter = sFilter & " OR "
                    End If
                    If btnShowInd.Tag = "I_SHOW" Then
                        sFilter = sFilter & " (IUS.Indicator_NId = " & dgFilters.Rows(icntr).Cells("Indicator_NId").Value
                    Else
                        sFilter = sFilter & " (IUS.IUSNId = " & dgFilters.Rows(icntr).Cells("IUSNId").Value
                    End If
                    sFilter = sFilter & " AND (" & MakeNumericData(goUserSelection.ServerType, "Data_value") & " >= "
                    sFilter = sFilter & Replace(sFrom, sThousandSepOrg, sDecSepOrg) & "))"
                Else
                    If sNotSelected.Length > 0 Then
                        sNotSelected = sNotSelected & ","
                    End If
                    If btnShowInd.Tag = "I_SHOW" Then
                        sNotSelected = sNotSelected & dgFilters.Rows(icntr).Cells("Indicator_NId").Value.ToString()
                    Else
                        sNotSelected = sNotSelected & dgFilters.Rows(icntr).Cells("IUSNId").Value.ToString()
                    End If
                End If
                sTo = ""
                sFrom = ""
      Next
            ' When at least one row has a range, rows without one are added back unfiltered
            ' through an IN list, so they stay in the results. With no ranges at all the result is
            ' empty, meaning there is no grid filter.
            If sFilter.Length > 0 AndAlso sNotSelected.Length > 0 Then
                If sFilter.Length > 0 Then
                    sFilter = sFilter & " OR "
                End If
                If btnShowInd.Tag = "I_SHOW" Then
                    sFilter = sFilter & " IUS.Indicator_NId IN (" & sNotSelected & ")"
                Else
                    sFilter = sFilter & " IUS.IUSNId IN (" & sNotSelected & ")"
                End If
      End If
            If sFilter.Length > 0 Then
                sFilter = " (" & sFilter & ")"
            End If
            Return sFilter
    End Function

    ''' <summary>
    ''' Builds one comparison on D.Data_Value from the combo, for example Greater than 5 on ACCESS
    ''' gives "(val(D.Data_Value) &gt; 5)". It returns "" for None or when a required value is not
    ''' numeric, and OK treats that as no combo filter.
    ''' </summary>
    Private Function GetDataFilterValue() As String
      Dim sFilter As String = ""
      Dim sThousandSepOrg, sDecSepOrg As String
      sThousandSepOrg = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
      sDecSepOrg = (New CultureInfo("en-US")).NumberFormat.NumberDecimalSeparator
      If cmbFilter.Text.Length > 0 Then
        Dim s() As String
        Select Case cmbFilter.SelectedIndex
          Case 1
          If Not IsNumeric(txtSValue.Text) OrElse Not IsNumeric(txtFValue.Text) Then
            Return sFilter
          End If
            sFilter = "(" & MakeNumericData(goUserSelection.ServerType, "D.Data_Value") & " BETWEEN "
            sFilter = sFilter & Replace(txtFValue.Text, sThousandSepOrg, sDecSepOrg)
            sFilter = sFilter & " AND " & Replace(txtSValue.Text, sThousandSepOrg, sDecSepOrg) & ")"
          Case 2
          If Not IsNumeric(txtFValue.Text) Then
            Return sFilter
          End If
            s = {"(", MakeNumericData(goUserSelection.ServerType, "D.Data_Value"), " > ", Replace(txtFValue.Text, sThousandSepOrg, sDecSepOrg), ")"}
            sFilter = String.Concat(s)
          Case 3
          If Not IsNumeric(txtFValue.Text) Then
            Return sFilter
          End If
            s = {"(", MakeNumericData(goUserSelection.ServerType, "D.Data_Value"), " < ", Replace(txtFValue.Text, sThousandSepOrg, sDecSepOrg), ")"}
            sFilter = String.Concat(s)
          Case 4
          If IsNumeric(txtFValue.Text) Then
            s = {"(", MakeNumericData(goUserSelection.ServerType, "D.Data_Value"), " = ", Replace(txtFValue.Text, sThousandSepOrg, sDecSepOrg), ")"}
            sFilter = String.Concat(s)
          End If
      End Select
      End If
            Return sFilter
    End Function

    ''' <summary>
    ''' Restores the combo state from the gsDataFilter format written by OK. Setting SelectedIndex
    ''' raises SelectedIndexChanged, which positions the boxes; the string must have at least two
    ''' parts.
    ''' </summary>
    Private Sub SetDataFilterValue()

        If gsDataFilter = "" Then
            Return
        End If
        Dim sValues As String()
        sValues = Split(gsDataFilter, "{#}")
        cmbFilter.SelectedIndex = CInt(sValues(0))
        txtFValue.Text = sValues(1)
        txtFValue.Visible = True
        If sValues.Length = 3 Then
            txtSValue.Text = sValues(2)
            lblAnd.Visible = True
            txtSValue.Visible = True
        End If
        sValues = Nothing
    End Sub
    ''' <returns>Boolean</returns>
    Private Function IsDataFilterBlank() As Boolean
        Dim bResult As Boolean = True
        Select Case cmbFilter.SelectedIndex
            Case 1
                If txtFValue.Text.Trim = "" OrElse txtSValue.Text.Trim = "" Then
                    bResult = False
                Else
                    bResult = True
                End If
            Case 2, 3, 4
                If txtFValue.Text.Trim = "" Then
                    bResult = False
                Else
                    bResult = True
                End If
        End Select
        Return bResult
    End Function

    ''' <summary>
    ''' Wraps a field name so it compares numerically on each server type: ACCESS uses val(), FOXPRO
    ''' and SQL_Server use the field as is, and MYSQL uses a CASE expression on Data_Value itself,
    ''' ignoring p_FieldName, that casts the leading digits and dots to Real. Any other server type
    ''' reaches the end and returns Nothing.
    ''' </summary>
    Public Shared Function MakeNumericData(ByVal p_ServerType As DI5_DB.DBServerType, _
        ByVal p_FieldName As String) As String
        Dim ls_fieldname As String
        Select Case p_ServerType
            Case DI5_DB.DBServerType.ACCESS
                ls_fieldname = "val(" & p_FieldName & ")"
                Return (ls_fieldname)
            Case DI5_DB.DBServerType.FOXPRO
                ls_fieldname = p_FieldName
                Return (ls_fieldname)
            Case DI5_DB.DBServerType.SQL_Server
                ls_fieldname = p_FieldName
                Return (ls_fieldname)
            Case DI5_DB.DBServerType.MYSQL
                ls_fieldname = "CASE WHEN (PATINDEX('%[^0-9.]%', Data_Value) > 0) THEN (CAST(LEFT(Data_Value, PATINDEX('%[^0-9.]%', Data_Value) - 1) AS Real)) ELSE (CAST(Data_Value AS Real)) END"
                Return (ls_fieldname)

        End Select

  End Function

#End Region ' UI Data Filter Form

End Class
