' Shows the selected map theme's break legends in an editable grid, with columns that depend on
' the theme type, and writes the user's edits back into the theme. AddTableStyle lays out the
' columns. SetColorLegends calls it, fills the rows and sets the theme's other controls, and
' UpdateColorLegend rewrites the existing rows in place after an edit. Rows follow a fixed layout:
' range legends first, then a blank separator row, then the theme's last legend as a total row, so
' row index Legends.Count stands for legend Legends.Count - 1. Typed edits are checked in
' CellValidating, while clicks on style cells open dialogs or overlay combo boxes. The mb_FormLoad
' flag is cleared while code writes rows, so validation acts only on user edits.
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Partial Public Class frmMap
    Inherits RTLForm

#Region " Private Variable "

#End Region

#Region "Enter Display Value"

    ''' <summary>
    ''' Rebuilds the grid's columns for the given theme: four fixed columns (Range, From, To,
    ''' Count), then one or more colour columns, then the extra columns for the theme type and its
    ''' layers.
    ''' </summary>
    Public Sub AddTableStyle(ByRef _Theme As Galtario.Userinterface.Mapping.Theme)
        Dim lo_XMLD As Xml.XmlDocument = [Global].GetLanguageFile()

        ' Columns and rows are cleared so each call starts from an empty grid. Users cannot add,
        ' delete or reorder rows because every handler finds a legend by its row position.
        With Me.dgvColorLegend
            .Columns.Clear()
            .Rows.Clear()
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = False
            .RowHeadersVisible = False
            ' Rows are made as tall as the fill-style combo, so the combo fits the cell exactly
            ' when CellMouseUp lays it over a Polygon cell.
            .RowTemplate.Height = Me.cboFillStyle.Height

            'Remove rowheader border 
            .BorderStyle = BorderStyle.None
            .ShowCellToolTips = False
        End With

        ' Point and Size columns are only offered for Color themes, and only when the
        ' map has at least one point layer.
        Dim lb_ContainsPointLayer As Boolean
        ' With no map loaded, or for non-Color themes, the flag stays False and no Point or Size
        ' column is added. The loop stops at the first point layer found.
        If _Theme.Type = Mapping.ThemeType.Color AndAlso Not IsNothing(mo_Map) Then
            For Each lo_Layer As Mapping.Layer In mo_Map.Layers
                If lo_Layer.LayerType = Mapping.ShapeType.Point Then
                    lb_ContainsPointLayer = True : Exit For
                End If
            Next
        End If
        ' One colour column for each entry in MultiLegendCol when the theme has several legends,
        ' otherwise a single colour column.
        Dim li_ColCount As Integer
        If _Theme.MultiLegend Then
            li_ColCount = _Theme.MultiLegendCol.Count
        Else
            li_ColCount = 1
        End If

        ' The total column count includes Range, so 4 covers the fixed columns, Hatch adds
        ' Polygon, and a point layer adds Point and Size. For example, a Color theme with a single
        ' legend and a point layer gives 4 + 1 + 2 = 7.
        Dim li_ColTotal As Integer
        Select Case _Theme.Type
            Case Galtario.Userinterface.Mapping.ThemeType.Color
                If lb_ContainsPointLayer Then
                    li_ColTotal = 4 + li_ColCount + 2
                Else
                    li_ColTotal = 4 + li_ColCount
                End If
            Case Galtario.Userinterface.Mapping.ThemeType.Hatch : li_ColTotal = 5 + li_ColCount
            Case Galtario.Userinterface.Mapping.ThemeType.Symbol : li_ColTotal = 4 + li_ColCount
            Case Galtario.Userinterface.Mapping.ThemeType.Label : li_ColTotal = 4 + li_ColCount
        End Select

        ' Every column except Range shares the width left after 150 pixels are set aside. With a
        ' 600-pixel grid and 5 columns, (600 - 150) / 4 = 112.5, which CInt rounds to 112.
        Dim li_ColWidth As Integer = CInt((dgvColorLegend.Width - 150) / (li_ColTotal - 1))

        Dim lo_Column As New DataGridViewTextBoxColumn
        With lo_Column
            .Name = "Range"
            .HeaderText = [Global].GetLngStringValue(lo_XMLD, "RANGE")
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.NullValue = ""
            ' Range takes whatever width remains, less 3 pixels. In the example above that is 600
            ' - 112 * 4 - 3 = 149, so rounding never makes the columns overflow the grid.
            .Width = dgvColorLegend.Width - (li_ColWidth * (li_ColTotal - 1)) - 3
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With

        dgvColorLegend.Columns.Add(lo_Column)

        Dim lo_Column2 As New DataGridViewTextBoxColumn
        With lo_Column2
            .Name = "From"
            .HeaderText = [Global].GetLngStringValue(lo_XMLD, "FROM")
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.NullValue = ""
            .Width = li_ColWidth
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With

        dgvColorLegend.Columns.Add(lo_Column2)

        Dim lo_Column3 As New DataGridViewTextBoxColumn
        With lo_Column3
            .Name = "To"
            .HeaderText = [Global].GetLngStringValue(lo_XMLD, "TO")
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.NullValue = ""
            .Width = li_ColWidth
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With

        dgvColorLegend.Columns.Add(lo_Column3)

        ' Count is read-only because it shows each legend's ShapeCount, which is computed from the
        ' data and not typed.
        Dim lo_Column4 As New DataGridViewTextBoxColumn
        With lo_Column4
            .Name = "Count"
            .HeaderText = [Global].GetLngStringValue(lo_XMLD, "COUNT")
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .ReadOnly = True
            .DefaultCellStyle.NullValue = ""
            .Width = li_ColWidth
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With

        dgvColorLegend.Columns.Add(lo_Column4)


        ' Each legend collection in MultiLegendCol gets its own column, in the order its
        ' enumerator returns the keys, with the key as the header.
        If _Theme.MultiLegend Then
            Dim li_Index As Integer
            Dim lo_Enumerator As IDictionaryEnumerator = _Theme.MultiLegendCol.GetEnumerator()
            While lo_Enumerator.MoveNext()
                Dim lo_Column10 As New DataGridViewTextBoxColumn
                With lo_Column10
                    .Name = "Color"
                    .HeaderText = CStr(lo_Enumerator.Key)
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                    .DefaultCellStyle.NullValue = ""
                    .Width = li_ColWidth
                    ' Transparent selection colours keep the selection highlight from hiding the
                    ' colour painted into the cell's BackColor.
                    .DefaultCellStyle.SelectionBackColor = Color.Transparent
                    .DefaultCellStyle.SelectionForeColor = Color.Transparent
                    ' All of these columns share the name "Color", so the key stored in Tag is
                    ' what lets CellMouseUp find the right Legends collection for a clicked
                    ' column.
                    .Tag = lo_Enumerator.Key
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End With
                dgvColorLegend.Columns.Add(lo_Column10)
                li_Index = li_Index + 1
            End While
        Else
            ' The single colour column's header names what the column holds for this theme type:
            ' colour, symbol or label.
            Dim lo_Column10 As New DataGridViewTextBoxColumn
            With lo_Column10
                .Name = "Color"
                If _Theme.Type = Mapping.ThemeType.Color Or _Theme.Type = Mapping.ThemeType.Hatch Then
                    .HeaderText = [Global].GetLngStringValue(lo_XMLD, "COLOR")
                ElseIf _Theme.Type = Mapping.ThemeType.Symbol Then
                    .HeaderText = [Global].GetLngStringValue(lo_XMLD, "ADVMAP_SYMBOL")
                ElseIf _Theme.Type = Mapping.ThemeType.Label Then
                    .HeaderText = [Global].GetLngStringValue(lo_XMLD, "LABEL")
                End If
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .DefaultCellStyle.NullValue = ""
                .Width = li_ColWidth
                .DefaultCellStyle.SelectionBackColor = Color.Transparent
                .DefaultCellStyle.SelectionForeColor = Color.Transparent
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            dgvColorLegend.Columns.Add(lo_Column10)
        End If
        ' Polygon is added only for hatch themes. Clicking one of its cells overlays the
        ' fill-style combo.
        If _Theme.Type = Mapping.ThemeType.Hatch Then
            Dim lo_ColumnPolygon As New DataGridViewTextBoxColumn
            With lo_ColumnPolygon
                .Name = "Polygon"
                .HeaderText = [Global].GetLngStringValue(lo_XMLD, "POLYGON")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .DefaultCellStyle.NullValue = ""
                .Width = li_ColWidth
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            dgvColorLegend.Columns.Add(lo_ColumnPolygon)
        End If


        ' Point and Size appear only for Color themes on maps with a point layer. Size is the only
        ' editable column of the two.
        If lb_ContainsPointLayer Then
            Dim lo_Column8 As New DataGridViewTextBoxColumn
            With lo_Column8
                .Name = "Point"
                .HeaderText = [Global].GetLngStringValue(lo_XMLD, "POINT")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .DefaultCellStyle.NullValue = ""
                .Width = li_ColWidth
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            dgvColorLegend.Columns.Add(lo_Column8)

            Dim lo_Column7 As New DataGridViewTextBoxColumn
            With lo_Column7
                .Name = "Size"
                .HeaderText = [Global].GetLngStringValue(lo_XMLD, "SIZE")
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.NullValue = ""
                .Width = li_ColWidth
                ' Two characters is enough for the 1–99 marker sizes that CellValidating accepts.
                .MaxInputLength = 2
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            dgvColorLegend.Columns.Add(lo_Column7)

        End If
        lo_XMLD = Nothing
    End Sub


    ''' <summary>
    ''' Fills the legend grid and the theme's settings controls from the given theme. The grid gets
    ''' Legends.Count + 1 rows because of the blank separator inserted before the total row.
    ''' </summary>
    Private Sub SetColorLegends(ByRef _Theme As Galtario.Userinterface.Mapping.Theme)
        AddTableStyle(_Theme)

        Me.txtLegendTitle.Text = _Theme.LegendTitle
        Me.cboBreakMethod.SelectedIndex = _Theme.BreakType
        Me.nudBreakCount.Value = _Theme.BreakCount
        ' The value is clamped because setting a NumericUpDown above its Maximum throws
        ' ArgumentOutOfRangeException.
        Me.nudDecimalPrecision.Value = Math.Min(_Theme.Decimals, Me.nudDecimalPrecision.Maximum)
        Me.txtMin.Text = _Theme.Minimum
        Me.txtMax.Text = _Theme.Maximum

        Dim lo_Legend As Galtario.Userinterface.Mapping.Legend
        Dim li_Count As Integer
        Dim li_Index As Integer
        Dim li_RowIndex As Integer

        li_Count = _Theme.Legends.Count

        ' Validation is suspended while the rows are written, so the values set here are not
        ' treated as user edits.
        Me.mb_FormLoad = False

        Me.dgvColorLegend.Rows.Clear()
        'Start Adding data..

        Dim lo_Row As DataGridViewRow
        ' With 4 legends, legends 0–2 go to rows 0–2, row 3 stays blank, and legend 3 goes to row
        ' 4 as the total row.
        For li_Index = 0 To li_Count - 1
            lo_Legend = _Theme.Legends(li_Index)

            ' The blank separator row is added just before the last legend, so it sits between the
            ' ranges and the total.
            If li_Index = (li_Count - 1) Then
                'Adding another line for total count
                Dim lo_EmptyRow As New DataGridViewRow
                li_RowIndex = Me.dgvColorLegend.Rows.Add(lo_EmptyRow.Clone)
                Dim lo_DGVRow As DataGridViewRow = Me.dgvColorLegend.Rows(li_RowIndex)

                lo_DGVRow.Cells("Range").Value = ""
                lo_DGVRow.Cells("From").Value = ""
                lo_DGVRow.Cells("To").Value = ""
                lo_DGVRow.Cells("Count").Value = ""
                lo_DGVRow = Nothing
            End If

            lo_Row = New DataGridViewRow
            li_RowIndex = Me.dgvColorLegend.Rows.Add(lo_Row.Clone)
            Dim lo_DGVRow1 As DataGridViewRow = Me.dgvColorLegend.Rows(li_RowIndex)
            lo_DGVRow1.Cells("Range").Value = lo_Legend.Title
            ' The last legend is the total row, so it shows a title and a count but no range
            ' bounds.
            If li_Index < (li_Count - 1) Then
                lo_DGVRow1.Cells("From").Value = FormatNumber(lo_Legend.RangeFrom, _Theme.Decimals, TriState.UseDefault, TriState.UseDefault, TriState.False)
                lo_DGVRow1.Cells("To").Value = FormatNumber(lo_Legend.RangeTo, _Theme.Decimals, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                lo_DGVRow1.Cells("From").Value = ""
                lo_DGVRow1.Cells("To").Value = ""
            End If
            lo_DGVRow1.Cells("Count").Value = lo_Legend.ShapeCount
            ' Size exists only when AddTableStyle found a point layer, so writing to it without
            ' this check would fail on other themes.
            If Me.dgvColorLegend.Columns.Contains("Size") Then
                lo_DGVRow1.Cells("Size").Value = lo_Legend.MarkerSize
            End If
            lo_DGVRow1 = Nothing
        Next

        ' Indexes 1 and 2 are the From and To columns in the order AddTableStyle adds them.
        ' Quantile and equal-interval breaks are computed, so neither bound can be edited. StdDev
        ' allows only the upper bounds, and custom breaks allow both. Any other break type keeps
        ' the columns' default of editable.
        Select Case _Theme.BreakType
            Case Galtario.Userinterface.Mapping.BreakType.Quantile
                Me.dgvColorLegend.Columns.Item(1).ReadOnly = True
                Me.dgvColorLegend.Columns.Item(2).ReadOnly = True
            Case Galtario.Userinterface.Mapping.BreakType.EqualInterval
                Me.dgvColorLegend.Columns.Item(1).ReadOnly = True
                Me.dgvColorLegend.Columns.Item(2).ReadOnly = True
            Case Galtario.Userinterface.Mapping.BreakType.StdDev
                Me.dgvColorLegend.Columns.Item(1).ReadOnly = True
                Me.dgvColorLegend.Columns.Item(2).ReadOnly = False
            Case Galtario.Userinterface.Mapping.BreakType.CustomBreak
                Me.dgvColorLegend.Columns.Item(1).ReadOnly = False
                Me.dgvColorLegend.Columns.Item(2).ReadOnly = False
        End Select
        ' Validation is turned back on only after the rows and read-only flags are in place.
        Me.mb_FormLoad = True

        ' The border-style list always holds 0 to 4, so the theme's BorderStyle has to be in that
        ' range to be selected.
        Me.cboBorderStyle.Items.Clear()
        For li_Index = 0 To 4
            Me.cboBorderStyle.Items.Add(li_Index)
        Next
        lblBorderColor.BackColor = _Theme.BorderColor
        Me.cboBorderStyle.SelectedIndex = _Theme.BorderStyle
        nudBorderSize.Value = _Theme.BorderWidth
    End Sub

    ''' <summary>
    ''' Rewrites the titles, bounds, counts and sizes of the rows already built by SetColorLegends,
    ''' without adding rows. The theme must therefore still have the legend count the rows were
    ''' built for.
    ''' </summary>
    Private Sub UpdateColorLegend(ByRef _Theme As Galtario.Userinterface.Mapping.Theme)
        Dim lo_Legend As Galtario.Userinterface.Mapping.Legend
        Dim li_Count As Integer
        Dim li_Index As Integer
        Dim li_RowIndex As Integer
        li_Count = _Theme.Legends.Count

        Me.mb_FormLoad = False

        For li_Index = 0 To _Theme.Legends.Count - 1

            lo_Legend = _Theme.Legends(li_Index)
            ' The last legend skips the blank separator row. With 4 legends, legend 3 is written
            ' to row 4 and row 3 is left alone.
            If li_Index = (li_Count - 1) Then
                li_RowIndex = li_Index + 1
            Else
                li_RowIndex = li_Index
            End If
            Dim lo_DGVRow1 As DataGridViewRow = Me.dgvColorLegend.Rows(li_RowIndex)
            lo_DGVRow1.Cells("Range").Value = lo_Legend.Title
            If li_Index < (li_Count - 1) Then
                lo_DGVRow1.Cells("From").Value = FormatNumber(lo_Legend.RangeFrom, _Theme.Decimals, TriState.UseDefault, TriState.UseDefault, TriState.False)
                lo_DGVRow1.Cells("To").Value = FormatNumber(lo_Legend.RangeTo, _Theme.Decimals, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                lo_DGVRow1.Cells("From").Value = ""
                lo_DGVRow1.Cells("To").Value = ""
            End If
            lo_DGVRow1.Cells("Count").Value = lo_Legend.ShapeCount
            If Me.dgvColorLegend.Columns.Contains("Size") Then
                lo_DGVRow1.Cells("Size").Value = lo_Legend.MarkerSize
            End If
            lo_DGVRow1 = Nothing
        Next
        Me.mb_FormLoad = True
    End Sub

#End Region

    ''' <summary>
    ''' Checks a user's cell edit and applies it to the currently selected theme. When a value is
    ''' rejected, e.Cancel keeps the cell in edit mode.
    ''' </summary>
    Private Sub dgvColorLegend_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvColorLegend.CellValidating
        If Me.mb_FormLoad Then

            ' Only cells the user is actively editing are handled. Programmatic writes to the grid
            ' also pass through the mb_FormLoad check above.
            If Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).IsInEditMode() Then
                Dim ls_NewValue As String
                ls_NewValue = CStr(e.FormattedValue)

                Dim ls_Value As String
                ls_Value = CStr(Me.dgvColorLegend.CurrentCell.Value)

                ' If the text did not change, the theme is left untouched.
                If ls_NewValue = ls_Value Then
                    Exit Sub
                End If

                Dim lo_Theme As Galtario.Userinterface.Mapping.Theme
                ' The theme is looked up by the theme combo's index, so the combo's order has to
                ' match the order of mo_Map.Themes.
                lo_Theme = Me.mo_Map.Themes(Me.cboTheme.SelectedIndex)

                Dim li_DecimalPoints As Integer
                li_DecimalPoints = lo_Theme.Decimals

                Select Case Me.dgvColorLegend.Columns.Item(e.ColumnIndex).Name

                    Case "Range"
                        ' Rows before the separator edit their own legend, and the total row (row
                        ' Legends.Count) edits the last legend. Any other row is the blank
                        ' separator, and its text is wiped.
                        If e.RowIndex < lo_Theme.Legends.Count - 1 Then
                            lo_Theme.Legends(e.RowIndex).Title = ls_NewValue
                        ElseIf e.RowIndex = lo_Theme.Legends.Count Then
                            lo_Theme.Legends(e.RowIndex - 1).Title = ls_NewValue
                        Else
                            Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).Value = ""
                        End If

                    Case "From"
                        ' Lower bounds are accepted only under custom breaks. For other methods
                        ' the edit is ignored and the theme keeps its value.
                        If Not Me.cboBreakMethod.SelectedIndex = Galtario.Userinterface.Mapping.BreakType.CustomBreak Then
                            Exit Sub
                        End If

                        If e.RowIndex < lo_Theme.Legends.Count - 1 Then

                            'Taking care of non numeric values
                            If Not IsNumeric(ls_NewValue) Then
                                e.Cancel = True
                                Exit Sub
                            End If

                            ' A new lower bound is rejected if it is above the row's upper bound
                            ' or below the theme minimum.
                            If ls_NewValue > lo_Theme.Legends(e.RowIndex).RangeTo Or _
                                ls_NewValue < lo_Theme.Minimum Then
                                e.Cancel = True
                                Exit Sub
                            End If

                            ' The bound is stored after rounding to the theme's number of decimals
                            ' through FormatNumber.
                            lo_Theme.Legends(e.RowIndex).RangeFrom = FormatNumber(ls_NewValue, li_DecimalPoints)

                            lo_Theme.Legends(e.RowIndex).Title = lo_Theme.Legends(e.RowIndex).RangeFrom & " - " & FormatNumber(lo_Theme.Legends(e.RowIndex).RangeTo, li_DecimalPoints)

                            ' The shape counts are recalculated for the new ranges, and
                            ' UpdateColorLegend then shows them together with the new title.
                            lo_Theme.UpdateLegendBreakCount()
                            UpdateColorLegend(lo_Theme)
                        Else
                            Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).Value = ""
                        End If

                    Case "To"
                        If e.RowIndex < lo_Theme.Legends.Count - 1 Then
                            'Taking care of non numeric values
                            If Not IsNumeric(ls_NewValue) Then
                                e.Cancel = True
                                Exit Sub
                            End If


                            ' A new upper bound is rejected if it is below the row's lower bound
                            ' or above the theme maximum.
                            If ls_NewValue < lo_Theme.Legends(e.RowIndex).RangeFrom Or _
                                ls_NewValue > lo_Theme.Maximum Then
                                e.Cancel = True
                                Exit Sub
                            End If

                            lo_Theme.Legends(e.RowIndex).RangeTo = FormatNumber(ls_NewValue, li_DecimalPoints)

                            lo_Theme.Legends(e.RowIndex).Title = FormatNumber(lo_Theme.Legends(e.RowIndex).RangeFrom, li_DecimalPoints) & " - " & FormatNumber(lo_Theme.Legends(e.RowIndex).RangeTo, li_DecimalPoints)

                            ' Under StdDev, changing one upper bound spreads the range rows below
                            ' it evenly between the new value and the theme maximum.
                            If lo_Theme.BreakType = Galtario.Userinterface.Mapping.BreakType.StdDev Then
                                ' This is one unit in the last displayed decimal place. For
                                ' example, 2 decimals gives 0.01, so adjacent ranges do not share
                                ' a boundary value.
                                Dim ld_DecimalVal As Double = 1 / (10 ^ li_DecimalPoints)
                                Dim ld_GridMaxValue As Double = lo_Theme.Maximum
                                ' This counts the range rows after the edited one, leaving out the
                                ' total legend. With 5 legends and row 1 edited: 5 - 1 - 2 = 2,
                                ' which means rows 2 and 3. When the edited row is the last range
                                ' row the count is 0 and the loop below does not run.
                                Dim li_NoOfRowsBelow As Integer = lo_Theme.Legends.Count - 1 - (e.RowIndex + 1)

                                Dim ld_RangeFrom As Double = Math.Min(ls_NewValue + ld_DecimalVal, ld_GridMaxValue) '' Keep in mind min and max properties
                                Dim ld_Interval As Double
                                If ld_RangeFrom = ld_GridMaxValue Then
                                    ld_Interval = 0
                                Else
                                    ' Worked example with new To 10, maximum 30, 2 decimals and 2
                                    ' rows below: From is 10.01, and the interval is Round((19.99
                                    ' + 0.01 - 0.02) / 2, 2) = 9.99. Row 2 becomes 10.01–20, and
                                    ' row 3 becomes 20.01–30.
                                    ld_Interval = Math.Round(((ld_GridMaxValue - ld_RangeFrom) + (ld_DecimalVal) - (li_NoOfRowsBelow * ld_DecimalVal)) / li_NoOfRowsBelow, li_DecimalPoints)
                                End If

                                Dim li_RangeIndex As Integer
                                For li_RangeIndex = e.RowIndex + 1 To e.RowIndex + li_NoOfRowsBelow

                                    If li_RangeIndex = e.RowIndex + 1 Then
                                        lo_Theme.Legends(li_RangeIndex).RangeFrom = ld_RangeFrom
                                    Else
                                        lo_Theme.Legends(li_RangeIndex).RangeFrom = Math.Min(lo_Theme.Legends(li_RangeIndex - 1).RangeTo + ld_DecimalVal, ld_GridMaxValue)
                                    End If

                                    ' The last redistributed row always ends exactly at the
                                    ' maximum, which absorbs any rounding left over from the
                                    ' interval.
                                    If li_RangeIndex = e.RowIndex + li_NoOfRowsBelow Then
                                        lo_Theme.Legends(e.RowIndex + li_NoOfRowsBelow).RangeTo = ld_GridMaxValue
                                    Else
                                        lo_Theme.Legends(li_RangeIndex).RangeTo = Math.Min(lo_Theme.Legends(li_RangeIndex).RangeFrom + ld_Interval, ld_GridMaxValue)
                                    End If

                                    lo_Theme.Legends(li_RangeIndex).Title = FormatNumber(lo_Theme.Legends(li_RangeIndex).RangeFrom, li_DecimalPoints) & " - " & FormatNumber(lo_Theme.Legends(li_RangeIndex).RangeTo, li_DecimalPoints)

                                Next
                            End If

                            ' After a To edit the counts are recalculated and the rows are
                            ' rewritten, including any rows changed by the StdDev redistribution.
                            lo_Theme.UpdateLegendBreakCount()
                            UpdateColorLegend(lo_Theme)
                        Else
                            Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).Value = ""
                        End If

                    Case "Size"

                        ' Size maps rows to legends the same way Range does, so the total row sets
                        ' the last legend's marker size.
                        If e.RowIndex < lo_Theme.Legends.Count - 1 Or e.RowIndex = lo_Theme.Legends.Count Then
                            Dim li_SelectedLegend As Integer
                            If e.RowIndex < lo_Theme.Legends.Count - 1 Then
                                li_SelectedLegend = e.RowIndex
                            ElseIf e.RowIndex = lo_Theme.Legends.Count Then
                                li_SelectedLegend = e.RowIndex - 1
                            End If

                            If IsNumeric(ls_NewValue) Then
                                ' Only whole sizes from 1 to 99 are kept. The integer is written
                                ' back into the cell as well as into the legend's MarkerSize.
                                If CInt(ls_NewValue) > 0 And CInt(ls_NewValue) < 100 Then
                                    Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).Value = CInt(ls_NewValue)
                                    lo_Theme.Legends(li_SelectedLegend).MarkerSize = CInt(ls_NewValue)
                                Else
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            Else
                                e.Cancel = True
                                Exit Sub
                            End If

                        Else
                            Me.dgvColorLegend.Item(e.ColumnIndex, e.RowIndex).Value = ""
                        End If

                End Select

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor that matches a clicked style cell: a colour dialog, an overlaid combo, a
    ''' symbol dialog or a label dialog. Any exception is written to the console and the grid is
    ''' left unchanged.
    ''' </summary>
    Private Sub dgvColorLegend_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvColorLegend.CellMouseUp
        Dim lo_Legend As Galtario.Userinterface.Mapping.Legend
        Try

            Dim lo_Theme As Galtario.Userinterface.Mapping.Theme = Me.mo_Map.Themes(Me.cboTheme.SelectedIndex)

            'When summation column is selected
            If e.RowIndex = lo_Theme.Legends.Count - 1 Or e.RowIndex = -1 Or e.RowIndex = lo_Theme.Legends.Count + 1 Then 'When the user selects empty row
                ' Header clicks, the blank separator row and the row past the total row have no
                ' legend of their own, so they are ignored.
                Exit Sub
            End If

            Dim li_Index As Integer
            ' The total row stands for the last legend. li_Index keeps that legend index for the
            ' lookups in the multi-legend collections.
            If e.RowIndex = lo_Theme.Legends.Count Then
                li_Index = e.RowIndex - 1
                lo_Legend = lo_Theme.Legends(e.RowIndex - 1)
            Else
                li_Index = e.RowIndex
                lo_Legend = lo_Theme.Legends(e.RowIndex)
            End If

            Select Case lo_Theme.Type
            Case Galtario.Userinterface.Mapping.ThemeType.Color, Galtario.Userinterface.Mapping.ThemeType.Hatch
                Select Case Me.dgvColorLegend.Columns.Item(e.ColumnIndex).Name
                    Case "Color"
                        If lo_Theme.MultiLegend Then
                            ' In multi-legend themes, each colour column edits the legend at the
                            ' same index in the collection named by the column's Tag.
                            lo_Legend = DirectCast(lo_Theme.MultiLegendCol(dgvColorLegend.Columns.Item(e.ColumnIndex).Tag), Mapping.Legends).Item(li_Index)
                        End If
                        ' The dialog opens with the legend's current colour. Cancelling leaves
                        ' both the legend and the cell unchanged.
                        Me.ClrDlg.Color = lo_Legend.Color
                        If Not (Me.ClrDlg.ShowDialog() = DialogResult.Cancel) Then
                            lo_Legend.Color = Me.ClrDlg.Color
                            Me.dgvColorLegend.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Me.ClrDlg.Color

                            ''Taking care of the behaviour that leaves previously selected cell highlighted when changing the color
                            Me.dgvColorLegend.Rows(0).Cells(0).Selected = True
                        End If

                    Case "Polygon"
                        ' The fill-style combo is placed exactly over the clicked cell. Its choice
                        ' is saved to the legend when it loses focus.
                        Me.cboFillStyle.Visible = True

                        Dim lo_Rect As Rectangle
                        lo_Rect = Me.dgvColorLegend.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                        Me.cboFillStyle.Left = lo_Rect.Left
                        Me.cboFillStyle.Top = lo_Rect.Top
                        Me.cboFillStyle.Width = lo_Rect.Width
                        Me.cboFillStyle.Height = lo_Rect.Height

                        Me.cboFillStyle.Text = lo_Legend.FillStyle
                        Me.cboFillStyle.Focus()

                    Case "Point"
                        ' The marker-style combo is overlaid on the Point cell in the same way as
                        ' the fill-style combo.
                        Me.cboMarkerStyle.Visible = True

                        Dim lo_Rect As Rectangle
                        lo_Rect = Me.dgvColorLegend.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                        Me.cboMarkerStyle.Left = lo_Rect.Left
                        Me.cboMarkerStyle.Top = lo_Rect.Top
                        Me.cboMarkerStyle.Width = lo_Rect.Width
                        Me.cboMarkerStyle.Height = lo_Rect.Height

                        Me.cboMarkerStyle.Text = lo_Legend.MarkerType
                        Me.cboMarkerStyle.Focus()

                End Select
            Case Galtario.Userinterface.Mapping.ThemeType.Symbol
                Select Case Me.dgvColorLegend.Columns.Item(e.ColumnIndex).Name
                    Case "Color"
                        If lo_Theme.MultiLegend Then
                            lo_Legend = DirectCast(lo_Theme.MultiLegendCol(dgvColorLegend.Columns.Item(e.ColumnIndex).Tag), Mapping.Legends).Item(li_Index)
                        End If
                        ' Symbol legends are edited in the symbol dialog, which receives the
                        ' legend object and is disposed after it closes.
                        Dim lfrmMapSymbol As New frmMapSymbol(lo_Legend, frmMapSymbol.ObjectType.BreakLegend)
                        lfrmMapSymbol.ShowDialog()
                        lfrmMapSymbol.Dispose()
                        lfrmMapSymbol = Nothing
                End Select
            Case Galtario.Userinterface.Mapping.ThemeType.Label
                Select Case Me.dgvColorLegend.Columns.Item(e.ColumnIndex).Name
                    Case "Color"
                        If lo_Theme.MultiLegend Then
                            lo_Legend = DirectCast(lo_Theme.MultiLegendCol(dgvColorLegend.Columns.Item(e.ColumnIndex).Tag), Mapping.Legends).Item(li_Index)
                        End If
                        ' Painting is switched off and SetMapImage is called before the modal
                        ' label dialog opens. The map image is cleared and painting switched back
                        ' on after the dialog closes.
                        mb_Paint = False
                        SetMapImage()

                        Dim lo_Frm As New frmMapLabel(lo_Legend)
                        lo_Frm.ShowDialog()
                        lo_Frm.Dispose()
                        lo_Frm = Nothing
                        picMap.Image = Nothing
                        mb_Paint = True
                End Select
            End Select

            lo_Theme = Nothing
            ' The grid is repainted so a changed colour or symbol shows at once.
            Me.dgvColorLegend.Refresh()

        Catch ex As Exception
            ' Errors are only written to the console, so a failed click shows nothing to the user.
            Console.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the fill-style combo and saves its text as the FillStyle of the legend for the grid's
    ''' current row.
    ''' </summary>
    Private Sub cboFillStyle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFillStyle.LostFocus
        Me.cboFillStyle.Visible = False

        Dim li_SelectedIndex As Integer
        li_SelectedIndex = Me.dgvColorLegend.CurrentCell.RowIndex

        Try
            If li_SelectedIndex = Me.mo_Map.Themes(Me.cboTheme.SelectedIndex).Legends.Count Then
                ' The total row maps to the last legend, as it does in the other handlers. If CInt
                ' throws on non-numeric text, the error is shown and the legend keeps its old
                ' style.
                Me.mo_Map.Themes(Me.cboTheme.SelectedIndex).Legends(li_SelectedIndex - 1).FillStyle = CInt(Me.cboFillStyle.Text)
            Else
                Me.mo_Map.Themes(Me.cboTheme.SelectedIndex).Legends(li_SelectedIndex).FillStyle = CInt(Me.cboFillStyle.Text)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

End Class
