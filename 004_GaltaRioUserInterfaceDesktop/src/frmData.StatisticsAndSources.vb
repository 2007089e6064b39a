' Drives two parts of the data form: the statistics grid dgStats and a pair of source list views.
' The grid's columns are shown, sized, captioned from the language file and tinted for global
' values. In the lists the user moves sources between available and selected. GetSource fills both
' lists once by calling AddSource for every row. Each row goes into the available list and, unless
' its ID appears in the comma-separated goUserSelection.SourceDeleted string, into the selected
' list too. Removing a selected item appends its Tag to SourceDeleted, and adding it back through
' AddSource takes it out again.
Imports System.Xml
Imports GaltaRio.UserInterface.Queries
Partial Public Class frmData
    Inherits RTLForm

    'Native VB.net obj for UltraWinGrid UltraGridControl

    Private Sub ApplyStatsGridStyle()
        'Sets the grid properties
        Dim l_Col As Integer
        'getting appropriate language xml obj
        Dim l_LangDoc As XmlDocument = [Global].GetLanguageFile()
        ' Column widths are fractions of the primary screen's working width less 30 pixels, not of
        ' the grid's own width; the eight fractions below add up to exactly 1.00.
        Dim l_Bounds As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' For a 1366-pixel working area l_Width is 1336, so Indicator gets CInt(334) = 334 and
        ' Unit gets CInt(160.32) = 160.
        Dim l_Width As Integer = l_Bounds.Width - 30
        With dgStats
            .DisplayLayout.Bands(0).Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            'sets alternate color for odd rows
            If gbDataViewShowAltColor = True Then
                ' The alternate-row tint is applied only when the global setting asks for it;
                ' otherwise rows keep the grid's default look.
                .DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = goDataViewAltColor
            End If
            .Cursor = Cursors.Hand
            'Hiding GroupByBox ?
            .DisplayLayout.GroupByBox.Hidden = False
            'hiding default columns
            For l_Col = 0 To .DisplayLayout.Bands(0).Columns.Count - 1
                ' Every bound column starts hidden, so any column not named in the loop below
                ' stays invisible.
                .DisplayLayout.Bands(0).Columns(l_Col).Hidden = True
            Next
            ' Each pass shows one named column and sets its VisiblePosition to the pass number.
            ' This fixes the display order Indicator, Unit, Subgroup, Counts, Minimum, Maximum,
            ' Average, STDDEV, whatever the column order in the data source.
            For l_Count As Integer = 0 To 7
                With .DisplayLayout.Bands(0)
                    Select Case l_Count
                        Case 0
                            With .Columns.Item("Indicator")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.25)
                                .Header.VisiblePosition = l_Count
                                ' Captions are looked up by key in the language XML, so the
                                ' headers follow the chosen interface language.
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "INDICATOR")
                            End With
                        Case 1
                            With .Columns.Item("Unit")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.12)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "UNIT")
                            End With
                        Case 2
                            With .Columns.Item("Subgroup")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.12)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "SUBGROUP")
                            End With
                        Case 3
                            With .Columns.Item("Counts")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.08)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "COUNT")
                                ' Numeric columns from Counts onward are right-aligned; the three
                                ' text columns keep the default alignment.
                                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                            End With
                        Case 4
                            With .Columns.Item("Minimum")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.08)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "MIN")
                                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                            End With
                        Case 5
                            With .Columns.Item("Maximum")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.08)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "MAX")
                                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                            End With
                        Case 6
                            With .Columns.Item("Average")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.13)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "AVG")
                                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                            End With
                        Case 7
                            With .Columns.Item("STDDEV")
                                .Hidden = False
                                .Width = CInt(l_Width * 0.14)
                                .Header.VisiblePosition = l_Count
                                .Header.Caption = [Global].GetLngStringValue(l_LangDoc, "STDDEV")
                                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                            End With

                    End Select
                    ' ExtendLastColumn stretches STDDEV over any leftover width; it is set on
                    ' every pass, but only the final setting matters.
                    dgStats.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
                End With
            Next
        End With
        l_LangDoc = Nothing

        l_Width = Nothing
    End Sub
    ''' <summary>
    ''' Colors the first three cells of each row with goGlobalColor when the row's matching flag
    ''' column is true and global coloring is on. Cells are taken by index 0, 1 and 2, so it relies
    ''' on Indicator, Unit and Subgroup being the first three columns of the band's collection.
    ''' </summary>
    Private Sub dgStats_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgStats.InitializeRow
        'Changes forecolor if value is global

        Dim l_DRow As DataRow = CType(e.Row.ListObject, DataRowView).Row
        For i As Integer = 0 To 2
            Select Case i
                Case 0
                    ' The flag columns must hold non-null values, since CBool cannot convert
                    ' DBNull.
                    If CBool(l_DRow.Item("Indicator_Global")) = True AndAlso gbShowGlobalColor Then
                        e.Row.Cells(i).Appearance.ForeColor = goGlobalColor
                    End If
                Case 1
                    If CBool(l_DRow.Item("Unit_Global")) = True AndAlso gbShowGlobalColor Then
                        e.Row.Cells(i).Appearance.ForeColor = goGlobalColor
                    End If
                Case 2
                    If CBool(l_DRow.Item("Subgroup_val_global")) = True AndAlso gbShowGlobalColor Then
                        e.Row.Cells(i).Appearance.ForeColor = goGlobalColor
                    End If
            End Select
        Next

        l_DRow = Nothing
    End Sub
    ''' <summary>
    ''' Answers per-cell formatting queries. Every flag is first reset to False, then columns 0 to 2
    ''' take their global-color flag from the same row of the DataTable bound to dgStats, and
    ''' columns 3 to 5 are right-aligned. e.Row is used directly as an index into DataTable.Rows.
    ''' </summary>
    Private Sub StatsValues(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        e.ClrGlobal = False
        e.EnableValue = False

        e.AlignRight = False
        e.ApplyBGClr = False
        e.ShowFootnote = False
        Select Case e.Column
            Case 0
                e.ClrGlobal = False
                ' The Object read from the row is converted to Boolean on assignment; a True
                ' Indicator_Global turns on global coloring for this cell.
                e.ClrGlobal = CType(dgStats.DataSource, DataTable).Rows(e.Row)("Indicator_Global")
            Case 1
                e.ClrGlobal = False
                e.ClrGlobal = CType(dgStats.DataSource, DataTable).Rows(e.Row)("Unit_Global")
            Case 2
                e.ClrGlobal = False
                e.ClrGlobal = CType(dgStats.DataSource, DataTable).Rows(e.Row)("Subgroup_val_global")
            Case 3
                e.AlignRight = True
            Case 4
                e.AlignRight = True
            Case 5
                e.AlignRight = True
        End Select
    End Sub
    ''Native VB.net UltraWinGrid Mouse handler

    Private Sub dgStats_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgStats.MouseUp

    End Sub

#Region "Source Selection"
    ''' <summary>
    ''' Copies the highlighted available sources into the selected list on double-click or the
    ''' select button. With p_Loading False, AddSource accepts only IDs currently in SourceDeleted,
    ''' so an item already selected is skipped instead of duplicated. The available list is left
    ''' unchanged.
    ''' </summary>
    Private Sub lstSourceAvl_SelectItems(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSourceAvl.DoubleClick, btnsrcselect.Click
        Dim l_lstItem As ListViewItem
        For Each l_lstItem In lstSourceAvl.SelectedItems
            If goUserSelection.FilterBySource = True Then
                ' In source-only mode the single column holds the source name, so it goes to
                ' p_SourceName and the other name arguments are blank. The global flag is
                ' recovered from the cell color. It is True only if AddSource painted that cell,
                ' which happens only while gbShowGlobalColor is on.
                AddSource(True, l_lstItem.Tag.ToString(), "", False, "", False, "", False, l_lstItem.Text, IIf(l_lstItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False, l_lstItem.ImageIndex)
            Else
                ' In the four-column layout each subitem's text and color map to one AddSource
                ' argument pair, in the order indicator, unit, subgroup, source.
                AddSource(True, l_lstItem.Tag.ToString(), l_lstItem.Text, IIf(l_lstItem.ForeColor.Equals(goGlobalColor), True, False), CStr(l_lstItem.SubItems(1).Text), IIf(l_lstItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), CStr(l_lstItem.SubItems(2).Text), IIf(l_lstItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), l_lstItem.SubItems(3).Text, IIf(l_lstItem.SubItems(3).ForeColor.Equals(goGlobalColor), True, False), False, l_lstItem.ImageIndex)
            End If
        Next
        ' Header counts are refreshed once after the whole batch rather than per item.
        ShowSrcCount()
        l_lstItem = Nothing
    End Sub
    ''' <summary>
    ''' Works like the selection handler but over every available item; items already in the
    ''' selected list are again skipped by AddSource's SourceDeleted check.
    ''' </summary>
    Private Sub lstSourceAvl_SelectAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSrcSelAll.Click
        Dim l_lstItem As ListViewItem
        For Each l_lstItem In lstSourceAvl.Items
            If goUserSelection.FilterBySource = True Then
                AddSource(True, l_lstItem.Tag.ToString(), "", False, "", False, "", False, l_lstItem.Text, IIf(l_lstItem.SubItems(0).ForeColor.Equals(goGlobalColor), True, False), False, l_lstItem.ImageIndex)
            Else
                AddSource(True, l_lstItem.Tag.ToString(), l_lstItem.Text, IIf(l_lstItem.ForeColor.Equals(goGlobalColor), True, False), CStr(l_lstItem.SubItems(1).Text), IIf(l_lstItem.SubItems(1).ForeColor.Equals(goGlobalColor), True, False), CStr(l_lstItem.SubItems(2).Text), IIf(l_lstItem.SubItems(2).ForeColor.Equals(goGlobalColor), True, False), l_lstItem.SubItems(3).Text, IIf(l_lstItem.SubItems(3).ForeColor.Equals(goGlobalColor), True, False), False, l_lstItem.ImageIndex)
            End If
        Next
        ShowSrcCount()
        l_lstItem = Nothing
    End Sub
    ''' <summary>
    ''' Removes the highlighted items from the selected list and appends each Tag to SourceDeleted,
    ''' so that GetSource and AddSource can tell the item was dropped. For example, SourceDeleted
    ''' "'1_2'" with a removed Tag "'3_4'" becomes "'1_2','3_4'".
    ''' </summary>
    Private Sub lstSourceSel_RemoveItems(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSrcRmv.Click, lstSourceSel.DoubleClick
        Dim l_lstItem As ListViewItem
        For Each l_lstItem In lstSourceSel.SelectedItems
            If goUserSelection.SourceDeleted.Length > 0 Then
                goUserSelection.SourceDeleted += ","
            End If
            goUserSelection.SourceDeleted += l_lstItem.Tag.ToString()
            l_lstItem.Remove()
        Next
        ShowSrcCount()
        ' Records that the overall criteria selection has changed.
        gbChangeDataview = True
        l_lstItem = Nothing
    End Sub
    Private Sub lstSourceSel_RemoveAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSrcRmvAll.Click
        Dim l_lstItem As ListViewItem
        ' The items are copied into an ArrayList first because Remove alters lstSourceSel.Items,
        ' and enumerating the live collection while it shrinks would fail.
        For Each l_lstItem In New ArrayList(lstSourceSel.Items)
            If goUserSelection.SourceDeleted.Length > 0 Then
                goUserSelection.SourceDeleted += ","
            End If
            goUserSelection.SourceDeleted += l_lstItem.Tag.ToString()
            l_lstItem.Remove()
        Next
        ShowSrcCount()
        gbChangeDataview = True
        l_lstItem = Nothing
    End Sub

    ''' <summary>
    ''' Keyboard handling shared by both lists, which are told apart by control name. Enter in the
    ''' available list selects, Enter or Delete in the selected list removes, and A highlights every
    ''' item in whichever list raised the event. The called handlers ignore sender and e, so Nothing
    ''' is passed.
    ''' </summary>
    Private Sub Keyboard_Shortcuts(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSourceAvl.KeyUp, lstSourceSel.KeyUp
        Dim l_ListView As ListView
        Dim l_lstItem As Integer
        Select Case e.KeyCode
            Case Keys.Enter
                If CType(sender, ListView).Name.ToLower() = "lstsourceavl" Then
                    lstSourceAvl_SelectItems(Nothing, Nothing)
                End If
                If CType(sender, ListView).Name.ToLower() = "lstsourcesel" Then
                    lstSourceSel_RemoveItems(Nothing, Nothing)
                End If
            Case Keys.Delete
                If CType(sender, ListView).Name.ToLower() = "lstsourcesel" Then
                    lstSourceSel_RemoveItems(Nothing, Nothing)
                End If
            ' KeyCode carries no modifier bits, so this branch runs on the A key whether or not
            ' Ctrl is held.
            Case Keys.A
                l_ListView = CType(sender, ListView)
                For l_lstItem = 0 To l_ListView.Items.Count - 1
                    l_ListView.Items(l_lstItem).Selected = True
                Next
        End Select
        ' Counts are refreshed after every key release, including keys not handled above.
        ShowSrcCount()
    End Sub
    ''' <summary>
    ''' Writes both list headers through SetLabelPanel with a language key and a count. The selected
    ''' header gets an empty string instead of 0 when nothing is selected, while the available
    ''' header always passes the number.
    ''' </summary>
    Private Sub ShowSrcCount()
        ' write title, count for available & selected sources
        Dim l_LangDoc As XmlDocument = GetLanguageFile()
        If (lstSourceAvl.Items.Count > 0) Then
            SetLabelPanel(lblSourceAvlHeader, "AVAILABLE", lstSourceAvl.Items.Count)
        Else
            SetLabelPanel(lblSourceAvlHeader, "AVAILABLE", lstSourceAvl.Items.Count)
        End If

        If (lstSourceSel.Items.Count > 0) Then
            SetLabelPanel(lblSourceSelHeader, "SELECTED", lstSourceSel.Items.Count)
        Else
            SetLabelPanel(lblSourceSelHeader, "SELECTED", "")
        End If
        l_LangDoc = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' Fills both source lists once. If the available list already has items it returns at once, so
    ''' a reload needs lstSourceAvl to be empty. Each row of the unique-source DataView goes into
    ''' the available list and, unless its ID is in SourceDeleted, into the selected list, so every
    ''' source not deleted earlier starts out selected.
    ''' </summary>
    Private Sub GetSource()
        Dim l_DRaux As DataRowView
        Dim lb_Found As Boolean
        Dim l_SrcDeleted As Object
        Dim l_Count As Integer
        Dim l_dv As DataView

        Me.Refresh()

        ' if available source count > 0 , then sources already loaded in source page
        ' no need to load them again
        If lstSourceAvl.Items.Count > 0 Then Exit Sub

        ' The available panel takes half of the working width after the splitter; a 1366-pixel
        ' working area and a 4-pixel splitter give (1366 - 4) / 2 = 681.
        pnlSourceAvl.Width = (CInt(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - spltSource.Width)) / 2

        ''To add in Context Menu when object created.(Read Only UI)
        lstSourceAvl.ContextMenu = goFrmMain.mnu_CtxAvl
        lstSourceSel.ContextMenu = goFrmMain.mnu_CtxSel

        Dim l_LangDoc As XmlDocument = GetLanguageFile()
        ' source deleted variable will hold deleted IUSNIDs.
        ' these are specidic to datasource, so they will be available
        ' even if indicator changes.
        If goUserSelection.SourceDeleted.Length > 0 Then
            ' Split yields the IDs deleted earlier; l_SrcDeleted stays Nothing when SourceDeleted
            ' is empty, which skips the lookup loops below.
            l_SrcDeleted = Split(goUserSelection.SourceDeleted, ",")
        End If

        ' The result is cast straight to DataView; the fields read below must exist in it,
        ' including IUSNID and the indicator, unit and subgroup fields when FilterBySource is off.
        l_dv = CType(ExecuteMethod("Data_GetUniqueList", SelectionType.Source), DataView)

        ' Columns are rebuilt on each load since the layout depends on FilterBySource.
        lstSourceAvl.Columns.Clear()
        lstSourceSel.Columns.Clear()

        If goUserSelection.FilterBySource = True Then
            ' Source-only mode uses a single column at 95 percent of the list width.
            lstSourceAvl.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SOURCECOMMON"), CInt(lstSourceAvl.Width * 0.95), HorizontalAlignment.Left)
            lstSourceAvl.SmallImageList = goFrmMain.imgLst_16x16

            lstSourceSel.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SOURCECOMMON"), CInt(lstSourceSel.Width * 0.95), HorizontalAlignment.Left)
            lstSourceSel.SmallImageList = goFrmMain.imgLst_16x16

            For Each l_DRaux In l_dv
                ' Passing Loading True bypasses AddSource's SourceDeleted test, so every row lands
                ' in the available list. The icon is the recommended-source image when
                ' RecommendedSource converts to True. An empty value is replaced by "False" first
                ' so CBool can convert it.
                AddSource(False, l_DRaux("Source_NId").ToString(), "", False, "", False, "", False, l_DRaux("IC_Name").ToString(), CBool(l_DRaux("IC_Global").ToString()), True, CInt(IIf(CBool(IIf(l_DRaux("RecommendedSource").ToString() = "", "False", l_DRaux("RecommendedSource"))), Icons_16x16.IMG_IDX_REC_SRC, Icons_16x16.IMG_IDX_INDICATOR)))
                lb_Found = False
                If Not l_SrcDeleted Is Nothing Then
                    For l_Count = 0 To UBound(l_SrcDeleted)
                        ' In this mode the deleted IDs are bare Source_NId values, compared
                        ' against the row field.
                        If l_SrcDeleted(l_Count) = l_DRaux("Source_NId") Then
                            lb_Found = True
                            Exit For
                        End If
                    Next
                End If

                If lb_Found = False Then
                    AddSource(True, l_DRaux("Source_NId").ToString(), "", False, "", False, "", False, l_DRaux("IC_Name").ToString(), CBool(l_DRaux("IC_Global").ToString()), True, CInt(IIf(CBool(IIf(l_DRaux("RecommendedSource").ToString() = "", "False", l_DRaux("RecommendedSource"))), Icons_16x16.IMG_IDX_REC_SRC, Icons_16x16.IMG_IDX_INDICATOR)))
                End If
            Next
        Else

            ' The four columns take 40, 15, 15 and 25 percent of the list width, 95 percent in
            ' all.
            lstSourceAvl.Columns.Add([Global].GetLngStringValue(l_LangDoc, "INDICATOR"), CInt(lstSourceAvl.Width * 0.4), HorizontalAlignment.Left)
            lstSourceAvl.Columns.Add([Global].GetLngStringValue(l_LangDoc, "UNIT"), CInt(lstSourceAvl.Width * 0.15), HorizontalAlignment.Left)
            lstSourceAvl.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SUBGROUP"), CInt(lstSourceAvl.Width * 0.15), HorizontalAlignment.Left)
            lstSourceAvl.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SOURCECOMMON"), CInt(lstSourceAvl.Width * 0.25), HorizontalAlignment.Left)
            lstSourceAvl.SmallImageList = goFrmMain.imgLst_16x16

            lstSourceSel.Columns.Add([Global].GetLngStringValue(l_LangDoc, "INDICATOR"), CInt(lstSourceSel.Width * 0.4), HorizontalAlignment.Left)
            lstSourceSel.Columns.Add([Global].GetLngStringValue(l_LangDoc, "UNIT"), CInt(lstSourceSel.Width * 0.15), HorizontalAlignment.Left)
            lstSourceSel.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SUBGROUP"), CInt(lstSourceSel.Width * 0.15), HorizontalAlignment.Left)
            lstSourceSel.Columns.Add([Global].GetLngStringValue(l_LangDoc, "SOURCECOMMON"), CInt(lstSourceSel.Width * 0.25), HorizontalAlignment.Left)
            lstSourceSel.SmallImageList = goFrmMain.imgLst_16x16

            For Each l_DRaux In l_dv
                ' Here the ID joins IUSNID and Source_NId with an underscore inside single quotes;
                ' IUSNID 12 and Source_NId 7 give "'12_7'". The quotes are part of the ID, so list
                ' Tags and SourceDeleted entries carry them too.
                AddSource(False, "'" & l_DRaux("IUSNID").ToString() & "_" & l_DRaux("Source_NId").ToString() & "'", l_DRaux("Indicator_Name").ToString(), CBool(l_DRaux("Indicator_Global").ToString()), l_DRaux("Unit_Name").ToString(), CBool(l_DRaux("Unit_Global").ToString()), l_DRaux("Subgroup_Val").ToString(), CBool(l_DRaux("Subgroup_Val_Global").ToString()), l_DRaux("IC_Name").ToString(), CBool(l_DRaux("IC_Global").ToString()), True, CInt(IIf(CBool(IIf(l_DRaux("RecommendedSource").ToString() = "", "False", l_DRaux("RecommendedSource"))), Icons_16x16.IMG_IDX_REC_SRC, Icons_16x16.IMG_IDX_INDICATOR)))
                lb_Found = False
                If Not l_SrcDeleted Is Nothing Then
                    For l_Count = 0 To UBound(l_SrcDeleted)
                        ' The same quoted string must be built here as for the Tag, otherwise a
                        ' deleted pair would reappear in the selected list.
                        If l_SrcDeleted(l_Count) = "'" & l_DRaux("IUSNID").ToString() & "_" & l_DRaux("Source_NId").ToString() & "'" Then
                            lb_Found = True
                            Exit For
                        End If
                    Next
                End If

                If lb_Found = False Then
                    AddSource(True, "'" & l_DRaux("IUSNID").ToString() & "_" & l_DRaux("Source_NId").ToString() & "'", l_DRaux("Indicator_Name").ToString(), CBool(l_DRaux("Indicator_Global").ToString()), l_DRaux("Unit_Name").ToString(), CBool(l_DRaux("Unit_Global").ToString()), l_DRaux("Subgroup_Val").ToString(), CBool(l_DRaux("Subgroup_Val_Global").ToString()), l_DRaux("IC_Name").ToString(), CBool(l_DRaux("IC_Global").ToString()), True, CInt(IIf(CBool(IIf(l_DRaux("RecommendedSource").ToString() = "", "False", l_DRaux("RecommendedSource"))), Icons_16x16.IMG_IDX_REC_SRC, Icons_16x16.IMG_IDX_INDICATOR)))
                End If

            Next
        End If
        ' Headers are updated once, after both lists are filled.
        ShowSrcCount()

        l_dv = Nothing
        l_DRaux = Nothing
        l_LangDoc = Nothing
    End Sub
    ''' <summary>
    ''' Creates one list item and adds it to the selected list when p_SelectedList is True,
    ''' otherwise to the available list. Tag holds p_ID, the value SourceDeleted stores and
    ''' compares. The item has four columns (indicator, unit, subgroup, source) or, when
    ''' FilterBySource is on, only the source.
    ''' </summary>
    Private Sub AddSource(ByVal p_SelectedList As Boolean, _
                        ByVal p_ID As String, _
                        ByVal p_IndicatorName As String, _
                        ByVal p_IndicatorGlobal As Boolean, _
                        ByVal p_UnitName As String, _
                        ByVal p_UnitGlobal As Boolean, _
                        ByVal p_SPName As String, _
                        ByVal p_SPGlobal As Boolean, _
                        ByVal p_SourceName As String, _
                        ByVal p_SourceGlobal As Boolean, _
                        ByVal p_Loading As Boolean, _
                        ByVal p_ImageIndex As [Global].Icons_16x16)
        Dim l_lstItem As ListViewItem
        Dim l_SrcDeleted As String()


        Dim l_result As Boolean = True

        ' for selected list, add item only if it is present in source deleted list
        ' when page is activated, source deleted list would be set correctly
        ' for adding to available list, we add  items irrespective of source deleted
        ' list, in order to fill these items in cache
        l_SrcDeleted = Split(goUserSelection.SourceDeleted, ",")
        ' A user-driven add to the selected list goes ahead only if p_ID is in SourceDeleted. An
        ' empty SourceDeleted splits to one empty string, so nothing matches and the add is
        ' refused.
        If p_SelectedList = True AndAlso p_Loading = False Then
            If Array.IndexOf(l_SrcDeleted, p_ID) = -1 Then
                l_result = False
            End If
        End If

        If l_result = True Then
            l_lstItem = New ListViewItem
            ' Without this, the subitems would take the item's style and the per-column global
            ' colors below would not show.
            l_lstItem.UseItemStyleForSubItems = False
            ' modified on 22 March 2007
            l_lstItem.Tag = p_ID

            l_lstItem.ImageIndex = p_ImageIndex

            If goUserSelection.FilterBySource = False Then

                l_lstItem.Text = p_IndicatorName
                ' A cell is colored only when its value is global and global coloring is on; the
                ' selection handlers later read this color back to recover the flag.
                If p_IndicatorGlobal = True AndAlso gbShowGlobalColor = True Then l_lstItem.SubItems(0).ForeColor = goGlobalColor

                l_lstItem.SubItems.Add(p_UnitName)
                If p_UnitGlobal = True AndAlso gbShowGlobalColor = True Then l_lstItem.SubItems(1).ForeColor = goGlobalColor

                l_lstItem.SubItems.Add(p_SPName)
                If p_SPGlobal = True AndAlso gbShowGlobalColor = True Then l_lstItem.SubItems(2).ForeColor = goGlobalColor

                l_lstItem.SubItems.Add(p_SourceName)
                If p_SourceGlobal = True AndAlso gbShowGlobalColor = True Then l_lstItem.SubItems(3).ForeColor = goGlobalColor
            Else
                l_lstItem.Text = p_SourceName
                If p_SourceGlobal = True AndAlso gbShowGlobalColor = True Then l_lstItem.SubItems(0).ForeColor = goGlobalColor
            End If

            If p_SelectedList = True Then
                lstSourceSel.Items.Add(l_lstItem)
            Else
                lstSourceAvl.Items.Add(l_lstItem)
            End If

            l_lstItem = Nothing
            ' source selection chagned, set gb change dataview to true
            ' this variable will tell whether any change has been made
            ' in overall criteria selection
            gbChangeDataview = True

            ' After a user re-adds an item, SourceDeleted is rebuilt from the split array without
            ' p_ID; "'1_2','3_4'" with p_ID "'3_4'" becomes "'1_2'". IndexOf cannot return -1 here
            ' because the earlier check required p_ID to be present. It clears only the first
            ' match, so a repeated copy of the ID would remain.
            If p_SelectedList = True AndAlso p_Loading = False Then
                goUserSelection.SourceDeleted = ""
                ' when adding item back from soource selected, remove it from SourceDeleted also
                ' set the value at index of current item in l_SrcDeleted (array) to Nothing
                l_SrcDeleted(Array.IndexOf(l_SrcDeleted, p_ID)) = Nothing
                ' A comma is added only before each kept entry after the first, so the rebuilt
                ' string has no leading or doubled separators.
                For i As Integer = 0 To l_SrcDeleted.Length - 1
                    If Not IsNothing(l_SrcDeleted(i)) Then
                        If goUserSelection.SourceDeleted.Length > 0 Then
                            goUserSelection.SourceDeleted += ","
                        End If
                        goUserSelection.SourceDeleted += l_SrcDeleted(i)
                    End If
                Next
            End If
        End If
        l_result = Nothing
        l_lstItem = Nothing
        l_SrcDeleted = Nothing
    End Sub


End Class
