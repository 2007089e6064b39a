' Turns the shared data table goDataView into table layouts, pivoted series tables and legend
' ranges for a chosen indicator. The layout and range methods load goDataView through GetData when
' they find it Nothing. They work on its DefaultView, changing RowFilter and Sort for a probe or a
' count, then writing back the values saved on entry. GetAvlRowsCols decides which dimensions go
' to rows, columns or the title, and the caller sets AvailableFields, RowFields and ColumnFields
' before GenerateSeriesData. GenerateSeriesData encodes those lists with GetEnumValues into [~n~]
' placeholders, then pivots a DataView through CreateUniqueString into one keyed result row per
' row key and one column per column key, which MakeArrayUsingDataView can flatten into a string
' grid. GetMinMaxValueOfIndicator, GetDistinctIndicatorList, GenerateEqualCount, GenerateEqualSize
' and GetIndRangeRowcount read numeric Data_Value or OrgData values to bound, list, split and
' count the data of one indicator.
Imports System.Xml
Imports DI5_SelectionList.clsTableSeries
Imports DI5_MessageBox
Imports DI_LibBAL
Imports Utility
Imports System.Globalization

Public Class tables

#Region "Enumerations"
    ''' <summary>
    ''' Member names double as column names of the data view: GetAvlRowsCols builds RowFilter text
    ''' from TableColumns.X.ToString, so renaming a member changes the column that filter reads.
    ''' </summary>
    Friend Enum TableColumns
        TimePeriod_NId = 0
        IC_Nid = 1
        Area_Id = 2
        Area_Name = 3
        Indicator_Nid = 4
        Unit_Nid = 5
        Subgroup_Val_Nid = 6
        Subgroup_Val_Age = 7
        Subgroup_Val_Location = 8
        Subgroup_Val_Sex = 9
        Subgroup_Val_Others = 10
        Data_denominator = 11
    End Enum

    ''' <summary>
    ''' The numeric values are the n in the [~n~] placeholders written by GetEnumValues and resolved
    ''' in CreateUniqueString through ToString("d"). Several member names (Area_ID, Area_Name,
    ''' IC_Name, Indicator_Name, Subgroup_Val, TimePeriod, Unit_Name) are also read as column names,
    ''' so renumbering or renaming has to be mirrored in GetEnumValues and in the data view.
    ''' </summary>
    Public Enum TableFieldtype
        Indicator_Name = 0
        TimePeriod = 1
        Area_ID = 2
        Area_Name = 3
        Unit_Name = 4
        Subgroup_Val = 5
        IC_Name = 6
        Subgroup_Val_Age = 7
        Subgroup_Val_Location = 8
        Subgroup_Val_Sex = 9
        Subgroup_Val_Others = 10
        Data_Denominator = 11
    End Enum

#End Region

#Region "variables"
    ''' <summary>
    ''' Separator passed to GetValue whenever a Data_Value string is read before a numeric test or
    ''' conversion.
    ''' </summary>
    Public Const FOOTNOTES_DELIMITER As String = "{[]}"
    Public Const NOTES_DELIMITER As String = "{[]}{[]}"


    ''' <summary>
    ''' Default comma lists exposed through the read-only Default* properties; MakeRowFieldsProper
    ''' reads m_DefaultRowFields to fill gaps in the row list.
    ''' </summary>
    Private m_DefaultAvailableFields As String = ""
    Private m_DefaultColumnFields As String = ""
    Private m_DefaultRowFields As String = ""

    ''' <summary>
    ''' Current layout lists behind AvailableFields, ColumnFields and RowFields, written as comma
    ''' lists of names such as AreaID or TimePeriod. GenerateSeriesData overwrites m_ColumnFields
    ''' and m_RowFields with their GetEnumValues encoding, so reading ColumnFields or RowFields
    ''' afterwards yields [~n~] text rather than names.
    ''' </summary>
    Private m_AvailableFields As String = ""
    Private m_ColumnFields As String = ""
    Private m_RowFields As String = ""

    ''' <summary>
    ''' Indicator-to-classification lookup loaded by GenerateSeriesData when bIndGroup is set, and
    ''' read by CreateUniqueString, which takes column 1 of the first row matching Indicator_NId as
    ''' the row-key prefix.
    ''' </summary>
    Private m_tblICNames As DataTable

#End Region

#Region "GetAvlRowsCols"

    ''' <summary>
    ''' Sorts each dimension into rows, columns or available fields by probing the view. It filters
    ''' to the reference row's value, and if fewer rows than iCount remain, the dimension varies and
    ''' is appended to sRows or sCols. Otherwise it is constant, goes into sAvl and lends its text
    ''' to sTitle or sSubTitle. Example: 12 rows of one indicator over 3 areas keep 12 of 12 for the
    ''' indicator (title and available) but 4 of 12 for an area (AreaID,AreaName appended to rows).
    ''' The ByRef lists are appended to, so callers pass in what they already hold.
    ''' </summary>
    Public Sub GetAvlRowsCols(ByRef sAvl As String, ByRef sRows As String, ByRef sCols As String, _
                                        ByRef sTitle As String, ByRef sSubTitle As String, ByVal bIncludeDenominator As Boolean)

        ' Loads the shared table on first use; later calls reuse it until goDataView is set back
        ' to Nothing.
        If IsNothing(goDataView) = True Then
            goDataView = GetData()
        End If

        Dim dvMain As DataView = goDataView.DefaultView
        Dim iCount As Integer = dvMain.Count
        Dim sFilter As String
        Dim iCHK As Integer = 0
        Dim bAge As Boolean
        Dim bLoc As Boolean
        Dim bSex As Boolean
        Dim bOther As Boolean

        ' Saved so the probes below, which replace RowFilter, can end by putting back the caller's
        ' sort and filter.
        Dim sOrgSort As String = dvMain.Sort
        Dim sRowFilter As String = dvMain.RowFilter
        ' sAdd keeps the existing filter so each probe is ANDed onto it and counts stay within the
        ' rows already visible; iCount is the count under that filter alone.
        Dim sAdd As String = dvMain.RowFilter
        ' sFilter starts as Nothing, which VB string concatenation treats as empty, so without a
        ' prior filter the probe is just the column test.
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        ' dvMain(0) needs at least one visible row. Each probe matches the value taken from that
        ' row, so the row stays visible and dvMain(0) names the same reference row for the area,
        ' time, unit and subgroup probes as well.
        sFilter = sFilter & tables.TableColumns.Indicator_Nid.ToString & "=" & dvMain(0).Item("Indicator_Nid").ToString

        dvMain.RowFilter = sFilter
        ' A smaller count means some rows carry another indicator, so the dimension varies across
        ' the data and needs its own axis.
        If iCount > dvMain.Count Then 'Indicator needs to be added to Layout
            If sCols = "" Then
                sCols = "Indicator"
            Else
                sCols = sCols & ",Indicator"
            End If
        Else
            ' The indicator title is set unconditionally, replacing any sTitle passed in. Later
            ' constant dimensions fill sTitle or sSubTitle only while empty, except the area,
            ' which overwrites sSubTitle once a title exists.
            sTitle = dvMain(0).Item("Indicator_Name").ToString
            If sAvl = "" Then
                sAvl = "Indicator"
            Else
                sAvl = sAvl & ",Indicator"
            End If
        End If

        sFilter = ""
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        ' Area_Id is text, so its value is quoted and RemoveQuotes doubles any single quotes;
        ' numeric ids such as Indicator_Nid, Timeperiod_NId, Unit_NId and IC_NId are written
        ' unquoted.
        sFilter = sFilter & tables.TableColumns.Area_Id.ToString & "='" & (RemoveQuotes(dvMain(0).Item("Area_Id").ToString)) & "'"

        dvMain.RowFilter = sFilter
        If iCount > dvMain.Count Then 'Area needs to be added to Layout
            ' Area, time period and source become row fields; indicator, unit, subgroup and the
            ' four subgroup attributes become column fields.
            If sRows = "" Then
                sRows = "AreaID,AreaName"
            Else
                sRows = sRows & ",AreaID,AreaName"
            End If
        Else
            If sTitle = "" Then
                sTitle = dvMain(0).Item("Area_Name").ToString
            Else
                sSubTitle = dvMain(0).Item("Area_Name").ToString
            End If

            If sAvl = "" Then
                sAvl = "AreaID,AreaName"
            Else
                sAvl = sAvl & ",AreaID,AreaName"
            End If
        End If



        sFilter = ""
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        sFilter = sFilter & tables.TableColumns.TimePeriod_NId.ToString & "=" & dvMain(0).Item("Timeperiod_NId").ToString

        dvMain.RowFilter = sFilter
        If iCount > dvMain.Count Then 'Timeperiod needs to be added to Layout
            If sRows = "" Then
                sRows = "TIMEPERIOD"
            Else
                sRows = sRows & ",TIMEPERIOD"
            End If
        Else
            If sTitle = "" Then
                sTitle = dvMain(0).Item("TimePeriod").ToString
            Else
                If sSubTitle = "" Then
                    sSubTitle = dvMain(0).Item("TimePeriod").ToString
                End If
            End If
            If sAvl = "" Then
                sAvl = "TIMEPERIOD"
            Else
                sAvl = sAvl & ",TIMEPERIOD"
            End If
        End If

        sFilter = ""
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        sFilter = sFilter & tables.TableColumns.Unit_Nid.ToString & "=" & dvMain(0).Item("Unit_NId").ToString
        dvMain.RowFilter = sFilter
        If iCount > dvMain.Count Then 'Unit needs to be added to Layout
            If sCols = "" Then
                sCols = "Unit"
            Else
                sCols = sCols & ",Unit"
            End If
        Else
            If sTitle = "" Then
                sTitle = dvMain(0).Item("Unit_Name").ToString
            Else
                If sSubTitle = "" Then
                    sSubTitle = dvMain(0).Item("Unit_Name").ToString
                End If
            End If
            If sAvl = "" Then
                sAvl = "Unit"
            Else
                sAvl = sAvl & ",Unit"
            End If
        End If

        sFilter = ""
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        sFilter = sFilter & tables.TableColumns.Subgroup_Val_Nid.ToString & "=" & dvMain(0).Item("Subgroup_Val_NId").ToString
        dvMain.RowFilter = sFilter
        If iCount > dvMain.Count Then 'Subgroup needs to be added to Layout
            If sCols = "" Then
                sCols = "Subgroup"
            Else
                sCols = sCols & ",Subgroup"
            End If
        Else
            If sTitle = "" Then
                sTitle = dvMain(0).Item("Subgroup_Val").ToString
            Else
                If sSubTitle = "" Then
                    sSubTitle = dvMain(0).Item("Subgroup_Val").ToString
                End If
            End If
            If sAvl = "" Then
                sAvl = "Subgroup"
            Else
                sAvl = sAvl & ",Subgroup"
            End If
        End If

        ' Each of the four attribute probes below scans the current view for the first row with a
        ' non-empty value for that attribute. The current view is whatever the previous probe
        ' left, so the subgroup probe's rows are scanned for age, the age probe's rows for
        ' location, and so on.
        sFilter = ""
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        Dim dvData As DataRowView

        ' Exit For stops the scan right after RowFilter is changed, so only the first row with an
        ' age value is probed; if no row has one, bAge stays False.
        For Each dvData In dvMain
            If dvData.Item("Subgroup_Val_Age").ToString <> "" Then
                bAge = True
                sFilter = sFilter & tables.TableColumns.Subgroup_Val_Age.ToString & "='" & dvData("Subgroup_Val_Age").ToString & "'"
                dvMain.RowFilter = sFilter
                If iCount > dvMain.Count Then 'Age needs to be added to Layout
                    If sCols = "" Then
                        sCols = "Age"
                    Else
                        sCols = sCols & ",Age"
                    End If
                Else
                    If sTitle = "" Then
                        ' Title text comes from the Subgroup_Age column, while the filter used the
                        ' Subgroup_Val_Age value.
                        sTitle = dvData("Subgroup_Age").ToString
                    Else
                        If sSubTitle = "" Then
                            sSubTitle = dvData("Subgroup_Age").ToString
                        End If
                    End If
                    If sAvl = "" Then
                        sAvl = "Age"
                    Else
                        sAvl = sAvl & ",Age"
                    End If
                End If

                sFilter = ""
                Exit For
            End If
        Next


        ' An attribute that no row fills is treated as constant and offered as available, without
        ' touching the title.
        If bAge = False Then
            If sAvl = "" Then
                sAvl = "Age"
            Else
                sAvl = sAvl & ",Age"
            End If
        End If

        ' sFilter is cleared after a successful probe, so the existing-filter prefix is rebuilt
        ' before the next scan; with an empty sAdd, sFilter stays empty.
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        For Each dvData In dvMain
            If dvData.Item("Subgroup_Val_Location").ToString <> "" Then
                bLoc = True
                sFilter = sFilter & tables.TableColumns.Subgroup_Val_Location.ToString & "='" & dvData("Subgroup_Val_Location").ToString & "'"
                dvMain.RowFilter = sFilter
                If iCount > dvMain.Count Then 'Location needs to be added to Layout
                    If sCols = "" Then
                        sCols = "Location"
                    Else
                        sCols = sCols & ",Location"
                    End If
                Else
                    If sTitle = "" Then
                        sTitle = dvData("Subgroup_Location").ToString
                    Else
                        If sSubTitle = "" Then
                            sSubTitle = dvData("Subgroup_Location").ToString
                        End If
                    End If
                    If sAvl = "" Then
                        sAvl = "Location"
                    Else
                        sAvl = sAvl & ",Location"
                    End If
                End If

                sFilter = ""
                Exit For
            End If
        Next

        If bLoc = False Then
            If sAvl = "" Then
                sAvl = "Location"
            Else
                sAvl = sAvl & ",Location"
            End If
        End If

        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        For Each dvData In dvMain
            If dvData.Item("Subgroup_Val_Sex").ToString <> "" Then
                bSex = True
                sFilter = sFilter & tables.TableColumns.Subgroup_Val_Sex.ToString & "='" & dvData("Subgroup_Val_Sex").ToString & "'"
                dvMain.RowFilter = sFilter
                If iCount > dvMain.Count Then 'Sex needs to be added to Layout
                    If sCols = "" Then
                        sCols = "Sex"
                    Else
                        sCols = sCols & ",Sex"
                    End If
                Else
                    If sTitle = "" Then
                        sTitle = dvData("Subgroup_Sex").ToString
                    Else
                        If sSubTitle = "" Then
                            sSubTitle = dvData("Subgroup_Sex").ToString
                        End If
                    End If
                    If sAvl = "" Then
                        sAvl = "Sex"
                    Else
                        sAvl = sAvl & ",Sex"
                    End If
                End If

                sFilter = ""
                Exit For
            End If
        Next
        If bSex = False Then
            If sAvl = "" Then
                sAvl = "Sex"
            Else
                sAvl = sAvl & ",Sex"
            End If
        End If

        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        For Each dvData In dvMain
            If dvData.Item("Subgroup_Val_Others").ToString <> "" Then
                bOther = True
                sFilter = sFilter & tables.TableColumns.Subgroup_Val_Others.ToString & "='" & dvData("Subgroup_Val_Others").ToString & "'"
                dvMain.RowFilter = sFilter
                If iCount > dvMain.Count Then 'Others needs to be added to Layout
                    If sCols = "" Then
                        sCols = "Others"
                    Else
                        sCols = sCols & ",Others"
                    End If
                Else
                    If sTitle = "" Then
                        sTitle = dvData("Subgroup_Others").ToString
                    Else
                        If sSubTitle = "" Then
                            sSubTitle = dvData("Subgroup_Others").ToString
                        End If
                    End If
                    If sAvl = "" Then
                        sAvl = "Others"
                    Else
                        sAvl = sAvl & ",Others"
                    End If
                End If
                sFilter = ""
                Exit For
            End If
        Next

        If bOther = False Then
            If sAvl = "" Then
                sAvl = "Others"
            Else
                sAvl = sAvl & ",Others"
            End If
        End If

        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If

        ' Unlike the first probes, dvMain(0) here is the first row left by the last successful
        ' attribute probe, or by the subgroup probe if none ran.
        sFilter = sFilter & tables.TableColumns.IC_Nid.ToString & "=" & dvMain(0).Item("IC_NId").ToString
        dvMain.RowFilter = sFilter
        If iCount > dvMain.Count Then 'Source needs to be added to Layout
            If sRows = "" Then
                sRows = "Source"
            Else
                sRows = sRows & ",Source"
            End If
        Else
            If sTitle = "" Then
                sTitle = dvMain(0).Item("IC_Name").ToString
            Else
                If sSubTitle = "" Then
                    sSubTitle = dvMain(0).Item("IC_Name").ToString
                End If
            End If
            If sAvl = "" Then
                sAvl = "Source"
            Else
                sAvl = sAvl & ",Source"
            End If
        End If

        sFilter = ""

        ' Denominator is not placed on an axis by this method; when requested it is only appended
        ' to the available list.
        If bIncludeDenominator Then
            If sAvl.Length > 0 Then
                sAvl = sAvl & ","
            End If
            sAvl = sAvl & "Denominator"
        End If

        dvMain.Sort = sOrgSort

        dvMain.RowFilter = sRowFilter
    End Sub

#End Region

#Region "Indicator Range"
    ''' <summary>
    ''' Scans the numeric values of one indicator within the current filter and returns the smallest
    ''' and largest in iMinValue and iMaxValue. iMinValue is used as the starting minimum, so
    ''' callers pass Nothing to have it seeded from the first numeric value, and iMaxValue is reset
    ''' to 0 before the scan. Example: values 4, "x" and 2.5 give a minimum of 2.5 and a maximum of
    ''' 4, with the "x" row skipped.
    ''' </summary>
    Public Sub GetMinMaxValueOfIndicator(ByVal sIndicatorName As String, _
                        ByRef iMinValue As String, ByRef iMaxValue As String)

        If IsNothing(goDataView) = True Then
            goDataView = GetData()
        End If

        Dim dvMain As DataView = goDataView.DefaultView
        Dim sAdd As String
        Dim sFilter As String
        Dim i As Integer
        Dim iData As Double

        Dim sOrgSort As String = dvMain.Sort
        Dim sRowFilter As String = dvMain.RowFilter
        sAdd = dvMain.RowFilter
        If sAdd.Length > 0 Then
            sFilter = sAdd & " AND "
        End If
        ' Filters by indicator name, not id; quotes in the name are doubled so the filter
        ' expression stays valid.
        sFilter = sFilter & "Indicator_Name = '" & (RemoveQuotes(sIndicatorName)) & "'"
        dvMain.RowFilter = sFilter
        dvMain.Sort = "Data_Value Asc"

        iMaxValue = 0
        For i = 0 To dvMain.Count - 1
            ' Rows whose value part is not numeric after SetDecimalSeparator are skipped, so
            ' text-only values do not affect the range.
            If IsNumeric(SetDecimalSeparator(GetValue(CStr(dvMain(i)("Data_Value")), False, FOOTNOTES_DELIMITER), "")) Then
                iData = CDbl(GetProperNumberValue(GetValue(CStr(dvMain(i)("Data_Value")), False, FOOTNOTES_DELIMITER)))
                If iMinValue Is Nothing Then
                    iMinValue = iData
                End If
                If CDbl(iMinValue) > iData Then
                    iMinValue = iData
                End If
                If CDbl(iMaxValue) < iData Then
                    iMaxValue = iData
                End If
            End If
        Next

        dvMain.Sort = sOrgSort
        dvMain.RowFilter = sRowFilter
    End Sub

    ''' <summary>
    ''' Lists each indicator that has at least one numeric Data_Value in the current view once, as
    ''' IndicatorName and ID, in the order its first numeric row appears under an ascending
    ''' Data_Value sort. An indicator whose first rows hold text is still added when a later numeric
    ''' row turns up, because the name is recorded only on a numeric hit.
    ''' </summary>
    Public Function GetDistinctIndicatorList() As DataTable
        If IsNothing(goDataView) = True Then
            goDataView = GetData()
        End If

        Dim dvMain As DataView = goDataView.DefaultView

        Dim iRow As Integer
        Dim sIndName As String
        Dim sOrgSort As String = dvMain.Sort
        Dim sRowFilter As String = dvMain.RowFilter

        ' sldrCmn serves only as a set of names already added; its values are not read back.
        Dim sldrCmn As SortedList
        Dim tblDistinctInd As DataTable = New DataTable
        tblDistinctInd.Columns.Add("IndicatorName")
        tblDistinctInd.Columns.Add("ID")

        sldrCmn = New SortedList
        Dim dvRowView As DataRowView
        ' This sort sets the order in which indicators are first met, and therefore the row order
        ' of the result.
        dvMain.Sort = "Data_Value Asc"

        For iRow = 0 To dvMain.Count - 1
            dvRowView = dvMain(iRow)
            sIndName = Convert.ToString(dvRowView("Indicator_Name"))
            If Not sldrCmn.Contains(sIndName) Then
                If IsNumeric(SetDecimalSeparator(GetValue(CStr(dvRowView("Data_Value")), False, FOOTNOTES_DELIMITER), "")) Then
                    sldrCmn.Add(sIndName, Convert.ToString(dvRowView("Indicator_Nid")))
                    tblDistinctInd.Rows.Add(sIndName, dvRowView("Indicator_Nid"))
                End If
            End If
        Next
        sldrCmn = Nothing
        dvMain.Sort = sOrgSort
        dvMain.RowFilter = sRowFilter

        Return tblDistinctInd

    End Function

    ''' <summary>
    ''' Splits one indicator's values within iMin..iMax into iNoOfBreak classes of roughly equal
    ''' counts, returning rows of Range text, RangeFrom, RangeTo, Count and Color. Values are copied
    ''' as Double into tblTemp so that sorting is numeric rather than textual. With bCalcDecimal,
    ''' iDecimal is raised to the most decimals found and is never lowered, so the caller's value
    ''' acts as a floor. Class i ends at row index Round(dRemSize * i) + y, and values tied with a
    ''' class's upper bound are pulled into that class.
    ''' </summary>
    Public Function GenerateEqualCount(ByVal iMax As Double, ByVal iMin As Double, ByVal iNoOfBreak As Integer, ByRef iDecimal As Integer, ByVal sIndicatorName As String, ByVal bCalcDecimal As Boolean) As DataTable

        If IsNothing(goDataView) = True Then
            goDataView = GetData()
        End If

        Dim dvMain As DataView = goDataView.DefaultView

        Dim dvData As DataView
        Dim dRemSize As Double
        Dim sRowFilter As String
        Dim iDecTemp As Integer
        Dim tblRange As DataTable
        Dim aColor() As String
        Dim iData As Double
        Dim i As Integer
        Dim sColor As String
        Dim sOrgSort As String
        Dim sFrom As String
        Dim sdec As Double

        sOrgSort = dvMain.Sort
        sRowFilter = dvMain.RowFilter

        tblRange = New DataTable
        tblRange.Columns.Add("Range")
        tblRange.Columns.Add("RangeFrom")
        tblRange.Columns.Add("RangeTo")
        tblRange.Columns.Add("Count")
        tblRange.Columns.Add("Color")

        Dim tblTemp As DataTable = New DataTable
        Dim drNew As DataRow
        tblTemp.Columns.Add("Indicator_Name")
        tblTemp.Columns.Add("Data_Value").DataType = GetType(Double)

        ' Rows of every indicator within the range are copied here; the indicator filter is
        ' applied afterwards on tblTemp's view.
        For Each dvRowView As DataRowView In dvMain
            If IsNumeric(SetDecimalSeparator(GetValue(CStr(dvRowView("Data_Value")), False, FOOTNOTES_DELIMITER), "")) Then
                iData = CDbl(GetProperNumberValue(GetValue(CStr(dvRowView("Data_Value")), False, FOOTNOTES_DELIMITER)))
                If iData >= iMin AndAlso iData <= iMax Then
                    drNew = tblTemp.NewRow
                    drNew("Indicator_Name") = dvRowView("Indicator_Name")
                    drNew("data_Value") = iData
                    tblTemp.Rows.Add(drNew)
                End If
            End If
        Next
        tblTemp.AcceptChanges()

        tblTemp.DefaultView.Sort = "Data_Value ASC"
        dvData = tblTemp.DefaultView

        dvData.RowFilter = "Indicator_Name = '" & (RemoveQuotes(sIndicatorName)) & "'"


        If bCalcDecimal Then
            For Each dvData_RowView As DataRowView In dvData
                Try
                    ' Decimal places are the length of the value text minus the length of its
                    ' integer part minus one for the separator. Example: 12.345 gives 6 - 2 - 1 =
                    ' 3, while an integer 7 gives 1 - 1 - 1 = -1, which does not raise a
                    ' non-negative iDecimal.
                    iDecTemp = (GetProperNumberValue(CStr(dvData_RowView("data_Value"))).Length) - CLng(Math.Truncate(CDbl(dvData_RowView("data_Value")))).ToString.Length - 1
                Catch ex As OverflowException
                    ' CLng overflows for magnitudes beyond the Long range, so Math.Floor on the
                    ' Double supplies the integer part instead.
                    iDecTemp = (GetProperNumberValue(CStr(dvData_RowView("data_Value"))).Length) - Math.Floor(dvData_RowView("data_Value")).ToString.Length - 1
                End Try
                If iDecTemp > iDecimal Then
                    iDecimal = iDecTemp
                End If
            Next
        End If


        Dim iRowCount As Integer
        iRowCount = dvData.Count

        ' Target rows per class. Example: 10 rows and 4 breaks give 2.5, so under .NET's
        ' round-half-to-even the classes end at Round(2.5), Round(5), Round(7.5) and Round(10),
        ' which are 2, 5, 8 and 10, giving sizes 2, 3, 3 and 2. Fewer rows than breaks lift the
        ' size to 1, leaving the trailing classes without rows.
        dRemSize = iRowCount / iNoOfBreak
        If iRowCount > 0 And dRemSize < 1 Then
            dRemSize = 1
        End If
        Dim iCounter As Integer = 0

        ' i is the 1-based class number; y counts rows pulled into a class by ties, shifting every
        ' later class end by that many rows.
        i = 1
        sFrom = CStr(Math.Round(iMin, iDecimal))
        Dim bNotTaken As Boolean = False
        Dim y As Integer = 0

        ' sdec is one unit in the last shown decimal, for example 0.01 when iDecimal is 2; each
        ' class starts sdec above the previous class's RangeTo, so ranges do not overlap.
        If iDecimal > 0 Then
            sdec = 1 / (10 ^ iDecimal)
        Else
            sdec = 1
        End If

        ' BuildRangeColor has to return at least iNoOfBreak colors, since aColor(i - 1) is read
        ' for every class.
        aColor = BuildRangeColor(goMapColor1, goMapColor4, iNoOfBreak)
        ' The inner Do loop builds all classes on the first pass, so this body runs once in
        ' effect; with no rows it does not run and the table comes back empty.
        For iCounter = 0 To iRowCount - 1
            Do While i <= iNoOfBreak
                ' A blank row is added first so the lines below can address it as the last row and
                ' the previous class as Rows.Count - 2.
                tblRange.Rows.Add("", "", "", 0, "")
                tblRange.AcceptChanges()

                If sFrom.Length = 0 Then
                    ' RangeTo is written without digit grouping so that CDbl can parse it back
                    ' here; the next start is capped at iMax, so trailing empty classes collapse
                    ' onto iMax.
                    sFrom = CStr(CDbl(FormatNumber(CDbl(tblRange.Rows(tblRange.Rows.Count - 2)("RangeTo")) + sdec, iDecimal, , , TriState.False)))
                    If CDbl(sFrom) > iMax Then
                        sFrom = CStr(iMax)
                    End If
                End If

                sColor = aColor(i - 1)
                ' Until rows are assigned, a class shows sFrom - sFrom with Count 0; this first
                ' range text uses default digit grouping, but the inner loop rewrites it
                ' ungrouped.
                tblRange.Rows(tblRange.Rows.Count - 1)("Range") = FormatNumber(sFrom, iDecimal) & " - " & FormatNumber(sFrom, iDecimal, , , TriState.False)
                tblRange.Rows(tblRange.Rows.Count - 1)("RangeFrom") = FormatNumber(sFrom, iDecimal, , , TriState.False)
                tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") = FormatNumber(sFrom, iDecimal, , , TriState.False)
                tblRange.Rows(tblRange.Rows.Count - 1)("Count") = 0
                tblRange.Rows(tblRange.Rows.Count - 1)("Color") = sColor
                bNotTaken = False


                ' Takes rows until the class reaches its target end index; the last row taken sets
                ' RangeTo and the range text.
                Do While iCounter < Math.Round(dRemSize * i) + y
                    If iCounter <= iRowCount - 1 Then
                        tblRange.Rows(tblRange.Rows.Count - 1)("Range") = FormatNumber(sFrom, iDecimal, , , TriState.False) & " - " & FormatNumber(dvData(iCounter)("Data_Value"), iDecimal, , , TriState.False)
                        tblRange.Rows(tblRange.Rows.Count - 1)("RangeFrom") = FormatNumber(sFrom, iDecimal, , , TriState.False)
                        tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") = FormatNumber(dvData(iCounter)("Data_Value"), iDecimal, , , TriState.False)
                        tblRange.Rows(tblRange.Rows.Count - 1)("Count") = CInt(tblRange.Rows(tblRange.Rows.Count - 1)("Count")) + 1
                    End If
                    iCounter = iCounter + 1
                Loop
                ' When the next value equals this class's upper bound, it joins the class, so
                ' equal values do not straddle two classes; each row taken this way adds to y and
                ' moves the later class ends.
                If iCounter < iRowCount Then
                    If tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") <> "" Then
                        Do While dvData(iCounter)("Data_Value") = tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo")
                            tblRange.Rows(tblRange.Rows.Count - 1)("Range") = FormatNumber(sFrom, iDecimal, , , TriState.False) & " - " & FormatNumber(dvData(iCounter)("Data_Value"), iDecimal, , , TriState.False)
                            tblRange.Rows(tblRange.Rows.Count - 1)("RangeFrom") = FormatNumber(sFrom, iDecimal, , , TriState.False)
                            tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") = FormatNumber(dvData(iCounter)("Data_Value"), iDecimal, , , TriState.False)
                            tblRange.Rows(tblRange.Rows.Count - 1)("Count") = CInt(tblRange.Rows(tblRange.Rows.Count - 1)("Count")) + 1
                            tblRange.Rows(tblRange.Rows.Count - 1)("Color") = sColor
                            iCounter = iCounter + 1
                            If iCounter > dvData.Count - 1 OrElse iCounter > tblTemp.Rows.Count - 1 Then
                                Exit Do
                            End If
                            y = y + 1
                        Loop
                    End If
                End If
                ' Clearing sFrom makes the next class start at this class's RangeTo plus sdec.
                sFrom = ""
                i += 1
            Loop
        Next

        ' A row with an empty RangeFrom (column 1) is replaced by an iMax - iMax row in white at
        ' the end of the table, keeping its Count; y steps back so the row now at that index is
        ' checked too.
        For y = 0 To tblRange.Rows.Count - 1
            If tblRange.Rows(y)(1) = "" Then
                tblRange.Rows.Add(FormatNumber(iMax, iDecimal, , , TriState.False) & " - " & FormatNumber(iMax, iDecimal, , , TriState.False), _
                                  FormatNumber(iMax, iDecimal, , , TriState.False), _
                                  FormatNumber(iMax, iDecimal, , , TriState.False), _
                                   tblRange.Rows(y)(3), _
                                   "#ffffff")
                tblRange.Rows.Remove(tblRange.Rows(y))
                tblRange.AcceptChanges()
                y -= 1
            End If
        Next
        dvMain.Sort = sOrgSort
        dvMain.RowFilter = sRowFilter


        If tblRange.Rows.Count > 0 Then
            ' RangeFrom and RangeTo are compared as numbers here; the last class's upper bound is
            ' stretched to iMax so the legend reaches the top of the requested range.
            If tblRange.Rows(tblRange.Rows.Count - 1)("RangeFrom") <> iMax And tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") < iMax Then
                tblRange.Rows(tblRange.Rows.Count - 1)("RangeTo") = iMax
            End If
        End If

        Return tblRange
    End Function

    ''' <summary>
    ''' Splits iMin..iMax into iNoOfBreak classes of equal width at iDecimal places and counts one
    ''' indicator's values in each. Example: iMin 0, iMax 99, iDecimal 0 and 4 breaks give a unit of
    ''' 1 and an increment of (99 - 0 + 1) / 4 = 25. The classes are then 0-24, 25-49, 50-74 and
    ''' 75-99, the last ending at iMax.
    ''' </summary>
    Public Function GenerateEqualSize(ByVal iMax As Double, ByVal iMin As Double, ByVal iNoOfBreak As Integer, ByVal iDecimal As Integer, ByVal sIndicatorName As String) As DataTable
        If IsNothing(goDataView) = True Then
            goDataView = GetData()
        End If

        Dim dvMain As DataView = goDataView.DefaultView

        Dim dIncrement, dFrom, dTo As Double
        Dim j As Integer
        Dim aColor() As String
        Dim iDecimalSin As Double
        Dim sColor As String
        Dim tblRange As DataTable
        Dim sOrgSort As String
        Dim sRowFilter As String

        sOrgSort = dvMain.Sort
        sRowFilter = dvMain.RowFilter

        tblRange = New DataTable
        tblRange.Columns.Add("Range")
        tblRange.Columns.Add("RangeFrom")
        tblRange.Columns.Add("RangeTo")
        tblRange.Columns.Add("Count")
        tblRange.Columns.Add("Color")

        Dim iValCount As Integer

        ' iDecimalSin is one unit in the last decimal, built as text with the current culture's
        ' separator so that CDbl reads it under the same culture; iDecimal 3 gives 0.001.
        Dim numDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If iDecimal > 0 Then
            iDecimalSin = CDbl("0" & numDecimalSeparator & Replace(Space(iDecimal - 1), " ", "0") & "1")
        Else
            iDecimalSin = 1
        End If
        ' The unit is added because each inclusive class spans increment minus one unit, so the
        ' classes together cover max - min completely.
        dIncrement = Math.Round(((CDbl(iMax) - CDbl(iMin) + iDecimalSin) / iNoOfBreak), iDecimal)
        aColor = BuildRangeColor(goMapColor1, goMapColor4, iNoOfBreak)

        dvMain.Sort = "Data_Value ASC"

        iValCount = 0

        For j = 1 To iNoOfBreak
            ' Each class after the first starts one unit above the previous upper bound, so a
            ' rounded value cannot fall into two classes.
            If j = 1 Then
                dFrom = Math.Round(CDbl(iMin), iDecimal)
                dTo = Math.Round((dFrom + dIncrement - iDecimalSin), iDecimal)
            Else
                dFrom = Math.Round(CDbl(dTo + iDecimalSin), iDecimal)
                If j < iNoOfBreak Then
                    dTo = Math.Round(CDbl(dTo + dIncrement), iDecimal)
                Else
                    dTo = Math.Round(iMax, iDecimal)
                End If
            End If
            ' These caps stop an increment that rounded upward from overshooting iMax, so late
            ' classes may collapse to iMax - iMax.
            If dFrom > iMax Then dFrom = Math.Round(iMax, iDecimal)
            If dTo > iMax Then dTo = Math.Round(iMax, iDecimal)
            ' The indicator clause is put on top of the caller's filter for each class and taken
            ' off again after counting.
            dvMain.RowFilter = sRowFilter & IIf(sRowFilter.Length > 0, " AND ", "") & " (Indicator_Name = '" & (RemoveQuotes(sIndicatorName)) & "' )"

            Dim iCount1 As Integer = 0
            For Each dvData As DataRowView In dvMain
                ' Values are rounded to iDecimal places before comparison, so at iDecimal 0 a
                ' value of 24.6 becomes 25 and is counted in the 25-49 class.
                If IsNumeric(GetProperNumberValue(GetValue(CStr(dvData("Data_Value")), False, FOOTNOTES_DELIMITER))) Then
                    If Math.Round(CDbl(GetProperNumberValue(GetValue(CStr(dvData("Data_Value")), False, FOOTNOTES_DELIMITER))), iDecimal) >= dFrom Then
                        If Math.Round(CDbl(GetProperNumberValue(GetValue(CStr(dvData("Data_Value")), False, FOOTNOTES_DELIMITER))), iDecimal) <= dTo Then
                            iCount1 += 1
                        End If
                    End If
                End If
            Next

            sColor = aColor(j - 1)
            ' Range text shows the upper bound with default digit grouping, while RangeFrom and
            ' RangeTo are stored ungrouped so they can be parsed back as numbers.
            tblRange.Rows.Add(FormatNumber(dFrom, iDecimal, , , TriState.False) & " - " & FormatNumber(dTo, iDecimal, , , TriState.UseDefault), _
                              FormatNumber(dFrom, iDecimal, , , TriState.False), _
                              FormatNumber(dTo, iDecimal, , , TriState.False), _
                              iCount1, sColor)

            dvMain.RowFilter = sRowFilter

        Next

        dvMain.RowFilter = ""
        dvMain.Sort = sOrgSort
        dvMain.RowFilter = sRowFilter

        Return tblRange
    End Function

    ''' <summary>
    ''' Counts one indicator's rows whose OrgData, after SetDecimalSeparator, falls within
    ''' RngFrom..RngTo inclusive. An empty indicator name or a goDataView that is still Nothing
    ''' gives 0, since this method does not call GetData. Errors are reported through ShowMsg, and
    ''' the count reached so far is returned.
    ''' </summary>
    Public Function GetIndRangeRowcount(ByVal sIndicator As String, ByVal RngFrom As Double, ByVal RngTo As Double) As Integer
        Dim iCount As Integer
        Try
            If Len(sIndicator) > 0 Then
                If goDataView Is Nothing Then

                Else
                    Dim temp As String = goDataView.DefaultView.RowFilter
                    ' The indicator clause is ANDed onto the current filter, and the saved filter
                    ' is written back once the loop ends.
                    goDataView.DefaultView.RowFilter = IIf(temp.Trim = "", "", temp & " AND ") & " Indicator_Name = '" & (RemoveQuotes(sIndicator)) & "'"
                    For Each row As DataRowView In goDataView.DefaultView
                        ' Null or non-numeric OrgData is skipped rather than counted.
                        If IsNothing(row("OrgData")) = False AndAlso IsDBNull(row("OrgData")) = False Then
                            If IsNumeric(SetDecimalSeparator(CStr(row("OrgData")), "")) Then
                                If CDbl(SetDecimalSeparator(CStr(row("OrgData")), "")) >= RngFrom AndAlso CDbl(SetDecimalSeparator(CStr(row("OrgData")), "")) <= RngTo Then
                                    iCount = iCount + 1
                                End If
                            End If
                        End If
                    Next
                    goDataView.DefaultView.RowFilter = temp
                End If
            Else
                iCount = 0
            End If
        Catch ex As Exception
            ShowMsg(MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, ex)
        End Try

        Return iCount
    End Function

#End Region

#Region "************** GenerateSeriesData ****************"

#Region "AvailableFields property"
    ''' <summary>
    ''' Comma list of fields offered but not placed; MakeRowFieldsProper checks it before appending
    ''' a default row field.
    ''' </summary>
    Public Property AvailableFields() As String
        Get
            Return m_AvailableFields
        End Get
        Set(ByVal Value As String)
            m_AvailableFields = Value
        End Set
    End Property
#End Region

#Region "ColumnFields property"
    ''' <summary>
    ''' Comma list whose GetEnumValues encoding, filled in per data row by CreateUniqueString, names
    ''' the value column each row writes to in GenerateSeriesData.
    ''' </summary>
    Public Property ColumnFields() As String
        Get
            Return m_ColumnFields
        End Get
        Set(ByVal Value As String)
            m_ColumnFields = Value
        End Set
    End Property
#End Region

#Region "RowFields property"
    ''' <summary>
    ''' Comma list of the fields that key each result row; GenerateSeriesData also uses these names,
    ''' as given, to caption the key columns.
    ''' </summary>
    Public Property RowFields() As String
        Get
            Return m_RowFields
        End Get
        Set(ByVal Value As String)
            m_RowFields = Value
        End Set
    End Property
#End Region

#Region "Default Columns"
    Public ReadOnly Property DefaultAvailableFields() As String
        Get
            Return m_DefaultAvailableFields
        End Get
    End Property
#End Region

#Region "Default ColumnFields"
    Public ReadOnly Property DefaultColumnFields() As String
        Get
            Return m_DefaultColumnFields
        End Get
    End Property
#End Region

#Region "Default Rows"
    Public ReadOnly Property DefaultRowFields() As String
        Get
            Return m_DefaultRowFields
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Pivots _DV into a table with one string column per row field, which together form the
    ''' primary key, plus one column per distinct column key from CreateUniqueString holding
    ''' Data_Value. A data row merges into an existing result row when its plain row fields match,
    ''' so a later value for the same cell overwrites an earlier one. With bIndGroup, a leading
    ''' IC_NId column is added and each row key starts with the classification name found for its
    ''' indicator. ColumnFields and RowFields have to be set first, and they are left in encoded
    ''' form afterwards.
    ''' </summary>
    Public Function GenerateSeriesData(ByRef _DV As DataView, Optional ByVal bTblWizard As Boolean = False, Optional ByVal bIndGroup As Boolean = False, Optional ByVal sICNIds As String = "", Optional ByVal iLevels As Integer = 1, Optional ByVal sClassification As String = "", Optional ByVal bShowIcons As Boolean = False) As DataView
        Dim p_Row, p_Col, sTemp As String
        Dim tblResult As DataTable = New DataTable
        Dim existing() As DataRow
        Dim prowNew As DataRow
        Dim myCols(0) As DataColumn
        Dim sCriteria As String = ""
        Dim sSaveCols As String
        Dim sSaveRows As String

        ' The name lists are kept because captions and the Select expression below are built from
        ' names, while CreateUniqueString reads the encoded m_ColumnFields and m_RowFields.
        sSaveCols = m_ColumnFields
        sSaveRows = m_RowFields

        m_ColumnFields = GetEnumValues(m_ColumnFields)
        m_RowFields = GetEnumValues(m_RowFields)

        ' Appends default row fields missing from m_RowFields; rowFiledArray below is split from
        ' sSaveRows, which was taken before this call.
        MakeRowFieldsProper()

        With tblResult
            Dim profile As XmlDocument = GetLanguageFile()
            Dim rowFiledArray() As String
            Dim iRow, iCol As Integer
            rowFiledArray = Split(sSaveRows, ",")
            'Add all row fields values in the table
            If bIndGroup Then
                .Columns.Add("IC_NId", GetType(System.String))
                myCols(0) = .Columns(0)
                For iRow = 0 To rowFiledArray.Length - 1
                    If rowFiledArray(iRow).ToUpper.StartsWith("MD_") Then
                        ' Metadata and classification captions are uppercased; other captions come
                        ' from the language file, and the same caption text names the column in
                        ' the Select expression below.
                        .Columns.Add(goMDCaption(rowFiledArray(iRow)).ToString.ToUpper, GetType(String))
                    ElseIf rowFiledArray(iRow).ToUpper.StartsWith("CLS_") Then
                        .Columns.Add(goICCaption(rowFiledArray(iRow)).ToString.ToUpper, GetType(String))
                    Else
                        .Columns.Add(GetLngStringValue(profile, rowFiledArray(iRow)), GetType(String))
                    End If
                    'Add colum to DataView used for selecting unique row
                    ReDim Preserve myCols(iRow + 1)
                    myCols(iRow + 1) = .Columns(iRow + 1)
                Next
            Else
                For iRow = 0 To rowFiledArray.Length - 1
                    If rowFiledArray(iRow).ToUpper.StartsWith("MD_") Then
                        .Columns.Add(goMDCaption(rowFiledArray(iRow)).ToString.ToUpper, GetType(String))
                    ElseIf rowFiledArray(iRow).ToUpper.StartsWith("CLS_") Then
                        .Columns.Add(goICCaption(rowFiledArray(iRow)).ToString.ToUpper, GetType(String))
                    Else
                        .Columns.Add(GetLngStringValue(profile, rowFiledArray(iRow)), GetType(String))
                    End If
                    'Add colum to DataView used for selecting unique row
                    ReDim Preserve myCols(iRow)
                    myCols(iRow) = .Columns(iRow)
                Next
            End If

            ' Every key column belongs to the primary key, so two result rows cannot share one
            ' combination of key values; Rows.Add throws a ConstraintException on a duplicate.
            .PrimaryKey = myCols

            ' Ids are joined with commas in view order, repeats included, and passed to GetICName
            ' with iLevels and sClassification; with an empty _DV nothing is loaded and any
            ' earlier m_tblICNames stays in place.
            If bIndGroup Then
                sTemp = ""
                For Each rowRowView As DataRowView In _DV
                    If sTemp.Length > 0 Then
                        sTemp = sTemp & ","
                    End If
                    sTemp = sTemp & rowRowView("Indicator_Nid")
                Next
                If sTemp.Length > 0 Then
                    m_tblICNames = ExecuteMethod("GetICName", sTemp, iLevels, sClassification).Table
                End If
            End If


            For Each _rowView As DataRowView In _DV
                ' p_Col names the result column for this data row; p_Row joins the row-field
                ' values with ~#~ in the order of the row list.
                p_Col = CreateUniqueString(_rowView, True, bTblWizard, , , , , bShowIcons)
                p_Row = CreateUniqueString(_rowView, False, bTblWizard, bIndGroup, sICNIds, iLevels, sClassification, bShowIcons)

                ' "Data" means no column fields were set, so all values go into one column
                ' captioned by the DATAVALUE language string.
                If p_Col = "Data" Then
                    p_Col = GetLngStringValue(profile, "DATAVALUE")
                End If
                If Not IsNothing(p_Col) AndAlso Not .Columns.Contains(p_Col) Then
                    ' New value columns default to DBNull, so cells without data stay empty and
                    ' MakeArrayUsingDataView leaves them as Nothing.
                    .Columns.Add(p_Col, GetType(String)).DefaultValue = DBNull.Value
                End If

                'Check the row against each line of depth to see if it's already there
                sCriteria = ""
                For iCol = 0 To rowFiledArray.Length - 1
                    If sCriteria.Length > 0 AndAlso Not rowFiledArray(iCol).ToUpper.StartsWith("MD_") AndAlso Not rowFiledArray(iCol).ToUpper.StartsWith("CLS_") Then sCriteria = sCriteria & " And "
                    If bIndGroup Then
                        If Not rowFiledArray(iCol) = "" Then
                            If Not rowFiledArray(iCol).ToUpper.StartsWith("MD_") Then
                                If Not rowFiledArray(iCol).ToUpper.StartsWith("CLS_") Then
                                    sCriteria = sCriteria & "[" & GetLngStringValue(profile, rowFiledArray(iCol)) & "] = '" & RemoveQuotes(Split(p_Row, "~#~")(iCol + 1)) & "'" '' added for Translations
                                End If
                            End If
                        End If
                    Else
                        If Not rowFiledArray(iCol) = "" Then
                            If Not rowFiledArray(iCol).ToUpper.StartsWith("MD_") Then
                                If Not rowFiledArray(iCol).ToUpper.StartsWith("CLS_") Then
                                    sCriteria = sCriteria & "[" & GetLngStringValue(profile, rowFiledArray(iCol)) & "] = '" & RemoveQuotes(Split(p_Row, "~#~")(iCol)) & "'" '' added for Translations
                                End If
                            End If
                        End If
                    End If
                Next

                ' Select with an empty expression returns every row, so without plain row fields
                ' all data lands in the first result row.
                existing = .Select(sCriteria)
                If existing.Length > 0 Then
                    If Not IsNothing(p_Col) Then
                        existing(0)(p_Col) = _rowView.Item("Data_Value")
                    End If
                Else
                    'Add new row
                    prowNew = .NewRow()
                    ' Key columns are filled from the split key in column order; myCols.Length is
                    ' the number of key columns, so p_Row needs at least that many parts.
                    Dim splitted() As String = Split(p_Row, "~#~")
                    For i As Integer = 0 To myCols.Length - 1
                        ' An MD_ part still present here is resolved from the metadata table for
                        ' the row's indicator, area or source; values over 800 characters are cut
                        ' to 800, and a row with no entry gets an empty string.
                        If splitted(i).ToUpper.StartsWith("MD_") Then

                            If splitted(i).ToUpper.StartsWith("MD_IND") Then
                                If goMDIndicator.ContainsKey(GetValue(CStr(_rowView("Indicator_NId")), False, "_")) = True Then
                                    Dim MD As IDictionaryEnumerator = CType(goMDIndicator.Item(GetValue(CStr(_rowView("Indicator_NId")), False, "_")), Hashtable).GetEnumerator
                                    While MD.MoveNext = True
                                        If splitted(i).ToUpper = MD.Key Then
                                            If MD.Value.ToString.Length > 800 Then
                                                prowNew(i) = MD.Value.ToString.Substring(0, 800)
                                            Else
                                                prowNew(i) = MD.Value
                                            End If
                                        End If
                                    End While
                                Else
                                    prowNew(i) = ""
                                End If
                            End If

                            If splitted(i).ToUpper.StartsWith("MD_AREA") Then
                                If goMDArea.ContainsKey(GetValue(CStr(_rowView("Area_id")), False, "_")) = True Then
                                    Dim MD As IDictionaryEnumerator = CType(goMDArea.Item(GetValue(CStr(_rowView("Area_id")), False, "_")), Hashtable).GetEnumerator
                                    While MD.MoveNext = True
                                        If splitted(i).ToUpper = MD.Key Then
                                            If MD.Value.ToString.Length > 800 Then
                                                prowNew(i) = MD.Value.ToString.Substring(0, 800)
                                            Else
                                                prowNew(i) = MD.Value
                                            End If
                                        End If
                                    End While
                                Else
                                    prowNew(i) = ""
                                End If
                            End If

                            If splitted(i).ToUpper.StartsWith("MD_SRC") Then
                                If goMDSource.ContainsKey(GetValue(CStr(_rowView("IC_Nid")), False, "_")) = True Then
                                    Dim MD As IDictionaryEnumerator = CType(goMDSource.Item(GetValue(CStr(_rowView("IC_Nid")), False, "_")), Hashtable).GetEnumerator
                                    While MD.MoveNext = True
                                        If splitted(i).ToUpper = MD.Key Then
                                            If MD.Value.ToString.Length > 800 Then
                                                prowNew(i) = MD.Value.ToString.Substring(0, 800)
                                            Else
                                                prowNew(i) = MD.Value
                                            End If
                                        End If
                                    End While
                                Else
                                    prowNew(i) = ""
                                End If
                            End If
                        ElseIf splitted(i).ToUpper.StartsWith("CLS_") Then
                            ' CLS_ parts are resolved from goICInfo by IUSNId with the same
                            ' 800-character cut; with bShowIcons the value gets _C_ and the NId
                            ' from goICNId appended.
                            If goICInfo.ContainsKey(CInt(_rowView("IUSNId"))) Then
                                Dim MD As IDictionaryEnumerator = CType(goICInfo.Item(CInt(_rowView("IUSNId"))), Hashtable).GetEnumerator
                                While MD.MoveNext = True
                                    If splitted(i).ToUpper = MD.Key Then
                                        If MD.Value.ToString.Length > 800 Then
                                            If bShowIcons Then
                                                prowNew(i) = MD.Value.ToString.Substring(0, 800) & "_C_" & CType(goICNId.Item(CInt(_rowView("IUSNId"))), Hashtable)(MD.Key).ToString
                                            Else
                                                prowNew(i) = MD.Value.ToString.Substring(0, 800)
                                            End If
                                        Else
                                            If bShowIcons Then
                                                prowNew(i) = MD.Value & "_C_" & CType(goICNId.Item(CInt(_rowView("IUSNId"))), Hashtable)(MD.Key).ToString
                                            Else
                                                prowNew(i) = MD.Value
                                            End If
                                        End If
                                    End If
                                End While
                            Else
                                prowNew(i) = ""
                            End If
                        Else
                            prowNew(i) = splitted(i)
                        End If
                    Next
                    ' The new row is added only when there is a column name, after the value has
                    ' been placed in that column.
                    If Not IsNothing(p_Col) Then
                        prowNew(p_Col) = _rowView.Item("Data_Value")
                        .Rows.Add(prowNew)
                    End If
                End If
                .AcceptChanges()
            Next
        End With

        Return tblResult.DefaultView
    End Function

    ''' <summary>
    ''' Builds the key text for one data row from the encoded column or row list: CLS_ tokens are
    ''' swapped for classification values, then each [~n~] placeholder is swapped for the row's
    ''' value. For column keys in wizard mode, ids replace names. Otherwise, fields are joined with
    ''' ~#~, column keys resolve metadata tokens, and names are used. Example: the row list
    ''' "[~2~],[~3~]" for area A1 named North gives "A1~#~North"; an empty list yields "Data".
    ''' </summary>
    Private Function CreateUniqueString(ByRef p_DataRowView As DataRowView, ByVal p_Columns As Boolean, Optional ByVal bTblWizard As Boolean = False, Optional ByVal bIndGroup As Boolean = False, Optional ByVal sICNIds As String = "", Optional ByVal iLevels As Integer = 1, Optional ByVal sClassification As String = "", Optional ByVal bShowIcons As Boolean = False) As String
        'Use available fields as criteria
        'strings
        '  Indicator     = "~0~" 
        '  TimePeriod    = "~1~"
        '  Area_ID       = "~2~"
        '  Area_Name     = "~3~"
        '  Unit          = "~4~"
        '  Subgroup      = "~5~"
        '  IC_Name       = "~6~"
        '  ENUMExtCol    = "~" & Extension Column number & "~" 
        Dim sCriteria As String
        Dim WizardTable As Boolean = False

        ' Wizard substitution applies only to column keys; row keys use names whatever bTblWizard
        ' says.
        If p_Columns = True Then
            WizardTable = bTblWizard
            sCriteria = m_ColumnFields
        Else
            sCriteria = m_RowFields
        End If

        If sCriteria.Length <= 0 Then
            Return "Data"
        End If

CheckCLS:
        ' Takes the first CLS_ token up to the next comma and replaces it with the matching
        ' goICInfo value for the row's IUSNid, cut to 800 characters and tagged with _C_ and the
        ' NId when bShowIcons is set. It jumps back while CLS_ tokens remain, and deletes the
        ' token when the row has no goICInfo entry.
        If sCriteria.ToUpper.Contains("CLS_") Then
            Dim myEnum As IDictionaryEnumerator
            Dim CLSStart As Integer
            Dim CLSEnd As Integer
            Dim CLS As String
            CLSStart = sCriteria.ToUpper.IndexOf("CLS_")
            CLSEnd = sCriteria.ToUpper.IndexOf(",", CLSStart)
            CLS = ""
            If CLSEnd = -1 Then
                CLS = sCriteria.Substring(CLSStart, sCriteria.Length - CLSStart)
            Else
                CLS = sCriteria.Substring(CLSStart, CLSEnd - CLSStart)
            End If

            If goICInfo.ContainsKey(CType(p_DataRowView("IUSNid").ToString(), Integer)) Then
                myEnum = CType(goICInfo.Item(CType(p_DataRowView("IUSNid").ToString(), Integer)), Hashtable).GetEnumerator
                While myEnum.MoveNext = True
                    If CLS.ToUpper = myEnum.Key Then
                        If myEnum.Value.ToString.Length > 800 Then
                            If bShowIcons Then
                                sCriteria = sCriteria.Replace(CLS, myEnum.Value.ToString.Substring(0, 800) & "_C_" & CType(goICNId.Item(CType(p_DataRowView("IUSNId"), Integer)), Hashtable)(myEnum.Key).ToString)
                            Else
                                sCriteria = sCriteria.Replace(CLS, myEnum.Value.ToString.Substring(0, 800))
                            End If
                        Else
                            If bShowIcons Then
                                sCriteria = sCriteria.Replace(CLS, myEnum.Value & "_C_" & CType(goICNId.Item(CType(p_DataRowView("IUSNId"), Integer)), Hashtable)(myEnum.Key).ToString)
                            Else
                                sCriteria = sCriteria.Replace(CLS, myEnum.Value)
                            End If
                        End If
                        If sCriteria.ToUpper.Contains("CLS_") Then GoTo CheckCLS
                    End If
                End While
            Else
                sCriteria = sCriteria.ToUpper.Replace(CLS.ToUpper, "")
                If sCriteria.ToUpper.Contains("CLS_") Then GoTo CheckCLS
            End If
        End If

        ' In wizard mode, the Area_Name placeholder also receives Area_NId and the subgroup
        ' attributes receive their _Val_ ids, so a column key is a list of ids unless bShowIcons
        ' adds tagged names.
        If WizardTable Then
            'only take columns from columnfields
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_ID.ToString("d") & "~]", p_DataRowView("Area_NId").ToString)
            If bShowIcons Then
                ' Commas inside names become &#44;, and the name is followed by a tag (_A_,
                ' _C_, _I_, _S_, _T_ or _U_) and the NId.
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Area_Name.ToString).ToString, ",", "&#44;") & "_A_" & p_DataRowView("Area_Nid").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.IC_Name.ToString).ToString, ",", "&#44;") & "_C_" & p_DataRowView("IC_Nid").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Indicator_Name.ToString).ToString, ",", "&#44;") & "_I_" & p_DataRowView("Indicator_Nid").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Subgroup_Val.ToString).ToString, ",", "&#44;") & "_S_" & p_DataRowView("SubGroup_Val_Nid").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.TimePeriod.ToString).ToString, ",", "&#44;") & "_T_" & p_DataRowView("TimePeriod_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Unit_Name.ToString).ToString, ",", "&#44;") & "_U_" & p_DataRowView("Unit_Nid").ToString)
            Else
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", p_DataRowView("Area_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", p_DataRowView("IC_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", p_DataRowView("Indicator_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", p_DataRowView("Subgroup_Val_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", p_DataRowView("TimePeriod_NId").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", p_DataRowView("Unit_NId").ToString)
            End If
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Age.ToString("d") & "~]", p_DataRowView("Subgroup_Val_Age").ToString)
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Location.ToString("d") & "~]", p_DataRowView("Subgroup_Val_Location").ToString)
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Sex.ToString("d") & "~]", p_DataRowView("Subgroup_Val_Sex").ToString)
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Others.ToString("d") & "~]", p_DataRowView("Subgroup_Val_Others").ToString)
            sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Data_Denominator.ToString("d") & "~]", p_DataRowView("Data_Denominator").ToString)
        Else
            ' The classification prefix, or an empty first part, makes the row key one part
            ' longer, matching the extra IC_NId column in GenerateSeriesData.
            If bIndGroup Then
                If Not IsNothing(m_tblICNames.Select("Indicator_NId=" & p_DataRowView("Indicator_NId"))) AndAlso m_tblICNames.Select("Indicator_NId=" & p_DataRowView("Indicator_NId")).Length > 0 Then
                    sCriteria = (m_tblICNames.Select("Indicator_NId=" & p_DataRowView("Indicator_NId"))(0).Item(1)) & "," & sCriteria
                Else
                    sCriteria = "," & sCriteria
                End If
            End If

            ' ~#~ becomes the part separator: GenerateSeriesData splits row keys on it, and
            ' MakeArrayUsingDataView turns it into a line break in column headers. It is applied
            ' before values are inserted, so commas inside names do not split parts.
            sCriteria = Replace(sCriteria, ",", "~#~")
            If p_Columns Then
                Dim myIndicatorAL As ArrayList = New ArrayList
                Dim myAreaAL As ArrayList = New ArrayList
                Dim mySourceAL As ArrayList = New ArrayList
                Dim myEnum As IDictionaryEnumerator
                Dim Hash As Hashtable = New Hashtable
                Dim MDcolumnsArray() As String
                If gbSP2 Then
                    MDcolumnsArray = gsDataViewCols.Split(",")
                    For i As Integer = 0 To MDcolumnsArray.Length - 1
                        If (MDcolumnsArray(i).StartsWith("MD_IND_")) Then
                            myIndicatorAL.Add(MDcolumnsArray(i))
                        ElseIf (MDcolumnsArray(i).StartsWith("MD_AREA_")) Then
                            myAreaAL.Add(MDcolumnsArray(i))
                        ElseIf (MDcolumnsArray(i).StartsWith("MD_SRC_")) Then
                            mySourceAL.Add(MDcolumnsArray(i))
                        End If
                    Next
                End If
CheckMD:            ' Start of checkup for metadata
                ' Each metadata token runs to the next ~ and is replaced by the indicator, area or
                ' source metadata value for this row, cut to 800 characters, or removed when the
                ' row has no entry. Indicator tokens are handled first, then area, then source,
                ' each label looping back while tokens of its kind remain. ToUpper before Replace
                ' leaves the whole key in upper case from here on.
                If sCriteria.ToUpper.Contains("MD_") Then
                    If sCriteria.ToUpper.Contains("MD_IND_") Then
                        Dim MDINDStart As Integer
                        Dim MDINDEnd As Integer
                        Dim MDIND As String
                        MDINDStart = sCriteria.ToUpper.IndexOf("MD_IND_")
                        MDINDEnd = sCriteria.ToUpper.IndexOf("~", MDINDStart)
                        MDIND = ""
                        If MDINDEnd = -1 Then
                            MDIND = sCriteria.Substring(MDINDStart, sCriteria.Length - MDINDStart)
                        Else
                            MDIND = sCriteria.Substring(MDINDStart, MDINDEnd - MDINDStart)
                        End If
                        If goMDIndicator.ContainsKey(p_DataRowView("Indicator_NId").ToString()) Then
                            myEnum = CType(goMDIndicator.Item(p_DataRowView("Indicator_Nid").ToString()), Hashtable).GetEnumerator
                            While myEnum.MoveNext = True
                                If MDIND.ToUpper = myEnum.Key Then
                                    If myEnum.Value.ToString.Length > 800 Then
                                        sCriteria = sCriteria.ToUpper.Replace(MDIND.ToUpper, myEnum.Value.ToString.Substring(0, 800))
                                    Else
                                        sCriteria = sCriteria.ToUpper.Replace(MDIND.ToUpper, myEnum.Value)
                                    End If
                                    If sCriteria.ToUpper.Contains("MD_IND_") Then GoTo CheckMD
                                End If
                            End While
                        Else
                            sCriteria = sCriteria.ToUpper.Replace(MDIND.ToUpper, "")
                            If sCriteria.ToUpper.Contains("MD_IND_") Then GoTo CheckMD
                        End If
                    End If
CheckMDArea:
                    If sCriteria.ToUpper.Contains("MD_AREA_") Then
                        Dim MDAreaStart As Integer
                        Dim MDAreaEnd As Integer
                        Dim MDArea As String
                        MDAreaStart = sCriteria.ToUpper.IndexOf("MD_AREA_")
                        MDAreaEnd = sCriteria.ToUpper.IndexOf("~", MDAreaStart)
                        MDArea = ""
                        If MDAreaEnd = -1 Then
                            MDArea = sCriteria.Substring(MDAreaStart, sCriteria.Length - MDAreaStart)
                        Else
                            MDArea = sCriteria.Substring(MDAreaStart, MDAreaEnd - MDAreaStart)
                        End If
                        If goMDArea.ContainsKey(p_DataRowView("Area_id").ToString()) Then
                            myEnum = CType(goMDArea.Item(p_DataRowView("Area_id").ToString()), Hashtable).GetEnumerator
                            While myEnum.MoveNext = True
                                If MDArea.ToUpper = myEnum.Key Then
                                    If myEnum.Value.ToString.Length > 800 Then
                                        sCriteria = sCriteria.ToUpper.Replace(MDArea.ToUpper, myEnum.Value.ToString.Substring(0, 800))
                                    Else
                                        sCriteria = sCriteria.ToUpper.Replace(MDArea.ToUpper, myEnum.Value)
                                    End If
                                    If sCriteria.ToUpper.Contains("MD_AREA_") Then GoTo CheckMDArea
                                End If
                            End While
                        Else
                            sCriteria = sCriteria.ToUpper.Replace(MDArea.ToUpper, "")
                            If sCriteria.ToUpper.Contains("MD_AREA_") Then GoTo CheckMDArea
                        End If
                    End If
CheckMDSRC:
                    If sCriteria.ToUpper.Contains("MD_SRC_") Then
                        Dim MDSRCstart As Integer
                        Dim MDSRCend As Integer
                        Dim MDSRC As String
                        MDSRCstart = sCriteria.ToUpper.IndexOf("MD_SRC_")
                        MDSRCend = sCriteria.ToUpper.IndexOf("~", MDSRCstart)
                        MDSRC = ""
                        If MDSRCend = -1 Then
                            MDSRC = sCriteria.Substring(MDSRCstart, sCriteria.Length - MDSRCstart)
                        Else
                            MDSRC = sCriteria.Substring(MDSRCstart, MDSRCend - MDSRCstart)
                        End If
                        If goMDSource.ContainsKey(p_DataRowView("IC_Nid").ToString()) Then
                            myEnum = CType(goMDSource.Item(p_DataRowView("IC_Nid").ToString()), Hashtable).GetEnumerator
                            While myEnum.MoveNext = True
                                If MDSRC.ToUpper = myEnum.Key Then
                                    If myEnum.Value.ToString.Length > 800 Then
                                        sCriteria = sCriteria.ToUpper.Replace(MDSRC.ToUpper, myEnum.Value.ToString.Substring(0, 800))
                                    Else
                                        sCriteria = sCriteria.ToUpper.Replace(MDSRC.ToUpper, myEnum.Value)
                                    End If
                                    If sCriteria.ToUpper.Contains("MD_SRC_") Then GoTo CheckMDSRC
                                End If
                            End While
                        Else
                            sCriteria = sCriteria.ToUpper.Replace(MDSRC.ToUpper, "")
                            If sCriteria.ToUpper.Contains("MD_SRC_") Then GoTo CheckMDSRC
                        End If
                    End If
                End If

                'End of Metadata
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_ID.ToString("d") & "~]", p_DataRowView(TableFieldtype.Area_ID.ToString).ToString)
                If bShowIcons Then
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Area_Name.ToString).ToString, ",", "&#44;") & "_A_" & p_DataRowView("Area_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.IC_Name.ToString).ToString, ",", "&#44;") & "_C_" & p_DataRowView("IC_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Indicator_Name.ToString).ToString, ",", "&#44;") & "_I_" & p_DataRowView("Indicator_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Subgroup_Val.ToString).ToString, ",", "&#44;") & "_S_" & p_DataRowView("SubGroup_Val_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.TimePeriod.ToString).ToString, ",", "&#44;") & "_T_" & p_DataRowView("TimePeriod_NId").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Unit_Name.ToString).ToString, ",", "&#44;") & "_U_" & p_DataRowView("Unit_Nid").ToString)
                Else
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Area_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.IC_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Indicator_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", p_DataRowView(TableFieldtype.Subgroup_Val.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", p_DataRowView(TableFieldtype.TimePeriod.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Unit_Name.ToString).ToString)
                End If

                ' Non-wizard keys use the text columns Subgroup_Age, Subgroup_Location,
                ' Subgroup_Sex and Subgroup_Others, not the _Val_ ids used in wizard mode.
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Age.ToString("d") & "~]", p_DataRowView("Subgroup_Age").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Location.ToString("d") & "~]", p_DataRowView("Subgroup_Location").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Sex.ToString("d") & "~]", p_DataRowView("Subgroup_Sex").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Others.ToString("d") & "~]", p_DataRowView("Subgroup_Others").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Data_Denominator.ToString("d") & "~]", p_DataRowView("Data_Denominator").ToString)
            Else
                ' Row keys take the same name substitutions as column keys but skip metadata
                ' resolution.
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_ID.ToString("d") & "~]", p_DataRowView(TableFieldtype.Area_ID.ToString).ToString)
                If bShowIcons Then
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", Replace(CStr(p_DataRowView(TableFieldtype.Area_Name.ToString)), ",", "&#44;") & "_A_" & p_DataRowView("Area_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.IC_Name.ToString).ToString, ",", "&#44;") & "_C_" & p_DataRowView("IC_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Indicator_Name.ToString).ToString, ",", "&#44;") & "_I_" & p_DataRowView("Indicator_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Subgroup_Val.ToString).ToString, ",", "&#44;") & "_S_" & p_DataRowView("SubGroup_Val_Nid").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.TimePeriod.ToString).ToString, ",", "&#44;") & "_T_" & p_DataRowView("TimePeriod_NId").ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", Replace(p_DataRowView(TableFieldtype.Unit_Name.ToString).ToString, ",", "&#44;") & "_U_" & p_DataRowView("Unit_Nid").ToString)
                Else
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Area_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Area_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.IC_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.IC_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Indicator_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Indicator_Name.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val.ToString("d") & "~]", p_DataRowView(TableFieldtype.Subgroup_Val.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.TimePeriod.ToString("d") & "~]", p_DataRowView(TableFieldtype.TimePeriod.ToString).ToString)
                    sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Unit_Name.ToString("d") & "~]", p_DataRowView(TableFieldtype.Unit_Name.ToString).ToString)
                End If
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Age.ToString("d") & "~]", p_DataRowView("Subgroup_Age").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Location.ToString("d") & "~]", p_DataRowView("Subgroup_Location").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Sex.ToString("d") & "~]", p_DataRowView("Subgroup_Sex").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Subgroup_Val_Others.ToString("d") & "~]", p_DataRowView("Subgroup_Others").ToString)
                sCriteria = Replace(sCriteria, "[~" & TableFieldtype.Data_Denominator.ToString("d") & "~]", p_DataRowView("Data_Denominator").ToString)
            End If
        End If
        Return sCriteria
    End Function

    'Add into rowcriteria that is not included
    Private Sub MakeRowFieldsProper()
        ' Appends each default row field that is missing from m_RowFields but listed in
        ' m_AvailableFields; matching uses IndexOf, so a name contained in a longer entry counts
        ' as present.
        Dim RowArray() As String = m_DefaultRowFields.Split(",")
        For i As Integer = 0 To RowArray.Length - 1
            If m_RowFields.IndexOf(RowArray(i)) = -1 Then
                If m_AvailableFields.IndexOf(RowArray(i)) >= 0 Then
                    If Not m_RowFields.Length = 0 Then m_RowFields = m_RowFields & ","
                    m_RowFields = m_RowFields & RowArray(i)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside '...' in RowFilter or Select expressions:
    ''' it's becomes it''s.
    ''' </summary>
    Private Function RemoveQuotes(ByVal sStrRem As String) As String
        Return Replace(sStrRem, "'", "''")
    End Function

    ''' <summary>
    ''' Maps one field name, case-insensitively, to its TableFieldtype number as text, for example
    ''' "areaname" to "3"; only the seven base names are handled, and any other name returns
    ''' Nothing.
    ''' </summary>
    Public Function GetEnumValues1(ByVal sField As String) As String
        Dim sRetValue As String

        Select Case sField.ToUpper
            Case "Indicator".ToUpper
                sRetValue = CType(TableFieldtype.Indicator_Name, String)
            Case "TimePeriod".ToUpper
                sRetValue = CType(TableFieldtype.TimePeriod, String)
            Case "AreaID".ToUpper
                sRetValue = CType(TableFieldtype.Area_ID, String)
            Case "AreaName".ToUpper
                sRetValue = CType(TableFieldtype.Area_Name, String)
            Case "Unit".ToUpper
                sRetValue = CType(TableFieldtype.Unit_Name, String)
            Case "Subgroup".ToUpper
                sRetValue = CType(TableFieldtype.Subgroup_Val, String)
            Case "Source".ToUpper
                sRetValue = CType(TableFieldtype.IC_Name, String)

        End Select

        Return sRetValue
    End Function
    ''' <summary>
    ''' Encodes a comma list of field names into [~n~] placeholders by lowercasing it and replacing
    ''' each name in turn. Example: "AreaID,AreaName,TimePeriod" becomes "[~2~],[~3~],[~1~]".
    ''' Matching is by substring, and MD_ or CLS_ tokens come out lowercased, which later checks
    ''' accept because they compare with ToUpper.
    ''' </summary>
    Public Function GetEnumValues(ByVal sField As String) As String
        If sField = "" Then
            GetEnumValues = ""
            Exit Function
        End If
        sField = sField.ToLower
        sField = Replace(sField, "Indicator".ToLower, "[~0~]")
        sField = Replace(sField, "TimePeriod".ToLower, "[~1~]")
        sField = Replace(sField, "AreaID".ToLower, "[~2~]")
        sField = Replace(sField, "AreaName".ToLower, "[~3~]")
        sField = Replace(sField, "Unit".ToLower, "[~4~]")
        sField = Replace(sField, "Subgroup".ToLower, "[~5~]")
        sField = Replace(sField, "Source".ToLower, "[~6~]")
        sField = Replace(sField, "Age".ToLower, "[~7~]")
        sField = Replace(sField, "Location".ToLower, "[~8~]")
        sField = Replace(sField, "Sex".ToLower, "[~9~]")
        sField = Replace(sField, "Others".ToLower, "[~10~]")
        sField = Replace(sField, "Denominator".ToLower, "[~11~]")
        Return sField
    End Function

#End Region

#Region "MakeArrayUsingDataView"
    ''' <summary>
    ''' Copies the table behind DVData into a string grid, ignoring the view's sort and filter. Row
    ''' 0 holds the column names with ~#~ turned into line breaks, and data follows from row 1. VB
    ''' upper bounds make the array (rows + 4) by (columns + 1); nRowCount is rows + 3 and nColCount
    ''' the column count. Example: 5 rows and 4 columns give bounds (8, 4), nRowCount 8 and
    ''' nColCount 4.
    ''' </summary>
    Public Function MakeArrayUsingDataView(ByRef DVData As DataView, ByRef nRowCount As Integer, ByRef nColCount As Integer) As String(,)
        Dim nRows As Integer
        Dim nCols As Long
        Dim iCol As Integer = 0
        nRows = 1

        Dim iMinRowVariable As Long
        iMinRowVariable = DVData.Table.Rows.Count
        nCols = DVData.Table.Columns.Count

        Dim StrLayoutArr1(iMinRowVariable + 3, nCols) As String
        nRowCount = iMinRowVariable + 3
        nColCount = nCols

        For iCol = 0 To nCols - 1
            StrLayoutArr1(0, iCol) = Replace(DVData.Table.Columns(iCol).ColumnName, "~#~", vbCrLf)
        Next

        For Each drData As DataRow In DVData.Table.Rows
            ' DBNull cells are left as Nothing; other cells go through CStr, so numbers appear in
            ' the current culture's format.
            For iCol = 0 To nCols - 1
                If IsDBNull(drData(iCol)) = False Then
                    StrLayoutArr1(nRows, iCol) = CStr(drData(iCol))
                End If
            Next
            nRows += 1
        Next
        MakeArrayUsingDataView = StrLayoutArr1
    End Function

#End Region

#Region "Gettable & DeleteTable"

    ''' <summary>
    ''' When the user's notes filter is on, only the data for goUserSelection.Notes_DataNIds is
    ''' fetched; otherwise the available data view is fetched. In both cases the table of the
    ''' ExecuteMethod result is returned, and callers cache it in goDataView.
    ''' </summary>
    Public Function GetData() As DataTable
        If goUserSelection.NotesFilter = True Then
            Return ExecuteMethod("Data_GetNotesDataView_Fast", goUserSelection.Notes_DataNIds, True).Table
        Else
            Return ExecuteMethod("AvailableDataView", True).Table
        End If
    End Function

#End Region

End Class
