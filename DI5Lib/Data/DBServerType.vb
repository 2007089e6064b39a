Namespace Global.DI5_DB

    ''' <summary>
    ''' Database server types. The values are stored as numbers (pref.xml servertype, the
    ''' onlinedb db&lt;n&gt;.data_type keys, DI5UI.xml db_server_types, saved report files), so
    ''' they must not be reordered: 0 SQL Server, 1 Access (file), 2 Oracle, 3 MySQL, 4 PostgreSQL.
    ''' </summary>
    Public Enum DBServerType
        SQL_Server = 0
        ACCESS = 1
        ORACLE = 2
        MYSQL = 3
        POSTGRES = 4
        IBMDB2 = 5
        ODBC = 6
        FOXPRO = 7
        FILE_SYSTEM = 8
    End Enum

End Namespace
