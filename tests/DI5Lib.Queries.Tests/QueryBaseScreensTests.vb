Imports Galtario.Userinterface.Queries

''' <summary>
''' The QueryBase members the main program's screens call by name, called the way its
''' ExecuteMethod calls them (InvokeMember with the screens' own argument types), on the sample
''' database.
''' </summary>
Public Class QueryBaseScreensTests

    ''' <summary>
    ''' Only InvokeMethod is given, so the member is found by name among the public ones and bound
    ''' by the runtime types of the arguments, as the screens call it; there is no
    ''' optional-parameter binding, so each call passes every parameter.
    ''' </summary>
    Private Shared Function Execute(ByVal p_Query As QueryBase, ByVal p_Name As String, ByVal ParamArray p_Args() As Object) As DataView
        Return CType(p_Query.GetType.InvokeMember(p_Name, Reflection.BindingFlags.InvokeMethod, Nothing, p_Query, p_Args), DataView)
    End Function

    ''' <summary>
    ''' Values are joined in the view's current order, so a Sort set on the view decides the order
    ''' of the string.
    ''' </summary>
    Private Shared Function Column(ByVal p_View As DataView, ByVal p_Name As String) As String
        Dim sValues As New List(Of String)
        For Each oRow As DataRowView In p_View
            sValues.Add(oRow(p_Name).ToString())
        Next
        Return String.Join(",", sValues)
    End Function

    ' frmIndicator: tree nodes (the screen passes the tree's enum), a node's IUS, key search,
    ' auto-select limited by the selected areas and periods; frmImport's element look-up.
    <Fact>
    Public Sub IndicatorScreenTreeListsSearchAndAutoSelect()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        oSelections.ShowIUS = True
        ' A parent of -1 asks for the top nodes of the Sector tree.
        Assert.Equal("Education,Health,Poverty", Column(Execute(oQuery, "Indicator_GetTreeNodes", ClassificationType.Sector, -1), "IC_Name"))
        ' The classification is passed as an Integer, as that screen passes it, not as the enum.
        Assert.Equal("3,4,2", Column(Execute(oQuery, "Indicator_GetAvailable", 2, True, CInt(ClassificationType.Sector)), "IUSNId"))
        Assert.Equal("5", Column(Execute(oQuery, "Indicator_GetKeySearch", "mortality", True), "IUSNId"))
        Assert.Equal(3, Execute(oQuery, "Indicator_GetAutoSelect", 6, True, True, "").Count)
        oSelections.ShowIUS = False
        ' With ShowIUS off the auto-select returns indicator rows, compared by Indicator_NId.
        Assert.Equal("2,1,3", Column(Execute(oQuery, "Indicator_GetAutoSelectAll", CInt(ClassificationType.Goal), True, True, ""), "Indicator_NId"))
        ' No data exists for area 999: with the third argument True the auto-select finds nothing,
        ' and with False it ignores the areas and finds 3.
        oSelections.Areas = "999"
        Assert.Equal(0, Execute(oQuery, "Indicator_GetAutoSelect", -1, False, True, "").Count)
        Assert.Equal(3, Execute(oQuery, "Indicator_GetAutoSelect", -1, False, False, "").Count)

        ' GetElementDetails looks up an element by GId here, with the enums for search and element
        ' type.
        Assert.Equal("2", Execute(oQuery, "GetElementDetails", "IND_NER", SearchType.AssignAll_withRowText, SelectionType.Indicator)(0)("Indicator_NId").ToString())
        ' Here the same look-up takes an NId and plain integers for search and element type.
        Assert.Equal("SG_MALE", Execute(oQuery, "GetElementDetails", CObj(3), 1, 3)(0)("Subgroup_Val_GId"))
        Assert.Equal("UNIT_PERCENT", Execute(oQuery, "GetElementDetails", "Percent", 2, 2)(0)("Unit_GId"))
    End Sub

    ' frmArea key search and map, frmTime auto-select by the selected indicators and areas.
    <Fact>
    Public Sub AreaSearchAndTimeAutoSelect()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        Assert.Equal(5, Execute(oQuery, "Area_GetKeySearch", "UTO00").Count)
        ' The map file is written under the folder given, and its path comes back in the
        ' SpatialMaps column.
        Dim oMap As DataView = Execute(oQuery, "Area_GetMap", 2, Path.GetTempPath())
        Assert.True(File.Exists(oMap(0)("SpatialMaps").ToString()))
        Assert.Equal(5, Execute(oQuery, "Area_GetAutoSelect", 1, 1, 2, False, False, False, False, "").Count)

        oSelections.ShowIUS = True
        oSelections.Indicators = "1"
        oSelections.Areas = "1"
        ' Indicator 1 in area 1 has data in four periods.
        Assert.Equal("1990,2000,2005,2007", Column(Execute(oQuery, "Time_GetAutoSelect", True, True), "TimePeriod"))
        oSelections.Indicators = "99"
        ' With the first argument True the unknown indicator 99 leaves no period; with it False
        ' the indicators are not applied and all 4 periods come back.
        Assert.Equal(0, Execute(oQuery, "Time_GetAutoSelect", True, False).Count)
        Assert.Equal(4, Execute(oQuery, "Time_GetAutoSelect", False, True).Count)
    End Sub

    ' frmData: the data view of a selection with its columns, the left-out sources (alone or as
    ' IUS_source pairs) and rows, the most recent filter, sort and paging.
    <Fact>
    Public Sub DataViewOfSelectionWithFiltersSortAndPaging()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        oSelections.ShowIUS = True
        oSelections.Indicators = "1"
        oSelections.Areas = "1"
        ' True asks for the whole view without paging; the columns the data screen reads must all
        ' be there, with Data_NId first.
        Dim oView As DataView = Execute(oQuery, "AvailableDataView_Fast", True)
        Assert.Equal(6, oView.Count)
        For Each sColumn As String In New String() {"Data_NId", "IUSNID", "Indicator_Global", "Subgroup_Val_Global", "Area_ID", "IC_Nid", "IC_Global", _
                                                    "Data_Denominator", "FootNote_Nid", "Subgroup_Sex", "Subgroup_Age_Global", "Unit_NId", "Subgroup_Val_NId"}
            Assert.True(oView.Table.Columns.Contains(sColumn), sColumn)
        Next
        Assert.Equal("Data_NId", oView.Table.Columns(0).ColumnName)

        oSelections.FilterType = CurrentFilterType.MostRecent
        ' MostRecent keeps only the latest period's rows, two of them in 2007.
        Assert.Equal("2007,2007", Column(Execute(oQuery, "AvailableDataView_Fast", True), "TimePeriod"))
        oSelections.FilterType = CurrentFilterType.None

        oSelections.FilterBySource = True
        oSelections.SourceDeleted = "13"
        ' Leaving out source 13 drops 2 of the 6 rows.
        Assert.Equal(4, Execute(oQuery, "AvailableDataView_Fast", True).Count)
        ' Showing the IUS again turns the left-out source into its IUS_source pairs.
        oSelections.FilterBySource = False
        ' With the source filter off, the left-out source 13 is given back as the IUS_source pair
        ' "1_13"; the quoted pair then goes into SourceDeleted.
        Assert.Equal("1_13", Column(Execute(oQuery, "Data_ChangeFilter", SelectionType.LevelSelection), "Deleted_Id"))
        oSelections.SourceDeleted = "'1_13'"
        Dim oFirst As DataView = Execute(oQuery, "AvailableDataView_Fast", True)
        Assert.Equal(4, oFirst.Count)
        ' Leaving out one data row by its NId takes the count from 4 to 3; under the DataView
        ' filter type the count is 4 again.
        oSelections.NormalDeleted = oFirst(0)("Data_NId").ToString()
        Assert.Equal(3, Execute(oQuery, "Data_GetDataNID_Fast").Count)
        oSelections.FilterType = CurrentFilterType.DataView
        Assert.Equal(4, Execute(oQuery, "Data_GetDataNID_Fast").Count)
        oSelections.SourceDeleted = ""

        oSelections.Sort = "Data_Value DESC"
        oSelections.PageSize = 4
        oSelections.PageNumber = 2
        ' False asks for one page: 6 records at 4 a page give 2 pages, and page 2 holds the last
        ' two rows of the descending sort, 26.4 and 24.8.
        oView = Execute(oQuery, "AvailableDataView_Fast", False)
        Assert.True(oQuery.PagingRequired)
        Assert.Equal(6, oQuery.Records)
        Assert.Equal(2, oQuery.Pages)
        Assert.Equal("26.4,24.8", Column(oView, "Data_Value"))
    End Sub

    ' The data view's tabs, filter grid and footnote window: distinct lists and one row's footnote.
    <Fact>
    Public Sub DistinctListsAndFootnoteOfTheDataView()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        oSelections.ShowIUS = True
        oSelections.Indicators = "1,2,3"
        oSelections.Areas = "1"
        oSelections.FilterBySource = True
        Dim oSources As DataView = Execute(oQuery, "Data_GetUniqueList", SelectionType.Source)
        Assert.Equal("NSO_Household Survey 2005,UNICEF_MICS 2006", Column(oSources, "IC_Name"))
        ' The RecommendedSource flags come in the same row order as the source names above.
        Assert.Equal("True,False", Column(oSources, "RecommendedSource"))
        oSelections.FilterBySubgroup = False
        Assert.Equal("Female,Total,Total", Column(Execute(oQuery, "Data_GetUniqueList", SelectionType.Subgroup), "Subgroup_Val"))
        Assert.True(Execute(oQuery, "GetDistinctIndicators").Table.Columns.Contains("Indicator_NId"))
        Assert.False(Execute(oQuery, "GetDistinctIUS").Table.Columns.Contains("Indicator_NId"))
        Assert.Equal("4,5", Column(Execute(oQuery, "Distinct_IC", "1", CInt(ClassificationType.Goal)), "IC_NId"))
        ' Of the listed Data_NIds, those found give the distinct IUSNIds 1, 2 and 3.
        Assert.Equal("1,2,3", Column(Execute(oQuery, "GetDistinctNIDs", "IUSNId", "Data", "data_nid", "1,40,80"), "IUSNId"))

        oSelections.Indicators = "1"
        oSelections.Time = "4"
        oSelections.FilterBySource = False
        oSelections.SourceDeleted = "'1_13'"
        ' Period 4 with the "1_13" pair left out leaves a first row whose Data_NId is passed on to
        ' look up that row's footnote.
        Dim iDataNId As Integer = CInt(Execute(oQuery, "AvailableDataView_Fast", True)(0)("Data_NId"))
        Assert.Equal("Preliminary estimate", Execute(oQuery, "GetDataRowValues", iDataNId)(0)("FootNote"))
    End Sub

End Class
