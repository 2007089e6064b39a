' Lets the user pick which source's value to keep when several sources report data for the same
' indicator, unit, subgroup, time period and area. FillList() queries that data through QueryBase,
' using year windows that GenerateRanges builds from the global time-period list. It fills a
' checkbox ListView, placing recommended sources first in each group and checking them. The
' ItemChecked handler keeps at most one checked source per group, and flag stops it from reacting
' to its own changes and to loading. SaveSelectedValue turns the checked rows into global tables
' before any navigation away, and Activated reloads the list only when the selected file or the
' data has changed.
Imports DI5_MDG.AppGeneral
Imports System.Xml
Imports Galtario.Userinterface
Public Class frmSourceOLD
    Private iLoadingPos As Integer
    Private msSource As String = ""
    Private msLastFilePath As String = "" 'New Public variable to adjust reload the selection
    Dim msIUSNID_TimePeriod As String = String.Empty
    ''' <summary>
    ''' Re-entrancy guard shared by lstAvl_ItemChecked and FillList(); while it is True the
    ''' ItemChecked handler does nothing, so unchecks it makes itself and checks set during loading
    ''' are not deduplicated.
    ''' </summary>
    Private flag As Boolean = False
    ''' <summary>
    ''' Recommended-source rows fetched by FillList(Boolean); GetRecommendedSource filters its
    ''' underlying table, so it must be filled before that lookup runs.
    ''' </summary>
    Private DV_RSource As DataView
    ''' <summary>
    ''' Scratch views that GenerateRanges overwrites for each time period it processes; they hold
    ''' the periods at or above and at or below the current year.
    ''' </summary>
    Private dvUpperTimePeriods As DataView
    Private dvLowerTimePeriods As DataView
    ''' <summary>
    ''' Filled by GenerateRanges: the key is a four-character year and the value is a comma-joined
    ''' list of quoted periods, beginning with that year, that FillList() passes to the query as the
    ''' time filter.
    ''' </summary>
    Private mhtFirstYearWithRange As New Hashtable

    ''' <summary>
    ''' Activated fires every time the form regains focus, so the expensive reload is done only when
    ''' the globally selected file differs from the one last loaded or the data is flagged as
    ''' changed.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        AppGeneral.goFrmMain.ResetMDIForm()
        Me.Cursor = Cursors.Default

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        If gsLastSelectedFile <> msLastFilePath Or gbDataChanged = True Then
            btnTrSelAll.Visible = False
            btnAvlSelHighlighted.Visible = False
            btnTrSelAll.Visible = False
            ApplyUserPreferences()
            FillList()
            msLastFilePath = gsLastSelectedFile
        End If
    End Sub


    ''' <summary>
    ''' The toolbar is first fully disabled, then only Import is enabled and Refresh explicitly
    ''' disabled, and only after that are the buttons loaded into the toolbar.
    ''' </summary>
    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPreferences()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False
        ApplyLanguageSettings()

        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Refresh, False)

        ucDI5ToolBar.diMet_LoadToolBarButtons()

    End Sub
    ''' <summary>
    ''' Selections are saved into the globals before switching forms, so the next form reads the
    ''' current choices.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        Call SaveSelectedValue()  'Save Changes
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "NEXT"))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        Call SaveSelectedValue()
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
    End Sub
    ''' <summary>
    ''' checkFormToDisplay may redirect to this same form; in that case the combo is reset to this
    ''' form's name instead of navigating.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If Not sFormName = Me.Name Then
            SaveSelectedValue()
            sFormName = AppGeneral.checkFormToDisplay(sFormName)

            If Not sFormName = Me.Name Then
                AppGeneral.FindAndDisplayThisAppForm(sFormName)
            Else
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
            End If
        End If
    End Sub

    Public Sub ApplyUserPreferences()
        MakeNavigationCombo(Me.ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        'Set labels
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")
    End Sub
    Private Sub ApplyLanguageSettings()
        Dim XMLLang As XmlDocument
        XMLLang = AppGeneral.GetLanguageFile("")

        ' The RTL flag is stored globally and then drives mirroring of the panels, the list and
        ' the navigation bar below.
        AppGeneral.gbRTL = (GetLngStringValue(XMLLang, "PAGEDIRECTION").ToLower = "rtl")

        Me.Text = AppGeneral.GetLngStringValue(XMLLang, "USERPREFRENCES")


        Dim bool As Integer = Math.Abs(CInt(AppGeneral.gbRTL))
        '*****************Adjust the position of controls according to RTL value****************
        Me.pnlSelectList.Mirrored = AppGeneral.gbRTL
        Me.pnlAvlTop.Mirrored = gbRTL
        Me.ucDI5NavigationBar.diprop_RTL = gbRTL

        Me.lstAvl.Mirrored = AppGeneral.gbRTL

        ' RotateFlip changes the image object itself, so each call flips it again; within this
        ' form it runs only from Frm_Load, so the arrows are reversed once.
        If gbRTL = True Then
            Me.btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

        Dim ttUIElement As New ToolTip
        With ttUIElement
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(XMLLang, "SELECTHIGHLIGHTED"))    'Setup tooltip for "AvlSelHighlighted" button from xml
            .SetToolTip(btnTrSelAll, GetLngStringValue(XMLLang, "SELECTALL"))    'Setup tooltip for "TrSelAll" button from xml
        End With

        'call procedure to change the language dynamically for navigation bar button text
        ucDI5NavigationBar.diprop_CancelText = AppGeneral.GetLngStringValue(XMLLang, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = AppGeneral.GetLngStringValue(XMLLang, "NEXT")
        ucDI5NavigationBar.diprop_BackText = AppGeneral.GetLngStringValue(XMLLang, "BACK")
        ucDI5NavigationBar.diprop_FinishText = AppGeneral.GetLngStringValue(XMLLang, "FINISH")

        AppGeneral.SetNavigationBarText(XMLLang, ucDI5NavigationBar)

        XMLLang = Nothing

    End Sub
    ''' <summary>
    ''' Subitems 3 to 7 are time period, area, indicator, unit and subgroup, and subitem 1 is the
    ''' source name, so two checked rows clash when these five texts match but the sources differ.
    ''' For example, checking source B for 2010/AreaX/Ind/Unit/Total unchecks an already checked
    ''' source A with the same five values; the newly checked row survives because its own source
    ''' equals itself.
    ''' </summary>
    Public Sub lstAvl_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstAvl.ItemChecked
        'Only one source may stay checked for the same time period, area, indicator, unit and subgroup
        Dim oLVItem As ListViewItem

        ' Unchecking another row raises ItemChecked again; the flag makes that nested call return
        ' at once instead of recursing.
        If flag = False Then
            flag = True
            For Each oLVItem In lstAvl.CheckedItems
                Dim strOLVItem As String, strE As String
                strOLVItem = oLVItem.SubItems(3).Text & "_" & oLVItem.SubItems(4).Text & "_" & oLVItem.SubItems(5).Text & "_" & oLVItem.SubItems(6).Text & "_" & oLVItem.SubItems(7).Text
                strE = e.Item.SubItems(3).Text & "_" & e.Item.SubItems(4).Text & "_" & e.Item.SubItems(5).Text & "_" & e.Item.SubItems(6).Text & "_" & e.Item.SubItems(7).Text
                If strOLVItem = strE Then
                    If oLVItem.SubItems(1).Text <> e.Item.SubItems(1).Text Then
                        If oLVItem.Checked Then
                            oLVItem.Checked = False
                        End If
                    End If
                End If

            Next
            flag = False

        End If
    End Sub


    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick
    End Sub

    Private Sub frmIndicator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pnlAvl.Width = (Me.Width / 2) - 3
    End Sub

    ''' <summary>
    ''' Rebuilds both global collections from scratch from the checked rows, so unchecked rows
    ''' disappear from any earlier result.
    ''' </summary>
    Private Sub SaveSelectedValue()
        AppGeneral.ghtIUSNidWithTimePeriodAndSource = New Hashtable
        gALGIDsWithTimePeriodAndSource = New ArrayList
        Dim sTimePeriod As String
        Dim sArea As String
        Dim strSource As String()
        Dim sItem As String
        Dim sSource_Val As String

        If Me.lstAvl.Items.Count > 0 Then
            Dim oLVItem As ListViewItem
            For Each oLVItem In lstAvl.CheckedItems
                If oLVItem.Checked Then
                    ' Name holds IUSNID, time period, area name and source name in that order. So
                    ' index 1 is the time period; the area and source come from subitems 4 and 1,
                    ' and the stored key is IUSNID#TimePeriod#Area with the source name as value.
                    strSource = oLVItem.Name.ToString.Split(",")
                    sItem = strSource(0) 'IUSNID
                    sArea = strSource(1)
                    sTimePeriod = oLVItem.SubItems(4).Text
                    sSource_Val = oLVItem.SubItems(1).Text 'Source Data

                    ' A second checked row with the same key makes Hashtable.Add throw, and the
                    ' empty Catch drops it, so the first such row wins. Its Tag has already been
                    ' added to the ArrayList, though, because that Add runs first.
                    Try
                        gALGIDsWithTimePeriodAndSource.Add(oLVItem.Tag.ToString) 'these IDS are needed for automatic source generation 
                        ghtIUSNidWithTimePeriodAndSource.Add(sItem & "#" & sArea & "#" & sTimePeriod, sSource_Val)
                    Catch
                    End Try
                End If
            Next
        End If
    End Sub

    
    ''' <summary>
    ''' The label shows the item count, or an empty count when the list is empty.
    ''' </summary>
    Public Sub ShowCount()
        If Me.lstAvl.Items.Count > 0 Then
            AppGeneral.SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
        Else
            AppGeneral.SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If
    End Sub


    ''' <summary>
    ''' Builds a seven-column layout in which the text is the source name and subitem 5 holds "True"
    ''' or "False" for recommended. It finds the rows in two queries: the first gathers the IUSNID,
    ''' time period and area ids, and the second fetches the full rows for them.
    ''' </summary>
    Private Sub FillList(ByVal BothSingleAndMultiple As Boolean)
        Dim dv As DataView
        Dim lItem As ListViewItem
        Dim drv As DataRowView
        Dim htIUSNid As New Hashtable
        Dim iLastCount As Integer
        Dim lvi As ListViewItem

        Dim strItem = String.Empty 'IUSNID
        Dim strArea = String.Empty
        Dim strSourceData = String.Empty
        Dim strTimePeriod = String.Empty
        ' Rows alternate background per IUSNID/time period/area group; ChangeColor flips the
        ' starting LightGray, so the first group is White. For example, groups A, A, B come out
        ' White, White, LightGray.
        Dim ClrValue As Color = System.Drawing.Color.LightGray

        Me.Cursor = Cursors.WaitCursor
        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()

        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        lstAvl.MultiSelect = True
        lstAvl.AllowDrop = True

        Me.lstAvl.Columns.Add("Source", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("Indicator", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("Unit", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("Subgroup", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("TimePeriod", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("Recommended", lstAvl.Width / 7)
        Me.lstAvl.Columns.Add("Area", lstAvl.Width / 7)

        'Two things to keep in mind when working with the listviewcolumnheader, firsts, it is refer with index one
        'while the grid listview Sub is .0index. Second, The textalign is problematic when the column width is set
        'automatically, that is why a textalign set manually.

        ApplyLanguageHandlingToListview()

        ' Clearing the time selection before building QueryBase means this query is not limited to
        ' particular periods.
        goUserSelection.Time = ""
        goDE_Query = New Galtario.Userinterface.Queries.QueryBase(goUserSelection)
        If goUserSelection.ShowIUS Then
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources("", goUserSelection.Indicators.TrimEnd(","), "", "", False)
        Else
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources(goUserSelection.Indicators.TrimEnd(","), "", "", "", False)
        End If

        Dim sIUSNID As String = ""
        Dim sTimePeriod As String = ""
        Dim sAreanid As String = ""

        For Each drv In dv
            sIUSNID = sIUSNID & drv.Item("IUSNid").ToString & ","
            sTimePeriod = sTimePeriod & drv.Item("TimePeriod_Nid").ToString & ","
            sAreanid = sAreanid & drv.Item("Area_Nid").ToString & ","
        Next

        sIUSNID = sIUSNID.TrimEnd(",")
        sTimePeriod = sTimePeriod.TrimEnd(",")
        sAreanid = sAreanid.TrimEnd(",")

        'get source data for the particular IUSNId, Area and Timeperiod
        If sIUSNID.Length = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        dv = goDE_Query.CAP_GetDataView(sAreanid, sIUSNID, sTimePeriod, False, False) 'New function to return only those selected from the Availables and matched with Actual.IUSNIDs
        DV_RSource = goDE_Query.CAP_GetRecommendSource(sAreanid, sTimePeriod)

        'To populate recommended Source

        For Each drv In dv 'One Actual item per here. must take the Primary Key or Code, not the Description.


            ' Get Nid and Gid
            lItem = New ListViewItem
            lItem.Text = drv.Item("IC_Name").ToString

            lItem.Tag = drv.Item("IUSNID").ToString & "," & drv.Item("TimePeriod").ToString & "," & drv.Item("Source_Nid").ToString & "," & drv.Item("Area_Name").ToString
            lItem.SubItems.Add(drv.Item("Indicator_Name").ToString)
            lItem.SubItems.Add(drv.Item("Unit_Name").ToString)
            lItem.SubItems.Add(drv.Item("Subgroup_val").ToString)
            lItem.SubItems.Add(drv.Item("TimePeriod").ToString)
            lItem.SubItems.Add(GetRecommendedSource(drv.Item("IUSNID").ToString, drv.Item("Source_Nid").ToString))
            lItem.SubItems.Add(drv.Item("Area_Name").ToString)

            ' A new group starts when the IUSNID,TimePeriod,Area key changes; iLastCount then
            ' records where that group begins in the list.
            If strItem <> drv.Item("IUSNID").ToString() & "," & drv.Item("TimePeriod").ToString & "," & drv.Item("Area_Name").ToString Then
                ChangeColor(ClrValue)
                iLastCount = lstAvl.Items.Count
            End If

            lItem.BackColor = ClrValue

            ' Recommended rows are inserted at the group's first position, so they are listed
            ' above the group's other sources.
            If lItem.SubItems(5).Text = "True" Then
                lstAvl.Items.Insert(iLastCount, lItem)
            Else
                Me.lstAvl.Items.Add(lItem)
            End If
            strItem = drv.Item("IUSNID").ToString() & "," & drv.Item("TimePeriod").ToString & "," & drv.Item("Area_Name").ToString

            lItem = Nothing
        Next
        ShowCount()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the checkbox layout: column 0 is a 30-pixel check column, followed by Source,
    ''' DataValue, Timeperiod, Area, Indicator, Unit and Subgroup, which matches the subitem indexes
    ''' that the ItemChecked handler and SaveSelectedValue read. The list is filled in two passes
    ''' with the same logic. The first uses the year windows from GenerateRanges, and the second
    ''' passes True as the last argument and no time filter; the second pass's rows are appended
    ''' after the first's.
    ''' </summary>
    Private Sub FillList()
        Dim dv As DataView
        Dim ClrValue As Color = System.Drawing.Color.LightGray
        Dim drv As DataRowView
        Dim htIUSNid As New Hashtable
        Dim htIndicator_Area As Hashtable
        Dim htIndicatorId_Area As Hashtable
        Dim htPrevIndicatorId_Area As Hashtable
        Dim value As String
        Dim iLastCount As Integer
        Dim lvi As ListViewItem

        Dim strItem As String = String.Empty 'IUSNID
        Dim strTimePeriod As String = String.Empty
        Dim strArea = String.Empty
        Dim strSourceData = String.Empty

        Me.Cursor = Cursors.WaitCursor
        lstAvl.SuspendLayout()
        lstAvl.Columns.Clear()
        lstAvl.Items.Clear()

        lstAvl.FullRowSelect = True
        lstAvl.HideSelection = False
        lstAvl.MultiSelect = True
        lstAvl.AllowDrop = False
        lstAvl.CheckBoxes = True

        Me.lstAvl.Columns.Add("", 30)
        Me.lstAvl.Columns.Add("Source", (CInt(lstAvl.Width / 6) - 5))
        Me.lstAvl.Columns.Add("DataValue", (CInt(lstAvl.Width / 6) - 100))
        Me.lstAvl.Columns.Add("Timeperiod", (CInt(lstAvl.Width / 6) - 100))
        Me.lstAvl.Columns.Add("Area", (CInt(lstAvl.Width / 6) - 5))
        Me.lstAvl.Columns.Add("Indicator", (CInt(lstAvl.Width / 6) - 5))
        Me.lstAvl.Columns.Add("Unit", (CInt(lstAvl.Width / 6) - 5))
        Me.lstAvl.Columns.Add("Subgroup", (CInt(lstAvl.Width / 6) - 5))

        'Two things to keep in mind when working with the listviewcolumnheader, firsts, it is refer with index one
        'while the grid listview sub is .0index. Second, The textalign is problematic when the column width is set
        'automatically, that is why a textalign set manually.

        ApplyLanguageHandlingToListview()

        goDE_Query = New Galtario.Userinterface.Queries.QueryBase(goUserSelection)

        htIndicator_Area = New Hashtable
        htIndicatorId_Area = New Hashtable
        htPrevIndicatorId_Area = New Hashtable

        strItem = "" ' IUSNId Variable
        ' GenerateRanges must run first, because the time filter is built from
        ' mhtFirstYearWithRange. Hashtable order is unspecified, so the order of the concatenated
        ' year lists is arbitrary.
        GenerateRanges()
        Dim value_str As Object = String.Empty
        For Each entry As DictionaryEntry In mhtFirstYearWithRange
            value_str &= entry.Value & ","
        Next

        If goUserSelection.ShowIUS Then
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources("", goUserSelection.Indicators.TrimEnd(","), value_str.TrimEnd(","), AppGeneral.gsAreaNid, False)

        Else
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources(goUserSelection.Indicators.TrimEnd(","), "", value_str.TrimEnd(","), AppGeneral.gsAreaNid, False)
        End If
        Dim lviAvail As ListViewItem
        iLastCount = 0
        ' Kept True through both passes and the saved-report restore, so several recommended rows
        ' in one group can all stay checked after loading.
        flag = True

        ' Records, for each indicator/area pair, the time period of the first row met in the query
        ' result; Contains is checked first because a second Add of the same key would throw.
        For Each drv In dv
            Try
                If Not htPrevIndicatorId_Area.ContainsKey(drv("Indicator_name") & "_" & drv("Area_Name")) Then
                    htPrevIndicatorId_Area.Add(drv("Indicator_name") & "_" & drv("Area_Name"), drv("Indicator_name") & "_" & drv("Area_Name") & "_" & drv("Timeperiod"))
                End If
            Catch ex As Exception

            End Try
        Next

        For Each drv In dv

            ' Because the stored value contains the pair itself, a row matches only its own pair's
            ' entry, so only rows for that pair's first-seen period are listed. For example, rows
            ' (Ind1, AreaX, 2010), (Ind1, AreaX, 2008) and (Ind1, AreaX, 2010) store
            ' Ind1_AreaX_2010 and keep the first and third rows.
            If htPrevIndicatorId_Area.ContainsValue(drv("Indicator_name") & "_" & drv("Area_Name") & "_" & drv("Timeperiod")) Then
                lviAvail = New ListViewItem
                lviAvail.Text = ""

                ' SaveSelectedValue splits this Name on commas and reads its first two fields, so
                ' IUSNID and time period must come first and must not contain commas themselves.
                lviAvail.Name = drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString & "," & drv("Area_Name").ToString & "," & drv("IC_Name").ToString

                ' The Tag fields are joined by "#", and Data_Nid comes last; the saved-report
                ' restore below cuts off that last field to compare the rest.
                lviAvail.Tag = drv("Indicator_Gid").ToString & "#" & drv("Unit_Gid").ToString & "#" & drv("Subgroup_Val_Gid").ToString & "#" & drv("Area_Gid").ToString & "#" & drv("TimePeriod").ToString & "#" & drv("IC_Name").ToString & "#" & drv("Data_Nid").ToString
                lviAvail.SubItems.Add(drv("IC_Name").ToString)
                lviAvail.SubItems.Add(drv("Data_Value").ToString)
                lviAvail.SubItems.Add(drv("TimePeriod").ToString)
                lviAvail.SubItems.Add(drv("Area_Name").ToString)
                lviAvail.SubItems.Add(drv("Indicator_Name").ToString)
                lviAvail.SubItems.Add(drv("Unit_Name").ToString)
                lviAvail.SubItems.Add(drv("Subgroup_val").ToString)


                ' Groups here are keyed only by IUSNID and time period; iLastCount marks the first
                ' list position of the current group.
                If strItem <> drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString Then
                    iLastCount = lstAvl.Items.Count()
                End If

                ' The text is converted implicitly to Boolean, so the column must hold "True",
                ' "False" or a number; any other text raises an InvalidCastException.
                If (drv("RecommendedSource").ToString) Then
                    lviAvail.BackColor = goRSourceColor
                    ' On a fresh selection, recommended rows start checked; for a saved report,
                    ' the checks come from the saved XML below instead.
                    If Not bIsSavedReport Then
                        lviAvail.Checked = True
                    End If
                    ' Inserting at the group's start places each recommended row above the sources
                    ' already added for that group.
                    lstAvl.Items.Insert(iLastCount, lviAvail)
                Else
                    Me.lstAvl.Items.Add(lviAvail)
                End If
                strItem = drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString
                lviAvail = Nothing
            End If
        Next
        strItem = "" ' IUSNId Variable
        If goUserSelection.ShowIUS Then
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources("", goUserSelection.Indicators.TrimEnd(","), "", AppGeneral.gsAreaNid, True)
        Else
            dv = goDE_Query.Data_GetIUSTimePeriodAreaWithMultipleSources(goUserSelection.Indicators.TrimEnd(","), "", "", AppGeneral.gsAreaNid, True)
        End If
        ' The lookup tables and counters are reset so the second pass groups its rows
        ' independently of the first.
        htIndicator_Area.Clear()
        htIndicatorId_Area.Clear()
        htPrevIndicatorId_Area.Clear()


        For Each drv In dv
            Try
                If Not htIndicatorId_Area.ContainsKey(drv("Indicator_name") & "_" & drv("Area_Name")) Then
                    htIndicatorId_Area.Add(drv("Indicator_name") & "_" & drv("Area_Name"), drv("Indicator_name") & "_" & drv("Area_Name") & "_" & drv("Timeperiod"))
                End If
            Catch ex As Exception
                'skip if exeption is here..
            End Try
        Next
        ' Resetting iLastCount does not affect placement, because strItem was cleared, so the
        ' first row of this pass starts a new group at the current end of the list.
        iLastCount = 0

        flag = True
        For Each drv In dv


            If htIndicatorId_Area.ContainsValue(drv("Indicator_name") & "_" & drv("Area_Name") & "_" & drv("Timeperiod")) Then
                lviAvail = New ListViewItem
                lviAvail.Text = ""

                lviAvail.Name = drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString & "," & drv("Area_Name").ToString & "," & drv("IC_Name").ToString

                lviAvail.Tag = drv("Indicator_Gid").ToString & "#" & drv("Unit_Gid").ToString & "#" & drv("Subgroup_Val_Gid").ToString & "#" & drv("Area_Gid").ToString & "#" & drv("TimePeriod").ToString & "#" & drv("IC_Name").ToString & "#" & drv("Data_Nid").ToString
                lviAvail.SubItems.Add(drv("IC_Name").ToString)
                lviAvail.SubItems.Add(drv("Data_Value").ToString)
                lviAvail.SubItems.Add(drv("TimePeriod").ToString)
                lviAvail.SubItems.Add(drv("Area_Name").ToString)
                lviAvail.SubItems.Add(drv("Indicator_Name").ToString)
                lviAvail.SubItems.Add(drv("Unit_Name").ToString)
                lviAvail.SubItems.Add(drv("Subgroup_val").ToString)

                If strItem <> drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString Then
                    iLastCount = lstAvl.Items.Count()
                End If
                If drv("RecommendedSource").ToString Then
                    lviAvail.BackColor = goRSourceColor
                    If Not bIsSavedReport Then
                        lviAvail.Checked = True
                    End If
                    lstAvl.Items.Insert(iLastCount, lviAvail)
                Else
                    Me.lstAvl.Items.Add(lviAvail)
                End If
                strItem = drv("IUSNID").ToString() & "," & drv("TimePeriod").ToString
                lviAvail = Nothing
            End If
        Next

        ' Restores the checks stored in the report file. DTD processing is ignored and no resolver
        ' is used, so the reader does not fetch external resources.
        If bIsSavedReport Then
            Dim dsSourceSelected As DataSet
            dsSourceSelected = New DataSet
            Dim oReaderSettings As New XmlReaderSettings()
            oReaderSettings.DtdProcessing = DtdProcessing.Ignore
            oReaderSettings.XmlResolver = Nothing
            Using oReader As XmlReader = XmlReader.Create(sXMLFilePath, oReaderSettings)
                dsSourceSelected.ReadXml(oReader)
            End Using
            Dim sItem As String
            Dim strArray As String()
            If dsSourceSelected.Tables.Contains("IUSTimeperiodSource") Then

                Dim drSaved As DataRow
                For Each drSaved In dsSourceSelected.Tables("IUSTimeperiodSource").Rows
                    Dim indexLastOccur As Integer
                    Dim lviAvailtemp As ListViewItem
                    ' Each saved row checks only the first list item whose Tag, without its
                    ' trailing Data_Nid, equals
                    ' IndicatorGid#UnitGid#SubgroupGid#Area#TimePeriod#Source; the Area column is
                    ' compared with the Area_Gid field.
                    For Each lviAvailtemp In lstAvl.Items
                        indexLastOccur = CType(lviAvailtemp.Tag(), String).LastIndexOf("#")
                        'Trimming the string to generate a match
                        sItem = CType(lviAvailtemp.Tag(), String).Substring(0, indexLastOccur)
                        If sItem = drSaved.Item("IndicatorGid").ToString & "#" & drSaved.Item("UnitGid").ToString & _
                        "#" & drSaved.Item("SubgroupGid").ToString & "#" & drSaved.Item("Area").ToString & "#" & _
                        drSaved.Item("TimePeriod").ToString & "#" & drSaved.Item("Source").ToString Then
                            lviAvailtemp.Checked = True
                            Exit For
                        End If
                    Next
                Next
            End If
        End If
        ShowCount()
        lstAvl.ResumeLayout()
        Me.Cursor = Cursors.Default
        ' The guard is released only after all loading and restoring, so from here on user checks
        ' trigger deduplication.
        flag = False
    End Sub
    ''' <summary>
    ''' Only Ctrl+A has an effect: it selects every row. Enter and Delete are caught but do nothing.
    ''' </summary>
    Private Sub lstSel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp
        Dim oLstView As ListView
        Dim i As Integer
        Select Case e.KeyCode
            Case Keys.Enter
            Case Keys.Delete

            Case Keys.A
                If e.Control = True Then
                    oLstView = CType(sender, ListView)
                    For i = 0 To oLstView.Items.Count - 1
                        oLstView.Items(i).Selected = True
                    Next
                End If
        End Select

    End Sub

    'Left over
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Integer
        ' Returns 0 in every case, and clears the list only when bAvlList is True; the language
        ' string is read but not used.
        Dim iPos As Integer
        Dim sLoading As String

        sLoading = GetLngStringValue(GetLanguageFile(""), "LOADING")

        If bAvlList Then
            iPos = 0
            lstAvl.Items.Clear()
        End If
        Return iPos
    End Function

    ''' <summary>
    ''' Sets the headers of columns 1 to 7 and leaves column 0, the check column, blank, so the list
    ''' must already have at least eight columns, as FillList() creates.
    ''' </summary>
    Private Sub ApplyLanguageHandlingToListview()
        Dim XMLLang As XmlDocument
        XMLLang = AppGeneral.GetLanguageFile("")

        Me.lstAvl.Columns(1).Text = GetLngStringValue(XMLLang, "SOURCE")
        Me.lstAvl.Columns(2).Text = GetLngStringValue(XMLLang, "DATAVALUE")
        Me.lstAvl.Columns(3).Text = GetLngStringValue(XMLLang, "TIMEPERIOD")
        Me.lstAvl.Columns(4).Text = GetLngStringValue(XMLLang, "AREA")
        Me.lstAvl.Columns(5).Text = GetLngStringValue(XMLLang, "INDICATOR")
        Me.lstAvl.Columns(6).Text = GetLngStringValue(XMLLang, "UNIT")
        Me.lstAvl.Columns(7).Text = GetLngStringValue(XMLLang, "SUBGROUP")
    End Sub

    ''' <summary>
    ''' Toggles the caller's variable through ByRef: LightGray becomes White, and any other colour,
    ''' including White, becomes LightGray.
    ''' </summary>
    Private Sub ChangeColor(ByRef sColor As Color)

        If sColor = Color.LightGray Then
            sColor = Color.White
        Else
            sColor = Color.LightGray
        End If
    End Sub

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation

            ' The import dialog is modal. Refresh only repaints this form and does not reload the
            ' list; Dispose is needed because a form shown with ShowDialog is not disposed when it
            ' closes.
            Case DI5_ToolBar.clsButton.ButtonTypes.Import

                Dim frmImportNew As New frmImport()
                frmImportNew.ShowDialog()
                Me.Refresh()

                frmImportNew.Dispose()

        End Select
    End Sub
    ''' <summary>
    ''' Gives the first seven columns equal widths; if there are fewer columns, the out-of-range
    ''' error is swallowed by the empty Catch.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Try
            If lstAvl.Columns.Count > 0 Then
                Me.lstAvl.Columns(0).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(1).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(2).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(3).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(4).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(5).Width = (lstAvl.Width / 7)
                Me.lstAvl.Columns(6).Width = (lstAvl.Width / 7)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The filter is built by concatenation with unquoted values, so both ids must be numeric text.
    ''' Select runs on the view's underlying table, so any filter or sort on DV_RSource itself is
    ''' ignored.
    ''' </summary>
    Private Function GetRecommendedSource(ByVal sIUSNId As String, ByVal sSource_Nid As String) As String
        'Extracts the recommended source from the hashtable generated by query and sets the 
        'boolean value accordingly
        Dim drRows() As DataRow
        drRows = DV_RSource.Table.Select("IUSNID=" & sIUSNId & " AND Source_NId=" & sSource_Nid)
        If drRows.Length > 0 Then
            Return "True"
        End If
        Return "False"
    End Function
    ''' <summary>
    ''' For each non-empty entry in the global comma-separated gsTimePeriod, looks up a "start,end"
    ''' range in gHTFirstYearRange and truncates the entry and both range ends to four characters.
    ''' Any failure, such as a missing range, non-numeric years or a duplicate key, skips only that
    ''' entry.
    ''' </summary>
    Private Sub GenerateRanges()
        Dim i As Integer, j As Integer
        Dim strCurrYear As String
        Dim strYearRangeArr() As String
        Dim strYearRangeStr As String = ""
        Dim strTimeArr() As String
        Dim strUnicYearRangeStr As String = ""
        Dim strTimeperiod As String

        strTimeperiod = gsTimePeriod

        strTimeArr = strTimeperiod.Split(",")
        mhtFirstYearWithRange.Clear()
        For j = 0 To strTimeArr.Length - 1
            Try
                If strTimeArr(j).Length <> 0 Then
                    strYearRangeStr = CType(gHTFirstYearRange.Item(strTimeArr(j)), String)
                    strCurrYear = strTimeArr(j)
                    If strCurrYear.Length > 4 Then
                        strCurrYear = strCurrYear.Substring(0, 4)
                    End If

                    strYearRangeArr = strYearRangeStr.Split(",")
                    If strYearRangeArr(0).Length > 4 Then
                        strYearRangeArr(0) = strYearRangeArr(0).Substring(0, 4)
                    End If
                    If strYearRangeArr(1).Length > 4 Then
                        strYearRangeArr(1) = strYearRangeArr(1).Substring(0, 4)
                    End If

                    Dim aList As ArrayList
                    aList = New ArrayList
                    Dim iCount As Integer
                    'Extracting ranges if any
                    'start year is greater than curr year
                    If CType(strYearRangeArr(0), Int32) > CType(strCurrYear, Int32) And CType(strYearRangeArr(1), Int32) > CType(strCurrYear, Int32) Then
                        dvUpperTimePeriods = goDE_Query.Time_Between(strYearRangeArr(0), strYearRangeArr(1), "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(strCurrYear, strCurrYear, "DESC")
                        'start year is lesser than curr year
                    ElseIf CType(strYearRangeArr(0), Int32) < CType(strCurrYear, Int32) And CType(strYearRangeArr(1), Int32) < CType(strCurrYear, Int32) Then
                        dvUpperTimePeriods = goDE_Query.Time_Between(strCurrYear, strCurrYear, "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(strYearRangeArr(0), strYearRangeArr(1), "DESC")
                        'start year is lesser than curr year and end year is greater than curr year
                    Else
                        dvUpperTimePeriods = goDE_Query.Time_Between(strCurrYear, strYearRangeArr(1), "ASC")
                        dvLowerTimePeriods = goDE_Query.Time_Between(strYearRangeArr(0), strCurrYear, "DESC")
                    End If

                    'Getting the maximum count of time periods
                    iCount = dvUpperTimePeriods.Count
                    If iCount <= dvLowerTimePeriods.Count Then
                        iCount = dvLowerTimePeriods.Count
                    End If

                    ' The key becomes the truncated current year, and the list always starts with
                    ' that year.
                    strYearRangeStr = strCurrYear
                    aList.Add(strCurrYear)
                    strUnicYearRangeStr = "'" & strCurrYear & "',"

                    ' Alternates upper[i] and lower[i] and skips periods already in aList. For
                    ' example, with current year 2010, a range of 2008 to 2012, and windows
                    ' returning 2010, 2011, 2012 and 2010, 2009, 2008 as equal strings, the value
                    ' is '2010','2011','2009','2012','2008'.
                    For i = 0 To iCount - 1
                        If dvUpperTimePeriods.Count > i Then
                            If Not aList.Contains(dvUpperTimePeriods.Item(i).Item("TimePeriod")) Then
                                aList.Add(dvUpperTimePeriods.Item(i).Item("TimePeriod"))
                                strUnicYearRangeStr &= "'" & dvUpperTimePeriods.Item(i).Item("TimePeriod") & "',"
                            End If
                        End If
                        If dvLowerTimePeriods.Count > i Then
                            If Not aList.Contains(dvLowerTimePeriods.Item(i).Item("TimePeriod")) Then
                                aList.Add(dvLowerTimePeriods.Item(i).Item("TimePeriod"))
                                strUnicYearRangeStr &= "'" & dvLowerTimePeriods.Item(i).Item("TimePeriod") & "',"
                            End If
                        End If
                    Next
                    strUnicYearRangeStr = strUnicYearRangeStr.TrimEnd(",")
                    mhtFirstYearWithRange.Add(strYearRangeStr, strUnicYearRangeStr)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub
End Class
