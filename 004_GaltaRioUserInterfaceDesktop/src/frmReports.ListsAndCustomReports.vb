' A report window that lists saved report definitions on its first tab and custom report programs
' with their XML files on its second tab. On the first tab, OK either records the chosen file for
' import or opens a frmTable1 dialog. Before that dialog opens, the code adjusts the shared
' [Global].goUserSelection to match the chosen data source. On the second tab, OK runs a custom
' report instead. The tree lists the executables found in the "Custom Reports" folder, and each
' node's XML files sit in a subfolder named after it; import, export and delete copy or remove
' those files and then refill the list. Activation reloads both lists, and mbImportMode switches
' the window between running and importing.
#Region "Namespace Imports"

Imports System.IO
Imports System.Xml
#End Region

Partial Public Class frmReports
    Inherits RTLForm


#Region "Declarations"

#End Region

#Region "Methods"

#Region "Other"

    ''' <summary>
    ''' This handler also fires on a double-click of the list. Its checks run in a fixed order:
    ''' import mode wins over the active tab, and the custom tab wins over the standard list. A
    ''' standard report is only shown when an item is selected.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles btnOk.Click, lstReports.DoubleClick

        If mbImportMode = True Then
            ImportReport()
            Me.Close()
            Exit Sub
        End If
        If RtlTCReports.SelectedIndex = 1 Then
            ExecuteReport()
            Exit Sub
        End If
        If lstReports.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim oTable1 As frmTable1
        Dim bReportCreated As Boolean

        Me.Cursor = Cursors.WaitCursor

        oTable1 = New frmTable1
        bReportCreated = True
        ' The current selection is held here and assigned back to goUserSelection after the
        ' dialog, so the report changes it only for the dialog's lifetime.
        Dim oUserSelections As Galtario.Userinterface.Queries.UserSelections = [Global].goUserSelection

        With [Global].goUserSelection
            .Indicators = ""
        End With
        ' gbReport stays True only while the report dialog is open and is reset once it closes.
        gbReport = True


        oTable1.ReportName = lstReports.SelectedItem

        ' The data view option keeps the current selection as it is, apart from the Indicators
        ' cleared above.
        If rbDataView.Checked = True Then

        ElseIf rbDatabase.Checked = True Then
            ' all area, all indicators, all data
            [Global].goUserSelection.Areas = ""
            [Global].goUserSelection.Time = ""
            [Global].goUserSelection.FilterType = Galtario.Userinterface.Queries.CurrentFilterType.None
            [Global].goUserSelection.Filters = ""
            [Global].goUserSelection.NormalDeleted = ""
            [Global].goUserSelection.SourceDeleted = ""
            [Global].goUserSelection.UnitDeleted = ""
            [Global].goUserSelection.SubgroupDeleted = ""


            [Global].goUserSelection.FilterBySource = False
            [Global].goUserSelection.FilterBySubgroup = False
            [Global].goUserSelection.FilterByUnit = False
            [Global].goUserSelection.Sort = ""

            ' The combo is enabled only while the database option is checked. Index 0 means no
            ' level, which leaves Areas empty so every area is used.
            If cmbReportsLevel.Enabled = True Then
                If cmbReportsLevel.SelectedIndex > 0 Then
                    'Get Area Nids
                    Dim lArgs(0) As Object
                    Dim sAreaNIDs As String = ""
                    ' The combo's text is read as the area level passed to the Report_GetAreaNIDs
                    ' query.
                    lArgs(0) = CInt(cmbReportsLevel.Text)

                    ' Returned rows are joined into a comma list. For example, rows with Area_Nid
                    ' 4, 9 and 12 give "4,9,12".
                    For Each oRow As DataRow In [Global].ExecuteMethod("Report_GetAreaNIDs", lArgs).Table.Rows
                        If sAreaNIDs.Length > 0 Then
                            sAreaNIDs &= ","
                        End If
                        sAreaNIDs &= oRow("Area_Nid")
                    Next
                    [Global].goUserSelection.Areas = sAreaNIDs
                End If
            End If

        ElseIf rbReport.Checked Then

            ' The report file's saved selections replace the current ones. A False result skips
            ' the dialog and shows the no-records message instead.
            bReportCreated = Report.SetUserSelectonFromReports(gsFldrReports & lstReports.SelectedItem & ".xml", _
                                            [Global].goUserSelection, True)

        End If

        If bReportCreated = True Then
            Me.Refresh()
            oTable1.ShowDialog()
        Else
            [Global].ShowMsg([Global].MessageStrings.No_records_found)
        End If


        [Global].goUserSelection = oUserSelections

        gbReport = False


        oUserSelections = Nothing
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        oTable1.Dispose()
        oTable1 = Nothing

        Me.Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Sets _SelcetdReport and _ReportType from the active tab. The path is cleared first, so with
    ''' nothing selected it stays empty.
    ''' </summary>
    Private Sub ImportReport()
        _SelcetdReport = ""
        If RtlTCReports.SelectedIndex = 0 Then
            If lstReports.SelectedItems.Count > 0 Then
                _ReportType = Report.ReportType.Standard
                _SelcetdReport = [Global].gsFldrReports & lstReports.SelectedItems(0) & ".xml"

            End If
        ElseIf RtlTCReports.SelectedIndex = 1 Then
            If lstAvl.SelectedItems.Count > 0 Then
                Dim selItem As System.Windows.Forms.ListViewItem
                selItem = lstAvl.SelectedItems(0)
                Dim ds As New DataSet
                Dim rType As String = ""
                ' Items tagged with an executable are skipped. Only XML items give a path, which
                ' is built from the tree node's text and the item's text rather than from the
                ' item's Tag.
                If selItem.Tag.ToString.Contains(".exe") = False Then
                    _SelcetdReport = gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & "\" & lstAvl.SelectedItems(0).Text & ".xml"
                    ds.ReadXml(_SelcetdReport)
                    ' The Type in the first TypeInfo row is upper-cased before the test, so "cap"
                    ' becomes "CAP". Any value other than CAP counts as MDG.
                    rType = ds.Tables("TypeInfo").Rows(0)("Type").ToString.ToUpper

                    If rType = "CAP" Then
                        _ReportType = Report.ReportType.CAP
                    Else
                        _ReportType = Report.ReportType.MDG
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the XML files directly in gsFldrReports, not its subfolders, showing
    ''' each name without its extension. A single prior selection is remembered by name and selected
    ''' again after the reload.
    ''' </summary>
    Private Sub FillReportsList()
        Dim lFiles() As String
        Dim sFileName As String
        Dim sLastSelReport As String = ""

        If lstReports.SelectedItems.Count = 1 Then
            sLastSelReport = lstReports.SelectedItem
        End If
        lstReports.Items.Clear()

        lFiles = Directory.GetFiles(gsFldrReports, "*.xml")
        For Each sF As String In lFiles
            sFileName = Path.GetFileNameWithoutExtension(sF)
            lstReports.Items.Add(sFileName)
        Next

        If sLastSelReport.Length > 0 Then
            lstReports.SelectedItem = sLastSelReport
        End If
    End Sub


    Private Sub ApplyLanguageStrings()

        Dim oXMLDoc As XmlDocument
        Dim oToolTip As ToolTip

        oXMLDoc = GetLanguageFile()


        ApplyFont(Me)
        ' A VB True converts to -1, so Math.Abs gives 1 (RightToLeft.Yes), while False gives 0
        ' (RightToLeft.No).
        lstReports.RightToLeft = Math.Abs(CInt(gbRTL))
        pnlReportsBottom.Mirrored = gbRTL
        rbDataView.RightToLeft = Math.Abs(CInt(gbRTL))
        rbDatabase.RightToLeft = Math.Abs(CInt(gbRTL))

        rbReport.RightToLeft = Math.Abs(CInt(gbRTL))
        cmbReportsLevel.RightToLeft = Math.Abs(CInt(gbRTL))


        If mbImportMode = True Then
            Me.Text = GetLngStringValue(oXMLDoc, "IMPORT")
        Else
            Me.Text = GetLngStringValue(oXMLDoc, "REPORT")
        End If

        rbDatabase.Text = GetLngStringValue(oXMLDoc, "DATABASE")
        rbDataView.Text = GetLngStringValue(oXMLDoc, "DATAVIEW_COMMON")
        rbReport.Text = GetLngStringValue(oXMLDoc, "USE_REPORT_SELECTIONS")
        lblLevels.Text = GetLngStringValue(oXMLDoc, "AREA_LEVEL")
        lnkGenerateDataView.Text = GetLngStringValue(oXMLDoc, "DATAVIEW_FROM_REPORT")

        oToolTip = New ToolTip
        With oToolTip
            If mbImportMode = True Then
                ' In import mode the button caption is fixed text, while its tooltip still comes
                ' from the language file.
                btnOk.Text = "Import"
                .SetToolTip(btnOk, GetLngStringValue(oXMLDoc, "IMPORT"))
            Else
                .SetToolTip(btnOk, GetLngStringValue(oXMLDoc, "OK"))
            End If

            .SetToolTip(btnCancel, GetLngStringValue(oXMLDoc, "CANCEL"))
        End With
        TabPage1.Text = GetLngStringValue(oXMLDoc, "REPORT")
        TPSR.Text = GetLngStringValue(oXMLDoc, "CST_REPORT")

        oToolTip = Nothing
        oXMLDoc = Nothing
    End Sub

    Private Sub SetPageLayout()
        ' Places the level label 30 pixels after the database option and the combo 3 pixels after
        ' the label. For example, Left 10 and Width 80 put the label at 120.
        lblLevels.Left = rbDatabase.Left + rbDatabase.Width + 30
        cmbReportsLevel.Left = lblLevels.Left + lblLevels.Width + 3

    End Sub
#End Region

#Region "Custom Report"

    Private Sub frmReports_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles Me.Activated
        ' Both lists are reloaded on each activation. The custom list is refilled only once a
        ' report type has been chosen, and it relies on the tree still having a selected node.
        FillReportsList()
        If msLastSelectedReportType.Length <> 0 Then
            FillListView(msLastSelectedReportType, trvReports.SelectedNode.Tag)
        End If

    End Sub

    ''' <summary>
    ''' Called by ShowThisChildForm each time the screen comes in front: the lists are reloaded
    ''' as on activation (Mono does not activate a child screen shown again after the data view).
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        frmReports_Activated(Me, EventArgs.Empty)
    End Sub

    Private Sub rbDatabase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles rbDatabase.CheckedChanged
        ' Enables the level combo only while the whole-database option is on, because btnOk_Click
        ' reads the level only in that case.
        cmbReportsLevel.Enabled = rbDatabase.Checked
    End Sub

    Private Sub addTabStandardReports()
        FillReports(gsFldrReports & "Custom Reports", "*.exe")
        FormatListView()
    End Sub
    ''' <summary>
    ''' Adds one root node labelled with the REPORT string and tagged "Reports", with one child per
    ''' matching file whose Tag is the file's full path. Each call adds another root.
    ''' Directory.GetFiles throws if sPath does not exist.
    ''' </summary>
    Private Sub FillReports(ByVal sPath As String, ByVal sFileType As String)

        Dim lFiles() As String
        Dim sFName As String
        Dim oXMLDoc As XmlDocument = GetLanguageFile()
        Dim lstItem As ListViewItem


        Dim subNode As TreeNode
        Dim itm As TreeNode = New TreeNode(GetLngStringValue(oXMLDoc, "REPORT"))
        itm.Tag = "Reports"

        trvReports.Nodes.Add(itm)

        lFiles = Directory.GetFiles(sPath, sFileType)
        For Each strFile As String In lFiles
            sFName = Path.GetFileNameWithoutExtension(strFile)
            subNode = New TreeNode(sFName)
            subNode.Tag = strFile
            itm.Nodes.Add(subNode)

        Next

        lstItem = Nothing

    End Sub

    ''' <summary>
    ''' Appends to lstbox without clearing it. The folder is created first so that GetFiles cannot
    ''' fail, and only files that pass IsValidReport are listed. Each item's Tag holds the full
    ''' path, which export and delete use later.
    ''' </summary>
    Private Sub FillReportsXML(ByVal lstbox As ListView, ByVal sPath As String, ByVal sFileType As String)
        Dim lFiles() As String
        Dim lstItem As ListViewItem
        Dim strFile As String

        If Not System.IO.Directory.Exists(sPath) Then
            System.IO.Directory.CreateDirectory(sPath)
        End If

        lFiles = Directory.GetFiles(sPath, sFileType)
        For Each strFile In lFiles
            If IsValidReport(strFile) Then
                lstItem = New ListViewItem
                lstItem.Text = Path.GetFileNameWithoutExtension(strFile)
                lstItem.Tag = strFile
                lstbox.Items.Add(lstItem)

            End If
        Next
        lstItem = Nothing
    End Sub

    ''' <summary>
    ''' A missing folder is created and reported as False, since it is then empty. Otherwise the
    ''' result is True only if at least one executable is present.
    ''' </summary>
    Private Function IsReportAvailable() As Boolean
        If Not System.IO.Directory.Exists(gsFldrReports & "Custom Reports") Then
            System.IO.Directory.CreateDirectory(gsFldrReports & "Custom Reports")
            IsReportAvailable = False
            Exit Function
        End If

        If Directory.GetFiles(gsFldrReports & "Custom Reports", "*.exe").Length <> 0 Then
            IsReportAvailable = True
        Else
            IsReportAvailable = False
        End If
    End Function
    Private Sub removeTabStandardReports()
        RtlTCReports.Controls.Remove(TPSR)
    End Sub
    ''' <summary>
    ''' The report name picks the branch, and any value other than "CAP" or "MDG" shows the
    ''' invalid-format message. The executable is the one named after the selected tree node.
    ''' </summary>
    Private Sub ExecuteReport(ByVal sReportname As String, ByVal sArg As String)

        Dim CAPproc As Process
        Dim MDGproc As Process


        Select Case sReportname
            Case "CAP"
                CAPproc = New Process()
                ' Both report types start the executable named after the selected tree node
                ' with the same arguments. For example, an app path of C:\App and sArg r.xml
                ' give "/a C:/App/ /x r.xml": Mono reads the arguments as a shell command line,
                ' where "\" escapes the next character, and takes the program's folder from its
                ' path, so both are given with "/".
                Process.Start((gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & ".exe").Replace("\", "/"), ("/a " & [Global].gsAppPath & "\ " & "/x " & sArg).Replace("\", "/"))
            Case "MDG"
                MDGproc = New Process()
                Process.Start((gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & ".exe").Replace("\", "/"), ("/a " & [Global].gsAppPath & "\ " & "/x " & sArg).Replace("\", "/"))
            Case Else
                [Global].ShowMsg([Global].MessageStrings.Invalid_file_format)
        End Select

    End Sub

    Private Sub RtlTCReports_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) _
Handles RtlTCReports.Selected
        ' The custom tab hides every data-source option, shrinks the bottom panel to 35 and
        ' disables all four toolbar buttons before the toolbar is reloaded.
        If e.TabPageIndex = 1 Then
            pnlReportsBottom.Height = 35
            rbDatabase.Visible = False
            rbDataView.Visible = False
            rbReport.Visible = False
            lnkGenerateDataView.Visible = False
            lblLevels.Visible = False
            cmbReportsLevel.Visible = False

            With TLBRReports
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Note, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Help, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, False)
                .diMet_LoadToolBarButtons()
            End With

        Else
            ' On the standard tab, the data-source options appear only outside import mode, with
            ' the panel raised to 90 to hold them.
            If mbImportMode = False Then
                pnlReportsBottom.Height = 90
                rbDatabase.Visible = True
                rbDataView.Visible = True
                rbReport.Visible = True
                lnkGenerateDataView.Visible = True
                lblLevels.Visible = True
                cmbReportsLevel.Visible = True
            Else
                pnlReportsBottom.Height = 35
                rbDatabase.Visible = False
                rbDataView.Visible = False
                rbReport.Visible = False
                lnkGenerateDataView.Visible = False
                lblLevels.Visible = False
                cmbReportsLevel.Visible = False
            End If

            With TLBRReports
                ' Note, Print and Export are enabled only when there are reports to act on, while
                ' Help is always enabled on this tab.
                If lstReports.Items.Count > 0 Then
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Note, True)
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, True)
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, True)
                Else
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Note, False)
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print, False)
                    .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diExportButton, False)
                End If
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Help, True)
                .diMet_LoadToolBarButtons()
            End With

        End If

    End Sub


    ''' <summary>
    ''' Copies a chosen XML file into the subfolder of the selected tree node, then refreshes the
    ''' list. The file name is empty when the dialog is cancelled.
    ''' </summary>
    Private Sub ImportXML()
        Dim ofD As New OpenFileDialog

        Dim sType As String
        Dim rType As String

        ofD.Filter = "XML Files (*.xml)|*.xml"
        ofD.ShowDialog()
        If ofD.FileName.Length > 0 Then

            If IsValidReport(ofD.FileName) Then
                Dim ds As New DataSet
                ds.ReadXml(ofD.FileName)
                rType = ds.Tables("TypeInfo").Rows(0)("Type").ToString
                sType = trvReports.SelectedNode.Text
                ' The node's text must contain the file's Type. For example, a node named "CAP
                ' Report" accepts Type "CAP" but rejects "MDG"; the comparison is case-sensitive.
                If sType.Contains(rType) = False Then
                    [Global].ShowMsg([Global].MessageStrings.Invalid_file_format)
                    Exit Sub
                End If

                If System.IO.File.Exists(gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & "\" & Path.GetFileName(ofD.FileName)) Then
                    If [Global].ShowMsg([Global].MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                                     DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then

                        ' After the user confirms an overwrite, the copy is skipped when both
                        ' paths resolve to the same file, compared case-insensitively, since
                        ' File.Copy cannot copy a file onto itself.
                        If String.Compare(Path.GetFullPath(ofD.FileName), Path.GetFullPath(gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & "\" & Path.GetFileName(ofD.FileName)), True) <> 0 Then
                            System.IO.File.Copy(ofD.FileName, gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & "\" & Path.GetFileName(ofD.FileName), True)
                        End If
                        'Copy selected file to custom reports folder
                    End If
                Else
                    ' A new file is copied without overwrite, because its absence was just
                    ' checked.
                    System.IO.File.Copy(ofD.FileName, gsFldrReports & "Custom Reports\" & trvReports.SelectedNode.Text & "\" & Path.GetFileName(ofD.FileName), False)
                    'Copy selected file to custom reports folder
                End If
                FillListView(sType, trvReports.SelectedNode.Tag)
            Else
                [Global].ShowMsg([Global].MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error)
            End If
        End If
        ofD = Nothing
    End Sub

    ''' <summary>
    ''' Only the first selected item is handled. The loop leaves after one pass, and it stops at
    ''' once if that item is an executable.
    ''' </summary>
    Private Sub ExportXML()
        If lstAvl.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        For Each itm As ListViewItem In lstAvl.SelectedItems
            If itm.Tag.ToString.Contains(".exe") Then
                Exit Sub
            Else
                Dim FolderBrowser As New FolderBrowserDialog
                FolderBrowser.ShowDialog()
                If FolderBrowser.SelectedPath.Length > 0 Then
                    If System.IO.File.Exists(FolderBrowser.SelectedPath & "\" & itm.Text & ".xml") Then
                        If [Global].ShowMsg([Global].MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Information, _
           DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then
                            ' The export is named after the item's text. It is skipped when the
                            ' source and target resolve to the same file.
                            If String.Compare(Path.GetFullPath(itm.Tag), Path.GetFullPath(FolderBrowser.SelectedPath & "\" & itm.Text & ".xml"), True) <> 0 Then
                                System.IO.File.Copy(itm.Tag, FolderBrowser.SelectedPath & "\" & itm.Text & ".xml", True)
                            End If
                        End If
                    Else
                        System.IO.File.Copy(itm.Tag, FolderBrowser.SelectedPath & "\" & itm.Text & ".xml", False)
                    End If
                End If
                FolderBrowser = Nothing
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Collects the selected XML files, skipping executables, and asks one confirmation for all of
    ''' them. Files already gone are passed over.
    ''' </summary>
    Private Sub DeleteXML()
        If lstAvl.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim aFilesDelete As New ArrayList
        For Each itm As ListViewItem In lstAvl.SelectedItems
            If itm.Tag.ToString.Contains(".exe") = False Then
                aFilesDelete.Add(itm.Tag)
            End If
        Next

        If aFilesDelete.Count > 0 Then
            If [Global].ShowMsg([Global].MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Information, _
               DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo) = DI5_MessageBox.frmMessage.Msg_Buttons.Button1 Then

                For i As Integer = 0 To aFilesDelete.Count - 1
                    If System.IO.File.Exists(aFilesDelete(i)) Then ' Found
                        System.IO.File.Delete(aFilesDelete(i))
                    End If
                Next
            End If
        End If
        ' The list is refilled whether or not anything was deleted.
        If msLastSelectedReportType.Length <> 0 Then
            FillListView(msLastSelectedReportType, trvReports.SelectedNode.Tag)
        End If

    End Sub
    ''' <summary>
    ''' Undocks RtlPanel2 and sends it behind, leaving RtlPanel1 to fill the space.
    ''' </summary>
    Private Sub RemoveXMLPanel()
        RtlPanel2.SendToBack()
        RtlPanel2.Dock = DockStyle.None
        RtlPanel1.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Docking is applied in reverse z-order, so bringing RtlPanel2 to the front first lets it fill
    ''' the space left beside RtlPanel1, which is docked left.
    ''' </summary>
    Private Sub AddXMLPanel()
        RtlPanel2.BringToFront()
        RtlPanel2.Dock = DockStyle.Fill
        RtlPanel1.Dock = DockStyle.Left
    End Sub

#End Region
#End Region
End Class
