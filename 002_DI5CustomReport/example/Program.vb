''' <summary>
''' Writes the CAP and the MDG workbook for one selection on the sample database, taking the steps
''' the CAP and MDG wizards take (database, areas, regions, indicators, time periods and ranges,
''' sources, report).
''' Usage: CustomReportExample.exe app-folder database-file output-folder
''' </summary>
Public Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length < 3 Then
            Console.WriteLine("usage: CustomReportExample <app folder> <database file> <output folder>")
            Return 1
        End If
        Dim sAppPath As String = IO.Path.GetFullPath(args(0))
        Dim oLanguage As Xml.XmlDocument = Utility.GetLanguageFile(IO.Path.Combine(sAppPath, "Language") & IO.Path.DirectorySeparatorChar, "DI_English [en]")
        Dim dsFormulas As New DataSet()
        dsFormulas.ReadXml(IO.Path.Combine(sAppPath, "Data", "TALMENEX_MDG_FORMULAS.xml"))

        Console.WriteLine("CAP workbook: " & SelectCAP(OpenSample(args(1))).capreport.GenerateReport(Report.ReportFormat.Excel, OutputFolder(args(2), "CAP"), oLanguage, ""))
        Console.WriteLine("MDG workbook: " & SelectMDG(OpenSample(args(1))).mdgreport.FillExcel(Report.ReportFormat.DFID, OutputFolder(args(2), "MDG"), oLanguage, dsFormulas, ""))
        Return 0
    End Function

    ''' <summary>
    ''' The offline database, opened as the wizards open it.
    ''' </summary>
    Function OpenSample(ByVal sDBFile As String) As UserSelections
        Dim oSelection As New UserSelections()
        oSelection.DefaultLanguage = "_en"
        oSelection.DbName = IO.Path.GetFullPath(sDBFile)
        oSelection.DBSource = ""
        oSelection.UserName = "admin"
        oSelection.ServerType = DBServerType.ACCESS
        oSelection.Password = "<DB_PASSWORD>"
        Dim oRow As DataRow = QueryBase.GetDataBases(DBServerType.ACCESS, oSelection.DbName, oSelection.Password, oSelection.DBSource, oSelection.UserName, True).Table.Rows(0)
        oSelection.DataPrefix = oRow("AvlDB_Prefix").ToString & "_"
        oSelection.SelectedDbName = oRow("AvlDB_Name").ToString
        oSelection.ShowIUS = True
        Return oSelection
    End Function

    ''' <summary>
    ''' CAP: the country profile of North (area 2) with Utopia (area 1) as its region, every IUS,
    ''' the years 2000, 2005 and 2007 with their fallback ranges, under-five mortality rounded.
    ''' </summary>
    Function SelectCAP(ByVal oSelection As UserSelections) As ReportWrapper
        Dim oReport As New ReportWrapper(oSelection)
        With oReport.capreport
            .DataHelper.userSelection.Areas = "2"
            .SaveSelectedAreas("2")
            oReport.RegionNid = "1"
            .SaveSelectedRegion(oReport.RegionNid)
            .IndicatorNidWithRoundOff = New Hashtable()
            .IndicatorNidWithRoundOff.Add("5", "0")
            .DataHelper.userSelection.Indicators = "1,2,3,4,5"
            .SaveSelectedIndicators()
            .SaveSelectedTimeperiods("2000,2005,2007")
            .Timeperiods.Clear()
            AddTimeperiod(oReport.capreport, .DataHelper, "2000", "1990", "2005")
            AddTimeperiod(oReport.capreport, .DataHelper, "2005", "2000", "2007")
            AddTimeperiod(oReport.capreport, .DataHelper, "2007", "2005", "2007")
            TickSources(oReport.capreport, .SourceDataView)
        End With
        Return oReport
    End Function

    ''' <summary>
    ''' MDG: the five provinces, every IUS, 1990 (range 1990-2000) against 2007 (range 2005-2007),
    ''' the default traffic lights.
    ''' </summary>
    Function SelectMDG(ByVal oSelection As UserSelections) As ReportWrapper
        Dim oReport As New ReportWrapper(oSelection)
        With oReport.mdgreport
            .datahelper.userSelection.Areas = "2,3,4,5,6"
            For Each drv As DataRowView In .datahelper.getSelectedArea(.datahelper.userSelection.Areas)
                .Areas.Add(drv("Area_Nid").ToString, New Area(drv("Area_Gid").ToString, drv("Area_Name").ToString, drv("Area_ID").ToString, CInt(drv("Area_Nid")), CInt(drv("Area_Level"))))
            Next
            .datahelper.userSelection.Indicators = "1,2,3,4,5"
            .datahelper.setQueryBase()
            For Each drv As DataRowView In .datahelper.getSelectedIndicator(False)
                .IndicatorsOrIUS.Add(CInt(drv("IUSNid")), New IUS(drv("Indicator_Name").ToString, drv("Indicator_Gid").ToString, CInt(drv("Indicator_Nid")), _
                    drv("Unit_Name").ToString, drv("Unit_Gid").ToString, CInt(drv("Unit_Nid")), drv("Subgroup_Val").ToString, drv("Subgroup_Val_Gid").ToString, CInt(drv("Subgroup_Val_Nid"))))
            Next
            AddTimeperiod(oReport.mdgreport, .datahelper, "1990", "1990", "2000")
            AddTimeperiod(oReport.mdgreport, .datahelper, "2007", "2005", "2007")
            TickSources(oReport.mdgreport, .SourceDataView)
        End With
        Return oReport
    End Function

    ''' <summary>
    ''' Time range step: the year with the range its value may fall back to.
    ''' </summary>
    Sub AddTimeperiod(ByVal oReport As Report, ByVal oDataHelper As DataHelper, ByVal sYear As String, ByVal sFrom As String, ByVal sTo As String)
        oReport.Timeperiods.Add(GetTimeperiod(oDataHelper, sYear), New TimeRange(GetTimeperiod(oDataHelper, sFrom), GetTimeperiod(oDataHelper, sTo)))
    End Sub

    Function GetTimeperiod(ByVal oDataHelper As DataHelper, ByVal sTimeperiod As String) As Timeperiod
        Dim dvTime As DataView = oDataHelper.GetTimeByPeriod(sTimeperiod)
        Return New Timeperiod(CInt(dvTime(0)("Timeperiod_Nid")), dvTime(0)("Timeperiod").ToString)
    End Function

    ''' <summary>
    ''' Source step: keeps the ticked source (the recommended one) of each IUS, period and area.
    ''' </summary>
    Sub TickSources(ByVal oReport As Report, ByVal dvSources As DataView)
        Dim htSelected As New Hashtable
        oReport.Sources.Clear()
        For Each drv As DataRowView In dvSources
            Dim sKey As String = drv("IUSNID") & "#" & drv("TimePeriod") & "#" & drv("Area_Name")
            If CBool(drv("checkboxvalue")) AndAlso Not htSelected.ContainsKey(sKey) Then
                htSelected.Add(sKey, drv("IC_Name"))
                oReport.Sources.Add(CInt(drv("DATA_NID")), New Source(CInt(drv("IUSNID")), drv("IUSGID").ToString, drv("Area_Name").ToString, drv("AREAID").ToString, drv("AREAGID").ToString, _
                    drv("TimePeriod").ToString, drv("IC_Name").ToString, CInt(drv("DATA_NID")), drv("DATA_VALUE").ToString, CBool(drv("RECOMMENDEDSOURCE"))))
            End If
        Next
    End Sub

    Function OutputFolder(ByVal sOutPath As String, ByVal sReport As String) As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetFullPath(sOutPath), sReport)
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

End Module
