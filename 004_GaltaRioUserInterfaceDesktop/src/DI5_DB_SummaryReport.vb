Namespace Global.DI5_DB_SummaryReport

    ''' <summary>
    ''' The database summary report (.xls) of the open database: what the database holds, written
    ''' to diprop_FileDestination; progress is reported through DI_ProcessAt (0 to 100).
    ''' Declared here with the members the main menu sets; the report's behaviour comes with
    ''' [004-data] (job M23).
    ''' </summary>
    Public Class DI5_DB_SummaryReport

        Public Event DI_ProcessAt(ByVal iProcessAt As Integer)

        Public Property diprop_Database_type As Integer
        Public Property diprop_DatabaseSource As String = ""
        Public Property diprop_Database_Name As String = ""
        Public Property diprop_Database_User As String = ""
        Public Property diprop_Database_Password As String = ""
        Public Property diprop_Database_Language_code As String = ""
        Public Property diprop_Database_Prefix As String = ""
        Public Property diprop_LanguageFile As String = ""
        Public Property diprop_FontName As String = ""
        Public Property diprop_FontSize As Integer
        Public Property diprop_FileDestination As String = ""

        ''' <summary>Writes the report; with bOpen the workbook is opened afterwards.</summary>
        Public Sub dimet_GetSummaryReport(ByVal bOpen As Boolean)
        End Sub

    End Class

End Namespace
