' Lets the user pick areas for a report from a lazily loaded area tree, an Available list holding
' the chosen node's child areas, and a Selected list. The chosen areas are held in two places that
' must agree: the items of lstSel, and the comma-separated NId string
' report.mdgreport.datahelper.userSelection.Areas, which AddToList appends to and
' UpdateUserSelectionsForArea rebuilds from lstSel after bulk changes. Activated reruns
' ApplyUserPreferences and ActivateForm only when gsLastSelectedFile has changed. ActivateForm,
' guarded by bProcessing, rebuilds the level combo, the tree and both lists, and restores a saved
' report's selection. Leaving by Next, Back or a form selection calls saveSelectedAreas, which
' refills report.mdgreport.Areas from getSelectedArea rows. It also sets gbDataChanged when the
' selected area names differ from the msTempAreas snapshot.
Imports DI5_MessageBox
Imports DI5_MessageBox.frmMessage
Imports DI5_NavigationBar
Imports DI5_CustomReport
Imports DI5_DB
Imports DI5_Utility

Partial Public Class FrmDE_Area

#Region " Variable declarations "
    ''' <summary>
    ''' Upper bound for the level combo items. frmArea_Load sets it from MaxAreasAvailable, and
    ''' TreeView_AfterSelect overwrites it with column 4 of the first available row, so later combo
    ''' rebuilds use the last value read.
    ''' </summary>
    Dim m_MaxLevel As Integer = 0
    ' ****************************************************************************************************************************************
    '
    '   3.5 Modifacation
    '
    ' ****************************************************************************************************************************************
    Dim bProcessing As Boolean

    ''' <summary>
    ''' Snapshot of report.mdgreport.getSelectedAreaNames() taken in Activated when the report
    ''' changes. The navigation handlers compare against it to decide whether to raise
    ''' gbDataChanged.
    ''' </summary>
    Dim msTempAreas As String = String.Empty

    ' ****************************************************************************************************************************************
    '
    '   RTL Modifacation
    '
    ' ****************************************************************************************************************************************
    Private Enum MapFunction
        Select_Default = -1
        FullExtent = 1
        ZoomInRect = 2
        ZoomIn = 3
        ZoomOut = 4
        Pan = 5
        MapSelect = 6
    End Enum

    Private eMapFunction As MapFunction
    ''' <summary>
    ''' True while the seven arrow button images are rotated 180 degrees. The constructor and
    ''' ApplyLanguageSettings both read or set it so that each in-place rotation is applied once per
    ''' direction change.
    ''' </summary>
    Private mbArrowsFlipped As Boolean = False
    ''' <summary>
    ''' Created on the first ApplyLanguageSettings call and reused afterwards, so repeated language
    ''' changes only replace the tooltip texts.
    ''' </summary>
    Private moToolTip As System.Windows.Forms.ToolTip

    ' ****************************************************************************************************************************************
    ' End Modification
    ' ****************************************************************************************************************************************
#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' When gbRTL is already set at construction, mirrors the panels, lists and splitters and
    ''' rotates the arrow images. It then records the rotation in mbArrowsFlipped so that
    ''' ApplyLanguageSettings does not turn them back.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'If RTL Form, then change alignment
        If gbRTL Then
            Me.pnlBottom.Mirrored = gbRTL
            Me.trvArea.Mirrored = gbRTL
            Me.lstAvl.Mirrored = gbRTL
            Me.lstSel.Mirrored = gbRTL

            Me.pnlSelTop.Mirrored = gbRTL
            Me.pnlAvlTop.Mirrored = gbRTL
            Me.pnlTreeTop.Mirrored = gbRTL
            Me.CmbLevel.RightToLeft = Windows.Forms.RightToLeft.Yes
            Me.ucDI5NavigationBar.diprop_RTL = gbRTL

            Me.splAvl.Mirrored = gbRTL
            Me.splTrv.Mirrored = gbRTL

            ' RotateFlip changes the Image object itself, so a second call would undo this
            ' rotation; mbArrowsFlipped tracks the current state.
            Me.btnAvlAutoSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            Me.btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            Me.btntrautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = True

        End If
        ' ****************************************************************************************************************************************
        ' End Modification
        ' ****************************************************************************************************************************************

    End Sub

#End Region

#Region " Member variable declarations "

    ' ****************************************************************************************************************************************
    '
    '   RTL Modifacation
    '
    ' ****************************************************************************************************************************************
    ' to maintain the comparision to string always.....used to identify when the report has changed to provide 
    '   message to save report when user selects menu items
    Private msLastFilePath As String
    ' used to control the Alphabetic search
    Dim mbSearchOn As Boolean = False
    'For AutoSearch
    Dim mbByName As Boolean
    ' ****************************************************************************************************************************************
    ' End Modification
    ' ****************************************************************************************************************************************

#End Region

#Region " Toolbar Functions Region "


    ''' <summary>
    ''' Runs from frmArea_Load and again from Activated whenever the report file changes. It
    ''' rebuilds the navigation combo, marks this form as current, resets the panel captions with no
    ''' count, and applies the language file's navigation bar texts.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oLanguageDoc As System.Xml.XmlDocument

        Call MakeNavigationCombo(Me.ucDI5NavigationBar)
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name   ' Set Selected Language based on the user's preference

        ' set Label panel caption which are not available in language file
        Call SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
        ' The empty third argument leaves the caption without a count; ShowCount later fills in
        ' the number when a list is not empty.
        Call SetLabelPanel(Me.lblPanSel, "SELECTED", "")
        Call SetLabelPanel(Me.lblPanTreeHeader, "AREA", "")

        ' Set user Language 18-MAR-2008
        oLanguageDoc = GetLanguageFile("")

        ' The title is a fixed string rather than a language-file value; ApplyLanguageSettings
        ' assigns the same text.
        Me.Text = "MDG - Area Entry"
        Call SetNavigationBarText(oLanguageDoc, Me.ucDI5NavigationBar)

        oLanguageDoc = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' The rebuild runs only when gsLastSelectedFile differs from msLastFilePath. Returning to the
    ''' form for the same report therefore keeps the tree, the lists and the combo as the user left
    ''' them.
    ''' </summary>
    Private Sub FrmDE_Area_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.Default
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' ****************************************************************************************************************************************
        '
        '   RTL Modification: To handle when user activates the form when the work is done after the report is open and the user came back to 
        '       the form to enter / change selection
        ' ****************************************************************************************************************************************
        'If the user has changed report
        If gsLastSelectedFile <> msLastFilePath Then
            ' bProcessing must be cleared before ActivateForm, whose guard would otherwise skip
            ' the whole rebuild.
            bProcessing = False
            Me.ApplyUserPreferences()
            Call Me.ActivateForm(True)

            ' Update Last Selected File
            msLastFilePath = gsLastSelectedFile
            ' Updated areas for selection comparaisions
            msTempAreas = report.mdgreport.getSelectedAreaNames()
        End If
        ' ****************************************************************************************************************************************
        ' END Modification
        ' ****************************************************************************************************************************************
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        Me.Cursor = Cursors.Default

    End Sub

    ' ****************************************************************************************************************************************
    '
    '   Modifacation: to display the areas available and set global based on the backend settings
    '
    ' ****************************************************************************************************************************************
    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Read before ApplyUserPreferences and before the first activation, because ActivateForm
        ' fills the level combo from 1 to this value.
        m_MaxLevel = report.mdgreport.datahelper.MaxAreasAvailable()

        ' Re-Load Toolbar 14-JAN-2007
        Call LoadToolbar(Me.ucDI5ToolBar, True)

        Call ApplyUserPreferences()
        mbByName = True
    End Sub
    ' ****************************************************************************************************************************************
    ' End Modification
    ' ****************************************************************************************************************************************
    ' ****************************************************************************************************************************************
    '
    '   On Resise of the form to adjust the form components
    '
    ' ****************************************************************************************************************************************
    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' when user minimizes form
        If Me.Width <= 0 Then Exit Sub

        ' Each of the three panels gets a third of the form width. For example, a width of 1000
        ' gives 333.33, which is stored as 333. Any layout exception is swallowed.
        Try
            pnlTreeView.Width = Me.Width / 3
            pnlAvl.Width = Me.Width / 3
            pnlSel.Width = Me.Width / 3

            ' Column 0 takes two thirds of the list width, and column 1 takes the remaining third
            ' less the system scrollbar width; column 2 is not touched here. For example, a list
            ' 300 wide gives 200 and 100 minus the scrollbar width.
            If lstAvl.Columns.Count > 0 Then
                lstAvl.Columns(0).Width = lstAvl.Width / 3 * 2
                lstAvl.Columns(1).Width = (lstAvl.Width / 3) - SystemInformation.VerticalScrollBarWidth
            End If

            If lstSel.Columns.Count > 0 Then
                lstSel.Columns(0).Width = lstSel.Width / 3 * 2
                lstSel.Columns(1).Width = (lstSel.Width / 3) - SystemInformation.VerticalScrollBarWidth
            End If
        Catch ex As Exception

        End Try

    End Sub
    ' ****************************************************************************************************************************************
    ' END Modification
    ' ****************************************************************************************************************************************
#Region "Area Tree Contols"
    ''' <summary>
    ''' Loads the node's children on first selection, rebuilds the level combo from this node's
    ''' depth, then refills lstAvl with the areas under the node.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect
        mbSearchOn = False
        ' GetNodeCount(True) counts all descendants, so FillTree is called only for nodes that
        ' have not loaded children yet.
        If e.Node.GetNodeCount(True) = 0 Then
            'Populate Child nodes if needed
            Call Me.FillTree(e.Node)
        End If

        Dim imax As Integer
        Dim imin As Integer
        Dim oData As DataView
        Dim oRow As DataRowView

        ' Minimum level will be the selected node's level + 1
        imin = Split(e.Node.FullPath, "\").Length

        ' To take Largest Available Level
        imax = m_MaxLevel

        ' The combo starts with "-" (no level filter) followed by levels from the path depth up to
        ' m_MaxLevel. For example, a FullPath of "AREA\Asia" has 2 segments, giving "-", 2, 3 …
        ' m_MaxLevel.
        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("-")

        For i As Integer = imin To imax
            CmbLevel.Items.Add(i)
        Next

        Me.CmbLevel.SelectedIndex = 0

        'Populate the listbox with the selected node's child items
        Me.lstAvl.Items.Clear()
        ' Tag holds the area NId as text, or -1 for the root node that FillTree creates. CInt
        ' passes it as the parent id.
        oData = report.mdgreport.datahelper.GetAreaAvailable(CInt(Me.trvArea.SelectedNode.Tag))
        If oData.Count <> 0 Then
            ' Item 4 of the first row replaces m_MaxLevel. The combo above has already been built,
            ' so the new value affects only the next rebuild.
            Me.m_MaxLevel = CInt(oData(0).Row.ItemArray(4).ToString)
        End If

        For Each oRow In oData
            ' With p_SelectedList False, AddToList puts every row into lstAvl without the
            ' duplicate check and leaves userSelection.Areas unchanged.
            Call AddToList(False, oRow("Area_Nid").ToString, oRow("Area_Name").ToString, CBool(oRow("Area_Global").ToString), oRow("Area_ID").ToString, CInt(oRow("Area_Level")), True, False, CStr(oRow("Area_GID")))
        Next

        ShowCount()

    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim oRow As DataRowView
        Dim oData As DataView
        'Add all the areas in the selected node to the selected list
        If trvArea.SelectedNode Is Nothing Then
            ' With no tree node selected, the call starts from parent -1 at depth 0. The level is
            ' 0 when the combo shows "-", otherwise the chosen number.
            oData = report.mdgreport.datahelper.GetAreaAutoSelect(-1, 0, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), False, False, False, False, "")
        Else
            ' The second argument is the node's depth: path segments minus one. For example,
            ' "AREA\Asia" gives 1.
            oData = report.mdgreport.datahelper.GetAreaAutoSelect(CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, CInt(IIf(CmbLevel.Text.ToLower = "-", 0, CmbLevel.Text)), False, False, False, False, "")
        End If
        ' p_NewSelections True makes AddToList skip any NId already in userSelection.Areas, so
        ' repeated Select All clicks do not duplicate rows in lstSel.
        For Each oRow In oData
            Call AddToList(True, oRow("Area_Nid").ToString, oRow("Area_Name").ToString, CBool(oRow("Area_Global").ToString), oRow("Area_ID").ToString, CInt(oRow("Area_Level")), True, False, CStr(oRow("Area_GID")))
        Next

        ' UpdateUserSelectionsForArea below rebuilds the NId string from lstSel in list order.
        gbde_Selectionchange = True
        ' Update User Selection
        UpdateUserSelectionsForArea()

        'added 2008/03/22
        ShowCount()
    End Sub

    ''' <summary>
    ''' Shared by the tree and Available auto-select buttons, which are told apart by the sender's
    ''' lower-cased name. It first reads the Indicator, Time and Continue choices from a
    ''' frmAutoselect set up with this form's name, and stops if Continue is False.
    ''' </summary>
    Private Sub btnTrAutoSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btntrautoselect.Click, btnAvlAutoSelect.Click

        ' **********************************************************************************************************
        '
        '       Variable Declaration
        '
        ' **********************************************************************************************************
        Dim oData As DataView
        Dim oFrmAutoselect As frmAutoselect
        Dim bIndicator As Boolean = True
        Dim bTime As Boolean = True
        Dim bSelect As Boolean
        Dim oRow As DataRowView
        Dim sMsg As String = ""
        Dim sbtnName As String
        oFrmAutoselect = New frmAutoselect
        oFrmAutoselect.AutoSelect = Me.Name
        bIndicator = oFrmAutoselect.Indicator
        bTime = oFrmAutoselect.Time
        If Not oFrmAutoselect.Continue Then
            Me.Cursor = Cursors.Default
            oFrmAutoselect.Dispose()
            Exit Sub
        Else
            oFrmAutoselect.Dispose()
        End If
        ' The cast requires the sender to be a DI5_HoverGradientButton. The names compared below
        ' are lower-cased on both sides, so control-name casing does not matter.
        sbtnName = CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower
        '' Get AutoSelect Result Based on Current Selected Tree Node
        If sbtnName = "btnTrAutoSelect".ToLower Then
            ' With nothing selected, the root node is used, so the auto-select then covers the
            ' whole tree.
            If trvArea.SelectedNode Is Nothing Then
                trvArea.SelectedNode = trvArea.Nodes.Item(0)
            End If
            ' Unlike cmdSelectAll_Click, this passes True as the fourth argument and the dialog's
            ' indicator and time choices.
            oData = report.mdgreport.datahelper.GetAreaAutoSelect(CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, CInt(IIf(Me.CmbLevel.Text.ToLower = "-", 0, Me.CmbLevel.Text)), True, False, bIndicator, bTime, "")
            ' Both branches clear lstSel and the NId string first, so an auto-select replaces the
            ' current selection instead of adding to it.
            lstSel.Items.Clear()
            report.mdgreport.datahelper.userSelection.Areas = ""
            bSelect = True
        ElseIf sbtnName = "btnAvlAutoSelect".ToLower Then
            ' The Available button does nothing when lstAvl is empty.
            If lstAvl.Items.Count = 0 Then
                Exit Sub
            End If

            ' The level argument is the node's path segment count, which is the level of the
            ' children listed in lstAvl. For example, "AREA\Asia" gives 2.
            oData = report.mdgreport.datahelper.GetAreaAutoSelect(CInt(trvArea.SelectedNode.Tag), Split(trvArea.SelectedNode.FullPath, "\").Length - 1, Split(trvArea.SelectedNode.FullPath, "\").Length, True, False, bIndicator, bTime, "")
            lstSel.Items.Clear()
            report.mdgreport.datahelper.userSelection.Areas = ""
            bSelect = False
        End If

        ' The lists and string were cleared above, so the duplicate check in AddToList only guards
        ' against repeated rows within oData itself.
        For Each oRow In oData
            Call AddToList(True, oRow("Area_Nid").ToString, oRow("Area_Name").ToString, CBool(oRow("Area_Global").ToString), oRow("Area_ID").ToString, CInt(oRow("Area_Level")), True, False, CStr(oRow("Area_GID")))
        Next

        ShowCount()

        gbde_Selectionchange = True

        ' The DataView is released here because this handler does not keep it.
        Call oData.Dispose()
        oData = Nothing


    End Sub

    ''' <summary>
    ''' Sorts whichever list's header was clicked, then resets all column captions from the language
    ''' file.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick, lstSel.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
        Call SetlistCaption()
    End Sub

    ''' <summary>
    ''' Copies every lstAvl row into lstSel through AddToList, which skips NIds already selected and
    ''' appends the rest to userSelection.Areas.
    ''' </summary>
    Public Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnavltopselectall.Click
        Me.Cursor = Cursors.WaitCursor     'added 2008/03/25
        ' Add all available items to selection
        Dim sCAN As String = ""    '       Compare Areas Name
        Dim oItem As ListViewItem

        For Each oItem In lstAvl.Items
            With oItem
                If sCAN.Length = 0 Then
                    sCAN = .SubItems(1).Text
                Else
                    sCAN = sCAN & "," & .SubItems(1).Text
                End If
                ' The global flag is recovered from the row colour. AddToList colours a row only
                ' when gbShowGlobalColor is set, so with that setting off the flag comes back
                ' False. SubItems(1) is the area ID, SubItems(2) the level, Tag the NId and Name
                ' the GID.
                Call AddToList(True, .Tag.ToString, .SubItems(0).Text, CBool(IIf(.ForeColor.Equals(goGlobalColor), True, False)), .SubItems(1).Text, CInt(.SubItems(2).Text), True, False, .Name.ToString)
            End With
        Next

        gbde_Selectionchange = True
        'added 2008/03/20
        ShowCount()

        Me.Cursor = Cursors.Default    'added 2008/03/25

    End Sub

    ''' <summary>
    ''' Same copy as Add_All, limited to the highlighted rows. lstAvl_KeyUp also calls it with
    ''' Nothing arguments for the Enter key.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlTopSelectHighLighted.Click
        Me.Cursor = Cursors.WaitCursor     'added 2008/03/25
        ' Add all highlighted selected items
        Dim oItem As ListViewItem

        For Each oItem In lstAvl.SelectedItems
            With oItem
                Call AddToList(True, .Tag.ToString, .SubItems(0).Text, CBool(IIf(.ForeColor.Equals(goGlobalColor), True, False)), .SubItems(1).Text, CInt(.SubItems(2).Text), True, False, .Name.ToString)
            End With
        Next

        gbde_Selectionchange = True

        'added 2008/03/20
        ShowCount()

        Me.Cursor = Cursors.Default     'added 2008/03/25
    End Sub

    ''' <summary>
    ''' Recomputes the column widths of both lists from their panel widths whenever the Selected
    ''' panel changes size.
    ''' </summary>
    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        Call ResizeColumnWidths()
    End Sub

#End Region

#Region "Select Control"
    ''' <summary>
    ''' Passing False removes every selected row and empties the NId string in one step.
    ''' </summary>
    Public Sub SelClearAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Call RemoveFromSelected(False)
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.Click
        Call RemoveFromSelected(True)
    End Sub

#End Region

#Region "Search, Add/Remove Selected Areas"
    ''' <summary>
    ''' A double-click on lstAvl adds its first highlighted row to the selection. A double-click on
    ''' lstSel removes the highlighted rows.
    ''' </summary>
    Private Sub list_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, lstSel.DoubleClick

        Dim oListView As ListView = CType(sender, ListView)
        If oListView.Name = "lstAvl" Then
            'Only add to the selected list
            Dim sAreaNID As String
            Dim sAreaName As String
            Dim bAreaGlobal As Boolean
            Dim sAreaID As String
            Dim iAreaLevel As Integer

            Dim sV_GID As String
            ' sV_GID holds the item Tag and sAreaNID its Name. They are passed as p_ID and GID,
            ' the same slots every other caller uses for Tag and Name.
            sV_GID = oListView.SelectedItems(0).Tag.ToString()
            sAreaName = oListView.SelectedItems(0).SubItems(0).Text()
            bAreaGlobal = CBool(IIf(oListView.SelectedItems(0).ForeColor.Equals(goGlobalColor), True, False))
            sAreaID = oListView.SelectedItems(0).SubItems(1).Text()
            iAreaLevel = CInt(oListView.SelectedItems(0).SubItems(2).Text())
            sAreaNID = oListView.SelectedItems(0).Name.ToString()
            AddToList(True, sV_GID, sAreaName, bAreaGlobal, sAreaID, iAreaLevel, True, False, sAreaNID)
        Else
            'If user selects any attached value in lstSelectedAreas then remove it
            RemoveFromSelected(True)
            UpdateUserSelectionsForArea()
        End If

        oListView = Nothing

        ShowCount()
    End Sub

    ' ********************************************************************
    '   ADD AREAS WITH KEY UP
    ' ********************************************************************
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp
        Dim iH As Integer
        Dim oListView As ListView

        ' Enter on lstAvl adds the highlighted rows. Enter or Delete on lstSel removes them.
        ' Ctrl+A highlights every row of whichever list has focus.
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

            Case Keys.A
                If e.Control = True Then
                    oListView = CType(sender, ListView)
                    For iH = 0 To oListView.Items.Count - 1
                        oListView.Items(iH).Selected = True
                    Next
                End If


        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Next requires at least one selected area. It saves the selection into the report, flags a
    ''' data change when the area names differ from msTempAreas, and shows the form that follows
    ''' this one in gsFormsArray.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        ' Check User Selection
        If lstSel.Items.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_AREA, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        Else
            saveSelectedAreas(getSelecteddNids())
        End If

        ' getSelectedAreaNames is read after saveSelectedAreas has refilled
        ' report.mdgreport.Areas, so the comparison uses the new selection.
        If CBool(Not (msTempAreas = report.mdgreport.getSelectedAreaNames())) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    ''' <summary>
    ''' Cancel does not save the selection; it only calls ClearObjects.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub


    ''' <summary>
    ''' Back has no empty-selection check, so an empty lstSel is saved as is before moving to the
    ''' previous form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        saveSelectedAreas(getSelecteddNids())

        If CBool(Not (msTempAreas = report.mdgreport.getSelectedAreaNames())) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        'Not saving the second time the user clicks on the left navigation panel
        If Not sFormName = Me.Name Then
            ' The current selection is saved before checkFormToDisplay decides where to go, so it
            ' is kept even when navigation is refused.
            saveSelectedAreas(getSelecteddNids())

            ' checkFormToDisplay may return this form's name instead of the requested one. With an
            ' empty selection, that keeps the user here with a message and resets the navigation
            ' bar.
            sFormName = checkFormToDisplay(sFormName)

            If sFormName = Me.Name And lstSel.Items.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_AREA, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            Else
                If CBool(Not (msTempAreas = report.mdgreport.getSelectedAreaNames())) Then
                    gbDataChanged = True
                End If

                FindAndDisplayThisAppForm(sFormName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the Tags (NIds) of all lstSel rows joined by commas, for example "12,5". An empty
    ''' list gives an empty string.
    ''' </summary>
    Private Function getSelecteddNids() As String
        Dim oListItem As System.Windows.Forms.ListViewItem
        getSelecteddNids = String.Empty
        If Not IsNothing(lstSel.Items) Then
            ' Setting Sorting re-sorts lstSel, so the NId order follows the list's sort order.
            lstSel.Sorting = Windows.Forms.SortOrder.Ascending
            If lstSel.Items.Count > 0 Then
                For Each oListItem In lstSel.Items
                    getSelecteddNids = getSelecteddNids & oListItem.Tag.ToString & ","
                Next
                ' Removes the comma appended after the last NId.
                getSelecteddNids = getSelecteddNids.TrimEnd(CChar(","))
            End If
        End If
    End Function

    Private Sub saveSelectedAreas(ByVal areaNids As String)

        Dim sSelectedNId As String = String.Empty
        Dim sSelectedAreaName As String = String.Empty
        Dim sSelectedGId As String = String.Empty
        Dim sSelectedAreaId As String = String.Empty
        Dim sSelectedAreaLevel As String = String.Empty
        Try
            ' Areas is emptied first, so after this call it holds only the rows returned for
            ' areaNids. An exception at any point is swallowed, leaving whatever was added before
            ' it.
            report.mdgreport.Areas.Clear()
            Using ODataView As DataView = report.mdgreport.datahelper.getSelectedArea(areaNids)

                For Each oDataRowView As DataRowView In ODataView
                    sSelectedNId = oDataRowView.Item("Area_Nid").ToString
                    sSelectedAreaName = oDataRowView.Item("Area_Name").ToString
                    sSelectedGId = oDataRowView.Item("Area_Gid").ToString
                    sSelectedAreaId = oDataRowView.Item("Area_ID").ToString
                    sSelectedAreaLevel = oDataRowView.Item("Area_Level").ToString

                    ' Each Area is keyed by its NId text and built from the GID, name, area ID,
                    ' numeric NId and level of the returned row.
                    report.mdgreport.Areas.Add(sSelectedNId, New Area(sSelectedGId, sSelectedAreaName, sSelectedAreaId, CInt(sSelectedNId), CInt(sSelectedAreaLevel)))

                Next
            End Using

            'Activated 14-JAN-2009 
            UpdateUserSelectionsForArea()

        Catch ex As Exception
        End Try

    End Sub

#Region "General Sub/Functions"

    ''' <summary>
    ''' The body runs once per activation cycle: it sets bProcessing and only Activated clears it
    ''' again. It applies language settings, rebuilds the level combo and, when bChangeData is True,
    ''' the tree and both lists. For a saved report it then restores the stored selection.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        ' **********************************************************************************************************
        '
        '       VARIABLE DECLARATION
        '
        ' **********************************************************************************************************
        Dim i As Integer

        If Not bProcessing Then

            ' Make sure this sub only gets called once when first activated.
            bProcessing = True

            'expand all
            trvArea.ExpandAll()

            Call ApplyLanguageSettings()

            'maximum level
            CmbLevel.Items.Clear()
            CmbLevel.Items.Add("-")

            ' Levels here start at 1, unlike TreeView_AfterSelect, which starts from the selected
            ' node's depth.
            For i = 1 To m_MaxLevel
                CmbLevel.Items.Add(i)
            Next
            CmbLevel.SelectedIndex = -1
            CmbLevel.SelectedIndex = 0

            If bChangeData = True Then  'Default=True
                'clear the tree
                trvArea.Nodes.Clear()
                ' With no argument, FillTree creates the root node and loads its first level of
                ' children.
                Call FillTree()

                Call lstAvl.Items.Clear()
                Call lstSel.Items.Clear()
            End If

            ' The guard checks report.mdgreport.Areas, but AddSelections rebuilds the rows from
            ' the userSelection.Areas string.
            If bIsSavedReport Then
                If report.mdgreport.Areas.Count > 0 Then Call Me.AddSelections()
            End If

            Me.ShowCount()
        End If

        ' The navigation bar's Next button is disabled after this call.
        Call uc_DI5_NavigationBar1_DINav_FormSelection_Changed(Me.Name)

        'Added on 17th June 2008 after the opening the form navigation does not proceed
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False
    End Sub

    Friend Sub ApplyLanguageSettings()
        ' **********************************************************************************************************
        '
        '       VARIABLE DECLARATION
        '
        ' **********************************************************************************************************
        Dim oLanguageDoc As System.Xml.XmlDocument
        Dim iDirection As Integer


        'this codes needs to be added in all the applylanguagesetting method('sub) in every form.
        ' this code sets the rtl of the control if the language is changed.
        oLanguageDoc = GetLanguageFile("")
        ' Sets the shared gbRTL flag from the language file's PAGEDIRECTION value, compared
        ' case-insensitively with "rtl". The mirroring and icon rotation below follow from it.
        gbRTL = GetLngStringValue(oLanguageDoc, "PAGEDIRECTION").ToLower = "rtl"
        ' ActivateForm calls this after Activated has run ApplyUserPreferences, so this title
        ' keeps "MDG - Area Entry".
        Me.Text = "MDG - Area Entry"

        iDirection = Math.Abs(CInt(gbRTL))

        ' set flow layout direction for panels
        Me.pnlAvlTop.Mirrored = gbRTL
        Me.pnlSelTop.Mirrored = gbRTL

        ' set navigation bar direction
        Me.ucDI5NavigationBar.diprop_RTL = gbRTL
        ' set RTL property for Listview which will change the mirror of scrollbar
        Me.lstAvl.Mirrored = gbRTL
        Me.lstSel.Mirrored = gbRTL

        ' RotateFlip turns the shared button Image in place, so it runs only when the icons (as
        ' the constructor may have flipped them) do not yet face the direction of gbRTL.
        If gbRTL <> mbArrowsFlipped Then
            Me.cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btntrautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnAvlAutoSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = gbRTL
        End If

        ' *******************************************************************************************
        ' Set ToolTip- This is used in the tooltip of buttons
        ' *******************************************************************************************
        If moToolTip Is Nothing Then moToolTip = New System.Windows.Forms.ToolTip
        With moToolTip
            .SetToolTip(Me.cmdSelectAll, GetLngStringValue(oLanguageDoc, "SELECTALL"))
            .SetToolTip(Me.btntrautoselect, GetLngStringValue(oLanguageDoc, "AUTOSELECT"))

            .SetToolTip(Me.btnAvlTopSelectHighLighted, GetLngStringValue(oLanguageDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(Me.btnavltopselectall, GetLngStringValue(oLanguageDoc, "SELECTALL"))
            .SetToolTip(Me.btnAvlAutoSelect, GetLngStringValue(oLanguageDoc, "AUTOSELECT"))


            .SetToolTip(Me.btnClearHighlighted, GetLngStringValue(oLanguageDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(Me.btnClearAll, GetLngStringValue(oLanguageDoc, "REMOVEALL"))

        End With
        ' *******************************************************************************************
        ' End ToolTip
        ' *******************************************************************************************

        ' *******************************************************************************************
        ' Bind Navigation bar controls
        ' *******************************************************************************************
        Me.ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(oLanguageDoc, "CANCEL")
        Me.ucDI5NavigationBar.diprop_NextText = GetLngStringValue(oLanguageDoc, "NEXT")
        Me.ucDI5NavigationBar.diprop_BackText = GetLngStringValue(oLanguageDoc, "BACK")
        Me.ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(oLanguageDoc, "FINISH")

        Call SetNavigationBarText(oLanguageDoc, Me.ucDI5NavigationBar)

        Call SetlistCaption()

        oLanguageDoc = Nothing

    End Sub

    Private Sub LoadImages()

    End Sub

    Private Sub LoadAreas()

        ' Exits when goUserSelection.Areas is empty. This reads goUserSelection, not
        ' report.mdgreport.datahelper.userSelection.
        If goUserSelection.Areas.Length <= 0 Then Exit Sub

        Dim oRow As DataRowView
        ' Rows from "Area_GetSelections" go to lstSel with p_NewSelections False, so they are
        ' added even when their NId is already in the selection string.
        For Each oRow In ExecuteMethod("Area_GetSelections", New Object() {goUserSelection.Areas})
            Call AddToList(True, oRow("Area_Nid").ToString, oRow("Area_Name").ToString, CBool(oRow("Area_Global").ToString), oRow("Area_ID").ToString, CInt(oRow("Area_Level").ToString), False, False, oRow("Area_GID").ToString)
        Next

        ShowCount()
    End Sub

    ''' <summary>
    ''' Loads one level of children under oParentNode, or under a new root node when none is given.
    ''' A node that already has children is only expanded, so each node queries GetAreaTreeNodes
    ''' once.
    ''' </summary>
    Private Sub FillTree(Optional ByVal oParentNode As System.Windows.Forms.TreeNode = Nothing)
        Dim oRow As DataRowView
        Dim oData As DataView
        Dim newNode As System.Windows.Forms.TreeNode

        If IsNothing(oParentNode) Then
            newNode = New System.Windows.Forms.TreeNode
            newNode.Text = GetLngStringValue(GetLanguageFile(""), "AREA")
            ' The root's Tag of -1 is the parent id used for the top-level query and by the select
            ' handlers.
            newNode.Tag = -1
            newNode.ImageIndex = 1
            trvArea.Nodes.Add(newNode)
            oParentNode = newNode
            newNode = Nothing
        End If

        ' GetNodeCount(True) includes all descendants, so any loaded child counts.
        If oParentNode.GetNodeCount(True) > 0 Then
            oParentNode.Expand()
            Exit Sub
        End If

        oData = report.mdgreport.datahelper.GetAreaTreeNodes(CInt(oParentNode.Tag))
        For Each oRow In oData

            newNode = New System.Windows.Forms.TreeNode
            newNode.Text = oRow("Area_Name").ToString
            ' Tag keeps the NId as text and Name the GID; the selection handlers read them back
            ' with CInt(Tag).
            newNode.Tag = oRow("Area_NID").ToString
            newNode.Name = oRow("Area_GID").ToString
            newNode.ImageIndex = 0
            newNode.SelectedImageIndex = 1
            ' Global areas are coloured here regardless of gbShowGlobalColor, unlike list rows in
            ' AddToList.
            If CBool(oRow("Area_GLOBAL").ToString) = True Then newNode.ForeColor = goGlobalColor
            oParentNode.Nodes.Add(newNode)
            newNode = Nothing

        Next
        ' Expands the whole tree, not only the parent just filled.
        trvArea.ExpandAll()

        ShowCount()  'added 2008/03/20
    End Sub

    ''' <summary>
    ''' The single place rows are added to either list. For lstSel it also appends p_ID to
    ''' userSelection.Areas, so the string grows in step with the list. A duplicate check runs only
    ''' when bAllAreaNew is False, p_SelectedList is True and p_NewSelections is True.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_AreaName As String, ByVal p_AreaGlobal As Boolean, ByVal p_AreaID As String, ByVal p_AreaLevel As Integer, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllAreaNew As Boolean = False, Optional ByVal GID As String = "")
        ' ****************************************************************************************
        '
        '   Variable Declaration
        '
        ' ****************************************************************************************
        Dim oItem As ListViewItem
        Dim bAddItem As Boolean = True

        If bAllAreaNew = False Then
            ' Created User Selection Array for Reuse
            Dim sUserSelected() As String

            ' Splitting into whole NIds makes the check exact. For example, with "3,15", p_ID "15"
            ' is found, but "1" is not, even though "15" contains it.
            sUserSelected = Split(report.mdgreport.datahelper.userSelection.Areas, ",")

            'Check to see if the Area exists already
            If p_SelectedList Then
                If Array.IndexOf(sUserSelected, p_ID) > -1 Then
                    'Already exists
                    If p_NewSelections = True Then bAddItem = False
                End If
            End If
            sUserSelected = Nothing
        End If

        'Add the item
        If bAddItem Then
            oItem = New System.Windows.Forms.ListViewItem
            ' Needed so that the area ID subitem can be coloured on its own; the level subitem
            ' keeps the default colour.
            oItem.UseItemStyleForSubItems = False
            ' If global change color
            If p_AreaGlobal AndAlso gbShowGlobalColor Then oItem.ForeColor = goGlobalColor
            ' Column layout shared by all readers: Tag is the NId, Text the name, Name the GID,
            ' SubItems(1) the area ID and SubItems(2) the level.
            oItem.Tag = p_ID
            oItem.Text = p_AreaName
            oItem.Name = GID
            oItem.ImageIndex = 0  ' To add Area Image
            oItem.SubItems.Add(p_AreaID)
            If p_AreaGlobal AndAlso gbShowGlobalColor Then oItem.SubItems(1).ForeColor = goGlobalColor
            oItem.SubItems.Add(CStr(p_AreaLevel))

            If p_SelectedList Then
                Call lstSel.Items.Add(oItem)
            Else
                Call lstAvl.Items.Add(oItem)
            End If
            oItem = Nothing

            If p_SelectedList Then
                ' A Nothing string is turned into an empty one so that the Length test and append
                ' below work.
                If report.mdgreport.datahelper.userSelection.Areas Is Nothing Then report.mdgreport.datahelper.userSelection.Areas = ""
                ' A comma is added only between entries. For example, "" becomes "7", and "7"
                ' becomes "7,9".
                If report.mdgreport.datahelper.userSelection.Areas.Length > 0 Then report.mdgreport.datahelper.userSelection.Areas &= ","
                report.mdgreport.datahelper.userSelection.Areas &= p_ID
            End If

        End If
    End Sub

    Private Sub AddSelections()

        ' Nothing to restore when the NId string is empty.
        If report.mdgreport.datahelper.userSelection.Areas.Length = 0 Then Exit Sub

        Dim oRow As DataRowView
        Dim sSelectedArea() As String = Split(report.mdgreport.datahelper.userSelection.Areas, ",")
        ' A trailing comma is trimmed before the NId list is passed to getSelectedArea.
        For Each oRow In report.mdgreport.datahelper.getSelectedArea(report.mdgreport.datahelper.userSelection.Areas.TrimEnd(CChar(",")))
            ' p_NewSelections False is needed because these NIds are already in the string; the
            ' check would otherwise skip every row. Each add appends its NId again.
            Call AddToList(True, oRow("Area_Nid").ToString, oRow("Area_Name").ToString, CBool(oRow("Area_Global").ToString), oRow("Area_ID").ToString, CInt(oRow("Area_Level")), False, False, oRow("Area_GID").ToString)
        Next
        ' Rebuilding from lstSel removes the duplicate NIds the adds above appended.
        UpdateUserSelectionsForArea()
        sSelectedArea = Nothing

        ' Count of the total selected areass 3.5 Change 14-MAY-2008
        ShowCount()

    End Sub

    Public Sub FormatListViews()
        Dim iWidth As Integer
        'Resize the form to fit the screen
        iWidth = CInt((Me.Width * 0.35))
        ' The tree panel gets 35% of the form width. For example, 1000 gives 350.
        pnlTreeView.Width = iWidth

        If gbDockHorizontally Then
            'Resize the list boxes so that when the items are dragged from the select to the unselected list, they fit snuggly
            splAvl.Dock = Windows.Forms.DockStyle.Top
            pnlAvl.Dock = Windows.Forms.DockStyle.Top
            ' When docked horizontally, the list panels span the primary screen's working width,
            ' less the tree panel and its splitter.
            pnlAvl.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - pnlTreeView.Width - splTrv.Width
            pnlSel.Width = pnlAvl.Width
        Else
            'Resize the list boxes so that when the items are dragged from the select to the unselected list, they fit snuggly
            splAvl.Dock = Windows.Forms.DockStyle.Left
            pnlAvl.Dock = Windows.Forms.DockStyle.Left
            ' Otherwise the space left after the tree and both splitters is split in half. For
            ' example, (1000 - 350 - 3 - 3) / 2 gives 322.
            pnlAvl.Width = CInt(((Me.Width - pnlTreeView.Width - splAvl.Width - splTrv.Width) / 2))
            pnlSel.Width = pnlAvl.Width
        End If

        lstAvl.FullRowSelect = True
        lstSel.FullRowSelect = True

        ' This will highlight the selected items when the forms loses the focus.
        lstAvl.HideSelection = False
        ' With HideSelection False, highlighted rows stay visible while focus is elsewhere.
        lstSel.HideSelection = False

        SetlistCaption()

        ResizeColumnWidths()

    End Sub

    Private Sub SetlistCaption()
        Dim oLanguageDoc As System.Xml.XmlDocument

        oLanguageDoc = GetLanguageFile("")
        ' first column human form of area name
        lstAvl.Columns.Item(0).Text = GetLngStringValue(oLanguageDoc, "AREANAME")
        ' Each list must have at least three columns, because indexes 0 to 2 are set without a
        ' check.
        lstSel.Columns.Item(0).Text = GetLngStringValue(oLanguageDoc, "AREANAME")

        ' second column unique
        lstAvl.Columns.Item(1).Text = GetLngStringValue(oLanguageDoc, "AREAID")
        lstSel.Columns.Item(1).Text = GetLngStringValue(oLanguageDoc, "AREAID")

        lstAvl.Columns.Item(2).Text = GetLngStringValue(oLanguageDoc, "LEVEL")
        lstSel.Columns.Item(2).Text = GetLngStringValue(oLanguageDoc, "LEVEL")
        oLanguageDoc = Nothing
    End Sub

    Private Sub ResizeColumnWidths()
        Dim iVerticalScrollbarOffset As Integer = 0
        Try


            ' Column widths are a half minus 20, a quarter plus 30, and a quarter minus 10 of the
            ' panel width. For example, 400 gives 180, 130 and 90, which sum to the panel width.
            ' The last column also loses the scrollbar width when the list has rows.
            If lstAvl.Columns.Count > 0 Then
                iVerticalScrollbarOffset = 0
                If lstAvl.Items.Count > 0 Then iVerticalScrollbarOffset = SystemInformation.VerticalScrollBarWidth
                lstAvl.Columns.Item(0).Width = CInt(pnlAvl.Width / 2) - 20
                lstAvl.Columns.Item(1).Width = CInt(pnlAvl.Width / 4) + 30
                lstAvl.Columns.Item(2).Width = CInt(pnlAvl.Width / 4) - 10 - iVerticalScrollbarOffset
            End If

            If lstSel.Columns.Count > 0 Then

                iVerticalScrollbarOffset = 0
                If lstSel.Items.Count > 0 Then iVerticalScrollbarOffset = SystemInformation.VerticalScrollBarWidth
                lstSel.Columns.Item(0).Width = CInt(pnlSel.Width / 2) - 20
                lstSel.Columns.Item(1).Width = CInt(pnlSel.Width / 4) + 30
                lstSel.Columns.Item(2).Width = CInt(pnlSel.Width / 4) - 10 - iVerticalScrollbarOffset
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstAvl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.Resize
        ' Any resize of lstAvl resets all three columns to a third of pnlAvl's width. For example,
        ' 400 gives 133 each.
        If lstAvl.Columns.Count > 0 Then
            lstAvl.Columns.Item(0).Width = pnlAvl.Width / 3
            lstAvl.Columns.Item(1).Width = pnlAvl.Width / 3
            lstAvl.Columns.Item(2).Width = pnlAvl.Width / 3
        End If
    End Sub

    Private Sub lstSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSel.Resize
        ' Same equal split as lstAvl_Resize, based on pnlSel's width.
        If lstSel.Columns.Count > 0 Then
            lstSel.Columns.Item(0).Width = pnlSel.Width / 3
            lstSel.Columns.Item(1).Width = pnlSel.Width / 3
            lstSel.Columns.Item(2).Width = pnlSel.Width / 3
        End If
    End Sub
#End Region

    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim oAKeys(0) As DataColumn
        Dim oDT As DataTable
        oDT = New DataTable
        Dim iRow As Integer
        Dim oDR As DataRow
        Dim oDS As DataSet

        With oDT
            ' Area_NId is the unique primary key, so two lstSel rows with the same Tag make
            ' Rows.Add throw.
            oAKeys(0) = .Columns.Add("Area_NId", GetType(Integer))
            oAKeys(0).Unique = True
            .PrimaryKey = oAKeys
            .Columns.Add("Area_Name", GetType(String))
            .Columns.Add("Area_ID", GetType(String))
            .Columns.Add("Area_Level", GetType(Integer))
        End With

        For iRow = 0 To lstSel.Items.Count - 1
            oDR = oDT.NewRow
            ' The table is built from lstSel's rows. The Tag and level texts are converted to
            ' Integer by the typed columns, so non-numeric text throws.
            oDR("Area_NId") = lstSel.Items.Item(iRow).Tag
            oDR("Area_Name") = lstSel.Items.Item(iRow).Text()
            oDR("Area_ID") = lstSel.Items.Item(iRow).SubItems.Item(1).Text
            oDR("Area_Level") = lstSel.Items.Item(iRow).SubItems.Item(2).Text
            oDT.Rows.Add(oDR)
        Next
        ' AcceptChanges marks every row Unchanged, so the returned table has no pending additions.
        oDT.AcceptChanges()

        ' Adding the table to a new DataSet makes that DataSet its owner, and Tables(0) returns
        ' the same table object.
        oDS = New DataSet
        oDS.Tables.Add(oDT)

        Return oDS.Tables(0)

    End Function

    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer


        ' With bReturn True, only the lstAvl count is returned and no caption changes. Otherwise
        ' the captions are updated and the function returns 0.
        If bReturn Then
            Return lstAvl.Items().Count
        Else
            ' An empty list shows its caption with no number rather than a zero.
            If lstAvl.Items().Count > 0 Then
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", CStr(Me.lstAvl.Items().Count))
            Else
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
            End If

            If lstSel.Items().Count > 0 Then
                SetLabelPanel(Me.lblPanSel, "SELECTED", CStr(Me.lstSel.Items().Count))
            Else
                SetLabelPanel(Me.lblPanSel, "SELECTED", "")
            End If
        End If
    End Function

    Private Sub UpdateUserSelectionsForArea()

        ' ************************************************************************************
        '
        '   Variable Declaration
        '
        ' ************************************************************************************
        Dim oItem As ListViewItem
        ' Rebuilds the NId string from lstSel in list order. For example, rows tagged 7 and 42
        ' give "7,42", and an empty list gives "".
        report.mdgreport.datahelper.userSelection.Areas = ""

        ' This resyncs the string after removals, and after bulk adds that appended duplicates.
        For Each oItem In lstSel.Items
            If report.mdgreport.datahelper.userSelection.Areas.Length > 0 Then
                report.mdgreport.datahelper.userSelection.Areas &= ","
            End If
            report.mdgreport.datahelper.userSelection.Areas &= oItem.Tag.ToString
        Next

    End Sub

    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        ' ************************************************************************************
        '
        '   VARIABLE DECLARATION
        '
        ' ************************************************************************************
        Dim sCAN As String = ""    ' Compare Area Name
        Dim oItem As ListViewItem

        ' True removes only the highlighted rows and rebuilds the string from what remains; False
        ' empties both the list and the string.
        If bHighlighted Then
            For Each oItem In lstSel.SelectedItems
                If sCAN.Length = 0 Then
                    sCAN = oItem.SubItems(1).Text
                Else
                    sCAN = sCAN & "," & oItem.SubItems(1).Text
                End If
                oItem.Remove()
            Next
            UpdateUserSelectionsForArea()
        Else
            report.mdgreport.datahelper.userSelection.Areas = ""
            lstSel.Items.Clear()
        End If

        ShowCount()

        ' to show change in selection in Report
        gbde_Selectionchange = True
    End Sub

    ''' <summary>
    ''' Accepts only a ListView selected-item collection, such as the one lstAvl_ItemDrag starts.
    ''' Each item goes through AddToList with the duplicate check.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop

        Dim p_ID As String

        Dim p_AreaName As String
        Dim p_AreaGlobal As Boolean
        Dim p_AreaID As String
        Dim p_AreaLevel As String
        Dim p_GID As String

        Dim oItem As ListViewItem


        ' The data is read using the first format the drag offers; anything that is not a
        ' SelectedListViewItemCollection ends the drop.
        Dim oListItem As ListView.SelectedListViewItemCollection = _
            TryCast(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        If oListItem Is Nothing Then
            Exit Sub
        End If

        For Each oItem In oListItem
            p_ID = oItem.Tag.ToString()
            p_AreaName = oItem.SubItems(0).Text()
            ' As with the other add paths, the global flag is taken from the row colour.
            p_AreaGlobal = CBool(IIf(oItem.ForeColor.Equals(goGlobalColor), True, False))
            p_AreaID = oItem.SubItems(1).Text()
            p_AreaLevel = oItem.SubItems(2).Text()
            p_GID = oItem.Name.ToString()
            AddToList(True, p_ID, p_AreaName, p_AreaGlobal, p_AreaID, CInt(p_AreaLevel), True, False, p_GID)
        Next

        ShowCount()

    End Sub

    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter

        ' Text drags get Copy when KeyState is 1, which is the left mouse button with no modifier
        ' key, and Move otherwise. Any other data gets All.
        If e.Data.GetDataPresent(DataFormats.Text) Then

            If e.KeyState = 1 Then

                'CTRL key pressed?
                e.Effect = DragDropEffects.Copy

            Else

                e.Effect = DragDropEffects.Move

            End If

        Else

            e.Effect = DragDropEffects.All

        End If

    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        ' DoDragDrop returns when the drag ends, so the selection-change flag is set after any
        ' drop has been handled.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)

        ' to show change in selection in Report
        gbde_Selectionchange = True
    End Sub
#Region " Toolbar Function "
    ''' <summary>
    ''' Only toolbar position 9 has an action here: it shows frmImport modally, refreshes this form
    ''' and disposes the dialog.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' **********************************************************************************************************
        '
        '       Toolbar Item Selected Event Handler
        '
        ' **********************************************************************************************************

        Select Case iButtonLocation

            Case 9      ' Map Selection Import Click

                Dim oFrmImport As frmImport
                oFrmImport = New frmImport
                oFrmImport.ShowDialog()
                Me.Refresh()
                oFrmImport.Dispose()



            Case 7       ' Customiza Toolbar Click

            Case 8      ' User Prefrences Click


        End Select

    End Sub

#End Region
End Class
