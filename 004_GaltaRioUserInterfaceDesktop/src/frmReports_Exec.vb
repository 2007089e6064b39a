' Runs the reports screen: choosing a report type in the tree fills the list with report files
' from that type's Custom Reports folder, and sets the toolbar buttons from the item count.
' Outside import mode a bold "NEW" entry sits first in the list. Running a selected entry either
' starts its ".exe" tag as a process or reads its XML TypeInfo and passes the type and file path
' to the two-argument ExecuteReport. GetIndicators writes indicator names from a report's IUS
' table into an Excel sheet, moving the caller's RowNum past the rows it fills.
Option Explicit On

#Region " Imports "

Imports DI5_MessageBox

#End Region

Partial Public Class frmReports
    Inherits RTLForm

#Region "Fields"

#End Region

#Region "Methods - Private"

    ''' <summary>
    ''' RowNum is ByRef so the caller continues writing below the last indicator row.
    ''' </summary>
    Private Sub GetIndicators(ByVal sFileName As String, ByRef sheet As Excel.Worksheet, ByRef RowNum As Integer)

        'GetIndicators
        Dim ColCount, SheetCount As Integer
        Dim DataPrv As New Galtario.Userinterface.Queries.QueryBase([Global].goUserSelection)
        Dim rowIND() As DataRow
        Dim ds As DataSet
        Dim dvnd, dvunit As DataView
        ds = New DataSet
        ds.ReadXml(sFileName)

        dvnd = DataPrv.MDG_Get_IUS_GIds("", "", "", "")

        ColCount = 1
        Dim rowUS, rowLS() As DataRow
        Dim ind_gids() As String
        Dim splitchar As Char() = {"|"c}
        Dim ind_gid, CellText, subg_val_gid, unit_gid As String


        Dim DcmlPlcs As String

        ' Only the first IUS row chooses the header layout. With RowNum = 5, a composite gid puts
        ' three headers on row 6 and data from row 7; otherwise one header goes on row 5 and data
        ' starts on row 6.
        If ds.Tables("IUS").Rows(0).Item("IndicatorGid").ToString.Contains("||") Then
            RowNum = RowNum + 1
            With sheet
                .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Value = "Indicator"
                .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Font.Bold = True
                .Range(.Cells(RowNum, ColCount + 1), .Cells(RowNum, ColCount + 1)).Value = "Unit"
                .Range(.Cells(RowNum, ColCount + 1), .Cells(RowNum, ColCount + 1)).Font.Bold = True
                .Range(.Cells(RowNum, ColCount + 2), .Cells(RowNum, ColCount + 2)).Value = "Subgroup"
                .Range(.Cells(RowNum, ColCount + 2), .Cells(RowNum, ColCount + 2)).Font.Bold = True
                RowNum = RowNum + 1
            End With
        Else
            With sheet
                .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Value = "Indicator"
                .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Font.Bold = True
                RowNum = RowNum + 1
            End With
        End If

        For Each rowUS In ds.Tables("IUS").Rows
            ' An exception on one IUS row drops only that row, and the loop goes on with the next.
            Try
                ind_gid = rowUS("IndicatorGID")
                DcmlPlcs = rowUS("Decimal")

                If ind_gid.Contains("||") Then
                    ' Splitting on a single "|" leaves an empty item for each "||", so "A||B||C"
                    ' becomes A, "", B, "", C, and items 0, 2 and 4 hold the indicator, unit and
                    ' subgroup gids.
                    ind_gids = ind_gid.Split(splitchar)
                    CellText = ind_gids(0).Trim
                    unit_gid = ind_gids(2).Trim
                    subg_val_gid = ind_gids(4).Trim
                    ' Looks the triple up in the full IUS list loaded at the start. Only the first
                    ' match is written, and with no match nothing is written and RowNum stays put.
                    rowLS = dvnd.Table.Select("Indicator_GId='" & CellText & "' and Unit_gid='" & unit_gid & "' and Subgroup_Val_GId='" & subg_val_gid & "'")
                    If Not rowLS.Length = 0 Then
                        With sheet
                            .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Value = rowLS(0).Item("Indicator_Name")
                            .Range(.Cells(RowNum, ColCount + 1), .Cells(RowNum, ColCount + 1)).Value = rowLS(0).Item("Unit_Name")
                            .Range(.Cells(RowNum, ColCount + 2), .Cells(RowNum, ColCount + 2)).Value = rowLS(0).Item("Subgroup_Val")
                            RowNum = RowNum + 1
                        End With

                    End If
                    ' Composite gids are fully handled above, so the single-indicator lookup is
                    ' skipped.
                    GoTo Nxtgid
                End If

                ' The gid is wrapped in single quotes before the call. Each row returned writes
                ' one indicator name in column 1.
                dvunit = DataPrv.MDG_Indicator_GetByGid("'" & ind_gid & "'")
                Dim rwUnit As DataRowView

                For Each rwUnit In dvunit
                    With sheet
                        .Range(.Cells(RowNum, ColCount), .Cells(RowNum, ColCount)).Value = rwUnit("Indicator_name")
                        RowNum = RowNum + 1
                    End With
                Next
Nxtgid:
            Catch
            End Try

        Next rowUS

        With sheet
            ' Autofits columns 1 to 3 from row 1 down to the used-range row count, so the headers
            ' and earlier content are sized as well.
            SheetCount = .UsedRange.Rows.Count
            .Range(.Cells(1, ColCount), .Cells(SheetCount, 3)).Columns.AutoFit()
        End With
    End Sub

    Private Function IsValidReport(ByVal sFilename As String) As Boolean
        Try
            Dim dsTypeInfo As New DataSet
            dsTypeInfo.ReadXml(sFilename)

            ' The type is read from the first column of the first TypeInfo row. Only "CAP" and
            ' "MDG" count as valid, and any read or parse failure returns False.
            Dim sType As String = dsTypeInfo.Tables("TypeInfo").Rows(0)(0).ToString()

            Select Case sType
                Case "CAP"
                    Return True
                Case "MDG"
                    Return True
                Case Else
                    Return False
            End Select
        Catch Exception As Exception
            Return False
        End Try
    End Function

    Private Function GetReportType() As String
        Dim sBType As String = ""

        Dim dsTypeInfo As DataSet
        Try
            ' With several items selected, the last item's Type is returned. If a read fails, the
            ' value already set, or "", is returned.
            For Each lvItem As ListViewItem In lstAvl.SelectedItems
                dsTypeInfo = New DataSet
                dsTypeInfo.ReadXml(lvItem.Tag)
                sBType = dsTypeInfo.Tables("TypeInfo").Rows(0)("Type").ToString()
            Next
        Catch Exception As Exception
        End Try

        Return sBType
    End Function

    Private Sub trvReports_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvReports.AfterSelect
        Dim sReportType As String = String.Empty

        sReportType = e.Node.Text
        ' The root node's text is "Reports", and selecting it leaves the list and toolbar
        ' unchanged.
        If sReportType = "Reports" Then
            Exit Sub
        End If

        ' The node's Tag becomes the Tag of the "NEW" entry.
        FillListView(sReportType, e.Node.Tag.ToString())

        EnableDisableToolBarButtons()
        msLastSelectedReportType = sReportType
    End Sub

    Private Sub EnableDisableToolBarButtons()

        With TLBRReports
            ' Outside import mode the count includes the "NEW" entry, so a count of 1 means no
            ' saved reports and only Copy is enabled. In import mode there is no "NEW" entry, so
            ' one item is a real report and all four buttons are enabled.
            If lstAvl.Items.Count > 1 OrElse (mbImportMode AndAlso lstAvl.Items.Count = 1) Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Modify, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Delete, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Copy, True)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Execute, True)
            ElseIf lstAvl.Items.Count = 1 Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Modify, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Delete, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Execute, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Copy, True)
            End If
            .diMet_LoadToolBarButtons()
        End With

        ' A count of 0 matches neither branch above, so this block disables all four buttons.
        If lstAvl.Items.Count = 0 Then
            With TLBRReports
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Modify, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Copy, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Delete, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DI5_ben_Execute, False)
                .diMet_LoadToolBarButtons()
            End With
        End If
    End Sub

    Private Sub FillListView(ByVal ReportType As String, Optional ByVal filename As String = "")
        ' The list is rebuilt on every call, so the "NEW" entry is always index 0 when present.
        lstAvl.Items.Clear()
        Dim lstviewitem As ListViewItem
        Dim doclanguage As Xml.XmlDocument = [Global].GetLanguageFile()

        lstAvl.SmallImageList = My.Forms.frmMain.imgLst_16x16

        If Not mbImportMode Then
            lstviewitem = New ListViewItem
            lstviewitem.Text = [Global].GetLngStringValue(doclanguage, "NEW")
            lstviewitem.Tag = filename
            lstviewitem.ImageIndex = 0

            lstAvl.Items.Add(lstviewitem)
            lstAvl.Items(0).Font = New Drawing.Font(lstviewitem.Font, FontStyle.Bold)
        End If

        ' Report files are appended after the "NEW" entry, from the Custom Reports subfolder named
        ' by the report type.
        FillReportsXML(lstAvl, [Global].gsFldrReports & "Custom Reports\" & ReportType, "*.xml")

    End Sub

    Public Sub ExecuteReport()
        Try
            Dim dsTypeInfo As DataSet
            Dim sType, sDBFilename As String
            Dim sDbPath As String

            dsTypeInfo = New DataSet
            ' Items run in selection order. An exception on any item ends the loop and shows the
            ' invalid-format message, so later items do not run.
            For Each lvItem As ListViewItem In lstAvl.SelectedItems
                ' Any tag containing ".exe" is started as an external program and given the
                ' application path, with a trailing separator, after " /a ".
                If lvItem.Tag.ToString.Contains(".exe") Then
                    Dim prcss As New Process
                    ' Mono reads the arguments as a shell command line, where "\" escapes.
                    Process.Start(lvItem.Tag, (" /a " & [Global].gsAppPath & "\").Replace("\", "/"))
                Else
                    dsTypeInfo = New DataSet
                    dsTypeInfo.ReadXml(lvItem.Tag)
                    sType = dsTypeInfo.Tables("TypeInfo").Rows(0)("Type").ToString()
                    sDbPath = dsTypeInfo.Tables("DatabaseInfo").Rows(0)("dblocation").ToString
                    sDBFilename = dsTypeInfo.Tables("DatabaseInfo").Rows(0)("filename").ToString
                    ' sType comes from TypeInfo, and the item Tag is passed on as the report file
                    ' path.
                    ExecuteReport(sType, lvItem.Tag)
                End If
            Next
        Catch Exception As Exception
            [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try
    End Sub

    Private Sub FormatListView()
        Dim doclanguage As Xml.XmlDocument = [Global].GetLanguageFile()
        lstAvl.FullRowSelect = True
        ' Keeps the selection visible when focus moves to the toolbar.
        lstAvl.HideSelection = False
        ' A hidden header and one column almost the width of the control make the view look like a
        ' plain list.
        lstAvl.HeaderStyle = ColumnHeaderStyle.None
        lstAvl.Columns.Add("", lstAvl.Width - 10, HorizontalAlignment.Left)

        doclanguage = Nothing
    End Sub

    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick
        ' A double-click imports and closes the form in import mode, and runs the selected reports
        ' otherwise.
        If mbImportMode Then
            ImportReport()
            Me.Close()
        Else
            ExecuteReport()
        End If
    End Sub

    Private Sub lnkGenerateDataView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkGenerateDataView.Click

        If IsNothing(lstReports.SelectedItem) Then
            Exit Sub
        End If
        Try
            ' The file path is the reports folder plus the selected name plus ".xml". The form
            ' closes whether or not records were found, but stays open if an exception is raised.
            If Report.SetUserSelectonFromReports(gsFldrReports & lstReports.SelectedItem & ".xml", goUserSelection, False) Then
                UpdateForms()
            Else
                ShowMsg(MessageStrings.No_records_found, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
            Me.Close()
        Catch ex As Exception
            ShowMsg(MessageStrings.Invalid_file_format, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try

    End Sub

#End Region

End Class
