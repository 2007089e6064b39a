' Styles the frmData results grid and runs its paging, record-count caption, row deletion,
' column-toggle menus, info sheet and group-by icons. ApplyGridStyle hides every grid column, then
' shows, orders, sizes and captions those named in the configured column list, which it keeps in
' marrShowColumns. HandlePaging rebuilds the page combo when the page total changes and ends by
' calling SetRecordCountCaption, which subtracts deleted row ids from the record count. DeleteRow
' appends an id to the comma-separated NormalDeleted list on goUserSelection and then calls
' GetData. The subgroup and denominator menu handlers flip columns whose first visibility
' ApplyGridStyle took from those menus' check states.
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Partial Public Class frmData
    Inherits RTLForm
#Region " Local declarations "

    'Language Translation for Records Found

    Private Sub ApplyGridStyle()

        ' Width basis for the percentage widths below: screen working width less 30 for the
        ' checkbox and 16 for the scroll bar. For example, 1280 gives 1234, so a 7.5% column is
        ' 92.55, rounded to 93 when stored as an integer width.
        Dim iAvlWidth As Integer
        Dim loxmlDOC As XmlDocument
        'Set Translation For LanguageDependetCaptions
        Dim grdDGridStyle As DataGridColumnStyle
        Dim strCols As String
        Dim iIndex As Integer
        Dim strCol As String
        ' An exception for one listed name, such as a name with no matching grid column, skips
        ' that column only. The remaining columns are still styled.
        Try
            ' The language document is loaded once here and passed to every GetLngStringValue call
            ' for the header captions.
            loxmlDOC = GetLanguageFile()

            With dgdata
                'add '30' for checkbox and '16' for vertical scroll
                iAvlWidth = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - 30) - 16

                ' With alternate colouring off, alternate rows get a colour whose alpha is zero.
                If gbDataViewShowAltColor Then
                    .DisplayLayout.Override.RowAlternateAppearance.BackColor = goDataViewAltColor
                Else
                    .DisplayLayout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(0, 0, 0, 0)
                End If

                .Cursor = Cursors.Hand

                ' The group-by box stays visible so headers can be dragged into it, which raises
                ' InitializeGroupByRow for each group row.
                .DisplayLayout.GroupByBox.Hidden = False

                grdDGridStyle = New DataGridBoolColumn
                grdDGridStyle.Width = 30
                grdDGridStyle.MappingName = "SelectRow"
                CType(grdDGridStyle, DataGridBoolColumn).AllowNull = False
                CType(grdDGridStyle, DataGridBoolColumn).NullValue = False

                'Replace "data_value" field with "data_value,data_denominator" so
                'that "data_denominator" field will also be displayed (as a column) in the grid
                strCols = gsDataViewCols
                ' The whole list is lowercased and data_denominator is placed straight after
                ' data_value, e.g. "Area_Name,Data_Value" becomes
                ' "area_name,data_value,data_denominator".
                strCols = strCols.ToLower.Replace("data_value", "data_value,data_denominator")
                If strCols.ToLower.IndexOf("Subgroup_Val".ToLower) > -1 Then
                    ' 12 is the length of "subgroup_val", so the four breakdown columns go right
                    ' after its first occurrence, e.g. "subgroup_val,unit_name" becomes
                    ' "subgroup_val,subgroup_location,subgroup_sex,subgroup_age,subgroup_others,unit_name".
                    ' The first context-menu item is enabled only when this happens.
                    strCols = strCols.Insert(strCols.ToLower.IndexOf("Subgroup_Val".ToLower) + 12, ",Subgroup_Location,Subgroup_Sex,Subgroup_Age,Subgroup_Others".ToLower)
                    mnuDatagrid.MenuItems(0).Enabled = True
                Else
                    mnuDatagrid.MenuItems(0).Enabled = False

                End If

                ' The order of names in this array sets the column order on screen.
                marrShowColumns = Split(strCols, ",")

                .DisplayLayout.Bands(0).Override.CellClickAction = CellClickAction.RowSelect

                ' Every column is hidden first, so only the "Selected" column and the listed
                ' columns handled below end up visible.
                With .DisplayLayout.Bands(0)
                    For iIndex = 0 To .Columns.Count - 1
                        .Columns(iIndex).Hidden = True
                    Next 'iIndex
                End With


                ' The "Selected" column is pinned first, 15 pixels wide, with no caption. This is
                ' why each listed column's position below is its list index plus one.
                dgdata.DisplayLayout.Bands(0).Columns("Selected").Header.VisiblePosition = 0

                dgdata.DisplayLayout.Bands(0).Columns("Selected").Hidden = False
                dgdata.DisplayLayout.Bands(0).Columns("Selected").Width = 15
                CType(dgdata.DisplayLayout.Bands(0).Columns("Selected").Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = ""

                ' Each listed name gets its list index plus one as its header position. The name
                ' source_name styles the ic_name column but keeps the position of "source_name" in
                ' the list.
                For Each strCol In marrShowColumns
                    Try
                    If strCol.ToLower = "source_name" Then
                        strCol = "ic_name"
                        .DisplayLayout.Bands(0).Columns(strCol).Header.VisiblePosition = Array.IndexOf(marrShowColumns, "source_name") + 1
                    Else
                        .DisplayLayout.Bands(0).Columns(strCol).Header.VisiblePosition = Array.IndexOf(marrShowColumns, strCol) + 1
                    End If

                    ' Columns with the md_ or cls_ prefix get 7.5% of the width. Their caption
                    ' comes from goMDCaption or goICCaption, looked up by the uppercased name, and
                    ' stays unchanged when the name is not a key there. Tag holds the column name.
                    If strCol.StartsWith("md_") Then
                        .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                        .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 7.5 / 100
                        If goMDCaption.ContainsKey(strCol.ToUpper) Then
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = goMDCaption(strCol.ToUpper).ToString
                        End If
                        CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = strCol
                    End If
                    If strCol.StartsWith("cls_") Then
                        .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                        .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 7.5 / 100
                        If goICCaption.ContainsKey(strCol.ToUpper) Then
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = goICCaption(strCol.ToUpper).ToString
                        End If
                        CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = strCol
                    End If

                    ' Each known column is shown, given a share of iAvlWidth, a translated caption
                    ' and a fixed two-letter Tag. Names not listed here stay hidden unless the
                    ' prefix branches above showed them.
                    Select Case strCol.ToLower
                        Case "timeperiod"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 7.5 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "TIMEPERIOD")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "TP"
                        Case "area_id"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 6 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "AREAID")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "AI"
                        Case "area_name"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 15 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "AREANAME")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "AR"
                        Case "indicator_name"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 23 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "INDICATOR")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "IN"
                        Case "data_value"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 7 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "DATAVALUE")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "DV"
                        Case "footnotes"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            ' The footnotes column has a fixed 16-pixel width and no caption,
                            ' unlike the width-relative columns.
                            .DisplayLayout.Bands(0).Columns(strCol).Width = 16
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = ""
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "FN"
                        Case "unit_name"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 10 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "UNIT")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "UN"
                        Case "subgroup_val"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 10 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "SUBGROUP")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "SG"
                        Case "subgroup_sex"
                            ' The four subgroup breakdown columns are visible only while
                            ' mnuExpandSubgroup is checked, and mnuExpandSubgroup_Click keeps that
                            ' in step afterwards.
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = Not mnuExpandSubgroup.Checked
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "SEX")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "SX"
                        Case "subgroup_age"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = Not mnuExpandSubgroup.Checked
                            'You cannot set the width property of this column
                            'BECAUSE it constrains the Sex & Age text to SHOW ONLY miniaml data !!!
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "AGE")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "AG"
                        Case "subgroup_location"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = Not mnuExpandSubgroup.Checked
                            'You cannot set the width property of this column
                            'BECAUSE it constrains the Sex & Age text to SHOW ONLY miniaml data !!!
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "LOCATION")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "LC"
                        Case "subgroup_others"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = Not mnuExpandSubgroup.Checked
                            'You cannot set the width property of this column
                            'BECAUSE it constrains the Sex & Age text to SHOW ONLY miniaml data !!!
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "OTHERS")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "OT"
                        Case "ic_name"
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = False
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 10 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "SOURCECOMMON")
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "SR"
                        Case "data_denominator"
                            ' The denominator column follows the mnuDenominator check state in the
                            ' same way as the subgroup columns.
                            .DisplayLayout.Bands(0).Columns(strCol).Hidden = Not mnuDenominator.Checked
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Caption = GetLngStringValue(loxmlDOC, "DENOMINATOR")
                            .DisplayLayout.Bands(0).Columns(strCol).Width = iAvlWidth * 5 / 100
                            CType(.DisplayLayout.Bands(0).Columns(strCol).Header, Infragistics.Win.UltraWinGrid.ColumnHeader).Tag = "DN"
                    End Select
                    Catch
                    End Try
                Next
                loxmlDOC = Nothing
                iAvlWidth = 0
                ' The last visible column is stretched to fill whatever width the percentage
                ' sizing leaves over.
                .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

                loxmlDOC = Nothing

                ' The temporary column style is disposed here.
                grdDGridStyle.Dispose()
                grdDGridStyle = Nothing

                iAvlWidth = Nothing
            End With


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Paging controls appear only when paging is required and there are at least two pages. The
    ''' page combo is kept in step with giTotalPages, and the record-count caption is refreshed on
    ''' both paths.
    ''' </summary>
    Private Sub HandlePaging()
        Dim iIndex As Integer

        pnlPaging.BackColor = System.Drawing.ColorTranslator.FromHtml("#ffffff")
        pnlPaging.ForeColor = System.Drawing.ColorTranslator.FromHtml("black")
        If gbPagingRequired And giTotalPages > 1 Then
            pnlPaging.Visible = True
            lblPagecount.Visible = True
            pnlPageStatus.Visible = True

            ' The combo is rebuilt only when it is empty or its last item differs from the page
            ' total, so an unchanged total keeps the current selection.
            If cmbPages.Items.Count = 0 OrElse CInt(cmbPages.Items.Item(cmbPages.Items.Count - 1)) <> giTotalPages Then
                cmbPages.Items.Clear()
                For iIndex = 1 To giTotalPages
                    cmbPages.Items.Add(iIndex)
                Next
                ' mbProcessing is a class flag raised only while the selection is set from code
                ' here.
                mbProcessing = True
                ' A saved page past the end selects the last page, e.g. page 7 of 5 selects 5.
                ' Otherwise page n selects item n-1, so PageNumber is expected to be at least 1.
                If goUserSelection.PageNumber > giTotalPages Then
                    cmbPages.SelectedItem = cmbPages.Items.Item(cmbPages.Items.Count - 1)
                Else
                    cmbPages.SelectedItem = cmbPages.Items.Item(goUserSelection.PageNumber - 1)
                End If
                mbProcessing = False
            End If

            ' The label reads page, current page, of, total. An empty combo text counts as page 1.
            lblPagecount.Text = sPAGETranslation & " " & IIf(cmbPages.Text = "", 1, cmbPages.Text) & " " & sOFTranslation & " " & giTotalPages.ToString & "  "
            ' The status panel is right-aligned 5 pixels inside pnlPages and the label sits 5
            ' pixels to its left. For example, a label 80 wide and a status panel 40 wide give
            ' pnlPages 130, status Left 85 and label Left 0.
            pnlPages.Width = lblPagecount.Width + 10 + pnlPageStatus.Width
            pnlPageStatus.Left = pnlPages.Width - pnlPageStatus.Width - 5
            lblPagecount.Left = pnlPageStatus.Left - lblPagecount.Width - 5

        Else
            ' Only the label and status panel are hidden here; pnlPaging keeps its current
            ' visibility.
            lblPagecount.Visible = False
            pnlPageStatus.Visible = False

        End If

        ' The caption is refreshed whether or not paging is shown.
        SetRecordCountCaption()

    End Sub

    ''' <summary>
    ''' The caption gets the filter-on prefix when the filter type is Filter, or when any rows were
    ''' deleted, or when any filters exist. The shown total is giRecordCount minus the number of
    ''' non-empty ids in NormalDeleted, e.g. 120 records with "5,9" shows 118. An empty list
    ''' subtracts nothing.
    ''' </summary>
    Private Sub SetRecordCountCaption()
        Dim strArr As Array
        Dim chArr(0) As Char

        If goUserSelection.FilterType = Galtario.Userinterface.Queries.CurrentFilterType.Filter OrElse goUserSelection.NormalDeleted.Length > 0 OrElse goUserSelection.Filters.Length > 0 Then
            lblRecordCount.Text = sFilterOnTranslation & " - "
        Else
            lblRecordCount.Text = ""
        End If
        chArr(0) = CChar(",")
        strArr = goUserSelection.NormalDeleted.Split(chArr, StringSplitOptions.RemoveEmptyEntries)
        With lblRecordCount
            .Text = .Text & sTotalRecordsTranslation & " (" & giRecordCount - strArr.Length & ")"
        End With

    End Sub


    ''' <summary>
    ''' The row id is appended to the comma-separated NormalDeleted list, e.g. "" becomes "5", then
    ''' "5,9". GetData is then called, and the wait cursor is shown until it returns.
    ''' </summary>
    Private Sub DeleteRow(ByVal iRowID As Integer)

        Dim sRowId As String

        Me.Cursor = Cursors.WaitCursor

        sRowId = CStr(iRowID)
        If sRowId.Length > 0 Then

            If goUserSelection.NormalDeleted.Length > 0 Then
                goUserSelection.NormalDeleted = goUserSelection.NormalDeleted & (",")
            End If

            goUserSelection.NormalDeleted = goUserSelection.NormalDeleted & (sRowId)
            GetData("", False, "")

            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' The three splitters get the gradient from this handler using their own paint arguments.
    ''' </summary>
    Private Sub SpltTree_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltSource.Paint, spltUnit.Paint, spltSubgrp.Paint
        SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spltSource.Paint, spltUnit.Paint, spltSubgrp.Paint, pnlAvlPagingSeperator.Paint
        ' Whichever control raised the event, this repaints pnlAvlPagingSeperator with no paint
        ' arguments.
        SetControlGradientEffect(pnlAvlPagingSeperator, GRAD_EffectFor.BARS, Nothing)
    End Sub

    Private Sub mnuExpandSubgroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpandSubgroup.Click
        Dim bVal As Boolean
        ' The new state is taken from Subgroup_Sex alone and applied to all four columns, so they
        ' end in step even if they differed before. The menu check flips alongside, matching how
        ' ApplyGridStyle reads it.
        bVal = Not dgdata.DisplayLayout.Bands(0).Columns("Subgroup_Sex").Hidden
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        With dgdata.DisplayLayout.Bands(0)
            .Columns("Subgroup_Sex").Hidden = bVal
            .Columns("Subgroup_Age").Hidden = bVal
            .Columns("Subgroup_Location").Hidden = bVal
            .Columns("Subgroup_Others").Hidden = bVal
        End With
    End Sub

    Private Sub mnuDenominator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDenominator.Click
        Dim bVal As Boolean
        ' Same toggle as the subgroup menu, for the single denominator column.
        bVal = Not dgdata.DisplayLayout.Bands(0).Columns("data_denominator").Hidden
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        With dgdata.DisplayLayout.Bands(0)
            .Columns("data_denominator").Hidden = bVal
        End With
    End Sub

    Private Sub mnuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInfo.Click

        Dim oActiveRow As UltraGridRow

        ' The ids are class fields. They are cleared first, so with no active row no sheet
        ' opens.
        iIndNID = 0
        iAreaNID = 0
        iSourceNID = 0
        If Not IsNothing(dgdata.ActiveRow) Then
            oActiveRow = dgdata.ActiveRow
            If Not IsNothing(oActiveRow.Cells) Then
                iIndNID = CInt(oActiveRow.Cells("Indicator_Nid").Value)
                iAreaNID = CInt(oActiveRow.Cells("Area_Nid").Value)
                iSourceNID = CInt(oActiveRow.Cells("IC_Nid").Value)
            End If
            oActiveRow = Nothing
        End If

        ' Any one non-zero id is enough to open the metadata sheet.
        If iIndNID <> 0 OrElse iAreaNID <> 0 OrElse iSourceNID <> 0 Then
            ShowInformation(Galtario.Userinterface.Queries.InformationSheets.MetaDataInfo)
        End If
    End Sub

    ''' <summary>
    ''' For a group row on a name column, the first DataTable row with that name supplies the id,
    ''' and LoadImage gets it with a one-letter kind for the icon. The source_name and ic_name cases
    ''' both search ic_name. If no row matches, indexing (0) throws, the handler swallows it and the
    ''' row gets no icon.
    ''' </summary>
    Private Sub dgdata_InitializeGroupByRow(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeGroupByRowEventArgs) Handles dgdata.InitializeGroupByRow
        Try
            Dim area_nid As Integer
            Dim ind_nid As Integer
            Dim unit_nid As Integer
            Dim subgrpval_nid As Integer
            Dim ic_nid As Integer
            Dim sGroupValue As String

            ' This reassigns the shared marrShowColumns from the raw column setting, so after
            ' grouping it no longer holds the denominator and subgroup entries that ApplyGridStyle
            ' inserted.
            marrShowColumns = Split(gsDataViewCols, ",")

            ' Single quotes are doubled so the value stays inside the quoted literal of the Select
            ' filter, e.g. O'Neil becomes 'O''Neil'.
            sGroupValue = Replace(CStr(e.Row.Value), "'", "''")

            Select Case e.Row.Column.Key.ToLower
                Case "area_name"
                    area_nid = ((CType(dgdata.DataSource, DataTable)).Select("Area_name ='" & sGroupValue & "'"))(0)("Area_NId")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(area_nid, "A")
                    End If

                Case "indicator_name"
                    ind_nid = ((CType(dgdata.DataSource, DataTable)).Select("Indicator_name ='" & sGroupValue & "'"))(0)("Indicator_NId")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(ind_nid, "I")
                    End If

                Case "unit_name"
                    unit_nid = ((CType(dgdata.DataSource, DataTable)).Select("unit_name ='" & sGroupValue & "'"))(0)("unit_nid")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(unit_nid, "U")
                    End If

                Case "subgroup_val"
                    subgrpval_nid = ((CType(dgdata.DataSource, DataTable)).Select("subgroup_val ='" & sGroupValue & "'"))(0)("subgroup_val_nid")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(subgrpval_nid, "S")
                    End If

                Case "source_name"
                    ic_nid = ((CType(dgdata.DataSource, DataTable)).Select("ic_name ='" & sGroupValue & "'"))(0)("ic_nid")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(ic_nid, "C")
                    End If

                Case "ic_name"
                    ic_nid = ((CType(dgdata.DataSource, DataTable)).Select("ic_name ='" & sGroupValue & "'"))(0)("ic_nid")
                    If gbIconExists Then
                        CType(e.Row, UltraGridRow).Appearance.Image = LoadImage(ic_nid, "C")
                    End If

            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region ' Methods

End Class
