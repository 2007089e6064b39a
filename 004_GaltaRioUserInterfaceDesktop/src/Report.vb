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
    ''' The Data_NIds (comma-separated) of a standard report file's data (the datanid its
    ''' table saved with the user's selections).
    ''' </summary>
    Public Shared Function GetDataNIdsFromStandardReport(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections) As String
        Return New DI5_INIFile.DI5_IniFileReader(sReportFile).GetIniValue("userselections", "datanid")
    End Function

    ''' <summary>
    ''' The Data_NIds (comma-separated) of the rows of oDataTable that a CAP or MDG report file
    ''' holds: their indicator among the report's IUS (the indicator GId, before any "||") and,
    ''' when the report names areas, their area among them.
    ''' </summary>
    Public Shared Function GetDataNIdsFromCustomReport(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections, ByVal oDataTable As DataTable) As String
        Dim oReport As New DataSet
        oReport.ReadXml(sReportFile)
        Dim oIndicators As New ArrayList, oAreas As New ArrayList, oNIds As New ArrayList
        For Each oRow As DataRow In oReport.Tables("IUS").Rows
            oIndicators.Add(Split(oRow("IndicatorGid").ToString, "||")(0).Trim)
        Next
        If oReport.Tables.Contains("Area") Then
            For Each oRow As DataRow In oReport.Tables("Area").Rows
                oAreas.Add(oRow("Areaname").ToString)
            Next
        End If
        For Each oRow As DataRow In oDataTable.Rows
            If oIndicators.Contains(oRow("Indicator_GId").ToString) AndAlso (oAreas.Count = 0 OrElse oAreas.Contains(oRow("Area_Name").ToString)) Then
                oNIds.Add(oRow("Data_NId").ToString)
            End If
        Next
        Return String.Join(",", CType(oNIds.ToArray(GetType(String)), String()))
    End Function

    ''' <summary>
    ''' Sets the IUS, areas and time periods of oUserSelections to those of a saved report file
    ''' found in the open database (by their GIds, area IDs and periods); True when the data
    ''' view then holds data. (bAsk: the reports screen's own run passes True, its data-view
    ''' link False; nothing here asks.)
    ''' </summary>
    Public Shared Function SetUserSelectonFromReports(ByVal sReportFile As String, ByVal oUserSelections As Galtario.Userinterface.Queries.UserSelections, ByVal bAsk As Boolean) As Boolean
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(sReportFile)
        Dim oQuery As New Galtario.Userinterface.Queries.QueryBase(oUserSelections)
        Dim sIndicators As String = "", sAreas As String = "", sTime As String = ""
        For Each oRow As DataRowView In oQuery.Report_GetNIDs("IUSGId{[(#~#)]}" & oIni.GetIniValue("selections", "ius_gids"))
            sIndicators &= IIf(sIndicators = "", "", ",") & oRow("NId").ToString
        Next
        For Each sAreaId As String In Split(oIni.GetIniValue("selections", "area_ids"), "{[#]}")
            For Each oRow As DataRowView In oQuery.Area_GetByAreaId(sAreaId)
                sAreas &= IIf(sAreas = "", "", ",") & oRow("Area_NId").ToString
            Next
        Next
        For Each sPeriod As String In Split(oIni.GetIniValue("selections", "timeperiod_values"), "{[#]}")
            For Each oRow As DataRowView In oQuery.Time_GetByPeriod(sPeriod)
                sTime &= IIf(sTime = "", "", ",") & oRow("TimePeriod_NId").ToString
            Next
        Next
        oUserSelections.Indicators = sIndicators
        oUserSelections.ShowIUS = True
        oUserSelections.Areas = sAreas
        oUserSelections.Time = sTime
        Return sIndicators <> "" AndAlso oQuery.Data_GetDataNID_Fast().Count > 0
    End Function

End Class
