''' <summary>
''' Saved reports: their kinds, and the data of a saved report found again in the open database
''' (frmData's import of a report).
''' </summary>
Public Class Report

    Public Enum ReportType
        Standard = 0
        CAP = 1
        MDG = 2
    End Enum

    ''' <summary>
    ''' The Data_NIds (comma-separated) of a standard report file's data in the database of
    ''' oUserSelections. Its behaviour comes with the reports screens ([004-table]).
    ''' </summary>
    Public Shared Function GetDataNIdsFromStandardReport(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections) As String
        Return ""
    End Function

    ''' <summary>
    ''' The Data_NIds (comma-separated) of a CAP or MDG report file's data among the rows of
    ''' oDataTable. Its behaviour comes with the reports screens ([004-table]).
    ''' </summary>
    Public Shared Function GetDataNIdsFromCustomReport(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections, ByVal oDataTable As DataTable) As String
        Return ""
    End Function

    ''' <summary>
    ''' Sets the selections of oUserSelections from a saved report file (with bAsk, asking
    ''' first); True when the report's data were found. Its behaviour comes with the reports
    ''' screens ([004-table]).
    ''' </summary>
    Public Shared Function SetUserSelectonFromReports(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections, ByVal bAsk As Boolean) As Boolean
        Return False
    End Function

End Class
