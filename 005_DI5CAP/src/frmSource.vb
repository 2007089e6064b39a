' Shows the report's candidate data sources in a grid with a tick box in the first column, and
' copies the ticked rows into report.capreport.Sources whenever the user leaves the form by Next,
' Previous or the form combo. On activation the grid is rebuilt by FillList only when
' gsLastSelectedFile differs from the path last loaded or gbDataChanged is set. FillList binds the
' grid to the sorted source table, hides the key columns, restores ticks from a saved report's
' XML, then colours and localises the grid. Clicking the tick column or pressing Alt sets
' gbDataChanged, which decides both whether the grid reloads and how saved ticks are merged.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Collections
Imports System.Xml

Public Class frmSource

#Region "Local Variables"
    Private iLoadingPos As Integer
    ''' <summary>
    ''' Path the grid was last filled for; because it starts empty, any non-empty selected file path
    ''' forces the first fill on activation.
    ''' </summary>
    Private msLastFilePath As String = ""
    Private DV_RSource As DataView

    ''' <summary>
    ''' Reset to False at the end of every FillList.
    ''' </summary>
    Dim flag As Boolean = False
    Private _DV As DataView
    ''' <summary>
    ''' Table behind report.capreport.SourceDataView; the grid binds to its DefaultView, so setting
    ''' that view's Sort reorders the grid.
    ''' </summary>
    Public sourceData As DataTable
#End Region

#Region "-- Form Control Procedures  --"

    ''' <summary>
    ''' Runs on every activation, but the costly reload happens only when the selected file changed
    ''' or the data was flagged as changed.
    ''' </summary>
    Private Sub Frm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        goFrmMain.ResetMDIForm()
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        If gsLastSelectedFile <> msLastFilePath Or gbDataChanged = True Then
            btnTrSelAll.Visible = False
            btnAvlSelHighlighted.Visible = False
            btnTrSelAll.Visible = False
            ApplyUserPreferences()
            ' Lets pending paint messages run so the hidden buttons and refreshed label show
            ' before the long fill starts.
            Application.DoEvents()

            ' The navigation bar is locked during the fill so the user cannot leave half way;
            ' Finally unlocks it even when FillList throws.
            ucDI5NavigationBar.Enabled = False
            Try
                FillList(True)
            Finally
                ucDI5NavigationBar.Enabled = True
                Me.Cursor = Cursors.Default
            End Try

            ' Reached only after a fill that did not throw, so a failed fill is retried on the
            ' next activation.
            msLastFilePath = gsLastSelectedFile
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The toolbar flags must be set before diMet_LoadToolBarButtons builds the buttons: everything
    ''' is disabled first, then only Import and Sort are switched on.
    ''' </summary>
    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call ApplyUserPreferences()
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GoTo) = False
        Call ApplyLanguageSettings()

        Call DisableAllToolBarButtons(ucDI5ToolBar)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import, True)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort, True)
        ucDI5ToolBar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search, False)
        ucDI5ToolBar.diMet_LoadToolBarButtons()
    End Sub

    ''' <summary>
    ''' The ticks are saved before moving so report.capreport.Sources matches the grid when the next
    ''' form opens.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        Call SaveSelectedValue()
        Call FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        Call SaveSelectedValue()
        Call FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' checkFormToDisplay may redirect the request; if it sends the user back here, the combo is
    ''' reset to this form instead of navigating.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            Call SaveSelectedValue()
            sFormName = checkFormToDisplay(sFormName)
            If sFormName = Me.Name Then
                ucDI5NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            Else
                Call FindAndDisplayThisAppForm(sFormName)
            End If
        End If
    End Sub
#End Region

#Region "-- Form Appearance Procedures --"

    ''' <summary>
    ''' Called from both Load and Activated, so the navigation combo is rebuilt each time and the
    ''' row count label starts blank until ShowCount runs.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Call MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        Call SetLabelPanel(lblPanAvl, "AVAILABLE", "")
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim xml As XmlDocument = GetLanguageFile("")
        gbRTL = (GetLngStringValue(xml, "PAGEDIRECTION").ToLower = "rtl")
        ' CInt(True) is -1 in Visual Basic, so this gives 1 for right-to-left pages and 0
        ' otherwise.
        Dim iRotateDirection As Integer = Math.Abs(CInt(gbRTL) * -1)
        pnlSelectList.Mirrored = gbRTL
        pnlAvlTop.Mirrored = gbRTL
        ucDI5NavigationBar.diprop_RTL = gbRTL
        ' The arrow images are turned 180 degrees for right-to-left layout; this runs once from
        ' Load, and a second call would turn them back.
        If gbRTL Then
            btnTrSelAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            btnAvlSelHighlighted.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If

        Dim t As New ToolTip
        With t
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(xml, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnTrSelAll, GetLngStringValue(xml, "SELECTALL"))
        End With

        ucDI5NavigationBar.diprop_CancelText = GetLngStringValue(xml, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = GetLngStringValue(xml, "NEXT")
        ucDI5NavigationBar.diprop_BackText = GetLngStringValue(xml, "BACK")
        ucDI5NavigationBar.diprop_FinishText = GetLngStringValue(xml, "FINISH")

        SetNavigationBarText(xml, ucDI5NavigationBar)

        xml = Nothing
    End Sub

    ''' <summary>
    ''' Headers come from the language file by column name, and every shown data column is
    ''' read-only, so the tick column is the only editable one.
    ''' </summary>
    Private Sub ApplyLanguageHandlingToGridView()
        Dim xml As XmlDocument = GetLanguageFile("")
        DataGridView1.Columns("checkboxvalue").HeaderText = ""
        DataGridView1.Columns("IC_Name").HeaderText = GetLngStringValue(xml, "SOURCE")
        DataGridView1.Columns("IC_Name").ReadOnly = True
        DataGridView1.Columns("DATA_VALUE").HeaderText = GetLngStringValue(xml, "DATAVALUE")
        DataGridView1.Columns("DATA_VALUE").ReadOnly = True
        DataGridView1.Columns("Area_Name").HeaderText = GetLngStringValue(xml, "AREA")
        DataGridView1.Columns("Area_Name").ReadOnly = True
        DataGridView1.Columns("Indicator_Name").HeaderText = GetLngStringValue(xml, "INDICATOR")
        DataGridView1.Columns("Indicator_Name").ReadOnly = True
        DataGridView1.Columns("Unit_Name").HeaderText = GetLngStringValue(xml, "UNIT")
        DataGridView1.Columns("Unit_Name").ReadOnly = True
        DataGridView1.Columns("Subgroup_Val").HeaderText = GetLngStringValue(xml, "SUBGROUP")
        DataGridView1.Columns("Subgroup_Val").ReadOnly = True
        DataGridView1.Columns("TimePeriod").HeaderText = GetLngStringValue(xml, "TIMEPERIOD")
        DataGridView1.Columns("TimePeriod").ReadOnly = True
    End Sub

    ''' <summary>
    ''' The tick column gets a fixed 30 pixels and the rest of the width is shared equally by the
    ''' other displayed columns; with a width of 730 and 8 displayed columns each gets (730 - 30) /
    ''' 7 = 100. Any exception is caught and ignored, leaving the widths as they were.
    ''' </summary>
    Private Sub ResizeColumnWidths()
        Try
            If DataGridView1.Columns.Count > 0 Then
                DataGridView1.Columns(0).Width = 30
                DataGridView1.Columns(1).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(2).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(3).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(4).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(5).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(6).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
                DataGridView1.Columns(7).Width = (DataGridView1.DisplayRectangle.Width - 30) / (DataGridView1.DisplayedColumnCount(False) - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "-- Procedures --"

    ''' <summary>
    ''' Rebuilds report.capreport.Sources from scratch using the ticked rows, keyed by DATA_NID. The
    ''' key IUSNID#TimePeriod#Area_Name keeps only the first ticked row per indicator-unit-subgroup,
    ''' time period and area in the grid's current order. For example, with two ticked sources for
    ''' the same combination, only the one that sorts first is saved.
    ''' </summary>
    Private Sub SaveSelectedValue()
        Call report.capreport.Sources.Clear()

        Dim ricNid As Integer = 0
        Dim sdatavalue As String = String.Empty
        Dim iusnid As Integer = 0
        Dim iusgid As String = String.Empty
        Dim sourceName As String = String.Empty
        Dim area As String = String.Empty
        Dim areaGid As String = String.Empty
        Dim areaId As String = String.Empty
        Dim timeperiod As String = String.Empty
        Dim recSource As Boolean = False
        Dim temp As New Hashtable

        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The first column is the tick box added to the grid; rows without a tick are skipped.
            If row.Cells(0).Value = "True" Then

                sourceName = row.Cells("IC_Name").Value
                sdatavalue = row.Cells("DATA_VALUE").Value
                timeperiod = row.Cells("TimePeriod").Value
                area = row.Cells("Area_Name").Value
                iusgid = row.Cells("IUSGID").Value
                areaGid = row.Cells("AREAGID").Value
                areaId = row.Cells("AREAID").Value
                ricNid = row.Cells("DATA_NID").Value
                recSource = row.Cells("RECOMMENDEDSOURCE").Value
                iusnid = row.Cells("IUSNID").Value
                If Not temp.ContainsKey(row.Cells("IUSNID").Value & "#" & row.Cells("TimePeriod").Value & "#" & row.Cells("Area_Name").Value) Then
                    temp.Add(row.Cells("IUSNID").Value & "#" & row.Cells("TimePeriod").Value & "#" & row.Cells("Area_Name").Value, row.Cells("IC_Name").Value)
                    report.capreport.Sources.Add(ricNid, New DI5_CustomReport.Source(iusnid, iusgid, area, areaId, areaGid, timeperiod, sourceName, ricNid, sdatavalue, recSource))
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows the number of grid rows beside the label, or nothing when the grid is empty.
    ''' </summary>
    Public Sub ShowCount()
        If DataGridView1.Rows.Count > 0 Then
            SetLabelPanel(lblPanAvl, "AVAILABLE", DataGridView1.Rows.Count)
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If
    End Sub

    ''' <summary>
    ''' Only repaints the rows; unlike ApplyColorToRecommendedSources it never ticks them, so the
    ''' user's choices survive a sort.
    ''' </summary>
    Private Sub ColorRecommendedSources()
        For Each dgr As DataGridViewRow In DataGridView1.Rows
            If dgr.Cells("RecommendedSource").Value.ToString().ToUpper() = "TRUE" Then
                dgr.DefaultCellStyle.BackColor = goRSourceColor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rows are recognised by the text "TRUE" in any case. Row colours live on grid rows and do not
    ''' survive a re-sort, so the colours alone are applied again after each sort.
    ''' </summary>
    Public Sub ApplyColorToRecommendedSources()
        For Each dgr As DataGridViewRow In DataGridView1.Rows
            If dgr.Cells("RECOMMENDEDSOURCE").Value.ToString().ToUpper() = "TRUE" Then
                DataGridView1.Rows.Item(dgr.Index).DefaultCellStyle.BackColor = goRSourceColor
                ' A new report gets recommended sources ticked by default, while a saved report
                ' keeps only the ticks restored from its XML.
                If bIsSavedReport = False Then
                    DataGridView1.Rows(dgr.Index).Cells("checkboxvalue").Value = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The order matters: the query base is prepared before the source view is read, the sort is
    ''' set before binding, and saved ticks are restored before the recommended rows are coloured.
    ''' </summary>
    Private Sub FillList(ByVal BothSingleAndMultiple As Boolean)
        Dim ht As New Hashtable
        Dim oCell As DataGridViewCell
        Dim columnName As String = String.Empty
        Dim data_value As String = String.Empty
        Dim iusgid As String = String.Empty
        Dim greycolor As Color = Color.LightGray
        Me.Cursor = Cursors.WaitCursor
        Call report.capreport.DataHelper.setQueryBase()
        sourceData = report.capreport.SourceDataView.Table
        ' When no sort is stored yet, the default of area, indicator, unit, subgroup, time period
        ' and source is stored and reused on later fills.
        If report.capreport.SourceSorting.Length() = 0 Then
            report.capreport.SourceSorting = "Area_Name ASC,Indicator_Name ASC,Unit_Name ASC,Subgroup_Val ASC,TimePeriod ASC,IC_Name ASC"
        End If
        sourceData.DefaultView.Sort = report.capreport.SourceSorting
        ' The same sort is applied to the user selection view so that it follows the grid's row
        ' order.
        report.capreport.DataHelper.userSelection.Sort = report.capreport.SourceSorting

        DataGridView1.DataSource = sourceData.DefaultView
        DataGridView1.ShowEditingIcon = False
        DataGridView1.RowHeadersVisible = False
        ' DATA_VALUE is excluded from header sorting.
        DataGridView1.Columns("DATA_VALUE").SortMode = DataGridViewColumnSortMode.NotSortable
        ' The hidden columns still hold the keys that SaveSelectedValue and the saved-selection
        ' matching read back from each row.
        DataGridView1.Columns("IUSGID").Visible = False
        DataGridView1.Columns("AREAGID").Visible = False
        DataGridView1.Columns("AREAID").Visible = False
        DataGridView1.Columns("DATA_NID").Visible = False
        DataGridView1.Columns("RECOMMENDEDSOURCE").Visible = False
        DataGridView1.Columns("IUSNID").Visible = False
        DataGridView1.Columns("FOOTNOTE").Visible = False
        DataGridView1.Columns("Indicator_Nid").Visible = False
        DataGridView1.Columns("Goal").Visible = False
        ResizeColumnWidths()
        ShowCount()

        If bIsSavedReport = True Then
            SelectSavedReportSelections()
        End If

        ApplyColorToRecommendedSources()
        ApplyLanguageHandlingToGridView()
        DisableGridColumns()
        Me.Cursor = Cursors.Default
        flag = False
    End Sub

    ''' <summary>
    ''' If the data is unchanged, all ticks are cleared and only the saved choices are restored. If
    ''' the data changed, ticks on saved combinations are cleared first, so the saved source
    ''' replaces any other ticked source for that combination while other ticks remain.
    ''' </summary>
    Private Sub SelectSavedReportSelections()
        If gbDataChanged = False Then
            ClearSelections()
        Else
            ClearSavedSelections()
        End If

        Dim xmlDataSet As DataSet = New DataSet
        Dim settings As New XmlReaderSettings()
        ' The saved report file is read with DTD processing prohibited and no resolver, so no
        ' external resources are fetched.
        settings.DtdProcessing = DtdProcessing.Prohibit
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(sXMLFilePath, settings)
            xmlDataSet.ReadXml(reader)
        End Using

        If xmlDataSet.Tables.Contains("IUSTimeperiodSource") Then
            For Each dr As DataRow In xmlDataSet.Tables("IUSTimeperiodSource").Rows
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' The grid's IUSGID must match IndicatorGid#UnitGid#SubgroupGid from the file.
                    ' For example, IUSGID "I1#U1#S1", AREAGID "A1", TimePeriod "T1" and IC_Name
                    ' "X" give "I1#U1#S1#A1#T1#X", and only an XML row with the same six parts
                    ' ticks that grid row.
                    Dim temp As String = row.Cells("IUSGID").Value & "#" & row.Cells("AREAGID").Value & "#" & row.Cells("TimePeriod").Value & "#" & row.Cells("IC_Name").Value
                    If (temp = dr.Item("IndicatorGid").ToString() & "#" & dr.Item("UnitGid").ToString() & "#" & dr.Item("SubgroupGid").ToString() & "#" & dr.Item("Area").ToString() & "#" & dr.Item("TimePeriod").ToString() & "#" & dr.Item("Source").ToString()) Then
                        Dim ch As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
                        ch.Value = True
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Makes the data columns read-only again after binding; the exception from a missing column is
    ''' caught and ignored, so any columns already set stay set.
    ''' </summary>
    Private Sub DisableGridColumns()
        Try
            DataGridView1.Columns("IC_Name").ReadOnly = True
            DataGridView1.Columns("DATA_VALUE").ReadOnly = True
            DataGridView1.Columns("TimePeriod").ReadOnly = True
            DataGridView1.Columns("Area_Name").ReadOnly = True
            DataGridView1.Columns("Indicator_Name").ReadOnly = True
            DataGridView1.Columns("Subgroup_Val").ReadOnly = True
            DataGridView1.Columns("Unit_Name").ReadOnly = True
            DataGridView1.Columns("RECOMMENDEDSOURCE").ReadOnly = True
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same key as SelectSavedReportSelections but without the source, so every source row
    ''' of a saved indicator, area and time period combination is unticked.
    ''' </summary>
    Private Sub ClearSavedSelections()
        Dim xmlDataSet As DataSet = New DataSet
        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Prohibit
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(sXMLFilePath, settings)
            xmlDataSet.ReadXml(reader)
        End Using
        If xmlDataSet.Tables.Contains("IUSTimeperiodSource") Then
            For Each dr As DataRow In xmlDataSet.Tables("IUSTimeperiodSource").Rows
                For Each row As DataGridViewRow In DataGridView1.Rows
                    Dim temp As String = row.Cells("IUSGID").Value & "#" & row.Cells("AREAGID").Value & "#" & row.Cells("TimePeriod").Value
                    If (temp = dr.Item("IndicatorGid").ToString() & "#" & dr.Item("UnitGid").ToString() & "#" & dr.Item("SubgroupGid").ToString() & "#" & dr.Item("Area").ToString() & "#" & dr.Item("TimePeriod").ToString()) Then
                        Dim ch As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
                        ch.Value = False
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Unticks every row; the first cell is expected to be the tick-box cell.
    ''' </summary>
    Private Sub ClearSelections()
        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim ch As DataGridViewCheckBoxCell = TryCast(row.Cells(0), DataGridViewCheckBoxCell)
            ch.Value = False
        Next
    End Sub

    ''' <summary>
    ''' Import shows the import dialog with all files listed and then repaints this form. Sort opens
    ''' the sort dialog preloaded with the current sort; if a change is reported,
    ''' report.capreport.SourceSorting is reapplied to the view and only the colours are redrawn, so
    ''' the ticks stay as they are.
    ''' </summary>
    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Import
                Dim sMe As New frmImport()
                sMe.mbShowAllFiles = True
                sMe.ShowDialog()
                Refresh()
                sMe.Dispose()
            Case DI5_ToolBar.clsButton.ButtonTypes.Sort
                Dim sMe As New frmDataSort()
                sMe.Getsort()
                sMe.ShowDialog()
                If sMe.ChangeRequired = True Then
                    sourceData.DefaultView.Sort = report.capreport.SourceSorting
                    ColorRecommendedSources()
                End If
                sMe.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Any click in the tick column marks the data as changed, which makes the next activation
    ''' reload the grid and merge the saved ticks instead of replacing them.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.ColumnIndex = 0 Then
            gbDataChanged = True
        End If
    End Sub

    Private Sub DataGridView1_CellStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles DataGridView1.CellStateChanged
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
    End Sub

    ''' <summary>
    ''' The grid column index names a column of sourceData, so this relies on the generated grid
    ''' columns staying in the table's column order; the direction comes from the header's sort
    ''' glyph.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If DataGridView1.Columns.Item(e.ColumnIndex).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.Ascending Then
            report.capreport.DataHelper.userSelection.Sort = sourceData.Columns.Item(e.ColumnIndex).ToString & " ASC"
        ElseIf DataGridView1.Columns.Item(e.ColumnIndex).HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.Descending Then
            report.capreport.DataHelper.userSelection.Sort = sourceData.Columns.Item(e.ColumnIndex).ToString & " DESC"
        End If
    End Sub

    ''' <summary>
    ''' Holding Alt while releasing a key in the grid also marks the data as changed.
    ''' </summary>
    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        If e.Alt Then
            gbDataChanged = True
        End If
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
    End Sub

    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        ColorRecommendedSources()
    End Sub
#End Region

End Class
