''' <summary>
''' Lets the user pick time periods by moving them from an available list (lstAvl) into a selected
''' list (lstSel), by button, double-click, Enter, drag and drop or auto-select. The selection is
''' kept in two places that must agree: the items of lstSel and the comma-separated period NIDs in
''' goUserSelection.Time. AddToList appends to both, RemoveFromSelected rebuilds the string from the
''' remaining items, and ReloadSelections or ActivateForm rebuild lstSel from the string.
''' ActivateForm fills the available list from ExecuteMethod("Time_GetAvailable"), restores saved
''' selections and configures the toolbar, whose buttons open, print, import and export the selected
''' periods.
''' </summary>
Public Class frmTime

    ''' <summary>
    ''' True only while ActivateForm is running, from its first line to its last.
    ''' </summary>
    Private bProcessing As Boolean = False
    ''' <summary>
    ''' Receives the result of ShowLoading, which is 0 on both of its paths because the list it
    ''' names has just been cleared.
    ''' </summary>
    Private iLoadingPos As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Mirrored = gbRTL
    End Sub

    ''' <summary>
    ''' Images are loaded before CustomizeScreen sizes and paints the panels.
    ''' </summary>
    Private Sub frmTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadImages()
        CustomizeScreen()
    End Sub

    Private Sub frmTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Skips the layout when the form reports no width.
        If Me.Width <= 0 Then Exit Sub

        ' Each panel takes half the form; the Double quotient is rounded to even when stored as
        ' Integer, so a width of 801 gives 400 and 803 gives 402.
        pnlAvl.Width = Me.Width / 2
        pnlSel.Width = Me.Width / 2

        lstAvl.Refresh()
        ' The single column fills the list less room for a vertical scroll bar, so no horizontal
        ' scroll bar is needed.
        lstAvl.Columns(0).Width = lstAvl.Width - SystemInformation.VerticalScrollBarWidth
        lstSel.Refresh()
        lstSel.Columns(0).Width = lstSel.Width - SystemInformation.VerticalScrollBarWidth
    End Sub

#Region "Splitters Cosmetic COde"
    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        Call SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub
#End Region

    ''' <summary>
    ''' Copies every highlighted available period into the selected list; the items stay in lstAvl,
    ''' and periods whose NID is already in goUserSelection.Time are skipped by AddToList.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselecthighlighted.Click, lstAvl.DoubleClick
        Me.Cursor = Cursors.WaitCursor

        Dim oItem As ListViewItem
        For Each oItem In lstAvl.SelectedItems
            AddToList(True, oItem.Tag.ToString, oItem.Text)
        Next
        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Same as Add_Highlighted but over every available item, so only periods not yet selected are
    ''' added.
    ''' </summary>
    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselectall.Click
        Me.Cursor = Cursors.WaitCursor

        Dim oItem As ListViewItem
        For Each oItem In lstAvl.Items
            AddToList(True, oItem.Tag.ToString, oItem.Text)
        Next
        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both flags default to True, so without the dialog the auto-select query uses both the
    ''' indicator and the area selections.
    ''' </summary>
    Private Sub btnAutoselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoselect.Click
        Dim bArea As Boolean = True
        Dim bIndicator As Boolean = True

        If gbUseAutoselect Then
            ' The dialog is only offered when auto-select is enabled and there is an area or
            ' indicator selection to base it on; if the user does not continue, the current time
            ' selection is left untouched.
            If goUserSelection.Areas.Length > 0 OrElse goUserSelection.Indicators.Length > 0 Then
                Dim oAutoselect As New frmAutoselect
                oAutoselect.AutoSelect = Me.Name
                oAutoselect.ShowDialog()
                bIndicator = oAutoselect.Indicator
                bArea = oAutoselect.Area
                If Not oAutoselect.Continue Then oAutoselect.Dispose() : Exit Sub
                oAutoselect.Dispose()
            End If
        End If

        ' With False, ShowLoading empties goUserSelection.Time and lstSel, so the auto-selected
        ' periods replace the previous selection instead of merging with it.
        iLoadingPos = ShowLoading(False)
        Me.Cursor = Cursors.WaitCursor

        ' Each returned row is added as a new selection and appended to goUserSelection.Time.
        For Each odRow As Data.DataRowView In ExecuteMethod("Time_GetAutoSelect", bIndicator, bArea)
            AddToList(True, odRow.Item("TimePeriod_NID").ToString, odRow.Item("TimePeriod").ToString)
        Next

        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnrmvhighlighted.Click, lstSel.DoubleClick
        Call RemoveFromSelected()
    End Sub

    Private Sub mnuRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        Call RemoveFromSelected(False)
    End Sub

    ''' <summary>
    ''' Enter adds from lstAvl or removes from lstSel, Delete removes from lstSel, and Ctrl+A
    ''' highlights every item of whichever list raised the event.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp, lstAvl.KeyUp
        Dim iCount As Integer

        Select Case e.KeyCode
            Case Keys.Enter
                ' The lists are told apart by their control names in lower case, so renaming
                ' either control stops these keys working.
                If CType(sender, ListView).Name.ToLower = "lstavl" Then Add_Highlighted(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then mnuClearHighlighted_Click(Nothing, Nothing)

            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then mnuClearHighlighted_Click(Nothing, Nothing)

            Case Keys.A
                If e.Control Then
                    For iCount = 0 To CType(sender, ListView).Items.Count - 1
                        CType(sender, ListView).Items(iCount).Selected = True
                    Next
                End If
        End Select
    End Sub

    Private Sub lst_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSel.ColumnClick, lstAvl.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' iButtonLocation is the toolbar's button position; positions 1 to 4 act here and 5 to 11 fall
    ''' through with no action.
    ''' </summary>
    Public Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 1 'open
                goFrmMain.ShowOpenDatabase()
            Case 2 'print
                ' Printing and exporting do nothing when no period is selected.
                If lstSel.Items.Count = 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor

                ' The parentheses around lstSel make VB pass the value of the expression, so even
                ' a ByRef parameter cannot replace this form's lstSel.
                Call ExportDataValues((lstSel), DI5ExportType.PDF, "", True, Nothing, "", False, False, False, False, True)

                Me.Cursor = Cursors.Default
            Case 3 'import
                Dim ofrm As New frmImport
                ofrm.ShowDialog()
                Me.Refresh()
                ofrm.Dispose()
            Case 4
                If lstSel.Items.Count = 0 Then Exit Sub

                Dim oForm As New frmExportOptions
                oForm.chkTime.Checked = True
                ' The export dialog shows its extra controls only when gbSP2 is set.
                If Not gbSP2 Then oForm.HideControls()
                oForm.ShowDialog()
                Me.Refresh()
                If oForm.IsCanceled Then oForm.Dispose() : Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ' XML export has two paths: with gbSP2 it passes no list and the indicator, time
                ' and area options from the dialog; without it, it passes lstSel together with a
                ' DataTable built from it.
                If oForm.GetExportOption = DI5ExportType.XML Then
                    If gbSP2 Then
                        ExportDataValues(Nothing, DI5ExportType.XML, "", True, Nothing, "", False, oForm.GetExportIndicatorOption, oForm.GetExportTimeOption, oForm.GetExportAreaOption, False)
                    Else
                        Call ExportDataValues(lstSel, oForm.GetExportOption, "", True, GetDTFromList(lstSel), "", False, False, False, False, True)
                    End If
                Else
                    Call ExportDataValues(lstSel, oForm.GetExportOption, "", True, Nothing, "", False, False, False, False, True)
                End If

                Me.Cursor = Cursors.Default
                oForm.Dispose()
            Case 5 'add
            Case 6 'remove
            Case 7 'find
            Case 8 'tree view
            Case 9 'grid view
            Case 10 'graph view
            Case 11 'map view
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the column widths matched to the selected panel whenever it changes size.
    ''' </summary>
    Private Sub pnlSel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        ResizeColumnWidths()
    End Sub


#Region "Drag & Drop controls"
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        ' The dragged object is read back in its first listed format and treated as the
        ' highlighted-items collection that lstAvl_ItemDrag put on the drag.
        Dim sData As ListView.SelectedListViewItemCollection = e.Data.GetData(e.Data.GetFormats()(0), True)
        Dim oItem As ListViewItem
        Dim sText As String

        ' Dropped periods go through AddToList exactly like the select buttons, so
        ' already-selected NIDs are skipped.
        For Each oItem In sData
            sText = oItem.SubItems(0).Text
            AddToList(True, oItem.Tag.ToString, sText)
        Next
    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) = True Then
            ' KeyState 1 means only the left mouse button is down; that gives Copy, any other
            ' state gives Move, and data with no text format gets All.
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' Drags the whole highlighted collection, not just the item under the mouse.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub
#End Region

#Region " Startup Functions "
    Private Sub CustomizeScreen()

        pnlClassification.Height = 26
        ' The top panel is taller when the big toolbar is in use (71 pixels instead of 54);
        ' ActivateForm applies the same rule.
        If gbBigToolBar = True Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54

        End If

        SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)


        SetSplitters(Me)
        SetControlGradientEffect(pnlAvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        SetControlGradientEffect(pnlSelTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlSelGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlSelGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)


    End Sub


#End Region

    'activate
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        ' Marks the form as busy for the whole activation.
        bProcessing = True

        'load phrases
        ApplyLanguageSettings()

        ' With bChangeData False only language, layout and toolbar are refreshed and both lists
        ' keep their items.
        If bChangeData Then
            'load data
            FormatListViews()

            ' Saved selections are restored after FormatListViews, because FormatListViews clears
            ' lstSel.
            If goUserSelection.Time.Length > 0 Then
                AddSelectedTime()
            End If
        End If

        Dim oDoc As Xml.XmlDocument = GetLanguageFile()

        If gbBigToolBar = True Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54

        End If

        With DI5_ToolBar1
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.MainScreen
            .diprop_BigToolBar = gbBigToolBar
            .diprop_BackColor = goToolBarBgColor
            .diprop_ShowToolTips = True

            ' For the DXA and DXN types the Open button is disabled.
            If (gsDX_Type = "DXA") Or (gsDX_Type = "DXN") Then
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Open, False)
            End If

            If gbSP2 Then
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
            End If

            'Other buttons disbale with this radio button
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Add, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Remove, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Find, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.NavigationBar, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search, False)

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Open, GetLngStringValue(oDoc, "OPEN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export, GetLngStringValue(oDoc, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print, GetLngStringValue(oDoc, "PRINT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search, GetLngStringValue(oDoc, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import, GetLngStringValue(oDoc, "IMPORT"))

            ' Loads the buttons after every enable, show and text setting above has been made.
            .diMet_LoadToolBarButtons()
        End With

        bProcessing = False
    End Sub


    Private Sub ApplyLanguageSettings()
        Dim oDoc As Xml.XmlDocument = GetLanguageFile
        Call ApplyFont(Me)

        Mirrored = gbRTL

        pnlAvl.Mirrored = gbRTL
        pnlSel.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL
        pnlClassification.Mirrored = gbRTL


        pnlContent.Mirrored = gbRTL
        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL
        Splitter1.Mirrored = gbRTL
        ' Labels start without counts; ShowCount adds the item counts once lists are filled.
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        SetLabelPanel(lblPanSel, "SELECTED", "")


        ' One ToolTip is created per form and reused on later calls of ApplyLanguageSettings.
        Static ToolTip1 As New ToolTip()
        ToolTip1.SetToolTip(btnselecthighlighted, GetLngStringValue(oDoc, "SELECTHIGHLIGHTED"))
        ToolTip1.SetToolTip(btnselectall, GetLngStringValue(oDoc, "SELECTALL"))
        ToolTip1.SetToolTip(btnAutoselect, GetLngStringValue(oDoc, "AUTOSELECT"))
        ToolTip1.SetToolTip(btnrmvhighlighted, GetLngStringValue(oDoc, "REMOVEHIGHLIGHTED"))
        ToolTip1.SetToolTip(btnRemoveAll, GetLngStringValue(oDoc, "REMOVEALL"))

        oDoc = Nothing
    End Sub

    Private Sub LoadImages()
        'Change images with respect to language selection
        btnAutoselect.Image = Image.FromFile(gsFldrCommonImages & "AutoSelect.png")
        btnselectall.Image = Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnselecthighlighted.Image = Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnRemoveAll.Image = Image.FromFile(gsFldrCommonImages & "clear_all.png")
        btnrmvhighlighted.Image = Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")
        ' For right-to-left layouts each button image is turned half a turn so its arrows point
        ' the other way.
        If gbRTL = True Then
            btnAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnselecthighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnRemoveAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnrmvhighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both lists from scratch: localized headers, shared image list and context menus
    ''' from the main form, then every available period from Time_GetAvailable with its NID in Tag
    ''' and its name as Text.
    ''' </summary>
    Private Sub FormatListViews()

        Dim oDoc As Xml.XmlDocument = GetLanguageFile()
        Dim catItem As ListViewItem

        lstAvl.Columns(0).Text = GetLngStringValue(oDoc, "TIMEPERIOD")

        lstSel.Columns(0).Text = GetLngStringValue(oDoc, "TIMEPERIOD")
        ' The selected list's background comes from an HTML color string such as "#FFFFFF".
        lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)

        lstAvl.SmallImageList = goFrmMain.imgLst_16x16
        lstSel.SmallImageList = goFrmMain.imgLst_16x16

        lstAvl.ContextMenu = goFrmMain.mnu_CtxAvl
        lstSel.ContextMenu = goFrmMain.mnu_CtxSel

        lstAvl.FullRowSelect = True
        lstSel.FullRowSelect = True

        lstAvl.HideSelection = False
        lstSel.HideSelection = False

        pnlAvl.Width = Me.Width * 0.5

        lstAvl.Columns(0).Width = lstAvl.Width - SystemInformation.VerticalScrollBarWidth
        lstSel.Columns(0).Width = lstSel.Width - SystemInformation.VerticalScrollBarWidth

        ' Both lists are emptied, but goUserSelection.Time is not, so the saved selection survives
        ' for AddSelectedTime.
        lstAvl.Items.Clear()
        lstSel.Items.Clear()
        iLoadingPos = ShowLoading(True) 'pass true to load available pane
        'Add available categories
        For Each drv As DataRowView In ExecuteMethod("Time_GetAvailable")
            catItem = New ListViewItem
            With catItem
                .Text = drv("TimePeriod").ToString()
                .Tag = drv("TimePeriod_NID").ToString
                lstAvl.Items.Add(catItem)
                ' Uses image index 5, the same one AddToList gives its items.
                .ImageIndex = 5
            End With
            catItem = Nothing
        Next
        ShowCount()
        ResizeColumnWidths()

        oDoc = Nothing
    End Sub

    ''' <summary>
    ''' Sizes each list's only column to its panel width, reserving scroll bar space only when the
    ''' list has items; with a 400-pixel panel and a 17-pixel scroll bar, a list with items gets 383
    ''' and an empty one 400. Any exception is swallowed.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim iScrWidth As Integer = 0

        Try
            If lstAvl.Columns.Count > 0 Then

                iScrWidth = 0
                If lstAvl.Items.Count > 0 Then iScrWidth = SystemInformation.VerticalScrollBarWidth
                lstAvl.Columns(0).Width = pnlAvl.Width - iScrWidth

            End If

            If lstSel.Columns.Count > 0 Then

                iScrWidth = 0
                If lstSel.Items.Count > 0 Then iScrWidth = SystemInformation.VerticalScrollBarWidth
                lstSel.Columns(0).Width = pnlSel.Width - iScrWidth

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddSelectedTime()
        If goUserSelection.Time.Length = 0 Then Exit Sub
        For Each odRow As Data.DataRowView In ExecuteMethod("Time_GetSelections", goUserSelection.Time)
            ' Passes False because every NID here already comes from goUserSelection.Time; with
            ' True the duplicate check would find each one and nothing would be added, and the
            ' string would not be changed either.
            AddToList(True, odRow.Item("TimePeriod_NID").ToString, odRow.Item("TimePeriod").ToString, False)
        Next
        ShowCount()
    End Sub

    ''' <summary>
    ''' With p_SelectedList False the item goes into lstAvl with no duplicate check and the
    ''' selection string is not touched.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_TimePeriodNID As String, ByVal p_TimePeriod As String, Optional ByVal p_NewSelections As Boolean = True)
        Dim oLvItem As ListViewItem
        Dim bAdd As Boolean = True
        ' Splitting "" gives one empty element, so an empty selection matches no real NID.
        Dim sArr() As String = Split(goUserSelection.Time, ",")

        If p_SelectedList = True Then
            ' A new selection is refused when its NID is already in the string; with Time "3,7",
            ' adding "7" does nothing, while adding "9" adds the item and makes Time "3,7,9".
            If Array.IndexOf(sArr, p_TimePeriodNID) > -1 Then
                If p_NewSelections = True Then bAdd = False
            End If
        End If

        If bAdd = True Then
            oLvItem = New ListViewItem
            oLvItem.Tag = p_TimePeriodNID
            oLvItem.ImageIndex = 5  'To Keep blank image
            oLvItem.Text = p_TimePeriod
            If p_SelectedList Then
                lstSel.Items.Add(oLvItem)
            Else
                lstAvl.Items.Add(oLvItem)
            End If
            oLvItem = Nothing
            ' Any added item sets gbChangeDataview.
            gbChangeDataview = True

            If p_SelectedList = True Then
                If p_NewSelections = True Then
                    ' The comma is only written between NIDs, so the first NID added to "" gives
                    ' "9", not ",9".
                    If goUserSelection.Time.Length > 0 Then goUserSelection.Time = goUserSelection.Time & ","
                    goUserSelection.Time = goUserSelection.Time & p_TimePeriodNID
                End If
            End If
        End If
        oLvItem = Nothing
        sArr = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds lstSel from goUserSelection.Time without changing the string.
    ''' </summary>
    Public Sub ReloadSelections()
        lstSel.Items.Clear()
        AddSelectedTime()
    End Sub

    ''' <summary>
    ''' Returns the selected periods as a table keyed by TimePeriod_NId.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim dt As New DataTable
        With dt
            Dim pk(0) As DataColumn
            ' The key column is a unique Int32 primary key, so each Tag must convert to an integer
            ' ("12" becomes 12), and two items with the same Tag make Rows.Add throw.
            pk(0) = .Columns.Add("TimePeriod_NId", GetType(System.Int32))
            pk(0).Unique = True
            .PrimaryKey = pk
            .Columns.Add("TimePeriod", GetType(System.String))
        End With
        Dim LoopC As Integer
        Dim drNew As DataRow
        'Populate the DataTable from list items 
        For LoopC = 0 To lstSel.Items.Count - 1
            drNew = dt.NewRow
            drNew("TimePeriod_NId") = lstSel.Items(LoopC).Tag
            drNew("TimePeriod") = lstSel.Items(LoopC).Text
            dt.Rows.Add(drNew)
        Next

        ' Marks every row as unchanged.
        dt.AcceptChanges()

        '' this function creates and returns a new dataset with one table##
        Dim ds As New DataSet()
        '' adds a table in the dataset##
        ds.Tables.Add(dt)

        ' The table now belongs to the new DataSet, so it cannot be added to another DataSet
        ' without first being removed from this one.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' bHighlighted True removes only the highlighted selected items; False clears the whole
    ''' selection and its string.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        If bHighlighted Then
            Dim lvi As ListViewItem
            For Each lvi In lstSel.SelectedItems
                lvi.Remove()
            Next
            ' The string is rebuilt from what is left rather than edited, so it keeps the list's
            ' order.
            UpdateUserSelectionsForTime()
        Else
            goUserSelection.Time = ""
            lstSel.Items.Clear()
        End If

        ShowCount()
        gbChangeDataview = True
    End Sub

    ''' <summary>
    ''' Joins the Tag of each remaining selected item with commas; items tagged 3 and 9 give "3,9",
    ''' and an empty list gives "".
    ''' </summary>
    Private Sub UpdateUserSelectionsForTime()
        goUserSelection.Time = ""
        Dim lvi As ListViewItem
        For Each lvi In lstSel.Items
            If goUserSelection.Time.Length > 0 Then goUserSelection.Time = goUserSelection.Time & ","
            goUserSelection.Time = goUserSelection.Time & lvi.Tag.ToString
        Next

    End Sub
    ''' <summary>
    ''' With bReturn True it only returns the available count; otherwise it updates both panel
    ''' labels, showing a count only when the list has items, and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer

        If bReturn Then
            Return lstAvl.Items.Count
        End If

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
    End Function

    ''' <summary>
    ''' True clears the available list; False clears the selected list and the selection string,
    ''' which is why callers then re-add every selected period.
    ''' </summary>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Integer
        Dim oDoc As Xml.XmlDocument = GetLanguageFile
        Dim sText As String = GetLngStringValue(oDoc, "LOADING")

        If bAvlList Then
            ShowLoading = 0
            lstAvl.Items.Clear()
        Else
            goUserSelection.Time = ""
            lstSel.Items.Clear()
            ' The value is always 0 here because lstSel has just been cleared.
            ShowLoading = lstSel.Items.Count 'reload because count changed for list with checks
        End If
    End Function
End Class
