Imports UIFramework.FormFramework
Imports System.Xml
Imports Lassalle.Flow
Imports System.IO
Imports System.Math

''' <summary>
''' This is the indicator selection screen: classification trees or the framework flowchart, the
''' available indicators, and the selected ones. The selected ids live in
''' goUserSelection.Indicators as a comma-separated list that has to track lstSel.
''' </summary>
Public Class frmIndicator
    Inherits RTLForm

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

    End Sub
#End Region

#Region "Declarations"
    Private m_tvw As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Seven slots, one per classification. A tree is always stored at the index equal to its
    ''' ClassificationType value. FillTree, FillList and the autoselect code recover the type
    ''' from that position with Array.IndexOf, so a tree kept in any other slot would query the
    ''' wrong classification. The label Tags 0 to 6 and HighlightClassification use the same
    ''' numbering.
    ''' </summary>
    Private m_TvwArray(6) As RTLTreeView
    Private iLoadingPos As Integer
    Private miAvlLstCount As Integer
    Private moAddFlow As Lassalle.Flow.AddFlow
    ''' <summary>
    ''' mbCFSelected is True while the framework flowchart is the current classification.
    ''' miCFSelected then holds the clicked node's IC_NID in place of a tree node tag.
    ''' </summary>
    Private mbCFSelected As Boolean = False
    Private miCFSelected As Integer
    Private moAddFlowNode_Selected As Lassalle.Flow.Node
    Private moAddFlowNode_LastHover As Lassalle.Flow.Node
    Private bProcessing As Boolean = False
    Private bpnlTreeTop As Boolean
    Private bpnlAvlTop As Boolean
    Private bpnlSelTop As Boolean
    Private bpnlGroups As Boolean
    ''' <summary>
    ''' mbSearchOn is True while lstAvl holds key-search results instead of a node's indicators.
    ''' </summary>
    Private mbSearchOn As Boolean
    ''' <summary>
    ''' mbFillingPages is True only while cmbPages is being filled, so its change event does not
    ''' reload the list.
    ''' </summary>
    Private mbFillingPages As Boolean
    Private sPAGETranslation As String
    Private sOFTranslation As String
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Method for loading the form
    ''' </summary>
    ''' <param name="EventSender">Sender object</param>
    ''' <param name="EventArgs">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub frmIndicator_Load(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles MyBase.Load
        bpnlTreeTop = False
        bpnlAvlTop = False
        bpnlSelTop = False
        bpnlGroups = False
        LoadImages()
        CustomizeScreen()
    End Sub

    ''' <summary>
    ''' Method for form resize 
    ''' </summary>
    ''' <param name="EventSender"></param>
    ''' <param name="EventArgs"></param>
    ''' <remarks></remarks>
    Private Sub frmIndicator_Resize(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles MyBase.Resize
        If Me.Width <= 0 Then
            Exit Sub
        End If
        Try

            ' Width / 3 is a Double converted back to Integer, so 1000 / 3 = 333.33 gives 333.
            ' Errors during resize are ignored by the empty Catch.
            pnlTree.Width = Me.Width / 3

            ' In the stacked layout the list panels are sized by docking, so only the
            ' side-by-side widths are set here.
            If gbDockHorizontally = True Then
            Else
                pnlAvl.Width = Me.Width / 3
                pnlSel.Width = Me.Width / 3
            End If

            ResizeColumnWidths()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Function to handle classification label click
    ''' </summary>
    ''' <param name="sender">Sender Object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Sub Classification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInstitution.Click, _
                                                                                lblSector.Click, _
                                                                                lblTheme.Click, _
                                                                                lblCF.Click, _
                                                                                lblGoal.Click, _
                                                                                lblConvention.Click, _
                                                                                lblSource.Click
        Dim sLblName As Label

        ' All the GoalTree, SectorTree, themeTree and other tree's tag are to set a unique number for  different tree to identify. 
        ' So anywhere in case of if required don't change any tag manually

        lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)

        pnlPaging.Visible = False
        lstAvl.Items.Clear()
        ShowCount()

        sLblName = sender
        ' This is to put color highlighting on clicked classification
        SetLabelPanel(lblPanTreeHeader, CType(sLblName.Tag, Queries.ClassificationType).ToString)

        CreateTreeView(CType(sLblName.Tag, Queries.ClassificationType))
        ' The framework is shown through the AddFlow flowchart instead of a tree slot.
        If CType(sLblName.Tag, Queries.ClassificationType) = Queries.ClassificationType.Framework Then
            mbCFSelected = True
            FillClassification()
        Else
            mbCFSelected = False
            m_tvw = m_TvwArray(CType(sLblName.Tag, Queries.ClassificationType))
            ' The first visit to a tree fills and expands it. Later visits keep the tree and
            ' only reload the available list for its selected node.
            If m_tvw.Nodes.Count = 0 Then
                FillTree(m_tvw)
                m_tvw.ExpandAll()
            Else
                If Not IsNothing(m_tvw.SelectedNode) Then
                    FillList()
                    miAvlLstCount = giRecordCount
                    ShowCount()
                End If
                m_tvw.BringToFront()
            End If
        End If
        sLblName = Nothing
        ' All labels were reset to the plain colour above, and only the clicked one is
        ' highlighted.
        CType(sender, Label).ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)

    End Sub

    ''' <summary>
    ''' Method to handle the click event on Conceptual framework node
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub addFlow_CF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If moAddFlow.SelectedItem IsNot Nothing Then
            ' Only flowchart nodes with a non-empty Url react. The Url holds the IC_NID that
            ' FillClassification matched against the database, and it becomes miCFSelected
            ' through implicit conversion.
            If TypeOf moAddFlow.SelectedItem Is Lassalle.Flow.Node AndAlso moAddFlow.SelectedItem.Url.Length > 0 Then
                If moAddFlowNode_Selected IsNot Nothing Then
                    moAddFlowNode_Selected.DrawWidth = 1
                End If
                If moAddFlowNode_LastHover IsNot Nothing Then
                    moAddFlowNode_LastHover.DrawWidth = 1
                End If
                ' The old hover is dropped because the clicked node now carries the width-2
                ' highlight. MouseMove never resets the selected node.
                moAddFlowNode_LastHover = Nothing

                moAddFlowNode_Selected = moAddFlow.SelectedItem
                moAddFlowNode_Selected.DrawWidth = 2

                mbCFSelected = True
                miCFSelected = moAddFlow.SelectedItem.Url

                lstAvl.Items.Clear()
                FillList()
                miAvlLstCount = giRecordCount
                ShowCount()
            End If
            ' The AddFlow selection is cleared after every click, so the highlight is carried
            ' only by DrawWidth.
            moAddFlow.SelectedItem.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Method to hanlde mouse movement on the Confectual framework
    ''' </summary>
    ''' <param name="sender">Sender Object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub addFlow_CF_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If moAddFlow.PointedItem Is Nothing Then
            Return
        End If

        If TypeOf moAddFlow.PointedItem Is Lassalle.Flow.Node Then
            Dim oNode As Lassalle.Flow.Node = moAddFlow.PointedItem

            '  Check If Over Same Node & return
            If moAddFlowNode_LastHover IsNot Nothing Then
                ' Moving within the same node, or over the selected node, changes nothing. The
                ' selected node keeps width 2, and the previous hover is reset only when a
                ' different node is entered.
                If moAddFlowNode_LastHover.Url = oNode.Url Then
                    Exit Sub
                End If
            End If

            '  Check If Over Selected Node & return
            If moAddFlowNode_Selected IsNot Nothing Then
                If moAddFlowNode_Selected.Url = oNode.Url Then
                    Exit Sub
                End If
            End If

            '  Reset Last Hover Node
            If moAddFlowNode_LastHover IsNot Nothing Then
                moAddFlowNode_LastHover.DrawWidth = 1
            End If

            '  Set Current Hover Node
            oNode.DrawWidth = 2
            moAddFlowNode_LastHover = oNode
        End If

    End Sub

    ''' <summary>
    ''' Function to load the selected nodes in to list 
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Treeviewevent args</param>
    ''' <remarks></remarks>
    Private Sub tvw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' A tree click always ends key search mode, so the autoselect and add-all buttons work
        ' from the selected node again rather than from the search value.
        DI5_ToolBar1.diprop_SearchValue = ""
        mbSearchOn = False
        'Before populating the avaialable list box with above query IUSNId we have to select IUS NId. For this query we need forst to
        'execute the query with classification nodeid.
        ' then populate the listview with the IUSNId.

        If e.Action <> TreeViewAction.ByMouse And e.Action <> TreeViewAction.ByKeyboard Then
            Exit Sub
        End If

        ' ActivateForm sets bProcessing while the screen is rebuilt. A user selection arriving
        ' then is ignored once, and the flag is cleared.
        If bProcessing = True Then
            bProcessing = False
            Exit Sub
        End If
        iLoadingPos = ShowLoading(True)
        Dim oTVW As TreeView
        oTVW = sender
        ' Maintains the drill down navigation.
        FillTree(oTVW, e.Node)
        'Then expand the clicked node
        oTVW.Scrollable = True
        e.Node.Expand()
        pnlPaging.Visible = False
        cmbPages.Items.Clear()

        FillList()
        ' Done to calculate count of record in avaialble list
        miAvlLstCount = giRecordCount
        ShowCount()
    End Sub

    ''' <summary>
    ''' Function to autoselect the selected nodes deired by the user
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub btnTrSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrSelAll.Click

        'Lets say we have selected E5 and there are x no of subtrees then why u r showing total no of
        'map space created based on the no of subtree. While selecting that point only add one entry if user is at tree
        'other  node then show total branches under that node until and unless user will remove branches from available list

        iLoadingPos = ShowLoading(False)
        ' Function to add al the selected nodes at given node
        FillList(False)
        ShowCount()

    End Sub

    ''' <summary>
    ''' Method to add all the nodes for autmatic selection
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub btnTrAutoselect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnavlautoselect.Click, btnTrAutoselect.Click
        ' The designer names this button "btnavlautoselect". Both sides are lowercased, so the
        ' mixed-case literal still matches.
        If CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = "btnAvlAutoSelect".ToLower Then
            If lstAvl.Items.Count = 0 Then
                Exit Sub
            End If
        End If

        Dim oDrv As DataRowView
        Dim oDV As DataView
        Dim sIndicators As String
        Dim bExpand As Boolean

        Dim AreaIncludesSubareas As Boolean = True
        Dim TimeIncludesSubPeriods As Boolean = True
        bExpand = False
        Dim iCounter As Integer

        If gbUseAutoselect Then
            ' The dialog is shown only when areas or time periods are already chosen.
            ' Otherwise sub-areas and sub-periods stay included, as both flags default to
            ' True.
            If goUserSelection.Areas.Length > 0 OrElse goUserSelection.Time.Length > 0 Then
                Dim oAutoselect As New frmAutoselect ' with just Area & Time
                oAutoselect.AutoSelect = Me.Name
                oAutoselect.ShowDialog()
                AreaIncludesSubareas = oAutoselect.Area
                TimeIncludesSubPeriods = oAutoselect.Time
                ' Cancelling stops before any query and leaves the selected list untouched.
                If oAutoselect.Continue = False Then
                    oAutoselect.Dispose()
                    Exit Sub
                End If
                oAutoselect.Dispose()
            End If
        End If

        Select Case CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower

            Case "btnTrAutoselect".ToLower
                ' The tree button passes -1 and clears lstSel and Indicators first, so its
                ' result replaces the selection. The available-list button adds to the
                ' existing one.
                oDV = ExecuteMethod("Indicator_GetAutoSelect", New Object() {-1, TimeIncludesSubPeriods, AreaIncludesSubareas, ""})
                lstSel.Items.Clear()
                goUserSelection.Indicators = ""
                bExpand = True
            Case "btnAvlAutoSelect".ToLower
                If lstAvl.Items.Count = 0 Then
                    Exit Sub
                End If
                If mbSearchOn Then
                    oDV = ExecuteMethod("Indicator_GetAutoSelect", New Object() {0, TimeIncludesSubPeriods, AreaIncludesSubareas, RemoveQuotes(DI5_ToolBar1.diprop_SearchValue)})
                Else
                    Dim iSelectedNodeId As Integer
                    If mbCFSelected Then
                        iSelectedNodeId = miCFSelected
                    Else
                        If IsNothing(m_tvw.SelectedNode) Then
                            Exit Sub
                        End If
                        iSelectedNodeId = m_tvw.SelectedNode.Tag
                    End If

                    ' The root node (-1) switches to the whole-classification query, which
                    ' takes the classification type instead of a node id.
                    If iSelectedNodeId = -1 Then
                        Dim enumClassificationType As Queries.ClassificationType

                        If mbCFSelected Then
                            enumClassificationType = Queries.ClassificationType.Framework
                        Else
                            ' The slot index of m_tvw is its classification type.
                            Dim iIndex As Integer = Array.IndexOf(m_TvwArray, m_tvw)

                            enumClassificationType = CType(iIndex.ToString(), Queries.ClassificationType)
                        End If

                        oDV = ExecuteMethod("Indicator_GetAutoSelectAll", New Object() {CInt(enumClassificationType), TimeIncludesSubPeriods, AreaIncludesSubareas, ""})
                    Else
                        oDV = ExecuteMethod("Indicator_GetAutoSelect", New Object() {iSelectedNodeId, TimeIncludesSubPeriods, AreaIncludesSubareas, ""})
                    End If
                End If

                bExpand = False
        End Select

        iLoadingPos = ShowLoading(False)

        ' The bar runs from 0 to the row count and advances once per row.
        SetProgressbar(0, oDV.Count)
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()

        iCounter = 0
        For Each oDrv In oDV
            If goUserSelection.ShowIUS Then
                ' Rows carry both id kinds. The kind kept must match the current mode, since
                ' Indicators holds only one kind at a time.
                sIndicators = oDrv("IUSNID").ToString
                ' Only add if indicator is not available in selected List
                AddToList(True, sIndicators, oDrv("Indicator_Name").ToString,
                CBool(oDrv("Indicator_Global").ToString), oDrv("Unit_Name").ToString(),
                 CBool(oDrv("Unit_Global").ToString), oDrv("Subgroup_Val").ToString(),
                  CBool(oDrv("Subgroup_Val_Global").ToString), True, False) ' duplicates Not allowed for the Autoselected ones
            Else
                sIndicators = oDrv("Indicator_NID").ToString
                ' Only add if indicator is not available in selected List
                AddToList(True, sIndicators, oDrv("Indicator_Name").ToString,
                    CBool(oDrv("Indicator_Global").ToString), "", False, "", False, True, False) ' duplicates Not allowed for the Autoselected ones
            End If
            iCounter = iCounter + 1
            goStatusBar.progressBar.Value = iCounter

        Next
        Me.Cursor = Cursors.Default
        goStatusBar.progressBar.Visible = False
        ShowCount()
    End Sub

    ''' <summary>
    ''' Method to handle IUS Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        'Whenever the user user toggles the ius button and sees the resulting change of the selected list box an unexpected behaviour 
        'can be observed the selected listbox gets cleared.
        'Expected behaviour is that the items in the list should contain either UNE or UIS table data as per what
        ' is seleted by the user.  This is done by not  clearing the list.


        If goUserSelection.ShowIUS Then
            goUserSelection.ShowIUS = False
            btnIUS.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IUS_normal.png")
        Else
            goUserSelection.ShowIUS = True
            btnIUS.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IUS_down.png")
        End If

        ' In IUS mode the ids are IUSNIDs, otherwise Indicator_NIds, so the old list cannot be
        ' read under the new mode.
        goUserSelection.Indicators = String.Empty ' Clear this so that it can be re-populated based on both selected and expanded items 
        SavePrefrences()  ' to save IUS state 

        'this checks if the iusn modes is active and changes the selection list accordingly
        FormatListViews()
        pnlPaging.Visible = False
        cmbPages.Items.Clear()
        FillList()
        miAvlLstCount = giRecordCount
        ShowCount()
    End Sub

    ''' <summary>
    ''' Method to handle the remove all  sub menu
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Public Sub mnuClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnselremoveall.Click
        RemoveFromSelected(False)
    End Sub

    ''' <summary>
    ''' Method to remove the highlighted sub sub menu when selected.
    ''' </summary>
    ''' <param name="sender">Sender Object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       lstSel.DoubleClick, btnSelRemoveHighlighted.Click
        RemoveFromSelected()
    End Sub

    ''' <summary>
    ''' Function for handling Add all sub menu
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlSelAll.Click
        Dim oDrv As DataRowView
        Dim oLstVwItem As System.Windows.Forms.ListViewItem
        Dim iNodeId As Integer
        Dim enumClassificationType As Queries.ClassificationType
        Dim iIndex As Integer
        Dim bIsLeaf As Boolean

        iLoadingPos = ShowLoading(False)


        If mbSearchOn Then
            ' In search mode the search results on screen are copied as they are, without a
            ' new query.
            For Each oLstVwItem In lstAvl.Items
                If goUserSelection.ShowIUS Then
                    AddToList(True, oLstVwItem.Tag.ToString, oLstVwItem.Text, _
                            IIf(oLstVwItem.ForeColor.Equals(goGlobalColor), True, False), _
                            oLstVwItem.SubItems(1).Text, _
                            IIf(oLstVwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), _
                            oLstVwItem.SubItems(2).Text, _
                            IIf(oLstVwItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False)
                Else
                    AddToList(True, oLstVwItem.Tag.ToString, oLstVwItem.Text, _
                            IIf(oLstVwItem.ForeColor.Equals(goGlobalColor), True, False), _
                    "", False, "", False, True, False)
                End If
            Next
        Else

            bIsLeaf = True
            iIndex = Array.IndexOf(m_TvwArray, m_tvw)

            ' This is computed before the branch, and the framework path overwrites it.
            enumClassificationType = CType(iIndex.ToString(), Queries.ClassificationType)

            If mbCFSelected Then
                If lstAvl.Items.Count = 0 Then
                    Exit Sub
                End If
                iNodeId = miCFSelected
                enumClassificationType = Queries.ClassificationType.Framework
            Else
                If IsNothing(m_tvw.SelectedNode) Then
                    Exit Sub
                End If
                iNodeId = m_tvw.SelectedNode.Tag
            End If

            ' bIsLeaf sits in the argument position where FillList passes bSuppressPaging.
            ' This adds every indicator under the node, not just the page on screen.
            For Each oDrv In ExecuteMethod("Indicator_GetAvailable", New Object() {iNodeId, bIsLeaf, CInt(enumClassificationType)})
                If goUserSelection.ShowIUS Then
                    AddToList(True, oDrv("IUSNID").ToString,
                    oDrv("Indicator_Name").ToString(),
                    CBool(oDrv("Indicator_Global").ToString), oDrv("Unit_Name").ToString(),
                     CBool(oDrv("Unit_Global").ToString), oDrv("Subgroup_Val").ToString(),
                      CBool(oDrv("Subgroup_Val_Global").ToString), True, False)
                Else
                    AddToList(True, oDrv("Indicator_NId").ToString,
                    oDrv("Indicator_Name").ToString(),
                    CBool(oDrv("Indicator_Global").ToString), "", False, "", False, True, False)
                End If

            Next oDrv


        End If

        ShowCount()
    End Sub

    ''' <summary>
    ''' Function to handle add highlighted sub menu
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       btnAvlSelHighlighted.Click, lstAvl.DoubleClick
        Dim oLstVwItem As System.Windows.Forms.ListViewItem
        ' Rows are copied from the list items, so the IUS subitems and global flags come from
        ' what is on screen.
        For Each oLstVwItem In lstAvl.SelectedItems
            If goUserSelection.ShowIUS Then
                AddToList(True, oLstVwItem.Tag.ToString, oLstVwItem.Text, _
                        IIf(oLstVwItem.ForeColor.Equals(goGlobalColor), True, False), _
                        oLstVwItem.SubItems(1).Text, _
                        IIf(oLstVwItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), _
                        oLstVwItem.SubItems(2).Text, _
                        IIf(oLstVwItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False)
            Else
                AddToList(True, oLstVwItem.Tag.ToString, oLstVwItem.Text, _
                        IIf(oLstVwItem.ForeColor.Equals(goGlobalColor), True, False), _
                "", False, "", False, True, False)
            End If

        Next

        ShowCount()
    End Sub

    ''' <summary>
    ''' Function for handling the Splitter paint event for gradient effect
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Painteventargs</param>
    ''' <remarks></remarks>
    Private Sub SpltTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _
        SpltTree.Paint, _
        SpltSel.Paint
        SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Function to handle the sorting of list view on click of columns
    ''' </summary>
    ''' <param name="sender">Sender listview object</param>
    ''' <param name="e">Columnclickevwnt arg</param>
    ''' <remarks></remarks>
    Private Sub lstColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles _
        lstSel.ColumnClick, _
        lstAvl.ColumnClick
        ApplyColumnSort(sender, e.Column)
    End Sub

    ''' <summary>
    ''' Function to handle key pressing on listview like Delete key, Enter, cntl a
    ''' </summary>
    ''' <param name="sender">Sender listview object</param>
    ''' <param name="e">Keyeventargs</param>
    ''' <remarks></remarks>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        lstAvl.KeyUp, _
        lstSel.KeyUp
        ' This Code is modified to handle the Add and remove from sleceted list when press delete key for selected list
        'and press Enter key for Available list.  
        'Function To handle cntrl A condition on lstAvl ans lstSel

        Dim iIndex As Integer
        Dim oLstView As ListView
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter adds the highlighted rows from lstAvl and removes them from lstSel.
                ' Delete only removes.
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

                ' Edited for delete a row in selected list
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    mnuClearHighlighted_Click(Nothing, Nothing)
                End If

            Case Keys.A
                ' Only Ctrl+A selects everything. A plain A key ends here without changing the
                ' lists.
                If e.Control = False Then
                    Exit Sub
                End If
                oLstView = CType(sender, ListView)
                For iIndex = 0 To oLstView.Items.Count - 1
                    oLstView.Items.Item( _
                    iIndex).Selected = True
                Next
        End Select
        ShowCount()
    End Sub

    ''' <summary>
    ''' Function and call to apply paint effect
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlAvlPagingSeperator_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlAvlPagingSeperator.Paint
        SetControlGradientEffect(pnlAvlPagingSeperator, GRAD_EffectFor.BARS)
    End Sub
#End Region

#Region "Toolbar Options"
    ''' <summary>
    ''' Is called when toolbar button is clicked and identifies and calls corresponding function.
    ''' </summary>
    ''' <param name="iButtonLocation">ButtonLocation passed as parameter is compared for switch option</param>
    ''' <remarks></remarks>
    Public Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Dim oSender As Object
        Select Case iButtonLocation
            Case 1 ' Open Database 
                goFrmMain.ShowOpenDatabase()
            Case 2 ' Print
                ' Print does nothing when nothing is selected.
                If lstSel.Items.Count = 0 Then
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                oSender = lstSel

                ExportData.ExportDataValues(oSender, ExportData.DI5ExportType.PDF, _
                                             "", True, Nothing, "", False, False, False, False, True)
                Me.Cursor = Cursors.Default
            Case 3 'Import
                Dim oImports As New frmImport
                oImports.ShowDialog()
                Me.Refresh()
                oImports.Dispose()

            Case 4 'Export 
                If lstSel.Items.Count = 0 Then
                    Exit Sub
                End If
                Dim oFrmExportOptions As New frmExportOptions
                oFrmExportOptions.chkIndicator.Checked = True
                If gbSP2 = False Then
                    oFrmExportOptions.HideControls()
                End If

                Dim iData As Integer
                Dim sTemp As String
                Dim oDV As DataView
                oFrmExportOptions.ShowDialog()
                Me.Refresh()

                If oFrmExportOptions.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor

                    If oFrmExportOptions.GetExportOption = ExportData.DI5ExportType.XML Then

                        If gbSP2 Then
                            ExportData.ExportDataValues(Nothing, ExportData.DI5ExportType.XML, "", True, Nothing, "", False, oFrmExportOptions.GetExportIndicatorOption, oFrmExportOptions.GetExportTimeOption, oFrmExportOptions.GetExportAreaOption, False)
                        Else
                            oSender = lstSel
                            ExportData.ExportDataValues(oSender, oFrmExportOptions.GetExportOption, "", True, GetDTFromList(lstSel))
                            lstSel = CType(oSender, RTLListView)
                        End If

                    ElseIf oFrmExportOptions.GetExportOption = ExportData.DI5ExportType.SDMX Then
                        If gbSDMX Then
                            sTemp = ""
                            If goUserSelection.ShowIUS = True Then
                                sTemp = goUserSelection.Indicators
                            Else
                                ' SDMX export takes IUS ids. In indicator mode they are looked
                                ' up from the indicator ids and joined, so rows 101 and 102
                                ' give "101,102".
                                oDV = ExecuteMethod("GetIUSNIdFromIndicatorNId", New Object() {goUserSelection.Indicators})
                                If IsNothing(oDV) = False Then
                                    For iData = 0 To oDV.Count - 1
                                        If sTemp = "" Then
                                            sTemp = oDV.Item(iData).Item(0)
                                        Else
                                            sTemp = sTemp & "," & oDV.Item(iData).Item(0)
                                        End If
                                    Next
                                End If
                            End If
                            ExportSDMXData.ExportSDMX(sTemp, "", "", "")
                        End If
                    Else
                        oSender = lstSel
                        ExportData.ExportDataValues(oSender, oFrmExportOptions.GetExportOption, "", True)
                        lstSel = CType(oSender, RTLListView)
                    End If
                    Me.Cursor = Cursors.Default
                End If
                oFrmExportOptions.Dispose()
            Case 5 ' Show information sheet
                ShowInformation()
            Case 6 ' Dock Toolbar 
                If gbDockHorizontally = False Then
                    pnlAvl.Dock = DockStyle.Top
                    SpltSel.Dock = DockStyle.Top
                    pnlSel.Dock = DockStyle.Fill

                    ' In the stacked layout the available panel takes half the tree panel's
                    ' height, so 600 gives 300.
                    pnlAvl.Height = pnlTree.Height / 2
                    gbDockHorizontally = True

                Else
                    pnlAvl.Dock = DockStyle.Left
                    SpltSel.Dock = DockStyle.Left
                    pnlSel.Dock = DockStyle.Fill

                    ' Side by side, the available panel gets half the screen width left beside
                    ' the tree, e.g. (1280 - 256) / 2 = 512.
                    pnlAvl.Width = (Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width) / 2
                    gbDockHorizontally = False
                End If
                ' The dock choice is saved, and FormatListViews reads gbDockHorizontally the
                ' next time the lists are laid out.
                SavePrefrences()
                SpltSel.Refresh()
                ResizeColumnWidths()
            Case 7 'Horizantal Dock
            Case 11 ' Keysearch 
                lstAvl.Items.Clear()
                ' used this below varaible to handle check the search condition 
                ' when user click any Classification.
                mbSearchOn = True
                pnlPaging.Visible = False
                ' Because when we are in paging situation and user searching as single page.
                cmbPages.Items.Clear()
                Dim oDrv As DataRowView
                ' Spaces are trimmed and written back, so a blank entry counts as no search.
                DI5_ToolBar1.diprop_SearchValue = DI5_ToolBar1.diprop_SearchValue.Trim
                miAvlLstCount = 0

                ' An empty search turns search mode off and leaves the available list empty.
                If DI5_ToolBar1.diprop_SearchValue.Length = 0 Then
                    mbSearchOn = False
                    ' List of records is avaliable for searching
                    ' But search value is not given; so all are allowed.
                    ShowCount()
                    Exit Sub
                End If

                For Each oDrv In ExecuteMethod("Indicator_GetKeySearch", New Object() {DI5_ToolBar1.diprop_SearchValue, True})
                    If goUserSelection.ShowIUS Then
                        AddToList(False, oDrv("IUSNID").ToString, oDrv("Indicator_Name").ToString(),
                        CBool(oDrv("Indicator_Global")), oDrv("Unit_Name").ToString(),
                         CBool(oDrv("Unit_Global")), oDrv("Subgroup_Val").ToString(),
                          CBool(oDrv("Subgroup_Val_Global")), True, False)
                    Else
                        AddToList(False, oDrv("Indicator_NId").ToString, oDrv("Indicator_Name").ToString(), CBool(oDrv("Indicator_Global")), "", False, "", False, True, False)
                    End If

                    ' Search results are counted here because they are not paged. The
                    ' available label shows this number.
                    miAvlLstCount = miAvlLstCount + 1

                Next
                ShowCount()

        End Select

    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Function to customize the form 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CustomizeScreen()
        pnlClassification.Height = 26
        If gbBigToolBar Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54
        End If
        SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND)
        lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelColor)

        SetControlGradientEffect(pnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1)

        SetSplitters(Me)


        ' Treeview paint gradient
        SetControlGradientEffect(pnlTreeTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlTreeGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlTreeGrad2, GRAD_EffectFor.BOTTOM_LINE2)
        ' Available Listview paint gradient
        SetControlGradientEffect(pnlAvlTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlAvlGrad2, GRAD_EffectFor.BOTTOM_LINE2)
        ' Selected Listview paint gradient
        SetControlGradientEffect(pnlSelTop, GRAD_EffectFor.BACKGROUND)
        SetControlGradientEffect(pnlSelGrad1, GRAD_EffectFor.BOTTOM_LINE1)
        SetControlGradientEffect(pnlSelGrad2, GRAD_EffectFor.BOTTOM_LINE2)

    End Sub

    ''' <summary>
    ''' Method to activate the form and load its data and toolbar
    ''' </summary>
    ''' <param name="bChangeData">Flag to reload the data controls</param>
    ''' <remarks></remarks>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        bProcessing = True
        ApplyLanguageSettings()
        ShowClassifications()
        Dim oDoc As XmlDocument

        If bChangeData Then
            Try
                InitializeDataControls(True)
            Catch ex As Exception
            End Try
            pnlPaging.Visible = False
            ExpandRootNode(Nothing)
            SetLabelPanel(lblPanTreeHeader, geDefaultTree.ToString)
        End If

        If gbBigToolBar Then
            pnlTop.Height = 71
        Else
            pnlTop.Height = 54
        End If

        oDoc = GetLanguageFile()
        With DI5_ToolBar1
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.Indicator
            .diprop_BigToolBar = gbBigToolBar
            .diprop_BackColor = goToolBarBgColor
            .diprop_ShowToolTips = True
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Save, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Options, False)
            If gbSP2 Then
                .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
            End If
            If gsDX_Type = "DXA" Or gsDX_Type = "DXN" Then
                DI5_ToolBar1.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Open, False)
            End If
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontally, True)
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Open, GetLngStringValue(oDoc, "OPEN"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print, GetLngStringValue(oDoc, "PRINT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export, GetLngStringValue(oDoc, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information, GetLngStringValue(oDoc, "INFORMATION"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontally, GetLngStringValue(oDoc, "DOCKHORIZONTALLY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search, GetLngStringValue(oDoc, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import, GetLngStringValue(oDoc, "IMPORT"))
            .diMet_LoadToolBarButtons()
            If gbDockHorizontally Then
                .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontally) = True
            End If
        End With

        ShowCount()
        bProcessing = False
    End Sub

    ''' <summary>
    ''' Method to apply the language and right to left settings
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ApplyLanguageSettings()
        Dim oDoc As XmlDocument = GetLanguageFile()
        ApplyFont(Me)
        Dim iCount As Integer
        Dim oToolTip As ToolTip

        Try
            Me.Mirrored = gbRTL
            For iCount = 0 To m_TvwArray.Length - 1
                If IsNothing(m_TvwArray(iCount)) = False Then
                    m_TvwArray(iCount).Mirrored = gbRTL
                End If
            Next
            pnlAvl.Mirrored = gbRTL
            pnlAvlTop.Mirrored = gbRTL
            pnlClassification.Mirrored = gbRTL
            pnlAvl.Mirrored = gbRTL
            pnlPageStatus.Mirrored = gbRTL
            pnlPaging.Mirrored = gbRTL
            pnlSel.Mirrored = gbRTL
            pnlSelTop.Mirrored = gbRTL
            pnlTree.Mirrored = gbRTL
            pnlTreeTop.Mirrored = gbRTL
            lstAvl.Mirrored = gbRTL
            lstSel.Mirrored = gbRTL
            SpltSel.Mirrored = gbRTL
            SpltTree.Mirrored = gbRTL
            Panel1.Mirrored = gbRTL
            ' CInt(True) is -1 in Visual Basic, so Abs gives 1 (RightToLeft.Yes) and False
            ' gives 0 (RightToLeft.No).
            cmbPages.RightToLeft = Abs(CInt(gbRTL))

            lblSector.Text = GetLngStringValue(oDoc, "SECTOR")
            lblGoal.Text = GetLngStringValue(oDoc, "GOAL")
            lblCF.Text = GetLngStringValue(oDoc, "CF")
            lblTheme.Text = GetLngStringValue(oDoc, "THEME")
            lblInstitution.Text = GetLngStringValue(oDoc, "INSTITUTION")
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
            SetLabelPanel(lblPanSel, "SELECTED", "")
            lblConvention.Text = GetLngStringValue(oDoc, "CONVENTION")
            lblSource.Text = GetLngStringValue(oDoc, "SOURCE")
            sOFTranslation = GetLngStringValue(oDoc, "OF")
            sPAGETranslation = GetLngStringValue(oDoc, "PAGE")

            ' The separators become four spaces, replacing the designer's "|".
            lblsepTheme.Text = "    "
            lblsepCF.Text = "    "
            lblsepConvention.Text = "    "
            lblsepGoal.Text = "    "
            lblsepInstitution.Text = "    "
            lblsepSource.Text = "    "

            oToolTip = New ToolTip()
            With oToolTip
                .SetToolTip(btnIUS, GetLngStringValue(oDoc, "SHOW_IUS"))
                .SetToolTip(btnTrSelAll, GetLngStringValue(oDoc, "SELECTALL"))
                .SetToolTip(btnTrAutoselect, GetLngStringValue(oDoc, "AUTOSELECT"))
                .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(oDoc, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnAvlSelAll, GetLngStringValue(oDoc, "SELECTALL"))
                .SetToolTip(btnavlautoselect, GetLngStringValue(oDoc, "AUTOSELECT"))
                .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(oDoc, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnselremoveall, GetLngStringValue(oDoc, "REMOVEALL"))
                .SetToolTip(imgFirst, GetLngStringValue(oDoc, "FIRST"))
                .SetToolTip(imgPrevious, GetLngStringValue(oDoc, "PREVIOUS"))
                .SetToolTip(imgNext, GetLngStringValue(oDoc, "NEXT"))
                .SetToolTip(imgLast, GetLngStringValue(oDoc, "LAST"))
            End With
        Catch ex As Exception
        End Try
        oDoc = Nothing
    End Sub

    ''' <summary>
    ''' Method to load different images for buttons
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadImages()
        'Loadimages for Tree header
        btnTrSelAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnTrAutoselect.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "AutoSelect.png")
        ' The IUS image shows the saved mode from the moment the screen loads.
        btnIUS.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & IIf(goUserSelection.ShowIUS, "IUS_down.png", "IUS_normal.png").ToString)

        ' Load images for Available list box
        btnavlautoselect.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "AutoSelect.png")
        btnAvlSelAll.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_all.png")
        btnAvlSelHighlighted.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "select_highlighted.png")

        'Load images for Selected list box
        btnselremoveall.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_all.png")
        btnSelRemoveHighlighted.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "clear_highlighted.png")

        imgFirst.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "arrow_first.gif")
        imgLast.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "arrow_last.gif")
        imgNext.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "arrow_next.gif")
        imgPrevious.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "arrow_prev.gif")

        If gbRTL Then
            ' Rotating by 180 degrees reverses the arrow images for right-to-left layouts.
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnTrAutoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavlautoselect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            btnselremoveall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnSelRemoveHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            imgFirst.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgLast.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgNext.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            imgPrevious.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

        End If

    End Sub

    ''' <summary>
    ''' Method to fill tree nodes in to treeview
    ''' </summary>
    ''' <param name="sender">Sender treeview object</param>
    ''' <param name="p_ParentNode">Current selected node</param>
    ''' <remarks></remarks>
    Private Sub FillTree(ByVal sender As System.Windows.Forms.TreeView, Optional ByVal p_ParentNode As System.Windows.Forms.TreeNode = Nothing)
        Dim TreeType As Queries.ClassificationType
        Dim oDrv As DataRowView
        Dim oDV As DataView
        Dim oNode As System.Windows.Forms.TreeNode
        Dim iMine As Integer
        iMine = Array.IndexOf(m_TvwArray, sender)

        ' The slot index doubles as the classification type. For example, the tree in
        ' m_TvwArray(3) queries type 3, the value lblTheme carries in its Tag.
        TreeType = CType(iMine.ToString(), Queries.ClassificationType)
        m_tvw = sender
        If IsNothing(p_ParentNode) = True Then
            oNode = New System.Windows.Forms.TreeNode
            oNode.Text = GetLngStringValue(GetLanguageFile, TreeType.ToString)
            ' -1 marks the root. It is the parent id sent for the first level below, it
            ' switches the autoselect code to the whole-classification query, and
            ' ShowInformation ignores a node carrying it.
            oNode.Tag = -1
            m_tvw.Nodes.Add(oNode) 'here we add root node
            p_ParentNode = oNode 'Set curently added node to the agument parent node
            oNode = Nothing 'clear the temp node
        Else
            ' Children already loaded are kept, so revisiting a node only expands it and never
            ' queries again.
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If
        End If

        ' The root passes -1 as the parent id.
        oDV = ExecuteMethod("Indicator_GetTreeNodes", New Object() {TreeType, CInt(p_ParentNode.Tag)})

        If IsNothing(oDV) = False Then
            For Each oDrv In oDV
                oNode = New System.Windows.Forms.TreeNode()
                oNode.Text = oDrv("IC_Name").ToString()
                ' The id is stored as a string. Later reads such as SelectedNode.Tag into an
                ' Integer rely on implicit conversion of that string.
                oNode.Tag = oDrv("IC_NID").ToString()
                oNode.ImageIndex = 0
                oNode.SelectedImageIndex = 1
                ' changes to implement global colour
                If CBool(oDrv("IC_GLOBAL").ToString()) Then
                    If gbShowGlobalColor Then
                        oNode.ForeColor = goGlobalColor
                    End If
                End If
                p_ParentNode.Nodes.Add(oNode)
                oNode = Nothing
            Next
        End If
        ' Any page list belongs to the previous node, so it is dropped.
        cmbPages.Items.Clear()
    End Sub


    ''' <summary>
    ''' Method to fill the tree with classification like conceptual framework
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillClassification()
        Dim sXML As String = ""

        ' Saving data from db to cf.xml and Framework load
        Dim iCFNID As Integer
        Dim sCFName As String
        Dim sCF As String = gsFldrStock & "\CF.xml"

        ' Delete old file if exists
        If (File.Exists(sCF)) Then
            File.Delete(sCF)
        End If

        Dim oDrv As DataRowView
        Dim oDV As DataView
        oDV = ExecuteMethod("Get_IC_CF", New Object() {})

        ' If several rows come back, only the last row's flowchart is kept.
        For Each oDrv In oDV
            sXML = IIf(IsDBNull(oDrv("CF_FlowChart")), "", oDrv("CF_FlowChart").ToString())
        Next
        If (sXML.Length > 0) Then
            Dim fs As New FileStream(sCF, FileMode.Create)
            Dim sw As New StreamWriter(fs)
            sw.Write(sXML)
            sw.Close()
            fs.Close()

            fs = New FileStream(sCF, FileMode.Open)
            Dim xr As New XmlTextReader(fs)
            ' With no resolver, DTDs and external entities referenced by the stored XML are
            ' not fetched.
            xr.XmlResolver = Nothing
            moAddFlow.Nodes.Clear()
            Lassalle.XMLFlow.Serial.XMLToFlow(xr, moAddFlow)
            sw.Close()
            fs.Close()

            ' Node captions are overwritten with the current IC_Name. Each IC_NID renames only
            ' the first node whose Url matches, and nodes without a matching row keep the
            ' caption stored in the XML.
            For Each oDrv In ExecuteMethod("Indicator_GetTreeNodes", New Object() {Queries.ClassificationType.Framework, -1})
                iCFNID = oDrv("IC_NID")
                sCFName = oDrv("IC_Name")
                Dim oCFNode As Lassalle.Flow.Node
                For Each oCFNode In moAddFlow.Nodes
                    If oCFNode.Url = iCFNID Then
                        oCFNode.Text = sCFName
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Method to fill the list view
    ''' </summary>
    ''' <param name="bAvailable">boolean flag to check the selected items to fill list view </param>
    ''' <param name="p_PageNumber">Current page number</param>
    ''' <remarks></remarks>
    Private Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)
        Dim p_ParentNodeTag As Integer
        Dim TreeType As Queries.ClassificationType
        Dim oDrv As DataRowView
        Dim bSuppressPaging As Boolean
        Dim iNode As Integer
        If bAvailable Then

            If mbCFSelected Then
                p_ParentNodeTag = miCFSelected
            Else
                ' With no selected node there is nothing to list.
                If IsNothing(m_tvw.SelectedNode) Then
                    Exit Sub
                End If
                p_ParentNodeTag = m_tvw.SelectedNode.Tag
                ' The layout is resumed at the end of this method.
                lstAvl.SuspendLayout()
            End If
            bSuppressPaging = gbSupressPaging
        Else
            ' -1 with paging suppressed sends every indicator of the current classification to
            ' lstSel. This is how btnTrSelAll selects everything.
            p_ParentNodeTag = -1
            bSuppressPaging = True ' Dont do paging for seleted list
        End If
        ' This is stored before the query, and the page label and combo selection below read
        ' it back.
        goUserSelection.PageNumber = p_PageNumber

        If mbCFSelected Then
            TreeType = Queries.ClassificationType.Framework
        Else
            iNode = Array.IndexOf(m_TvwArray, m_tvw)
            TreeType = CType(iNode.ToString(), Queries.ClassificationType)
        End If

        For Each oDrv In ExecuteMethod("Indicator_GetAvailable", New Object() {p_ParentNodeTag, bSuppressPaging, CInt(TreeType)})
            If goUserSelection.ShowIUS Then
                ' Not bAvailable routes the rows. True fills lstAvl, and False fills lstSel
                ' through the duplicate check in AddToList.
                AddToList(Not bAvailable, oDrv("IUSNID").ToString,
                oDrv("Indicator_Name").ToString(),
                CBool(oDrv("Indicator_Global").ToString),
                oDrv("Unit_Name").ToString(),
                 CBool(oDrv("Unit_Global").ToString),
                  oDrv("Subgroup_Val").ToString(),
                  CBool(oDrv("Subgroup_Val_Global").ToString), True, False)
            Else
                AddToList(Not bAvailable, oDrv("Indicator_NId").ToString, oDrv("Indicator_Name").ToString(),
                CBool(oDrv("Indicator_Global").ToString), "", False, "", False, True, False)
            End If
        Next

        'making the paging buttons visible & Invisible
        'this is a temp solution may be a better logic on clicking the next/ previous button
        If bAvailable Then
            ' The paging controls show whenever the total is anything other than exactly one
            ' page.
            If gbPagingRequired AndAlso bAvailable = True AndAlso giTotalPages <> 1 Then
                pnlPaging.Visible = True
                Dim i As Integer
                ' The combo is filled once per node or search. Callers clear cmbPages when
                ' either changes, so later page moves only re-select within it.
                If cmbPages.Items.Count = 0 Then
                    ' This guards cmbPages_SelectedIndexChanged, which would otherwise call
                    ' FillList again while the combo is being filled and selected.
                    mbFillingPages = True

                    For i = 1 To giTotalPages
                        cmbPages.Items.Add(i)
                    Next
                    ' Page numbers are 1-based and combo indexes 0-based, so page 1 selects
                    ' index 0.
                    cmbPages.SelectedItem = cmbPages.Items(goUserSelection.PageNumber - 1)
                    mbFillingPages = False

                End If


                ' This builds text such as "Page 2 of 5" from the translated words.
                lblPagecount.Text = sPAGETranslation & " " & goUserSelection.PageNumber.ToString & " " & sOFTranslation & " " & giTotalPages.ToString & "  "

            Else
                pnlPaging.Visible = False 'Panel Sub Control label false
            End If
        End If
        ' Done to gat the total count of user selected record when user change the 
        ShowCount()
        lstAvl.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Method to add nodes in to tree nodes
    ''' </summary>
    ''' <param name="p_SelectedList">Boolean flag to identify selected list</param>
    ''' <param name="p_ID">Id of the node</param>
    ''' <param name="p_IndicatorName">Indicator name</param>
    ''' <param name="p_IndicatorGlobal">Globalflag for indicator</param>
    ''' <param name="p_UnitName">Unit name</param>
    ''' <param name="p_UnitGlobal">Globalflag for unit</param>
    ''' <param name="p_SPName">SubgroupValue</param>
    ''' <param name="p_SPGlobal">Globalflag for spname</param>
    ''' <param name="p_NewSelections">booleanflag for selection</param>
    ''' <param name="bAllIndNew">ByvalSboolean flag </param>
    ''' <remarks></remarks>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, ByVal p_IndicatorGlobal As Boolean, ByVal p_UnitName As String, ByVal p_UnitGlobal As Boolean, ByVal p_SPName As String, ByVal p_SPGlobal As Boolean, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllIndNew As Boolean = False)
        Dim oListItem As System.Windows.Forms.ListViewItem
        Dim bAllowAdd As Boolean = True
        'bAllIndNew = True. All indicator are new
        'If all the indicators are new (not redundant) then bAllowAdd
        'should keep its default vaule `True`
        ' bAllIndNew = False. All indicator are not new. its either prev. selected indicators or expanded ones
        If bAllIndNew = False Then
            ' Indicators is a comma-separated id list such as "12,40". The match is on a whole
            ' entry as a string, so "40" is found but "4" is not.
            Dim sIndsSelected() As String = Split(goUserSelection.Indicators, ",")
            Dim iPos As Integer

            If p_SelectedList Then 'If checking fro selected list only 
                iPos = Array.IndexOf(sIndsSelected, p_ID)
                If iPos > -1 Then
                    ' Duplicates are refused only for new selections into lstSel. With
                    ' p_NewSelections False, as AddSelections uses when rebuilding lstSel from
                    ' Indicators, the item is added although its id is already listed, and the
                    ' string is left unchanged. bAllIndNew True skips the check entirely.
                    If p_NewSelections Then
                        bAllowAdd = False
                    End If
                End If
            End If
            sIndsSelected = Nothing
        End If


        If bAllowAdd Then
            oListItem = New System.Windows.Forms.ListViewItem
            ' The UseItemStyleForSubItems property of the listview is set to false so that the forecolor
            'property is applicable for subitems also.
            oListItem.UseItemStyleForSubItems = False
            ' this is used to store the tag value
            oListItem.Tag = p_ID
            oListItem.ImageIndex = Icons_16x16.IMG_IDX_INDICATOR
            oListItem.Text = p_IndicatorName
            ' The global flag survives only as a colour. When gbShowGlobalColor is off nothing
            ' is coloured, so items copied later through ForeColor comparisons come across as
            ' non-global.
            If p_IndicatorGlobal Then
                If gbShowGlobalColor Then
                    oListItem.SubItems(0).ForeColor = goGlobalColor
                End If
            End If

            ' Unit and subgroup subitems exist only in IUS mode. Every reader of SubItems(1)
            ' and SubItems(2) checks ShowIUS first, and so depends on the item having been
            ' built in the same mode.
            If goUserSelection.ShowIUS = True Then
                oListItem.SubItems.Add(p_UnitName)
                If p_UnitGlobal Then
                    If gbShowGlobalColor Then
                        oListItem.SubItems(1).ForeColor = goGlobalColor
                    End If
                End If
                oListItem.SubItems.Add(p_SPName)
                If p_SPGlobal Then
                    If gbShowGlobalColor Then
                        oListItem.SubItems(2).ForeColor = goGlobalColor
                    End If
                End If
            End If


            If p_SelectedList Then
                lstSel.Items.Add(oListItem)
            Else
                lstAvl.Items.Add(oListItem)
            End If
            oListItem = Nothing
            ' This is set on every add, to either list.
            gbChangeDataview = True

            'Add to variable if adding to selected list
            If p_SelectedList Then
                If p_NewSelections Then
                    If goUserSelection.Indicators.Length > 0 Then
                        goUserSelection.Indicators = goUserSelection.Indicators & ","
                    End If
                    ' The comma is added only when the string is not empty. For example,
                    ' "12,40" plus new id 7 becomes "12,40,7", and an empty string plus 7
                    ' becomes "7".
                    goUserSelection.Indicators = goUserSelection.Indicators & p_ID 'only if its a new
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Method to add selection to the list 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSelections()
        Dim oDV As DataView
        Dim oDrv As DataRowView
        If goUserSelection.Indicators.Length = 0 Then
            Exit Sub
        End If

        oDV = ExecuteMethod("Indicator_GetSelections", New Object() {goUserSelection.Indicators, True})


        ' populate selected hashtable with iusn
        Dim sIndsSelected() As String = Split(goUserSelection.Indicators, ",")

        If IsNothing(oDV) = False Then
            For Each oDrv In oDV
                If goUserSelection.ShowIUS Then
                    AddToList(True, oDrv("IUSNID").ToString(), oDrv("Indicator_Name").ToString(), CBool(oDrv("Indicator_Global").ToString),
                                            oDrv("Unit_Name").ToString(), CBool(oDrv("Unit_Global").ToString),
                                                oDrv("Subgroup_Val").ToString,
                                                CBool(oDrv("Subgroup_Val_Global").ToString), False, False)
                Else
                    AddToList(True, oDrv("Indicator_NId").ToString(), oDrv("Indicator_Name").ToString(), CBool(oDrv("Indicator_Global").ToString), "", False, "", False, False, False)
                End If
            Next
        End If

        sIndsSelected = Nothing

        ShowCount()

    End Sub

    ''' <summary>
    ''' Function to handle various selections 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReloadSelections()
        lstSel.Items.Clear()
        AddSelections()
    End Sub

    ''' <summary>
    ''' Method which creates treeview multiples
    ''' </summary>
    ''' <param name="p_Classification"></param>
    ''' <param name="breloadTreeView"></param>
    ''' <remarks></remarks>
    Private Sub CreateTreeView(ByVal p_Classification As Queries.ClassificationType, Optional ByVal breloadTreeView As Boolean = False)
        Dim bExists As Boolean = False
        Dim iClassCount As Integer
        ' The name is "tvw" plus the enum name, e.g. "tvwTheme". The existence check below and
        ' ShowInformation's lowercase Select both match on it.
        Dim sName As String = "tvw" & [Enum].GetName(GetType(Queries.ClassificationType), p_Classification)
        Dim myTVW As RTLTreeView

        ' The framework uses one AddFlow control and never occupies an m_TvwArray slot.
        If p_Classification = Queries.ClassificationType.Framework Then
            If IsNothing(moAddFlow) = True Then
                moAddFlow = New Lassalle.Flow.AddFlow()
            End If

            With moAddFlow
                pnlTree.Controls.Add(moAddFlow)
                .Dock = DockStyle.Fill
                .Cursor = Cursors.Hand

                .SelectionHandleSize = HandleSize.None
                .MouseAction = MouseAction.Selection
                .CanMoveNode = False
                .CanLabelEdit = False
                .CanDrawNode = False
                .CanDrawLink = False
                .CanChangeOrg = False
                .CanChangeDst = False
                .CanSizeNode = False
                .CanStretchLink = False
                .Grid.Draw = False
                .BackColor = Color.White

                AddHandler moAddFlow.MouseDown, AddressOf addFlow_CF_MouseDown
                AddHandler moAddFlow.MouseMove, AddressOf addFlow_CF_MouseMove

                .CursorSetting = CursorSetting.AllDirections
                .DefLinkProp.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot

                .Visible = True
                .BringToFront()
            End With

            Exit Sub
        End If


        bExists = False

        'Check and clear the classification based on parameter
        If breloadTreeView = True Then
            ' A reload removes every tree, not only the requested one.
            For iClassCount = 0 To 6
                If IsNothing(m_TvwArray(iClassCount)) = False Then
                    pnlTree.Controls.Remove(m_TvwArray(iClassCount))
                    m_TvwArray(iClassCount) = Nothing
                End If
            Next
        End If

        ' Check the classification whether it is already created or not
        For iClassCount = 0 To 6
            If IsNothing(m_TvwArray(iClassCount)) = False Then
                If m_TvwArray(iClassCount).Name = sName Then
                    bExists = True
                    Exit For
                End If
            End If
        Next iClassCount

        ' If the classification is not created in the form  then create and place that in array of 
        ' classification
        If bExists = False Then
            myTVW = New RTLTreeView
            pnlTree.Controls.Add(myTVW)
            With myTVW
                .Name = sName
                .Mirrored = gbRTL
                .BorderStyle = BorderStyle.None
                ' Scrolling is switched on after the first user selection in tvw_AfterSelect.
                .Scrollable = False
                .Dock = DockStyle.Fill
                .Cursor = Cursors.Hand
                .Visible = True
                .BringToFront()

                ' makes sure that the node is selected when navigating between one list box and another
                .HideSelection = False
            End With
            ' This keeps the slot-equals-type rule that FillTree and FillList depend on.
            m_TvwArray(CType(p_Classification, Integer)) = myTVW
            AddHandler myTVW.AfterSelect, AddressOf tvw_AfterSelect
        Else
            m_TvwArray(iClassCount).Mirrored = gbRTL
            m_TvwArray(iClassCount).BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Method to format list view bz setting its row height and column heights 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormatListViews()

        lstAvl.SmallImageList = goFrmMain.imgLst_16x16
        lstSel.SmallImageList = goFrmMain.imgLst_16x16

        lstAvl.ContextMenu = goFrmMain.mnu_CtxAvl
        lstSel.ContextMenu = goFrmMain.mnu_CtxSel

        lstAvl.Columns.Clear()
        lstSel.Columns.Clear()

        lstAvl.Items.Clear()
        lstSel.Items.Clear()
        lstAvl.LabelWrap = True
        lstSel.LabelWrap = True

        lstAvl.Cursor = Cursors.Hand
        lstSel.Cursor = Cursors.Hand

        lstSel.BackColor = System.Drawing.ColorTranslator.FromHtml(gsSelListBGColor)

        If gbDockHorizontally = True Then
            SpltSel.Dock = DockStyle.Top

            pnlAvl.Dock = DockStyle.Top
            pnlAvl.Width = Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltTree.Width
            pnlSel.Width = pnlAvl.Width
        Else
            SpltSel.Dock = DockStyle.Left

            pnlAvl.Dock = DockStyle.Left

            ' For example, a 1280 screen with a 256 tree and two 4-pixel splitters gives (1280
            ' - 256 - 4 - 4) / 2 = 508 for each list panel.
            pnlAvl.Width = (Screen.PrimaryScreen.WorkingArea.Width - pnlTree.Width - SpltSel.Width - SpltTree.Width) / 2
            pnlSel.Width = pnlAvl.Width

        End If


        Dim oDoc As XmlDocument
        oDoc = GetLanguageFile()
        If goUserSelection.ShowIUS = True Then
            btnIUS.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IUS_down.png")
            ' This sets an initial 50/24/24 split. ResizeColumnWidths, called at the end,
            ' resets it to 50/25/25.
            lstAvl.Columns.Add(GetLngStringValue(oDoc, "INDICATOR"), CInt(pnlAvl.Width * 0.5), HorizontalAlignment.Left)
            lstAvl.Columns.Add(GetLngStringValue(oDoc, "UNIT"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)
            lstAvl.Columns.Add(GetLngStringValue(oDoc, "SUBGROUP"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)

            lstSel.Columns.Add(GetLngStringValue(oDoc, "INDICATOR"), CInt(pnlSel.Width * 0.5), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oDoc, "UNIT"), CInt(pnlSel.Width * 0.24), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oDoc, "SUBGROUP"), CInt(pnlSel.Width * 0.24), HorizontalAlignment.Left)
        Else
            btnIUS.Image = System.Drawing.Image.FromFile(gsFldrCommonImages & "IUS_normal.png")
            lstAvl.Columns.Add(GetLngStringValue(oDoc, "INDICATOR"), CInt(pnlAvl.Width * 0.95), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oDoc, "INDICATOR"), CInt(pnlSel.Width * 0.95), HorizontalAlignment.Left)
        End If

        ResizeColumnWidths()
        oDoc = Nothing
    End Sub

    ''' <summary>
    ''' this procedure checks the state of show IUS and sets the col widths and col headings accordingly
    ''' </summary>
    ''' <remarks>
    ''' this procedure takes no params
    ''' </remarks>
    Private Sub ResizeColumnWidths()
        Dim iTemp As Integer = 0
        Dim ex As Exception
        Try
            If goUserSelection.ShowIUS = True Then 'Resize with IUSN
                If lstAvl.Columns.Count > 0 Then
                    If lstAvl.Items.Count > 0 Then
                        iTemp = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth()
                    End If
                    ' A 400-pixel panel with a 17-pixel scrollbar gives columns of 200, 100
                    ' and 83. The scrollbar width is taken off the last column only when the
                    ' list has items. IUS mode needs three columns, and an index error is
                    ' caught below.
                    lstAvl.Columns(0).Width = CInt(pnlAvl.Width * 0.5)
                    lstAvl.Columns(1).Width = CInt(pnlAvl.Width * 0.25)
                    lstAvl.Columns(2).Width = CInt(pnlAvl.Width * 0.25) - iTemp
                End If

                If lstSel.Columns.Count > 0 Then
                    iTemp = 0
                    If lstSel.Items.Count > 0 Then
                        iTemp = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth()
                    End If
                    lstSel.Columns(0).Width = CInt(pnlSel.Width * 0.5)
                    lstSel.Columns(1).Width = CInt(pnlSel.Width * 0.25)
                    lstSel.Columns(2).Width = CInt(pnlSel.Width * 0.25) - iTemp
                End If

            Else 'Resize without IUSN

                If lstAvl.Columns.Count > 0 Then
                    'Allow space for the vertical scroll bar if visible
                    iTemp = 0
                    If lstAvl.Items.Count > 0 Then
                        iTemp = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth()
                    End If

                    ' Without IUS the single column fills the panel, less the scrollbar when
                    ' the list has items.
                    lstAvl.Columns(0).Width = pnlAvl.Width - iTemp
                End If

                If lstSel.Columns.Count > 0 Then
                    iTemp = 0
                    If lstSel.Items.Count > 0 Then
                        iTemp = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth()
                    End If
                    lstSel.Columns(0).Width = pnlSel.Width - iTemp

                End If
            End If
        Catch ex
        End Try

    End Sub

    ''' <summary>
    ''' Method to get datatable from list view coluymns
    ''' </summary>
    ''' <param name="oLstView"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim aPrimaryKey(0) As DataColumn
        Dim dt As New DataTable
        With dt
            If goUserSelection.ShowIUS = True Then
                ' The id column is a unique primary key, so a repeated tag in lstSel throws on
                ' Rows.Add. Tags must also convert to Integer.
                aPrimaryKey(0) = .Columns.Add("IUSNId", GetType(Integer))
                aPrimaryKey(0).Unique = True
                .PrimaryKey = aPrimaryKey
                .Columns.Add("Indicator_Name", GetType(String))
                .Columns.Add("Indicator_Global", GetType(Boolean))
                .Columns.Add("Unit_Name", GetType(String))
                .Columns.Add("Unit_Global", GetType(Boolean))
                .Columns.Add("Subgroup_Val", GetType(String))
                .Columns.Add("Subgroup_Val_Global", GetType(Boolean))
            Else
                aPrimaryKey(0) = .Columns.Add("Indicator_NId", GetType(Integer))
                aPrimaryKey(0).Unique = True
                .PrimaryKey = aPrimaryKey
                .Columns.Add("Indicator_Name", GetType(String))
                .Columns.Add("Indicator_Global", GetType(Boolean))
            End If
        End With

        Dim dtNewRow As DataRow
        Dim iCounter As Integer

        For iCounter = 0 To lstSel.Items.Count - 1
            dtNewRow = dt.NewRow()
            If goUserSelection.ShowIUS = True Then
                dtNewRow("IUSNId") = lstSel.Items.Item(iCounter).Tag
                dtNewRow("Indicator_Name") = lstSel.Items.Item(iCounter).Text
                ' The global flags are always written False here.
                dtNewRow("Indicator_Global") = False
                dtNewRow("Unit_Name") = lstSel.Items.Item(iCounter).SubItems(1).Text
                dtNewRow("Unit_Global") = False
                dtNewRow("Subgroup_Val") = lstSel.Items.Item(iCounter).SubItems(2).Text
                dtNewRow("Subgroup_Val_Global") = False
            Else
                dtNewRow("Indicator_NId") = lstSel.Items.Item(iCounter).Tag
                dtNewRow("Indicator_Name") = lstSel.Items.Item(iCounter).Text
                dtNewRow("Indicator_Global") = False
            End If
            dt.Rows.Add(dtNewRow)
        Next
        ' Rows are marked Unchanged before they are handed to the export.
        dt.AcceptChanges()
        Dim ds As New DataSet
        ds.Tables.Add(dt)

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Function is called when clicked on "Remove All" 
    ''' from contextmenu or toolbar
    ''' Function is also called when contextmenu item "Remove Highlighted" is clicked or by double click on an selected item from list view 
    ''' </summary>
    ''' <remarks>it goes through the selected item collection, removes highlighted items one by one.
    ''' and then resets the indicator selection to whatever remains</remarks>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        Dim oLstVwItem As System.Windows.Forms.ListViewItem
        If bHighlighted = True Then
            ' The highlighted rows are removed, then Indicators is rebuilt from whatever
            ' remains.
            For Each oLstVwItem In lstSel.SelectedItems
                oLstVwItem.Remove()
            Next
            UpdateUserSelectionsForIndicator()

        Else
            'if we clear all from selected then clear indicator userselection property             
            goUserSelection.Indicators = ""
            lstSel.Items.Clear()

        End If
        ShowCount()
        gbChangeDataview = True
    End Sub

    ''' <summary>
    ''' When user updates the indicator list box this method updates the indicator values of the user selection
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateUserSelectionsForIndicator()
        '  This procedure gets called from various places hence put any common code here.
        goUserSelection.Indicators = ""
        ' The ids are rebuilt in display order, so tags 5 and 9 give "5,9".
        For Each olstviewitem As System.Windows.Forms.ListViewItem In lstSel.Items

            If goUserSelection.Indicators.Length > 0 Then
                goUserSelection.Indicators = goUserSelection.Indicators & ","
            End If
            goUserSelection.Indicators = goUserSelection.Indicators & olstviewitem.Tag.ToString

        Next olstviewitem
    End Sub

    ''' <summary>
    ''' Function to get and return the count
    ''' </summary>
    ''' <param name="bReturn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        'Return the count if bReturn is true
        If bReturn Then
            ' Only the count is returned and the labels are untouched. The other branch
            ' returns the Integer default, 0.
            Return miAvlLstCount
        Else
            If lstAvl.Items.Count > 0 Then
                ' The available label shows miAvlLstCount, not the number of items on screen.
                ' Callers set it from giRecordCount or by counting search rows. An empty list
                ' shows no number.
                SetLabelPanel(lblPanAvl, "AVAILABLE", miAvlLstCount)
            Else
                SetLabelPanel(lblPanAvl, "AVAILABLE", "")

            End If
            If lstSel.Items.Count > 0 Then
                SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count)
            Else
                SetLabelPanel(lblPanSel, "SELECTED", "")
            End If
        End If

    End Function

    ''' <summary>
    ''' Method to show the information sheet
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowInformation()
        Dim oInf As frmInformation = Nothing
        Dim oTVW As System.Windows.Forms.TreeView

        ' The names matched here come from CreateTreeView ("tvw" plus the classification) and
        ' from the designer's list names.
        Select Case Me.ActiveControl.Name.ToLower
            Case "tvwsector", "tvwgoal", "tvwtheme", "tvwinstitution", "tvwconvention", "tvwframework"
                oTVW = Me.ActiveControl
                If IsNothing(oTVW.SelectedNode) Then
                    Exit Sub
                Else
                    ' Root nodes (-1) have no information sheet.
                    If oTVW.SelectedNode.Tag <> -1 Then
                        oInf = New frmInformation()
                        oInf.SetParams(Queries.InformationSheets.IndicatorInfo, oTVW.SelectedNode.Tag,,,, True)
                    Else
                        Exit Sub
                    End If
                End If
            Case "tvwsource"
                Dim tree As System.Windows.Forms.TreeView

                tree = Me.ActiveControl
                If IsNothing(tree.SelectedNode) = False Then
                    If tree.SelectedNode.Tag <> -1 Then
                        oInf = New frmInformation()
                        ' Source trees pass the tag in a different argument position from the
                        ' indicator trees.
                        oInf.SetParams(Queries.InformationSheets.SourceInfo,,, tree.SelectedNode.Tag,, True)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

            Case "lstavl"
                ' The count is used as a condition. Any nonzero count opens the sheet for the
                ' first selected item.
                If lstAvl.SelectedItems.Count Then
                    oInf = New frmInformation()
                    oInf.SetParams(Queries.InformationSheets.IndicatorInfo, CInt(lstAvl.SelectedItems(0).Tag))
                Else
                    Exit Sub
                End If
            Case "lstsel"
                If lstSel.SelectedItems.Count Then
                    oInf = New frmInformation()
                    oInf.SetParams(Queries.InformationSheets.IndicatorInfo, CInt(lstSel.SelectedItems(0).Tag))
                Else
                    Exit Sub
                End If
            Case Else
                Exit Sub
        End Select

        If oInf Is Nothing Then
            Exit Sub
        Else
            oInf.ShowDialog()
            oInf = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Method to get the loading position
    ''' </summary>
    ''' <param name="bAvlList">Boolean flag to distinguish avaialable list</param>
    ''' <returns>Loading position value</returns>
    ''' <remarks></remarks>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Integer
        Dim iTemp As Integer

        ' True clears the available list and returns 0. False returns the selected count
        ' without clearing anything.
        If bAvlList Then
            iTemp = 0
            lstAvl.Items.Clear()
        Else
            iTemp = lstSel.Items.Count
        End If

        Return iTemp
    End Function

    ''' <summary>
    ''' to show the classifications all together
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ShowClassifications()
        Me.SuspendLayout()
        Dim sTreeOrder() As String
        Dim bFirstFound As Boolean = True
        lblSector.Visible = False
        lblGoal.Visible = False
        lblsepGoal.Visible = False
        lblCF.Visible = False
        lblsepCF.Visible = False
        lblTheme.Visible = False
        lblsepTheme.Visible = False
        lblInstitution.Visible = False
        lblsepInstitution.Visible = False
        lblConvention.Visible = False
        lblsepConvention.Visible = False
        lblSource.Visible = False
        lblsepSource.Visible = False

        ' gsVisibleTrees holds "1" for each shown classification, in the order Sector, Goal,
        ' CF, Theme, Source, Institution, Convention. This is the same order as the label
        ' Tags, so "1,0,1,0,0,0,0" shows Sector and CF. A shorter string throws at the first
        ' missing entry, and the Catch leaves the rest hidden.
        sTreeOrder = Split(gsVisibleTrees, ",")
        Try
            'Shows A label only if it is visible and makes invisible if it is not visible
            'Similarly its corresponding sepration labels
            If sTreeOrder(0) = "1" Then
                lblSector.Visible = True
            End If
            ' Each shown label is placed right after the previous shown one. The chain starts
            ' at lblSector even when Sector is hidden, so the first shown label starts after
            ' Sector's space.
            Dim oPrevLabel As Label = lblSector
            If sTreeOrder(1) = "1" Then
                ' For Goal
                lblsepGoal.Visible = True
                lblsepGoal.Left = oPrevLabel.Left + oPrevLabel.Width

                lblGoal.Visible = True
                lblGoal.Left = lblsepGoal.Left + lblsepGoal.Width

                oPrevLabel = lblGoal
            End If

            If sTreeOrder(2) = "1" Then
                'For Conceptual Framework
                lblsepCF.Visible = True
                lblsepCF.Left = oPrevLabel.Left + oPrevLabel.Width

                lblCF.Visible = True
                lblCF.Left = lblsepCF.Left + lblsepCF.Width

                oPrevLabel = lblCF
            End If

            If sTreeOrder(3) = "1" Then
                ' For Theme
                lblsepTheme.Visible = True
                lblsepTheme.Left = oPrevLabel.Left + oPrevLabel.Width

                lblTheme.Visible = True
                lblTheme.Left = lblsepTheme.Left + lblsepTheme.Width
                oPrevLabel = lblTheme
            End If

            If sTreeOrder(4) = "1" Then
                ' For Source
                lblsepSource.Visible = True
                lblsepSource.Left = oPrevLabel.Left + oPrevLabel.Width

                lblSource.Visible = True
                lblSource.Left = lblsepSource.Left + lblsepSource.Width

                oPrevLabel = lblSource
            End If

            If sTreeOrder(5) = "1" Then
                ' For Institution
                lblsepInstitution.Visible = True
                lblsepInstitution.Left = oPrevLabel.Left + oPrevLabel.Width

                lblInstitution.Visible = True
                lblInstitution.Left = lblsepInstitution.Left + lblsepInstitution.Width

                oPrevLabel = lblInstitution
            End If

            If sTreeOrder(6) = "1" Then
                lblsepConvention.Visible = True
                lblsepConvention.Left = oPrevLabel.Left + oPrevLabel.Width

                lblConvention.Visible = True
                lblConvention.Left = lblsepConvention.Left + lblsepConvention.Width

                oPrevLabel = lblConvention
            End If

        Catch ex As Exception

        End Try
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Method to expand first node 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExpandRootNode(ByVal oNode As System.Windows.Forms.TreeNode)
        Dim iCount As Integer = 0

        ' Nothing expands the first root of every created tree. A node instead expands each
        ' ancestor up to the root.
        If IsNothing(oNode) Then
            For iCount = 0 To 6
                If IsNothing(m_TvwArray(iCount)) = False Then
                    If m_TvwArray(iCount).Nodes.Count > 0 Then
                        m_TvwArray(iCount).Nodes(0).Expand()
                    End If
                End If
            Next

        Else
            If IsNothing(oNode.Parent) = False Then
                oNode.Parent.Expand()
                ExpandRootNode(oNode.Parent)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Method for initializing the list view when load
    ''' </summary>
    ''' <param name="bReloadTreeView">reload treeview flag</param>
    ''' <remarks></remarks>
    Public Sub InitializeDataControls(Optional ByVal bReloadTreeView As Boolean = False)

        ' The lists are cleared and formatted before AddSelections refills lstSel from
        ' Indicators. The reverse order would wipe the reloaded selection.
        FormatListViews()
        AddSelections()

        CreateTreeView(geDefaultTree, bReloadTreeView)

        Try
            ' This slot is Nothing when the default is the framework.
            m_TvwArray(CType(geDefaultTree, Integer)).Nodes.Clear()
        Catch ex As Exception
        End Try


        ' Get nodes for default Tree (cf or a tree from it's tag)
        If geDefaultTree = Queries.ClassificationType.Framework Then
            mbCFSelected = True
            FillClassification()
        Else
            mbCFSelected = False
            FillTree(m_TvwArray(CType(geDefaultTree, Integer)))

        End If

        HighlightClassification(geDefaultTree)
    End Sub

    ''' <summary>
    ''' Method to highlight the clicked nodes 
    ''' </summary>
    ''' <param name="iTag">Tag id of the node</param>
    ''' <remarks></remarks>
    Public Sub HighlightClassification(ByVal iTag As Integer)
        ' The cases follow the label Tags and the m_TvwArray slot numbering.
        Select Case iTag
            Case 0
                lblSector.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 1
                lblGoal.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 2
                lblCF.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 3
                lblTheme.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 4
                lblSource.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 5
                lblInstitution.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)
            Case 6
                lblConvention.ForeColor = System.Drawing.ColorTranslator.FromHtml(gsLabelSelColor)

        End Select
    End Sub

    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
       lstSel.DragDrop
        ' The data is the SelectedItems collection that lstAvl_ItemDrag starts the drag with.
        Dim myListView As System.Windows.Forms.ListView.SelectedListViewItemCollection = _
                        CType(e.Data.GetData(e.Data.GetFormats()(0), True), System.Windows.Forms.ListView.SelectedListViewItemCollection)
        Dim oLItm As System.Windows.Forms.ListViewItem
        Dim bGlobalInd As Boolean = False
        Dim sUnit As String = ""
        Dim bGlobalUnit As Boolean = False
        Dim sSP As String = ""
        Dim bGlobalSP As Boolean = False

        For Each oLItm In myListView
            bGlobalInd = False
            bGlobalUnit = False
            bGlobalSP = False
            ' The global flags are read back from the item colours.
            If oLItm.SubItems(0).ForeColor.Equals(goGlobalColor) Then
                bGlobalInd = True
            End If
            If goUserSelection.ShowIUS Then
                sUnit = oLItm.SubItems(1).Text
                If oLItm.SubItems(1).ForeColor.Equals(goGlobalColor) Then
                    bGlobalUnit = True
                End If
                sSP = oLItm.SubItems(2).Text
                If oLItm.SubItems(2).ForeColor.Equals(goGlobalColor) Then
                    bGlobalSP = True
                End If
            End If
            ' The default arguments apply the duplicate check, so items already selected are
            ' skipped.
            AddToList(True, oLItm.Tag.ToString, oLItm.SubItems(0).Text, bGlobalInd, sUnit, bGlobalUnit, sSP, bGlobalSP)
        Next oLItm

        ShowCount()

    End Sub

    ''' <summary>
    ''' Method to drag and drop the items between the list boxex
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
        lstSel.DragEnter

        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' KeyState 1 is the left mouse button alone, which gives Copy. Any other button or
            ' modifier state gives Move.
            If CInt(e.KeyState) = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            ' Data without a text format, such as the item collection from lstAvl, is accepted
            ' with every effect.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
    End Sub

#Region "Paging Functions"
    ''' <summary>
    ''' Method to navigate next page
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        ' This also exits when the combo is empty, since SelectedIndex and Count - 1 are then
        ' both -1.
        If cmbPages.SelectedIndex = cmbPages.Items.Count - 1 Then
            Exit Sub
        End If
        cmbPages.SelectedIndex += 1
    End Sub

    ''' <summary>
    ''' Method to navigate last page
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub imgLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgLast.Click
        cmbPages.SelectedIndex = cmbPages.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Method to handle the page index change in combo box
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub cmbPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPages.SelectedIndexChanged
        If mbFillingPages = True Then
            Exit Sub
        End If
        lstAvl.Items.Clear()
        ' The index is turned into a page number, so index 2 loads page 3.
        FillList(True, cmbPages.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Method to navigate first page
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub imgFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgFirst.Click
        cmbPages.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' method to navigate previous page
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub imgPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPrevious.Click
        ' This exits on the first page (index 0) and when nothing is selected (index -1).
        If (cmbPages.SelectedIndex - 1) < 0 Then
            Exit Sub
        End If
        cmbPages.SelectedIndex -= 1
    End Sub


#End Region

#End Region

End Class
