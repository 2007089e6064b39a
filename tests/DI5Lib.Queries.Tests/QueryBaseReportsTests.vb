Imports Galtario.Userinterface.Queries

''' <summary>
''' The QueryBase members the main program's export, table wizard and saved reports call by
''' name, called as its ExecuteMethod calls them (InvokeMember with the callers' argument
''' types), on the sample database.
''' </summary>
Public Class QueryBaseReportsTests

    Private Shared Function Execute(ByVal p_Query As QueryBase, ByVal p_Name As String, ByVal ParamArray p_Args() As Object) As DataView
        Return CType(p_Query.GetType.InvokeMember(p_Name, Reflection.BindingFlags.InvokeMethod Or Reflection.BindingFlags.Public Or _
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.OptionalParamBinding, Nothing, p_Query, p_Args), DataView)
    End Function

    Private Shared Function Column(ByVal p_View As DataView, ByVal p_Name As String) As String
        Dim sValues As New List(Of String)
        For Each oRow As DataRowView In p_View
            sValues.Add(oRow(p_Name).ToString())
        Next
        Return String.Join(",", sValues)
    End Function

    ' ExportData.Export_MDB: the data rows with their IUS parts, then each master table by the
    ' NIds found, walking classifications and areas up to the top (-1 ends the walk); the
    ' whole-database tables come whatever list is passed (AREA_LVL gets "").
    <Fact>
    Public Sub ExportCopiesTheDataRowsAndTheMastersTheyUse()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        oSelections.ShowIUS = True
        oSelections.Indicators = "3"
        oSelections.Areas = "1"
        oSelections.NormalDeleted = "1"
        Dim oData As DataView = Execute(oQuery, "Export_MDB_GetDataNIds")
        Assert.Equal(6, oData.Count)
        Assert.Equal("2,1,2", oData(0)("Indicator_NId").ToString() & "," & oData(0)("Unit_NId").ToString() & "," & oData(0)("Subgroup_Val_NId").ToString())
        oSelections.NormalDeleted = oData(0)("Data_NId").ToString()
        Assert.Equal(5, Execute(oQuery, "Export_MDB_GetDataNIds").Count)

        Dim oMasters As DataView = Execute(oQuery, "Data_GetMasters", "IC_IUS", "3")
        oMasters.Sort = "IC_NId"
        Assert.Equal("2,7,11,13,14", Column(oMasters, "IC_NId"))
        oMasters = Execute(oQuery, "Data_GetMasters", "IC", "7,2,13,13")
        oMasters.Sort = "IC_NId"
        Assert.Equal("-1,6,12", Column(oMasters, "IC_Parent_NId"))
        Assert.Equal(0, Execute(oQuery, "Data_GetMasters", "IC", "-1").Count)
        Assert.Equal("-1", Column(Execute(oQuery, "Data_GetMasters", "AREA", "1"), "Area_Parent_NId"))
        Assert.Equal("2", Column(Execute(oQuery, "Data_GetMasters", "SG", "2"), "Subgroup_Type"))
        Assert.Equal(0, Execute(oQuery, "Data_GetMasters", "FNT", "").Count)
        Assert.Equal(2, Execute(oQuery, "Data_GetMasters", "AREA_LVL", "").Count)
        Assert.Equal(3, Execute(oQuery, "Data_GetMasters", "ASSISTANT_TOPIC", "1").Count)
        Assert.Equal(1, Execute(oQuery, "Data_GetMasters", "AREA_MAP_LYR", "1").Count)
        Assert.Throws(Of Reflection.TargetInvocationException)(Function() Execute(oQuery, "Data_GetMasters", "NO_SUCH_TABLE", ""))
    End Sub

    ' Export_DES: the rows of one indicator and unit stay together; the sheet's sector chain.
    <Fact>
    Public Sub DataEntrySheetsGetTheirRowsByIndicatorAndUnitAndTheSectorChain()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        oSelections.Indicators = "3,1,2"
        oSelections.Areas = "2"
        oSelections.Sort = "TimePeriod DESC"
        Dim oRows As DataView = Execute(oQuery, "Data_GetAutoSelect_Exp")
        Dim sRuns As New List(Of String)
        For Each oRow As DataRowView In oRows
            Dim sPair As String = oRow("Indicator_NId").ToString() & "_" & oRow("Unit_NId").ToString()
            If sRuns.Count = 0 OrElse sRuns(sRuns.Count - 1) <> sPair Then sRuns.Add(sPair)
        Next
        Assert.Equal("2_1,1_1,3_2", String.Join(",", sRuns))
        Assert.Equal("Education", Column(Execute(oQuery, "GetSectorChain_Indicator", 3), "IC_Name"))
        Assert.Equal(0, Execute(oQuery, "GetSectorChain_Indicator", 99).Count)
    End Sub

    ' frmTable1 classification arrangement: GetICName's column 1 is the group at the chosen
    ' level, the key Table_GetHierarchy's rows at that level carry; a tree shallower than the
    ' level stands in for the levels below. Unique lists take the wizard's field number or enum.
    <Fact>
    Public Sub TableWizardGroupsIndicatorsUnderTheClassificationHierarchy()
        Dim oSelections As UserSelections = QueryBaseTests.SampleSelections()
        Dim oQuery As New QueryBase(oSelections)
        Dim oHierarchy As DataView = Execute(oQuery, "Table_GetHierarchy", "Goal", 2)
        Assert.Equal("4,6,8", Column(oHierarchy, "AIC_Nid"))
        Assert.Equal("5,7,9", Column(oHierarchy, "BIC_Nid"))
        Dim oGroups As DataView = Execute(oQuery, "GetICName", "2,2,3,1", 2, "Goal")
        oGroups.Sort = "Indicator_NId"
        Assert.Equal("5,7,9", Column(oGroups, "IC_NId"))
        Assert.Equal(1, oHierarchy.Table.Select("AIC_Nid='6' AND BIC_Nid = " & oGroups(1)(1).ToString).Length)
        Assert.Equal("6", Execute(oQuery, "GetICName", "2", 1, "Goal")(0)(1).ToString())
        Assert.Equal("2", Column(Execute(oQuery, "Table_GetHierarchy", "Sector", 3), "CIC_Nid").Split(","c)(0))
        Assert.Equal("14", Execute(oQuery, "GetICName", "2", 1, "Conceptual Framework")(0)(1).ToString())

        oSelections.Areas = "1,2"
        oSelections.Indicators = "2"
        Assert.Equal("NSO_Household Survey 2005,UNICEF_MICS 2006", Column(Execute(oQuery, "Table_GetUniqueList", 5), "Name"))
        Assert.Equal("Net enrolment ratio in primary education", Column(Execute(oQuery, "Table_GetUniqueList", SelectionType.Indicator), "Name"))
        Assert.Equal("Female,Male", Column(Execute(oQuery, "Table_GetUniqueList", 6), "Name"))
        Assert.Equal(0, Execute(oQuery, "Table_GetUniqueList", 7).Count)
        Assert.Equal("UTO,UTO001", Column(Execute(oQuery, "GetpValueFrDataV"), "Area_ID"))
    End Sub

    ' frmTable1 saves a report with GIds (Report_GetGIDs, read back with its NId LIKE look-ups)
    ' and opens it by turning the GIds back into NIds; frmReports lists a report's indicators
    ' and IUS and runs it on one area level.
    <Fact>
    Public Sub SavedReportsTurnNIdsIntoGIdsAndBack()
        Dim oQuery As New QueryBase(QueryBaseTests.SampleSelections())
        Dim oGIds As DataTable = Execute(oQuery, "Report_GetGIDs", "IUSNId{[#~#]}{[#~#]}IC_NID{[#~#]}subgroup_val_sex{[(#~#)]}3,2{[#~#]}{[#~#]}11,6{[#~#]}2,3").Table
        Assert.Equal("IND_NER_{#}_UNIT_PERCENT_{#}_SG_FEMALE", oGIds.Select("NId LIKE '*{#}_2' AND Field_Name='IUS'")(0)("GID"))
        Assert.Equal("UNIT_PERCENT", Split(oGIds.Select("NId LIKE '*{#}_1_{#}*' AND Field_Name='IUS'")(0)("GID").ToString, "_{#}_")(1))
        ' NId is text (an IUS's is three NIds); a number compared with it must be quoted.
        Assert.Equal("GL_GOAL2", oGIds.Select("NID='6' AND Field_Name='IC'")(0)("GID"))
        Assert.Equal("SG_DIM_MALE", oGIds.Select("NId ='3' AND Field_Name='Sex'")(0)("GID"))

        Dim sIUSGIds As New List(Of String)
        For Each oRow As DataRow In oGIds.Select("Field_Name='IUS'")
            sIUSGIds.Add("'" & oRow("GID").ToString & "'")
        Next
        Dim oNIds As DataTable = Execute(oQuery, "Report_GetNIDs", "IUSGId{[#~#]}{[#~#]}ICNIDs{[#~#]}subgroup_val_sex{[(#~#)]}" & _
            String.Join("{[#]}", sIUSGIds) & "{[#]}'IND_NONE_{#}_U_{#}_S'{[#~#]}{[#~#]}'GL_GOAL2'{#}'SR_NSO_HS2005'{[#~#]}'SG_DIM_FEMALE'").Table
        Assert.Equal("2,3", String.Join(",", Array.ConvertAll(oNIds.Select("Field_Name='IUS'"), Function(r) r("NId").ToString)))
        Assert.Equal(2, oNIds.Select("Field_Name='IC'").Length)
        Assert.Equal("2", oNIds.Select("Field_Name='sex'")(0)("NId").ToString)

        Dim oElements As DataTable = Execute(oQuery, "Report_GetTimeIndNIds", "'IND_NER'", "'UNIT_PERCENT'", "'SG_TOTAL','SG_FEMALE'").Table
        Assert.Equal("Net enrolment ratio in primary education", oElements.Select("Field_Name='Indicator' AND GID='IND_NER'")(0)("Name"))
        Assert.Equal(2, oElements.Select("Field_Name='Subgroup'").Length)
        Assert.Equal("2", Column(Execute(oQuery, "Report_GetIUSGIds", "3"), "Subgroup_Val_NId"))

        ' frmReports cuts each IUS GId at its first "_", which for these GIds leaves "IND".
        Dim oReport As DataTable = Execute(oQuery, "Report_GetIndicators", New Object() {"'IND','IND'", String.Join("{[#]}", sIUSGIds)}).Table
        Assert.Equal(1, oReport.Select("Field_Name='Indicator'").Length)
        Assert.Equal(3, Split(oReport.Select("Field_Name='IUS'")(0)("Name").ToString, "_{#}_").Length)
        Assert.Equal("2,3,4,5,6", Column(Execute(oQuery, "Report_GetAreaNIDs", New Object() {2}), "Area_NId"))
    End Sub

End Class
