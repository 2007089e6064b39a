Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The selections are those of the example (CustomReportExample.Program): CAP for North with
''' Utopia as region, 2000/2005/2007; MDG for the five provinces, 1990 against 2007.
''' </summary>
Public Class ReportTests

    ' North has no net enrolment (total) for 2005, so the 2007 value stands in with its year.
    <Fact>
    Public Sub CAPWorkbookHoldsValuesFallbackYearsAndRegionalData()
        Dim oReport As ReportWrapper = SelectCAP(OpenSample(DatabaseWithout("IUSNId=2 AND Area_NId=2 AND TimePeriod_NId=3")))
        Dim sFile As String = oReport.capreport.GenerateReport(Report.ReportFormat.Excel, TempFolder(), Language(), "")

        Dim oBook = OpenBook(sFile)
        Assert.Equal({"CAP Report", "Detailed CAP Report", "Data", "Source", "Keywords"}, SheetNames(oBook))
        Dim oSheet = oBook.GetSheetAt(0)
        Assert.Equal("North Country Profile", Text(oSheet, 1, 1))
        Assert.Equal({"2000", "2005", "2007", "Utopia"}, {Text(oSheet, 2, 1), Text(oSheet, 2, 3), Text(oSheet, 2, 5), Text(oSheet, 1, 7)})

        Dim iPoverty As Integer = FindRow(oSheet, 0, " Population below $1 a day (Percent Total)")
        ' The recommended source's values; Utopia's latest value with its year and footnote number
        Assert.Equal({"29.9", "29.5", "27.5", "24.8", "2007,1"}, {Text(oSheet, iPoverty, 1), Text(oSheet, iPoverty, 3), Text(oSheet, iPoverty, 5), Text(oSheet, iPoverty, 7), Text(oSheet, iPoverty, 8)})
        Dim iEnrolment As Integer = FindRow(oSheet, 0, " Net enrolment ratio in primary education (Percent Total)")
        Assert.Equal({"71.6", "", "79.9", "2007", "79.9", ""}, {Text(oSheet, iEnrolment, 1), Text(oSheet, iEnrolment, 2), Text(oSheet, iEnrolment, 3), Text(oSheet, iEnrolment, 4), Text(oSheet, iEnrolment, 5), Text(oSheet, iEnrolment, 6)})
        ' Rounded to the IUS's 0 decimals
        Dim iMortality As Integer = FindRow(oSheet, 0, " Under-five mortality rate (Deaths per 1000 live births Total)")
        Assert.Equal({"121", "106", "102"}, {Text(oSheet, iMortality, 1), Text(oSheet, iMortality, 3), Text(oSheet, iMortality, 5)})
        Assert.True(FindRow(oSheet, 0, "1.Preliminary estimate") > iMortality)

        ' The data sheet lists the fallback value under its own year
        Dim oData = oBook.GetSheetAt(2)
        Assert.Contains(Enumerable.Range(0, oData.LastRowNum + 1), Function(i) Text(oData, i, 1) = "2007" AndAlso Text(oData, i, 3) = "North" AndAlso Text(oData, i, 4) = "Net enrolment ratio in primary education" AndAlso Text(oData, i, 5) = "79.9")
    End Sub

    ' South has no 1990 poverty value, so its first year falls back to 2000 and its category
    ' changes; Central has no under-five mortality in the last year's range (No Data).
    <Fact>
    Public Sub MDGWorkbookHoldsCategoriesFromTheFormulaFile()
        Dim oReport As ReportWrapper = SelectMDG(OpenSample(DatabaseWithout("(IUSNId=1 AND Area_NId=3 AND TimePeriod_NId=1) OR (IUSNId=5 AND Area_NId=6 AND TimePeriod_NId>2)")))
        Dim dsFormulas As New DataSet()
        dsFormulas.ReadXml(Path.Combine(OutFolder, "Data", "TALMENEX_MDG_FORMULAS.xml"))
        Dim sFile As String = oReport.mdgreport.FillExcel(Report.ReportFormat.DFID, TempFolder(), Language(), dsFormulas, "")

        Dim oBook = OpenBook(sFile)
        Assert.Equal({"MDG Report", "Data", "Source", "Keywords", "Selected Source", "All Sources"}, SheetNames(oBook))
        Dim oSheet = oBook.GetSheetAt(0)
        Assert.Equal("Population below $1 a day,Percent,Total", Text(oSheet, 1, 1))
        Assert.Equal("Under-five mortality rate,Deaths per 1000 live births,Total", Text(oSheet, 1, 5))
        ' 1 met, 2 on track, 3 off track, 4 severely off track, 5 no data
        Dim htExpected As New Dictionary(Of String, String) From {{"North", "33333"}, {"South", "43333"}, {"East", "33333"}, {"West", "23333"}, {"Central", "33335"}}
        For Each sArea As String In htExpected.Keys
            Dim iRow As Integer = FindRow(oSheet, 0, sArea)
            Assert.Equal(htExpected(sArea), String.Concat(Enumerable.Range(1, 5).Select(Function(c) Text(oSheet, iRow, c))))
        Next
        ' The key counts each category per IUS column (No Data negated)
        Dim iKey As Integer = FindRow(oSheet, 0, "Key")
        Assert.Equal({"0", "1", "3", "1", "0"}, Enumerable.Range(iKey + 1, 5).Select(Function(r) Text(oSheet, r, 1)).ToArray)
        Assert.Equal({"0", "0", "4", "0", "-1"}, Enumerable.Range(iKey + 1, 5).Select(Function(r) Text(oSheet, r, 5)).ToArray)

        ' The data sheet keeps the first year that was used
        Dim oData = oBook.GetSheetAt(1)
        Assert.Contains(Enumerable.Range(0, oData.LastRowNum + 1), Function(i) Text(oData, i, 1) = "First Year" AndAlso Text(oData, i, 2) = "2000" AndAlso Text(oData, i, 4) = "South" AndAlso Text(oData, i, 6) = "29.6")
    End Sub

    ' What is saved through the StandardReport.xml template loads back into a new report.
    <Fact>
    Public Sub SavedSelectionsLoadBack()
        Dim sDatabase As String = Path.Combine(OutFolder, "Data", "DevInfo.mdb")
        Dim sTemplate As String = Path.Combine(OutFolder, "Bin", "Templates", "StandardReport.xml")
        Dim sSaved As String = Path.Combine(TempFolder(), "CAP_saved.xml")

        Dim oCAP As CAPReport = SelectCAP(OpenSample(sDatabase)).capreport
        Dim dsTemplate As New DataSet()
        dsTemplate.ReadXml(sTemplate, XmlReadMode.ReadSchema)
        Assert.True(oCAP.SaveSelections(dsTemplate, sSaved))
        Dim dsSaved As New DataSet()
        dsSaved.ReadXml(sSaved)
        Assert.Equal("CAP", dsSaved.Tables("TypeInfo").Rows(0)("Type"))
        Dim oLoaded As CAPReport = New ReportWrapper(OpenSample(sDatabase)).capreport
        Assert.True(oLoaded.LoadSelections(dsSaved, oLoaded.DataHelper.userSelection))
        Assert.Equal(Selections(oCAP), Selections(oLoaded))
        Assert.Equal(oCAP.getSelectedRegionNames, oLoaded.getSelectedRegionNames)

        sSaved = Path.Combine(TempFolder(), "MDG_saved.xml")
        Dim oMDG As MDGReport = SelectMDG(OpenSample(sDatabase)).mdgreport
        dsTemplate = New DataSet()
        dsTemplate.ReadXml(sTemplate, XmlReadMode.ReadSchema)
        Assert.True(oMDG.SaveSelections(dsTemplate, sSaved))
        dsSaved = New DataSet()
        dsSaved.ReadXml(sSaved)
        Dim oLoadedMDG As MDGReport = New ReportWrapper(OpenSample(sDatabase)).mdgreport
        Assert.True(oLoadedMDG.LoadSelections(dsSaved, oLoadedMDG.datahelper.userSelection))
        Assert.Equal(Selections(oMDG), Selections(oLoadedMDG))
        Assert.Equal("1990:1990-2000,2007:2005-2007", oLoadedMDG.FirstYear & ":" & oLoadedMDG.FirstYearStartDate & "-" & oLoadedMDG.FirstYearEndDate & "," & oLoadedMDG.LastYear & ":" & oLoadedMDG.LastYearStartDate & "-" & oLoadedMDG.LastYearEndDate)
    End Sub

    Private Function Selections(ByVal oReport As Report) As String
        Return String.Join(";", {String.Join(",", oReport.Areas.Keys), String.Join(",", oReport.IndicatorsOrIUS.Keys), _
            String.Join(",", oReport.Timeperiods.Select(Function(t) t.Key.Value & ":" & t.Value.FromTimeperiod.Value & "-" & t.Value.ToTimeperiod.Value)), _
            String.Join(",", oReport.Sources.Select(Function(s) s.Key & "=" & s.Value.IUSNid & "#" & s.Value.Timeperiod & "#" & s.Value.AreaName & "#" & s.Value.IcName))})
    End Function

    ' A report written by Save loads back, also once saved again from the loaded copy. A file that
    ' holds another type, or the formula DataSet in its binary form, is refused.
    <Fact>
    Public Sub SavedReportLoadsBackAndOtherTypesAreRefused()
        Dim oMDG As MDGReport = SelectMDG(OpenSample(Path.Combine(OutFolder, "Data", "DevInfo.mdb"))).mdgreport
        Dim dsFormulas As New DataSet()
        dsFormulas.ReadXml(Path.Combine(OutFolder, "Data", "TALMENEX_MDG_FORMULAS.xml"))
        oMDG.FillExcel(Report.ReportFormat.DFID, TempFolder(), Language(), dsFormulas, "")
        Dim sSaved As String = Path.Combine(TempFolder(), "MDG.rpt")
        oMDG.Save(sSaved)
        Dim oLoaded As MDGReport = MDGReport.Load(sSaved, Nothing)
        Assert.Equal(Selections(oMDG), Selections(oLoaded))
        oLoaded.Save(sSaved)
        oLoaded = MDGReport.Load(sSaved, Nothing)
        Assert.Equal(Selections(oMDG), Selections(oLoaded))
        Assert.Equal(oMDG.dataSheet.DataArray.Cast(Of String), oLoaded.dataSheet.DataArray.Cast(Of String))

        Dim sOther As String = Path.Combine(TempFolder(), "Other.rpt")
        For Each oOther As Object In {New ArrayList From {"North"}, dsFormulas}
            dsFormulas.RemotingFormat = SerializationFormat.Binary
            Using oStream As New FileStream(sOther, FileMode.Create)
                Dim oFormatter As New BinaryFormatter()
                oFormatter.Serialize(oStream, oOther)
            End Using
            Assert.Throws(Of SerializationException)(Function() MDGReport.Load(sOther, Nothing))
        Next
    End Sub

    ' One row per source for each IUS, area and year (or the year it falls back to), the
    ' recommended source ticked; the region's latest values follow.
    <Fact>
    Public Sub SourceDataViewOffersTheRecommendedSourceOfEachValue()
        Dim oCAP As CAPReport = SelectCAP(OpenSample(DatabaseWithout("IUSNId=2 AND Area_NId=2 AND TimePeriod_NId=3"))).capreport
        Dim dvSources As DataView = oCAP.SourceDataView

        Dim drTicked = dvSources.Cast(Of DataRowView).Where(Function(r) CBool(r("checkboxvalue"))).ToList
        Assert.All(drTicked, Sub(r) Assert.Equal("NSO_Household Survey 2005", r("IC_Name")))
        Assert.All(drTicked, Sub(r) Assert.True(CBool(r("RECOMMENDEDSOURCE"))))
        Dim sEnrolment = dvSources.Cast(Of DataRowView).Where(Function(r) r("IUSNID").ToString = "2" AndAlso r("Area_Name").ToString = "North").Select(Function(r) r("TimePeriod") & "=" & r("IC_Name")).ToArray
        Assert.Equal({"2000=NSO_Household Survey 2005", "2007=NSO_Household Survey 2005", "2007=UNICEF_MICS 2006"}, sEnrolment.OrderBy(Function(s) s).ToArray)
        Assert.Contains(dvSources.Cast(Of DataRowView), Function(r) r("Area_Name").ToString = "Utopia" AndAlso r("TimePeriod").ToString = "2007" AndAlso r("DATA_VALUE").ToString = "24.8")
    End Sub

End Class
