Imports DI5_DB

Public Class DataBaseTests

    ' The offline start of 001/005/006: open the file as Access, find its default database and
    ' its languages through DI5_DAQuery.
    <Fact>
    Public Sub OpensSampleFileAndReadsDatabaseAndLanguage()
        ' A separate file per test keeps the rows inserted below out of the other tests.
        Dim sFile As String = ScratchDatabase()
        Using oDB As New DataBase(DBServerType.ACCESS, sFile, "<DB_PASSWORD>", "", "")
            Dim oQueries As New DI5_DAQuery.Queries()
            ' The first row of DE_GetDatabase is the default database, whose prefix names the
            ' tables.
            Dim oRow As DataRow = oDB.ExecuteDataset(oQueries.DE_GetDatabase()).Tables(0).Rows(0)
            Assert.Equal("UT", oRow("AvlDB_Prefix").ToString())
            ' Import_Prefix returns the prefix without its underscore; appending "_" gives UT_,
            ' the start of every table name here.
            Assert.Equal("UT_", oDB.ExecuteScalar(oQueries.Import_Prefix()) & "_")
            ' TablePrefix must be set before GetDefaultLanguages so its query targets the UT_
            ' tables.
            oQueries.TablePrefix = oRow("AvlDB_Prefix").ToString()
            Dim oLanguages As DataView = oDB.ExtractDataView(oQueries.GetDefaultLanguages(oQueries.TablePrefix, False))
            Dim aoDefault() As DataRow = oLanguages.Table.Select("Language_Default = true")
            ' The code keeps its leading underscore ("_en"), the same suffix as in
            ' UT_Indicator_en.
            Assert.Equal("_en", aoDefault(0)("Language_Code").ToString())
        End Using
    End Sub

    ' The Access-only SQL that 004's import (frmCalculates) and export (ExportData) run.
    <Fact>
    Public Sub RewritesAccessSyntaxForTheFileStandIn()
        Dim sFile As String = ScratchDatabase()
        Using oDB As New DataBase(DBServerType.ACCESS, sFile, "<access-db-password>", "", "")
            oDB.ExecuteNonQuery("INSERT INTO UT_Indicator_en (Indicator_Name,Indicator_GId,Indicator_Global) VALUES ('New','NEW_GID',FALSE) ")
            ' @@IDENTITY returns the AutoNumber of this connection's last insert, the row just
            ' added.
            Dim iNId As Integer = CInt(oDB.ExecuteScalar("SELECT @@IDENTITY"))
            Assert.Equal("NEW_GID", oDB.ExecuteScalar("SELECT Indicator_GId FROM UT_Indicator_en WHERE Indicator_NId=" & iNId))

            ' The #…# date literal is read month first, so #03/07/2004# becomes 7 March 2004, as
            ' asserted below.
            oDB.ExecuteNonQuery("INSERT INTO UT_Data (IUSNId,TimePeriod_NId,Area_NId,Data_Value,Start_Date,End_Date,FootNote_NId,Source_NId) VALUES(1,1,1,'12.5 est',#03/07/2004#,#12/31/2004#,-1,11)")
            Dim oRow As DataRow = oDB.ExtractDataView("SELECT Start_Date, Data_Value FROM UT_Data WHERE Data_NId=" & oDB.ExecuteScalar("SELECT @@Identity")).Table.Rows(0)
            Assert.Equal(New Date(2004, 3, 7), CDate(oRow("Start_Date")))
            ' val() of Access, as frmDataFilters.MakeNumericData uses it.
            Assert.Equal(1, oDB.ExtractDataView("SELECT Data_NId FROM UT_Data WHERE val(Data_Value) = 12.5").Count)

            ' SELECT INTO, run through ExecuteScalar, creates _Data as a copy of UT_Data with an
            ' added constant column.
            oDB.ExecuteScalar("SELECT *, 0 as Indicator_NId INTO _Data FROM UT_Data")
            ' 141 includes the row inserted above.
            Assert.Equal(141L, CLng(oDB.ExecuteScalar("SELECT count(*) FROM [_Data]")))
            ' The copy is dropped so the scratch file ends as it began, apart from the inserts.
            oDB.ExecuteScalar("DROP table [_Data]")

            Assert.Equal(2, oDB.ExtractDataView("SELECT TOP 2 Area_Name FROM UT_Area_en ORDER BY Area_NId").Count)
        End Using
    End Sub

    ' IsGaltaRio5Database and ConnectDB count on a failed open throwing.
    <Fact>
    Public Sub MissingFileOrUnknownServerFailsToOpen()
        ' The constructor throws before Dispose is reached; ThrowsAny accepts any exception type.
        Assert.ThrowsAny(Of Exception)(Sub() Call New DataBase(DBServerType.ACCESS, Path.Combine(Path.GetTempPath(), "missing.mdb"), "", "", "").Dispose())
        Assert.ThrowsAny(Of Exception)(Sub() Call New DataBase(DBServerType.ORACLE, "x", "", "127.0.0.1", "").Dispose())
    End Sub

    ' The online branch of 005/006 frmSelectDatabase: the [onlinedb] entry of Pref.xml opens the
    ' sample database loaded into MariaDB by .ci/run.
    <Fact>
    Public Sub OpensOnlineDatabaseFromPrefEntry()
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(OutFolder(), "pref.xml"))
        ' The data type is stored as an integer and cast straight to DBServerType.
        Dim eType As DBServerType = CType(CInt(oPref.GetIniValue("onlinedb", "db1.data_type")), DBServerType)
        ' The source is given as host:port, joining data_source and Port.
        Dim sSource As String = oPref.GetIniValue("onlinedb", "db1.data_source") & ":" & oPref.GetIniValue("onlinedb", "db1.Port")
        ' The arguments go in the same order as for Access: type, database name, password, source,
        ' user.
        Using oDB As New DataBase(eType, oPref.GetIniValue("onlinedb", "db1.name"), oPref.GetIniValue("onlinedb", "db1.pwd"), sSource, oPref.GetIniValue("onlinedb", "db1.uid"))
            ' The stored MYSQL type selects a MySqlConnection.
            Assert.IsType(Of MySql.Data.MySqlClient.MySqlConnection)(oDB.GetConnection())
            Assert.Equal("UT", oDB.ExecuteScalar(New DI5_DAQuery.Queries().Import_Prefix()).ToString())
            ' ExecuteNonQuery returns the number of affected rows, one for this insert.
            Assert.Equal(1, oDB.ExecuteNonQuery("INSERT INTO UT_FootNote_en (FootNote, FootNote_GId) VALUES ('Test note','FN_TEST')"))
            Dim iNId As Integer = CInt(oDB.ExecuteScalar("SELECT @@IDENTITY"))
            Assert.Equal("Test note", oDB.ExecuteScalar("SELECT FootNote FROM UT_FootNote_en WHERE FootNote_NId=" & iNId))
            ' The row is deleted so the shared server database ends as it began.
            oDB.ExecuteNonQuery("DELETE FROM UT_FootNote_en WHERE FootNote_NId=" & iNId)
        End Using
    End Sub

End Class
