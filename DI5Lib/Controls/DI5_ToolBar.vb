Namespace Global.DI5_ToolBar

    ''' <summary>
    ''' Tool bar of a screen. The caller picks the bar type, then enables, shows, captions and
    ''' places buttons by type, and diMet_LoadToolBarButtons lays them out in location order. A
    ''' button appears once any diMet_ call names it, unless it is hidden (on the reports bar, once it is shown). Clicking a button raises
    ''' DI_ToolBar_Button_Clicked with its location: on the data entry bar the button's type value,
    ''' on the button bar its place in that bar (where a data entry type names the button in its slot), on the text bar its place in the naming order, on the other bars the fixed slot of its kind (Open 1,
    ''' Print 2, Import 3, Export 4, information 5, ...) unless diMet_ButtonsLocation gives one.
    ''' Buttons that set a mode (map tools, docking) stay pressed (diprop_Checked) until clicked again.
    ''' A search button comes with a text box whose text is diprop_SearchValue.
    ''' </summary>
    Public Class DI5_ToolBar
        Inherits UserControl

        Public Enum ToolBarType
            DataEntry = 0
            ButtonToolbar = 1
            MainScreen = 2
            Application = 3
            Tools = 4
            Indicator = 5
            ToolBar_Custom = 6
            diToolBarReports = 7
            PAGE_TOOLBAR = 8
            TextOnly = 9
            MapUI = 10
        End Enum

        ''' <summary>Locations reported by the data entry bars.</summary>
        Public Enum ButtonLocation
            Sort = 6
            Dock = 7
            Export = 8
            Import = 9
        End Enum

        Public Enum ToolButtons
            Sort = 6
            Dock = 7
            Export = 8
            Import = 9
        End Enum

        Public Enum ToolBarLocation
            StartSort = 6
            StartDock = 7
            StartExport = 8
            StartImport = 9
        End Enum

        Public Event DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer)

        Friend WithEvents tsBar As ToolStrip
        Friend WithEvents txtSearch As ToolStripTextBox
        Private moButtons As New System.Collections.Generic.Dictionary(Of clsButton.ButtonTypes, clsButton)
        Private moOrder As New System.Collections.Generic.List(Of clsButton.ButtonTypes)
        Private meBarType As ToolBarType = ToolBarType.DataEntry
        Private mbBigToolBar As Boolean
        Private mbShowToolTips As Boolean = True
        Private miHorizontalSpacing As Integer = 1
        Private mbRTL As Boolean
        Private mbLoaded As Boolean

        ''' <summary>Slots of the button bar (data entry layout with other kinds of button).</summary>
        Private Shared ReadOnly maButtonBar() As clsButton.ButtonTypes = New clsButton.ButtonTypes() {clsButton.ButtonTypes.ExportToExcel, clsButton.ButtonTypes.Print, _
            clsButton.ButtonTypes.BoxView, clsButton.ButtonTypes.Info, clsButton.ButtonTypes.Delete, clsButton.ButtonTypes.Filter, clsButton.ButtonTypes.SortCriteria, _
            clsButton.ButtonTypes.Dockable, clsButton.ButtonTypes.Export, clsButton.ButtonTypes.Import, clsButton.ButtonTypes.DetailView, clsButton.ButtonTypes.NewWindow}

        ''' <summary>Fixed slots of the kinds of button on the screens' bars, as their handlers number them.</summary>
        Private Shared ReadOnly moScreenSlots As New System.Collections.Generic.Dictionary(Of clsButton.ButtonTypes, Integer)

        ''' <summary>Buttons that set a mode and stay pressed.</summary>
        Private Shared ReadOnly maToggles() As clsButton.ButtonTypes = New clsButton.ButtonTypes() {clsButton.ButtonTypes.HighLight_Highlight_Pointer, _
            clsButton.ButtonTypes.App_RubberZoom, clsButton.ButtonTypes.App_ZoomIn, clsButton.ButtonTypes.App_ZoomOut, clsButton.ButtonTypes.App_Pan, _
            clsButton.ButtonTypes.Options_ShowLabels, clsButton.ButtonTypes.App_DockHorizontal, clsButton.ButtonTypes.Tools_Standard_Report_Preview, _
            clsButton.ButtonTypes.App_Info, clsButton.ButtonTypes.App_Ratio_Calc, _
            clsButton.ButtonTypes.LABELS, clsButton.ButtonTypes.SHOWBYTIME, clsButton.ButtonTypes.SHOWBYAREA, clsButton.ButtonTypes.FULLSCREEN}

        ''' <summary>Buttons that search for the text in the search box.</summary>
        Private Shared ReadOnly maSearch() As clsButton.ButtonTypes = New clsButton.ButtonTypes() {clsButton.ButtonTypes.Search, clsButton.ButtonTypes.App_Search, clsButton.ButtonTypes.Tools_Search}

        Shared Sub New()
            Dim aSlots(,) As Object = { _
                {clsButton.ButtonTypes.Open, 1}, {clsButton.ButtonTypes.App_OpenDatabase, 1}, {clsButton.ButtonTypes.diOpen, 1}, {clsButton.ButtonTypes.Classify, 1}, _
                {clsButton.ButtonTypes.Print, 2}, {clsButton.ButtonTypes.App_PrintResults, 2}, {clsButton.ButtonTypes.Tools_Print, 2}, _
                {clsButton.ButtonTypes.Import, 3}, {clsButton.ButtonTypes.App_Import, 3}, _
                {clsButton.ButtonTypes.Export, 4}, {clsButton.ButtonTypes.App_ExportResults, 4}, {clsButton.ButtonTypes.Tools_Export, 4}, _
                {clsButton.ButtonTypes.Info, 5}, {clsButton.ButtonTypes.Information, 5}, {clsButton.ButtonTypes.App_ViewInfoSheet, 5}, _
                {clsButton.ButtonTypes.Doc_Horiz, 6}, {clsButton.ButtonTypes.App_DockHorizontal, 6}, _
                {clsButton.ButtonTypes.DockHorizontally, 7}, {clsButton.ButtonTypes.App_DockToolbar, 7}, {clsButton.ButtonTypes.Sort, 7}, _
                {clsButton.ButtonTypes.Filter, 8}, _
                {clsButton.ButtonTypes.Search, 11}, {clsButton.ButtonTypes.App_Search, 11}, {clsButton.ButtonTypes.Tools_Search, 11}, _
                {clsButton.ButtonTypes.HighLight_Highlight_Pointer, 1}, {clsButton.ButtonTypes.HighLight_Full_Extent, 2}, _
                {clsButton.ButtonTypes.App_RubberZoom, 3}, {clsButton.ButtonTypes.App_ZoomIn, 4}, {clsButton.ButtonTypes.App_ZoomOut, 5}, _
                {clsButton.ButtonTypes.App_Pan, 6}, {clsButton.ButtonTypes.Options_ShowLabels, 11}}
            For i As Integer = 0 To aSlots.GetLength(0) - 1
                moScreenSlots(CType(aSlots(i, 0), clsButton.ButtonTypes)) = CInt(aSlots(i, 1))
            Next
        End Sub

        Public Sub New()
            tsBar = New ToolStrip
            tsBar.Name = "tsBar"
            tsBar.Dock = DockStyle.Fill
            tsBar.GripStyle = ToolStripGripStyle.Hidden
            tsBar.RenderMode = ToolStripRenderMode.System
            tsBar.CanOverflow = True
            Me.Controls.Add(tsBar)
            Me.Size = New Size(400, 40)
        End Sub

#Region "Properties"
        ''' <summary>The kind of bar; choosing another kind forgets the buttons set so far. The page bar
        ''' (gallery) comes with its own buttons: open a folder (Classify, slot 1) and search.</summary>
        Public Property diprop_BarType() As ToolBarType
            Get
                Return meBarType
            End Get
            Set(ByVal value As ToolBarType)
                If value <> meBarType Then
                    moButtons.Clear()
                    moOrder.Clear()
                    If value = ToolBarType.PAGE_TOOLBAR Then Button(clsButton.ButtonTypes.Classify) : Button(clsButton.ButtonTypes.Search)
                End If
                meBarType = value
            End Set
        End Property

        ''' <summary>Large buttons with the caption under the image.</summary>
        Public Property diprop_BigToolBar() As Boolean
            Get
                Return mbBigToolBar
            End Get
            Set(ByVal value As Boolean)
                mbBigToolBar = value : Reload()
            End Set
        End Property

        Public Property diprop_ShowToolTips() As Boolean
            Get
                Return mbShowToolTips
            End Get
            Set(ByVal value As Boolean)
                mbShowToolTips = value
                tsBar.ShowItemToolTips = value
            End Set
        End Property

        Public Property diprop_BackColor() As Color
            Get
                Return tsBar.BackColor
            End Get
            Set(ByVal value As Color)
                tsBar.BackColor = value
            End Set
        End Property

        ''' <summary>Space in pixels on each side of a button.</summary>
        Public Property diprop_HorizontalSpacing() As Integer
            Get
                Return miHorizontalSpacing
            End Get
            Set(ByVal value As Integer)
                miHorizontalSpacing = value : Reload()
            End Set
        End Property

        Public Property diprop_RTL() As Boolean
            Get
                Return mbRTL
            End Get
            Set(ByVal value As Boolean)
                mbRTL = value
                tsBar.RightToLeft = CType(IIf(value, RightToLeft.Yes, RightToLeft.No), RightToLeft)
            End Set
        End Property

        ''' <summary>Text of the search box.</summary>
        Public Property diprop_SearchValue() As String
            Get
                If txtSearch Is Nothing Then Return msSearchValue
                Return txtSearch.Text
            End Get
            Set(ByVal value As String)
                msSearchValue = If(value, "")
                If txtSearch IsNot Nothing Then txtSearch.Text = msSearchValue
            End Set
        End Property
        Private msSearchValue As String = ""

        ''' <summary>Whether a button is pressed.</summary>
        Public Property diprop_Checked(ByVal eButtonType As clsButton.ButtonTypes) As Boolean
            Get
                Return Button(eButtonType).Checked
            End Get
            Set(ByVal value As Boolean)
                Button(eButtonType).Checked = value
                Dim oItem As ToolStripButton = ItemOf(eButtonType)
                If oItem IsNot Nothing Then oItem.Checked = value
            End Set
        End Property
#End Region

#Region "Methods"
        Public Sub diMet_ButtonsEnable(ByVal eButtonType As clsButton.ButtonTypes, ByVal bEnable As Boolean)
            Button(eButtonType).Enabled = bEnable
            Dim oItem As ToolStripButton = ItemOf(eButtonType)
            If oItem IsNot Nothing Then oItem.Enabled = bEnable
        End Sub

        Public Sub diMet_ButtonsShow(ByVal eButtonType As clsButton.ButtonTypes, ByVal bShow As Boolean)
            Button(eButtonType).Visible = bShow
            Reload()
        End Sub

        Public Sub diMet_ButtonsText(ByVal eButtonType As clsButton.ButtonTypes, ByVal sText As String)
            Button(eButtonType).Text = If(sText, "")
            Dim oItem As ToolStripButton = ItemOf(eButtonType)
            If oItem IsNot Nothing Then
                oItem.Text = Caption(Button(eButtonType))
                oItem.ToolTipText = oItem.Text
            End If
        End Sub

        ''' <summary>Gives a button the location its click reports, and its place on the bar.</summary>
        Public Sub diMet_ButtonsLocation(ByVal eButtonType As clsButton.ButtonTypes, ByVal iLocation As Integer)
            Button(eButtonType).Location = iLocation
            Reload()
        End Sub

        ''' <summary>Lays out the buttons named so far, in location order.</summary>
        Public Sub diMet_LoadToolBarButtons()
            mbLoaded = True
            Dim sSearch As String = diprop_SearchValue
            tsBar.SuspendLayout()
            ' The search box laid out before goes with its text box's window (the buttons hold none).
            If txtSearch IsNot Nothing Then txtSearch.Dispose()
            tsBar.Items.Clear()
            txtSearch = Nothing

            Dim oShown As New System.Collections.Generic.List(Of clsButton)
            For Each eType As clsButton.ButtonTypes In moOrder
                If moButtons(eType).Visible Then oShown.Add(moButtons(eType))
            Next
            ' Stable sort by location keeps the order the buttons were named among equals.
            Dim aShown() As clsButton = oShown.ToArray
            Dim aKeys(aShown.Length - 1) As Integer
            For i As Integer = 0 To aShown.Length - 1
                aKeys(i) = LocationOf(aShown(i)) * 1000 + i
            Next
            Array.Sort(aKeys, aShown)

            For Each oButton As clsButton In aShown
                If Array.IndexOf(maSearch, oButton.ButtonType) >= 0 Then
                    txtSearch = New ToolStripTextBox("txtSearch")
                    ' Mono's tool strip text box disposes its text box even when finalized: at the
                    ' program's End that lays the bar out again with fonts already finalized.
                    GC.SuppressFinalize(txtSearch)
                    txtSearch.Text = sSearch
                    ' The usual 100 px of a tool strip text box: Mono lays the item out at its
                    ' text box's preferred width (0 when empty), which only a minimum widens.
                    txtSearch.TextBox.MinimumSize = New Size(100, 0)
                    txtSearch.Margin = New Padding(miHorizontalSpacing, 0, miHorizontalSpacing, 0)
                    tsBar.Items.Add(txtSearch)
                End If
                Dim oItem As New ToolStripButton(Caption(oButton))
                oItem.Name = oButton.ButtonType.ToString
                oItem.Tag = oButton
                oItem.DisplayStyle = ToolStripItemDisplayStyle.Text
                oItem.ToolTipText = oItem.Text
                oItem.Enabled = oButton.Enabled
                oItem.Checked = oButton.Checked
                oItem.Margin = New Padding(miHorizontalSpacing, 1, miHorizontalSpacing, 2)
                If mbBigToolBar Then oItem.Padding = New Padding(4, 6, 4, 6)
                AddHandler oItem.Click, AddressOf Button_Click
                tsBar.Items.Add(oItem)
            Next
            tsBar.ShowItemToolTips = mbShowToolTips
            tsBar.ResumeLayout()
        End Sub
#End Region

#Region "Buttons"
        ''' <summary>The state of a button, created (and placed at the end of the naming order) on first mention.</summary>
        Private Function Button(ByVal eButtonType As clsButton.ButtonTypes) As clsButton
            Dim oButton As clsButton = Nothing
            eButtonType = KindOf(eButtonType)
            If Not moButtons.TryGetValue(eButtonType, oButton) Then
                oButton = New clsButton(eButtonType)
                ' The reports bar holds only the buttons its screen shows.
                If meBarType = ToolBarType.diToolBarReports Then oButton.Visible = False
                moButtons(eButtonType) = oButton
                moOrder.Add(eButtonType)
            End If
            Return oButton
        End Function

        ''' <summary>
        ''' The button a type names on this bar. The button bar's slots stand where the data entry
        ''' bar's buttons do, so a data entry type names the button in its slot there (Sort the
        ''' sort criteria button, Import the import button).
        ''' </summary>
        Private Function KindOf(ByVal eButtonType As clsButton.ButtonTypes) As clsButton.ButtonTypes
            If meBarType = ToolBarType.ButtonToolbar AndAlso eButtonType <= clsButton.ButtonTypes.DeleteRow Then Return maButtonBar(eButtonType)
            Return eButtonType
        End Function

        Private Function ItemOf(ByVal eButtonType As clsButton.ButtonTypes) As ToolStripButton
            eButtonType = KindOf(eButtonType)
            For Each oItem As ToolStripItem In tsBar.Items
                If TypeOf oItem Is ToolStripButton AndAlso CType(oItem.Tag, clsButton).ButtonType = eButtonType Then
                    Return CType(oItem, ToolStripButton)
                End If
            Next
            Return Nothing
        End Function

        Private Shared Function Caption(ByVal oButton As clsButton) As String
            If oButton.Text.Length > 0 Then Return oButton.Text
            Return oButton.ButtonType.ToString.Replace("_", " ")
        End Function

        ''' <summary>
        ''' The location a button reports: one given by diMet_ButtonsLocation; else on the data entry
        ''' bar its type value, on the button bar its slot there, on the other bars the slot of its
        ''' kind; a button of no known slot comes after the others, in the order it was named.
        ''' </summary>
        Friend Function LocationOf(ByVal oButton As clsButton) As Integer
            If oButton.Location >= 0 Then Return oButton.Location
            Select Case meBarType
                Case ToolBarType.DataEntry
                    If oButton.ButtonType <= clsButton.ButtonTypes.DeleteRow Then Return oButton.ButtonType
                Case ToolBarType.ButtonToolbar
                    Dim iSlot As Integer = Array.IndexOf(maButtonBar, oButton.ButtonType)
                    If iSlot >= 0 Then Return iSlot
                Case ToolBarType.TextOnly
                    ' The text bar (map tools) reports its place in the naming order, from 1.
                    Return moOrder.IndexOf(oButton.ButtonType) + 1
                Case Else
                    If moScreenSlots.ContainsKey(oButton.ButtonType) Then Return moScreenSlots(oButton.ButtonType)
            End Select
            Return 12 + moOrder.IndexOf(oButton.ButtonType)
        End Function

        Private Sub Reload()
            If mbLoaded Then diMet_LoadToolBarButtons()
        End Sub

        Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim oItem As ToolStripButton = CType(sender, ToolStripButton)
            Dim oButton As clsButton = CType(oItem.Tag, clsButton)
            If Not oButton.Enabled Then Exit Sub
            If Array.IndexOf(maToggles, oButton.ButtonType) >= 0 Then
                oButton.Checked = Not oButton.Checked
                oItem.Checked = oButton.Checked
            End If
            RaiseEvent DI_ToolBar_Button_Clicked(LocationOf(oButton))
        End Sub

        Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyDown
            If e.KeyCode <> Keys.Enter Then Exit Sub
            For Each oItem As ToolStripItem In tsBar.Items
                If TypeOf oItem Is ToolStripButton AndAlso Array.IndexOf(maSearch, CType(oItem.Tag, clsButton).ButtonType) >= 0 Then
                    If oItem.Enabled Then oItem.PerformClick()
                    e.Handled = True
                    Exit For
                End If
            Next
        End Sub
#End Region

    End Class

End Namespace
