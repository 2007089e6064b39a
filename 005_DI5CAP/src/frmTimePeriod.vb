' Lets the user pick years for a report in a wizard step: the available list is filled with the
' fixed years 1980 to 2015, and years move into the selected list by button, double-click, Enter
' key or drag and drop. AddToList keeps msTimeperiods, a comma-joined string of selected tags, in
' step with lstSel and uses it to skip duplicates, while gHTTimeRange maps each selected year's
' text to a "from,to" pair. Activation reloads both lists only when gsLastSelectedFile has
' changed, restoring earlier choices for saved reports through AddSelections. Each navigation
' handler saves the selection to report.capreport and sets gbDataChanged when it differs from the
' snapshot taken at activation.
Imports System.IO
Imports System.Xml
Imports DI5_LabelPanel.DI5_LabelPanel
Imports DI5_SelectionList.DISelectionList
Public Class frmTimePeriod
    Inherits RTLForm
    Private iLoadingPos As Integer
    ''' <summary>
    ''' File path the lists were last loaded for; compared with gsLastSelectedFile to decide whether
    ''' lstSel must be cleared and reloaded.
    ''' </summary>
    Private msLastFilePath As String = ""
    ''' <summary>
    ''' Comma-joined Tag values of the lstSel items, e.g. "1999,2001"; AddToList splits it to reject
    ''' duplicates, so it must be reset whenever lstSel is emptied.
    ''' </summary>
    Private msTimeperiods As String = ""
    ''' <summary>
    ''' Selection string held by the report right after the lists were last reloaded; navigation
    ''' compares against it to set gbDataChanged.
    ''' </summary>
    Private msTempTimeperiods As String = String.Empty

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        If gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            FillList()
            ' Updated only after FillList, because FillList compares these same two paths to
            ' decide whether to clear lstSel and restore saved selections; setting it first would
            ' skip both.
            msLastFilePath = gsLastSelectedFile
            msTempTimeperiods = report.capreport.getSelectedTimeperiodsWithOutQuotes
        End If

        'Change cursor type.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Language settings run here rather than on activation because they flip button images in
    ''' place, which must happen once per form instance.
    ''' </summary>
    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyUserPreferences()

        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False

        ApplyLanguageSettings()
        LoadToolbar(ucDI5ToolBar, False)
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If lstSel.Items.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_TIME, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
            ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            Return
        End If
        ' Because the list is known to be non-empty here, the save joins at least one year and
        ' hands the string to the report before the next form opens.
        If SaveSelectedTimeperiods() = False Then
            ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
            Return
        End If
        If msTempTimeperiods <> report.capreport.getSelectedTimeperiodsWithOutQuotes Then
            gbDataChanged = True
        End If
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub


    ''' <summary>
    ''' Unlike Next, leaving backwards with an empty list is allowed; nothing is saved then, so the
    ''' report keeps whatever selection it held before.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        If lstSel.Items.Count <> 0 Then
            If SaveSelectedTimeperiods() = False Then
                ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
                Return
            End If
        End If
        If msTempTimeperiods <> report.capreport.getSelectedTimeperiodsWithOutQuotes Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        Dim sForm As String
        If sFormName <> Me.Name Then
            ' With an empty lstSel the save returns False, so this message appears and the switch
            ' to another form stops here.
            If SaveSelectedTimeperiods() = False Then
                ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
                Return
            End If
            sForm = checkFormToDisplay(sFormName)

            If sForm = Me.Name And lstSel.Items.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_AREA, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            End If
            If msTempTimeperiods <> report.capreport.getSelectedTimeperiodsWithOutQuotes Then
                gbDataChanged = True
            End If
            FindAndDisplayThisAppForm(sForm)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the navigation combo, marks this form as current and shows the Available label
    ''' without a count; FillList's ShowCount later fills the counts in.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        SetLabelPanel(lblPanAvl, "AVAILABLE", "")

    End Sub

    Private Sub ApplyLanguageSettings()

        Dim xmLngDoc As XmlDocument
        Dim iMirrorSide As Integer
        'Get the stringtable file and load the Xml doc
        xmLngDoc = GetLanguageFile("")

        'Find the reading direction and set flag
        gbRTL = (GetLngStringValue(xmLngDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(xmLngDoc, "USERPREFRENCES")
        ' CInt(True) is -1 in VB, so this yields 1 for right-to-left pages and 0 otherwise.
        iMirrorSide = Math.Abs(CInt(gbRTL))

        pnlSelectList.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL
        ucDI5NavigationBar.diprop_RTL = gbRTL

        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL

        If gbRTL Then
            ' RotateFlip changes the Image object itself, so each call flips it again; that is why
            ' this runs only from Frm_Load.
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

        Dim toolTip1 As New ToolTip
        With toolTip1
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(xmLngDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(xmLngDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnTrSelAll, GetLngStringValue(xmLngDoc, "SELECTALL"))
            .SetToolTip(btnselremoveall, GetLngStringValue(xmLngDoc, "REMOVEALL"))
            .SetToolTip(btnavlautoselect, GetLngStringValue(xmLngDoc, "AUTOSELECT"))
        End With

        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmLngDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmLngDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmLngDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmLngDoc, "FINISH")
        SetNavigationBarText(xmLngDoc, ucDI5NavigationBar)

        xmLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' One handler sorts both lists, by the clicked column of whichever list raised the event.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' The item text is used both as the ID and as the display text. Years already in msTimeperiods
    ''' are skipped by AddToList, so selecting a year twice leaves one entry.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlighted.Click
        Dim lviItem As ListViewItem
        Dim sTimeperiodNID As String
        For Each lviItem In lstAvl.SelectedItems
            sTimeperiodNID = lviItem.Text
            AddToList(True, sTimeperiodNID, sTimeperiodNID, True)
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    ''' <summary>
    ''' Integer assignment rounds the Double result to the nearest even value on a tie: a width of
    ''' 801 gives 400.5 - 3 = 397.5, which becomes 398.
    ''' </summary>
    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        pnlAvl.Width = ((Me.Width) / 2) - 3
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected(True)
    End Sub


    ''' <summary>
    ''' The two lists share this handler and are told apart by control name: Enter adds from lstAvl
    ''' or removes from lstSel, Delete removes from lstSel only, and Ctrl+A selects every item in
    ''' whichever list has focus.
    ''' </summary>
    Private Sub lstSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        Dim listItem As ListView
        Dim iIndex As Integer
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If
                Exit Select
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If
            Case Keys.A
                If Not e.Control Then Exit Select
                listItem = DirectCast(sender, ListView)
                'if control key pressed also, then select all items in the list.
                For iIndex = 0 To listItem.Items.Count - 1 Step 1
                    listItem.Items.Item(iIndex).Selected = True
                Next
            Case Else
        End Select
    End Sub

    Private Sub btnTrSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTrSelAll.Click
        lstSel.Items.Clear()
        ' Besides clearing the list, this resets msTimeperiods; without it every year already in
        ' that string would count as a duplicate and not be re-added.
        RemoveFromSelected(False)

        Dim lviItem As ListViewItem
        For Each lviItem In lstAvl.Items
            AddToList(True, lviItem.Text, lviItem.Text, True)
        Next
        ShowCount()

    End Sub

    Private Sub btnselremoveall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    ''' <summary>
    ''' Joins the Text of each lstSel item with commas, e.g. "2001,2005", and returns True only when
    ''' at least one item was joined; only then is the string passed to the report. It also rebuilds
    ''' msTimeperiods from the item tags. Exceptions are swallowed, so the result reflects the items
    ''' joined before any failure.
    ''' </summary>
    Public Function SaveSelectedTimeperiods() As Boolean
        Dim itmTemp As ListViewItem
        Dim sSelectedTimePeriods As String = String.Empty
        Dim blnRetVal As Boolean = False
        Try
            For Each itmTemp In lstSel.Items
                If sSelectedTimePeriods.Length > 0 Then
                    sSelectedTimePeriods = sSelectedTimePeriods & ","
                End If
                sSelectedTimePeriods = sSelectedTimePeriods & itmTemp.Text
                blnRetVal = True
            Next
            UpdateUserSelectionsForTimePeriod()
        Catch ex As Exception

        End Try
        If blnRetVal = True Then
            report.capreport.SaveSelectedTimeperiods(sSelectedTimePeriods)
        End If
        Return blnRetVal
    End Function


    ''' <summary>
    ''' A zero count shows as an empty label rather than "0".
    ''' </summary>
    Public Sub ShowCount()
        If lstAvl.Items.Count > 0 Then
            SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count)
        Else
            SetLabelPanel(lblPanSel, "SELECTED", "")
        End If
    End Sub

    ''' <summary>
    ''' Reads the payload in the first format offered and accepts it only as a ListView
    ''' selected-item collection, as lstAvl_ItemDrag supplies; any other dropped data is ignored.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim sItem As String
        Dim oEnum As ListView.SelectedListViewItemCollection
        Dim itmTemp As ListViewItem
        oEnum = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oEnum Is Nothing Then
            Exit Sub
        End If

        For Each itmTemp In oEnum
            sItem = itmTemp.SubItems(0).Text
            AddToList(True, sItem, sItem, True)
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' KeyState 1 means only the left mouse button is held, giving Copy; any other button
            ' or modifier state gives Move. Non-text payloads, such as the item collection from
            ' lstAvl, get All.
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick

    End Sub


    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub

    ''' <summary>
    ''' With bHighlighted, removes each highlighted item and its gHTTimeRange entry, then rebuilds
    ''' msTimeperiods from the remaining tags so removed years can be added again. Otherwise it
    ''' empties lstSel, msTimeperiods and gHTTimeRange together.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim itmTemp As ListViewItem
        If bHighlighted Then
            For Each itmTemp In lstSel.SelectedItems
                If gHTTimeRange.ContainsKey(itmTemp.Text) Then gHTTimeRange.Remove(itmTemp.Text)
                itmTemp.Remove()
            Next
            UpdateUserSelectionsForTimePeriod()
        Else
            msTimeperiods = ""
            lstSel.Items.Clear()
            gHTTimeRange.Clear()
        End If
        ShowCount()
    End Sub

    ''' <summary>
    ''' Recomputes msTimeperiods from the Tag of every lstSel item in list order; with an empty list
    ''' it ends as an empty string.
    ''' </summary>
    Private Sub UpdateUserSelectionsForTimePeriod()
        msTimeperiods = ""
        Dim iTempItem As ListViewItem
        For Each iTempItem In lstSel.Items
            If msTimeperiods.Length > 0 Then
                msTimeperiods = msTimeperiods & ","
            End If
            msTimeperiods = msTimeperiods & iTempItem.Tag.ToString
        Next
    End Sub

    ''' <summary>
    ''' p_SelectedList chooses the target list. The duplicate check applies only to the selected
    ''' list and only when p_NewSelections is True, and it compares whole elements: with
    ''' msTimeperiods "1999,2001", "2001" is rejected but "200" is added. With p_NewSelections False
    ''' the item is added without being recorded in msTimeperiods.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_TimePeriodNID As String, ByVal p_TimePeriod As String, Optional ByVal p_NewSelections As Boolean = True)
        Dim iTempItem As ListViewItem
        Dim blnadd As Boolean = True
        Dim astimeperiod As String() = Split(msTimeperiods, ",")
        If p_SelectedList Then
            If Array.IndexOf(astimeperiod, p_TimePeriodNID) > -1 Then
                If p_NewSelections Then
                    blnadd = False
                End If
            End If
        End If
        Dim sRangeYear As String = ""
        If blnadd Then
            iTempItem = New ListViewItem
            iTempItem.Tag = p_TimePeriodNID
            iTempItem.Text = p_TimePeriod
            If p_SelectedList Then
                lstSel.Items.Add(iTempItem)
                sRangeYear = iTempItem.Text

                ' Each newly selected year gets a single-year range such as "2001,2001" unless a
                ' range for it already exists.
                If gHTTimeRange.ContainsKey(iTempItem.Text) = False Then
                    sRangeYear = iTempItem.Text
                    gHTTimeRange.Add(iTempItem.Text, sRangeYear + "," + sRangeYear)
                End If
            Else
                lstAvl.Items.Add(iTempItem)
            End If
            iTempItem = Nothing

            If p_SelectedList Then
                If p_NewSelections Then
                    If msTimeperiods.Length > 0 Then msTimeperiods = msTimeperiods & ","
                    msTimeperiods = msTimeperiods & p_TimePeriodNID
                End If
            End If
        End If
        iTempItem = Nothing
        astimeperiod = Nothing
        ' Set on every call so lstSel stays in ascending order as items arrive.
        lstSel.Sorting = SortOrder.Ascending
    End Sub

    Public Sub FillList()
        Me.Cursor = Cursors.WaitCursor

        Dim iTempItem As ListViewItem
        lstAvl.SuspendLayout()

        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        lstAvl.MultiSelect = True
        lstAvl.AllowDrop = True

        lstSel.SuspendLayout()
        lstSel.Columns.Clear()
        ' Selected items survive a refill only when the same file is still loaded; a new file
        ' starts with an empty selection and an empty msTimeperiods.
        If gsLastSelectedFile <> msLastFilePath Then
            lstSel.Items.Clear()
            msTimeperiods = ""
        End If
        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = True
        lstSel.AllowDrop = True

        lstAvl.Columns.Add("Timeperiod", lstAvl.Width, HorizontalAlignment.Left)
        lstSel.Columns.Add("Timeperiod", lstSel.Width, HorizontalAlignment.Left)

        Dim xmlLngDoc As XmlDocument = GetLanguageFile("")


        lstAvl.Columns(0).Text = GetLngStringValue(xmlLngDoc, "TIMEPERIOD")
        lstSel.Columns(0).Text = GetLngStringValue(xmlLngDoc, "TIMEPERIOD")

        ALTimeperiods = New ArrayList
        ' Fills 36 years, each added both to lstAvl and to ALTimeperiods; the descending sort set
        ' below puts 2015 first.
        For i As Integer = 1980 To 2015 Step 1
            iTempItem = New ListViewItem
            iTempItem.Text = i.ToString
            lstAvl.Items.Add(iTempItem)
            iTempItem = Nothing
            ALTimeperiods.Add(i.ToString)
        Next

        ' Earlier choices are restored only for a saved report, when the file has just changed and
        ' the stored time string is non-empty; a failure while restoring is swallowed so the form
        ' still opens.
        If (bIsSavedReport And Not (gsLastSelectedFile = msLastFilePath)) AndAlso (Not (report.capreport.DataHelper.userSelection.Time Is Nothing) And Not (report.capreport.DataHelper.userSelection.Time = "")) Then
            Try
                AddSelections()
            Catch

            End Try
        End If
        ShowCount()
        lstAvl.Sorting = SortOrder.Descending
        lstSel.ResumeLayout()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks the data helper for the rows matching the stored time string, with trailing commas
    ''' trimmed, and selects the Timeperiod of each row.
    ''' </summary>
    Private Sub AddSelections()
        If report.capreport.DataHelper.userSelection.Time.Length > 0 Then
            Dim Timeperiodnids As String() = Split(report.capreport.DataHelper.userSelection.Time, ",")
            Dim dv As DataView = report.capreport.DataHelper.GetTimeSelections(report.capreport.DataHelper.userSelection.Time.TrimEnd(","c))
            Dim drv As DataRowView
            Dim key As DI5_CustomReport.Timeperiod
            For Each drv In dv
                AddToList(True, drv("Timeperiod").ToString, drv("Timeperiod").ToString, True)
            Next
            ' Clearing here drops the single-year ranges that AddToList just created, replacing
            ' them with the "from,to" ranges held in report.capreport.Timeperiods, keyed by each
            ' key's Value.
            gHTTimeRange.Clear()
            For Each key In report.capreport.Timeperiods.Keys
                If gHTTimeRange.ContainsKey(key.Value) = False Then
                    gHTTimeRange.Add(key.Value, report.capreport.Timeperiods(key)._fromTimeperiod.Value + "," + report.capreport.Timeperiods(key)._toTimeperiod.Value)

                End If
            Next
            Timeperiodnids = Nothing
            ShowCount()
        End If
    End Sub

    ''' <summary>
    ''' Only toolbar location 9 acts: it shows the import dialog modally with mbShowAllFiles set to
    ''' False. The dialog is then disposed explicitly, because a form shown with ShowDialog is not
    ''' disposed when it closes.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 9
                Dim ofrmImport As New frmImport
                ofrmImport.mbShowAllFiles = False
                ofrmImport.ShowDialog()
                Me.Refresh()
                ofrmImport.Dispose()

            Case 7
            Case 8
        End Select
    End Sub

End Class
