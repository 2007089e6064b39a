Imports Galtario.Userinterface.Queries

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' QueryBase on the sample database that the build lays out (out/Data/DevInfo.mdb, opened as
''' Access through its SQLite stand-in), with the selections the report wizards set.
''' </summary>
Public Class QueryBaseTests

    ''' <summary>
    ''' Used by every Queries test class: it finds the sample by climbing folders and fills the
    ''' selections from the first database listed in the file.
    ''' </summary>
    Friend Shared Function SampleSelections() As UserSelections
        Dim oFolder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(oFolder.FullName, "out", "Data", "DevInfo.mdb"))
            oFolder = oFolder.Parent
        Loop
        Dim oSelections As New UserSelections()
        oSelections.ServerType = DBServerType.ACCESS
        oSelections.DbName = Path.Combine(oFolder.FullName, "out", "Data", "DevInfo.mdb")
        oSelections.Password = "<DB_PASSWORD>"
        oSelections.UserName = "admin"
        oSelections.DefaultLanguage = "_en"
        Dim oRow As DataRow = QueryBase.GetDataBases(DBServerType.ACCESS, oSelections.DbName, oSelections.Password, "", "", True).Table.Rows(0)
        ' As 005/006 frmSelectDatabase: the prefix gets its underscore.
        oSelections.DataPrefix = oRow("AvlDB_Prefix").ToString() & "_"
        oSelections.SelectedDbName = oRow("AvlDB_Name").ToString()
        Return oSelections
    End Function

    ''' <summary>
    ''' Joins the TimePeriod column in view order, so the string also checks the order.
    ''' </summary>
    Private Shared Function Periods(ByVal p_View As DataView) As String
        Dim sPeriods As New List(Of String)
        For Each oRow As DataRowView In p_View
            sPeriods.Add(oRow("TimePeriod").ToString())
        Next
        Return String.Join(",", sPeriods)
    End Function

    ' GenerateRanges (002 Utility) walks out from a period with these two lists.
    <Fact>
    Public Sub TimeBetweenIsInclusiveAndOrdered()
        Dim oQuery As New QueryBase(SampleSelections())
        ' Both bounds are included, in ascending order.
        Assert.Equal("2000,2005,2007", Periods(oQuery.Time_Between("2000", "2007", "ASC")))
        ' A bound with no period in the data (1995) still limits the range; DESC gives 2005 first.
        Assert.Equal("2005,2000", Periods(oQuery.Time_Between("1995", "2005", "DESC")))
        ' Equal bounds give that single period.
        Assert.Equal("2005", Periods(oQuery.Time_Between("2005", "2005", "DESC")))
        Assert.Equal("3", oQuery.Time_GetByPeriod("2005")(0)("TimePeriod_NId").ToString())
    End Sub

    ' 005 frmArea / 006 FrmDE_Area: levels, the parent's subtree, auto-select on data, search.
    <Fact>
    Public Sub AreaAutoSelectFollowsLevelParentDataAndName()
        Dim oSelections As UserSelections = SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        ' Level 2 has 5 areas; Area_Level has to stay the fifth column because FrmDE_Area reads it
        ' by position.
        Dim oLevel2 As DataView = oQuery.Area_GetAutoSelect(-1, 0, 2, False, True, False, False, "")
        Assert.Equal(5, oLevel2.Count)
        Assert.Equal("Central", oLevel2(0)("Area_Name"))
        ' Column 4 is Area_Level (006 FrmDE_Area reads it by position).
        Assert.Equal("Area_Level", oLevel2.Table.Columns(4).ColumnName)
        ' Under parent 1 the count is 6; with the fifth argument True it drops to 5.
        Assert.Equal(6, oQuery.Area_GetAutoSelect(1, 0, 0, False, False, False, False, "").Count)
        Assert.Equal(5, oQuery.Area_GetAutoSelect(1, 0, 0, False, True, False, False, "").Count)
        ' The name search "out" finds South, whose ID is UTO002.
        Assert.Equal("UTO002", oQuery.Area_GetAutoSelect(0, 0, 0, False, False, False, False, "out")(0)("Area_ID"))

        oSelections.ShowIUS = False
        oSelections.Indicators = "1"
        ' With data required, indicator 1 keeps all 6 areas, unknown indicator 99 keeps none, and
        ' with the indicator check off all 6 come back.
        Assert.Equal(6, oQuery.Area_GetAutoSelect(-1, 0, 0, True, False, True, False, "").Count)
        oSelections.Indicators = "99"
        Assert.Equal(0, oQuery.Area_GetAutoSelect(-1, 0, 0, True, False, True, False, "").Count)
        Assert.Equal(6, oQuery.Area_GetAutoSelect(-1, 0, 0, True, False, False, False, "").Count)
    End Sub

    ' The IUS lists of 002 Report/CAPReport and 006 AppGeneral.GetIUSAgainstIndicator.
    <Fact>
    Public Sub IUSListsFilterOnGIdsAndFollowShowIUS()
        Dim oSelections As UserSelections = SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        ' Empty GIds match all 5 IUS; a GId gives the same 3 rows whether bare or quoted.
        Assert.Equal(5, oQuery.MDG_Get_IUS_GIds("", "", "", "").Count)
        Assert.Equal(3, oQuery.MDG_Get_IUS_GIds("IND_NER", "", "", "").Count)
        ' Report.getSelectedIUSNids passes the GId quoted.
        Assert.Equal(3, oQuery.MDG_Get_IUS_GIds("'IND_NER'", "", "", "").Count)
        ' Indicator, unit and subgroup GIds together pin down one IUS, NId 3, and its GIds can be
        ' read back from that NId.
        Dim oIUS As DataView = oQuery.MDG_Get_IUS_GIds("IND_NER", "UNIT_PERCENT", "SG_FEMALE", "")
        Assert.Equal(1, oIUS.Count)
        Assert.Equal("3", oIUS(0)("IUSNID").ToString())
        Assert.Equal("3", oQuery.GetIUSGIDS(False, "IND_NER", "UNIT_PERCENT", "SG_FEMALE")(0)("IUSNId").ToString())
        Assert.Equal("SG_FEMALE", oQuery.MDG_GetGIdsAgainstIUSNID("3")(0)("Subgroup_Val_GId"))

        oSelections.ShowIUS = True
        oSelections.Indicators = "3,5"
        ' With ShowIUS on, the selected IUS 3 and 5 come back as two rows, the first with subgroup
        ' Female.
        Dim oSelected As DataView = oQuery.Indicator_GetSelections("", False)
        Assert.Equal(2, oSelected.Count)
        Assert.Equal("Female", oSelected(0)("Subgroup_Val"))
        Assert.Equal(2, oQuery.MDG_GetDistinctIndicatorWGid().Count)
        oSelections.ShowIUS = False
        oSelections.Indicators = "2"
        ' With ShowIUS off the same call returns indicator rows without an IUSNId column.
        oSelected = oQuery.Indicator_GetSelections("", True)
        Assert.Equal(1, oSelected.Count)
        Assert.False(oSelected.Table.Columns.Contains("IUSNId"))
        Assert.Equal(3, oQuery.GetIUSGIDS(True, "", "", "").Count)
    End Sub

    ' 005 frmIndicator: the sector tree and the indicators (or IUS) below a node, paged.
    <Fact>
    Public Sub IndicatorTreeAndAvailableListWithPaging()
        Dim oSelections As UserSelections = SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        ' Three top nodes in the data element group tree, Education first.
        Dim oTree As DataView = oQuery.Indicator_GetTreeNodes(ClassificationType.DataElementGroup, -1)
        Assert.Equal(3, oTree.Count)
        Assert.Equal("Education", oTree(0)("IC_Name"))
        ' The children of node 4 in the Goal tree are targets.
        Assert.StartsWith("Target 1.", oQuery.Indicator_GetTreeNodes(ClassificationType.Goal, 4)(0)("IC_Name").ToString())

        oSelections.ShowIUS = False
        Assert.Equal(3, oQuery.CAP_Indicator_GetAvailable(-1, True, ClassificationType.DataElementGroup).Count)
        Assert.Equal("IND_NER", oQuery.CAP_Indicator_GetAvailable(2, True, ClassificationType.DataElementGroup)(0)("Indicator_GId"))
        ' Goal 2 holds its indicator through Target 3.
        Assert.Equal(1, oQuery.CAP_Indicator_GetAvailable(6, True, ClassificationType.Goal).Count)
        oSelections.ShowIUS = True
        oSelections.PageSize = 2
        oSelections.PageNumber = 3
        ' Page 3 of 5 records at 2 a page is the last of 3 pages and holds 1 row.
        Dim oPage As DataView = oQuery.CAP_Indicator_GetAvailable(-1, False, ClassificationType.DataElementGroup)
        Assert.True(oQuery.PagingRequired)
        Assert.Equal(5, oQuery.Records)
        Assert.Equal(3, oQuery.Pages)
        Assert.Equal(1, oPage.Count)
    End Sub

    ' CAPReport.GenerateReport: recommended-source pruning, then the positional sort on columns
    ' 10, 11, 1, 6, 5; one row per IUS is written and a heading per goal target.
    <Fact>
    Public Sub CAPDataViewKeepsTheColumnOrderCAPReportSortsOn()
        Dim oSelections As UserSelections = SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        Dim oData As DataView = oQuery.CAP_GetDataView("2,3", "1,2,3,4,5", "'2005','2007'", False, True)
        With oData.Table.Columns
            ' CAPReport sorts by column position, so these five positions must keep these names.
            Assert.Equal(New String() {"Indicator_NId", "IUSNId", "TimePeriod", "IC_Name", "Area_Name"}, _
                         New String() {.Item(10).ColumnName, .Item(11).ColumnName, .Item(1).ColumnName, .Item(6).ColumnName, .Item(5).ColumnName})
        End With
        Assert.Equal(30, oData.Count)
        Assert.Equal(GetType(Boolean), oData.Table.Columns("RecommendedSource").DataType)
        ' insertIntoSourceTable hands both on as String; a null would drop the source row.
        Assert.Empty(oData.Table.Select("FootNote IS NULL OR RecommendedSource IS NULL"))
        Assert.Equal("IND_NER", oData.Table.Select("IUSNID=2")(0)("Indicator_Gid"))

        ' The recommended source gives one row per area and period, 5 areas times 2 periods, all
        ' from source 11.
        Dim oRecommended As DataView = oQuery.CAP_GetRecommendSource("2,3", "3,4")
        Assert.Equal(5 * 2, oRecommended.Count)
        Assert.True(oRecommended.Table.Select("Source_NId <> 11").Length = 0)
        ' The same pruning as CAPReport: only the recommended source's rows stay.
        For Each oRow As DataRowView In oRecommended
            For Each drData As DataRow In oData.Table.Select("IUSNID=" & oRow("IUSNID").ToString() & " and TimePeriod_Nid=" & oRow("TimePeriod_Nid").ToString())
                ' Delete only marks the row, and the view hides deleted rows, so pruning the other
                ' sources takes the view from 30 to 20.
                If drData("IC_NID").ToString() <> oRow("Source_Nid").ToString() Then drData.Delete()
            Next
        Next
        Assert.Equal(20, oData.Count)

        ' The sort is built from the column positions, as CAPReport builds it.
        oData.Sort = oData.Table.Columns(10).ToString + "," + oData.Table.Columns(11).ToString + "," + oData.Table.Columns(1).ToString + "," + oData.Table.Columns(6).ToString + "," + oData.Table.Columns(5).ToString
        Dim oIUSSeen As New List(Of String)
        Dim sPrevious As String = ""
        For Each oRow As DataRowView In oData
            Dim sIUS As String = oRow("IUSNId").ToString()
            ' After the sort each IUS must appear in one unbroken run: an IUSNId seen before in an
            ' earlier run fails the test.
            If sIUS <> sPrevious Then
                Assert.DoesNotContain(sIUS, oIUSSeen)
                oIUSSeen.Add(sIUS)
            End If
            sPrevious = sIUS
        Next

        ' The duplicate 2 in the list yields one row, so 3 rows; column 2 holds the goal and
        ' column 3 the target at level 3.
        Dim oICName As DataView = oQuery.GetCAPICName("1,2,2,3", 3, "Goal")
        Assert.Equal(3, oICName.Count)
        Dim drNER As DataRow = oICName.Table.Select("Indicator_Nid=2")(0)
        Assert.StartsWith("Goal 2.", drNER(2).ToString())
        Assert.StartsWith("Target 3.", drNER(3).ToString())
    End Sub

    ' CAPReport.LoadDataViews sorts the selection's data on column 11 (IUSNId); the regional
    ' values come latest period first (CAP_GetMRD) or as the latest with recommended source.
    <Fact>
    Public Sub CAPSelectionAndLatestDataViews()
        Dim oSelections As UserSelections = SampleSelections()
        oSelections.ShowIUS = True
        oSelections.Indicators = "1,4"
        oSelections.Areas = "1"
        oSelections.Time = "3"
        Dim oQuery As New QueryBase(oSelections)
        Dim oData As DataView = oQuery.Data_CAPGetFilteredDataView_Fast_NEW(False)
        ' Column 11 must be IUSNId because LoadDataViews sorts on that position.
        Assert.Equal("IUSNId", oData.Table.Columns(11).ColumnName)
        Assert.Equal(4, oData.Count)

        ' With no periods given the latest is 2007; limited to periods 1, 2 and 3 it is 2005.
        Dim oLatest As DataView = oQuery.Data_CAPGetLatestAsPerYear("1", "2", "", "1", False)
        Assert.Equal("2007", oLatest(0)("TimePeriod"))
        Assert.Equal("2005", oQuery.Data_CAPGetLatestAsPerYear("1", "2", "1,2,3", "1", False)(0)("TimePeriod"))

        oSelections.Time = ""
        ' All 4 most recent rows are in 2007 and flagged as recommended; the "TH" filter finds no
        ' row.
        Dim oMRD As DataView = oQuery.Data_GetMostRecentWithRecommendedSource(True, False, "GL")
        Assert.Equal(4, oMRD.Count)
        Assert.True(oMRD.Table.Select("TimePeriod <> '2007'").Length = 0)
        Assert.True(CBool(oMRD(0)("RecommendedSource")))
        Assert.Equal(0, oQuery.Data_GetMostRecentWithRecommendedSource(True, False, "TH").Count)
        ' The latest among the selected periods.
        oSelections.Time = "1,2,3"
        Assert.Equal("2005", oQuery.Data_GetMostRecentWithRecommendedSource(True, False, "")(0)("TimePeriod"))
    End Sub

    ' MDGReport: data of the selected IUS by quoted periods, the source filter on IC_Name, and
    ' the MAXOF/MINOF values of the formula sheet.
    <Fact>
    Public Sub MDGDataViewAndMaxMinBetweenYears()
        Dim oQuery As New QueryBase(SampleSelections())
        ' The periods are passed quoted; 3 rows come back, one of them the 2005 value of source
        ' UNICEF_MICS 2006.
        Dim oData As DataView = oQuery.MDG_GetDataForSelectedIUS("1", "", "1", True, "'1990','2005'")
        Assert.Equal(3, oData.Count)
        Assert.Equal(1, oData.Table.Select("Area_Nid=1 and IUSNID=1 and TimePeriod='2005' and IC_Name='UNICEF_MICS 2006'").Length)
        ' True asks for the maximum between the two years, 30.6, and False for the minimum, 24.8.
        Dim oMax As DataView = oQuery.MAXDataValue_Between_Two_Years("1", "1", "2000", "2007", True)
        Dim oMin As DataView = oQuery.MAXDataValue_Between_Two_Years("1", "1", "2000", "2007", False)
        Assert.Equal("30.6", oMax(0)(0).ToString())
        Assert.Equal("24.8", oMin(0)(0).ToString())
        Assert.Equal(2, oQuery.GetFootNote("1,2").Count)
    End Sub

    ' 004 frmData: the selection is saved before the notes filter and loaded back on reset.
    <Fact>
    Public Sub UserSelectionsSaveLoadAndResetData()
        Dim oSelections As UserSelections = SampleSelections()
        oSelections.Indicators = "1,2"
        oSelections.Areas = "3"
        oSelections.ShowIUS = True
        oSelections.FilterType = CurrentFilterType.MostRecent
        oSelections.SourceDeleted = "'3_7'"
        ' A folder named by a new GUID keeps this save from meeting a file left by another run.
        oSelections.StoragePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "OrgDataView.prf")
        oSelections.Save()
        ' ResetData clears the filter type and the left-out sources but keeps the selected
        ' indicators.
        oSelections.ResetData()
        Assert.Equal("", oSelections.SourceDeleted)
        Assert.Equal(CurrentFilterType.None, oSelections.FilterType)
        Assert.Equal("1,2", oSelections.Indicators)

        ' The file holds the state from before the reset, including the filter, the left-out pair
        ' and the prefix.
        Dim oLoaded As UserSelections = UserSelections.Load(oSelections.StoragePath)
        Assert.Equal("1,2", oLoaded.Indicators)
        Assert.Equal("3", oLoaded.Areas)
        Assert.True(oLoaded.ShowIUS)
        Assert.Equal(DBServerType.ACCESS, oLoaded.ServerType)
        Assert.Equal(CurrentFilterType.MostRecent, oLoaded.FilterType)
        Assert.Equal("'3_7'", oLoaded.SourceDeleted)
        Assert.Equal("UT_", oLoaded.DataPrefix)
        ' The loaded selections are enough to query the database again.
        Assert.Equal(5, New QueryBase(oLoaded).Area_GetDistinct("2,3,4,5,6").Count)
    End Sub

End Class
