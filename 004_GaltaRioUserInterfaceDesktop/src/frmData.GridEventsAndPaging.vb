' Handles the events of the dgdata data grid, its page navigation controls and the statistics grid
' of frmData. InitializeRow colours and decorates each bound row and stores its data_nid in the
' row Tag. MouseDown records the clicked column in msColumnClicked or the grouped header in
' msSortColumnName. Click and AfterSortChange then read those values: Click toggles the Selected
' cell and edits the comma list goUserSelection.NormalDeleted, and AfterSortChange requeries
' through GetData. KeyUp and MouseUp pass the selected row ids on to notes, and the page buttons
' move cmbPages, whose change handler reloads unless mbProcessing is set.
Option Explicit On 

Imports System.Data.OleDb
Imports DI_LibBAL

Partial Public Class frmData
    Inherits RTLForm

#Region "   -- MEMBERS --"
    '----------------------------------------------------
#End Region


    ''' <summary>
    ''' Runs once for each bound row. Only columns named in gsDataViewCols get styling, and they are
    ''' matched in lower case. A column whose *_Global flag is set in the underlying DataRow takes
    ''' goGlobalColor when gbShowGlobalColor is on, and LoadImage supplies an icon from the row's
    ''' nid and a one-letter kind.
    ''' </summary>
    Private Sub dgdata_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgdata.InitializeRow

        ' Without a data source there is no DataRowView behind e.Row.ListObject, so the cast below
        ' would fail.
        If IsNothing(dgdata.DataSource) Then Exit Sub

        ' For example, "Area_Name,Data_Value" yields two entries. Each entry is compared as it
        ' stands after lowercasing, with no trimming.
        marrShowColumns = Split(gsDataViewCols, ",")
        Dim sCol As String
        ' The DataTable row is found through the grid row's bound list object.
        With CType(e.Row.ListObject, DataRowView).Row

            For Each sCol In marrShowColumns
                Select Case sCol.ToLower
                    ' The time period column gets no colour and no icon.
                    Case "timeperiod" : Continue For

                    Case "area_id"
                        If CBool(.Item("Area_Global")) AndAlso gbShowGlobalColor Then
                            e.Row.Cells("area_id").Appearance.ForeColor = goGlobalColor

                        End If

                    Case "area_name"
                        If CBool(.Item("Area_Global")) AndAlso gbShowGlobalColor Then
                            e.Row.Cells("area_name").Appearance.ForeColor = goGlobalColor
                        End If
                        If gbIconExists Then
                            e.Row.Cells("area_name").Appearance.Image = LoadImage(CInt(.Item("Area_NId")), "A")
                        End If

                    Case "indicator_name"
                        If CBool(.Item("Indicator_Global")) AndAlso gbShowGlobalColor Then
                            e.Row.Cells("indicator_name").Appearance.ForeColor = goGlobalColor
                        End If
                        If gbIconExists Then
                            e.Row.Cells("indicator_name").Appearance.Image = LoadImage(CInt(.Item("Indicator_NId")), "I")
                        End If


                    Case "data_value"

                        If IsNumeric(.Item("data_value")) Then
                            e.Row.Cells("data_value").Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                        End If

                        ' The denominator cell is right-aligned whenever data_value is listed,
                        ' even when the value itself is not numeric.
                        e.Row.Cells("data_denominator").Appearance.TextHAlign = Infragistics.Win.HAlign.Right

                    Case "unit_name"
                        If CBool(.Item("Unit_Global")) AndAlso gbShowGlobalColor Then
                            e.Row.Cells("unit_name").Appearance.ForeColor = goGlobalColor
                        End If
                        If gbIconExists Then
                            e.Row.Cells("unit_name").Appearance.Image = LoadImage(CInt(.Item("Unit_NId")), "U")
                        End If

                    Case "subgroup_val"
                        If CBool(.Item("Subgroup_Val_Global")) AndAlso gbShowGlobalColor Then
                            e.Row.Cells("subgroup_val").Appearance.ForeColor = goGlobalColor
                        End If
                        If gbIconExists Then
                            e.Row.Cells("subgroup_val").Appearance.Image = LoadImage(CInt(.Item("subgroup_val_nid")), "S")
                        End If

                    Case "subgroup_sex"
                        ' The subgroup dimension flags count as global when their text is not
                        ' empty, unlike the Boolean *_Global columns above.
                        If .Item("Subgroup_Sex_Global").ToString <> "" Then
                            If gbShowGlobalColor Then
                                e.Row.Cells("Subgroup_Sex").Appearance.ForeColor = goGlobalColor
                            End If
                        End If

                    Case "subgroup_age"
                        If .Item("Subgroup_Age_Global").ToString <> "" Then
                            If gbShowGlobalColor Then
                                e.Row.Cells("Subgroup_Age").Appearance.ForeColor = goGlobalColor
                            End If
                        End If

                    Case "subgroup_location"
                        If .Item("Subgroup_Location_Global").ToString <> "" Then
                            If gbShowGlobalColor Then
                                e.Row.Cells("Subgroup_Location").Appearance.ForeColor = goGlobalColor
                            End If
                        End If

                    Case "subgroup_others"
                        If .Item("Subgroup_Others_Global").ToString <> "" Then
                            If gbShowGlobalColor Then
                                e.Row.Cells("Subgroup_Others").Appearance.ForeColor = goGlobalColor
                            End If
                        End If

                    Case "source_name"
                        If gbIconExists Then
                            ' The icon for the source goes on the ic_name cell, not on
                            ' source_name.
                            e.Row.Cells("ic_name").Appearance.Image = LoadImage(CInt(.Item("ic_nid")), "C")
                        End If

                        ' moRecSource is keyed by IUSNId and IC_NId joined with an underscore, so
                        ' IUSNId 12 and IC_NId 5 give "12_5". Only an entry whose value is True
                        ' paints the whole row's background.
                        If gbShowRecSourceColor And moRecSource.ContainsKey(CStr(.Item("IUSNId") & "_" & .Item("IC_NId"))) Then
                            If moRecSource(CStr(.Item("IUSNId") & "_" & .Item("IC_NId"))) = True Then
                                e.Row.Appearance.BackColor = goRecSourceColor
                            End If
                        End If

                    Case Else
                        ' For a "cls_" column, goICNId maps the row's IUSNId to a Hashtable keyed
                        ' by the upper-case column name, and that Hashtable gives the IC nid for
                        ' the icon.
                        If sCol.ToLower.StartsWith("cls_") Then
                            If gbIconExists Then
                                e.Row.Cells(sCol.ToLower).Appearance.Image = LoadImage(CInt(CType(goICNId.Item(.Item("IUSNId")), Hashtable).Item(sCol.ToUpper)), "C")
                            End If

                        End If


                End Select
            Next
        End With

        ' dgdata_Click reads this Tag back as the row's identifier in the NormalDeleted list.
        e.Row.Tag = e.Row.Cells("data_nid").Value

    End Sub

    ''' <summary>
    ''' Builds a comma list from the text of each selected row's first cell. For example, rows
    ''' showing 101 and 205 give "101,205,", and the trailing comma is cut off before use. MouseUp
    ''' repeats the same logic, so change both together.
    ''' </summary>
    Private Sub dgdata_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgdata.KeyUp
        Try


            Dim sDataNIds As String = ""
            For irow As Integer = 0 To dgdata.Selected.Rows.Count - 1
                If Not dgdata.Selected.Rows(irow).Cells Is Nothing Then
                    sDataNIds = sDataNIds & dgdata.Selected.Rows(irow).Cells(0).Text & ","
                End If
            Next

            ' In DXN mode the list is written to the mru_notes_data/datanid entry of the msDX_PREF
            ' INI file, and the main form is then notified. Otherwise the list goes to the
            ' embedded notes control, but only when notes exist.
            If gsDX_Type = "DXN" Then
                If sDataNIds.Length > 0 Then
                    Dim ini As New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                    ini.SetIniValue("mru_notes_data", "datanid", sDataNIds.Substring(0, sDataNIds.Length - 1))
                    ini.OutputFilename = msDX_PREF
                    ini.Save()
                    goFrmMain.SendDataNidMessage()
                End If


            ElseIf gbNotesExists Then
                If sDataNIds.Length > 0 Then
                    ' The notes control gets a connection only once. mconobj is created on first
                    ' need from goUserSelection and is reused by later key and mouse events.
                    If UctNotes11.di_prp_Connection Is Nothing Then
                        If mconobj Is Nothing Then
                            mconobj = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
                        End If

                        UctNotes11.di_prp_Connection = mconobj
                    End If

                    UctNotes11.di_prp_NIds = sDataNIds.Substring(0, sDataNIds.Length - 1)
                End If
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors dgdata_KeyUp, so a selection made with the mouse reaches the notes the same way as
    ''' one made with the keyboard.
    ''' </summary>
    Private Sub dgdata_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgdata.MouseUp
        Try

            Dim sDataNIds As String = ""
            For irow As Integer = 0 To dgdata.Selected.Rows.Count - 1
                If Not dgdata.Selected.Rows(irow).Cells Is Nothing Then
                    sDataNIds = sDataNIds & dgdata.Selected.Rows(irow).Cells(0).Text & ","
                End If
            Next

            If gsDX_Type = "DXN" Then
                If sDataNIds.Length > 0 Then
                    Dim ini As New DI5_INIFile.DI5_IniFileReader(msDX_PREF, True)
                    ini.SetIniValue("mru_notes_data", "datanid", sDataNIds.Substring(0, sDataNIds.Length - 1))
                    ini.OutputFilename = msDX_PREF
                    ini.Save()
                    goFrmMain.SendDataNidMessage()
                End If


            ElseIf gbNotesExists Then
                If sDataNIds.Length > 0 Then
                    If UctNotes11.di_prp_Connection Is Nothing Then
                        If mconobj Is Nothing Then
                            mconobj = New DI5_DB.DataBase(goUserSelection.ServerType, goUserSelection.DbName, goUserSelection.Password, goUserSelection.DBSource, goUserSelection.UserName)
                        End If

                        UctNotes11.di_prp_Connection = mconobj
                    End If

                    UctNotes11.di_prp_NIds = sDataNIds.Substring(0, sDataNIds.Length - 1)
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub


    ''' <summary>
    ''' Uses msColumnClicked, set by dgdata_Mousedown, to choose the action. A click on data_value
    ''' opens footnotes, and a click on Selected toggles the row in or out of NormalDeleted.
    ''' </summary>
    Private Sub dgdata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdata.Click
        ' Assigning Nothing to an Integer gives 0. With no active row, iFootNoteNID therefore
        ' stays 0 and the footnote dialog is never opened.
        Dim iDataNID As Integer = Nothing
        Dim iFootNoteNID As Integer = Nothing


        'First currency cell or any cell in the row

        If Not IsNothing(dgdata.ActiveRow) AndAlso Not IsNothing(dgdata.ActiveRow.ListObject) Then
            ' Stores the indicator, area and IC nids of the clicked row in form-level fields. The
            ' cells read below then overwrite the data nid and supply the footnote nid.
            With CType(dgdata.ActiveRow.ListObject, DataRowView).Row
                iIndNID = CInt(.Item("Indicator_Nid"))
                iAreaNID = CInt(.Item("Area_Nid"))
                iSourceNID = CInt(.Item("IC_Nid"))
                iDataNID = CInt(.Item("Data_NId"))
            End With

            With dgdata.ActiveRow
                If Not IsNothing(.Cells) Then
                    iDataNID = CType(.Cells("Data_NId").Value, Integer)
                    iFootNoteNID = CType(.Cells("FootNote_NId").Value, Integer)
                End If
            End With
        End If

        'Load the Footnote window if it is clicked on Data_Value Column only
        If msColumnClicked = "" Then
            Exit Sub
        End If

        If msColumnClicked.ToLower = "data_value" Then
            ' The dialog opens only for a row with a positive footnote nid. It is modal and is
            ' disposed once it closes.
            If iFootNoteNID > 0 Then
                Dim ofrmFootnote As New frmFootnotes
                ofrmFootnote.Data_NId = iDataNID
                ofrmFootnote.ShowDialog()
                ofrmFootnote.Dispose()
                ofrmFootnote = Nothing
            End If

        ElseIf msColumnClicked.ToLower = "selected" Then
            'Code to select only one row for normal selection
            Dim spDataNids As String = CStr(dgdata.ActiveRow.Tag)
            ' In Visual Basic, comparing a String with Nothing treats Nothing as "", so this test
            ' passes only for a non-empty Tag.
            If spDataNids <> Nothing Then
                If spDataNids = "" Then
                    'No need to change the selection in case of select All
                Else
                    ' bSel is the state before the toggle. Unchecking a row (bSel True) adds its
                    ' nid to NormalDeleted, and checking it again removes the nid.
                    Dim bSel As Boolean = CBool(dgdata.ActiveRow.Cells("Selected").Value)
                    dgdata.ActiveRow.Cells("Selected").Value = Not bSel

                    If goUserSelection.NormalDeleted.Length = 0 Then
                        'No row already in the NormalDeleted
                        'If it is being selected then turn it off else no need to take any action
                        If bSel Then
                            goUserSelection.NormalDeleted = spDataNids
                        End If

                    Else
                        'Some rows in the NormalDeleted
                        'If it is being selected then turn it off else no need to take any action
                        Dim arrCurDeleted() As String = goUserSelection.NormalDeleted.Split(","c)
                        ' Array.IndexOf needs an exact string match. With NormalDeleted "12,45"
                        ' and Tag "45", iPos is 1.
                        Dim iPos As Integer = Array.IndexOf(arrCurDeleted, spDataNids)

                        If iPos = -1 Then
                            'This data nid is not already deleted. Add this to the normal deleted
                            If bSel Then
                                goUserSelection.NormalDeleted = goUserSelection.NormalDeleted & "," & spDataNids
                            End If
                        Else
                            'Data nid is already in the normal deleted
                            If Not bSel Then
                                'Select it by removing it from NormalDeleted
                                arrCurDeleted.SetValue("", iPos)
                                ' Rebuilds the list without the entry at iPos. From "12,45,78"
                                ' with iPos 1 the loop yields ",12,78", and the leading comma is
                                ' then dropped to give "12,78". Removing the only entry leaves "".
                                goUserSelection.NormalDeleted = ""
                                For i As Integer = 0 To arrCurDeleted.Length - 1
                                    If i <> iPos Then
                                        goUserSelection.NormalDeleted = goUserSelection.NormalDeleted & "," & arrCurDeleted(i)
                                    End If
                                Next
                                If goUserSelection.NormalDeleted.Length > 0 Then
                                    If goUserSelection.NormalDeleted.Substring(0, 1) = "," Then
                                        goUserSelection.NormalDeleted = goUserSelection.NormalDeleted.Substring(1)
                                    End If
                                End If

                            End If
                        End If

                    End If
                End If

            End If

            ' giRecordCount is saved before WriteDataNIds and restored afterwards, so
            ' SetRecordCountCaption works from the count as it was before the call.
            Dim oCount As Integer = giRecordCount
            WriteDataNIds(False)
            giRecordCount = oCount

            SetRecordCountCaption()
        End If

    End Sub

    ''' <summary>
    ''' Fires before Click and AfterSortChange, which read the names recorded here. Both names are
    ''' reset to "" first so a value from an earlier click cannot carry over. Any failure, such as a
    ''' point with no element, is swallowed and leaves both names empty.
    ''' </summary>
    Private Sub dgdata_Mousedown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgdata.MouseDown
        Try
            If dgdata.Selected.Rows.Count > 0 Then
                dgdata.Selected.Rows.Clear()
            End If

            'Code to check whether the clicked column is sortable
            Dim DigLayoutOut As Infragistics.Win.UltraWinGrid.UltraGridUIElement = dgdata.DisplayLayout.UIElement
            Dim ElementAtP As Infragistics.Win.UIElement = DigLayoutOut.ElementFromPoint(New Point(e.X, e.Y))

            msSortColumnName = ""
            msColumnClicked = ""
            Dim oColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn
            oColumn = ElementAtP.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridColumn))
            ' A point outside any column context is read as a group-by header, and the name of its
            ' column becomes the sort column.
            If IsNothing(oColumn) Then
                'Mouse Down on column used for grouping
                msSortColumnName = CType(ElementAtP.Parent.SelectableItem, Infragistics.Win.UltraWinGrid.ColumnHeader).Column.Key
            Else
                ' Only a left click records the column. After a right click msColumnClicked stays
                ' "", so dgdata_Click exits early.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    msColumnClicked = oColumn.Key
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' miDgDataGrpCols keeps the sorted-column count from the previous call. When it drops from
    ''' positive to zero, mbProcessing is set so this one event is skipped and the flag is cleared
    ''' again.
    ''' </summary>
    Private Sub dgdata_AfterSortChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles dgdata.AfterSortChange

        If miDgDataGrpCols > 0 And dgdata.DisplayLayout.Bands(0).SortedColumns.Count = 0 Then
            mbProcessing = True
        End If
        miDgDataGrpCols = dgdata.DisplayLayout.Bands(0).SortedColumns.Count

        If mbProcessing Then
            mbProcessing = False
            Exit Sub
        End If

        ' Sorting Selected, md_ columns or cls_ columns never triggers a requery or updates
        ' goUserSelection.Sort.
        If msSortColumnName = "Selected" Then Exit Sub

        ' The four subgroup columns are requeried below under their subgroup_val_ names.
        Select Case msSortColumnName.ToLower
            Case "subgroup_location"
                msSortColumnName = "subgroup_val_location"
            Case "subgroup_age"
                msSortColumnName = "subgroup_val_age"
            Case "subgroup_sex"
                msSortColumnName = "subgroup_val_sex"
            Case "subgroup_others"
                msSortColumnName = "subgroup_val_others"
        End Select

        If msSortColumnName.ToLower.StartsWith("md_") Or _
                    msSortColumnName.ToLower.StartsWith("cls_") Then
            Exit Sub
        End If

        If dgdata.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
            ' If the last sorted column is a group-by column, the change was a regrouping, so no
            ' requery is made.
            If dgdata.DisplayLayout.Bands(0).SortedColumns(dgdata.DisplayLayout.Bands(0).SortedColumns.Count - 1).IsGroupByColumn Then
                Exit Sub
            End If
        End If

        ' Only these cases requery. In every other case the sort is just recorded in
        ' goUserSelection.Sort for later use.
        If pnlPageStatus.Visible Or msSortColumnName.ToLower = "data_value" Then
            'There is no need to call ExecuteQueryTwice if the pagination is not shown as ExecuteQuery returns back all records
            'In case of sort by data_value, we need to get All data records and show them. So execute the query
            Try
                ' The direction flips when the column last fetched ascending is clicked again; any
                ' other column starts ascending.
                mbDataSortAsc = (LCase(goUserSelection.Sort) <> LCase(msSortColumnName & " ASC"))
                'Show wait cursor as this might become time consuming operation
                Me.Cursor = Cursors.WaitCursor
                ' An empty sort name, left when dgdata_Mousedown hit nothing, skips GetData. When
                ' the notes filter is on, the query is limited to Notes_DataNIds.
                If msSortColumnName <> "" Then
                    If goUserSelection.NotesFilter Then
                        GetData(msSortColumnName, True, goUserSelection.Notes_DataNIds)
                    Else
                        GetData(msSortColumnName, False, "")
                    End If

                End If
                ' The cursor is reset on both paths, so an exception in GetData does not leave the
                ' wait cursor showing.
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ShowErrorMessage(ex)
            End Try
        Else
            'Need to do this as report (other than Stats was not using tht property
            goUserSelection.Sort = msSortColumnName & " " & IIf(mbDataSortAsc, "ASC", "DESC").ToString
        End If

    End Sub

    ''' <summary>
    ''' Each page button clears mbProcessing so that the cmbPages change it causes reloads the data.
    ''' Next and Previous first check the boundaries, so with 5 pages Next does nothing at index 4.
    ''' </summary>
    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click
        If cmbPages.SelectedIndex = cmbPages.Items.Count - 1 Then Exit Sub
        mbProcessing = False
        cmbPages.SelectedIndex += 1
    End Sub

    Private Sub imgLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgLast.Click
        mbProcessing = False
        cmbPages.SelectedIndex = cmbPages.Items.Count - 1

    End Sub

    Private Sub cmbPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPages.SelectedIndexChanged
        ' No reload happens while mbProcessing is True. GetData receives an empty sort name, and
        ' the notes filter limits the query to Notes_DataNIds when it is active.
        If mbProcessing Then Exit Sub
        If goUserSelection.NotesFilter Then
            GetData("", True, goUserSelection.Notes_DataNIds)
        Else
            GetData("", False, "")
        End If
    End Sub

    Private Sub imgFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgFirst.Click
        mbProcessing = False
        cmbPages.SelectedIndex = 0
    End Sub

    Private Sub imgPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgPrevious.Click
        ' On the first page, index 0 minus 1 is below zero, so Previous does nothing.
        If cmbPages.SelectedIndex - 1 < 0 Then Exit Sub
        mbProcessing = False
        cmbPages.SelectedIndex -= 1
    End Sub

    Private Sub mnuCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Runs Data_GetStatistics and copies each result row into a display table. Positions 0 to 7
    ''' are read by index, and the IG, UG and SG columns supply the global flags. Minimum and
    ''' maximum pass through GetProperNumberValue only, while average and standard deviation are
    ''' also rounded.
    ''' </summary>
    Private Sub GetStats()
        Dim oView As DataView = ExecuteMethod("Data_GetStatistics")
        Dim oTable As DataTable = oView.Table
        Dim str As String = ""
        dgStats.BackColor = Color.White

        Dim oDt As New DataTable

        With oDt.Columns
            .Add("Indicator")
            .Add("Unit")
            .Add("Subgroup")
            .Add("Counts")
            .Add("Minimum")
            .Add("Maximum")
            .Add("Average")
            .Add("STDDEV")
            .Add("Indicator_global")
            .Add("Unit_global")
            .Add("Subgroup_val_global")

        End With
        ' A String assigned 0 holds "0". Both values are reset for each row so a null field shows
        ' "0" rather than the previous row's figure.
        Dim strSTDDEV As String = 0
        Dim strAvg As String = 0
        For Each oRow As DataRow In oTable.Rows
            Try
                strSTDDEV = 0
                strAvg = 0
                If Not IsDBNull(oRow.Item(6)) Then
                    ' The average is rounded to 4 decimals, so 3.14159265 becomes 3.1416.
                    strAvg = CStr(Math.Round(CDbl(GetProperNumberValue(CStr(oRow(6)))), 4))
                End If
                If Not IsDBNull(oRow.Item(7)) Then
                    strSTDDEV = CStr(Math.Round(CDbl(GetProperNumberValue(CStr(oRow(7)))), 4))
                End If

                oDt.Rows.Add(oRow.Item(0), oRow.Item(1), oRow.Item(2), oRow.Item(3), GetProperNumberValue(CStr(oRow(4))), GetProperNumberValue(CStr(oRow(5))), strAvg, strSTDDEV, oRow.Item("IG"), oRow.Item("UG"), oRow.Item("SG"))
            Catch ex As Exception
                ' A row that fails to convert is reported and left out, and the loop goes on with
                ' the remaining rows.
                ShowErrorMessage(ex)
            End Try


        Next

        ' The old binding is cleared before the new table, named DATA_SET_TBL_NAME, is bound.
        ' ApplyStatsGridStyle then styles the new columns.
        dgStats.DataSource = Nothing
        oDt.TableName = DATA_SET_TBL_NAME
        dgStats.DataSource = oDt

        ApplyStatsGridStyle()
    End Sub



End Class
