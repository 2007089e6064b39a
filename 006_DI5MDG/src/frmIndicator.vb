' Runs the indicator-selection step of a report wizard. A tree of indicator classifications sits
' on the left, the indicators available under the chosen node in the middle, and the user's chosen
' indicators on the right. Choosing a node fills the available list through
' report.mdgreport.datahelper. Add, remove, drag and select-all actions copy entries into the
' selected list and keep datahelper.userSelection.Indicators as a comma-separated list of the
' selected item Names. The ShowIUS switch decides whether each entry is a bare indicator or an
' indicator/unit/subgroup combination, which changes the columns, the Tag format and the id kept
' in Name. Selections are written to an XML file under the Data folder when the user navigates,
' and are read back on the first activation after the chosen file changes, or read from
' sXMLFILEPATH for a saved report.
Imports System.IO
Imports System.Xml
Imports System.Math

Imports DI5_MDG.AppGeneral
Imports DI5_CustomReport
Imports DI5_MessageBox.frmMessage
Imports DI5_Query
Imports Galtario.Userinterface.Queries

Public Class frmIndicator

    Dim m_MaxLevel As Integer = 0
    ''' <summary>
    ''' Re-entry guard for ActivateForm. ActivateForm sets it, and only the Activated handler clears
    ''' it when the chosen file changes, so the rebuild runs once per file change.
    ''' </summary>
    Dim bProcessing As Boolean
    Dim mbByName As Boolean

    'Tree can be created yearwise also becouse vary with year changes
    Dim msLastFilePath As String
    ''' <summary>
    ''' One slot for each classification type, indexed by its integer value.
    ''' </summary>
    Dim m_TvwArray(ClassificationType.DataElementGroup) As RTLTreeView
    Dim mbSearchOn As Boolean

    ''' <summary>
    ''' Shared DataSet that ReadXml fills from the selections file. ActivateForm, SaveSelections and
    ''' LoadSelections each replace it with a fresh instance before reading.
    ''' </summary>
    Dim mdts As DataSet
    ''' <summary>
    ''' True when the next ActivateForm should restore selections from the XML file. The Activated
    ''' handler sets it for non-saved reports, and ActivateForm clears it once LoadSelections has
    ''' had its chance.
    ''' </summary>
    Dim mbLoadSelections As Boolean = False
    ''' <summary>
    ''' Snapshot of getSelectedIUSNids taken when the form is activated for a new file. The
    ''' navigation handlers compare against it to decide whether to set gbDataChanged.
    ''' </summary>
    Dim msTempIndicators As String = String.Empty
    ''' <summary>
    ''' Column captions read from the language file in ApplyUserPreferences.
    ''' </summary>
    Private COL_INDICATOR As String = String.Empty
    Private COL_UNIT As String = String.Empty
    Private COL_SUBGROUP As String = String.Empty
    Private COL_DECIMAL As String = String.Empty

    Dim mbShowIUS As Boolean = False
    ''' <summary>
    ''' Records whether the five arrow images are currently rotated 180 degrees.
    ''' ApplyLanguageSettings uses it so it rotates them only when the direction changes, and a
    ''' second call does not turn them back.
    ''' </summary>
    Private mbArrowsFlipped As Boolean = False
    ''' <summary>
    ''' Created on the first ApplyLanguageSettings call and reused afterwards.
    ''' </summary>
    Private moToolTip As ToolTip

    ''' <summary>
    ''' In a right-to-left setup, mirrors the panels, lists, splitters and navigation bar and turns
    ''' the arrow images around. It then sets mbArrowsFlipped so later language passes know the
    ''' images are already turned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent()

        If AppGeneral.gbRTL = True Then
            pnlBottom.Mirrored = AppGeneral.gbRTL
            trvArea.Mirrored = AppGeneral.gbRTL
            lstAvl.Mirrored = AppGeneral.gbRTL
            pnlSelTop.Mirrored = AppGeneral.gbRTL
            pnlAvlTop.Mirrored = AppGeneral.gbRTL
            pnlTreeTop.Mirrored = AppGeneral.gbRTL
            ucDI5NavigationBar.diprop_RTL = AppGeneral.gbRTL
            splAvl.Mirrored = AppGeneral.gbRTL
            splTrv.Mirrored = AppGeneral.gbRTL
            btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = True
        End If
    End Sub

    ''' <summary>
    ''' Loads column captions from the language file and resets the label panels with a blank count.
    ''' The title set here is replaced by ApplyLanguageSettings whenever ActivateForm runs after it.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        SetLabelPanel(lblPanSel, "SELECTED", "")
        SetLabelPanel(lblPanTreeHeader, "AREA", "")

        Dim oLngDoc As XmlDocument = AppGeneral.GetLanguageFile("")
        COL_INDICATOR = GetLngStringValue(oLngDoc, "INDICATOR")
        COL_UNIT = GetLngStringValue(oLngDoc, "UNIT")
        COL_SUBGROUP = GetLngStringValue(oLngDoc, "SUBGROUP")
        COL_DECIMAL = "Round Off To"
        Me.Text = "MDG - Area Entry"
        AppGeneral.SetNavigationBarText(oLngDoc, ucDI5NavigationBar)
        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' Every activation resets the cursor and border and reselects this form in the navigation bar.
    ''' The rebuild runs only when AppGeneral.gsLastSelectedFile differs from the path recorded last
    ''' time, so returning with the same file keeps both lists as they were.
    ''' </summary>
    Private Sub FrmDE_Area_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cursor = Cursors.Default
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        'call only when form is active and file is changed.
        If AppGeneral.gsLastSelectedFile <> msLastFilePath Then
            ApplyUserPreferences()
            ' Clearing the guard here is what lets ActivateForm rebuild for the new file.
            bProcessing = False
            ' if load or change from saved

            If bIsSavedReport Then
                ' A saved report takes its selections from sXMLFILEPATH through AddSelections
                ' rather than from the selections file, so the IUS toggle and select-all are
                ' disabled.
                mbLoadSelections = False
                btnIUS.Enabled = False
                cmdSelectAll.Enabled = False
            Else
                mbLoadSelections = True
            End If
            ApplyUserPreferences()

            ActivateForm()
            ' The path is recorded after ActivateForm so later activations with this file skip the
            ' rebuild. The IUS id snapshot taken next is the baseline the navigation handlers
            ' compare against.
            msLastFilePath = AppGeneral.gsLastSelectedFile
            msTempIndicators = report.mdgreport.getSelectedIUSNids(report.mdgreport.datahelper)
        End If
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub frmArea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        mbByName = True
        ' Builds the toolbar whose button clicks arrive in ucDI5ToolBar_DI_ToolBar_Button_Clicked.
        LoadToolbar(ucDI5ToolBar, True)

    End Sub
    ''' <summary>
    ''' Splits the form width evenly across the tree, available and selected panels. Width / 3 is a
    ''' Double assigned to an Integer property, so it is rounded: a 1000 pixel form gives 333.33,
    ''' stored as 333. Any layout error raised here is swallowed.
    ''' </summary>
    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If (Me.Width <= 0) Then Exit Sub
        Try
            pnlTreeView.Width = Me.Width / 3
            pnlAvl.Width = Me.Width / 3
            pnlSel.Width = Me.Width / 3
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refills the available list with the indicators under the clicked classification node. For a
    ''' saved report the list is left untouched and only the counts are refreshed.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvArea.AfterSelect
        If Not bIsSavedReport Then
            Dim oDataRow As DataRowView
            Dim AvlDataView As DataView
            Dim sIUSId As String = String.Empty
            mbSearchOn = False
            ' Programmatic selections are ignored, so only a mouse or keyboard choice triggers the
            ' queries below.
            If e.Action <> TreeViewAction.ByMouse And e.Action <> TreeViewAction.ByKeyboard Then Exit Sub
            ' FillTree loads the node's children on the first visit and only expands the node
            ' afterwards.
            FillTree(e.Node)
            e.Node.Expand()
            report.mdgreport.datahelper.setQueryBase()
            ' The node Tag is the classification id, or -1 for the root, and GetIndicatorAvailable
            ' limits its rows by it.
            AvlDataView = report.mdgreport.datahelper.GetIndicatorAvailable(trvArea.SelectedNode.Tag, True, 1)
            lstAvl.Items.Clear()
            For Each oDataRow In AvlDataView
                If (report.mdgreport.datahelper.userSelection.ShowIUS) Then
                    ' In IUS mode the Tag joins the three GIDs with " || ", and LoadSelections and
                    ' AddSelections later split on '|' to get them back. The Name becomes the
                    ' IUSNID. In plain mode the Tag is the indicator GID and the Name is the
                    ' Indicator_Nid.
                    sIUSId = oDataRow.Item("Indicator_GId").ToString() + " || " + oDataRow.Item("Unit_GId").ToString() + " || " + oDataRow.Item("Subgroup_Val_GId").ToString()

                    ' p_SelectedList False sends the row to the available list, where AddToList
                    ' applies no duplicate check.
                    AddToList(False, sIUSId, oDataRow.Item("Indicator_Name").ToString(), CBool(oDataRow.Item("Indicator_Global")), oDataRow.Item("Unit_Name").ToString(), CBool(oDataRow.Item("Unit_Global")), oDataRow.Item("Subgroup_Val").ToString(), CBool(oDataRow.Item("Subgroup_Val_Global")), True, False, oDataRow.Item("IUSNID").ToString())
                Else
                    sIUSId = oDataRow.Item("Indicator_GId").ToString()
                    AddToList(False, sIUSId, oDataRow.Item("Indicator_Name").ToString(), CBool(oDataRow.Item("Indicator_Global")), "", False, "", False, True, , oDataRow.Item("Indicator_Nid").ToString())
                End If

            Next
        End If

        ShowCount()
    End Sub

    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    ''' <summary>
    ''' Copies every available item into the selected list. The global flags are recovered from each
    ''' cell's colour, so they all come back False when gbShowGlobalColor is off. AddToList skips
    ''' items whose Name is already in userSelection.Indicators, so pressing this twice does not
    ''' duplicate entries.
    ''' </summary>
    Public Sub Add_All(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnavltopselectall.Click
        Me.Cursor = Cursors.WaitCursor
        If lstAvl.Items.Count = 0 Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        Dim oItem As ListViewItem
        For Each oItem In Me.lstAvl.Items
            If report.mdgreport.datahelper.userSelection.ShowIUS Then
                AddToList(True, oItem.Tag.ToString(), oItem.Text, iif(oItem.ForeColor.Equals(goGlobalColor), True, False), oItem.SubItems.Item(1).Text, iif(oItem.SubItems.Item(1).ForeColor.Equals(goGlobalColor), True, False), oItem.SubItems.Item(2).Text, iif(oItem.SubItems.Item(2).ForeColor.Equals(goGlobalColor), True, False), True, False, oItem.Name.ToString)
            Else
                AddToList(True, oItem.Tag.ToString(), oItem.Text, iif(oItem.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, , oItem.Name.ToString)
            End If
        Next
        ShowCount()
        ' Rebuilds userSelection.Indicators from the selected list so it follows the list order
        ' after the additions.
        UpdateUserSelectionsForIndicators()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub pnlSel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSel.Resize
        ResizeColumnWidths()
    End Sub

    ''' <summary>
    ''' Empties the selected list and userSelection.Indicators together through RemoveFromSelected.
    ''' </summary>
    Public Sub SelClearAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        RemoveFromSelected(True)
    End Sub

    Private Sub SelClearHighlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.Click
        RemoveFromSelected()
    End Sub
    ''' <summary>
    ''' Double-clicking a selected row removes the highlighted rows, refreshes the counts and flags
    ''' the selection as changed.
    ''' </summary>
    Public Sub mnuClearHighlighted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearHighlighted.DoubleClick, lstSel.DoubleClick
        RemoveFromSelected()
        ShowCount()
        gbde_Selectionchange = True
        UpdateUserSelectionsForIndicators()
    End Sub
    ''' <summary>
    ''' Adds the highlighted available items under the same duplicate rule as Add_All. AddToList
    ''' appends each new Name to userSelection.Indicators itself, so no rebuild is needed
    ''' afterwards.
    ''' </summary>
    Public Sub Add_Highlighted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvlTopSelectHighLighted.Click, lstAvl.DoubleClick
        Dim oItem As ListViewItem
        For Each oItem In Me.lstAvl.SelectedItems
            If report.mdgreport.datahelper.userSelection.ShowIUS Then
                AddToList(True, oItem.Tag.ToString(), oItem.Text, iif(oItem.ForeColor.Equals(goGlobalColor), True, False), oItem.SubItems(1).Text, iif(oItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), oItem.SubItems(2).Text, iif(oItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), True, , oItem.Name)
            Else
                AddToList(True, oItem.Tag.ToString(), oItem.Text, iif(oItem.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, , oItem.Name)
            End If
        Next
        ShowCount()
    End Sub

    ''' <summary>
    ''' Enter adds the highlighted items, Delete removes highlighted selected items, and Ctrl+A
    ''' highlights every row of the list that raised the event. The sender's Name picks the action,
    ''' so the same body also serves lstSel_KeyUp.
    ''' </summary>
    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then Me.Add_Highlighted(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then Me.SelClearHighlighted(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then Me.SelClearHighlighted(Nothing, Nothing)
            Case Keys.A
                ' A plain A key press is ignored; only Ctrl+A selects all.
                If Not e.Control Then Exit Sub

                Dim lst As ListView = CType(sender, ListView)
                Dim i As Integer
                For i = 0 To lst.Items.Count - 1
                    lst.Items(i).Selected = True
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Refuses to leave while nothing is selected. Otherwise GetSelectedNids runs first, as the
    ''' argument, saving the list to XML and refilling IndicatorsOrIUS. Its comma-joined ids are
    ''' then stored as userSelection.Indicators before the comparison with the activation snapshot.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        If lstSel.Items.Count = 0 Then
            AppGeneral.ShowMsg(geMessageStrings.SELECT_INDICATOR, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        SaveSelectedValue(GetSelectedNids, report.mdgreport.datahelper.userSelection.ShowIUS)

        'Go to next form is found
        If msTempIndicators <> report.mdgreport.getSelectedIUSNids(report.mdgreport.datahelper) Then
            ' This handler only ever raises the flag; it leaves an earlier True in place.
            gbDataChanged = True
        End If

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Hands cancellation to AppGeneral.ClearObjects; no selections are saved on this path.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    ''' <summary>
    ''' Same save and change check as Next, except that going back is allowed with an empty
    ''' selection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked

        SaveSelectedValue(GetSelectedNids, report.mdgreport.datahelper.userSelection.ShowIUS)
        If Not (msTempIndicators = report.mdgreport.getSelectedIUSNids(report.mdgreport.datahelper)) Then
            gbDataChanged = True
        End If

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))

    End Sub

    ''' <summary>
    ''' Ignores a choice of this same form. checkFormToDisplay may redirect the choice. If it sends
    ''' the user back here while nothing is selected, a message is shown and the navigation bar is
    ''' reset to this form, so it does not name a form that was never opened.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            SaveSelectedValue(GetSelectedNids, report.mdgreport.datahelper.userSelection.ShowIUS)

            sFormName = checkFormToDisplay(sFormName)
            If sFormName = Me.Name And lstSel.Items.Count = 0 Then
                AppGeneral.ShowMsg(geMessageStrings.SELECT_INDICATOR, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            End If
            ' The empty branch means the selection is unchanged; only a difference from the
            ' snapshot sets gbDataChanged.
            If (msTempIndicators = report.mdgreport.getSelectedIUSNids(report.mdgreport.datahelper)) Then

            Else
                gbDataChanged = True
            End If
            FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub

    ''' <summary>
    ''' Returns the Names of the selected items joined by commas; items named 5, 7 and 9 give
    ''' "5,7,9". Along the way it rebuilds IndicatorsOrIUS, rewrites the selections file and resets
    ''' userSelection.Indicators to the full list.
    ''' </summary>
    Private Function GetSelectedNids() As String
        Dim oItem As ListViewItem
        Dim i As Integer = 0
        Dim ReturnValue As String = ""
        ' Cleared first because updateSavedIndicators only ever adds to this collection.
        report.mdgreport.IndicatorsOrIUS.Clear()
        Try
            If Not IsNothing(lstSel.Items) Then
                If lstSel.Items.Count > 0 Then
                    For Each oItem In Me.lstSel.Items

                        ReturnValue = ReturnValue & oItem.Name & ","
                        ' The query base is narrowed to one item at a time, so each
                        ' updateSavedIndicators call adds only that item's rows.
                        ' UpdateUserSelectionsForIndicators below restores the full list.
                        report.mdgreport.datahelper.userSelection.Indicators = oItem.Name
                        report.mdgreport.datahelper.setQueryBase()
                        updateSavedIndicators()
                    Next
                End If
            End If

        Catch
        End Try

        ' Drops the trailing comma left by the loop; with no selected items the result is an empty
        ' string.
        ReturnValue = ReturnValue.TrimEnd(","c)
        ' Deleting the file first makes IsXMLAvailable write a fresh skeleton, so SaveSelections
        ' starts from an empty file instead of adding to the previous selections.
        If File.Exists(AppGeneral.gsDI5Path + "Data\TALMENEX_IND_SELECTIONS.xml") Then File.Delete(AppGeneral.gsDI5Path + "Data\TALMENEX_IND_SELECTIONS.xml")
        If IsXMLAvailable() Then
            SaveSelections()
        End If
        UpdateUserSelectionsForIndicators()

        ''''''Next, previous button clicked then selection of indicators is stored here
        Return ReturnValue

    End Function

    ''' <summary>
    ''' Stores the comma-separated ids as the current indicator selection and rebuilds the query
    ''' base from them. Any exception from the data helper is swallowed.
    ''' </summary>
    Public Sub SaveSelectedValue(ByVal Nids As String, ByVal showIUS As String)
        Try
            report.mdgreport.datahelper.userSelection.Indicators = Nids
            report.mdgreport.datahelper.setQueryBase()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds the rows of the current getSelectedIndicator view to IndicatorsOrIUS. In IUS mode each
    ''' entry is keyed by IUSNid and carries the indicator, unit and subgroup names, GIDs and nids.
    ''' Otherwise it is keyed by the indicator nid and carries only indicator data. The Using block
    ''' disposes the view at the end.
    ''' </summary>
    Public Sub updateSavedIndicators()
        Dim nid As Integer = 0
        Dim gid As String = String.Empty
        Dim name As String = String.Empty
        Dim unitNid As Integer = 0
        Dim unitGid As String = String.Empty
        Dim unitName As String = String.Empty

        Dim SPNid As Integer = 0
        Dim SPGid As String = String.Empty
        Dim SPName As String = String.Empty
        Dim iusNid As Integer = 0
        Dim oDataRow As DataRowView
        Using oDataView As DataView = report.mdgreport.datahelper.getSelectedIndicator(False)
            For Each oDataRow In oDataView
                With oDataRow
                    If report.mdgreport.datahelper.userSelection.ShowIUS = True Then
                        nid = .Item("indicator_Nid")
                        name = .Item("indicator_name").ToString
                        gid = .Item("indicator_Gid").ToString
                        unitNid = .Item("unit_Nid")
                        unitName = .Item("unit_name").ToString
                        unitGid = .Item("unit_Gid").ToString
                        SPNid = .Item("Subgroup_Val_Nid")
                        SPName = .Item("Subgroup_Val").ToString
                        SPGid = .Item("Subgroup_Val_Gid").ToString
                        iusNid = CInt(.Item("IUSNid").ToString)
                        report.mdgreport.IndicatorsOrIUS.Add(iusNid, New DI5_CustomReport.IUS(name, gid, nid, unitName, unitGid, unitNid, SPName, SPGid, SPNid))


                    Else
                        nid = .Item("indicator_Nid")
                        gid = .Item("indicator_Gid").ToString
                        name = .Item("indicator_name").ToString
                        ' In plain mode the indicator nid doubles as the key.
                        iusNid = nid
                        report.mdgreport.IndicatorsOrIUS.Add(iusNid, New DI5_CustomReport.IUS(name, gid, nid))

                    End If
                End With
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the form for the current file: tree, list columns and, when requested, the
    ''' selections saved in the XML file. While bProcessing is set, any further call returns at once
    ''' until the Activated handler clears the flag.
    ''' </summary>
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        If bProcessing Then Return
        ' Set the in progress flag.
        bProcessing = True
        trvArea.ExpandAll()
        ApplyLanguageSettings()

        'let's use only one treeview since we have a single classification.
        CreateTreeView(ClassificationType.Area, True)
        ' With bChangeData False the tree and lists are kept, and only the saved-report load,
        ' counts and navigation state are refreshed.
        If bChangeData Then
            trvArea.Nodes.Clear()

            FillTree()
            lstAvl.Items.Clear()

            ' Before the columns are built, the saved file is scanned for an IUS entry, meaning a
            ' Gid containing "||". Finding one turns ShowIUS on so FormatListViews creates the
            ' three-column layout that LoadSelections needs.
            If mbLoadSelections Then
                mdts = New DataSet()
                If File.Exists(AppGeneral.gsDI5Path + "Data\TALMENEX_IND_SELECTIONS.xml") Then
                    mdts.ReadXml(AppGeneral.gsDI5Path + "Data\TALMENEX_IND_SELECTIONS.xml")

                    Dim dr As DataRow
                    Dim dv As DataView = report.mdgreport.datahelper.GetIUS("", "", "", "")
                    For Each dr In mdts.Tables(0).Rows
                        If dr("Indicator_Gid").ToString().Length <> 0 Then
                            If dr("Indicator_Gid").ToString().Contains("||") Then

                                report.mdgreport.datahelper.userSelection.ShowIUS = True
                                Exit For
                            End If
                        End If
                    Next

                End If
            End If

            ' FormatListViews clears both lists, so it has to run before LoadSelections adds the
            ' saved items.
            FormatListViews()

            If mbLoadSelections Then
                If IsXMLAvailable() Then
                    LoadSelections()

                End If
                ' Cleared so later calls for this file do not load the file again.
                mbLoadSelections = False
            End If
        End If

        ' For a saved report the selections come from sXMLFILEPATH through AddSelections.
        If bIsSavedReport Then
            btnIUS.Enabled = False
            AddSelections()
        End If
        ShowCount()
        ' The Cancel button stays disabled on this form after every activation.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Cancel) = False
    End Sub


    ''' <summary>
    ''' Reloads the page direction, title, tooltips and navigation captions from the language file.
    ''' gbRTL is reassigned here from the PAGEDIRECTION value, so it can differ from the value the
    ''' constructor used.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        Dim oLanguageDom As XmlDocument

        oLanguageDom = AppGeneral.GetLanguageFile("")

        gbRTL = GetLngStringValue(oLanguageDom, "PAGEDIRECTION").ToLower = "rtl"

        Me.Text = GetLngStringValue(oLanguageDom, "USERPREFRENCES")
        Dim nRTL As Integer = Abs(CInt(gbRTL))

        pnlAvlTop.Mirrored = gbRTL
        pnlSelTop.Mirrored = gbRTL

        ucDI5NavigationBar.diprop_RTL = gbRTL
        lstAvl.Mirrored = gbRTL
        ' Images are rotated only when the direction differs from their current state. The
        ' constructor may already have turned them, and rotating them again would point them back.
        If gbRTL <> mbArrowsFlipped Then

            cmdSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlTopSelectHighLighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnavltopselectall.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnClearHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            mbArrowsFlipped = gbRTL

        End If
        If moToolTip Is Nothing Then moToolTip = New ToolTip
        With moToolTip

            .SetToolTip(Me.cmdSelectAll, GetLngStringValue(oLanguageDom, "SELECTALL"))
            .SetToolTip(Me.btnAvlTopSelectHighLighted, GetLngStringValue(oLanguageDom, "SELECTHIGHLIGHTED"))
            .SetToolTip(Me.btnavltopselectall, GetLngStringValue(oLanguageDom, "SELECTALL"))
            .SetToolTip(Me.btnClearHighlighted, GetLngStringValue(oLanguageDom, "REMOVEHIGHLIGHTED"))
            .SetToolTip(Me.btnClearAll, GetLngStringValue(oLanguageDom, "REMOVEALL"))
            .SetToolTip(Me.btnDvdown, GetLngStringValue(oLanguageDom, "MOVEDOWN"))
            .SetToolTip(Me.btnDVUp, GetLngStringValue(oLanguageDom, "MOVEUP"))
            .SetToolTip(Me.btnIUS, GetLngStringValue(oLanguageDom, "SHOWIUS"))


        End With

        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(oLanguageDom, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(oLanguageDom, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(oLanguageDom, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(oLanguageDom, "FINISH")

        AppGeneral.SetNavigationBarText(oLanguageDom, ucDI5NavigationBar)
        oLanguageDom = Nothing
    End Sub


    ''' <summary>
    ''' Adds one level of classification nodes under oParentNode. When no node is given, it first
    ''' adds a root node tagged -1, with text from the language file, and then fills that root. A
    ''' node that already has children is only expanded, so each node's query runs once.
    ''' </summary>
    Private Sub FillTree(Optional ByVal oParentNode As System.Windows.Forms.TreeNode = Nothing)
        Dim eClassification As ClassificationType = ClassificationType.Area

        Dim oDataView As DataView
        Dim oDataRow As DataRowView
        Dim oNewTreeNode As TreeNode

        'check blank node
        If IsNothing(oParentNode) Then
            ' Add a dummy node.
            oNewTreeNode = New TreeNode
            oNewTreeNode.Text = AppGeneral.GetLngStringValue(AppGeneral.GetLanguageFile(""), eClassification.ToString)
            ' -1 marks the root; GetIndicatorTreeNodes and GetIndicatorAvailable receive it as the
            ' node id.
            oNewTreeNode.Tag = (-1)
            trvArea.Nodes.Add(oNewTreeNode)
            oParentNode = oNewTreeNode
            oNewTreeNode = Nothing
        Else
            'Check whether the Node has already been expanded or not,
            'If Expanded then donot fire the sp again.
            If oParentNode.GetNodeCount(True) > 0 Then
                oParentNode.Expand()
                Exit Sub
            End If
        End If

        'Call the appropriate function based on Classification type
        'to get the recordset and populate the tree. Pass the ID of
        'selected node to populate all its child sets.
        oDataView = report.mdgreport.datahelper.GetIndicatorTreeNodes(eClassification, oParentNode.Tag)

        For Each oDataRow In oDataView
            oNewTreeNode = New TreeNode
            oNewTreeNode.Text = oDataRow.Item("IC_Name").ToString
            ' The Tag holds IC_NID as a string; FillList later assigns it to an Integer through
            ' implicit VB conversion.
            oNewTreeNode.Tag = oDataRow.Item("IC_NID").ToString

            oNewTreeNode.SelectedImageIndex = 1

            ' IC_GLOBAL is converted from text by CBool, so it must be a value CBool accepts, such
            ' as "True" or "1".
            If CBool(oDataRow.Item("IC_GLOBAL").ToString) Then
                If AppGeneral.gbShowGlobalColor Then oNewTreeNode.ForeColor = AppGeneral.goGlobalColor
            End If

            oParentNode.Nodes.Add(oNewTreeNode)
            oNewTreeNode = Nothing
        Next

        trvArea.ExpandAll()

        ShowCount()
    End Sub
    'This is to Add var available and  selecteed list
    Public Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_IndicatorName As String, ByVal p_IndicatorGlobal As Boolean, ByVal p_UnitName As String, ByVal p_UnitGlobal As Boolean, ByVal p_SPName As String, ByVal p_SPGlobal As Boolean, Optional ByVal p_NewSelections As Boolean = True, Optional ByVal bAllIndNew As Boolean = False, Optional ByVal IndicatorNid As String = "")

        ' Builds one list row and places it in lstSel or lstAvl. Tag holds p_ID (the GID or the
        ' joined GIDs) and Name holds IndicatorNid. In IUS mode the unit and subgroup become
        ' sub-items 1 and 2. Global parts are coloured only when gbShowGlobalColor is set.
        Dim Item As ListViewItem
        Dim addtolist As Boolean = True
        ' Duplicate rule: for the selected list, with bAllIndNew False and p_NewSelections True,
        ' an IndicatorNid already in userSelection.Indicators is skipped. With Indicators "5,7",
        ' adding 7 does nothing, while adding 9 adds the row and leaves "5,7,9".
        If bAllIndNew = False Then

            Dim indicatorNids As String() = Split(report.mdgreport.datahelper.userSelection.Indicators, ",")

            If p_SelectedList = True Then

                If Array.IndexOf(indicatorNids, IndicatorNid) > -1 Then
                    If p_NewSelections = True Then
                        addtolist = False
                    End If

                End If
            End If
        End If

        If addtolist = True Then

            Item = New ListViewItem
            ' Needed so the per-cell colours set below are kept instead of being overridden by the
            ' item's own style.
            Item.UseItemStyleForSubItems = False
            Item.Tag = p_ID
            Item.ImageIndex = 0
            Item.Text = p_IndicatorName
            Item.Name = IndicatorNid

            If p_IndicatorGlobal Then

                If AppGeneral.gbShowGlobalColor Then Item.SubItems(0).ForeColor = AppGeneral.goGlobalColor
            End If

            If report.mdgreport.datahelper.userSelection.ShowIUS Then
                Item.SubItems.Add(p_UnitName)
                If p_UnitGlobal Then If AppGeneral.gbShowGlobalColor Then Item.SubItems(1).ForeColor = AppGeneral.goGlobalColor

                Item.SubItems.Add(p_SPName)

                If (p_SPGlobal) Then If AppGeneral.gbShowGlobalColor Then Item.SubItems(2).ForeColor = AppGeneral.goGlobalColor

            End If

            If p_SelectedList Then
                lstSel.Items.Add(Item)
            Else
                lstAvl.Items.Add(Item)
            End If

            Item = Nothing
            ' Only additions to the selected list extend userSelection.Indicators. A Nothing value
            ' is first turned into an empty string so the append works.
            If p_SelectedList = True Then

                If report.mdgreport.datahelper.userSelection.Indicators Is Nothing Then
                    report.mdgreport.datahelper.userSelection.Indicators = ""
                End If

                If report.mdgreport.datahelper.userSelection.Indicators.Length > 0 Then report.mdgreport.datahelper.userSelection.Indicators += ","
                report.mdgreport.datahelper.userSelection.Indicators += IndicatorNid
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores a saved report. Each row of the IUS table in sXMLFILEPATH names an indicator or IUS
    ''' GID, and the matching item is added to both the selected and the available lists.
    ''' userSelection.Indicators is emptied first, so the duplicate rule in AddToList skips only
    ''' repeats within the file. Each row has its own Try, so a row that fails to read or match is
    ''' skipped and the rest still load.
    ''' </summary>
    Private Sub AddSelections()
        Dim row As DataRow
        Dim dataHelperRows() As DataRow
        Dim dv As DataView
        Dim drv As DataRowView
        Dim mdts1 As DataSet = New DataSet()

        mdts1.ReadXml(sXMLFILEPATH)
        report.mdgreport.datahelper.userSelection.Indicators = ""
        Dim ds As DataView = report.mdgreport.datahelper.GetIUS("", "", "", "")

        For Each row In mdts1.Tables("IUS").Rows
            Try
                Dim Gid As String = CStr(row("IndicatorGID"))
                Dim iusNids As String()
                Dim indNid, unitNid, spNid As String
                Dim ConversionFactor As String = CStr(row("Decimal"))

                If Gid.Contains("||") Then
                    ' Splitting "A || B || C" on '|' gives "A ", "", " B ", "", " C", so parts 0,
                    ' 2 and 4, trimmed, are the indicator, unit and subgroup GIDs.
                    iusNids = Gid.Split("|")
                    indNid = iusNids(0).Trim()
                    unitNid = iusNids(2).Trim()
                    spNid = iusNids(4).Trim()

                    ' Single quotes are doubled so a GID containing a quote still forms a valid
                    ' DataTable.Select filter. Only the first matching row is used.
                    dataHelperRows = ds.Table.Select("Indicator_GId='" & indNid.Replace("'", "''") & "' and Unit_gid='" & unitNid.Replace("'", "''") & "' and Subgroup_Val_GId='" & spNid.Replace("'", "''") & "'")
                    If Not (dataHelperRows.Length = 0) Then
                        AddToList(True, Gid, CStr(dataHelperRows(0)("Indicator_Name")), IIf(CBool(dataHelperRows(0)("Indicator_Global")), True, False), CStr(dataHelperRows(0)("Unit_Name")), IIf(CBool(dataHelperRows(0)("Unit_Global")), True, False), CStr(dataHelperRows(0)("Subgroup_Val")), IIf(CBool(dataHelperRows(0)("Subgroup_Val_Global")), True, False), True, , CStr(dataHelperRows(0)("IUSNID")))

                        AddToList(False, Gid, dataHelperRows(0)("Indicator_Name").ToString(), CBool(dataHelperRows(0)("Indicator_Global").ToString), dataHelperRows(0)("Unit_Name").ToString(), CBool(dataHelperRows(0)("Unit_Global").ToString), dataHelperRows(0)("Subgroup_Val").ToString(), CBool(dataHelperRows(0)("Subgroup_Val_Global").ToString), True, , CStr(dataHelperRows(0)("IUSNID")))
                    End If
                Else


                    ' GetIndicatorByGid expects a list of quoted GIDs, here a list of one.
                    dv = report.mdgreport.datahelper.GetIndicatorByGid("'" & Gid & "'")
                    For Each drv In dv
                        AddToList(False, drv("Indicator_Gid").ToString(), drv("Indicator_Name").ToString(), CBool(drv("Indicator_Global").ToString), "", False, "", False, True, , drv("Indicator_Nid").ToString())
                        AddToList(True, drv("Indicator_Gid").ToString(), drv("Indicator_Name").ToString, CBool(IIf(CBool(drv("Indicator_Global").ToString), True, False)), "", False, "", False, True, , drv("Indicator_Nid").ToString())
                    Next

                End If

            Catch
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Sets captions on the first three columns of the available list, so it needs at least three
    ''' columns, as in the IUS layout.
    ''' </summary>
    Private Sub SetlistCaption()
        Dim oLngDoc As XmlDocument
        oLngDoc = AppGeneral.GetLanguageFile("")
        lstAvl.Columns.Item(0).Text = AppGeneral.GetLngStringValue(oLngDoc, "AREANAME")
        lstAvl.Columns.Item(1).Text = AppGeneral.GetLngStringValue(oLngDoc, "AREAID")
        lstAvl.Columns.Item(2).Text = AppGeneral.GetLngStringValue(oLngDoc, "LEVEL")
        oLngDoc = Nothing
    End Sub

    ''' <summary>
    ''' In IUS mode, splits the available panel width 50/25/25 and takes the vertical scroll bar
    ''' width off the last column when there are rows. A 400 pixel panel with a 17 pixel scroll bar
    ''' gives 200, 100 and 83. In plain mode the single column takes the whole width less the scroll
    ''' bar. Errors are swallowed.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Dim nScrollWidth As Integer = 0
        Try
            If report.mdgreport.datahelper.userSelection.ShowIUS Then
                If lstAvl.Columns.Count > 0 Then
                    If lstAvl.Items.Count > 0 Then
                        nScrollWidth = SystemInformation.VerticalScrollBarWidth
                    End If

                    lstAvl.Columns(0).Width = (pnlAvl.Width * 0.5)
                    lstAvl.Columns(1).Width = (pnlAvl.Width * 0.25)
                    lstAvl.Columns(2).Width = (pnlAvl.Width * 0.25) - nScrollWidth
                End If
            Else
                If lstAvl.Columns.Count > 0 Then
                    nScrollWidth = 0
                    If lstAvl.Items.Count > 0 Then
                        nScrollWidth = SystemInformation.VerticalScrollBarWidth
                    End If
                    lstAvl.Columns(0).Width = (pnlAvl.Width - nScrollWidth)

                End If

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' With bReturn True it returns the available count and leaves the labels alone. Otherwise it
    ''' updates both label panels, leaving the number blank when a list is empty, and returns 0.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer

        If bReturn Then
            Return lstAvl.Items.Count
        End If

        If lstAvl.Items.Count > 0 Then
            AppGeneral.SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
        Else
            AppGeneral.SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            AppGeneral.SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count)
        Else
            AppGeneral.SetLabelPanel(lblPanSel, "SELECTED", "")
        End If

    End Function
    ''' <summary>
    ''' Rebuilds userSelection.Indicators from the selected item Names in list order, so after
    ''' reordering it reads, for example, "9,5,7".
    ''' </summary>
    Private Sub UpdateUserSelectionsForIndicators()
        report.mdgreport.datahelper.userSelection.Indicators = ""
        Dim oItem As ListViewItem
        For Each oItem In Me.lstSel.Items
            If report.mdgreport.datahelper.userSelection.Indicators.Length > 0 Then report.mdgreport.datahelper.userSelection.Indicators += ","

            report.mdgreport.datahelper.userSelection.Indicators += oItem.Name.ToString()
        Next
    End Sub
    ''' <summary>
    ''' Removes the highlighted selected items, or all of them, then refreshes the counts and raises
    ''' gbde_Selectionchange. It also rebuilds userSelection.Indicators so the removed ids can be
    ''' added again.
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bRemoveALL As Boolean = False)

        Dim oItem As ListViewItem
        Dim oIUSId As String = ""


        Dim nPrevIndex As Integer = (lstSel.Items.Count - 1)

        If bRemoveALL = False Then
            For Each oItem In Me.lstSel.SelectedItems
                oItem.Remove()
            Next
        Else
            report.mdgreport.datahelper.userSelection.Indicators = ""
            lstSel.Items.Clear()
        End If

        ShowCount()
        gbde_Selectionchange = True
        UpdateUserSelectionsForIndicators()
    End Sub

    ''' <summary>
    ''' Copies highlighted available items into the selected list as clones, skipping any whose text
    ''' already appears there. Unlike AddToList it neither compares ids nor updates
    ''' userSelection.Indicators.
    ''' </summary>
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim oItem As ListViewItem
        Dim i As Integer
        Dim Added As Boolean
        Dim sItemText As String
        For Each oItem In lstAvl.SelectedItems
            sItemText = oItem.Text
            Added = False
            With lstSel
                For i = 0 To .Items.Count - 1
                    If .Items(i).Text = sItemText Then
                        Added = True
                        Exit For
                    End If
                Next i
                If Not Added Then
                    .SuspendLayout()
                    .Items.Add(oItem.Clone())

                End If

            End With
        Next
        gbde_Selectionchange = True
        ShowCount()
    End Sub
    ''' <summary>
    ''' KeyState 1 means only the left mouse button is down, which gives Copy; other states give
    ''' Move. Data without text allows all effects.
    ''' </summary>
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Check for the string value.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Enable the drag-and-drop operation.
            ' Show the appropriate mouse pointer. 
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If

        Else
            ' Disable drag-and-drop operation and show
            ' the appropriate mouse pointer.
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag carrying the highlighted items. lstSel_DragDrop2 reads lstAvl.SelectedItems
    ''' directly rather than the drag data.
    ''' </summary>
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag

        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)
        gbde_Selectionchange = True
    End Sub
    ''' <summary>
    ''' Clears both lists and rebuilds their columns for the current ShowIUS setting, swapping the
    ''' IUS button image to match. Callers must refill the lists afterwards.
    ''' </summary>
    Public Sub FormatListViews()

        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()

        lstAvl.LabelWrap = True
        lstAvl.Cursor = Cursors.Hand

        lstSel.Columns.Clear()
        lstSel.Items.Clear()
        lstSel.LabelWrap = True
        lstSel.Cursor = Cursors.Hand
        Dim oLanguageDom As XmlDocument = AppGeneral.GetLanguageFile("")

        ' The previous image is kept so it can be disposed once the new one is in place, releasing
        ' its resources.
        Dim oOldImage As Image = btnIUS.Image
        If report.mdgreport.datahelper.userSelection.ShowIUS = True Then
            btnIUS.Image = Image.FromFile(AppGeneral.gsFldrCommonImages + "IUS_down.png")

            'Set the Col names according to language.
            lstAvl.Columns.Add(GetLngStringValue(oLanguageDom, "INDICATOR"), CInt((pnlAvl.Width * 0.5)), HorizontalAlignment.Left)
            ' Available columns start at 50/24/24 percent and ResizeColumnWidths readjusts them at
            ' the end, while the selected list keeps 50/25/25.
            lstAvl.Columns.Add(GetLngStringValue(oLanguageDom, "UNIT"), CInt((pnlAvl.Width * 0.24)), HorizontalAlignment.Left)
            lstAvl.Columns.Add(GetLngStringValue(oLanguageDom, "SUBGROUP"), CInt((pnlAvl.Width * 0.24)), HorizontalAlignment.Left)


            lstSel.Columns.Add(GetLngStringValue(oLanguageDom, "INDICATOR"), CInt((pnlSel.Width * 0.5)), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oLanguageDom, "UNIT"), CInt((pnlSel.Width * 0.25)), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oLanguageDom, "SUBGROUP"), CInt((pnlSel.Width * 0.25)), HorizontalAlignment.Left)
        Else
            btnIUS.Image = Image.FromFile(AppGeneral.gsFldrCommonImages + "IUS_normal.png")
            lstAvl.Columns.Add(GetLngStringValue(oLanguageDom, "INDICATOR"), (pnlAvl.Width), HorizontalAlignment.Left)
            lstSel.Columns.Add(GetLngStringValue(oLanguageDom, "INDICATOR"), (pnlSel.Width), HorizontalAlignment.Left)
        End If
        If oOldImage IsNot Nothing Then
            oOldImage.Dispose()
        End If

        ResizeColumnWidths()
        oLanguageDom = Nothing
    End Sub
    ''' <summary>
    ''' Looks in m_TvwArray for a tree named "tvw" plus the classification name. If none is found,
    ''' it creates one and stores it in the slot matching the classification's value; otherwise it
    ''' updates that tree's mirroring and brings it to the front.
    ''' </summary>
    Private Sub CreateTreeView(ByVal p_Classification As ClassificationType, Optional ByVal breloadTreeView As Boolean = False)
        Dim boolFound As Boolean = False
        Dim sTreeName As String = "tvw" & p_Classification.ToString
        Dim i As Integer = 0
        'tree can be created according to  yearwise becouse vary with selection of year chnages
        For i = 0 To UBound(m_TvwArray)
            If Not IsNothing(m_TvwArray(i)) Then
                If m_TvwArray(i).Name = sTreeName Then
                    boolFound = True
                    Exit For
                End If
            End If
        Next
        If boolFound = False Then
            Dim oNewTree As New RTLTreeView
            oNewTree.Name = sTreeName
            oNewTree.Mirrored = gbRTL

            oNewTree.BorderStyle = BorderStyle.None
            oNewTree.Scrollable = False
            oNewTree.Dock = DockStyle.Fill

            oNewTree.Cursor = Cursors.Hand
            oNewTree.Visible = True
            oNewTree.BringToFront()
            oNewTree.HideSelection = False
            ' The slot index is the classification's enum value; the array has a slot for each.
            m_TvwArray(CType(p_Classification, Integer)) = oNewTree
            AddHandler trvArea.AfterSelect, AddressOf Me.TreeView_AfterSelect

        Else
            ' i still holds the index at which the search loop stopped on the match.
            m_TvwArray(i).Mirrored = gbRTL
            m_TvwArray(i).BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Toggles between IUS and plain indicator mode. userSelection.Indicators is emptied and
    ''' FormatListViews clears both lists, so the current selection is dropped. The available list
    ''' is then refilled from the selected tree node.
    ''' </summary>
    Private Sub btnIUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIUS.Click
        If report.mdgreport.datahelper.userSelection.ShowIUS Then
            report.mdgreport.datahelper.userSelection.ShowIUS = False
        Else
            report.mdgreport.datahelper.userSelection.ShowIUS = True
        End If
        report.mdgreport.datahelper.userSelection.Indicators = ""
        FormatListViews()
        FillList()
        ShowCount()
    End Sub


    ''' <summary>
    ''' Fills the available list for the selected tree node, or for the whole tree (-1) when
    ''' bAvailable is False, adding rows the same way TreeView_AfterSelect does. It does not clear
    ''' the list first, and it returns early when no node is selected.
    ''' </summary>
    Public Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)
        Dim eClassification As ClassificationType = ClassificationType.Area
        Dim nID As Integer
        Dim oDataRow As DataRowView
        Dim oDataView As DataView
        Dim sIUSId As String = String.Empty
        Dim bShowAllNodes As Boolean
        If bAvailable Then
            'get selected node
            If IsNothing(trvArea.SelectedNode) Then Exit Sub
            ' Tag holds the node id as a string and is converted to an Integer here.
            nID = trvArea.SelectedNode.Tag
            lstAvl.SuspendLayout()
        Else
            nID = -1
            bShowAllNodes = True
        End If

        eClassification = ClassificationType.Area

        'to get the recordset and populate the tree. Pass the ID of
        'selected node to populate all its child sets.

        report.mdgreport.datahelper.setQueryBase()

        oDataView = report.mdgreport.datahelper.GetIndicatorAvailable(nID, True, eClassification)


        For Each oDataRow In oDataView
            If (report.mdgreport.datahelper.userSelection.ShowIUS) Then
                sIUSId = oDataRow.Item("Indicator_GId").ToString() + " || " + oDataRow.Item("Unit_GId").ToString() + " || " + oDataRow.Item("Subgroup_Val_GId").ToString()
                AddToList(False, sIUSId, oDataRow.Item("Indicator_Name").ToString, CBool(oDataRow.Item("Indicator_Global")), oDataRow.Item("Unit_Name").ToString(), CBool(oDataRow.Item("Unit_Global")), oDataRow.Item("Subgroup_Val").ToString(), CBool(oDataRow.Item("Subgroup_Val_Global")), True, , oDataRow.Item("IUSNID").ToString())

            Else
                sIUSId = oDataRow.Item("Indicator_GId").ToString()
                AddToList(False, sIUSId, oDataRow.Item("Indicator_Name").ToString, CBool(oDataRow.Item("Indicator_Global")), "", False, "", False, True, , oDataRow.Item("Indicator_Nid").ToString())
            End If
        Next

        ShowCount()
        lstAvl.ResumeLayout()


    End Sub

    ''' <summary>
    ''' Makes sure the selections file exists. If the Data folder is missing, it creates the folder
    ''' and returns False. If only the file is missing, it writes a skeleton with an Indicators root
    ''' and empty Indicator_Gid and Decimal elements. On an exception it shows the message and ends
    ''' without a Return, which yields False.
    ''' </summary>
    Private Function IsXMLAvailable() As Boolean
        Try
            Dim oXmlDom As XmlDocument
            Dim oXmlWriter As XmlTextWriter
            oXmlDom = New XmlDocument
            If Not System.IO.Directory.Exists(AppGeneral.gsDI5Path & "Data") Then
                System.IO.Directory.CreateDirectory(AppGeneral.gsDI5Path & "Data")
                Return False
            End If
            If (System.IO.File.Exists(AppGeneral.gsDI5Path & "Data\TALMENEX_IND_SELECTIONS.xml") = False) Then
                oXmlWriter = New XmlTextWriter(AppGeneral.gsDI5Path & "Data\TALMENEX_IND_SELECTIONS.xml", Nothing)
                With oXmlWriter
                    .WriteStartDocument()
                    .WriteStartElement("Indicators")
                    .WriteStartElement("Indicator_Gid")
                    .WriteEndElement()
                    .WriteStartElement("Decimal")
                    .WriteEndElement()

                    .WriteEndElement()
                    .WriteEndDocument()
                End With

                oXmlWriter.Flush()
                oXmlWriter.Close()
                Return True
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("Error in IsXMLAvailable().." + ex.ToString, "MDG Progress Report")

        End Try
    End Function

    ''' <summary>
    ''' Reloads the selections file into mdts, adds one row per selected item to its first table
    ''' with Indicator_Gid set to the item Tag, and writes the DataSet back. Both ShowIUS branches
    ''' store the Tag the same way; on load, the mode is recovered from whether the Tag contains
    ''' "||".
    ''' </summary>
    Public Function SaveSelections() As Boolean

        mdts = New DataSet

        mdts.ReadXml(AppGeneral.gsDI5Path.TrimEnd & "Data\TALMENEX_IND_SELECTIONS.xml")


        Dim dr As DataRow
        Dim item As ListViewItem
        If Not IsNothing(lstSel.Items) Then
            If lstSel.Items.Count > 0 Then
                'Check that whether the selection is the same.
                If report.mdgreport.datahelper.userSelection.ShowIUS = True Then

                    For Each item In Me.lstSel.Items
                        With item
                            dr = mdts.Tables(0).NewRow()
                            dr("Indicator_Gid") = .Tag
                            mdts.Tables(0).Rows.Add(dr)
                            mdts.Tables(0).AcceptChanges()
                        End With

                    Next item
                Else
                    For Each itm As ListViewItem In Me.lstSel.Items
                        dr = mdts.Tables(0).NewRow()
                        dr("Indicator_Gid") = itm.Tag
                        mdts.Tables(0).Rows.Add(dr)
                        mdts.Tables(0).AcceptChanges()
                    Next
                End If
            End If
        End If

        mdts.WriteXml(AppGeneral.gsDI5Path + "Data\TALMENEX_IND_SELECTIONS.xml")

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the selected list from the selections file. IUS entries are matched one by one
    ''' against the GetIUS table. Plain GIDs are collected into a quoted list such as "'g1','g2'"
    ''' and fetched with one GetIndicatorByGid call. Rows with an empty Gid, such as the skeleton's,
    ''' are skipped.
    ''' </summary>
    Private Sub LoadSelections()
        mdts = New DataSet
        Dim gidNids As String = ""
        Dim bOneOrMoreIUSSelected As Boolean = False
        mdts.ReadXml(AppGeneral.gsDI5Path.TrimEnd + "Data\TALMENEX_IND_SELECTIONS.xml")

        Dim variableNames As String = ""
        Dim dr As DataRow
        Dim indNid, unitNid, spNid As String

        gidNids = ""
        variableNames = ""

        Dim dataHelperRows() As DataRow
        Dim drv As DataRowView
        Dim iusNids As String()

        Dim ds2 As DataView = report.mdgreport.datahelper.GetIUS("", "", "", "")
        For Each dr In mdts.Tables(0).Rows
            If dr("Indicator_Gid").ToString().Length = 0 Then

            Else
                If dr("Indicator_Gid").ToString().Contains("||") Then


                    Dim Gid As String = dr("Indicator_Gid").ToString()
                    iusNids = dr("Indicator_Gid").ToString().Split("|")
                    indNid = iusNids(0).Trim()
                    unitNid = iusNids(2).Trim()
                    spNid = iusNids(4).Trim()

                    dataHelperRows = ds2.Table.Select("Indicator_GId='" & indNid.Replace("'", "''") & "' and Unit_gid='" & unitNid.Replace("'", "''") & "' and Subgroup_Val_GId='" & spNid.Replace("'", "''") & "'")

                    If Not (dataHelperRows.Length = 0) Then

                        AddToList(True, Gid, CStr(dataHelperRows(0)("Indicator_Name")), IIf(CBool(dataHelperRows(0)("Indicator_Global")), True, False), CStr(dataHelperRows(0)("Unit_Name")), IIf(CBool(dataHelperRows(0)("Unit_Global")), True, False), CStr(dataHelperRows(0)("Subgroup_Val")), IIf(CBool(dataHelperRows(0)("Subgroup_Val_Global")), True, False), True, , CStr(dataHelperRows(0)("IUSNID")))

                    End If
                Else

                    gidNids += "'" & dr("Indicator_Gid") & "',"

                End If

            End If
        Next
        ShowCount()
        ' In IUS mode the collected plain GIDs are ignored, so only IUS entries are restored.
        If report.mdgreport.datahelper.userSelection.ShowIUS Then
            Exit Sub
        End If
        gidNids = gidNids.TrimEnd(","c)
        If gidNids.Length = 0 Then
            Exit Sub
        End If

        Dim rows As DataView = report.mdgreport.datahelper.GetIndicatorByGid(gidNids)

        Dim gid2 As String
        For Each drv In rows
            gid2 = drv("Indicator_GId").ToString
            ' Each fetched indicator is added as a selected item with its GID as Tag and
            ' Indicator_Nid as Name, matching the plain-mode layout.
            AddToList(True, drv("Indicator_Gid").ToString(), drv("Indicator_Name").ToString, CBool(drv("Indicator_Global").ToString), "", False, "", False, True, , drv("Indicator_Nid").ToString())


        Next
        ShowCount()
    End Sub

    ''' <summary>
    ''' Toolbar button position 9 opens the import dialog modally, then repaints the form and
    ''' disposes the dialog.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case 9

                Dim c As frmImport = New frmImport
                c.ShowDialog()

                Me.Refresh()
                c.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Replaces the selection with every available entry in the whole classification tree (node -1)
    ''' for the current mode. Emptying the selected list first also empties
    ''' userSelection.Indicators, so AddToList skips only rows that repeat an id within this query.
    ''' The available list is left unchanged.
    ''' </summary>
    Private Sub cmdSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelectAll.Click
        Dim oDataRow As DataRowView
        Dim AvlDataView As DataView
        Dim sIUSId As String = String.Empty
        mbSearchOn = False
        report.mdgreport.datahelper.setQueryBase()
        AvlDataView = report.mdgreport.datahelper.GetIndicatorAvailable(-1, True, 1)
        RemoveFromSelected(True)

        For Each oDataRow In AvlDataView
            If (report.mdgreport.datahelper.userSelection.ShowIUS) Then
                sIUSId = oDataRow.Item("Indicator_GId").ToString() + " || " + oDataRow.Item("Unit_GId").ToString() + " || " + oDataRow.Item("Subgroup_Val_GId").ToString()
                AddToList(True, sIUSId, oDataRow.Item("Indicator_Name").ToString(), CBool(oDataRow.Item("Indicator_Global").ToString()), oDataRow.Item("Unit_Name").ToString(), CBool(oDataRow.Item("Unit_Global").ToString()), oDataRow.Item("Subgroup_Val").ToString(), CBool(oDataRow.Item("Subgroup_Val_Global").ToString()), True, , oDataRow.Item("IUSNID").ToString)

            Else
                sIUSId = oDataRow.Item("Indicator_GId").ToString()

                AddToList(True, sIUSId, oDataRow.Item("Indicator_Name").ToString(), CBool(oDataRow.Item("Indicator_Global").ToString()), "", False, "", False, True, , oDataRow.Item("Indicator_Nid").ToString)
            End If
        Next

        ShowCount()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' When something is dropped on the selected list, adds the highlighted available items. It
    ''' uses the same calls as Add_Highlighted, with bAllIndNew False, so ids already selected are
    ''' skipped.
    ''' </summary>
    Private Sub lstSel_DragDrop2(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop
        Dim item As ListViewItem
        For Each item In Me.lstAvl.SelectedItems
            If report.mdgreport.datahelper.userSelection.ShowIUS Then
                AddToList(True, item.Tag.ToString(), item.Text, iif(item.ForeColor.Equals(goGlobalColor), True, False), item.SubItems.Item(1).Text, iif(item.SubItems.Item(1).ForeColor.Equals(goGlobalColor), True, False), item.SubItems.Item(2).Text, iif(item.SubItems.Item(2).ForeColor.Equals(goGlobalColor), True, False), True, False, item.Name.ToString)
            Else
                AddToList(True, item.Tag.ToString(), item.Text, iif(item.ForeColor.Equals(goGlobalColor), True, False), "", False, "", False, True, False, item.Name.ToString)
            End If
        Next
        ShowCount()

    End Sub

    ''' <summary>
    ''' Chooses the same effects as lstSel_DragEnter: Copy with only the left button down, Move
    ''' otherwise.
    ''' </summary>
    Private Sub lstSel_DragEnter1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter

        ' Check for the string value.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' Enable the drag-and-drop operation.
            ' Show the appropriate mouse pointer. 
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If

        Else
            ' Disable drag-and-drop operation and show
            ' the appropriate mouse pointer.
            e.Effect = DragDropEffects.All
        End If
    End Sub


    ''' <summary>
    ''' Same key handling as lstAvl_KeyUp, raised by the selected list, where Enter and Delete
    ''' remove the highlighted items.
    ''' </summary>
    Private Sub lstSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSel.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower = "lstavl" Then Me.Add_Highlighted(Nothing, Nothing)
                If CType(sender, ListView).Name.ToLower = "lstsel" Then Me.SelClearHighlighted(Nothing, Nothing)
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower = "lstsel" Then Me.SelClearHighlighted(Nothing, Nothing)
            Case Keys.A
                If Not e.Control Then Exit Sub

                Dim lst As ListView = CType(sender, ListView)
                Dim i As Integer
                For i = 0 To lst.Items.Count - 1
                    lst.Items(i).Selected = True
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Moves each highlighted selected item down one place. The selection is copied and reversed
    ''' first so the lowest item moves before those above it. With items 2 and 3 highlighted, 3 goes
    ''' to 4 and then 2 goes to 3, so they stay together. An item already last stays put.
    ''' </summary>
    Private Sub btnDvdown_Click(sender As System.Object, e As System.EventArgs) Handles btnDvdown.Click
        Dim curIndex As Integer
        Dim item2 As ListViewItem
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim selItems(lstSel.SelectedItems.Count - 1) As ListViewItem
        lstSel.SelectedItems.CopyTo(selItems, 0)
        Array.Reverse(selItems)
        For Each item2 In selItems
            curIndex = lstSel.Items.IndexOf(item2)
            If curIndex < lstSel.Items.Count - 1 Then
                Dim item As ListViewItem = lstSel.Items(curIndex)
                lstSel.Items.RemoveAt(curIndex)
                ' Re-inserting the removed item and selecting it again keeps the highlight on the
                ' moved row.
                lstSel.Items.Insert((curIndex) + 1, item).Selected = True
            End If

        Next
        item2 = Nothing
        i = 0
        j = 0
    End Sub

    ''' <summary>
    ''' Moves each highlighted selected item up one place, working from the top down; an item
    ''' already at index 0 stays put. The new order reaches userSelection.Indicators only when
    ''' UpdateUserSelectionsForIndicators next runs, for example during navigation.
    ''' </summary>
    Private Sub btnDVUp_Click(sender As System.Object, e As System.EventArgs) Handles btnDVUp.Click

        Dim curIndex As Integer
        Dim item2 As ListViewItem
        Dim i As Integer = 0
        Dim j As Integer = 0
        For Each item2 In lstSel.SelectedItems
            curIndex = lstSel.Items.IndexOf(item2)
            If curIndex > 0 Then
                Dim item As ListViewItem = lstSel.Items(curIndex)
                lstSel.Items.RemoveAt(curIndex)
                lstSel.Items.Insert((curIndex) - 1, item).Selected = True
            End If

        Next
        item2 = Nothing
        i = 0
        j = 0
    End Sub
End Class
