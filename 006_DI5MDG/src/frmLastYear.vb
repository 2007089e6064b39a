' Lets the user pick a single reporting year and stores it in the LastYear fields of
' report.mdgreport. FillList fills the available list with a fixed range of years. For a saved
' report opened from a new file, it also puts the stored year back into the selected list.
' Activated runs that refill whenever gsLastSelectedFile differs from msLastFilePath. Years reach
' the selected list by button, double-click, Enter or drag-drop, and each add clears the list
' first. Every navigation handler calls saveSelectedValue, compares LastYear with the snapshot in
' msTempLastYear to raise gbDataChanged, then shows the form chosen by the shared navigation
' helpers.
Imports DI5_NavigationBar
Imports System.Xml
Public Class frmLastYear

    ''' <summary>
    ''' msLastFilePath is the file this form was last filled for; Activated and FillList compare it
    ''' with gsLastSelectedFile to decide whether to refill and clear the selection. msTimePeriod is
    ''' only a placeholder column header, replaced by the language string in FillList.
    ''' </summary>
    Private msTimePeriod As String = "", msLastFilePath As String = ""
    ''' <summary>
    ''' LastYear as it stood right after the last refill, so the navigation handlers can tell
    ''' whether the user changed the year.
    ''' </summary>
    Private msTempLastYear As String = String.Empty

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        goFrmMain.ResetMDIForm()
        Me.Cursor = Cursors.Default
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' Refills only after a different file was chosen, so returning to this form for the same
        ' file keeps the user's choice. msLastFilePath must be updated after FillList, because
        ' FillList compares the same two values to decide whether to clear lstSel and restore the
        ' saved year.
        If gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            FillList()
            msLastFilePath = gsLastSelectedFile
            ' Taken after FillList, which may already have trimmed LastYear or restored it from a
            ' saved report.
            msTempLastYear = report.mdgreport.LastYear
        End If
    End Sub

    'NOTE: code to refresh the form is present in Activated instead of Load, 
    'because in this way formload is called only first time for the single form.

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False

        FillList()
        ApplyLanguageSettings()
        LoadToolbar(ucDI5ToolBar, True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        ' Next demands exactly one chosen year, while Previous lets the user leave with an empty
        ' list.
        If lstSel.Items.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_TIME, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        'Validate if dataset has 0 records
        If saveSelectedValue() = False Then
            ' saveSelectedValue returns False only when an exception escaped its lookups, so this
            ' message covers any failure while storing the year.
            ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' Compared after saving, so the flag reflects the newly stored year. This form only ever
        ' sets gbDataChanged to True and never clears it.
        If msTempLastYear <> report.mdgreport.LastYear Then
            gbDataChanged = True
        End If
        ' GetNavigationForm looks up this form's name in gsFormsArray and returns the name of the
        ' following form.
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        ' Saving is skipped for an empty list, so going back keeps whatever LastYear already
        ' holds.
        If lstSel.Items.Count <> 0 Then
            If saveSelectedValue() = False Then
                ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
        End If
        If msTempLastYear <> report.mdgreport.LastYear Then
            gbDataChanged = True
        End If
        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Picking this form's own entry in the navigation combo does nothing.
        If sFormName <> Me.Name Then
            If saveSelectedValue() = False Then
                ShowMsg(geMessageStrings.NO_RECORDS_FOUND, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
            ' checkFormToDisplay can substitute another form name. If it sends the user back here
            ' with no year chosen, the combo is reset to this form so it does not show a form that
            ' was never opened. An empty list still passes the save above, because the save loop
            ' has nothing to do.
            sFormName = checkFormToDisplay(sFormName)
            If sFormName = Me.Name And lstSel.Items.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_TIME, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            Else
                If msTempLastYear <> report.mdgreport.LastYear Then
                    gbDataChanged = True
                End If
                FindAndDisplayThisAppForm(sFormName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by Load and Activated: rebuilds the navigation combo, resets both panel captions to
    ''' no count and restores the placeholder header.
    ''' </summary>
    Sub ApplyUserPreferences()
        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        SetLabelPanel(lblPanSel, "SELECTED", "")
        msTimePeriod = "Time Period"
    End Sub

    Private Sub ApplyLanguageSettings()

        Dim xmlDocLng As XmlDocument = GetLanguageFile("")
        ' gbRTL is global, so the direction read here also applies elsewhere.
        gbRTL = (GetLngStringValue(xmlDocLng, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(xmlDocLng, "USERPREFRENCES")
        Dim iRTL As Integer = Math.Abs(CType(gbRTL, Integer))

        pnlSelectList.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL
        ' RotateFlip changes the image in place. This method runs only from Load, so each arrow is
        ' turned once per form instance; a second call would turn it back.
        If gbRTL Then
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

        End If

        Dim toolTipObj As New ToolTip
        With toolTipObj
            .SetToolTip(btnAvlSelHighlighted, (GetLngStringValue(xmlDocLng, "SELECTHIGHLIGHTED")))
            .SetToolTip(btnSelRemoveHighlighted, (GetLngStringValue(xmlDocLng, "REMOVEHIGHLIGHTED")))
        End With

        ' apply language settings: navigation bar
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xmlDocLng, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xmlDocLng, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xmlDocLng, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xmlDocLng, "FINISH")
        ' add form name to navigation bar
        SetNavigationBarText(xmlDocLng, ucDI5NavigationBar)
        xmlDocLng = Nothing
    End Sub

    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        ' One handler sorts either list by the clicked column.
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' For each highlighted available year not already present by text, clears lstSel and adds a
    ''' clone. A ListViewItem can belong to only one ListView, so the clone is needed. The list
    ''' therefore ends holding only the last new year. Unlike drag-drop, this path does not touch
    ''' LastYear; the year is stored by saveSelectedValue on navigation.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        Dim Sel As ListViewItem
        Dim bItemExists As Boolean
        Dim i As Integer
        Dim sSelectedStudyText As String
        'Transfers items from Available List into Selected one.
        For Each Sel In lstAvl.SelectedItems
            sSelectedStudyText = Sel.Text
            bItemExists = False
            With lstSel
                For i = 0 To .Items.Count - 1
                    If .Items(i).Text = sSelectedStudyText Then
                        bItemExists = True
                        Exit For
                    End If
                Next
                If bItemExists = False Then

                    lstSel.SuspendLayout()
                    lstSel.Items.Clear()

                    .Items.Add(Sel.Clone)
                    lstSel.ResumeLayout()
                End If
            End With
        Next
        ' Every add and remove path in this form sets gbde_Selectionchange.
        gbde_Selectionchange = True
        ShowCount()
    End Sub

    ''' <summary>
    ''' btnSelRemoveHighlighted.Click is also handled by SelClearHighlighted, which removes the
    ''' highlighted items through RemoveFromSelected.
    ''' </summary>
    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        Dim Sel As ListViewItem
        For Each Sel In lstSel.SelectedItems
            Sel.Remove()
        Next
        ' Rebuilds LastYear from the Tags of the remaining items.
        UpdateUserSelectionsForLastYear()
        ShowCount()
        gbde_Selectionchange = True
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Width / 2 is a Double that is rounded to Integer on assignment. For example, a width of
        ' 801 gives 400.5 - 3 = 397.5, which banker's rounding turns into 398.
        pnlAvl.Width = Me.Width / 2 - 3
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click
        'Clear Items from Selected List...
        RemoveFromSelected(True)
    End Sub

    ''' <summary>
    ''' Looks up each selected year and keeps overwriting the result, so it returns the
    ''' Timeperiod_Nid of the last row of the last item. It returns "" for an empty list or when any
    ''' lookup throws.
    ''' </summary>
    Private Function getTimeperiodNids() As String
        getTimeperiodNids = ""
        Try
            If Not IsNothing(lstSel.Items) Then
                If lstSel.Items.Count > 0 Then
                    For Each _item As ListViewItem In lstSel.Items
                        Dim _dv As DataView = report.mdgreport.datahelper.GetTimeByPeriod(_item.Text)
                        For Each _row As DataRowView In _dv
                            getTimeperiodNids = _row("Timeperiod_Nid").ToString()
                        Next
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Copies the selected year into the report. Start and end fields both get the same single year
    ''' and Nid. If the year is found, its Nid and canonical text come from the first matching row;
    ''' otherwise the Nid is 0 and the item text is kept as is. An item equal to the current
    ''' LastYear is skipped, so its existing Nid survives. The result is False only when an
    ''' exception is thrown, and any fields already written stay written.
    ''' </summary>
    Public Function saveSelectedValue() As Boolean
        saveSelectedValue = False
        Try

            ' With an empty list the loop does nothing and the result is True with no change.
            For Each _item As ListViewItem In lstSel.Items
                ' get TimeperiodNid 
                If _item.Text <> report.mdgreport.LastYear Then
                    Dim dv As DataView = report.mdgreport.datahelper.GetTimeByPeriod(_item.Text)
                    If dv.Count <> 0 Then
                        report.mdgreport.LastYearNid = dv(0).Item("Timeperiod_Nid")
                        report.mdgreport.LastYear = dv(0).Item("Timeperiod").ToString()
                        report.mdgreport.LastYearStartDate = report.mdgreport.LastYear
                        report.mdgreport.LastYearStartDateNid = report.mdgreport.LastYearNid
                        report.mdgreport.LastYearEndDate = report.mdgreport.LastYear
                        report.mdgreport.LastYearEndDateNid = report.mdgreport.LastYearNid
                    Else
                        report.mdgreport.LastYearNid = 0
                        report.mdgreport.LastYear = _item.Text
                        report.mdgreport.LastYearStartDate = report.mdgreport.LastYear
                        report.mdgreport.LastYearStartDateNid = report.mdgreport.LastYearNid
                        report.mdgreport.LastYearEndDate = report.mdgreport.LastYear
                        report.mdgreport.LastYearEndDateNid = report.mdgreport.LastYearNid
                    End If
                End If
            Next
            saveSelectedValue = True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' An empty count is shown as "" rather than 0, so the caption carries no number.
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

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop

        Dim sTimePeriod As String

        ' lstAvl_ItemDrag puts a SelectedListViewItemCollection on the clipboard object, which is
        ' read here through its first format. TryCast yields Nothing for any other kind of data,
        ' so such drops are ignored.
        Dim sl As ListView.SelectedListViewItemCollection = TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If sl Is Nothing Then
            Exit Sub
        End If
        Dim i As ListViewItem
        For Each i In sl
            sTimePeriod = i.SubItems(0).Text
            ' Goes through AddToList, so unlike Add_Highlighted, a drop updates LastYear right
            ' away.
            AddToList(True, i.Text.ToString(), True)
        Next i
        gbde_Selectionchange = True
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        ' KeyState 1 means only the left mouse button is down, with no modifier keys; that case
        ' gives Copy for text data. Any non-text data, including the item collection dragged from
        ' lstAvl, gets All so the drop is accepted.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                ' Display copy cursor
                e.Effect = DragDropEffects.Copy
            Else
                ' Display move cursor
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick

    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' Drags the whole SelectedItems collection, the type lstSel_DragDrop casts back to.
        Me.lstAvl.DoDragDrop(Me.lstAvl.SelectedItems, DragDropEffects.All)
    End Sub

    ''' <summary>
    ''' True removes only highlighted items and rebuilds LastYear from the rest. False empties both
    ''' the list and LastYear.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim SelectedStudyName As String = ""
        If bHighlighted Then
            For Each Sel As ListViewItem In lstSel.SelectedItems
                Sel.Remove()
            Next
            UpdateUserSelectionsForLastYear()
        Else
            report.mdgreport.LastYear = ""
            lstSel.Items.Clear()
        End If
        ShowCount()
    End Sub

    ''' <summary>
    ''' Joins the item Tags with commas; for example, Tags "2010" and "2012" give "2010,2012", and
    ''' an empty list gives "". The Tag is the year text for items from AddToList, but LastYearNid
    ''' for the item restored by FillList.
    ''' </summary>
    Private Sub UpdateUserSelectionsForLastYear()
        report.mdgreport.LastYear = ""
        For Each item As ListViewItem In lstSel.Items
            If report.mdgreport.LastYear.ToString.Length > 0 Then
                report.mdgreport.LastYear &= ","
            End If
            report.mdgreport.LastYear &= item.Tag
        Next
    End Sub

    ''' <summary>
    ''' Skips a year that LastYear already holds, after splitting it on commas, when it is added as
    ''' a new selection. Otherwise it creates an item whose Tag and Text are both the year. For
    ''' example, with LastYear "2010", dropping "2012" replaces the list and leaves LastYear "2012",
    ''' while dropping "2010" changes nothing.
    ''' </summary>
    Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_TimePeriod As String, Optional ByVal p_NewSelections As Boolean = True)
        Dim _ListItem As ListViewItem
        Dim bAdd As Boolean = True

        Dim _valuearray As String() = Split(report.mdgreport.LastYear, ",")
        Dim _index As Integer = Array.IndexOf(_valuearray, p_TimePeriod)

        If p_SelectedList AndAlso (_index > -1) Then
            If p_NewSelections Then
                bAdd = False ' do not add duplicate record
            End If
        End If

        If bAdd = True Then
            _ListItem = New ListViewItem
            _ListItem.Tag = p_TimePeriod
            _ListItem.Text = p_TimePeriod

            If p_SelectedList Then
                ' Clearing first keeps at most one selected year, and LastYear with it.
                lstSel.Items.Clear()
                report.mdgreport.LastYear = ""
                lstSel.Items.Add(_ListItem)
            Else
                lstAvl.Items.Add(_ListItem)
            End If
            _ListItem = Nothing

            ' LastYear was just emptied, so no comma is added and LastYear becomes exactly
            ' p_TimePeriod.
            If p_SelectedList Then
                If report.mdgreport.LastYear.ToString.Length > 0 Then
                    report.mdgreport.LastYear &= ","
                End If
                report.mdgreport.LastYear &= p_TimePeriod
            End If
        End If
        _ListItem = Nothing
        _valuearray = Nothing
    End Sub

    ''' <summary>
    ''' Columns and available items are rebuilt on every call. Selected items are cleared and
    ''' restored only when the file changed, which relies on msLastFilePath not yet being updated.
    ''' </summary>
    Private Sub FillList()
        Me.Cursor = Cursors.WaitCursor
        Dim _ListItem As ListViewItem
        '
        'initialize interface
        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        lstAvl.MultiSelect = False
        lstAvl.AllowDrop = True

        lstSel.SuspendLayout()
        lstSel.Columns.Clear()
        If gsLastSelectedFile <> msLastFilePath Then
            lstSel.Items.Clear()
        End If

        ' ALTimeperiods is shared outside this form and is rebuilt in step with lstAvl.
        ALTimeperiods = New ArrayList

        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = False
        lstSel.AllowDrop = True

        lstAvl.Columns.Add(msTimePeriod, lstAvl.Width, System.Windows.Forms.HorizontalAlignment.Left)
        lstSel.Columns.Add(msTimePeriod, lstSel.Width, System.Windows.Forms.HorizontalAlignment.Left)

        Dim xmlDocLng As XmlDocument = GetLanguageFile("")
        lstAvl.Columns(0).Text = GetLngStringValue(xmlDocLng, "TIMEPERIOD")
        lstSel.Columns(0).Text = GetLngStringValue(xmlDocLng, "TIMEPERIOD")

        ' Adds 36 years in ascending order; the Descending sort set below shows the newest first.
        For i As Integer = 1980 To 2015
            _ListItem = New ListViewItem
            _ListItem.Text = i.ToString
            lstAvl.Items.Add(_ListItem)
            _ListItem = Nothing
            ALTimeperiods.Add(i.ToString)
        Next

        ' Restores the stored year only for a saved report, only on a file change, and only when
        ' LastYearNid has text.
        If (bIsSavedReport And (Not (gsLastSelectedFile = msLastFilePath)) AndAlso report.mdgreport.LastYearNid.ToString.Length <> 0) Then
            Try
                ' Drops trailing commas, so "2010," becomes "2010". The restored item's Tag is the
                ' Nid, not the year text.
                report.mdgreport.LastYear = report.mdgreport.LastYear.TrimEnd((New Char() {","c}))

                Dim Tname As String
                Dim tNID As String

                Tname = report.mdgreport.LastYear
                tNID = report.mdgreport.LastYearNid

                ' Clearing first keeps the restored year as the only selection.
                lstSel.Items.Clear()
                _ListItem = New ListViewItem
                _ListItem.Text = Tname
                _ListItem.Tag = tNID
                lstSel.Items.Add(_ListItem)
            Catch
            End Try
        End If
        ShowCount()
        '#### Sort lstAvl
        lstAvl.Sorting = SortOrder.Descending

        lstSel.ResumeLayout()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' One handler serves both lists and tells them apart by control name. Enter on lstAvl adds the
    ''' highlighted year. Enter or Delete on lstSel removes the highlighted year. Ctrl+A marks every
    ''' item in the focused list as selected.
    ''' </summary>
    Private Sub lstSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        Dim _i As Integer
        Select Case e.KeyCode
            Case (Keys.Enter) 'SELECT HIGHLIGHTED Item from AVAILABLE LIST
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If

            Case (Keys.Delete) 'REMOVE 
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If

            Case Keys.A
                If e.Control Then 'sel all
                    With CType(sender, ListView)
                        For _i = 0 To .Items.Count - 1
                            .Items(_i).Selected = True
                        Next
                    End With
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Only the Import button is handled: frmImport is shown modally, the form repaints, then the
    ''' dialog is disposed.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation

            Case DI5_ToolBar.DI5_ToolBar.ToolButtons.Import
                Dim _ofrm As New frmImport
                _ofrm.ShowDialog()
                Me.Refresh()
                _ofrm.Dispose()
        End Select
    End Sub
End Class
