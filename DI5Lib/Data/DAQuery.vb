Namespace Global.DI5_DAQuery

    ''' <summary>
    ''' SQL text for the database-level lookups: the databases a file holds
    ''' (DB_Available_Databases) and the languages of one of them ("&lt;prefix&gt;_Language").
    ''' </summary>
    Public Class Queries

#Region " Properties "
        ''' <summary>The AvlDB_Prefix of the open database, without the underscore ("UT").</summary>
        Public Property TablePrefix() As String = ""

        ''' <summary>The data language code, the suffix of the language tables ("_en").</summary>
        Public Property Language() As String = ""
#End Region

#Region " Methods "
        ''' <summary>The databases in the file, the default one first.</summary>
        Public Function DE_GetDatabase() As String
            Return "SELECT AvlDB_Name, AvlDB_Prefix, AvlDB_Default FROM DB_Available_Databases ORDER BY AvlDB_Default DESC, AvlDB_Name"
        End Function

        ''' <summary>
        ''' The languages of the database whose prefix is sPrefix (without the underscore):
        ''' Language_Name, Language_Code, Language_Default; only the default one when bDefaultOnly.
        ''' The table name takes no brackets, so that MySQL and PostgreSQL run it too.
        ''' </summary>
        Public Function GetDefaultLanguages(ByVal sPrefix As String, ByVal bDefaultOnly As Boolean) As String
            Dim sSQL As String = "SELECT Language_Name, Language_Code, Language_Default FROM " & sPrefix & "_Language"
            If bDefaultOnly Then sSQL &= " WHERE Language_Default = true"
            Return sSQL
        End Function

        ''' <summary>The prefix of the default database of a file (scalar).</summary>
        Public Function Import_Prefix() As String
            Return "SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Default = true"
        End Function
#End Region

    End Class

End Namespace
