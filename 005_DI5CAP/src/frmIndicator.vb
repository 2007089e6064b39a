' Lets the user pick indicators for a report, or indicator-unit-subgroup rows when ShowIUS is on.
' A classification tree, filled level by level, feeds an available list view, and chosen items go
' to a grid that also holds an optional round-off value per row. Activation reloads everything
' when the selected file changes. It restores earlier picks from an XML file in the Data folder
' or, for saved reports, from sXMLFilePath. AddToList is the shared entry for both lists and keeps
' the comma-separated userSelection.Indicators string in step with the grid. Leaving through the
' navigation bar writes the grid back to the report object and the XML file.
Option Explicit On
Imports DI5_CustomReport.DataHelper
Imports Infragistics.Win.UltraWinGrid
Imports Galtario.Userinterface
Imports Galtario.Userinterface.Queries
Imports System.Data
Imports System.Windows.Forms.MdiClient
Imports System.ComponentModel
Imports System.Xml
Imports Utility
Partial Public Class frmIndicator

    ' Member Variables
    Private m_MaxLevel As Integer = 0
    Private m_DeletePressed As Boolean = False
    Private moLoadItm As ListViewItem
    ''' <summary>
    ''' Guard for ActivateForm: set when its body first runs and cleared only by the Activated
    ''' handler when a different file is chosen, so the full reload happens once per file.
    ''' </summary>
    Private bProcessing As Boolean
    Private mbByName As Boolean
    ''' <summary>
    ''' File the form was last loaded for; compared with gsLastSelectedFile on each activation to
    ''' decide whether to reload.
    ''' </summary>
    Private msLastFilePath As String
    Private mbSearchOn As Boolean

    ''' <summary>
    ''' Image index given to tree nodes for their selected state.
    ''' </summary>
    Const glDE_ICON As Int32 = 1

    ''' <summary>
    ''' Tree views indexed by ClassificationType value; CreateTreeView searches it by name before
    ''' making a new one.
    ''' </summary>
    Private m_TvwArray(ClassificationType.DataElementGroup) As RTLTreeView

    ''' <summary>
    ''' Data set whose first table is the grid's data source; CreateGridColumns replaces it, so a
    ''' mode change or Remove All discards every earlier row.
    ''' </summary>
    Dim mdts As DataSet
    ''' <summary>
    ''' When True, ActivateForm restores picks from the selection XML file; it is cleared after one
    ''' load and set again only for non-saved reports when the file changes.
    ''' </summary>
    Dim mbLoadSelections As Boolean = False
    Private msTempIndicators As String = String.Empty 'hold the value of previous selection. In case no selection change.
    ''' <summary>
    ''' Records whether the arrow images are currently rotated, because RotateFlip changes the image
    ''' itself and a second rotation would undo the first.
    ''' </summary>
    Private mbArrowsFlipped As Boolean = False
    ''' <summary>
    ''' Created on first use and reused, so later language passes only replace the tooltip texts.
    ''' </summary>
    Private moToolTip As ToolTip

    ''' <summary>
    ''' Grid column names, empty until ApplyUserPreferences sets them; that must happen before
    ''' CreateGridColumns or AddToGrid run, since both use them as DataTable column names.
    ''' </summary>
    Dim COL_INDICATOR As String = String.Empty
    Dim COL_UNIT As String = String.Empty
    Dim COL_SUBGROUP As String = String.Empty
    Dim COL_DECIMAL As String = String.Empty


    ''' <summary>
    ''' In right-to-left mode the panels, lists and splitters are mirrored and each arrow image is
    ''' turned 180 degrees; mbArrowsFlipped is set so ApplyLanguageSettings does not turn them back.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If gbRTL Then
            pnlBottom.Mirrored = gbRTL
            trvIndicator.Mirrored = gbRTL
            lstAvl.Mirrored = gbRTL
            pnlSelTop.Mirrored = gbRTL
            pnlAvlTop.Mirrored = gbRTL
            pnlTreeTop.Mirrored = gbRTL
            ucDI5NavigationBar.diprop_RTL = gbRTL
            splAvl.Mirrored = gbRTL
            splTrv.Mirrored = gbRTL
            btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = True
        End If

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Form State, Layout, Activate initialization functions "

    ''' <summary>
    ''' Reloads only when the globally selected file differs from the one last shown. Saved reports
    ''' lock the IUS toggle and Select All and skip restoring from XML. After ActivateForm, the
    ''' current selection string is stored in msTempIndicators, which the navigation handlers
    ''' compare with the saved selection to set gbDataChanged. Grid captions are refreshed on every
    ''' activation, reloaded or not.
    ''' </summary>
    Private Sub FrmDE_Area_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Activated

        goFrmMain.ResetMDIForm()
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        If gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            ' Clearing the guard lets ActivateForm run its full reload for the new file.
            Me.bProcessing = False

            If bIsSavedReport Then
                Me.btnIUS.Enabled = False
                Me.cmdSelectAll.Enabled = False
                Me.mbLoadSelections = False
            Else
                Me.mbLoadSelections = True
            End If

            Me.ActivateForm()
            Me.msLastFilePath = gsLastSelectedFile
            Me.msTempIndicators = report.capreport.getSelectedIUSNids(report.capreport.DataHelper)
        End If

        Me.Cursor = Cursors.Default

        Me.ApplyLanguageSettingsToGrid()
    End Sub

    ''' <summary>
    ''' Load runs before the first Activated event, so column names and navigation text are ready
    ''' before ActivateForm builds the grid.
    ''' </summary>
    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load

        Me.ApplyUserPreferences()
        mbByName = True
        AppGeneral.LoadToolbar(ucDI5ToolBar, True)
    End Sub

    ''' <summary>
    ''' Splits the form width into three equal panels: a width of 900 gives 300 to each of the tree,
    ''' available and selected panels, and the grid follows the available panel. A width of 0 or
    ''' less is skipped, and any layout exception is ignored.
    ''' </summary>
    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Resize
        If Me.Width <= 0 Then
            Exit Sub
        End If

        Try
            pnlTreeView.Width = Me.Width / 3
            pnlAvl.Width = Me.Width / 3
            pnlSel.Width = Me.Width / 3
            Grid_Sel.Width = pnlAvl.Width
        Catch ex As Exception

        End Try
    End Sub

#End Region 'Form State, Layout initialization functions


    ''' <summary>
    ''' Does nothing for saved reports. Otherwise the node's children are loaded on demand and the
    ''' available list is rebuilt from the node's Tag. In IUS mode each item's ID is the IUSNID and
    ''' its Tag the three GIDs joined by " || ", for example "I1 || U1 || S1". Otherwise the ID is
    ''' the indicator NID and the Tag its GID.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvIndicator.AfterSelect, trvArea.AfterSelect

        If bIsSavedReport Then

        Else


            Dim sVal As String = String.Empty
            mbSearchOn = False

            ' Selections made by code rather than by mouse or keyboard end here, so only user
            ' clicks reload the list.
            If e.Action <> TreeViewAction.ByMouse AndAlso e.Action <> TreeViewAction.ByKeyboard Then
                Exit Sub
            End If

            FillTree(e.Node)
            e.Node.Expand()

            ' The query base is prepared before asking for the indicators under this node.
            report.capreport.DataHelper.setQueryBase()
            Dim oTable As DataView = report.capreport.DataHelper.GetIndicatorAvailable(CInt(e.Node.Tag), True, ClassificationType.DataElementGroup)

            Dim row As DataRowView

            lstAvl.Items.Clear()


            For Each row In oTable


                If report.capreport.DataHelper.userSelection.ShowIUS Then
                    sVal = row("Indicator_GId").ToString & " || " & row("Unit_GId").ToString & " || " & row("Subgroup_Val_GId").ToString
                    AddToList(False, row("IUSNID").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), row("Unit_Name").ToString, CBool(row("Unit_Global").ToString), row("Subgroup_Val").ToString, CBool(row("Subgroup_Val_Global").ToString), True, False, sVal)
                Else
                    sVal = row("Indicator_GId").ToString
                    AddToList(False, row("Indicator_Nid").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), "", False, "", False, True, False, sVal)
                End If

            Next row

            ShowCount()

        End If

    End Sub

#Region " List Button Event handlers "
    ''' <summary>
    ''' Sorting is handed to ApplyColumnSort with the clicked column index.
    ''' </summary>
    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Copies every available item to the selected side through AddToList with p_SelectedList True,
    ''' which skips IDs already in userSelection.Indicators. Global flags are recovered by comparing
    ''' item and sub-item colours with goGlobalColor, and the stored GID string travels in Tag. An
    ''' empty list resets the cursor and returns at once.
    ''' </summary>
    Public Sub Add_All(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnavltopselectall.Click

        Me.Cursor = Cursors.WaitCursor

        If lstAvl.Items.Count = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim itm As ListViewItem

        For Each itm In lstAvl.Items
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                ' Sub-items 1 and 2 exist only when the list was built in IUS mode, which is why
                ' this branch depends on ShowIUS.
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(1).Text, IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(2).Text, IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False, itm.Tag.ToString)
            Else
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, itm.Tag.ToString)
            End If
        Next

        ShowCount()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same steps as Add_All, but only for the highlighted items; with nothing highlighted only the
    ''' counts are refreshed.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAvlTopSelectHighLighted.Click

        Me.Cursor = Cursors.WaitCursor

        Dim itm As ListViewItem

        For Each itm In lstAvl.SelectedItems
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(1).Text, IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(2).Text, IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False, itm.Tag.ToString)
            Else
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, itm.Tag.ToString)
            End If
        Next

        ShowCount()

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Column widths follow the selected panel's size.
    ''' </summary>
    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Remove All rebuilds the grid as an empty table.
    ''' </summary>
    Public Sub SelClearAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        RemoveFromSelected(True)
    End Sub
    ''' <summary>
    ''' Removes only the active grid row.
    ''' </summary>
    Private Sub SelClearHighlighted(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.Click
        RemoveFromSelected()
    End Sub

    ''' <summary>
    ''' Double-click adds the highlighted items, like Add_Highlighted but without the wait cursor.
    ''' </summary>
    Private Sub list_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick
        Dim itm As ListViewItem
        For Each itm In lstAvl.SelectedItems
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(1).Text, IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(2).Text, IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False, itm.Tag.ToString)
            Else
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, itm.Tag.ToString)
            End If
        Next
        ShowCount()

    End Sub

    ''' <summary>
    ''' Enter on the available list adds its highlighted items, and Ctrl+A marks every item of the
    ''' sending list view as selected; A without Ctrl is ignored.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, Control).Name.ToLower = "lstavl" Then
                    Add_Highlighted(Nothing, Nothing)
                End If
                If CType(sender, Control).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If

            Case Keys.Delete
                If CType(sender, Control).Name.ToLower = "lstsel" Then
                    SelClearHighlighted(Nothing, Nothing)
                End If

            Case Keys.A
                If e.Control = False Then
                    Exit Select
                End If
                Dim lst As ListView = CType(sender, ListView)
                Dim intCount As Integer

                For intCount = 0 To lst.Items.Count - 1
                    lst.Items(intCount).Selected = True
                Next
        End Select
    End Sub

#End Region


#Region " UserControl Event handlers "

    ''' <summary>
    ''' Moving on needs at least one selected row; otherwise a message is shown and the form stays.
    ''' The grid is saved first, then the new selection string is compared with the one stored at
    ''' activation, so later forms know the data changed.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If Grid_Sel.DisplayLayout.Rows.Count = 0 Then
            ShowMsg(geMessageStrings.SELECT_INDICATOR, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        Me.SaveSelectedValue()

        If Me.msTempIndicators <> report.capreport.getSelectedIUSNids(report.capreport.DataHelper) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub
    ''' <summary>
    ''' Cancel hands cleanup to ClearObjects with True.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub
    ''' <summary>
    ''' Going back saves and compares like Next, but without the empty-grid check.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        Me.SaveSelectedValue()

        If Me.msTempIndicators <> report.capreport.getSelectedIUSNids(report.capreport.DataHelper) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub
    ''' <summary>
    ''' Runs only when a different form is picked. The picks are saved before checkFormToDisplay
    ''' decides the real target. If it resolves back to this form while the grid is empty, the user
    ''' is told to select an indicator and the combo is set back to this form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed _
    (ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        If sFormName <> Me.Name Then
            Me.SaveSelectedValue()

            sFormName = checkFormToDisplay(sFormName)

            If sFormName = Me.Name And Grid_Sel.DisplayLayout.Rows.Count = 0 Then
                ShowMsg(geMessageStrings.SELECT_INDICATOR, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            End If


            If Me.msTempIndicators <> report.capreport.getSelectedIUSNids(report.capreport.DataHelper) Then
                gbDataChanged = True
            End If

            FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub
#End Region 'UserControl Event handlers


#Region " Main "
    ''' <summary>
    ''' Rebuilds the form once per guard cycle: language and mirroring, the tree root, the available
    ''' list columns and an empty grid. Before FormatListViews builds the columns, the selection XML
    ''' is scanned and ShowIUS is switched on if any stored GID holds "||". The grid layout must
    ''' match the stored rows that LoadSelections then adds. Saved reports take their picks from
    ''' AddSelections instead. The Next button is disabled on every call, also when the guard skips
    ''' the body.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        Dim Row As DataRow

        If bProcessing = False Then
            bProcessing = True

            trvIndicator.ExpandAll()

            ApplyLanguageSettings()

            CreateTreeView(ClassificationType.DataElementGroup, True)

            If bChangeData Then
                ' With bChangeData the tree is cleared and only its root level is reloaded.
                trvIndicator.Nodes.Clear()

                FillTree()

                lstAvl.Items.Clear()

                If mbLoadSelections Then
                    Dim dts As New DataSet()
                    ' Only the presence of a "||" GID matters here; LoadSelections reads the file
                    ' again to add the rows.
                    If IO.File.Exists(gsDI5Path & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml") Then
                        dts.ReadXml(gsDI5Path & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml")
                        Dim oTable As DataView = report.capreport.DataHelper.GetIUS("", "", "", "")
                        For Each Row In dts.Tables(0).Rows
                            If Row("Indicator_Gid").ToString.Length <> 0 Then
                                If Row("Indicator_Gid").ToString.Contains("||") Then
                                    report.capreport.DataHelper.userSelection.ShowIUS = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                End If

                FormatListViews()

                If mbLoadSelections Then
                    If IsXMLAvailable() Then
                        LoadSelections()
                    End If
                    ' Cleared so a later call does not add the stored picks a second time.
                    mbLoadSelections = False
                End If

            End If

            If bIsSavedReport Then
                Me.btnIUS.Enabled = False
                AddSelections()
            End If

            Me.ShowCount()

        End If

        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Next) = False

    End Sub
    ''' <summary>
    ''' Reads the language file to decide right-to-left layout, mirrors panels and the navigation
    ''' bar, and sets tooltip and navigation texts. The arrow images are rotated only when the
    ''' direction differs from their current state. gbRTL is global, so this also changes the
    ''' direction seen by other code.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()

        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")

        gbRTL = AppGeneral.GetLngStringValue(xmlDocLng, "PAGEDIRECTION").ToLower = "rtl"
        Me.Text = AppGeneral.GetLngStringValue(xmlDocLng, "USERPREFRENCES")

        Dim flgRTL As Integer = Math.Abs(CInt(gbRTL))

        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        lstAvl.Mirrored = gbRTL


        ' Example: images already rotated (mbArrowsFlipped True) while a left-to-right language is
        ' loaded (gbRTL False) gives a mismatch, so each image is rotated once more back to normal
        ' and the flag becomes False.
        If gbRTL <> mbArrowsFlipped Then
            cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = gbRTL
        End If


        If moToolTip Is Nothing Then
            moToolTip = New ToolTip()
        End If

        With moToolTip
            .SetToolTip(cmdSelectAll, AppGeneral.GetLngStringValue(xmlDocLng, "SELECTALL"))
            .SetToolTip(btnIUS, AppGeneral.GetLngStringValue(xmlDocLng, "SHOW_IUS"))

            .SetToolTip(btnAvlTopSelectHighLighted, AppGeneral.GetLngStringValue(xmlDocLng, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnavltopselectall, AppGeneral.GetLngStringValue(xmlDocLng, "SELECTALL"))
            .SetToolTip(btnClearHighlighted, AppGeneral.GetLngStringValue(xmlDocLng, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnClearAll, AppGeneral.GetLngStringValue(xmlDocLng, "REMOVEALL"))
        End With

        ucDI5NavigationBar.diprop_CancelText = AppGeneral.GetLngStringValue(xmlDocLng, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = AppGeneral.GetLngStringValue(xmlDocLng, "NEXT")
        ucDI5NavigationBar.diprop_BackText = AppGeneral.GetLngStringValue(xmlDocLng, "BACK")
        ucDI5NavigationBar.diprop_FinishText = AppGeneral.GetLngStringValue(xmlDocLng, "FINISH")

        AppGeneral.SetNavigationBarText(xmlDocLng, ucDI5NavigationBar)

        xmlDocLng = Nothing
    End Sub

    ''' <summary>
    ''' Without a parent, a root node tagged -1 is added and its first level loaded. With a parent
    ''' that already has children, the node is only expanded, so each level is fetched from
    ''' DataHelper at most once. Child nodes carry IC_NID as a string Tag, which
    ''' TreeView_AfterSelect and FillList turn back into an integer with CInt. Global
    ''' classifications are coloured when gbShowGlobalColor is on.
    ''' </summary>
    Private Sub FillTree(Optional ByVal oParentNode As TreeNode = Nothing)

        Const p_Classification As ClassificationType = ClassificationType.DataElementGroup
        Dim Rows As DataView
        Dim objParent As TreeNode
        Dim objNode As TreeNode

        If IsNothing(oParentNode) Then
            objParent = New TreeNode
            ' The root caption comes from the language file, keyed by the classification name.
            objParent.Text = GetLngStringValue(GetLanguageFile(""), p_Classification.ToString)
            objParent.Tag = -1
            Me.trvIndicator.Nodes.Add(objParent)
            oParentNode = objParent
            objParent = Nothing
        Else
            If oParentNode.GetNodeCount(True) > 0 Then
                oParentNode.Expand()
                Exit Sub
            End If
        End If


        Rows = report.capreport.DataHelper.GetIndicatorTreeNodes(p_Classification, CInt(oParentNode.Tag))

        Dim dRow As DataRowView

        For Each dRow In Rows
            objNode = New TreeNode
            objNode.Text = dRow("IC_Name").ToString
            objNode.Tag = dRow("IC_NID").ToString
            objNode.SelectedImageIndex = glDE_ICON

            If CBool(dRow("IC_GLOBAL").ToString) Then
                If gbShowGlobalColor Then
                    objNode.ForeColor = goGlobalColor
                End If
            End If

            oParentNode.Nodes.Add(objNode)
            objNode = Nothing
        Next dRow

        trvIndicator.ExpandAll()
        ShowCount()
    End Sub


    ''' <summary>
    ''' Shared entry for both lists. With p_SelectedList True the pick goes to the grid through
    ''' AddToGrid and its ID is appended to userSelection.Indicators. With False it goes to the
    ''' available list unless an item with the same Name (ID) is already there. bAllIndNew True
    ''' skips the duplicate check, and p_NewSelections False lets an already listed ID through. sGID
    ''' is kept in the item Tag and sDecimal is passed to the grid.
    ''' </summary>
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, ByVal p_IndicatorGlobal As Boolean, ByVal p_UnitName As String, ByVal p_UnitGlobal As Boolean, ByVal p_SPName As String, ByVal p_SPGlobal As Boolean, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllIndNew As Boolean = False, Optional ByVal sGID As String = "", Optional ByVal sDecimal As String = "")
        Dim matchIndex As Integer = -1
        Dim itm As ListViewItem
        Dim bAdd As Boolean = True

        If bAllIndNew = False Then
            Dim lArrayIUS() As String
            ' Duplicate check: Indicators "12,40" splits to "12" and "40", so adding ID "40" to
            ' the selected side is skipped; a trailing comma only adds an empty element that
            ' matches no ID.
            lArrayIUS = Split(report.capreport.DataHelper.userSelection.Indicators, ",", , CompareMethod.Binary)
            If p_SelectedList Then
                matchIndex = Array.IndexOf(lArrayIUS, p_ID)
                If matchIndex > -1 Then
                    If p_NewSelections Then
                        bAdd = False
                    End If
                End If
            End If
            lArrayIUS = Nothing

        End If
        If bAdd Then
            itm = New ListViewItem()

            ' Needed so each sub-item can carry its own global colour.
            itm.UseItemStyleForSubItems = False

            itm.Tag = sGID
            itm.Name = p_ID
            itm.Text = p_IndicatorName


            If p_IndicatorGlobal AndAlso gbShowGlobalColor Then
                itm.SubItems(0).ForeColor = goGlobalColor
            End If


            If report.capreport.DataHelper.userSelection.ShowIUS Then
                itm.SubItems.Add(p_UnitName)
                If p_UnitGlobal AndAlso gbShowGlobalColor Then
                    itm.SubItems(1).ForeColor = goGlobalColor
                End If
                itm.SubItems.Add(p_SPName)
                If p_SPGlobal AndAlso gbShowGlobalColor Then
                    itm.SubItems(2).ForeColor = goGlobalColor
                End If
            End If

            ' For the selected side the built item is not put into any list view; only its values
            ' reach the grid.
            If p_SelectedList Then
                If report.capreport.DataHelper.userSelection.ShowIUS Then
                    AddToGrid(p_IndicatorName, p_ID, sGID, p_UnitName, p_SPName, sDecimal, p_IndicatorGlobal, p_UnitGlobal, p_SPGlobal)
                Else
                    AddToGrid(p_IndicatorName, p_ID, sGID, "", "", sDecimal, p_IndicatorGlobal, False, False)
                End If
            Else
                If lstAvl.Items.Find(itm.Name, False).Length = 0 Then
                    lstAvl.Items.Add(itm)
                End If
            End If

            itm = Nothing

            ' IDs are appended comma-separated: "" becomes "12", then "12,40".
            If p_SelectedList Then
                If report.capreport.DataHelper.userSelection.Indicators Is Nothing Then
                    report.capreport.DataHelper.userSelection.Indicators = ""
                End If
                If report.capreport.DataHelper.userSelection.Indicators.Length > 0 Then
                    report.capreport.DataHelper.userSelection.Indicators &= ","
                End If
                report.capreport.DataHelper.userSelection.Indicators &= p_ID
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one row to the bound table unless a row with the same displayed names exists:
    ''' Indicator, Unit and Subgroup in IUS mode, Indicator alone otherwise. Single quotes are
    ''' doubled for the Select filter, so Men's becomes Men''s. A decimal of "BLANK" or "" is stored
    ''' as "". After each add the grid is rebound and global colours are reapplied.
    ''' </summary>
    Public Sub AddToGrid(ByVal sIndicator As String, ByVal sNID As String, ByVal sGID As String, Optional ByVal sUnit As String = "", Optional ByVal sSubgroup As String = "", Optional ByVal sDecimal As String = "", Optional ByVal bIndicatorGlobal As Boolean = False, Optional ByVal bUnitGlobal As Boolean = False, Optional ByVal bSubgroupGlobal As Boolean = False)
        Dim oRow As DataRow
        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")


        Try
            Dim odr() As DataRow
            If report.capreport.DataHelper.userSelection.ShowIUS Then

                odr = mdts.Tables(0).Select(COL_INDICATOR & "='" & sIndicator.Replace("'", "''") & "' and " & COL_UNIT & "='" & sUnit.Replace("'", "''") & "' and " & COL_SUBGROUP & "='" & sSubgroup.Replace("'", "''") & "'")

                ' When a match exists, oRow stays Nothing; the Rows.Add below then throws, the
                ' empty Catch absorbs it, and the grid is left as it was.
                If odr.Length = 0 Then
                    oRow = mdts.Tables(0).NewRow()
                    oRow(COL_INDICATOR) = sIndicator
                    oRow(COL_UNIT) = sUnit
                    oRow(COL_SUBGROUP) = sSubgroup
                    oRow(COL_DECIMAL) = IIf(sDecimal = "BLANK" Or sDecimal.Length = 0, "", sDecimal)
                    oRow("NID") = sNID
                    oRow("GID") = sGID
                    oRow("Indicator_Global") = bIndicatorGlobal
                    oRow("Unit_Global") = bUnitGlobal
                    oRow("Subgroup_Global") = bSubgroupGlobal
                End If
            Else

                odr = mdts.Tables(0).Select(COL_INDICATOR & "='" & sIndicator.Replace("'", "''") & "'")

                If odr.Length = 0 Then
                    oRow = mdts.Tables(0).NewRow()
                    oRow(COL_INDICATOR) = sIndicator
                    oRow(COL_DECIMAL) = IIf(sDecimal = "BLANK" Or sDecimal.Length = 0, "", sDecimal)
                    oRow("NID") = sNID
                    oRow("GID") = sGID
                    oRow("Indicator_Global") = bIndicatorGlobal

                End If

            End If

            mdts.Tables(0).Rows.Add(oRow)
            ' Rebinding after each single add keeps the grid in step with the table.
            Grid_Sel.DataSource = mdts.Tables(0)
            Grid_Sel.DataBind()
            ApplyGlobalColorToGrid()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Restores picks for a saved report from the "IUS" table of sXMLFilePath, reading IndicatorGID
    ''' and Decimal per row. A GID containing "||" is split on "|": "I1 || U1 || S1" gives "I1 ",
    ''' "", " U1 ", "", " S1". Parts 0, 2 and 4, trimmed, are the indicator, unit and subgroup GIDs
    ''' looked up in the full IUS table. Other GIDs are fetched as plain indicators. Each match goes
    ''' to the grid of the MDI child at index 1 and to the available list; a row that fails or has
    ''' no match is skipped.
    ''' </summary>
    Private Sub AddSelections()
        Dim dts As New DataSet()
        Dim row As DataRow
        dts.ReadXml(sXMLFilePath)

        Dim lIndicatorGID As String
        Dim lDecimals As String
        Dim oTable As DataView
        Dim aIndicator() As String
        Dim lIndicator As String
        Dim lUnit As String
        Dim lSubgroup As String
        Dim lIUS() As Data.DataRow
        ' The selection string starts empty; neither AddToGrid nor AddToList with p_SelectedList
        ' False appends to it.
        report.capreport.DataHelper.userSelection.Indicators = ""
        oTable = report.capreport.DataHelper.GetIUS("", "", "", "")
        For Each row In dts.Tables("IUS").Rows
            Try
                lIndicatorGID = row("IndicatorGID")
                lDecimals = row("Decimal")
                If lIndicatorGID.Contains("||") Then
                    aIndicator = lIndicatorGID.Split("|")
                    lIndicator = aIndicator(0).Trim
                    lUnit = aIndicator(2).Trim
                    lSubgroup = aIndicator(4).Trim

                    lIUS = oTable.Table.Select("Indicator_GId='" & lIndicator & "' and Unit_gid='" & lUnit & "' and Subgroup_Val_GId='" & lSubgroup & "'")

                    If lIUS.Length = 0 Then Continue For

                    CType(goFrmMain.MdiChildren(1), frmIndicator).AddToGrid(lIUS(0)("Indicator_name").ToString, (lIUS(0)("IUSNID").ToString), lIUS(0)("Indicator_Gid").ToString & " || " & lIUS(0)("Unit_Gid").ToString & " || " & lIUS(0)("Subgroup_Val_GId").ToString, lIUS(0)("Unit_name").ToString, lIUS(0)("Subgroup_Val").ToString, lDecimals, CBool(lIUS(0)("Indicator_Global").ToString), CBool(lIUS(0)("Unit_Global").ToString), CBool(lIUS(0)("Subgroup_Val_Global").ToString))

                    AddToList(False, lIUS(0)("IUSNID").ToString, lIUS(0)("Indicator_Name").ToString, CBool(lIUS(0)("Indicator_Global").ToString), lIUS(0)("Unit_Name").ToString, CBool(lIUS(0)("Unit_Global").ToString), lIUS(0)("Subgroup_Val").ToString, CBool(lIUS(0)("Subgroup_Val_Global").ToString), True, False, lIndicatorGID)
                Else

                    Dim odv As DataView = goDE_Query.MDG_Indicator_GetByGid("'" & lIndicatorGID.Replace("'", "''") & "'")

                    Dim drv As DataRowView
                    For Each drv In odv
                        CType(goFrmMain.MdiChildren(1), frmIndicator).AddToGrid(drv("Indicator_Name").ToString, drv("Indicator_NId").ToString, drv("Indicator_GId").ToString, "", "", IIf(lDecimals = "BLANK", "", lDecimals), CBool(drv("Indicator_Global").ToString), False, False)

                        AddToList(False, drv("Indicator_Nid").ToString, drv("Indicator_Name").ToString, CBool(drv("Indicator_Global").ToString), "", False, "", False, True, False, lIndicatorGID)
                    Next
                End If

            Catch
            End Try

        Next

        ApplyGlobalColorToGrid()

    End Sub


    Private Sub ResizeColumnWidths()
        'resizes the columns on the listview so the columns take up the whole client area

        Dim width As Integer = 0
        Try
            ' IUS mode gives each of the three columns a third of the list width, so 300 pixels
            ' yields 100 each. Otherwise the single column takes the available panel width, less
            ' the vertical scroll bar width when items exist: a 300-pixel panel with a 17-pixel
            ' bar gives 283.
            If report.capreport.DataHelper.userSelection.ShowIUS Then

                ' Columns.Count is checked because FormatListViews clears and re-adds the columns;
                ' the Try absorbs indexing errors such as a missing second column.
                If lstAvl.Columns.Count > 0 Then
                    If lstAvl.Items.Count > 0 Then
                        width = SystemInformation.VerticalScrollBarWidth
                    End If
                    lstAvl.Columns(0).Width = lstAvl.Width / 3
                    lstAvl.Columns(1).Width = lstAvl.Width / 3
                    lstAvl.Columns(2).Width = lstAvl.Width / 3
                End If
            Else
                If lstAvl.Columns.Count > 0 Then
                    width = 0
                    If lstAvl.Items.Count > 0 Then width = SystemInformation.VerticalScrollBarWidth
                    lstAvl.Columns(0).Width = pnlAvl.Width - width

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CreateTreeView(ByVal p_Classification As ClassificationType, Optional ByVal breloadTreeView As Boolean = False)
        'to create treeview for the new classification selected.
        'for every classification a new treeview is created and loaded with the nodes corresponding to that classification.
        'these are stored in an array which conatins only 7 treeview objects at a time.

        Dim i As Integer
        Dim bTvwExists As Boolean = False
        Dim sTvwName As String = "tvw" & p_Classification.ToString

        ' Slots 0 to 6 are searched for a tree view named "tvw" plus the classification name. A
        ' found one is re-mirrored and brought to front; otherwise a new borderless, docked tree
        ' view is made.
        For i = 0 To 6

            If Not IsNothing(m_TvwArray(i)) AndAlso m_TvwArray(i).Name = sTvwName Then
                bTvwExists = True
                Exit For
            End If

        Next

        If bTvwExists = False Then

            Dim tvw As New RTLTreeView()

            tvw.Name = sTvwName
            tvw.Mirrored = gbRTL
            tvw.BorderStyle = BorderStyle.None
            tvw.Scrollable = False
            tvw.Dock = System.Windows.Forms.DockStyle.Fill
            tvw.Cursor = System.Windows.Forms.Cursors.Hand
            tvw.Visible = True
            tvw.BringToFront()
            tvw.HideSelection = False

            ' The new tree is stored at the index equal to the enum value, so the array reaches
            ' the highest classification value used here (DataElementGroup).
            m_TvwArray(p_Classification) = tvw
            AddHandler trvIndicator.AfterSelect, AddressOf TreeView_AfterSelect

        Else
            m_TvwArray(i).Mirrored = gbRTL
            m_TvwArray(i).BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' With bReturn True only the available count is returned. Otherwise the AVAILABLE and SELECTED
    ''' captions get the list and grid counts, or no number when a count is zero, and the function
    ''' returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer
        If bReturn Then
            Return lstAvl.Items.Count
        Else
            If lstAvl.Items.Count > 0 Then
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", CStr(lstAvl.Items.Count))
            Else
                SetLabelPanel(Me.lblPanAvl, "AVAILABLE", "")
            End If

            If Grid_Sel.DisplayLayout.Rows.Count > 0 Then
                SetLabelPanel(Me.lblPanSel, "SELECTED", CStr(Me.Grid_Sel.DisplayLayout.Rows.Count))
            Else
                SetLabelPanel(Me.lblPanSel, "SELECTED", "")
            End If

        End If
    End Function
    ''' <summary>
    ''' Builds the string from the grid's NID cells with a trailing comma: rows 5 and 9 give "5,9,".
    ''' AddToList's split then has an empty last element that matches no ID.
    ''' </summary>
    Private Sub UpdateUserSelectionsForIndicators()
        ' Regardless whether the IUS mode is on, update the Indicators user selection
        report.capreport.DataHelper.userSelection.Indicators = ""
        For intRowIndex As Integer = 0 To Grid_Sel.DisplayLayout.Rows.Count - 1
            report.capreport.DataHelper.userSelection.Indicators &= Grid_Sel.DisplayLayout.Rows(intRowIndex).Cells("NID").Value.ToString & ","
        Next intRowIndex
    End Sub

    ''' <summary>
    ''' Without bRemoveALL, each active row is deleted without a confirm prompt, and errors are
    ''' ignored row by row. With it, the selection string is cleared and CreateGridColumns replaces
    ''' the table with an empty one. Both paths refresh counts, set gbde_Selectionchange and rebuild
    ''' Indicators from the rows the grid still holds.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bRemoveALL As Boolean = False)

        Dim idx As Integer
        Dim str As String = ""
        idx = Grid_Sel.DisplayLayout.Rows.Count - 1
        If bRemoveALL = False Then
            For i As Integer = 0 To idx
                Try
                    If Grid_Sel.DisplayLayout.Rows(i).Activated Then
                        Grid_Sel.DisplayLayout.Rows(i).Delete(False)
                    End If
                Catch
                End Try
            Next
        Else
            report.capreport.DataHelper.userSelection.Indicators = ""
            CreateGridColumns()
        End If
        ShowCount()
        gbde_Selectionchange = True
        UpdateUserSelectionsForIndicators()
    End Sub
#End Region

    ''' <summary>
    ''' Fills the navigation combo, resets the three header captions and fixes the grid column
    ''' names. These names are DataTable column names and lookup keys for AddToGrid, FormatGrid and
    ''' SaveSelections. ApplyLanguageSettingsToGrid uses the same literals, so they must change
    ''' together.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        MakeNavigationCombo(Me.ucDI5NavigationBar)
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        SetLabelPanel(lblPanSel, "SELECTED", "")
        SetLabelPanel(lblPanTreeHeader, "GOAL", "")
        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")

        COL_INDICATOR = "Indicator"
        COL_UNIT = "Unit"
        COL_SUBGROUP = "Subgroup"
        COL_DECIMAL = "RoundOffTo"

        If COL_DECIMAL.Length = 0 Then
            COL_DECIMAL = "Round Off To"
        End If

        SetNavigationBarText(xmlDocLng, ucDI5NavigationBar)

        xmlDocLng = Nothing

    End Sub

    ''' <summary>
    ''' Reads the dropped data as the SelectedListViewItemCollection that lstAvl_ItemDrag passes to
    ''' DoDragDrop, and adds each item to the selected side as Add_Highlighted does.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim itm As ListViewItem
        Dim selItems As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        For Each itm In selItems
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(1).Text, IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(2).Text, IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False, itm.Tag.ToString)
            Else
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, itm.Tag.ToString)
            End If
        Next
        ShowCount()

    End Sub

    ''' <summary>
    ''' A text drag with KeyState 1 (left button alone) copies; other key or button states move;
    ''' data not offered as text allows every effect.
    ''' </summary>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' DoDragDrop returns only after the drag ends, so the selection-change flag is set once the
    ''' drop has been handled.
    ''' </summary>
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
        gbde_Selectionchange = True
    End Sub
#Region "Functions added to new grid"

    ''' <summary>
    ''' Builds a fresh "Selected Indicators" table: Indicator and RoundOffTo, plus Unit and Subgroup
    ''' in IUS mode, then hidden NID, GID and global-flag columns. All columns are strings, so a
    ''' Boolean flag from AddToGrid is stored as "True" or "False", the text ApplyGlobalColorToGrid
    ''' compares. The new data set replaces mdts and is bound to the grid, which therefore starts
    ''' empty.
    ''' </summary>
    Private Sub CreateGridColumns()
        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")

        Dim odt As New DataTable("Selected Indicators")

        If report.capreport.DataHelper.userSelection.ShowIUS Then
            Dim oColumn As DataColumn = New DataColumn(COL_INDICATOR)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn(COL_UNIT)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn(COL_SUBGROUP)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn(COL_DECIMAL)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)


            oColumn = New DataColumn("NID")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("GID")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("Indicator_Global")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("Unit_Global")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("Subgroup_Global")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

        Else
            Dim oColumn As DataColumn = New DataColumn(COL_INDICATOR)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn(COL_DECIMAL)
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("NID")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("GID")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

            oColumn = New DataColumn("Indicator_Global")
            oColumn.DataType = Type.GetType("System.String")
            odt.Columns.Add(oColumn)

        End If
        mdts = New DataSet()
        mdts.Tables.Add(odt)
        Grid_Sel.DataSource = mdts.Tables(0)
        Grid_Sel.DataBind()
        FormatGrid()
    End Sub

    ''' <summary>
    ''' Without IUS the indicator column gets 75 percent of the grid and the decimal column the
    ''' rest: 400 pixels gives 300 and 100. With IUS the four visible columns each get a quarter,
    ''' and the decimal column is shown last. Name columns are disabled so only the round-off value
    ''' can be edited, and helper columns are hidden.
    ''' </summary>
    Private Sub FormatGrid()

        If report.capreport.DataHelper.userSelection.ShowIUS = False Then
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width * 0.75
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width - Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).CellActivation = Activation.Disabled

            Grid_Sel.DisplayLayout.Bands(0).Columns("NID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("GID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Indicator_Global").Hidden = True
        Else
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width / 4
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_SUBGROUP).Width = Grid_Sel.Width / 4
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_UNIT).Width = Grid_Sel.Width / 4
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width / 4
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Header.VisiblePosition = 3
            Grid_Sel.DisplayLayout.Bands(0).Columns("NID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("GID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Indicator_Global").Hidden = True

            Grid_Sel.DisplayLayout.Bands(0).Columns("Unit_Global").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Subgroup_Global").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).CellActivation = Activation.Disabled
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_SUBGROUP).CellActivation = Activation.Disabled
            Grid_Sel.DisplayLayout.Bands(0).Columns(COL_UNIT).CellActivation = Activation.Disabled
        End If
        Grid_Sel.DisplayLayout.GroupByBox.Hidden = True
        ApplyGlobalColorToGrid()
    End Sub

    ''' <summary>
    ''' Keeps only whole-number round-off values: "2" stays, while "two" fails CType and the cell is
    ''' emptied. Setting the value to "" raises this event again, but the empty text skips the
    ''' check, so it does not loop.
    ''' </summary>
    Private Sub Grid_Sel_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles Grid_Sel.AfterCellUpdate
        Try
            If e.Cell.Text.Length <> 0 Then
                Dim iInteger As Integer = CType(e.Cell.Text, Integer)
            End If
        Catch
            e.Cell.Value = ""
        End Try
    End Sub

    ''' <summary>
    ''' Bad input reverts to the earlier value instead of raising an error.
    ''' </summary>
    Private Sub Grid_Sel_CellDataError(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellDataErrorEventArgs) Handles Grid_Sel.CellDataError
        e.RestoreOriginalValue = True
    End Sub

    ''' <summary>
    ''' Double-clicking a row removes it at once, rebuilds the selection string and flags the data
    ''' as changed.
    ''' </summary>
    Private Sub Grid_Sel_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles Grid_Sel.DoubleClickRow
        e.Row.Delete(False)
        UpdateUserSelectionsForIndicators()
        gbDataChanged = True
        ShowCount()

    End Sub

    ''' <summary>
    ''' Grid drop target; same steps as lstSel_DragDrop.
    ''' </summary>
    Private Sub Grid_Sel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Grid_Sel.DragDrop
        Dim itm As ListViewItem
        Dim selItems As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(e.Data.GetFormats()(0), True), ListView.SelectedListViewItemCollection)
        For Each itm In selItems
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(1).Text, IIf(itm.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), itm.SubItems(2).Text, IIf(itm.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, False, itm.Tag.ToString)
            Else
                AddToList(True, itm.Name.ToString, itm.Text, IIf(itm.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, itm.Tag.ToString)
            End If
        Next
        ShowCount()

    End Sub
    ''' <summary>
    ''' Same effect rules as lstSel_DragEnter.
    ''' </summary>
    Private Sub Grid_Sel_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Grid_Sel.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Cancelling stops the grid's own handling of the error.
    ''' </summary>
    Private Sub Grid_Sel_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles Grid_Sel.Error
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Colours a cell when its hidden flag column reads "True". Non-IUS tables lack the Unit and
    ''' Subgroup flags, so only the indicator flag is checked there; a row whose lookup fails is
    ''' skipped.
    ''' </summary>
    Private Sub ApplyGlobalColorToGrid()
        Dim i As Integer

        For i = 0 To Grid_Sel.DisplayLayout.Rows.Count - 1
            Try
                If report.capreport.DataHelper.userSelection.ShowIUS Then
                    If Grid_Sel.Rows(i).Cells("Indicator_Global").Value.ToString = "True" Then
                        Grid_Sel.DisplayLayout.Rows(i).Cells(COL_INDICATOR).Appearance.ForeColor = AppGeneral.goGlobalColor
                    End If
                    If Grid_Sel.Rows(i).Cells("Unit_Global").Value.ToString = "True" Then
                        Grid_Sel.DisplayLayout.Rows(i).Cells(COL_UNIT).Appearance.ForeColor = AppGeneral.goGlobalColor
                    End If
                    If Grid_Sel.Rows(i).Cells("Subgroup_Global").Value.ToString = "True" Then
                        Grid_Sel.DisplayLayout.Rows(i).Cells(COL_SUBGROUP).Appearance.ForeColor = AppGeneral.goGlobalColor
                    End If

                Else
                    If Grid_Sel.Rows(i).Cells("Indicator_Global").Value.ToString = "True" Then
                        Grid_Sel.DisplayLayout.Rows(i).Cells(COL_INDICATOR).Appearance.ForeColor = AppGeneral.goGlobalColor
                    End If
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sets localized captions by literal column names, which match the values ApplyUserPreferences
    ''' gives COL_INDICATOR, COL_UNIT, COL_SUBGROUP and COL_DECIMAL.
    ''' </summary>
    Private Sub ApplyLanguageSettingsToGrid()
        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")

        If report.capreport.DataHelper.userSelection.ShowIUS Then
            Grid_Sel.DisplayLayout.Bands(0).Columns("Indicator").Header.Caption = GetLngStringValue(xmlDocLng, "Indicator")
            Grid_Sel.DisplayLayout.Bands(0).Columns("Unit").Header.Caption = GetLngStringValue(xmlDocLng, "Unit")
            Grid_Sel.DisplayLayout.Bands(0).Columns("Subgroup").Header.Caption = GetLngStringValue(xmlDocLng, "Subgroup")
            Grid_Sel.DisplayLayout.Bands(0).Columns("RoundOffTo").Header.Caption = GetLngStringValue(xmlDocLng, "ROUNDOFFTO")
        Else
            Grid_Sel.DisplayLayout.Bands(0).Columns("Indicator").Header.Caption = GetLngStringValue(xmlDocLng, "Indicator")
            Grid_Sel.DisplayLayout.Bands(0).Columns("RoundOffTo").Header.Caption = GetLngStringValue(xmlDocLng, "ROUNDOFFTO")
        End If
    End Sub
    ''' <summary>
    ''' Restores band defaults, then hides the helper columns again. A non-IUS table has no
    ''' Unit_Global, so the Catch ends the sequence after NID, GID and Indicator_Global are hidden.
    ''' </summary>
    Private Sub ResetGridLayout()
        Try
            Grid_Sel.DisplayLayout.Bands(0).Reset()
            Grid_Sel.DisplayLayout.Bands(0).Columns("NID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("GID").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Indicator_Global").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Unit_Global").Hidden = True
            Grid_Sel.DisplayLayout.Bands(0).Columns("Subgroup_Global").Hidden = True


        Catch
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Rebuilds the available list columns for the current mode, sets the IUS button image, then
    ''' recreates the grid as an empty table. In IUS mode the columns take 50, 24 and 24 percent of
    ''' the panel: 400 pixels gives 200, 96 and 96. The previous button image is disposed only after
    ''' the new one is assigned.
    ''' </summary>
    Public Sub FormatListViews()
        Dim xmlDocLng As XmlDocument = AppGeneral.GetLanguageFile("")

        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()
        lstAvl.LabelWrap = True
        lstAvl.Cursor = Cursors.Hand

        Dim oOldImage As System.Drawing.Image = btnIUS.Image
        If report.capreport.DataHelper.userSelection.ShowIUS Then
            btnIUS.Image = System.Drawing.Image.FromFile(AppGeneral.gsFldrCommonImages & "IUS_down.png")
            lstAvl.Columns.Add(AppGeneral.GetLngStringValue(xmlDocLng, "INDICATOR"), CInt(pnlAvl.Width * 0.5), HorizontalAlignment.Left)
            lstAvl.Columns.Add(AppGeneral.GetLngStringValue(xmlDocLng, "UNIT"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)
            lstAvl.Columns.Add(AppGeneral.GetLngStringValue(xmlDocLng, "SUBGROUP"), CInt(pnlAvl.Width * 0.24), HorizontalAlignment.Left)
        Else
            btnIUS.Image = Bitmap.FromFile(AppGeneral.gsFldrCommonImages & "IUS_normal.png")
            lstAvl.Columns.Add(AppGeneral.GetLngStringValue(xmlDocLng, "INDICATOR"), CInt(pnlAvl.Width * 0.95), HorizontalAlignment.Left)
        End If
        If oOldImage IsNot Nothing Then
            oOldImage.Dispose()
        End If
        CreateGridColumns()

        ResizeColumnWidths()

        xmlDocLng = Nothing

    End Sub
    ' Avail List Only
    Public Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)
        ' With bAvailable, loads the available list for the selected tree node and does nothing
        ' without one. Otherwise every indicator (key -1) goes straight into the grid. The page
        ' number is stored before the query base is prepared, then each row goes through AddToList
        ' as in TreeView_AfterSelect.
        Const p_Classification As ClassificationType = ClassificationType.DataElementGroup
        Dim row As DataRowView
        Dim sVal As String = String.Empty
        Dim lDE As Integer
        Dim bShowAll As Boolean

        If bAvailable Then
            If IsNothing(trvIndicator.SelectedNode) Then Exit Sub
            lDE = CInt(trvIndicator.SelectedNode.Tag)
            ' Layout is suspended only for the available list; the ResumeLayout at the end runs on
            ' both paths.
            lstAvl.SuspendLayout()
        Else
            lDE = -1
            bShowAll = True
        End If

        report.capreport.DataHelper.userSelection.PageNumber = p_PageNumber

        report.capreport.DataHelper.setQueryBase()

        Dim oTable As DataView = report.capreport.DataHelper.GetIndicatorAvailable(lDE, True, p_Classification)

        For Each row In oTable
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                sVal = row("Indicator_GId").ToString & " || " & row("Unit_GId").ToString & " || " & row("Subgroup_Val_GId").ToString
                AddToList(Not bAvailable, row("IUSNID").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), row("Unit_Name").ToString, CBool(row("Unit_Global").ToString), row("Subgroup_Val").ToString, CBool(row("Subgroup_Val_Global").ToString), True, False, sVal)
            Else
                sVal = row("Indicator_GId").ToString
                AddToList(Not bAvailable, row("Indicator_nid").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), "", False, "", False, True, False, sVal)
            End If
        Next row

        ShowCount()

        lstAvl.ResumeLayout()
    End Sub

#Region "Saving and loading selections to/from TALMENEX_CAP_IND_SELECTIONS.XML."

    ''' <summary>
    ''' Makes sure the Data folder and the selection file exist. A missing file is written as a
    ''' skeleton: an Indicators root holding empty Indicator_Gid and Decimal elements, which gives
    ''' later ReadXml calls their table and columns. The result is True on normal paths; it stays
    ''' False only when an error follows creating the folder. Exceptions are shown in a message box.
    ''' </summary>
    Private Function IsXMLAvailable() As Boolean
        Try

            Dim xmldoc As New XmlDocument

            IsXMLAvailable = True

            'Check if data folder exists
            If IO.Directory.Exists(gsDI5Path & "Data") = False Then
                IO.Directory.CreateDirectory(gsDI5Path & "Data")
                IsXMLAvailable = False
            End If

            'Check if Xml file exists. If it does not create the file
            If IO.File.Exists(gsDI5Path & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml") = False Then
                Dim xmlWriter As XmlTextWriter = New XmlTextWriter(gsDI5Path & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml", Nothing)

                With xmlWriter

                    .WriteStartDocument()
                    .WriteStartElement("Indicators")

                    .WriteStartElement("Indicator_Gid")
                    .WriteEndElement()

                    .WriteStartElement("Decimal")
                    .WriteEndElement()

                    .WriteEndElement()
                    .WriteEndDocument()

                End With

                xmlWriter.Flush()
                xmlWriter.Close()
                IsXMLAvailable = True
            End If

        Catch ex As Exception

            MessageBox.Show("Error in IsXMLAvailable().." & ex.ToString, "CAP Report")

        End Try


    End Function

    ''' <summary>
    ''' Replaces the selection file's rows with one per grid row, holding the GID (three joined GIDs
    ''' in IUS mode) and the round-off text.
    ''' </summary>
    Public Sub SaveSelections()
        Dim ds As Object
        Dim row As DataRow

        ds = New DataSet()
        ' The existing file is read to get its table and columns (Indicator_Gid, Decimal): inferred
        ' from the skeleton, or from the schema written below, which keeps them when no row is saved.
        ' Callers must make sure the file exists first, as SaveSelectedValue does through IsXMLAvailable.
        ds.ReadXml(gsDI5Path.TrimEnd & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml")
        ' Old rows are cleared so the file holds only the current grid.
        ds.Tables(0).clear()

        If Not IsNothing(Grid_Sel) Then
            If Grid_Sel.DisplayLayout.Rows.Count > 0 Then
                For i As Integer = 0 To Grid_Sel.DisplayLayout.Rows.Count - 1
                    row = ds.Tables(0).NewRow
                    row("Indicator_Gid") = Grid_Sel.Rows(i).Cells("GID").Value.ToString
                    row("Decimal") = Grid_Sel.Rows(i).Cells(COL_DECIMAL).Value.ToString
                    ds.Tables(0).Rows.Add(row)
                    ds.Tables(0).AcceptChanges()
                Next
            End If
        End If
        ds.WriteXml(gsDI5Path.TrimEnd & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml", XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Reads the selection file and adds stored picks to the grid through AddToList with
    ''' p_SelectedList True. GIDs with "||" are split as in AddSelections: parts 0, 2 and 4 of "I1
    ''' || U1 || S1" are matched against Indicator_GId, Unit_gid and Subgroup_Val_GId. The first
    ''' match is added with its decimal. Plain GIDs are only collected in this first pass.
    ''' </summary>
    Private Sub LoadSelections()
        Dim dts As New DataSet()
        Dim row As DataRow
        Dim rows As DataView
        Dim oTable As DataView

        Dim sIndGIDs As String
        Dim sIndList() As String
        Dim sIndicators As String = ""
        Dim sIndicatorGids As String = ""
        Dim sIndicatorNids As String = ""
        Dim sDecimals As String = ""

        Dim bIUS As Boolean = False
        Dim lIUS() As Data.DataRow

        dts.ReadXml(gsDI5Path.TrimEnd & "Data\" & "TALMENEX_CAP_IND_SELECTIONS.xml")
        oTable = report.capreport.DataHelper.GetIUS("", "", "", "")
        For Each row In dts.Tables(0).Rows
            If row("Indicator_Gid").ToString.Length <> 0 Then
                sIndGIDs = row("Indicator_Gid").ToString
                If row("Indicator_Gid").ToString.Contains("||") Then
                    sIndList = row("Indicator_Gid").ToString.Split("|")
                    sIndicators = sIndList(0).Trim
                    sIndicatorNids = sIndList(2).Trim
                    sIndicatorGids = sIndList(4).Trim
                    sDecimals = row("Decimal").ToString

                    lIUS = oTable.Table.Select("Indicator_GId='" & sIndicators & "' and Unit_gid='" & sIndicatorNids & "' and Subgroup_Val_GId='" & sIndicatorGids & "'")
                    ' Length serves as the condition: any match count above zero counts as True.
                    If lIUS.Length Then
                        AddToList(True, lIUS(0)("IUSNID").ToString, lIUS(0)("Indicator_Name").ToString, CBool(lIUS(0)("Indicator_Global").ToString), lIUS(0)("Unit_Name").ToString, CBool(lIUS(0)("Unit_Global").ToString), lIUS(0)("Subgroup_Val").ToString, CBool(lIUS(0)("Subgroup_Val_Global").ToString), True, False, sIndGIDs, sDecimals)
                    End If
                Else
                    sIndicators += "'" & row("Indicator_Gid").ToString.Replace("'", "''") & "',"
                End If
            End If
        Next

        ' In IUS mode only the combined rows are loaded and the plain-GID pass is skipped.
        If report.capreport.DataHelper.userSelection.ShowIUS Then
            Exit Sub
        End If

        sIndicators = sIndicators.TrimEnd(",")

        ' If nothing was collected, no second pass is run.
        If sIndicators.Length = 0 Then
            Exit Sub
        End If

        ' Second pass: each stored GID is fetched as a plain indicator, and every returned row is
        ' added with that file row's decimal.
        For Each row In dts.Tables(0).Rows

            sIndGIDs = row("Indicator_Gid").ToString
            rows = report.capreport.DataHelper.GetIndicatorByGid("'" & sIndGIDs.Replace("'", "''") & "'")
            sDecimals = row("Decimal").ToString
            For Each IndRow As DataRowView In rows

                AddToList(True, IndRow("Indicator_Nid").ToString, IndRow("Indicator_Name").ToString, CBool(IndRow("Indicator_Global").ToString), "", False, "", False, True, False, sIndGIDs, sDecimals)
            Next
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Button 9 opens the import dialog modally without showing all files, then disposes it. Button
    ''' 7 switches between the available list above the grid and beside it, records the state in the
    ''' global gbDockHorizontally, and recomputes column widths for the new shape.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation
            ' DIPROP_TB_IMPORT 
            Case 9

                Dim osf As New frmImport

                ' Do not show all the files
                osf.mbShowAllFiles = False
                osf.ShowDialog()
                Me.Refresh()
                osf.Dispose()

            Case 7
                ' DIPROP_TB_TOGGLE_DOCK_WINDOW 
                If Not gbDockHorizontally Then
                    pnlAvl.Dock = DockStyle.Top
                    splAvl.Dock = DockStyle.Top
                    pnlSel.Dock = DockStyle.Fill
                    ' The stacked layout splits the centre panel height: 600 gives 300 to each
                    ' panel.
                    pnlAvl.Height = pnlCenter.Height / 2
                    pnlSel.Height = pnlCenter.Height / 2

                    If Not report.capreport.DataHelper.userSelection.ShowIUS Then
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width * 0.75
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width - Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).CellActivation = Activation.ActivateOnly
                    Else
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_SUBGROUP).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_UNIT).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width / 4
                    End If

                    gbDockHorizontally = True
                Else
                    pnlAvl.Dock = DockStyle.Left
                    splAvl.Dock = DockStyle.Left
                    pnlSel.Dock = DockStyle.Fill

                    If Not report.capreport.DataHelper.userSelection.ShowIUS Then
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width * 0.75
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width - Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).CellActivation = Activation.ActivateOnly
                    Else
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_INDICATOR).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_SUBGROUP).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_UNIT).Width = Grid_Sel.Width / 4
                        Grid_Sel.DisplayLayout.Bands(0).Columns(COL_DECIMAL).Width = Grid_Sel.Width / 4

                    End If
                    gbDockHorizontally = False

                End If
                splAvl.Refresh()
                ResizeColumnWidths()
        End Select
    End Sub

    ''' <summary>
    ''' Fetches every indicator (key -1) and clears the grid first, so AddToList's duplicate check
    ''' starts from an empty string. Each row is then added to the selected side.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim sVal As String = String.Empty
        mbSearchOn = False

        Dim oTable As DataView = report.capreport.DataHelper.GetIndicatorAvailable(-1, True, ClassificationType.DataElementGroup)
        RemoveFromSelected(True)
        For Each row As DataRowView In oTable
            If report.capreport.DataHelper.userSelection.ShowIUS Then
                sVal = row("Indicator_GId").ToString & " || " & row("Unit_GId").ToString & " || " & row("Subgroup_Val_GId").ToString
                AddToList(True, row("IUSNID").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), row("Unit_Name").ToString, CBool(row("Unit_Global").ToString), row("Subgroup_Val").ToString, CBool(row("Subgroup_Val_Global").ToString), True, False, sVal)
            Else
                sVal = row("Indicator_GId").ToString
                AddToList(True, row("Indicator_Nid").ToString, row("Indicator_Name").ToString, CBool(row("Indicator_Global").ToString), "", False, "", False, True, False, sVal)
            End If
        Next row

        ShowCount()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Switches between plain indicators and indicator-unit-subgroup rows. FormatListViews rebuilds
    ''' the columns and also empties the grid, so earlier picks are dropped along with the selection
    ''' string. The available list is then refilled for the selected tree node.
    ''' </summary>
    Public Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click

        If report.capreport.DataHelper.userSelection.ShowIUS Then
            report.capreport.DataHelper.userSelection.ShowIUS = False
        Else
            report.capreport.DataHelper.userSelection.ShowIUS = True
        End If

        report.capreport.DataHelper.userSelection.Indicators = "" ' Clean the user selection so they are refreshed on the next export/save in the code.

        FormatListViews()
        FillList(True, 1)
        Me.ShowCount()
    End Sub
    ''' <summary>
    ''' Pushes the grid into the report object: a new NID-to-round-off table for rows that have a
    ''' value, and the comma-joined NIDs without a trailing comma, for example "5,9". It then calls
    ''' SaveSelectedIndicators and writes the XML file. Errors anywhere are ignored.
    ''' </summary>
    Public Sub SaveSelectedValue()
        Try
            Dim sSelectedIndicators As String = String.Empty
            Dim iCounter As Integer

            ' Save Selected Indicators list
            report.capreport.IndicatorsOrIUS.Clear()
            report.capreport.IndicatorNidWithRoundOff = New Collections.Hashtable()

            For iCounter = 0 To Me.Grid_Sel.DisplayLayout.Rows.Count - 1
                Try
                    If Grid_Sel.Rows(iCounter).Cells(COL_DECIMAL).Value.ToString.Length <> 0 Then
                        ' Hashtable.Add throws on a repeated NID; the per-row Catch then skips
                        ' that row, so its NID is not appended either.
                        report.capreport.IndicatorNidWithRoundOff.Add(Grid_Sel.Rows(iCounter).Cells("NID").Value.ToString, Grid_Sel.Rows(iCounter).Cells(COL_DECIMAL).Value.ToString)
                    End If
                    sSelectedIndicators += Grid_Sel.Rows(iCounter).Cells("NID").Value.ToString & ","
                Catch
                End Try

            Next
            report.capreport.DataHelper.userSelection.Indicators = sSelectedIndicators.TrimEnd(",")
            report.capreport.SaveSelectedIndicators()
            ' IsXMLAvailable creates the file when missing, which SaveSelections needs before it
            ' reads it.
            If IsXMLAvailable() Then
                SaveSelections()
            End If


        Catch ex As Exception

        End Try
    End Sub

End Class
