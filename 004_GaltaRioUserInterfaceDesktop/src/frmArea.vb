' Area selection screen. A tree of areas, loaded one level at a time from the database, fills an
' available list. Areas move from there into a selected list by button, double-click, Enter, drag
' and drop, auto-select or clicks on a shapefile map. AddToList, UpdateUserSelectionsForArea and
' RemoveFromSelected keep the selected list in step with the shared goUserSelection.Areas string
' of comma-separated area NIds. The map selection is driven instead by each row's Area_ID column,
' through SetMapSelections. Map drawing and map selection happen only while mbByName is False, and
' ShowMapOfSelectedArea rebuilds the map layer from the tree's current node.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL

Imports Galtario.Userinterface.Mapping
Imports GaltaRio.UserInterface.Desktop.Classes.utility
Imports GaltaRio.Userinterface.Queries
Imports GaltaRio.Userinterface.Queries.Indicator_Export
Imports GaltaRio.Userinterface.Reporting
Imports System.Drawing.Imaging

Public Class frmArea
    Inherits GaltaRio.UserInterface.Desktop.RTLForm

    'Variable declarations
    Private m_MaxLevel As Integer = 0
    ''' <summary>
    ''' Kept as form state; none of the shown methods read or write it.
    ''' </summary>
    Private m_DeletePressed As Boolean = False
    ''' <summary>
    ''' Placeholder "loading" row returned by ShowLoading; the filling code keeps it here and
    ''' removes it once the real rows have been added.
    ''' </summary>
    Private moLoadItm As ListViewItem
    ''' <summary>
    ''' Guard for ActivateForm so its data-loading block is not re-entered while it runs;
    ''' ActivateForm clears it again at the end.
    ''' </summary>
    Private bProcessing As Boolean
    ''' <summary>
    ''' True while the name list is shown and False while the map panel is shown; painting, loading
    ''' and syncing the map happen only when it is False.
    ''' </summary>
    Private mbByName As Boolean
    ''' <summary>
    ''' Map of the current tree node's shapefile; only layer 0 is ever added, styled or selected.
    ''' </summary>
    Private moMap As Map
    ''' <summary>
    ''' Point where the mouse button went down on picMap, used as the fixed corner of a rubber-band
    ''' zoom and as the start of a pan.
    ''' </summary>
    Private mi_MouseX As Integer
    Private mi_MouseY As Integer
    ''' <summary>
    ''' True between MouseDown and MouseUp of a rubber-band zoom, so picMap_Paint stops redrawing
    ''' and the snapshot set by SetMapImage stays visible under the band.
    ''' </summary>
    Private mbDrawMapRect As Boolean
    Private sMapImg As String = ""
    ''' <summary>
    ''' Remembered label setting, so a layer rebuilt by ShowMapOfSelectedArea keeps the state of the
    ''' labels button.
    ''' </summary>
    Private mbShowMapLabel As Boolean = False
    ''' <summary>
    ''' True while the available list holds search results rather than a node's children; the
    ''' available auto-select then queries by search text, and a tree click or an empty search
    ''' clears it.
    ''' </summary>
    Private mbSearchOn As Boolean
    ''' <summary>
    ''' Current custom map cursor, kept so SetMapCursor can dispose it when it is replaced.
    ''' </summary>
    Private moMapCursor As Cursor
    Private moToolTip As ToolTip

    'Colors from ini file specific to this form
    Private moMapCanvasClr As Color
    ''' <summary>
    ''' These colours are read once in frmArea_Load and applied each time ShowMapOfSelectedArea
    ''' rebuilds the layer.
    ''' </summary>
    Private moMapFillClr As Color
    Private moMapBorderClr As Color
    Private moMapSelClr As Color

    'Form Constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Map tool that picMap_MouseDown, MouseMove and MouseUp branch on; toolbar buttons set it
    ''' through DI5_ToolBar2_DI_ToolBar_Button_Clicked.
    ''' </summary>
    Private Enum MapFunction
        Select_Default = -1
        FullExtent = 1
        ZoomInRect = 2
        ZoomIn = 3
        ZoomOut = 4
        Pan = 5
        MapSelect = 6
    End Enum

    ''' <summary>
    ''' Until a toolbar button picks a tool this holds 0, which matches no member, so map clicks do
    ''' nothing at first.
    ''' </summary>
    Private eMapFunction As MapFunction

    ''' <summary>
    ''' Runs the visual setup first, then creates the map with one theme and reads the map colours,
    ''' so the list view is already the default before any map exists.
    ''' </summary>
    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Customize graphical elements
        LoadImages()
        ' Sets fixed panel heights, label colours and gradient effects; no data is loaded here,
        ' since ActivateForm does that.
        CustomizeScreen()

        'Default classification to "Area Name"
        lblName_Click(lblName, Nothing)
        mbByName = True

        'Mapping component initailzations
        moMap = New Map
        ' The map is sized to the picture box so mouse coordinates on picMap can be passed
        ' straight to zoom, pan and selection calls.
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        Dim moTheme As New Theme
        moMap.Themes.Add(moTheme)
        ' Colours come from the "graphics" section of DI5UI.xml under the application path, as
        ' HTML colour strings that ColorTranslator.FromHtml parses.
        Dim oFIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "\DI5UI.xml")
        With oFIni
            moMapCanvasClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_canvas_clr"))
            moMapFillClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_fill_clr"))
            moMapBorderClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_border_clr"))
            moMapSelClr = System.Drawing.ColorTranslator.FromHtml(.GetIniValue("graphics", "area_map_select_clr"))
        End With
    End Sub

    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A width of zero or less means there is nothing to lay out.
        If Me.Width <= 0 Then
            Exit Sub
        End If

        Try
            ' Each of the three panels gets a third of the form width; the Double result is
            ' rounded on assignment, so a 900-pixel form gives 300 each.
            pnlTreeView.Width = Me.Width / 3
            pnlAvl.Width = Me.Width / 3
            pnlSel.Width = Me.Width / 3

            If lstAvl.Columns.Count > 0 Then
                ' Name column takes two thirds of the list width and the ID column one third less
                ' the scrollbar width; with a 600-pixel list and a 17-pixel scrollbar that is 400
                ' and 183.
                lstAvl.Columns(0).Width = lstAvl.Width / 3 * 2
                lstAvl.Columns(1).Width = lstAvl.Width / 3 - SystemInformation.VerticalScrollBarWidth
            End If

            If lstSel.Columns.Count > 0 Then
                lstSel.Columns(0).Width = lstSel.Width / 3 * 2
                lstSel.Columns(1).Width = lstSel.Width / 3 - SystemInformation.VerticalScrollBarWidth
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect
        Dim i As Integer
        Dim moDVLoad As DataRowView

        ' Only mouse clicks reload the lists, so code that assigns SelectedNode, as the tree
        ' auto-select does with the root, does not trigger a reload.
        If e.Action <> TreeViewAction.ByMouse Then Exit Sub

        ' A tree click ends search mode, so later available auto-selects use the node rather than
        ' stale search text.
        DI5_ToolBar1.diprop_SearchValue = "" : mbSearchOn = False

        ' Children are fetched the first time a node without children is clicked, so the tree
        ' grows on demand.
        If e.Node.GetNodeCount(True) = 0 Then
            FillTree(e.Node)
        End If

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("-")

        ' Level choices start at the node's own depth: for path "Area\Asia" Split gives 2, so with
        ' m_MaxLevel 4 the combo holds "-", 2, 3, 4.
        For i = Split(e.Node.FullPath, "\").Length To m_MaxLevel
            CmbLevel.Items.Add(i)
        Next
        CmbLevel.SelectedIndex = 0

        '-----------------------------1. Fill available list-----------------------------
        lstAvl.Items.Clear()
        ' Clears the available list and puts the loading row in it; AddToList then appends below
        ' it until the row is removed.
        moLoadItm = ShowLoading(True)

        '------------------------------Get data from database------------------------------------

        For Each moDVLoad In ExecuteMethod("Area_GetAvailable", CInt(trvArea.SelectedNode.Tag))
            ' Passing False sends the row to the available list, which skips the duplicate check
            ' and leaves goUserSelection.Areas unchanged.
            AddToList(False, moDVLoad.Item("Area_Nid").ToString, moDVLoad.Item("Area_Name").ToString, CBool(moDVLoad.Item("Area_Global").ToString), moDVLoad.Item("Area_ID").ToString, CInt(moDVLoad.Item("Area_Level").ToString))
        Next

        'Remove loading in avaiable list.
        moLoadItm.Remove()
        ' Refreshes the count labels now that the placeholder is gone.
        ShowCount()
        '-----------------------------------------------------------------------------------------

        'Apply selections on map
        If Not mbByName Then
            ' In map mode the map layer follows the newly clicked node.
            ShowMapOfSelectedArea()
        End If
        '-----------------------------------------------------------------------------------------
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        'Set new top node
        Dim moDV As DataView

        ' With no node selected the query starts from -1 at depth 0; otherwise depth is the number
        ' of path segments less one, so "Area\Asia\India" gives 2.
        If trvArea.SelectedNode Is Nothing Then
            ' The level combo's "-" is sent as 0; any other text is converted to its number.
            moDV = ExecuteMethod("Area_GetAutoSelect", -1, 0, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), False, False, False, False, "")
        Else
            moDV = ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), False, False, False, False, "")
        End If


        ' IDs are collected with a leading comma that Mid removes: ",A1,A2" becomes "A1,A2".
        Dim sAreaIDs As String = ""
        For Each moDVA As DataRowView In moDV
            sAreaIDs &= "," & moDVA.Item("Area_ID").ToString
            ' Rows already in goUserSelection.Areas are skipped by AddToList's duplicate check;
            ' new ones are appended to it.
            AddToList(True, moDVA.Item("Area_Nid").ToString, moDVA.Item("Area_Name").ToString, CBool(moDVA.Item("Area_Global").ToString), moDVA.Item("Area_ID").ToString, CInt(moDVA.Item("Area_Level")), True, False)
        Next
        ' Only the newly listed rows are sent to the map, and only when the query returned at
        ' least one row.
        If sAreaIDs.Length > 0 Then SetMapSelections(Mid(sAreaIDs, 2))

        ' Rebuilds goUserSelection.Areas from the selected list so the string matches the list's
        ' contents and order.
        UpdateUserSelectionsForArea()

        'Set the counts of each list
        ShowCount()
    End Sub

    Private Sub btnTrAutoSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btntrautoselect.Click, btnAvlAutoSelect.Click
        ' Indicator and time filters default to on; the dialog below can switch them off.
        Dim bIndicator As Boolean = True
        Dim bTime As Boolean = True
        Dim sLogMesg As String = ""
        Dim bAddSuccess As Boolean = False
        Dim iCnt As Integer
        Dim moDV As DataView

        ' The available-list button does nothing on an empty list, and the dialog is not shown.
        If DirectCast(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = "btnAvlAutoSelect".ToLower Then
            If lstAvl.Items.Count = 0 Then
                Exit Sub
            End If
        End If

        ' The auto-select dialog is shown only when the option is on and the user already has
        ' indicators or time periods selected.
        If gbUseAutoselect Then
            If goUserSelection.Indicators.Length > 0 OrElse goUserSelection.Time.Length > 0 Then
                Dim frmA As New frmAutoselect
                frmA.AutoSelect = Me.Name
                frmA.ShowDialog()
                bIndicator = frmA.Indicator
                bTime = frmA.Time
                ' Closing the dialog without continuing cancels the auto-select with nothing
                ' changed.
                If Not frmA.Continue Then
                    frmA.Dispose()
                    Exit Sub
                End If
                frmA.Dispose()
            End If
        End If

        ' Both buttons share this handler; the sender's name decides whether the tree or the
        ' available list drives the query.
        Select Case DirectCast(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
            Case "btnTrAutoSelect".ToLower

                ' Adds the loading row to the selected list without clearing it.
                moLoadItm = ShowLoading(False)

                'Set new top node
                If trvArea.SelectedNode Is Nothing Then trvArea.SelectedNode = trvArea.Nodes(0)
                ' Same depth and level arguments as cmdSelectAll_Click, with the indicator and
                ' time filters from the dialog.
                moDV = ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), 0 + Split(trvArea.SelectedNode.FullPath, "\").Length - 1, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), True, False, bIndicator, bTime, "")

                ' The tree auto-select replaces the whole selection, so the list, the map
                ' selection and goUserSelection.Areas are all emptied first.
                lstSel.Items.Clear()
                SetMapSelections("", True)

                'Delete user selection of Areas from the Selected listview and from goUserSelection
                goUserSelection.Areas = ""
                ' Passed to AddToList as bAllAreaNew: the duplicate check is skipped because the
                ' selection was just emptied.
                bAddSuccess = True

            Case "btnAvlAutoSelect".ToLower

                If lstAvl.Items.Count = 0 Then Exit Sub
                moLoadItm = ShowLoading(False)
                ' In search mode the query is by search text, with node and level arguments set to
                ' 0.
                If mbSearchOn Then
                    moDV = ExecuteMethod("Area_GetAutoSelect", 0, 0, 0, True, False, bIndicator, bTime, RemoveQuotes(DI5_ToolBar1.diprop_SearchValue))
                Else
                    ' Without a selected node there is nothing to query, and the handler ends
                    ' before any rows are added.
                    If IsNothing(trvArea.SelectedNode) Then Exit Sub
                    ' Level is depth plus one: for "Area\Asia" the depth is 1 and the level 2.
                    moDV = ExecuteMethod("Area_GetAutoSelect", CInt(trvArea.SelectedNode.Tag), 0 + Split(trvArea.SelectedNode.FullPath, "\").Length - 1, 0 + Split(trvArea.SelectedNode.FullPath, "\").Length, True, False, bIndicator, bTime, "")
                End If
                ' Adds to the existing selection, so AddToList's duplicate check stays on.
                bAddSuccess = False
        End Select

        'Prepare progress bar
        Call SetProgressbar(0, moDV.Count)
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()

        iCnt = 0

        For Each moDVA As DataRowView In moDV
            ' Area_IDs are gathered for the map, while AddToList records NIds in
            ' goUserSelection.Areas.
            sLogMesg = sLogMesg & "," & moDVA.Item("Area_ID").ToString
            AddToList(True, moDVA.Item("Area_Nid").ToString, moDVA.Item("Area_Name").ToString, CBool(moDVA.Item("Area_Global").ToString), moDVA.Item("Area_ID").ToString, CInt(moDVA.Item("Area_Level").ToString), True, bAddSuccess)
            iCnt += 1
            goStatusBar.progressBar.Value = iCnt
        Next
        ' Strips the leading comma left by the loop.
        If sLogMesg.Length > 0 Then sLogMesg = Mid(sLogMesg, 2)
        Me.Cursor = Cursors.Default

        goStatusBar.progressBar.Visible = False

        ' Removes the loading row added before the query.
        moLoadItm.Remove()

        'Set the counts of each list
        ShowCount()

        ' Adds the returned areas to the map selection; SetMapSelections does nothing in list
        ' mode.
        SetMapSelections(sLogMesg)

        ' The DataView is only needed for the loop and is disposed once it ends.
        moDV.Dispose() : moDV = Nothing
    End Sub

    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        ' Both lists share this sort handler.
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' Adds every available row; NIds go to goUserSelection.Areas through AddToList and Area_IDs go
    ''' to the map.
    ''' </summary>
    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnavltopselectall.Click
        Me.Cursor = Cursors.WaitCursor
        Dim sAreaIDs As String = ""

        For Each moItm As ListViewItem In lstAvl.Items
            With moItm
                If sAreaIDs.Length = 0 Then
                    sAreaIDs = .SubItems(1).Text
                Else
                    sAreaIDs = sAreaIDs & "," & .SubItems(1).Text
                End If
                ' The global flag is read back from the row colour, which AddToList sets only when
                ' gbShowGlobalColor is on.
                AddToList(True, .Tag.ToString, .SubItems(0).Text, IIf(.ForeColor.Equals(goGlobalColor), True, False), .SubItems(1).Text, CInt(.SubItems(2).Text))
            End With
        Next

        'Set the counts of each list
        ShowCount()

        'Set map selections
        SetMapSelections(sAreaIDs)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same as Add_All but only for the highlighted rows of the available list; Enter in that list
    ''' also calls it.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlTopSelectHighLighted.Click
        Me.Cursor = Cursors.WaitCursor
        Dim sAreaIDs As String = ""

        For Each moItm As ListViewItem In lstAvl.SelectedItems
            With moItm
                If sAreaIDs.Length = 0 Then
                    sAreaIDs = .SubItems(1).Text
                Else
                    sAreaIDs = sAreaIDs & "," & .SubItems(1).Text
                End If
                AddToList(True, .Tag.ToString, .SubItems(0).Text, IIf(.ForeColor.Equals(goGlobalColor), True, False), .SubItems(1).Text, CInt(.SubItems(2).Text))
            End With
        Next

        'Set map selections
        SetMapSelections(sAreaIDs)

        Me.Cursor = Cursors.Default

        ShowCount()
    End Sub

    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        ' Column widths follow the selected panel's width.
        ResizeColumnWidths()
    End Sub

    Public Sub SelClearAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        ' False removes every selected row, not only the highlighted ones.
        RemoveFromSelected(False)
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.Click
        ' True removes only the highlighted rows of the selected list.
        RemoveFromSelected(True)
    End Sub

    ''' <summary>
    ''' A double-click on the available list adds its first highlighted row; on the selected list it
    ''' removes the highlighted rows.
    ''' </summary>
    Private Sub list_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, lstSel.DoubleClick
        Dim LsID As String
        Dim lsText As String
        Dim lbGlobal As Boolean
        Dim oLstView As System.Windows.Forms.ListView
        Dim iLevel As Integer
        Dim ls_AId As String

        oLstView = CType(sender, System.Windows.Forms.ListView)

        ' The list is told apart by control name, so renaming a list breaks this branch.
        If oLstView.Name = "lstAvl" Then
            LsID = oLstView.SelectedItems(0).Tag.ToString
            lsText = oLstView.SelectedItems(0).SubItems(0).Text

            lbGlobal = IIf(oLstView.SelectedItems(0).ForeColor.Equals(goGlobalColor), True, False)
            ls_AId = oLstView.SelectedItems(0).SubItems(1).Text
            iLevel = CInt(oLstView.SelectedItems(0).SubItems(2).Text)

            ' Goes through AddToList, so a row already in goUserSelection.Areas is not added
            ' twice.
            AddToList(True, LsID, lsText, lbGlobal, ls_AId, iLevel)
        Else
            RemoveFromSelected(True)
        End If

        oLstView = Nothing
        'Set the counts of each list
        ShowCount()
    End Sub

    ''' <summary>
    ''' Enter adds or removes the highlighted rows depending on the list, Delete removes only from
    ''' the selected list, and Ctrl+A highlights every row.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                ' The handlers ignore their sender and event arguments, so Nothing is passed.
                If DirectCast(sender, System.Windows.Forms.ListView).Name.ToLower = "lstavl" Then Call Add_Highlighted(Nothing, Nothing)
                If DirectCast(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then Call SelClearHighlighted(Nothing, Nothing)
            Case Keys.Delete
                If DirectCast(sender, System.Windows.Forms.ListView).Name.ToLower = "lstsel" Then Call SelClearHighlighted(Nothing, Nothing)
            Case Keys.A
                If e.Control Then
                    Dim lstV As ListView = DirectCast(sender, System.Windows.Forms.ListView)
                    Dim i As Integer
                    For i = 0 To lstV.Items.Count - 1
                        lstV.Items(i).Selected = True
                    Next
                End If
        End Select
    End Sub
#Region "Map"
    ''' <summary>
    ''' Cursor files are loaded from the map images folder; sFile carries its own leading backslash.
    ''' </summary>
    Private Sub SetMapCursor(ByVal sFile As String)
        Dim oOld As Cursor = moMapCursor
        moMapCursor = New Cursor(gsFldrMapImages + sFile)
        picMap.Cursor = moMapCursor
        ' The old cursor is disposed only after picMap has the new one, so the control never holds
        ' a disposed cursor.
        If oOld IsNot Nothing Then oOld.Dispose()
    End Sub

    ''' <summary>
    ''' Selection mode is the fallback tool whenever another tool's button is unchecked.
    ''' </summary>
    Private Sub SetMapHighlighter()
        eMapFunction = MapFunction.MapSelect

        'Uncheck other buttons
        UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.HighLight_Highlight_Pointer)

        DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.HighLight_Highlight_Pointer) = True

        ' Each tool sets its own cursor so the active mode is visible on the map.
        SetMapCursor("\Select_to_highlight.CUR")
    End Sub

    ''' <summary>
    ''' Button positions: 1 select, 2 full extent, 3 rubber zoom, 4 zoom in, 5 zoom out, 6 pan, 11
    ''' labels; nothing happens before a layer is loaded.
    ''' </summary>
    Private Sub DI5_ToolBar2_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar2.DI_ToolBar_Button_Clicked
        If moMap.Layers.Count = 0 Then
            Exit Sub
        End If

        Select Case iButtonLocation
            Case 1
                'Set Map highlighter
                SetMapHighlighter()
            Case 2
                'Set scale to default
                moMap.SetFullExtent()
                picMap.Refresh()
            Case 3
                'Set Rubber Zoom 
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_RubberZoom) Then
                    eMapFunction = MapFunction.ZoomInRect

                    'Uncheck other buttons
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.App_RubberZoom)

                    SetMapCursor("\Zoom_rubber.CUR")
                Else
                    'Set Map highlighter
                    SetMapHighlighter()
                End If
            Case 4
                'Set Zoom In
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomIn) Then
                    eMapFunction = MapFunction.ZoomIn

                    'Uncheck other buttons
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomIn)

                    SetMapCursor("\Zoom_in.CUR")
                Else
                    'Set Map highlighter
                    SetMapHighlighter()
                End If
            Case 5
                'Set Zoom Out
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomOut) Then
                    eMapFunction = MapFunction.ZoomOut

                    'Uncheck other buttons
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomOut)

                    SetMapCursor("\Zoom_out.CUR")
                Else
                    'Set Map highlighter
                    SetMapHighlighter()
                End If
            Case 6
                'Set Zoom pan
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_Pan) Then
                    eMapFunction = MapFunction.Pan

                    'Uncheck other buttons
                    UncheckAllBut(DI5_ToolBar.clsButton.ButtonTypes.App_Pan)

                    SetMapCursor("\pan_up.cur")
                Else
                    'Set Map highlighter
                    SetMapHighlighter()
                End If
            Case 11
                'Show map label
                If DI5_ToolBar2.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Options_ShowLabels) Then
                    ' The label state is also kept in mbShowMapLabel so a rebuilt layer picks it
                    ' up.
                    moMap.Layers(0).LabelVisible = True
                    mbShowMapLabel = True
                Else
                    moMap.Layers(0).LabelVisible = False
                    mbShowMapLabel = False
                End If

                picMap.Refresh()
        End Select
    End Sub

    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        ' During a rubber-band drag the static snapshot in picMap.Image is shown instead of
        ' redrawing.
        If mbDrawMapRect Then
            Exit Sub
        End If

        ' The map is drawn only in map mode with a real area node selected.
        If Not mbByName Then
            If trvArea.SelectedNode Is Nothing Then
                Exit Sub
            End If

            ' Tag -1 marks the root node, which has no map.
            If trvArea.SelectedNode.Tag = -1 Then
                Exit Sub
            End If

            ' The map draws straight onto the paint event's Graphics.
            moMap.DrawMap(, e.Graphics)
        End If
    End Sub

    Private Sub picMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        ' Map interaction needs a selected node other than the root.
        If trvArea.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If trvArea.SelectedNode.Tag = -1 Then
            Exit Sub
        End If

        ' The press point is stored for the MouseMove rectangle and for the MouseUp zoom or pan.
        mi_MouseX = e.X
        mi_MouseY = e.Y

        ' For rubber zoom the current map is frozen as an image and a 1x1 panel placed at the
        ' press point, which MouseMove then grows.
        If eMapFunction = MapFunction.ZoomInRect Then
            mbDrawMapRect = True
            PanelRB.Visible = False
            ' SetMapImage runs before the panel is shown, so the snapshot does not include the
            ' band.
            SetMapImage()
            ' Parenting the panel to picMap places it in picMap's coordinates, the same ones the
            ' mouse events report.
            PanelRB.Parent = picMap
            PanelRB.Width = 1
            PanelRB.Height = 1
            PanelRB.Top = mi_MouseY
            PanelRB.Left = mi_MouseX
            PanelRB.Visible = True
            PanelRB.BringToFront()
        ElseIf eMapFunction = MapFunction.Pan Then
            ' Pan shows a pressed-hand cursor while the button is down; MouseUp restores the open
            ' one.
            SetMapCursor("\pan_down.cur")
        End If
    End Sub

    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize
        ' Resizing is ignored while no map can be shown; the next ShowMapOfSelectedArea sizes the
        ' map itself.
        If trvArea.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If trvArea.SelectedNode.Tag = -1 Then
            Exit Sub
        End If

        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        picMap.Refresh()
    End Sub

    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove
        Dim pt As System.Drawing.PointF

        ' Keeps the band's top-left at the smaller coordinate so dragging left or up still gives a
        ' positive size: pressing at (100,80) and moving to (60,120) gives left 60, width 40, top
        ' 80, height 40.
        If eMapFunction = MapFunction.ZoomInRect Then
            If e.X > mi_MouseX Then
                PanelRB.Width = e.X - mi_MouseX
            Else
                PanelRB.Width = mi_MouseX - e.X
                PanelRB.Left = e.X
            End If

            If e.Y > mi_MouseY Then
                PanelRB.Height = e.Y - mi_MouseY
            Else
                PanelRB.Height = mi_MouseY - e.Y
                PanelRB.Top = e.Y
            End If
        End If

        pt = moMap.PointToClient(e.X, e.Y)
    End Sub

    Private Sub picMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        ' Zoom out scales by 0.75 and zoom in by 1.2 per click, with 0,0 passed instead of the
        ' click point.
        If eMapFunction = MapFunction.ZoomOut Then
            moMap.zoom(0.75, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomIn Then
            moMap.zoom(1.2, 0, 0)
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.ZoomInRect Then
            ' Zooms to the rectangle between the press and release points, then drops the snapshot
            ' and the band and clears mbDrawMapRect so painting resumes.
            moMap.zoom(mi_MouseX, mi_MouseY, e.X, e.Y)
            picMap.Image = Nothing
            PanelRB.Visible = False
            mbDrawMapRect = False
            picMap.Image = Nothing
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.Pan Then
            ' Pans by the offset between the press and release points.
            moMap.Pan(mi_MouseX, mi_MouseY, e.X, e.Y)
            SetMapCursor("\pan_up.cur")
            picMap.Refresh()
        ElseIf eMapFunction = MapFunction.MapSelect Then
            ' In selection mode a click toggles the area under the pointer in both the map and the
            ' selected list.
            Map_Select_UnSelect(e)
        End If
    End Sub

    ''' <summary>
    ''' Both header labels share this handler; every label is reset to the normal colour first, then
    ''' the clicked one gets the selected colour.
    ''' </summary>
    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMap.Click, lblName.Click
        lblName.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblMap.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        Dim lb As Label = CType(sender, Label)

        ' The clicked label decides whether the name list or the map panel fills the area and sets
        ' mbByName to match.
        If lb.Name.ToLower = "lblname" Then
            lstAvl.Dock = DockStyle.Fill
            lstAvl.BringToFront()
            mbByName = True
        Else
            pnlMapper.Dock = DockStyle.Fill
            pnlMapper.BringToFront()
            mbByName = False
            ' Switching to the map loads the layer for the current node at once.
            ShowMapOfSelectedArea()
        End If

        lb.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
    End Sub

    ''' <summary>
    ''' Finds the shapefile for the selected node, rebuilds layer 0 from it, styles it and reapplies
    ''' the current selection; it stops quietly if no layer or file is found.
    ''' </summary>
    Private Sub ShowMapOfSelectedArea()

        If trvArea.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If trvArea.SelectedNode.Tag = -1 Then
            Exit Sub
        End If

        'Create spatial map folder if required
        If Not Directory.Exists(gsFldrStock & "Map\SpatialMaps") Then
            Directory.CreateDirectory(gsFldrStock & "Map\SpatialMaps")
        End If

        Dim iLayerID As Integer : Dim moDV As DataView
        Dim sLayerName As String
        ' Offline, the query is given the target folder, and the first column of its first row is
        ' taken as the layer file path; no row or a null value means no map.
        If geDBLocation = DBLocation.offline Then 'First find in stock if MapInfo stored in database
            moDV = ExecuteMethod("Area_GetMap", CInt(trvArea.SelectedNode.Tag), gsFldrStock & "Map\SpatialMaps")

            If moDV.Count = 0 Then
                Exit Sub
            End If

            If IsDBNull(moDV(0).Item(0)) Then
                Exit Sub
            End If

            sLayerName = moDV(0).Item(0)
            moDV.Dispose()
        Else
            ' Online, the layer name from the database plus ".shp" is looked for in the spatial
            ' maps folder, and a missing file means no map.
            moDV = ExecuteMethod("Area_GetMapLayerName", CInt(trvArea.SelectedNode.Tag))
            If moDV.Count = 0 Then
                Exit Sub
            Else
                sLayerName = moDV(0).Item("Layer_Name") & ".shp"
                iLayerID = moDV(0).Item("Layer_NId")
            End If
            moDV.Dispose()

            sLayerName = gsFldrStock & "Map\SpatialMaps" & "\" & sLayerName

            If Not File.Exists(sLayerName) Then Exit Sub
        End If

        'Remove map layers
        moMap.Layers.Clear()


        ' The map is resized before the layer is added, so the extent is set against the current
        ' picture size.
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height

        ' The shapefile is added by folder and file name without extension, taken from the full
        ' path found above.
        moMap.Layers.AddShapeFile(Path.GetDirectoryName(sLayerName), Path.GetFileNameWithoutExtension(sLayerName))
        With moMap.Layers.Item(0)
            .FillStyle = FillStyle.Solid
            .LayerType = ShapeType.Polygon
            .LabelVisible = mbShowMapLabel
            .LabelMultiRow = False
            .LabelField = "1"
            .FillColor = moMapFillClr
            .BorderColor = moMapBorderClr
        End With

        ' Canvas and selection colours come from the colours read at load.
        moMap.CanvasColor = moMapCanvasClr
        moMap.SelectionColor = moMapSelClr

        'Apply selected areas to map
        Dim sAreas As String = ""
        ' Selected rows are sent to the map by their Area_ID column, the key the map selection
        ' uses.
        For i As Integer = 0 To lstSel.Items.Count - 1
            If sAreas.Length = 0 Then
                sAreas = lstSel.Items(i).SubItems(1).Text
            Else
                sAreas = sAreas & "," & lstSel.Items(i).SubItems(1).Text
            End If
        Next
        ' Full extent is set before selecting so a new layer always opens fully visible.
        moMap.SetFullExtent()
        ' SetMapSelections refreshes the picture itself, so the explicit refresh is needed only
        ' when there is nothing to select.
        If sAreas.Length > 0 Then
            SetMapSelections(sAreas)
        Else
            picMap.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the area under the pointer: after the map toggles its selection, the area's new
    ''' state decides whether the area is added to the selected list or removed from it.
    ''' </summary>
    Private Sub Map_Select_UnSelect(ByVal e As System.Windows.Forms.MouseEventArgs)
        If moMap.Layers.Count = 0 Then
            Exit Sub
        End If

        Dim sAreaID As String
        Dim aSiteInfo(2) As String
        Dim isgblArea As Boolean
        Dim sSiteName As String = ""
        Dim sGoDbs As String() = Split(goUserSelection.Areas, ",")
        Dim iArLvl As Integer
        Dim iArNid As Integer

        Dim oCollSites As StringCollection = New StringCollection

        'Call methods and created objects
        moMap.SetSelection(e.X, e.Y)

        'Get site info of current position -- Store this information in array 
        'aSiteInfo array element zero store name of site, 1- store site_id and 2 for global area
        aSiteInfo = moMap.GetArea(e.X, e.Y)

        sAreaID = aSiteInfo(1) 'So that after one call aSiteInfo variable can be use for others purposes
        Dim moDV As DataRowView
        ' Looks the clicked area's ID up in the database; with no row the name stays empty and
        ' neither list changes.
        For Each moDV In ExecuteMethod("Area_GetByAreaId", aSiteInfo(1))
            iArNid = moDV.Item("Area_NId")
            sSiteName = moDV.Item("Area_Name")
            isgblArea = moDV.Item("Area_Global")
            iArLvl = moDV.Item("Area_Level")
        Next

        moDV = Nothing
        'Check that site is already selected
        oCollSites = moMap.Layers.Item(0).SelectedArea

        ' If the map now holds the area as selected it is added to the list; otherwise its row is
        ' found by NId and removed.
        If oCollSites.IndexOf(aSiteInfo(1)) > -1 Then
            If sSiteName.Length > 0 Then
                AddToList(True, iArNid, sSiteName, isgblArea, sAreaID, iArLvl)

            End If
        Else
            If sSiteName.Length > 0 Then
                For i As Integer = 0 To lstSel.Items.Count - 1
                    If lstSel.Items(i).Tag = iArNid Then
                        lstSel.SelectedItems.Clear()
                        lstSel.Items(i).Selected = True
                        ' Removal reuses the double-click path, which takes out the highlighted
                        ' row, so only this row is highlighted first.
                        list_DoubleClick(lstSel, Nothing)
                        Exit For
                    End If
                Next
            End If
        End If

        ' The picture is refreshed so the toggled selection shows.
        ShowCount()

        picMap.Refresh()
    End Sub

    ''' <summary>
    ''' Map selection by comma-separated Area_IDs; it does nothing in list mode or with no layer
    ''' loaded.
    ''' </summary>
    Private Sub SetMapSelections(ByVal sAreaIDs As String, Optional ByVal bRemove As Boolean = False)
        If Not mbByName Then
            If moMap.Layers.Count > 0 Then

                If bRemove Then
                    ' bRemove with no IDs clears the whole map selection; bRemove with IDs passes
                    ' False to SetSelection, and adding passes True.
                    If sAreaIDs.Length = 0 Then
                        moMap.ClearSelection()
                        picMap.Refresh()
                        Exit Sub
                    Else
                        moMap.SetSelection(moMap.Layers.Item(0).ID, sAreaIDs, False)
                    End If
                Else
                    moMap.SetSelection(moMap.Layers.Item(0).ID, sAreaIDs, True)
                End If

                picMap.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected rows as a table with Area_NId, Area_Name, Area_ID and Area_Level.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim pks(0) As DataColumn
        Dim i As Integer
        Dim dtSel As DataTable = New DataTable
        Dim dr As DataRow
        Dim ds As DataSet
        ' Define and populate table schema
        With dtSel
            ' Area_NId is a unique primary key, so Rows.Add throws on a repeated NId.
            pks(0) = .Columns.Add("Area_NId", GetType(Integer))
            pks(0).Unique = True
            .PrimaryKey = pks

            .Columns.Add("Area_Name", GetType(String))
            .Columns.Add("Area_ID", GetType(String))
            .Columns.Add("Area_Level", GetType(Integer))
        End With

        For i = 0 To lstSel.Items.Count - 1
            dr = dtSel.NewRow
            dr.Item("Area_NId") = lstSel.Items(i).Tag
            dr.Item("Area_Name") = lstSel.Items(i).Text
            dr.Item("Area_ID") = lstSel.Items(i).SubItems(1).Text
            dr.Item("Area_Level") = lstSel.Items(i).SubItems(2).Text

            dtSel.Rows.Add(dr)
        Next

        ' AcceptChanges marks every row unchanged before the table is handed on.
        dtSel.AcceptChanges()

        ' The table is placed in a new DataSet and returned from it.
        ds = New DataSet
        ds.Tables.Add(dtSel)

        Return ds.Tables(0)
    End Function

#End Region
#Region "Specific Methods used in this form"

    ''' <summary>
    ''' Opens the area information sheet for the first highlighted row of whichever list has focus,
    ''' using its NId tag.
    ''' </summary>
    Public Sub ShowInformation()
        Dim oFrmInfo As frmInformation

        With Me.ActiveControl
            Select Case .Name.ToLower
                Case "lstavl"
                    If lstAvl.SelectedItems.Count > 0 Then
                        oFrmInfo = New frmInformation
                        Call oFrmInfo.SetParams(InformationSheets.AreaInfo, -1, CInt(lstAvl.SelectedItems(0).Tag), -1, -1, True)
                    End If
                Case "lstsel"
                    If lstSel.SelectedItems.Count > 0 Then
                        oFrmInfo = New frmInformation
                        Call oFrmInfo.SetParams(InformationSheets.AreaInfo, -1, CInt(lstSel.SelectedItems(0).Tag), -1, -1, True)
                    End If
            End Select
        End With

        ' No dialog is opened when another control has focus or the list has no highlighted row.
        If oFrmInfo Is Nothing Then Exit Sub

        oFrmInfo.ShowDialog()
        oFrmInfo = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Application toolbar positions: 1 open database, 2 print, 3 import, 4 export, 5 information,
    ''' 6 dock toggle, 11 search.
    ''' </summary>
    Public Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Dim ofrm As frmImport
        Dim ofrmXLResult As frmExportOptions

        Dim sResult As Object

        Select Case iButtonLocation
            Case 1
                goFrmMain.ShowOpenDatabase()
            Case 2  ' Print
                ' Printing and export need at least one selected row.
                If lstSel.Items.Count = 0 Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                sResult = lstSel
                ' The selected list itself is passed to the export as a PDF.
                Call ExportData.ExportDataValues(sResult, ExportData.DI5ExportType.PDF, "", True, Nothing, "", False, False, False, False, True)
                Me.Cursor = Cursors.Default
            Case 3
                ofrm = New frmImport()
                Call ofrm.ShowDialog()
                Me.Refresh()
                Call ofrm.Dispose()
            Case 4
                If lstSel.Items.Count = 0 Then
                    Exit Sub
                End If

                ofrmXLResult = New frmExportOptions

                With ofrmXLResult
                    .chkArea.Checked = True
                    ' Without gbSP2 the export dialog hides some of its controls.
                    If Not gbSP2 Then .HideControls()
                    .ShowDialog()
                    Me.Refresh()

                    If Not .IsCanceled Then
                        Me.Cursor = Cursors.WaitCursor

                        ' XML export with gbSP2 exports by the dialog's indicator, time and area
                        ' options without passing the list; the other XML path also passes the
                        ' table from GetDTFromList.
                        If .GetExportOption = ExportData.DI5ExportType.XML Then
                            If gbSP2 Then
                                Call ExportData.ExportDataValues(Nothing, ExportData.DI5ExportType.XML, "", True, Nothing, "", False, .GetExportIndicatorOption, .GetExportTimeOption, .GetExportAreaOption, False)
                            Else
                                sResult = lstSel
                                Call ExportData.ExportDataValues(sResult, .GetExportOption, "", True, GetDTFromList(lstSel), "", False, False, False, False, True)
                                lstSel = sResult
                            End If
                        Else
                            sResult = lstSel
                            Call ExportData.ExportDataValues(sResult, .GetExportOption, "", True, Nothing, "", False, False, False, False, True)
                            lstSel = sResult
                        End If

                        Me.Cursor = Cursors.Default
                    End If

                    .Dispose()
                End With

            Case 5  'view information
                ShowInformation()

            Case 6  'Dock horizontal / verical
                ' The flag is flipped, then the layout and saved preferences follow it.
                If Not gbDockHorizontally Then
                    gbDockHorizontally = True
                Else
                    gbDockHorizontally = False
                End If

                If gbDockHorizontally Then
                    splAvl.Dock = System.Windows.Forms.DockStyle.Top
                    pnlAvl.Dock = System.Windows.Forms.DockStyle.Top
                    ' Stacked layout: the available panel spans the work area less the tree panel
                    ' and splitter, and takes half the tree panel's height.
                    pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splTrv.Width
                    pnlAvl.Height = pnlTreeView.Height / 2
                    pnlSel.Width = pnlAvl.Width
                Else
                    splAvl.Dock = System.Windows.Forms.DockStyle.Left 'Horizontal
                    pnlAvl.Dock = System.Windows.Forms.DockStyle.Left 'Horizontal
                    ' Side-by-side layout splits the rest of the work area in two: 1280 wide, tree
                    ' 400 and splitters 4 and 4 gives (1280-400-4-4)/2 = 436 each.
                    pnlAvl.Width = (Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splAvl.Width - splTrv.Width) / 2
                    pnlSel.Width = pnlAvl.Width
                End If

                ' The new docking choice is saved before the columns are refitted.
                SavePrefrences()

                Call ResizeColumnWidths()
            Case 7

            Case 11  'Search
                ' Search replaces the available list and turns on search mode.
                lstAvl.Items.Clear() : mbSearchOn = True

                DI5_ToolBar1.diprop_SearchValue = DI5_ToolBar1.diprop_SearchValue.Trim
                moLoadItm = ShowLoading(True)
                ' An empty search after trimming clears the list, leaves search mode and stops.
                If DI5_ToolBar1.diprop_SearchValue.Length = 0 Then
                    mbSearchOn = False
                    moLoadItm.Remove()
                    ShowCount()
                    Exit Sub
                End If

                Dim moDV As DataRowView

                For Each moDV In ExecuteMethod("Area_GetKeySearch", DI5_ToolBar1.diprop_SearchValue)
                    ' Results go to the available list only; nothing is selected.
                    AddToList(False, moDV.Item("Area_Nid").ToString, moDV.Item("Area_Name").ToString, CBool(moDV.Item("Area_Global").ToString), moDV.Item("Area_ID").ToString, CInt(moDV.Item("Area_Level")))
                Next

                moLoadItm.Remove()
                ShowCount()
        End Select
    End Sub

    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles splTrv.Paint, splAvl.Paint
        ' Both splitters share the same bar gradient.
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim oColl As System.Windows.Forms.ListView.SelectedListViewItemCollection
        Dim LsID As String
        Dim lsText As String
        Dim LBglobal As Boolean
        Dim lsID_D As String
        Dim lsLevel As String
        Dim oLstItem As System.Windows.Forms.ListViewItem

        ' The dragged data is read as the SelectedListViewItemCollection of lstAvl that
        ' lstAvl_ItemDrag supplies. Other data is ignored.
        oColl = TryCast(e.Data.GetData(GetType(System.Windows.Forms.ListView.SelectedListViewItemCollection)), System.Windows.Forms.ListView.SelectedListViewItemCollection)
        If oColl Is Nothing Then Exit Sub

        ' Each dropped row goes through AddToList, so rows already selected are not added again.
        For Each oLstItem In oColl
            LsID = oLstItem.Tag.ToString
            lsText = oLstItem.SubItems(0).Text
            LBglobal = IIf(oLstItem.ForeColor.Equals(goGlobalColor), True, False)
            lsID_D = oLstItem.SubItems(1).Text
            lsLevel = oLstItem.SubItems(2).Text
            AddToList(True, LsID, lsText, LBglobal, lsID_D, CInt(lsLevel))
        Next

        'Set the counts of each list
        ShowCount()
    End Sub

    ''' <summary>
    ''' Text data gets Copy when KeyState is 1, only the left button down, and Move otherwise; any
    ''' other data is allowed with every effect.
    ''' </summary>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.[All]
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' The available list's highlighted rows are what lstSel_DragDrop reads back.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub

#Region "Other methods"
    Private Sub CustomizeScreen()
        pnlClassification.Height = 26

        ' The top panel height follows the toolbar size: 71 for the big toolbar, 54 otherwise.
        If gbBigToolBar Then pnlTop.Height = 71 Else pnlTop.Height = 54

        SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND, Nothing)
        lblName.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblMap.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetSplitters(Me)

        SetControlGradientEffect(pnlTreeTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlTreeGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlTreeGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        SetControlGradientEffect(pnlAvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        SetControlGradientEffect(pnlSelTop, GRAD_EffectFor.BACKGROUND, Nothing)
        SetControlGradientEffect(pnlSelGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetControlGradientEffect(pnlSelGrad2, GRAD_EffectFor.BOTTOM_LINE2, Nothing)
    End Sub

    ''' <summary>
    ''' Prepares the form for use: while not already running it loads levels, formats the lists and,
    ''' when bChangeData is True, reloads the tree and both lists; the toolbar setup that follows
    ''' runs every time.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        Dim moDV As DataView

        If Not bProcessing Then
            bProcessing = True

            ' Expands whatever is in the tree before any reload.
            trvArea.ExpandAll()

            ApplyLanguageSettings()

            FormatListViews()

            moDV = ExecuteMethod("Area_GetMaxLevel")
            ' The highest area level from the database fixes the level combo's range.
            If moDV.Count > 0 Then m_MaxLevel = CInt(moDV.Item(0).Row.ItemArray(0).ToString)

            CmbLevel.Items.Clear()
            CmbLevel.Items.Add("-")

            For i As Integer = 1 To m_MaxLevel
                CmbLevel.Items.Add(i)
            Next

            CmbLevel.SelectedIndex = -1
            ' Selecting -1 and then 0 leaves "-", meaning no level limit, as the current choice.
            CmbLevel.SelectedIndex = 0

            'load data
            If bChangeData Then
                ' The tree is rebuilt from the root and the selected list from
                ' goUserSelection.Areas.
                trvArea.Nodes.Clear()
                FillTree()
                lstAvl.Items.Clear() : lstSel.Items.Clear() : LoadAreas()
            End If

            ShowCount()
        End If

        'Apply the settings to toolbar controls
        Dim XmlDocIni As XmlDocument = GetLanguageFile()

        ' Repeats the height rule so a toolbar size change takes effect on reactivation.
        If gbBigToolBar Then pnlTop.Height = 71 Else pnlTop.Height = 54

        With DI5_ToolBar1
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.Application
            .diprop_BigToolBar = gbBigToolBar
            .diprop_BackColor = goToolBarBgColor

            .diprop_ShowToolTips = True
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.App_AdvancedSearch, False)
            If gbSP2 Then .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.App_Import, True)

            ' Disable this button for DXA and DXN InstallationType
            If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.App_OpenDatabase, False)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.App_DockHorizontal, True)

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.App_DockToolbar, False)


            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_OpenDatabase, GetLngStringValue(XmlDocIni, "OPEN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_PrintResults, GetLngStringValue(XmlDocIni, "PRINT"))


            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_ExportResults, GetLngStringValue(XmlDocIni, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_ViewInfoSheet, GetLngStringValue(XmlDocIni, "INFORMATION"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_DockHorizontal, GetLngStringValue(XmlDocIni, "DOCKHORIZONTALLY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_Search, GetLngStringValue(XmlDocIni, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_Import, GetLngStringValue(XmlDocIni, "IMPORT"))
            ' Buttons are built only after visibility, enabling and texts are set, so those
            ' settings apply.
            .diMet_LoadToolBarButtons()

            ' The dock button's checked state follows the saved docking choice.
            If gbDockHorizontally Then
                .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_DockHorizontal) = True
            End If
        End With

        'Apply the setting to the Tools bars
        'Formatting of DI5_Toolbar
        With DI5_ToolBar2
            ' The map toolbar is always small on white, with every tool hidden except selection,
            ' extent, zoom, pan and labels.
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.Tools
            .diprop_BackColor = System.Drawing.Color.White
            .diprop_BigToolBar = False

            .diprop_ShowToolTips = True
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Edit_MultiLanguage, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.App_Info, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Search, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Paste_Special, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Window_Close, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Graphs, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Print, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Chart, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Map, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Summary, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Table, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.App_Ratio_Calc, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Standard_Report_Preview, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Export, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Theme_Options, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Tools_Spatial_Statistics, False)

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.HighLight_Highlight_Pointer, GetLngStringValue(XmlDocIni, "SELECT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.HighLight_Full_Extent, GetLngStringValue(XmlDocIni, "EXTENT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_RubberZoom, GetLngStringValue(XmlDocIni, "ZOOMINRUB"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomIn, GetLngStringValue(XmlDocIni, "ZOOMIN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomOut, GetLngStringValue(XmlDocIni, "ZOOMOUT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.App_Pan, GetLngStringValue(XmlDocIni, "PAN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Options_ShowLabels, GetLngStringValue(XmlDocIni, "LABELS"))
            .diMet_LoadToolBarButtons()
        End With

        XmlDocIni = Nothing

        ' Cleared even when the guarded block was skipped.
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Applies fonts, right-to-left mirroring, label texts and tooltips from the language file.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        'Apply the language specific fonts
        Dim XmlDocIni As XmlDocument = GetLanguageFile()

        ApplyFont(Me)

        Mirrored = gbRTL

        pnlClassification.Mirrored = gbRTL

        trvArea.Mirrored = gbRTL
        pnlAvl.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL

        pnlBottom.Mirrored = gbRTL

        pnlSel.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL
        pnlTop.Mirrored = gbRTL

        pnlTreeView.Mirrored = gbRTL
        pnlTreeTop.Mirrored = gbRTL

        lstAvl.Mirrored = gbRTL
        lstSel.Mirrored = gbRTL

        splTrv.Mirrored = gbRTL
        splAvl.Mirrored = gbRTL

        ' CInt(True) is -1 in VB, so Abs gives 1 (RightToLeft.Yes) for right-to-left and 0 (No)
        ' otherwise.
        CmbLevel.RightToLeft = Math.Abs(CInt(gbRTL))

        lblName.Text = GetLngStringValue(XmlDocIni, "NAME")
        lblMap.Text = GetLngStringValue(XmlDocIni, "MAP")
        lblSepArea.Text = "  |  "

        ' Panel headers start without counts; ShowCount fills them in later.
        Call SetLabelPanel(lblPanTreeHeader, "AREA", "")
        Call SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        Call SetLabelPanel(lblPanSel, "SELECTED", "")

        'Set tooltip for buttons 
        If moToolTip Is Nothing Then moToolTip = New ToolTip()

        moToolTip.SetToolTip(cmdSelectAll, GetLngStringValue(XmlDocIni, "SELECTALL"))
        moToolTip.SetToolTip(btntrautoselect, GetLngStringValue(XmlDocIni, "AUTOSELECT"))
        moToolTip.SetToolTip(btnAvlTopSelectHighLighted, GetLngStringValue(XmlDocIni, "SELECTHIGHLIGHTED"))
        moToolTip.SetToolTip(btnavltopselectall, GetLngStringValue(XmlDocIni, "SELECTALL"))
        moToolTip.SetToolTip(btnAvlAutoSelect, GetLngStringValue(XmlDocIni, "AUTOSELECT"))
        moToolTip.SetToolTip(btnClearHighlighted, GetLngStringValue(XmlDocIni, "REMOVEHIGHLIGHTED"))
        moToolTip.SetToolTip(btnClearAll, GetLngStringValue(XmlDocIni, "REMOVEALL"))

        XmlDocIni = Nothing
    End Sub

    ''' <summary>
    ''' Button images are loaded from the common images folder; a missing file throws here.
    ''' </summary>
    Private Sub LoadImages()
        '-----------------------------------------------------------
        'Name:     LoadImages
        'Purpose:  To Load the Images
        '-----------------------------------------------------------
        cmdSelectAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_all.png")
        btntrautoselect.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "AutoSelect.png")
        btnAvlAutoSelect.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "AutoSelect.png")
        btnavltopselectall.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnAvlTopSelectHighLighted.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_highlighted.png")
        btnClearAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_all.png")
        btnClearHighlighted.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")

        ' In right-to-left layouts each image is turned 180 degrees so arrows point the other way.
        If gbRTL Then
            cmdSelectAll.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btntrautoselect.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnAvlAutoSelect.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnavltopselectall.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the selected list from goUserSelection.Areas, doing nothing when it is empty.
    ''' </summary>
    Private Sub LoadAreas()

        If goUserSelection.Areas.Length <= 0 Then
            Exit Sub
        End If

        Dim moDV As DataRowView

        For Each moDV In ExecuteMethod("Area_GetSelections", goUserSelection.Areas)
            ' p_NewSelections False adds without the duplicate check and without appending to
            ' goUserSelection.Areas, which already holds these NIds.
            AddToList(True, moDV.Item("Area_Nid").ToString, moDV.Item("Area_Name").ToString, CBool(moDV.Item("Area_Global").ToString), moDV.Item("Area_ID").ToString, CInt(moDV.Item("Area_Level").ToString), False, False)
        Next

        ShowCount()
    End Sub

    ''' <summary>
    ''' With no parent, adds a root "AREA" node with Tag -1 and loads its children; otherwise loads
    ''' the parent's children once and only expands it after that.
    ''' </summary>
    Private Sub FillTree(Optional ByVal oParentNode As TreeNode = Nothing)
        Dim moDV As DataView
        Dim moDVR As DataRowView
        Dim oNewNode As TreeNode

        If IsNothing(oParentNode) Then

            oNewNode = New TreeNode

            oNewNode.Text = GetLngStringValue(GetLanguageFile, "AREA")
            ' -1 is the marker that map and selection code check to skip the root, and it is also
            ' passed as the parent ID for the top level.
            oNewNode.Tag = -1
            oNewNode.ImageIndex = 1
            trvArea.Nodes.Add(oNewNode)
            oParentNode = oNewNode
            oNewNode = Nothing
        End If

        ' Children already loaded are not fetched again.
        If oParentNode.GetNodeCount(True) > 0 Then
            oParentNode.Expand()
            Exit Sub
        End If

        moDV = ExecuteMethod("Area_GetTreeNodes", CInt(oParentNode.Tag))

        For Each moDVR In moDV
            oNewNode = New TreeNode()

            oNewNode.Text = moDVR.Item("Area_Name").ToString
            ' Child tags hold the NId as a string; later code converts with CInt or compares
            ' late-bound.
            oNewNode.Tag = moDVR.Item("Area_NID").ToString
            oNewNode.ImageIndex = 0
            oNewNode.SelectedImageIndex = 1

            ' Global areas take the global colour only when gbShowGlobalColor is on.
            If CBool(moDVR.Item("Area_GLOBAL").ToString) Then
                If gbShowGlobalColor Then
                    oNewNode.ForeColor = goGlobalColor
                End If
            End If

            oParentNode.Nodes.Add(oNewNode)
            oNewNode = Nothing
        Next

        ' The parent is expanded so the new children show.
        oParentNode.Expand()

        'Set the counts of each list
        ShowCount()
    End Sub

    ''' <summary>
    ''' Adds one row to the selected list when p_SelectedList is True, otherwise to the available
    ''' list; new selections are also appended to goUserSelection.Areas.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_AreaName As String, ByVal p_AreaGlobal As Boolean, ByVal p_AreaID As String, ByVal p_AreaLevel As Integer, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllAreaNew As Boolean = False)
        'Purpose: Adds the entry to list if the selection for area not available
        Dim allowAdd As Boolean
        allowAdd = True
        ' The duplicate check applies only to new rows for the selected list, and bAllAreaNew
        ' skips it: with Areas "12,45", NId "45" is not added.
        If bAllAreaNew = False Then


            'Make sure it is not already in the list
            Dim areaArray() As String = Split(goUserSelection.Areas, ",")

            If p_SelectedList Then
                If Array.IndexOf(areaArray, p_ID) > -1 Then
                    If p_NewSelections Then
                        allowAdd = False
                    End If
                End If
            End If

            areaArray = Nothing
        End If
        If allowAdd Then

            Dim oItem As ListViewItem

            oItem = New ListViewItem
            ' UseItemStyleForSubItems False lets the ID column be coloured separately from the
            ' name.
            oItem.UseItemStyleForSubItems = False

            If p_AreaGlobal AndAlso gbShowGlobalColor Then
                oItem.ForeColor = goGlobalColor
            End If

            oItem.Tag = p_ID
            oItem.Text = p_AreaName

            oItem.ImageIndex = 0

            'ID
            oItem.SubItems.Add(p_AreaID)

            ' Column 1 holds Area_ID and column 2 the level; other code reads the rows by these
            ' positions.
            If p_AreaGlobal AndAlso gbShowGlobalColor Then
                oItem.SubItems(1).ForeColor = goGlobalColor
            End If

            'Level

            oItem.SubItems.Add(p_AreaLevel)

            ' Rows go to one list only, and the NId is stored in Tag.
            If p_SelectedList Then 'New entries are only added to selected list
                lstSel.Items.Add(oItem)
            Else
                lstAvl.Items.Add(oItem)
            End If

            oItem = Nothing
            ' Set for every added row, whether it went to the available or the selected list.
            gbChangeDataview = True

            ' Appends with a separator only when needed: "" becomes "12", then "12,45".
            If p_SelectedList AndAlso p_NewSelections Then
                If goUserSelection.Areas.Length > 0 Then goUserSelection.Areas &= ","
                goUserSelection.Areas &= p_ID
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the selected list from goUserSelection.Areas without touching the available list.
    ''' </summary>
    Public Sub ReloadSelections()
        lstSel.Items.Clear()
        LoadAreas()
    End Sub

    Private Sub FormatListViews()
        Dim XmlDocIni As XmlDocument = GetLanguageFile()

        ' The tree panel takes 35% of the form width before the list panels are sized from what is
        ' left.
        pnlTreeView.Width = Me.Width * 0.35

        If gbDockHorizontally Then
            splAvl.Dock = System.Windows.Forms.DockStyle.Top
            pnlAvl.Dock = System.Windows.Forms.DockStyle.Top

            ' Uses the same width rules as the dock toggle, measured against the primary screen's
            ' working area.
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splTrv.Width

            pnlSel.Width = pnlAvl.Width
        Else
            splAvl.Dock = System.Windows.Forms.DockStyle.Left 'Horizontal
            pnlAvl.Dock = System.Windows.Forms.DockStyle.Left 'Horizontal

            pnlAvl.Width = (Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splAvl.Width - splTrv.Width) / 2

            pnlSel.Width = pnlAvl.Width
        End If


        'Add image list to create and return list
        lstAvl.SmallImageList = goFrmMain.imgLst_16x16
        lstSel.SmallImageList = goFrmMain.imgLst_16x16

        'Add context menu
        lstAvl.ContextMenu = goFrmMain.mnu_CtxAvl
        lstSel.ContextMenu = goFrmMain.mnu_CtxSel

        ' Full-row highlighting that stays visible without focus, so highlighted rows show when
        ' buttons are clicked.
        lstAvl.FullRowSelect = True
        lstSel.FullRowSelect = True
        lstAvl.HideSelection = False
        lstSel.HideSelection = False

        'Set ready and return list headings 
        lstAvl.Columns(0).Text = GetLngStringValue(XmlDocIni, "AREANAME")
        lstSel.Columns(0).Text = GetLngStringValue(XmlDocIni, "AREANAME")
        lstAvl.Columns(1).Text = GetLngStringValue(XmlDocIni, "AREAID")
        lstSel.Columns(1).Text = GetLngStringValue(XmlDocIni, "AREAID")
        lstAvl.Columns(2).Text = GetLngStringValue(XmlDocIni, "LEVEL")
        lstSel.Columns(2).Text = GetLngStringValue(XmlDocIni, "LEVEL")

        ' The selected list gets its own background colour to set it apart from the available
        ' list.
        lstSel.BackColor = ColorTranslator.FromHtml(gsSelListBGColor)

        'Fix the column width as per the pnllstAvl panel size
        ResizeColumnWidths()

        XmlDocIni = Nothing
    End Sub

    ''' <summary>
    ''' Splits each panel's width into name, ID and level columns, narrowing the level column by the
    ''' scrollbar width whenever the list has rows; layout errors are swallowed.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        'Fix the column width as per the pnllstAvl panel size
        Dim iScroll As Integer = 0
        Try
            If lstAvl.Columns.Count > 0 Then
                'if items are more than 7 then Vertical scroll will be visible so reduce col width
                iScroll = 0
                If lstAvl.Items.Count > 0 Then iScroll = SystemInformation.VerticalScrollBarWidth

                ' With a 400-pixel panel and rows present: 400/2-20 = 180, 400/4+30 = 130,
                ' 400/4-10-17 = 73 with a 17-pixel scrollbar.
                lstAvl.Columns(0).Width = pnlAvl.Width / 2 - 20
                lstAvl.Columns(1).Width = pnlAvl.Width / 4 + 30
                lstAvl.Columns(2).Width = pnlAvl.Width / 4 - 10 - iScroll
            End If

            If lstSel.Columns.Count > 0 Then
                'if items are more than 7 then Vertical scroll will be visible so reduce col width
                iScroll = 0
                If lstSel.Items.Count > 0 Then iScroll = SystemInformation.VerticalScrollBarWidth

                lstSel.Columns(0).Width = pnlSel.Width / 2 - 20
                lstSel.Columns(1).Width = pnlSel.Width / 4 + 30
                lstSel.Columns(2).Width = pnlSel.Width / 4 - 10 - iScroll
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the checked state of the tool buttons listed here, except the one given, so one tool
    ''' stays checked.
    ''' </summary>
    Private Sub UncheckAllBut(ByVal eButtonType As DI5_ToolBar.clsButton.ButtonTypes)
        With DI5_ToolBar2
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.Tools_Standard_Report_Preview Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.Tools_Standard_Report_Preview) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_Pan Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_Pan) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.HighLight_Highlight_Pointer Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.HighLight_Highlight_Pointer) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_Info Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_Info) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_Ratio_Calc Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_Ratio_Calc) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_ZoomIn Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomIn) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_RubberZoom Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_RubberZoom) = False
            If eButtonType <> DI5_ToolBar.clsButton.ButtonTypes.App_ZoomOut Then .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.App_ZoomOut) = False
        End With
    End Sub

    ''' <summary>
    ''' Draws the current map into a bitmap and shows it as picMap's image, so the rubber band can
    ''' be dragged over a still picture.
    ''' </summary>
    Private Sub SetMapImage()
        Dim oMem As New MemoryStream()
        Dim oBmp As Bitmap
        Dim oGr As Graphics

        oBmp = New Bitmap(picMap.Width, picMap.Height)
        oGr = Graphics.FromImage(oBmp)

        moMap.DrawMap(, oGr)

        ' The picture is saved to a PNG stream and read back, so picMap's image does not depend on
        ' the bitmap disposed below.
        oBmp.Save(oMem, ImageFormat.Png)

        picMap.Image = System.Drawing.Bitmap.FromStream(oMem)


        oBmp.Dispose()
        oGr.Dispose()
        ' The stream is not disposed, since an image read with FromStream needs its stream while
        ' it is in use.
        oMem = Nothing
    End Sub

#Region "Selection Lists related methods"

    ''' <summary>
    ''' With bReturn True it returns the available count and leaves the labels alone; otherwise it
    ''' refreshes both count labels and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        'Set the counts of each list

        If bReturn Then 'Available list count return
            Return lstAvl.Items.Count
        End If

        ' An empty list shows its header without a count.
        If lstAvl.Items.Count > 0 Then
            'Set count
            SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count & "")
        Else
            'Remove count
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            'Set count
            SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count & "")
        Else
            'Remove count
            SetLabelPanel(lblPanSel, "SELECTED", "")
        End If
    End Function

    ''' <summary>
    ''' Rewrites goUserSelection.Areas from the selected rows' NId tags in list order, as "12,45,7"
    ''' for three rows.
    ''' </summary>
    Private Sub UpdateUserSelectionsForArea()
        goUserSelection.Areas = ""

        For Each moItm As ListViewItem In lstSel.Items
            If goUserSelection.Areas.Length > 0 Then goUserSelection.Areas &= ","
            goUserSelection.Areas &= moItm.Tag.ToString
        Next
    End Sub

    ''' <summary>
    ''' bHighlighted removes only highlighted rows and deselects their Area_IDs on the map;
    ''' otherwise the list, the map selection and goUserSelection.Areas are all emptied.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim sIds As String = ""

        If bHighlighted Then 'If only to remove newly selected items

            ' Area_IDs of the removed rows are collected for the map while the rows are removed.
            For Each lvItem As ListViewItem In lstSel.SelectedItems
                If sIds.Length = 0 Then
                    sIds = lvItem.SubItems(1).Text
                Else
                    sIds = sIds & "," & lvItem.SubItems(1).Text
                End If

                lvItem.Remove()
            Next

            SetMapSelections(sIds, True)

            ' The NId string is rebuilt from what remains, rather than edited in place.
            UpdateUserSelectionsForArea()
        Else
            SetMapSelections("", True)
            goUserSelection.Areas = ""

            lstSel.Items.Clear()
        End If

        ShowCount()
        ' Set after any removal, as AddToList does after any addition.
        gbChangeDataview = True
    End Sub

    ''' <summary>
    ''' Adds a localized "loading" row, clearing the available list first but appending to the
    ''' selected list, and returns the row so the caller can remove it.
    ''' </summary>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As ListViewItem
        Dim sLoading As String = GetLngStringValue(GetLanguageFile, "LOADING")
        Dim oItm As ListViewItem

        If bAvlList Then
            lstAvl.Items.Clear()
            oItm = lstAvl.Items.Add(sLoading)
        Else
            oItm = lstSel.Items.Add(sLoading)
        End If

        Return oItm
    End Function

#End Region

#End Region

End Class
