' Builds the rows shown in the table form from a flat data view. GetAggregatedTable copies the
' rows and, for an area row field, adds each row's parent area and level from a lookup. It groups
' the rows by the field picked in cmbRowsList, with GetUniqueList supplying the distinct group
' keys, and appends subtotal and grand total rows for the sum, count or average chosen by the
' radio buttons. GetIndicatorArrang separately orders rows under classification headings taken
' from a hierarchy query, for the items checked in lstClassiVal. Subtotal, total and heading rows
' start their first cell with sSortRowIden.
Option Strict Off
Option Explicit On 

Imports System.Xml
Imports System.Net.WebRequestMethods
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports Utility
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports PowerPointApp = Microsoft.Office.Interop.PowerPoint

Partial Public Class frmTable1
    Inherits RTLForm

#Region " Data Member Declaration"

#End Region

#Region " Functions Specific to Table Only"

    ''' <summary>
    ''' Returns the rows grouped by the chosen row field, with each group followed by its
    ''' subtotal row. A grand total row comes next, then a row with an empty first cell. The
    ''' output has the input's columns only. Any exception is passed on to the caller.
    ''' </summary>
    Private Function GetAggregatedTable(ByRef _DVNoAggr As DataView, ByVal iRowNum As Integer) As DataView

        Try
            Dim aiSum As Integer = 0
            Dim iRow As Integer = 2
            Dim iTempRows As Integer = 0
            Dim bFirstAggr As Boolean = False
            Dim NewDataChecks As Boolean = False
            Dim sArea_Id As String = ""
            Dim sAreaID As String = ""

            Dim xmlLanguage As XmlDocument = GetLanguageFile()
            Dim iRowCount As Integer = _DVNoAggr.Table.Rows.Count
            Dim iColumnCount As Integer = _DVNoAggr.Table.Columns.Count
            ' Columns from iRowNum onward are value columns, and each gets one slot in the
            ' accumulator arrays below. For example, 5 columns with iRowNum 2 give 3 slots, used
            ' by columns 2, 3 and 4.
            Dim iTotalIndiciators As Integer = iColumnCount - iRowNum

            Dim DTNotAggr As New DataTable
            Dim DTAggr As New DataTable
            Dim sRowField As String = ""

            ' The combo holds the row field's display text, which is matched against lstRows item
            ' texts to find the field's tag.
            sRowField = cmbRowsList.Text

            ' Only an area field (tag AreaID or AreaName) turns on the parent-area lookup.
            ' sArea_Id names the lookup table's column, and sAreaID is the language key for the
            ' input column matched against it.
            If GetLngStringValue(xmlLanguage, "NONE") <> sRowField Then
                For iTempRows = 0 To lstRows.Items.Count - 1
                    If lstRows.Items(iTempRows).Text = sRowField Then
                        If lstRows.Items(iTempRows).Tag = "AreaID" Or lstRows.Items(iTempRows).Tag = "AreaName" Then
                            Select Case CType(lstRows.Items(iTempRows).Tag, String).ToLower

                                Case "AreaId".ToLower
                                    sArea_Id = "Area_Id"
                                    sAreaID = "AreaID"
                                Case "AreaName".ToLower
                                    sArea_Id = "Area_Name"
                                    sAreaID = "AreaName"

                            End Select
                            NewDataChecks = True
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Both tables take the input's column names, and the columns are added without a type,
            ' so they are string columns.
            For iCol = 0 To iColumnCount - 1
                Dim sTempOrigColName As String = _DVNoAggr.Table.Columns(iCol).ColumnName

                DTNotAggr.Columns.Add(sTempOrigColName)

                DTAggr.Columns.Add(sTempOrigColName)

            Next

            ' The two extra columns come after the copied ones, at indexes iColumnCount and
            ' iColumnCount + 1, which the copy loop below depends on.
            If NewDataChecks Then
                DTNotAggr.Columns.Add("Area_Parent_NId")
                DTNotAggr.Columns.Add("Area_Level")
            End If

            Dim DT As DataTable
            If NewDataChecks Then

                ' The lookup table is fetched only for area fields; otherwise DT stays Nothing and
                ' is never read.
                DT = ExecuteMethod("GetpValueFrDataV").Table

            End If

            For Each dDataRowOrig As DataRow In _DVNoAggr.Table.Rows
                Dim dDataRowNotAggr As DataRow = DTNotAggr.NewRow
                If NewDataChecks Then
                    ' The loop runs two columns past the copied ones to fill Area_Parent_NId
                    ' and Area_Level. They come from the first lookup row that matches the
                    ' row's area. A row with no match raises, and the error goes to the caller.
                    For iCol = 0 To iColumnCount + 1
                        If iCol >= iColumnCount Then
                            ' "&#44;" is the HTML entity for a comma, and it is turned back
                            ' into a comma before the lookup.
                            dDataRowNotAggr(iCol) = DT.Select(sArea_Id & "= '" & GetValue(dDataRowOrig(GetLngStringValue(xmlLanguage, sAreaID)), False, "_").Replace("&#44;", ",").Replace("'", "''") & "'")(0)(DTNotAggr.Columns(iCol).ColumnName)
                        Else
                            dDataRowNotAggr(iCol) = dDataRowOrig(iCol)
                        End If
                    Next
                    DTNotAggr.Rows.Add(dDataRowNotAggr)
                Else
                    ' Without the area lookup the row is imported unchanged, so both tables keep
                    ' the same column layout.
                    DTNotAggr.ImportRow(dDataRowOrig)
                End If
            Next

            Dim sAggrField As String = ""
            Dim sgrouptype As String = ""
            Dim bAggrValFound As Boolean = False
            ' DRSum and DRAvglCount hold the sum and the number of numeric values in the current
            ' group, and dTotalRowCount counts its non-null values. The arrays ending in Total
            ' keep the same figures over all rows for the grand total.
            Dim DRSum(iTotalIndiciators - 1) As Double
            Dim dTotalRowCount(iTotalIndiciators - 1) As Double
            Dim DRSumTotal(iTotalIndiciators - 1) As Double
            Dim dTotalRowCountTotal(iTotalIndiciators - 1) As Double
            Dim DRAvglCount(iTotalIndiciators - 1) As Double
            Dim DRAvglCountTotal(iTotalIndiciators - 1) As Double

            For iIndiTotal As Integer = 0 To iTotalIndiciators - 1
                DRSum(iIndiTotal) = 0
                dTotalRowCount(iIndiTotal) = 0
                DRSumTotal(iIndiTotal) = 0
                dTotalRowCountTotal(iIndiTotal) = 0
                DRAvglCount(iIndiTotal) = 0
                DRAvglCountTotal(iIndiTotal) = 0
            Next
            ' From here sRowField holds the tag of the matching lstRows item instead of its text.
            ' If no item matches, the text is kept, so the NONE check below still works.
            For iTempRows = 0 To lstRows.Items.Count - 1
                If lstRows.Items(iTempRows).Text = sRowField Then
                    sRowField = lstRows.Items(iTempRows).Tag
                    Exit For
                End If
            Next

            ' If no radio button is checked, sgrouptype stays empty, and the total rows get
            ' neither a label nor values.
            If rdoSum.Checked Then
                sgrouptype = "SUM"
            ElseIf rdoCount.Checked Then
                sgrouptype = "COUNT"
            ElseIf rdoAverage.Checked Then
                sgrouptype = "AVERAGE"
            End If


            If GetLngStringValue(xmlLanguage, "NONE") <> sRowField Then
                Dim DRNewTotal As DataRow = DTAggr.NewRow
                Dim dvUniqueLst As DataView

                ' For area fields the groups are parent areas, keyed on the Area_Parent_NId column
                ' added above. Other fields group on the input column named by the localized text
                ' of the tag.
                If sRowField.ToUpper = "AreaId".ToUpper Or sRowField.ToUpper = "AreaName".ToUpper Then
                    dvUniqueLst = GetUniqueList(DTNotAggr.DefaultView, "Area_Parent_NId", "Area_Parent_NId")
                Else
                    dvUniqueLst = GetUniqueList(DTNotAggr.DefaultView, GetLngStringValue(xmlLanguage, sRowField), sRowField)
                End If

                ' Each distinct key forms one group. Its accumulators restart at zero, while the
                ' grand-total arrays keep running across groups.
                For Each DRUnique As DataRow In dvUniqueLst.Table.Rows
                    For iIndiTotal As Integer = 0 To iTotalIndiciators - 1
                        DRSum(iIndiTotal) = 0
                        dTotalRowCount(iIndiTotal) = 0
                        DRAvglCount(iIndiTotal) = 0
                    Next

                    bAggrValFound = False


                    If sRowField.ToUpper = "AreaId".ToUpper Or sRowField.ToUpper = "AreaName".ToUpper Then
                        sAggrField = "Area_Parent_NId = '" & DRUnique(0) & "'"
                    Else
                        ' The column name is bracketed and single quotes in the value are doubled
                        ' so the Select filter parses.
                        sAggrField = " [" & GetLngStringValue(xmlLanguage, sRowField) & "] = '" & DRUnique(0).ToString.Replace("'", "''") & "'"
                    End If
                    Dim DRFound As DataRow()
                    DRFound = DTNotAggr.Select(sAggrField)
                    For Each DRUniqueFilter As DataRow In DRFound
                        Dim drOriginal As DataRow
                        drOriginal = DRUniqueFilter
                        Dim dDataRowNotAggr As DataRow = DTAggr.NewRow
                        Dim iGroup As Integer
                        iGroup = 0
                        ' Label columns are copied as they are. For a value column, a null adds
                        ' nothing and any non-null value adds one to the count. Only values whose
                        ' GetValue result passes IsNumeric go into the sum and the average's
                        ' divisor. iGroup always equals iCol - iRowNum.
                        For iCol = 0 To iColumnCount - 1

                            If iCol < iRowNum Then
                                dDataRowNotAggr(iCol) = drOriginal(iCol)
                            Else
                                If Not IsDBNull(drOriginal(iCol)) Then

                                    If IsNumeric(GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)) Then
                                        DRSum(iGroup) = DRSum(iGroup) + GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)
                                        DRSumTotal(iGroup) = DRSumTotal(iGroup) + GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)
                                        DRAvglCount(iGroup) = DRAvglCount(iGroup) + 1
                                        DRAvglCountTotal(iGroup) = DRAvglCountTotal(iGroup) + 1
                                    End If

                                    dTotalRowCount(iGroup) = dTotalRowCount(iGroup) + 1
                                    dTotalRowCountTotal(iGroup) = dTotalRowCountTotal(iGroup) + 1
                                End If
                                dDataRowNotAggr(iCol) = drOriginal(iCol)
                                iGroup = iGroup + 1
                            End If

                            ' This is set by any matched row, so a group whose filter selects no
                            ' rows gets no subtotal row.
                            bAggrValFound = True
                        Next
                        DTAggr.Rows.Add(dDataRowNotAggr)
                    Next
                    If bAggrValFound Then
                        ' The subtotal row follows the group's rows, and its first cell holds
                        ' sSortRowIden and the localized name of the aggregate.
                        Dim DRFirstTotal As DataRow = DTAggr.NewRow

                        Select Case sgrouptype.ToUpper
                            Case "SUM"
                                DRFirstTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "SUM")
                            Case "AVERAGE"
                                DRFirstTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "AVERAGE")
                            Case "COUNT"
                                DRFirstTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "COUNT")
                        End Select

                        Dim iGroup As Integer = 0
                        For iCol = 0 To iColumnCount - 1
                            If iCol >= iRowNum Then
                                Select Case sgrouptype.ToUpper
                                    Case "SUM"
                                        DRFirstTotal(iCol) = DRSum(iGroup)
                                    Case "AVERAGE"
                                        ' The average divides by the count of numeric values only.
                                        ' For 2, 4 and one non-numeric entry it is 6 / 2 = 3 with
                                        ' four decimals, while COUNT gives 3. With no numeric
                                        ' values the division is 0 / 0, and the check below blanks
                                        ' a result that formats as NaN.
                                        DRFirstTotal(iCol) = FormatNumber(DRSum(iGroup) / DRAvglCount(iGroup), 4)
                                        If DRFirstTotal(iCol) = "NaN" Then
                                            DRFirstTotal(iCol) = ""
                                        End If

                                    Case "COUNT"
                                        DRFirstTotal(iCol) = dTotalRowCount(iGroup)
                                End Select


                                iGroup = iGroup + 1
                            End If
                        Next
                        DTAggr.Rows.Add(DRFirstTotal)
                    End If

                Next

            Else

                ' With no row field, sAggrField is still empty, so Select returns every row. All
                ' rows are copied with no subtotals, and only the grand-total arrays are used.
                For Each DRUniqueFilter As DataRow In DTNotAggr.Select(sAggrField)
                    Dim drOriginal As DataRow
                    drOriginal = DRUniqueFilter
                    Dim dDataRowNotAggr As DataRow = DTAggr.NewRow
                    Dim iGroup As Integer
                    iGroup = 0
                    For iCol = 0 To iColumnCount - 1

                        If iCol < iRowNum Then
                            dDataRowNotAggr(iCol) = drOriginal(iCol)
                        Else
                            If Not IsDBNull(drOriginal(iCol)) Then

                                If IsNumeric(GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)) Then
                                    DRSum(iGroup) = DRSum(iGroup) + GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)
                                    DRSumTotal(iGroup) = DRSumTotal(iGroup) + GetValue(drOriginal(iCol), False, FOOTNOTES_DELIMITER)
                                    DRAvglCount(iGroup) = DRAvglCount(iGroup) + 1
                                    DRAvglCountTotal(iGroup) = DRAvglCountTotal(iGroup) + 1
                                End If

                                dTotalRowCount(iGroup) = dTotalRowCount(iGroup) + 1
                                dTotalRowCountTotal(iGroup) = dTotalRowCountTotal(iGroup) + 1
                            End If
                            dDataRowNotAggr(iCol) = drOriginal(iCol)
                            iGroup = iGroup + 1
                        End If

                        bAggrValFound = True
                    Next
                    DTAggr.Rows.Add(dDataRowNotAggr)
                Next
            End If

            ' The grand total uses the running totals over all groups, so the grand average covers
            ' all numeric values, not the group averages. Groups {2, 4} and {9} give (2 + 4 + 9) /
            ' 3 = 5, not (3 + 9) / 2 = 6.
            Dim dFinalTotal As DataRow = DTAggr.NewRow
            Select Case sgrouptype.ToUpper
                Case "SUM"
                    dFinalTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "GRAND") & " " & GetLngStringValue(xmlLanguage, "SUM")
                Case "AVERAGE"
                    dFinalTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "GRAND") & " " & GetLngStringValue(xmlLanguage, "AVERAGE")
                Case "COUNT"
                    dFinalTotal(0) = sSortRowIden & GetLngStringValue(xmlLanguage, "GRAND") & " " & GetLngStringValue(xmlLanguage, "COUNT")
            End Select

            Dim iGrouptotal As Integer = 0
            For iCol = 0 To iColumnCount - 1
                If iCol >= iRowNum Then
                    Select Case sgrouptype.ToUpper
                        Case "SUM"
                            dFinalTotal(iCol) = DRSumTotal(iGrouptotal)
                        Case "AVERAGE"
                            dFinalTotal(iCol) = FormatNumber(DRSumTotal(iGrouptotal) / DRAvglCountTotal(iGrouptotal), 4)
                            If dFinalTotal(iCol) = "NaN" Then
                                dFinalTotal(iCol) = ""
                            End If
                        Case "COUNT"
                            dFinalTotal(iCol) = dTotalRowCountTotal(iGrouptotal)
                    End Select

                    iGrouptotal = iGrouptotal + 1
                End If
            Next
            DTAggr.Rows.Add(dFinalTotal)

            Dim gRowdgr As DataRow
            gRowdgr = DTAggr.NewRow
            gRowdgr(0) = ""
            DTAggr.Rows.Add(gRowdgr)

            Return DTAggr.DefaultView
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns a view over a new one-column table of the distinct non-null, non-empty values of
    ''' p_ColumnName in DV_From, in the order they are first found. Each pass narrows DV_From's
    ''' RowFilter with a growing NOT IN list of values already taken, then reads the first remaining
    ''' non-empty row. p_ColumnCode decides whether list values are quoted. On an exception the
    ''' error is shown and the function returns Nothing.
    ''' </summary>
    Private Function GetUniqueList(ByVal DV_From As DataView, ByVal p_ColumnName As String, ByVal p_ColumnCode As String) As DataView

        Dim iCounter As Integer
        Dim sOrgFilter As String
        Dim DT_Return As DataTable

        Try
            DT_Return = New DataTable
            ' The Unique constraint makes a repeated value raise an error; the NOT IN filter keeps
            ' repeats out.
            DT_Return.Columns.Add(p_ColumnName).Unique = True

            ' DV_From is the caller's view object, so its filter is saved here and restored after
            ' each pass and again at the end.
            sOrgFilter = DV_From.RowFilter
            Dim sFilter As String = ""
            Dim sUnqRowValues As String = ""
            ' For code Unit with rows B, A, B and an empty one: pass one takes B, and pass two
            ' filters NOT IN ('B') and takes A. Pass three filters NOT IN ('B','A'), leaving only
            ' the empty row, and stops. The result is B then A.
            Do While DV_From.Count > 0
                iCounter = 0
                If sOrgFilter.Length > 0 Then
                    sFilter = sFilter & " AND "
                End If

                If sUnqRowValues.ToString.Length > 0 Then
                    sFilter = sFilter & "[" & p_ColumnName & "] NOT IN (" & sUnqRowValues & ")"
                    DV_From.RowFilter = sOrgFilter & sFilter
                End If

                If DV_From.Count = 0 Then
                    Exit Do
                End If

                ' Null or empty values at the top of the view are skipped. If every remaining row
                ' is null or empty, the whole search ends, because such values never enter the NOT
                ' IN list.
                While IsDBNull(DV_From.Item(iCounter).Item(p_ColumnName)) OrElse DV_From.Item(iCounter).Item(p_ColumnName) = ""
                    If DV_From.Count <= iCounter Then
                        Exit Do
                    End If

                    iCounter = iCounter + 1

                    If iCounter >= DV_From.Count Then
                        Exit Do
                    End If
                End While

                DT_Return.Rows.Add(New Object() {DV_From.Item(iCounter).Item(p_ColumnName)})


                If sUnqRowValues.Length > 0 Then
                    sUnqRowValues = sUnqRowValues & ","
                End If

                ' For these codes the values are text, so they are wrapped in single quotes with
                ' inner quotes doubled. Any other code, such as Area_Parent_NId, adds the value to
                ' the list bare.
                If p_ColumnCode.ToLower = "Unit".ToLower Or _
                        p_ColumnCode.ToLower = "timeperiod".ToLower Or _
                        p_ColumnCode.ToLower = "Indicator".ToLower Or _
                       p_ColumnCode.ToLower = "Source".ToLower Or _
                       p_ColumnCode.ToLower = "Subgroup".ToLower Or _
                        p_ColumnCode.ToLower = "Sex".ToLower Or _
                        p_ColumnCode.ToLower = "Age".ToLower Or _
                       p_ColumnCode.ToLower = "Location".ToLower Or _
                        p_ColumnCode.ToLower = "Others".ToLower Then
                    sUnqRowValues = sUnqRowValues & "'" & DV_From.Item(iCounter).Item(p_ColumnName).ToString.Replace("'", "''") & "'"
                Else
                    sUnqRowValues = sUnqRowValues & (DV_From.Item(iCounter).Item(p_ColumnName)).ToString
                End If

                ' sFilter is rebuilt each pass from the full value list, so clearing it here keeps
                ' conditions from piling up.
                sFilter = ""

                DV_From.RowFilter = sOrgFilter
            Loop

            DV_From.RowFilter = sOrgFilter

            With DT_Return

                .AcceptChanges()

                ' A copy is returned, so disposing the working table does not affect the result.
                GetUniqueList = .Copy.DefaultView

                .Dispose()

            End With

        Catch ex As Exception
            Call ShowErrorMessage(ex)
        End Try

    End Function


    ''' <summary>
    ''' Builds a table with the input's columns except the first. For each checked item in
    ''' lstClassiVal it adds one heading row per hierarchy level, followed by the input rows that
    ''' belong to the deepest level. Rows with an empty IC_NId come last.
    ''' </summary>
    Private Function GetIndicatorArrang(ByRef _DVNoOrder As DataView) As DataView

        'Does the indicator levels which are selected in the indicator tab

        Dim Result_DT As New DataTable
        Dim bDataFound As Boolean = False
        Dim sSPName As String = "Table_GetHierarchy"

        Dim Result_DV As DataView
        Dim iColumnCount As Integer
        Dim iRowCOunt As Integer
        Dim iClassificN As Integer
        Dim sColumnName As String
        Dim drNew As DataRow
        Dim dr As DataRow
        Dim iClassiLevel As Integer
        Dim dr_Original As DataRow
        Dim dr_Original1 As DataRow
        Dim drNewHeaderRow As DataRow

        Dim DTTempParam As DataTable
        Dim sParameters(1) As Object

        Dim dv_DTtemp As DataView


        sParameters(0) = sClassiSelected
        sParameters(1) = miClassiLevel

        ' Hierarchy rows come from Table_GetHierarchy, called with the selected classification and
        ' the level count. Their columns are read below by a letter prefix per level.
        DTTempParam = ExecuteMethod(sSPName, sParameters).Table

        ' Column 0 of the input is left out, so input column n goes to result column n - 1 in
        ' every copy below.
        For iColumnCount = 1 To _DVNoOrder.Table.Columns.Count - 1

            sColumnName = _DVNoOrder.Table.Columns(iColumnCount).ColumnName

            Result_DT.Columns.Add(sColumnName)

        Next

        For iClassiCount = 0 To lstClassiVal.Items.Count - 1

            If lstClassiVal.Items(iClassiCount).Checked = True Then

                ' Hierarchy rows are matched to the checked item by comparing its Tag with
                ' AIC_Nid.
                For Each dr_Original In DTTempParam.Select("AIC_Nid='" & lstClassiVal.Items(iClassiCount).Tag & "'")

                    ' Convert.ToChar(64 + level) gives A for level 1 and B for level 2, so level 2
                    ' reads BIC_Name and BIC_Nid. Each heading's first cell is sSortRowIden plus
                    ' the level's name; with mbShowIcons, _C_ and the level's Nid are appended.
                    For iClassiLevel = 1 To miClassiLevel

                        drNew = Result_DT.NewRow


                        If mbShowIcons Then
                            drNew(0) = sSortRowIden & dr_Original(CType(Convert.ToChar(64 + iClassiLevel), String) & "IC_Name") & "_C_" & dr_Original(CType(Convert.ToChar(64 + iClassiLevel), String) & "IC_Nid")
                        Else
                            drNew(0) = sSortRowIden & dr_Original(CType(Convert.ToChar(64 + iClassiLevel), String) & "IC_Name")
                        End If

                        Result_DT.Rows.Add(drNew)

                    Next iClassiLevel
                    bDataFound = False
                    ' Data rows are the input rows whose IC_NId equals the Nid of the deepest
                    ' level, miClassiLevel.
                    For Each dr_Original1 In _DVNoOrder.Table.Select("IC_NId = '" & dr_Original(CType(Convert.ToChar(64 + miClassiLevel), String) & "IC_Nid") & "'")
                        bDataFound = True
                        dr = Result_DT.NewRow

                        For iColumnCount = 1 To _DVNoOrder.Table.Columns.Count - 1

                            dr(iColumnCount - 1) = dr_Original1(iColumnCount)

                        Next
                        Result_DT.Rows.Add(dr)

                    Next

                    ' When a heading has no data rows, a row holding only sSortRowIden follows it.
                    If Not bDataFound Then

                        drNewHeaderRow = Result_DT.NewRow
                        drNewHeaderRow(0) = sSortRowIden
                        Result_DT.Rows.Add(drNewHeaderRow)
                    End If

                Next

            End If
        Next

        bDataFound = True

        iColumnCount = 0
        ' Rows with no classification go last. iColumnCount is reused as a counter, so the
        ' separator row (sSortRowIden, then empty cells) is added once, before the first such row,
        ' and only when one exists.
        For Each sdr_Original As DataRow In _DVNoOrder.Table.Select("IC_NId = ''")

            If iColumnCount = 0 Then

                Dim dr1 As DataRow
                dr1 = Result_DT.NewRow
                For iClassiLevel = 1 To _DVNoOrder.Table.Columns.Count - 1
                    If iClassiLevel = 1 Then
                        dr1(iClassiLevel - 1) = sSortRowIden
                    Else
                        dr1(iClassiLevel - 1) = ""
                    End If

                Next
                Result_DT.Rows.Add(dr1)

            End If

            drNew = Result_DT.NewRow

            For iClassiLevel = 1 To _DVNoOrder.Table.Columns.Count - 1

                drNew(iClassiLevel - 1) = sdr_Original(iClassiLevel)

            Next

            Result_DT.Rows.Add(drNew)

            iColumnCount = iColumnCount + 1

        Next

        ' The result is the new table's default view. The input view is read but not changed.
        dv_DTtemp = Result_DT.DefaultView

        GetIndicatorArrang = dv_DTtemp

    End Function

#End Region

End Class
