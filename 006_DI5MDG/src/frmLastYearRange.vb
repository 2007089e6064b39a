' Shows a grid of year rows with From and To drop-down columns, and writes the chosen range back
' into AppGeneral.report.mdgreport. On each activation the grid is rebuilt only when the selected
' file or LastYear differs from what was last shown. The table comes either from the report's
' stored start and end values or from splitting LastYear on commas. When the user moves through
' the navigation bar or starts an import, SaveSelectedValue copies the grid into the shared
' AppGeneral range holders and resolves the first row through GetTimeByPeriod. A "start,end"
' snapshot taken at rebuild time lets the navigation handlers set gbDataChanged when the range was
' altered.
Imports System.Windows.Forms
Imports System.Xml

Public Class frmLastYearRange
#Region "Declarations"

    Private msTimePeriod As String = ""
    ''' <summary>
    ''' File path for which the grid was last built. Frm_Activated compares it to decide whether to
    ''' rebuild. CreateDataTable also reads it before it is updated, so at that point it still holds
    ''' the previous file.
    ''' </summary>
    Dim msLastFilePath As String = ""
    ''' <summary>
    ''' LastYear value for which the grid was last built; a change in LastYear alone also forces a
    ''' rebuild.
    ''' </summary>
    Dim msLastYear As String = ""

    '    Retrieving the data from a dataTable that created by Binding at earliest load
    Public mdts As DataSet = New DataSet
    ''' <summary>
    ''' "start,end" snapshot of the report range taken right after a rebuild. The navigation
    ''' handlers compare it with the values SaveSelectedValue has just written.
    ''' </summary>
    Private msTempLastYearRange As String = String.Empty


#End Region
#Region "Form Events"

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '-- Reset the MDI Form
        AppGeneral.goFrmMain.ResetMDIForm()

        ' Reset the Form Cursor
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Set the Form Location on the Navbar
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Or evaluates both sides. On the first activation both fields are empty, so any non-empty
        ' selected file triggers a build.
        If AppGeneral.gsLastSelectedFile <> msLastFilePath Or AppGeneral.report.mdgreport.LastYear.ToString <> msLastYear Then
            ApplyUserPreferences()
            ' Both value lists are dropped together because PopulateTimePeriodValueList returns
            ' early while "TimePeriods" exists; otherwise the lists would not be recreated.
            If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods") Then
                UltraGrid1.DisplayLayout.ValueLists.Remove("TimePeriods")
                UltraGrid1.DisplayLayout.ValueLists.Remove("TimePeriods2")
            End If
            ' With mArrRange cleared, CreateDataTable builds one row per LastYear entry, unless
            ' this is a saved report whose file differs from msLastFilePath.
            AppGeneral.mArrRange = Nothing
            Customizegrid()
            ' These fields are updated only after Customizegrid, because CreateDataTable must
            ' still see the previous file path.
            msLastFilePath = AppGeneral.gsLastSelectedFile
            msLastYear = AppGeneral.report.mdgreport.LastYear
            msTempLastYearRange = AppGeneral.report.mdgreport.LastYearStartDate & "," & AppGeneral.report.mdgreport.LastYearEndDate
        End If

    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '* Localize all the strings
        ApplyUserPreferences()
        ' Finish stays disabled on this screen; only Next, Back, Cancel and form selection lead
        ' away from it.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.Finish) = False
        ApplyLanguageSettings()

        AppGeneral.LoadToolbar(ucDI5ToolBar)
    End Sub

#End Region

#Region "Toobar Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        ' SaveSelectedValue must run first, since it rewrites LastYearStartDate and
        ' LastYearEndDate. The comparison below then detects whether the range differs from the
        ' snapshot.
        SaveSelectedValue()
        'determine if this screen didn't saved then make sure to inform the user that counting would be misleading
        If msTempLastYearRange <> AppGeneral.report.mdgreport.LastYearStartDate & "," & AppGeneral.report.mdgreport.LastYearEndDate Then
            AppGeneral.gbDataChanged = True
        End If
        ' The form to show is looked up in gsFormsArray relative to this form's name, in the
        ' "NEXT" direction.
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        SaveSelectedValue()
        'determine if this screen didn't saved then make sure to inform the user that counting would be misleading
        If msTempLastYearRange <> AppGeneral.report.mdgreport.LastYearStartDate & "," & AppGeneral.report.mdgreport.LastYearEndDate Then
            AppGeneral.gbDataChanged = True
        End If

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsFormsArray, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Choosing this same form in the selector does nothing, so no save happens.
        If (Not (sFormName = Me.Name)) Then
            SaveSelectedValue()
            ' checkFormToDisplay may return a different form name, and that returned name is the
            ' one displayed.
            sFormName = AppGeneral.checkFormToDisplay(sFormName)
            'determine if this screen didn't saved then make sure to inform the user that counting would be misleading
            If msTempLastYearRange <> AppGeneral.report.mdgreport.LastYearStartDate & "," & AppGeneral.report.mdgreport.LastYearEndDate Then
                AppGeneral.gbDataChanged = True
            End If
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub


#End Region

#Region "Apply User Preferences"

    ''' <summary>
    ''' Sets the caption from a fixed entry of gsFormsArray and rebuilds the navigation combo. It
    ''' also runs on each rebuild in Frm_Activated, not only at load.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        '    ' Setting the Navigation buttons

        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.gsFormsArray(4, 1)

        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        msTimePeriod = "Time Period"
    End Sub

#End Region

#Region "Apply Language Settings"

    'accept all the strings in all the languages and put them into a label object
    Private Sub ApplyLanguageSettings()
        Dim iRTL As Integer
        Dim Lng As XmlDocument = AppGeneral.GetLanguageFile("")

        'Set Form Direction based on UI 
        AppGeneral.gbRTL = AppGeneral.GetLngStringValue(Lng, "PAGEDIRECTION").ToLower = "rtl"

        Me.Text = AppGeneral.GetLngStringValue(Lng, "USERPREFRENCES")
        ' CInt(True) is -1 in VB, so Math.Abs gives 1 for right-to-left and 0 otherwise.
        iRTL = Math.Abs(CInt(AppGeneral.gbRTL))

        pnlSelectList.Mirrored = AppGeneral.gbRTL

        ucDI5NavigationBar.diprop_RTL = AppGeneral.gbRTL

        ucDI5NavigationBar.diprop_CancelText = AppGeneral.GetLngStringValue(Lng, "CANCEL")
        ucDI5NavigationBar.diprop_NextText = AppGeneral.GetLngStringValue(Lng, "NEXT")
        ucDI5NavigationBar.diprop_BackText = AppGeneral.GetLngStringValue(Lng, "BACK")
        ucDI5NavigationBar.diprop_FinishText = AppGeneral.GetLngStringValue(Lng, "FINISH")

        AppGeneral.SetNavigationBarText(Lng, ucDI5NavigationBar)


        Lng = Nothing

    End Sub

#End Region

#Region "Customizing Grid "

#Region "Help Methods"

    ''' <summary>
    ''' Copies every grid row into gHTLastYearRange (YEAR text mapped to "from,to") and into
    ''' mArrRange (rows by 3 cells, in column order YEAR, FROM, TO). Only row 0 then sets the
    ''' report's start and end values. The grid must have at least one row, because row 0 is read
    ''' after the loop.
    ''' </summary>
    Private Sub SaveSelectedValue()

        Dim dv As DataView
        Dim strtp As String
        Dim strttp2 As String
        Dim StrKey As String

        AppGeneral.gHTLastYearRange.Clear()
        Dim Lng As XmlDocument = AppGeneral.GetLanguageFile("")
        ReDim AppGeneral.mArrRange(UltraGrid1.Rows.Count - 1, 2)
        AppGeneral.gsTimePeriods = ""
        For j As Integer = 0 To UltraGrid1.Rows.Count - 1
            StrKey = UltraGrid1.Rows(j).Cells(AppGeneral.GetLngStringValue(Lng, "FROM")).Text & "," & UltraGrid1.Rows(j).Cells(AppGeneral.GetLngStringValue(Lng, "TO")).Text
            Try
                ' Hashtable.Add throws on a duplicate key and the exception is swallowed. With two
                ' rows for the same year, the first row's range is kept.
                AppGeneral.gHTLastYearRange.Add(UltraGrid1.Rows(j).Cells(AppGeneral.GetLngStringValue(Lng, "YEAR")).Text, StrKey)
            Catch
                'ignore
            End Try
            For ii As Integer = 0 To 2
                AppGeneral.mArrRange(j, ii) = UltraGrid1.Rows(j).Cells(ii).Text
            Next
        Next
        strtp = UltraGrid1.Rows(0).Cells(AppGeneral.GetLngStringValue(Lng, "FROM")).Text
        ' If the lookup returns several rows, the loop leaves the last row's Timeperiod and
        ' Timeperiod_Nid. If it returns none, the raw cell text is stored with Nid 0: a From of
        ' "1995" not found becomes start "1995", Nid 0.
        dv = AppGeneral.report.mdgreport.datahelper.GetTimeByPeriod(strtp)
        If dv.Count > 0 Then
            For Each row As DataRowView In dv
                AppGeneral.report.mdgreport.LastYearStartDate = row("Timeperiod").ToString
                AppGeneral.report.mdgreport.LastYearStartDateNid = row("Timeperiod_Nid").ToString
            Next
        Else
            AppGeneral.report.mdgreport.LastYearStartDate = strtp
            AppGeneral.report.mdgreport.LastYearStartDateNid = 0
        End If

        ' The end value is resolved the same way from row 0's TO cell.
        strttp2 = UltraGrid1.Rows(0).Cells(AppGeneral.GetLngStringValue(Lng, "TO")).Text
        dv = AppGeneral.report.mdgreport.datahelper.GetTimeByPeriod(strttp2)

        If dv.Count > 0 Then
            For Each row As DataRowView In dv

                AppGeneral.report.mdgreport.LastYearEndDate = row("Timeperiod").ToString
                AppGeneral.report.mdgreport.LastYearEndDateNid = row("Timeperiod_Nid").ToString
            Next
        Else
            AppGeneral.report.mdgreport.LastYearEndDate = strttp2
            AppGeneral.report.mdgreport.LastYearEndDateNid = 0
        End If
    End Sub

    ''' <summary>
    ''' Styles the grid, builds and binds the single table, then attaches the year lists. Columns
    ''' are found by their localized headers, so the keys YEAR, FROM and TO must match those used
    ''' when the table was created.
    ''' </summary>
    Sub Customizegrid(Optional ByVal ForImport As Boolean = False)
        Dim Lng As XmlDocument
        Dim langDoc As XmlDocument = AppGeneral.GetLanguageFile("")

        With Me.UltraGrid1
            .DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
            .DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
            .DisplayLayout.Appearance.BackColor = System.Drawing.Color.White
        End With

        CreateDataTable(ForImport)

        ' Tables(0) is the one table placed in a fresh mdts by whichever builder ran.
        UltraGrid1.DataSource = mdts.Tables(0)
        UltraGrid1.DataBind()

        PopulateTimePeriodValueList()

        Lng = AppGeneral.GetLanguageFile("")
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "FROM")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods")
        ' As a DropDownList, FROM accepts only years from the TimePeriods list; TO gets the same
        ' treatment from TimePeriods2.
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "FROM")).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "FROM")).Width = 300
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "TO")).ValueList = UltraGrid1.DisplayLayout.ValueLists("TimePeriods2")
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "TO")).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
        ' ActivateOnly lets a YEAR cell take focus but not be edited, so the Hashtable keys saved
        ' later come from the built rows.
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "YEAR")).CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        UltraGrid1.DisplayLayout.Bands(0).Columns(AppGeneral.GetLngStringValue(Lng, "YEAR")).Width = 400
        UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
        langDoc = Nothing
    End Sub

    Private Sub CreateDataTable(Optional ByVal ForImport As Boolean = False)

        ' The import path and the saved-report path both build from the report's stored start and
        ' end values. The saved-report path applies only when the selected file has changed since
        ' the last build.
        If ForImport Then
            CreateDataTableFromArray()
            Exit Sub
        ElseIf AppGeneral.bIsSavedReport And Not AppGeneral.gsLastSelectedFile = msLastFilePath Then
            CreateDataTableFromArray()
            Exit Sub
        End If

        ' Here mArrRange acts only as a signal: CreateDataTableFromArray does not read it. It is
        ' cleared so the next build falls back to LastYear.
        If Not AppGeneral.mArrRange Is Nothing Then
            CreateDataTableFromArray()
            AppGeneral.mArrRange = Nothing
        Else
            createDataTableFromDataBase()
        End If
    End Sub

    ''' <summary>
    ''' Does not query any data source. It splits LastYear on commas and skips empty pieces, giving
    ''' one row per year with From and To equal to that year. "2001,2003," yields rows
    ''' 2001/2001/2001 and 2003/2003/2003. If an exception occurs, the columns and rows added so far
    ''' are still bound.
    ''' </summary>
    Public Sub createDataTableFromDataBase()
        Dim Lng As XmlDocument
        Dim dtr As DataRow

        Dim dtt As New DataTable("TimeRange")
        Dim colType As DataColumn
        Dim colFrom As DataColumn
        Dim colTo As DataColumn
        Lng = AppGeneral.GetLanguageFile("")

        Try
            colType = New DataColumn(AppGeneral.GetLngStringValue(Lng, "YEAR"))
            colType.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colType)

            colFrom = New DataColumn(AppGeneral.GetLngStringValue(Lng, "FROM"))
            colFrom.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colFrom)

            colTo = New DataColumn(AppGeneral.GetLngStringValue(Lng, "TO"))
            colTo.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colTo)

            'year is support multiple value 
            'first we have the year as the column name
            'second the other two columns show the start time and end time
            Dim YearArr() As String = AppGeneral.report.mdgreport.LastYear.Split(",")
            Dim kk As Integer = 0
            For kk = 0 To YearArr.Length - 1
                ' An Integer used as a condition is True when nonzero, so empty entries such as
                ' the piece after a trailing comma are skipped.
                If YearArr(kk).Length Then
                    dtr = dtt.NewRow()
                    dtr.Item(0) = YearArr(kk)
                    'year is support multiple value - there is no year start and end date
                    dtr.Item(1) = YearArr(kk)
                    dtr.Item(2) = YearArr(kk)

                    dtt.Rows.Add(dtr)
                End If
            Next kk


        Catch ex As Exception

        End Try

        mdts = New DataSet
        mdts.Tables.Add(dtt)

    End Sub

    ''' <summary>
    ''' Builds exactly one row whose YEAR is the whole trimmed LastYear string. FROM and TO come
    ''' from LastYearStartDate and LastYearEndDate. LastYear "2001,2003, " becomes "2001,2003" in
    ''' the report and in the row.
    ''' </summary>
    Private Sub CreateDataTableFromArray()
        Dim htTimeRange As Hashtable
        Dim dtr As DataRow
        Dim Lng As XmlDocument = AppGeneral.GetLanguageFile("")
        Dim i As Integer = 0

        Dim dtt As New DataTable("TimeRange")
        Dim colType As DataColumn
        Dim colFrom As DataColumn
        Dim colTo As DataColumn
        Dim hte As DictionaryEntry
        htTimeRange = New Hashtable
        Try
            colType = New DataColumn(AppGeneral.GetLngStringValue(Lng, "YEAR"))
            colType.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colType)

            colFrom = New DataColumn(AppGeneral.GetLngStringValue(Lng, "FROM"))
            colFrom.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colFrom)

            colTo = New DataColumn(AppGeneral.GetLngStringValue(Lng, "TO"))
            colTo.DataType = System.Type.GetType("System.String")
            dtt.Columns.Add(colTo)

            AppGeneral.report.mdgreport.LastYear = AppGeneral.report.mdgreport.LastYear.TrimEnd
            ' Trailing whitespace is removed first so that trailing commas become the end of the
            ' string and can be trimmed as well.
            AppGeneral.report.mdgreport.LastYear = AppGeneral.report.mdgreport.LastYear.TrimEnd(",")
            htTimeRange.Add(AppGeneral.report.mdgreport.LastYear, AppGeneral.report.mdgreport.LastYearStartDate & "," & AppGeneral.report.mdgreport.LastYearEndDate)
            For Each hte In htTimeRange
                dtr = dtt.NewRow()
                dtr.Item(0) = hte.Key

                ' The value always holds the comma added when it was joined, so the split gives at
                ' least two parts, start then end.
                Dim tempArray() As String = hte.Value.ToString.Split(",")

                dtr.Item(1) = tempArray(0)
                dtr.Item(2) = tempArray(1)
                dtt.Rows.Add(dtr)
            Next
        Catch ex As Exception

        End Try

        mdts = New DataSet
        mdts.Tables.Add(dtt)
    End Sub

#Region "Apply value list on columns"

    ''' <summary>
    ''' Adds the 36 years from 1980 to 2015 to each list, shown in descending order. TimePeriods2 is
    ''' checked and created only when TimePeriods was absent, which matches Frm_Activated removing
    ''' both together.
    ''' </summary>
    Private Sub PopulateTimePeriodValueList()
        Dim TimePer As Infragistics.Win.ValueList
        Dim il As New ImageList
        Dim i As Integer

        If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods") Then
            Exit Sub
        End If
        TimePer = UltraGrid1.DisplayLayout.ValueLists.Add("TimePeriods")
        For i = 1980 To 2015
            TimePer.ValueListItems.Add(i.ToString)
        Next
        TimePer.SortStyle = Infragistics.Win.ValueListSortStyle.Descending

        If UltraGrid1.DisplayLayout.ValueLists.Exists("TimePeriods2") Then
            Exit Sub
        End If
        Dim TimePer2 As Infragistics.Win.ValueList = UltraGrid1.DisplayLayout.ValueLists.Add("TimePeriods2")
        For i = 1980 To 2015
            TimePer2.ValueListItems.Add(i.ToString)
        Next
        TimePer2.SortStyle = Infragistics.Win.ValueListSortStyle.Descending
    End Sub

#End Region

#End Region

#End Region

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' Raised when tool-bar item is clicked.
        Select Case iButtonLocation
            Case DI5_ToolBar.DI5_ToolBar.ToolBarLocation.StartImport
                ' The current grid is saved before the modal import dialog opens. The import
                ' therefore starts from the report values just written.
                SaveSelectedValue()
                Dim frmImport As New frmImport
                frmImport.ShowDialog()
                Me.Refresh()

                frmImport.Dispose()
        End Select

    End Sub

    Private Sub UltraGrid1_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.AfterCellUpdate
    End Sub
End Class
