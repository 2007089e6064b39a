Namespace Global.DI5_DB

    ''' <summary>
    ''' One open connection to a DevInfo database and the calls the parts run through it.
    ''' Access (.mdb) files: the Jet engine can't be had here, so its stand-in is SQLite
    ''' (Mono.Data.Sqlite). The file is opened as a SQLite database and the Access-only syntax
    ''' the parts' SQL uses is rewritten before it runs (see AccessToSQLite).
    ''' MySQL through MySql.Data, PostgreSQL through Npgsql, SQL Server through SqlClient.
    ''' </summary>
    Public Class DataBase
        Implements IDisposable

#Region " Variables "
        Private meServerType As DBServerType
        Private moConnection As Common.DbConnection
        Private Shared mbSQLiteFunctions As Boolean = False
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Opens the connection. sDatabase is the file for Access, otherwise the database name;
        ''' sServer may carry the port as "host:port". Throws when the database can't be opened.
        ''' </summary>
        Public Sub New(ByVal eServerType As DBServerType, ByVal sDatabase As String, ByVal sPassword As String, _
                       ByVal sServer As String, ByVal sUserName As String)
            Dim sHost As String = If(sServer, "")
            Dim sPort As String = ""
            If sHost.Contains(":") Then
                sPort = sHost.Substring(sHost.IndexOf(":") + 1)
                sHost = sHost.Substring(0, sHost.IndexOf(":"))
            End If
            meServerType = eServerType
            Select Case eServerType
                Case DBServerType.ACCESS, DBServerType.FILE_SYSTEM
                    ' The Jet password has no SQLite counterpart; the file is not encrypted.
                    If Not mbSQLiteFunctions Then
                        Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(AccessVal))
                        mbSQLiteFunctions = True
                    End If
                    moConnection = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & sDatabase.Replace("\", "/") & ";FailIfMissing=True")
                Case DBServerType.MYSQL
                    moConnection = New MySql.Data.MySqlClient.MySqlConnection("Server=" & sHost & ";" & If(sPort.Length > 0, "Port=" & sPort & ";", "") & _
                        "Database=" & sDatabase & ";Uid=" & sUserName & ";Pwd=" & sPassword & ";SslMode=None")
                Case DBServerType.POSTGRES
                    moConnection = New Npgsql.NpgsqlConnection("Host=" & sHost & ";" & If(sPort.Length > 0, "Port=" & sPort & ";", "") & _
                        "Database=" & sDatabase & ";Username=" & sUserName & ";Password=" & sPassword)
                Case DBServerType.SQL_Server
                    moConnection = New SqlClient.SqlConnection("Data Source=" & sHost & If(sPort.Length > 0, "," & sPort, "") & _
                        ";Initial Catalog=" & sDatabase & ";User ID=" & sUserName & ";Password=" & sPassword)
                Case Else
                    Throw New NotSupportedException("No data provider for server type " & eServerType.ToString())
            End Select
            moConnection.Open()
        End Sub
#End Region

#Region " Methods "
        ''' <summary>The open connection (a SqliteConnection for Access files).</summary>
        Public Function GetConnection() As Common.DbConnection
            Return moConnection
        End Function

        Public Function ExecuteDataset(ByVal sSQL As String) As DataSet
            Dim oDataSet As New DataSet
            Using oCommand As Common.DbCommand = CreateCommand(sSQL)
                Using oAdapter As Common.DbDataAdapter = CreateAdapter(oCommand)
                    oAdapter.Fill(oDataSet)
                End Using
            End Using
            Return oDataSet
        End Function

        ''' <summary>The first table of the result as a DataView.</summary>
        Public Function ExtractDataView(ByVal sSQL As String) As DataView
            Return ExecuteDataset(sSQL).Tables(0).DefaultView
        End Function

        Public Function ExecuteScalar(ByVal sSQL As String) As Object
            Using oCommand As Common.DbCommand = CreateCommand(sSQL)
                Return oCommand.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery(ByVal sSQL As String) As Integer
            Using oCommand As Common.DbCommand = CreateCommand(sSQL)
                Return oCommand.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not moConnection Is Nothing Then
                moConnection.Dispose()
                moConnection = Nothing
            End If
        End Sub

        Private Function CreateCommand(ByVal sSQL As String) As Common.DbCommand
            Dim oCommand As Common.DbCommand = moConnection.CreateCommand()
            If TypeOf moConnection Is Mono.Data.Sqlite.SqliteConnection Then sSQL = AccessToSQLite(sSQL)
            oCommand.CommandText = sSQL
            Return oCommand
        End Function

        Private Function CreateAdapter(ByVal oCommand As Common.DbCommand) As Common.DbDataAdapter
            Select Case True
                Case TypeOf oCommand Is Mono.Data.Sqlite.SqliteCommand
                    Return New Mono.Data.Sqlite.SqliteDataAdapter(CType(oCommand, Mono.Data.Sqlite.SqliteCommand))
                Case TypeOf oCommand Is MySql.Data.MySqlClient.MySqlCommand
                    Return New MySql.Data.MySqlClient.MySqlDataAdapter(CType(oCommand, MySql.Data.MySqlClient.MySqlCommand))
                Case TypeOf oCommand Is Npgsql.NpgsqlCommand
                    Return New Npgsql.NpgsqlDataAdapter(CType(oCommand, Npgsql.NpgsqlCommand))
                Case Else
                    Return New SqlClient.SqlDataAdapter(CType(oCommand, SqlClient.SqlCommand))
            End Select
        End Function

        ''' <summary>
        ''' Rewrites the Access-only syntax of the parts' SQL for SQLite:
        ''' SELECT @@IDENTITY -> last_insert_rowid(); SELECT ... INTO t FROM ... -> CREATE TABLE t AS
        ''' SELECT ... FROM ...; #MM/dd/yyyy# date literals -> 'yyyy-MM-dd'; SELECT [DISTINCT] TOP n
        ''' ... -> SELECT [DISTINCT] ... LIMIT n; DELETE * FROM -> DELETE FROM. Access's Val() is a SQLite
        ''' function (AccessVal).
        ''' </summary>
        Public Shared Function AccessToSQLite(ByVal sSQL As String) As String
            Dim oMatch As Text.RegularExpressions.Match
            sSQL = Text.RegularExpressions.Regex.Replace(sSQL, "@@IDENTITY", "last_insert_rowid()", Text.RegularExpressions.RegexOptions.IgnoreCase)
            sSQL = Text.RegularExpressions.Regex.Replace(sSQL, "^(\s*DELETE)\s+\*\s+(FROM\s)", "$1 $2", Text.RegularExpressions.RegexOptions.IgnoreCase)
            sSQL = Text.RegularExpressions.Regex.Replace(sSQL, "#(\d{1,2})/(\d{1,2})/(\d{4})#", _
                Function(m As Text.RegularExpressions.Match) "'" & m.Groups(3).Value & "-" & m.Groups(1).Value.PadLeft(2, "0"c) & "-" & m.Groups(2).Value.PadLeft(2, "0"c) & "'")
            oMatch = Text.RegularExpressions.Regex.Match(sSQL, "^\s*SELECT\s+(.+?)\s+INTO\s+(\[[^\]]+\]|\S+)\s+(FROM\s.+)$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
            If oMatch.Success Then
                sSQL = "CREATE TABLE " & oMatch.Groups(2).Value & " AS SELECT " & oMatch.Groups(1).Value & " " & oMatch.Groups(3).Value
            End If
            oMatch = Text.RegularExpressions.Regex.Match(sSQL, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+(.+?)\s*;?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
            If oMatch.Success Then
                sSQL = oMatch.Groups(1).Value & oMatch.Groups(3).Value & " LIMIT " & oMatch.Groups(2).Value
            End If
            Return sSQL
        End Function
#End Region

    End Class

    ''' <summary>Access's Val(): the number at the start of the text (0 when there is none).</summary>
    <Mono.Data.Sqlite.SqliteFunction(Name:="val", Arguments:=1, FuncType:=Mono.Data.Sqlite.FunctionType.Scalar)> _
    Public Class AccessVal
        Inherits Mono.Data.Sqlite.SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return Microsoft.VisualBasic.Conversion.Val(args(0).ToString())
        End Function
    End Class

End Namespace
