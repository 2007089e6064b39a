' Refills the data grid for the current page, sort and filter, then restores its grouping, context
' menu and progress display; it also opens an information dialog for the stored indicator, area
' and source IDs. GetData records the tags of the grid's group-by columns before fetching. It then
' passes the fetched view to ShowData and re-adds those columns through GetDataCol, matching on
' header tag. The shared goUserSelection object carries the page, sort, NormalDeleted and
' notes-filter settings between these calls and the ExecuteMethod fetches.
Partial Public Class frmData
    Inherits RTLForm

#Region "Variable Declaration"

#Region " Notes "

#End Region

#End Region

#Region "Functions, Methods and Events"

#Region "Private Functions and Methods"

    ''' <summary>
    ''' An empty SortField leaves the stored sort unchanged. When IsNote is True, the notes for
    ''' sDataNID are loaded and remembered as the notes filter. Otherwise a previously remembered
    ''' notes filter is reused, or the general data view is loaded.
    ''' </summary>
    Private Sub GetData(Optional ByVal SortField As String = "", Optional ByVal IsNote As Boolean = False, Optional ByVal sDataNID As String = "")

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Refresh()
        Dim nCtr As Int32 = 0

        ' The combo index is zero-based, so no selection (-1) gives 0, which is then raised to
        ' page 1.
        goUserSelection.PageNumber = cmbPages.SelectedIndex + 1
        If (goUserSelection.PageNumber <= 0) Then
            goUserSelection.PageNumber = 1
        End If
        SetProgressbar(0, 100)

        msGroupElements = ""

        Dim vTempDataView As DataView
        Dim sTmpNormalDeleted As String
        Dim aGroupElements() As String
        Dim vColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn

        ' Group-by tags are collected so grouping can be reapplied after ShowData refills the
        ' grid.
        With Me.dgdata.DisplayLayout.Bands(0).SortedColumns
            For nCtr = 0 To .Count - 1
                If .Item(nCtr).IsGroupByColumn Then
                    msGroupElements = msGroupElements & ("," & .Item(nCtr).Header.Tag)
                End If
            Next
        End With

        If msGroupElements.Length > 0 Then
            ' Each tag was appended with a leading comma, so ",A,B" becomes "A,B" here.
            msGroupElements = Mid(msGroupElements, 2)
        End If

        If SortField.Length > 0 Then
            ' For example, "Value" with mbDataSortAsc False becomes "Value DESC".
            goUserSelection.Sort = SortField + " " + IIf(mbDataSortAsc = True, "ASC", "DESC").ToString()
        End If

        ' NormalDeleted is saved and cleared for a DataView filter so the fetch runs without it.
        ' It is put back before ShowData.
        sTmpNormalDeleted = goUserSelection.NormalDeleted

        If goUserSelection.FilterType = Queries.CurrentFilterType.DataView Then
            goUserSelection.NormalDeleted = ""
        End If

        If IsNote Then
            vTempDataView = ExecuteMethod("Data_GetNotesDataView_Fast", sDataNID, gbSupressPaging)

            If Not IsNothing(vTempDataView) AndAlso vTempDataView.Count > 0 Then
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DataExtract, True)
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Graph, True)
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Map, True)
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Meta, True)
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Meta_IUS, True)
                DI5_ToolBar1.diMet_LoadToolBarButtons()
            End If

            If gbChangeDataview = True Then
                If mbComments_IsDataView = True Then
                    ClearFilterAndDataNid(False, True)
                Else
                    ClearFilterAndDataNid(False, False)
                End If
            End If

            ' These settings make later non-note calls reuse the same notes filter through the
            ' branch below.
            goUserSelection.NotesFilter = True
            goUserSelection.Notes_DataNIds = sDataNID
        Else
            If goUserSelection.NotesFilter Then
                vTempDataView = ExecuteMethod("Data_GetNotesDataView_Fast", goUserSelection.Notes_DataNIds, gbSupressPaging)
            Else
                vTempDataView = ExecuteMethod("AvailableDataView_Fast", gbSupressPaging)
            End If
            If gbChangeDataview = True Then
                ClearFilterAndDataNid(False, True)
            End If

        End If

        WriteDataNIds(IsNote)

        goStatusBar.progressBar.Value = 40
        goUserSelection.NormalDeleted = sTmpNormalDeleted
        ShowData(vTempDataView, False, 40, 100)
        ' The value is reapplied after ShowData, in case displaying the data changed it.
        goUserSelection.NormalDeleted = sTmpNormalDeleted

        ' With no rows the grid loses its context menu. Pressing the message's first button clears
        ' the filter.
        If IsNothing(vTempDataView) = True OrElse vTempDataView.Count = 0 Then
            dgdata.ContextMenu = Nothing
            dgdata.Select()
            If ShowMsg(MessageStrings.No_records_found, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then
                ClearFilterAndDataNid(True, False)
            End If
        Else
            dgdata.ContextMenu = mnuDatagrid
        End If

        If msGroupElements.Length > 0 Then
            aGroupElements = Split(msGroupElements, ",")

            ' Tags that no longer match any column are skipped, so grouping on a removed column is
            ' dropped silently.
            For nCtr = 0 To UBound(aGroupElements)
                With Me.dgdata.DisplayLayout.Bands(0).SortedColumns
                    vColumn = GetDataCol(aGroupElements(nCtr))
                    If vColumn Is Nothing = False Then
                        .Add(vColumn, False, True)
                    End If
                End With
            Next
            ' Re-added groups start expanded so the rows stay visible after the reload.
            dgdata.DisplayLayout.Override.GroupByRowInitialExpansionState = Infragistics.Win.UltraWinGrid.GroupByRowInitialExpansionState.Expanded
        End If

        goStatusBar.progressBar.Value = 100
        goStatusBar.progressBar.Visible = False

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Compares header tags case-insensitively and returns the first match. Columns without a tag
    ''' are skipped, and with no match the function returns Nothing.
    ''' </summary>
    Private Function GetDataCol(ByVal sColTag As String) As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim nCtr As Int32 = 0

        For nCtr = 0 To dgdata.DisplayLayout.Bands(0).Columns.Count - 1
            If dgdata.DisplayLayout.Bands(0).Columns(nCtr).Header.Tag Is Nothing = False Then
                If dgdata.DisplayLayout.Bands(0).Columns(nCtr).Header.Tag.ToString.ToLower = sColTag.ToLower Then
                    Return dgdata.DisplayLayout.Bands(0).Columns(nCtr)
                End If
            End If
        Next

    End Function

    Private Sub ShowInformation(ByVal ShowTab As Queries.InformationSheets)

        Dim bIUSFlag As Boolean
        Dim objfrmInfo As frmInformation
        objfrmInfo = New frmInformation

        bIUSFlag = goUserSelection.ShowIUS
        ' ShowIUS is turned off only while the dialog is open and restored afterwards.
        goUserSelection.ShowIUS = False
        objfrmInfo.SetParams(ShowTab, iIndNID, iAreaNID, iSourceNID, -1, False)
        objfrmInfo.ShowDialog()
        ' The IDs are reset so a later call cannot reuse this selection.
        iIndNID = 0
        iAreaNID = 0
        iSourceNID = 0
        objfrmInfo.Dispose()
        objfrmInfo = Nothing

        goUserSelection.ShowIUS = bIUSFlag

    End Sub

#End Region

#End Region

End Class
