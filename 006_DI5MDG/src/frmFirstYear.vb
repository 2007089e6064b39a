' Lets the user pick a single first year for the report from a fixed list of years, and writes
' that choice into report.mdgreport before the wizard moves to another form. FillList fills the
' available list and, for a newly selected saved report, restores the stored year into the
' selected list. Double-click, the arrow button, Enter or drag-and-drop put one year into the
' selected list, replacing any earlier one. Each navigation handler calls saveSelectedValue, which
' looks the year up through the data helper and copies its text and id into the first-year, start
' and end fields. The result is compared with the year captured when the file was loaded, to
' decide whether to set gbDataChanged.
Imports DI5_CustomReport
Imports DI5_MessageBox.frmMessage
Imports DI5_ToolBar

Public Class frmFirstYear

    ''' <summary>
    ''' Column header text set by ApplyUserPreferences; FillList uses it to create the column and
    ''' then replaces the header with the language string.
    ''' </summary>
    Dim msTimePeriod As String = "" 'Lines, Columns for dipslay
    ''' <summary>
    ''' When True, FillList adds no columns or years to either list; btnIUS_Click flips it.
    ''' </summary>
    Dim mbShowIUS As Boolean = False
    ''' <summary>
    ''' Path of the file this form was last filled for; compared with gsLastSelectedFile to decide
    ''' whether to rebuild the lists and drop the old selection.
    ''' </summary>
    Dim msLastFilePath As String = ""
    ''' <summary>
    ''' FirstYear as it stood right after the lists were filled for the current file; the navigation
    ''' handlers compare it with the current value to raise gbDataChanged.
    ''' </summary>
    Dim msTempFirstYear As String = String.Empty

#Region "Form related events"
    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        Cursor = Cursors.Default

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        ' Refill only when another file has been selected since the last fill. The path is
        ' recorded after FillList because FillList compares the two paths itself to decide whether
        ' to clear the selected list and restore a saved year; recording it first would keep the
        ' old selection.
        If gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            FillList()

            msLastFilePath = gsLastSelectedFile
            msTempFirstYear = report.mdgreport.FirstYear
        End If

    End Sub

    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplyUserPreferences()

        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False

        'load lines and columns
        FillList()

        ApplyLanguageSettings()

        AppGeneral.LoadToolbar(ucDI5ToolBar, True)

    End Sub

#End Region

#Region "Navigation bar"

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        ' Moving forward needs a chosen year; an empty selected list stops here with a message.
        If lstSel.Items.Count = 0 Then
            AppGeneral.ShowMsg(geMessageStrings.SELECT_TIME, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' saveSelectedValue returns False only when the lookup or an assignment throws, so this
        ' message covers any failure while saving.
        If saveSelectedValue() = False Then
            AppGeneral.ShowMsg(geMessageStrings.NO_RECORDS_FOUND, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        ' A year different from the one captured at load marks the report data as changed for
        ' later forms.
        If Not msTempFirstYear = report.mdgreport.FirstYear Then
            gbDataChanged = True
        End If

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked

        'reset form illustration to default and reset all the selections
        AppGeneral.ClearObjects(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked

        ' Going back is allowed with nothing selected; a year is saved only when one is present.
        If lstSel.Items.Count = 0 Then
        Else
            If saveSelectedValue() = False Then
                AppGeneral.ShowMsg(geMessageStrings.NO_RECORDS_FOUND, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If
        End If
        If Not msTempFirstYear = report.mdgreport.FirstYear Then
            gbDataChanged = True
        End If
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(gsFormsArray, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        ' Choosing this form again in the combo does nothing; otherwise the year is saved before
        ' leaving.
        If sFormName = Me.Name Then Exit Sub
        If Not saveSelectedValue() Then
            AppGeneral.ShowMsg(geMessageStrings.NO_RECORDS_FOUND, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        ' checkFormToDisplay may return a different form than the one picked; if it sends the user
        ' back here with no year, the combo is reset to this form instead of navigating.
        sFormName = AppGeneral.checkFormToDisplay(sFormName)

        If (sFormName = Me.Name And lstSel.Items.Count = 0) Then
            AppGeneral.ShowMsg(geMessageStrings.SELECT_TIME, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
            ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Else
            If Not msTempFirstYear = report.mdgreport.FirstYear Then
                gbDataChanged = True
            End If
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub

#End Region

#Region "Form specific functions"

    Public Sub ApplyUserPreferences()

        MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        SetLabelPanel(lblPanSel, "SELECTED", "")

        msTimePeriod = "Time Period"
    End Sub

    Private Sub ApplyLanguageSettings()

        Dim nStartIndex As Integer
        Dim xDoc As Xml.XmlDocument

        xDoc = GetLanguageFile("")
        gbRTL = (GetLngStringValue(xDoc, "PAGEDIRECTION").ToLower = "rtl")
        Me.Text = GetLngStringValue(xDoc, "USERPREFRENCES")
        nStartIndex = Math.Abs(CType(gbRTL, Integer))

        pnlSelectList.Mirrored = gbRTL

        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL

        ' The arrow images are flipped in place so they point the other way in right-to-left
        ' layouts; this runs once, from Frm_Load.
        If gbRTL = True Then

            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
        'set tooltip
        Dim RTL As New System.Windows.Forms.ToolTip
        With RTL
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(xDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(xDoc, "REMOVEHIGHLIGHTED"))
        End With

        'dilpay  navigation bar
        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xDoc, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xDoc, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xDoc, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xDoc, "FINISH")
        SetNavigationBarText(xDoc, ucDI5NavigationBar)

        xDoc = Nothing

    End Sub

    ''' <summary>
    ''' With the flag set, FillList leaves both lists without columns or years.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not mbShowIUS Then
            mbShowIUS = True
        Else
            mbShowIUS = False
        End If
        FillList()
    End Sub

    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        AppGeneral.ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' Handles both the arrow button and a double-click in the available list. Each highlighted
    ''' year not already in the selected list replaces the selected list's contents, so at most one
    ''' year ends up selected. FirstYear itself is written later by saveSelectedValue. For example,
    ''' with 1990 selected, adding 2001 leaves only 2001.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlighted.Click
        Dim bValueExists As Boolean
        Dim lstItem As ListViewItem
        Dim j As Integer
        Dim sValue As String

        For Each lstItem In lstAvl.SelectedItems
            sValue = lstItem.Text
            bValueExists = False

            With lstSel
                For j = 0 To .Items.Count - 1
                    If (.Items(j).Text = sValue) Then
                        bValueExists = True
                        Exit For
                    End If
                Next

                If bValueExists = False Then
                    lstSel.SuspendLayout()
                    lstSel.Items.Clear()
                    lstSel.Items.Add(lstItem.Clone)
                    lstSel.ResumeLayout()
                End If
            End With
        Next

        gbde_Selectionchange = True
        ShowCount()

    End Sub

    ''' <summary>
    ''' Removes highlighted years from the selected list, refreshes the counts and marks the
    ''' selection as changed.
    ''' </summary>
    Public Sub mnuClearHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveFromSelected()
        ShowCount()
        gbde_Selectionchange = True
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the available panel at half the form width, less 3 pixels.
        pnlAvl.Width = (Me.Width / 2) - 3
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click
        RemoveFromSelected()
    End Sub

#End Region


    Private Sub lstSel_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        ' Enter adds from the available list or removes from the selected list, Delete removes
        ' from the selected list, and Ctrl+A highlights every item in the list that raised the
        ' event.
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Call Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    Call SelClearHighlighted(Nothing, Nothing)
                End If

            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    Call SelClearHighlighted(Nothing, Nothing)
                End If
            Case Keys.A 'select all
                If e.Control = True Then
                    With CType(sender, ListView)
                        Dim nIndex As Integer
                        For nIndex = 0 To .Items.Count - 1
                            .Items(nIndex).Selected = True
                        Next
                    End With
                End If
        End Select
    End Sub

#Region "Toolbar button click"

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            ' Only Import is handled here; other toolbar buttons are ignored.
            Case DI5_ToolBar.DI5_ToolBar.ButtonLocation.Import
                ' The import dialog is modal, so the form refreshes and the dialog is disposed
                ' only after it closes.
                Dim frmSaved As New frmImport
                frmSaved.ShowDialog()

                Me.Refresh()
                frmSaved.Dispose()

        End Select

    End Sub

#End Region

    Private Function getTimeperiodNids() As String

    End Function

    ''' <summary>
    ''' Copies each selected year that differs from the current FirstYear into the report. The year
    ''' is looked up with GetTimeByPeriod: if a row comes back, its Timeperiod_Nid and Timeperiod
    ''' are used; otherwise the id is 0 and the listed text is kept. Start and end fields get the
    ''' same year and id, so the period is a single year. An empty list or an unchanged year leaves
    ''' the report as is and still returns True; any exception makes it return False.
    ''' </summary>
    Public Function saveSelectedValue() As Boolean
        Dim lstItem As ListViewItem
        Dim SelectedDataView As DataView
        Dim returnValue As Boolean = False
        Try
            For Each lstItem In lstSel.Items
                If lstItem.Text <> report.mdgreport.FirstYear Then

                    SelectedDataView = report.mdgreport.datahelper.GetTimeByPeriod(lstItem.Text)
                    If SelectedDataView.Count <> 0 Then

                        report.mdgreport.FirstYearNid = SelectedDataView(0)("Timeperiod_Nid")
                        report.mdgreport.FirstYear = SelectedDataView(0)("Timeperiod").ToString
                        report.mdgreport.FirstYearStartDate = report.mdgreport.FirstYear
                        report.mdgreport.FirstYearStartDateNid = report.mdgreport.FirstYearNid
                        report.mdgreport.FirstYearEndDate = report.mdgreport.FirstYear
                        report.mdgreport.FirstYearEndDateNid = report.mdgreport.FirstYearNid

                    Else
                        report.mdgreport.FirstYearNid = 0
                        report.mdgreport.FirstYear = lstItem.Text
                        report.mdgreport.FirstYearStartDate = report.mdgreport.FirstYear
                        report.mdgreport.FirstYearStartDateNid = report.mdgreport.FirstYearNid
                        report.mdgreport.FirstYearEndDate = report.mdgreport.FirstYear
                        report.mdgreport.FirstYearEndDateNid = report.mdgreport.FirstYearNid
                    End If

                End If

            Next
            returnValue = True
        Catch ex As Exception
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Updates the two panel captions with item counts, showing no number when a list is empty.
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

#Region "Drag and drop events"
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop

        Dim lit As ListViewItem
        Dim StrItem As String

        ' The user is adding items to the list control by the drag-and-drop
        ' operation. Add the items.
        Dim sic As ListView.SelectedListViewItemCollection = _
        TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        ' Data in the first offered format must be a ListView selection, as started by
        ' lstAvl_ItemDrag; anything else is ignored.
        If sic Is Nothing Then Exit Sub
        ' Add the items to ListView items.
        For Each lit In sic
            StrItem = lit.SubItems.Item(0).Text

            ' Finally, add the item to the Listview Control.
            AddToList(True, lit.Text.ToString)

        Next lit
        gbde_Selectionchange = True
    End Sub
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter

        ' Text drops copy when only the left mouse button is held (KeyState 1) and move otherwise.
        ' Every other data type is accepted with all effects, which lets list items dragged from
        ' lstAvl through.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then _
                e.Effect = DragDropEffects.Copy Else _
                e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.All
        End If

    End Sub
    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick
    End Sub
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' Drags the highlighted available items; lstSel_DragDrop reads them back as a
        ' SelectedListViewItemCollection.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub
#End Region

    ''' <summary>
    ''' With bHighlighted True, only the highlighted entries are removed and FirstYear is recomputed
    ''' from what remains. With False, the list is emptied and FirstYear is cleared.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim sel As String = ""

        If bHighlighted Then

            For Each LstItem As ListViewItem In lstSel.SelectedItems
                LstItem.Remove()
            Next

            UpdateUserSelectionsForFirstYear()

        Else
            lstSel.Items.Clear()
            report.mdgreport.FirstYear = ""

        End If

        ShowCount()

    End Sub

    ''' <summary>
    ''' Sets FirstYear to the text of the first remaining selected item, or leaves it empty when the
    ''' selected list is empty.
    ''' </summary>
    Private Sub UpdateUserSelectionsForFirstYear()

        report.mdgreport.FirstYear = ""
        For Each lstItem As ListViewItem In lstSel.Items
            If report.mdgreport.FirstYear.ToString().Length = 0 Then
                report.mdgreport.FirstYear = lstItem.Text
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds a time period to either list. For the selected list, a value already present in the
    ''' comma-separated FirstYear is skipped when p_NewSelections is True. Otherwise the selected
    ''' list is emptied and FirstYear is rewritten to hold only this value. For example, with
    ''' FirstYear "2005", dropping 2005 changes nothing, and dropping 2010 leaves a single item with
    ''' FirstYear "2010".
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, _
                          ByVal p_TimePeriod As String, _
                          Optional ByVal p_NewSelections As Boolean = True)

        Dim lstItem As ListViewItem
        Dim bIsOK As Boolean = True
        Dim selectedTimePeriod() As String = Split(report.mdgreport.FirstYear, ",")
        If p_SelectedList Then
            If Array.IndexOf(selectedTimePeriod, p_TimePeriod) > -1 Then
                If p_NewSelections Then

                    bIsOK = False
                End If
            End If
        End If
        If bIsOK Then

            lstItem = New System.Windows.Forms.ListViewItem
            lstItem.Tag = p_TimePeriod
            lstItem.Text = p_TimePeriod

            If p_SelectedList Then
                lstSel.Items.Clear()
                report.mdgreport.FirstYear = ""
                lstSel.Items.Add(lstItem)
            Else
                lstAvl.Items.Add(lstItem)
            End If

            lstItem = Nothing
            If p_SelectedList Then
                ' Val gives 0 for an empty FirstYear, so no leading comma is written. For example,
                ' an empty FirstYear plus "2005" gives "2005".
                If Val(report.mdgreport.FirstYear) > 0 Then
                    report.mdgreport.FirstYear = report.mdgreport.FirstYear + ","

                End If
                report.mdgreport.FirstYear = report.mdgreport.FirstYear + p_TimePeriod
            End If
        End If

        lstItem = Nothing
        selectedTimePeriod = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the available list with one column and the years 1980 to 2015 (36 items), also
    ''' collected into ALTimeperiods. The selected list keeps its items unless a different file has
    ''' been chosen; then it is cleared and, for a saved report, reloaded with the stored year.
    ''' Layout is suspended on both lists while they change, and the wait cursor shows throughout.
    ''' </summary>
    Private Sub FillList()

        Dim li As ListViewItem
        Me.Cursor = Cursors.WaitCursor

        'clear all objects
        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        ' Single selection in both lists matches the one-year rule kept by Add_Highlighted and
        ' AddToList.
        lstAvl.MultiSelect = False
        lstAvl.AllowDrop = True


        lstSel.SuspendLayout()
        lstSel.Columns.Clear()
        ' Keep the current selection when revisiting the form for the same file.
        If gsLastSelectedFile <> msLastFilePath Then
            lstSel.Items.Clear()
        End If

        ALTimeperiods = New ArrayList()


        lstSel.FullRowSelect = True
        lstSel.HideSelection = False
        lstSel.MultiSelect = False
        lstSel.AllowDrop = True

        If Not mbShowIUS Then
            'add column header
            lstAvl.Columns.Add(msTimePeriod, lstAvl.Width, HorizontalAlignment.Left)
            lstSel.Columns.Add(msTimePeriod, lstSel.Width, HorizontalAlignment.Left)

            Dim oDoc As Xml.XmlDocument
            oDoc = GetLanguageFile("")
            ' The header created from msTimePeriod is replaced with the localized time period
            ' label.
            lstAvl.Columns(0).Text = GetLngStringValue(oDoc, "TIMEPERIOD")
            lstSel.Columns(0).Text = GetLngStringValue(oDoc, "TIMEPERIOD")
            For Year As Integer = 1980 To 2015
                li = New ListViewItem
                li.Text = Year.ToString
                lstAvl.Items.Add(li)

                li = Nothing

                ALTimeperiods.Add(Year.ToString())
            Next
        End If

        'select item in saved report if loading from saved report is true,
        'assume that when bIsSavedReport and loading same report infor again,
        'items already same as displayed
        If bIsSavedReport = True And gsLastSelectedFile <> msLastFilePath Then
            If report.mdgreport.FirstYearNid.ToString.Length <> 0 Then
                Try
                    ' Trailing commas are trimmed so the restored item shows just the year; the
                    ' item's Tag carries the stored id.
                    report.mdgreport.FirstYear = report.mdgreport.FirstYear.TrimEnd(","c)
                    Dim selectedTimePeriod As String = report.mdgreport.FirstYear
                    Dim selectedTimePeriodNid As String = report.mdgreport.FirstYearNid
                    lstSel.Items.Clear()
                    li = New ListViewItem
                    li.Text = selectedTimePeriod
                    li.Tag = selectedTimePeriodNid

                    lstSel.Items.Add(li)
                Catch ex As Exception
                End Try
            End If
        End If

        'update count 
        ShowCount()

        lstSel.ResumeLayout()
        ' Descending text order puts later years first in the selected list.
        lstSel.Sorting = SortOrder.Descending

        lstAvl.ResumeLayout()

        Me.Cursor = Cursors.Default

    End Sub


End Class
