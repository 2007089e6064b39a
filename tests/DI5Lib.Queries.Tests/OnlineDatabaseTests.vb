Imports Galtario.Userinterface.Queries

''' <summary>
''' QueryBase on the sample data loaded into MariaDB and PostgreSQL (as .ci/run does, at
''' 127.0.0.1:3306 and 127.0.0.1:5432, or DI5_MARIADB / DI5_POSTGRES=host:port), database, user and
''' password devinfo. Nothing is compared when the server does not answer.
''' </summary>
Public Class OnlineDatabaseTests

    ''' <summary>
    ''' Each row becomes its values joined by "|" and the rows are sorted ordinally, so the file and
    ''' a server compare equal whatever order the rows come in and whatever types they return, as
    ''' long as the text matches.
    ''' </summary>
    Private Shared Function Rows(ByVal p_View As DataView) As List(Of String)
        Dim oRows As New List(Of String)
        For Each oRow As DataRowView In p_View
            Dim sValues As New List(Of String)
            For Each oValue As Object In oRow.Row.ItemArray
                sValues.Add(oValue.ToString())
            Next
            oRows.Add(String.Join("|", sValues))
        Next
        oRows.Sort(StringComparer.Ordinal)
        Return oRows
    End Function

    ''' <summary>The online sample's selections (prefix and language as on the file), or Nothing when no server answers.</summary>
    Private Shared Function Online(ByVal p_ServerType As DBServerType, ByVal p_Variable As String, ByVal p_Server As String) As UserSelections
        ' The environment variable, when set and not empty, overrides the default host:port given
        ' by the InlineData.
        Dim sServer As String = Environment.GetEnvironmentVariable(p_Variable)
        If String.IsNullOrEmpty(sServer) Then sServer = p_Server
        Dim oOnline As New UserSelections()
        oOnline.ServerType = p_ServerType
        oOnline.DbName = "devinfo"
        oOnline.DBSource = sServer
        oOnline.UserName = "devinfo"
        oOnline.Password = "devinfo"
        Try
            ' The database listing is only a probe: any exception means no server answers, and the
            ' caller returns without comparing.
            QueryBase.GetDataBases(oOnline.ServerType, oOnline.DbName, oOnline.Password, oOnline.DBSource, oOnline.UserName, True)
        Catch ex As Exception
            Return Nothing
        End Try
        ' The prefix and language come from the Access sample, so both sides read tables with the
        ' same names.
        Dim oOffline As UserSelections = QueryBaseTests.SampleSelections()
        oOnline.DataPrefix = oOffline.DataPrefix
        oOnline.DefaultLanguage = oOffline.DefaultLanguage
        Return oOnline
    End Function

    <Theory>
    <InlineData(DBServerType.MYSQL, "DI5_MARIADB", "127.0.0.1:3306")>
    <InlineData(DBServerType.POSTGRES, "DI5_POSTGRES", "127.0.0.1:5432")>
    Public Sub QueriesGiveTheSameRowsOnMariaDBAndPostgreSQL(ByVal p_ServerType As DBServerType, ByVal p_Variable As String, ByVal p_Server As String)
        Dim oOnline As UserSelections = Online(p_ServerType, p_Variable, p_Server)
        If oOnline Is Nothing Then Return
        Dim oOffline As UserSelections = QueryBaseTests.SampleSelections()
        ' Both sides get identical selections, so any difference in rows comes from the server.
        For Each oSelections As UserSelections In New UserSelections() {oOnline, oOffline}
            oSelections.ShowIUS = True
            oSelections.Indicators = "1,2,4"
            oSelections.Areas = "1,2"
        Next

        ' Each entry is one query run against a QueryBase; the list is replayed on the file and on
        ' the server.
        Dim oCalls As New List(Of Func(Of QueryBase, DataView)) From {
            Function(q) q.Time_Between("2000", "2007", "DESC"),
            Function(q) q.Time_GetAvailable(),
            Function(q) q.Area_GetAutoSelect(1, 0, 2, True, False, True, True, "t"),
            Function(q) q.MDG_Get_IUS_GIds("'IND_NER'", "UNIT_PERCENT", "", ""),
            Function(q) q.Indicator_GetSelections("", True),
            Function(q) q.CAP_Indicator_GetAvailable(-1, True, ClassificationType.Goal),
            Function(q) q.CAP_GetRecommendSource("1,2", "'2005'"),
            Function(q) q.CAP_GetDataView("1,2", "1,2", "'2005','2007'", False, True),
            Function(q) q.MDG_GetDataForSelectedIUS("1", "3,4", "1,4", True, ""),
            Function(q) q.Data_GetIUSTimePeriodAreaWithMultipleSources("", "1,2", "", "1,3", True),
            Function(q) q.Data_GetMostRecentWithRecommendedSource(True, True, "GL"),
            Function(q) q.Data_CAPGetFilteredDataView_Fast_NEW(False),
            Function(q) q.Data_CAPGetLatestAsPerYear("1", "2", "", "", True),
            Function(q) q.MAXDataValue_Between_Two_Years("1", "1", "2000", "2007", True),
            Function(q) q.GetCAPICName("1,2,3", 3, "Goal"),
            Function(q) q.GetDistinctFootnote_NIDs()}
        For iCall As Integer = 0 To oCalls.Count - 1
            ' A fresh QueryBase is built for every call and side; the expected rows must not be
            ' empty, so a call that finds nothing on both sides cannot pass.
            Dim oExpected As List(Of String) = Rows(oCalls(iCall)(New QueryBase(oOffline)))
            Assert.NotEmpty(oExpected)
            Assert.Equal(oExpected, Rows(oCalls(iCall)(New QueryBase(oOnline))))
        Next
    End Sub

    ' The indicator and area screens' searches find names typed in lower case, as on the database
    ' file (LIKE alone minds case on PostgreSQL).
    <Theory>
    <InlineData(DBServerType.MYSQL, "DI5_MARIADB", "127.0.0.1:3306")>
    <InlineData(DBServerType.POSTGRES, "DI5_POSTGRES", "127.0.0.1:5432")>
    Public Sub IndicatorAndAreaSearchesIgnoreCaseOnline(ByVal p_ServerType As DBServerType, ByVal p_Variable As String, ByVal p_Server As String)
        Dim oOnline As UserSelections = Online(p_ServerType, p_Variable, p_Server)
        If oOnline Is Nothing Then Return
        Dim oQuery As New QueryBase(oOnline)
        ' The search text is lower case while the stored name starts with "Under", so the match
        ' has to ignore case.
        Dim oFound As DataView = oQuery.Indicator_GetKeySearch("under", True)
        Assert.Equal(1, oFound.Count)
        Assert.Equal("Under-five mortality rate", oFound(0)("Indicator_Name"))
        ' ShowIUS is changed after the QueryBase is built, and the search is then expected to
        ' return IUS rows with IUSNId, so the selections are taken as read when each query runs.
        oOnline.ShowIUS = True
        oFound = oQuery.Indicator_GetKeySearch("female", True)
        Assert.Equal(1, oFound.Count)
        Assert.Equal(3, CInt(oFound(0)("IUSNId")))
        oFound = oQuery.Area_GetKeySearch("north")
        Assert.Equal(1, oFound.Count)
        Assert.Equal("North", oFound(0)("Area_Name"))
    End Sub

End Class
