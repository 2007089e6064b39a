Imports SpreadsheetGear
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Threading
Imports System.Xml
Imports GaltaRio
Imports Galtario.Utility
Imports Galtario.Userinterface
Imports Galtario.Userinterface.Queries

''' <summary>
''' Rates each selected area against each selected indicator/unit/subgroup (IUS) using a first and a
''' last reference period, and saves the result as an Excel workbook or an MHT file. GenerateRanges
''' turns each reference period and its range into an ordered list of fallback periods, and
''' DataHelper queries fill DV with data for all of them. MakeArrayUsingDataView picks the
''' first-year and last-year values, runs the IUS formula and stores a category from 1 to 5, which
''' FillExcel colours and counts with TrafficLights. Selections are saved and loaded as XML through
''' SaveSelections/LoadSelections, and the whole object as binary through Save/Load. DV and
''' DVRecommendedSource are not serialized, so they must be queried again before use.
''' </summary>
<Serializable()> _
Public Class MDGReport
    Inherits Report


#Region " Events "
    ''' <summary>
    ''' Raised with 1 once per area-indicator pair in MakeArrayUsingDataView and once per grid row
    ''' written in FillExcel; the listener decides how to apply it.
    ''' </summary>
    Public Event SetProgressBarValue(ByVal value As Integer)
    ''' <summary>
    ''' Raised once by MakeArrayUsingDataView before its cell loop, with 0 and a step count sized
    ''' from the number of areas and indicators.
    ''' </summary>
    Public Event SetProgressBar(ByVal maxValue As Integer, ByVal minValue As Integer)
    ''' <summary>
    ''' Raised by FillExcel as its last step before it returns the output path.
    ''' </summary>
    Public Event HideProgressBar()
#End Region


#Region " Attributes "
    ''' <summary>
    ''' Data rows for the selected IUS, areas and every period in the generated ranges. FillExcel or
    ''' GetSourceDataView fills it, and GetFirstYearValue, GetLastYearValue and
    ''' insertIntoSourceTable read it. Because it is not serialized, a loaded report must run one of
    ''' those two methods before the lookups can work.
    ''' </summary>
    <NonSerialized()> Private DV As DataView
    ''' <summary>
    ''' Recommended-source rows for the selected areas, queried together with DV.
    ''' GetRecommendedSource reads its table, so it must be set before AddToTable runs.
    ''' </summary>
    <NonSerialized()> Private DVRecommendedSource As DataView
    Public ArrayForDataSheet As Object
    Public datahelper As DataHelper
    ''' <summary>
    ''' Holds the loaded formulas. MakeArrayUsingDataView loads them from the formula DataSet, then
    ''' asks for each IUS whether a formula applies.
    ''' </summary>
    Private formula As New Formula
    ''' <summary>
    ''' Working values for one cell: first and last value and year, and the CAT1 to CAT4 flags. They
    ''' are reset for each area-indicator pair.
    ''' </summary>
    Private formulaValues As New FormulaValues
    ''' <summary>
    ''' Distinct source names used by the data-sheet rows, with each name as both key and value.
    ''' FillExcel lists the values on the source sheet.
    ''' </summary>
    Private _sourcesUsed As New Hashtable
    ''' <summary>
    ''' Counts of category values for the grid row FillExcel is writing, keyed by the value string.
    ''' The counts are cleared after each row.
    ''' </summary>
    Private _totals As New Hashtable
    Private _sourceDataTable As DataTable
    ''' <summary>
    ''' Comma list of the quoted periods from every generated range. It is rebuilt from scratch
    ''' before each data query, so the query also covers the fallback periods.
    ''' </summary>
    Private timeperiodsWithQuotes As String = String.Empty
#End Region

#Region " Properties "

    ''' <summary>
    ''' The table of candidate sources built by GetSourceDataView, one row per matching data row.
    ''' </summary>
    Public Property SourceDataTable() As DataTable
        Get
            Return _sourceDataTable
        End Get
        Set(ByVal value As DataTable)
            _sourceDataTable = value
        End Set
    End Property

    Public Property Totals() As Hashtable
        Get
            Return _totals
        End Get
        Set(ByVal value As Hashtable)
            _totals = value
        End Set
    End Property

    Public Property SourcesUsed() As Hashtable
        Get
            Return _sourcesUsed
        End Get
        Set(ByVal value As Hashtable)
            _sourcesUsed = value
        End Set
    End Property

    Public Property userSelection() As Queries.UserSelections
        Get
            Return datahelper.userSelection
        End Get
        Set(ByVal value As Queries.UserSelections)
            ' The setter builds a new DataHelper from the selection, so any state held by the
            ' previous helper is dropped.
            datahelper = New DataHelper(value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Installs the five default traffic lights. LoadSelections or importTrafficLight can replace
    ''' them later.
    ''' </summary>
    Public Sub New(ByVal userSelection As Queries.UserSelections, ByVal globalObjects As GlobalObjects)
        datahelper = New DataHelper(userSelection)
        Me.globalObjects = globalObjects
        setDefaultTrafficLights()
    End Sub

    ''' <summary>
    ''' Collects the data-sheet rows. MakeArrayUsingDataView sizes and fills its array, and
    ''' FillExcel copies it to the second worksheet.
    ''' </summary>
    Public dataSheet As New DataSheet_MDG
    Private _displayNumbers As Boolean
    Public globalObjects As GlobalObjects
    ''' <summary>
    ''' These values are set by LoadSelections and importTimeperiod from the two TimeperiodInfo
    ''' rows: the reference period, its range start and its range end, each as text and as a
    ''' database nid. LoadSelections uses nid 0 when it finds no matching period.
    ''' </summary>
    Public FirstYear As String = String.Empty
    Public FirstYearStartDate As String = String.Empty
    Public FirstYearEndDate As String = String.Empty
    Public LastYear As String = String.Empty
    Public LastYearStartDate As String = String.Empty
    Public LastYearEndDate As String = String.Empty
    Public FirstYearNid As Integer = 0
    Public FirstYearStartDateNid As Integer = 0
    Public FirstYearEndDateNid As Integer = 0
    Public LastYearNid As Integer = 0
    Public LastYearStartDateNid As Integer = 0
    Public LastYearEndDateNid As Integer = 0

    ''' <summary>
    ''' Separator of the nid list that AreaNidsAlreadyExists checks.
    ''' </summary>
    Private Const NidDelimiter As String = ","
    Private Const GidDelimiter As String = ","
    ''' <summary>
    ''' Lights keyed 1 to 5. FillExcel walks keys 1 to Count by index and negates the counts for key
    ''' 5. Cell colours are looked up by converting the category string to this key.
    ''' </summary>
    Public TrafficLights As New Dictionary(Of Integer, TrafficLight)

    ''' <summary>
    ''' When False, FillExcel leaves the category cells empty but still colours and counts them.
    ''' </summary>
    Public Property DisplayNumbers() As Boolean
        Get
            Return _displayNumbers
        End Get
        Set(ByVal Value As Boolean)
            _displayNumbers = Value
        End Set
    End Property


    ''' <summary>
    ''' Fills keys 1 to 5, each with a caption, its number as a string, a colour and four flags. The
    ''' flags are true from the position equal to the key onward: key 1 has all four true, key 4 has
    ''' only the fourth, and key 5 has none. Also turns DisplayNumbers on.
    ''' </summary>
    Private Sub setDefaultTrafficLights()
        Dim key As String = "(~)"
        Dim MetCaption As String = String.Empty
        Dim OnTrackCaption As String = String.Empty
        Dim OffTrackCaption As String = String.Empty
        Dim SeverlyOffTrackCaption As String = String.Empty
        Dim NoDataCaption As String = String.Empty
        Try
            MetCaption = "Met"
            OnTrackCaption = "On Track"
            OffTrackCaption = "Off Track"
            SeverlyOffTrackCaption = "Severely Off Track"
            NoDataCaption = "No Data"
            DisplayNumbers = True
            TrafficLights.Clear()
            TrafficLights.Add(1, New TrafficLight(MetCaption, "1", System.Drawing.ColorTranslator.FromHtml("Green"), True, True, True, True))
            TrafficLights.Add(2, New TrafficLight(OnTrackCaption, "2", System.Drawing.ColorTranslator.FromHtml("#86C018"), False, True, True, True))
            TrafficLights.Add(3, New TrafficLight(OffTrackCaption, "3", System.Drawing.ColorTranslator.FromHtml("Orange"), False, False, True, True))
            TrafficLights.Add(4, New TrafficLight(SeverlyOffTrackCaption, "4", System.Drawing.ColorTranslator.FromHtml("Red"), False, False, False, True))
            TrafficLights.Add(5, New TrafficLight(NoDataCaption, "5", System.Drawing.ColorTranslator.FromHtml("Gray"), False, False, False, False))
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Returns Nothing when the file does not exist. Otherwise it deserializes through
    ''' ReportBinder, so any type outside the binder's list makes the read fail, and Finally closes
    ''' the stream. Fields marked NonSerialized, such as DV and DVRecommendedSource, are Nothing on
    ''' the returned report.
    ''' </summary>
    Public Shared Function Load(ByVal p_FileName As String, ByVal p_userSelections As Queries.UserSelections) As MDGReport
        Dim thisReport As MDGReport = Nothing
        Dim fs As IO.FileStream = Nothing
        If IO.File.Exists(p_FileName) Then
            Try
                fs = New IO.FileStream(p_FileName, IO.FileMode.Open)
                Dim binFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                binFormatter.Binder = New ReportBinder
                thisReport = DirectCast(binFormatter.Deserialize(fs), MDGReport)
                fs.Flush()
            Finally
                fs.Close()
            End Try

        End If
        Return thisReport
    End Function

    ''' <summary>
    ''' Binds only the types a report written by Save holds (and generic collections of them); any
    ''' other type in the file throws SerializationException before it is built.
    ''' </summary>
    Private Class ReportBinder
        Inherits SerializationBinder
        Private Shared ReadOnly SavedTypes() As Type = {GetType(MDGReport), GetType(DataHelper), GetType(Formula), GetType(FormulaValues), _
            GetType(DataSheet_MDG), GetType(GlobalObjects), GetType(TrafficLight), GetType(Area), GetType(IUS), GetType(Indicator), _
            GetType(Unit), GetType(SubgroupVal), GetType(Source), GetType(Timeperiod), GetType(TimeRange), GetType(Queries.UserSelections), _
            GetType(Queries.DBServerType), GetType(Queries.CurrentFilterType), GetType(Hashtable), GetType(Version), _
            GetType(System.Drawing.Color), GetType(DataTable), GetType(DataSet), GetType(XmlDataSet)}
        Private Shared ReadOnly SavedGenerics() As String = {"System.Collections.Generic.Dictionary`2", "System.Collections.Generic.KeyValuePair`2", _
            "System.Collections.Generic.GenericEqualityComparer`1", "System.Collections.Generic.ObjectEqualityComparer`1"}

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' Type.GetType returns Nothing for a name it cannot resolve, and IsSaved rejects
            ' Nothing, so unknown type names also fail here.
            Dim savedType As Type = Type.GetType(typeName & ", " & assemblyName)
            If Not IsSaved(savedType) Then
                Throw New SerializationException("A saved report does not hold the type " & typeName)
            End If
            ' The DataSet is read through XmlDataSet, which refuses the binary form.
            If savedType Is GetType(DataSet) Then
                Return GetType(XmlDataSet)
            End If
            Return savedType
        End Function

        ''' <summary>
        ''' Checks a type recursively. An array is checked by its element type. A generic type
        ''' passes only when it is defined in the core library (the assembly of Object), its
        ''' definition is named in SavedGenerics and every type argument passes too. For example,
        ''' Dictionary(Of Integer, TrafficLight) passes because Integer is primitive and
        ''' TrafficLight is listed. Any other type must be primitive, String or listed in
        ''' SavedTypes.
        ''' </summary>
        Private Shared Function IsSaved(ByVal savedType As Type) As Boolean
            If savedType Is Nothing Then
                Return False
            ElseIf savedType.IsArray Then
                Return IsSaved(savedType.GetElementType)
            ElseIf savedType.IsGenericType Then
                Return savedType.Assembly Is GetType(Object).Assembly AndAlso Array.IndexOf(SavedGenerics, savedType.GetGenericTypeDefinition.FullName) >= 0 _
                    AndAlso Array.TrueForAll(savedType.GetGenericArguments, AddressOf IsSaved)
            End If
            Return savedType.IsPrimitive OrElse savedType Is GetType(String) OrElse Array.IndexOf(SavedTypes, savedType) >= 0
        End Function
    End Class

    ''' <summary>
    ''' The formula DataSet is saved in the XML form ReadXml gives it. The binary form
    ''' (DataSet.RemotingFormat in the file) reads its tables with a BinaryFormatter of its own that
    ''' has no binder, so it is refused.
    ''' </summary>
    <Serializable()> _
    Private Class XmlDataSet
        Inherits DataSet

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(XmlFormOnly(info), context)
        End Sub

        ''' <summary>
        ''' Runs as the argument to MyBase.New, so the check finishes before the base constructor
        ''' reads any table data from info.
        ''' </summary>
        Private Shared Function XmlFormOnly(ByVal info As SerializationInfo) As SerializationInfo
            For Each entry As SerializationEntry In info
                If entry.Name = "DataSet.RemotingFormat" Then
                    Throw New SerializationException("A saved report holds its DataSet in XML form")
                End If
            Next
            Return info
        End Function
    End Class


    ''' <summary>
    ''' Returns False when no areas are selected, when any nid in the comma list is not a key of
    ''' Areas, or when an exception occurs. It returns True only when every listed nid is present.
    ''' Example: with keys "3" and "7", the input "3,7" gives True and "3,9" gives False.
    ''' </summary>
    Public Function AreaNidsAlreadyExists(ByVal areaNids As String) As Boolean

        Dim response As Boolean = True
        Try
            If Areas.Count = 0 Then
                response = False
                Return response
            Else
                response = True
            End If
            Dim areaNidArray() As String = Split(areaNids, NidDelimiter)
            For Each anid As String In areaNidArray
                If Areas.ContainsKey(anid) = False Then
                    response = False
                    Exit For
                End If
            Next

        Catch ex As Exception

            response = False
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Runs GetSourceDataView on every read. That also replaces DV, DVRecommendedSource and the
    ''' source table.
    ''' </summary>
    Public ReadOnly Property SourceDataView() As DataView
        Get
            _SourceDataView = GetSourceDataView(datahelper)
            Return _SourceDataView
        End Get
    End Property
    <NonSerialized()> Private _SourceDataView As DataView
    ''' <summary>
    ''' Builds the table of candidate sources in two passes. For each IUS and area in DV, the first
    ''' period in the first-year range that has data contributes all its rows, with the first row
    ''' checked; the second pass does the same for the last-year range. Sets DV and
    ''' DVRecommendedSource as side effects and returns the default view of _sourceDataTable.
    ''' </summary>
    Private Function GetSourceDataView(ByVal datahelper As DataHelper) As DataView
        Dim rangesHashtable As New Hashtable
        Dim areanids As String = String.Empty
        Dim iusnids As String = String.Empty
        Dim SourceDV As DataView
        Try
            ' Ranges are keyed by reference period, and their values already carry single quotes,
            ' so joining them gives a quoted period list for the data query.
            rangesHashtable = GenerateRanges(Timeperiods, datahelper)
            timeperiodsWithQuotes = ""
            Dim hashtableEnumerator As IDictionaryEnumerator = rangesHashtable.GetEnumerator

            Dim entry As DictionaryEntry
            While hashtableEnumerator.MoveNext
                entry = hashtableEnumerator.Current

                timeperiodsWithQuotes = Utility.concatenateDelimiter(timeperiodsWithQuotes, entry.Value, ",", False)
            End While

            areanids = getSelectedAreaNids()
            iusnids = getSelectedIUSNids(Me.datahelper)
            ' Must be queried before insertIntoSourceTable, because AddToTable calls
            ' GetRecommendedSource on this view's table.
            DVRecommendedSource = datahelper.GetRecommendSourceDataView(areanids, "")

            DV = datahelper.GetDataForSelectedIUS(areanids, "", iusnids, True, timeperiodsWithQuotes)

            Dim TP As String = String.Empty
            Dim recomendedSourceSelectedHashtable As New Hashtable
            Dim recomendedSource As New Hashtable
            Dim syear1 As String = String.Empty
            Dim syear2 As String = String.Empty
            Dim cnt As Integer = 0
            ' Two reference periods are expected. The first key of Timeperiods goes to syear1 and
            ' any later key goes to syear2.
            For Each timep As Timeperiod In Timeperiods.Keys
                If cnt = 0 Then
                    syear1 = timep.Value
                Else
                    syear2 = timep.Value
                End If
                cnt &= 1
            Next
            ' A new table is created on each call, so rows from earlier calls are discarded.
            _sourceDataTable = Utility.createSourceDataTable()

            ' Each comma-separated piece of the first-year value is a key into rangesHashtable.
            ' Its range is tried in GenerateRanges order, nearest periods first.
            Dim timeperiod1() As String = syear1.Split(",")
            Dim selectCheckbox As Boolean
            ' Within a pass, the "IUS#area" key in recomendedSource allows only one period per IUS
            ' and area, even though DV holds many rows for that pair. The "IUS#area#period" key
            ' uses the period of the DV row being visited and is kept into the second pass.
            For Each dr As DataRowView In DV
                TP = dr("IUSNID").ToString
                selectCheckbox = False
                For Each timep As String In timeperiod1

                    selectCheckbox = False
                    Dim range As String = rangesHashtable(timep)
                    Dim tp1 As String = timep
                    Dim timepList() As String = GetRange(tp1, rangesHashtable).Split(",")

                    ' ts still carries its quotes from GenerateRanges (for example '10').
                    ' insertIntoSourceTable puts it into its TimePeriod filter without adding
                    ' quotes, so it relies on them.
                    For Each ts As String In timepList
                        If recomendedSource.ContainsKey(TP & "#" & dr("Area_Name")) = False And recomendedSourceSelectedHashtable.Contains(TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod")) = False Then
                            If insertIntoSourceTable(_sourceDataTable, DV, ts, TP, dr("Area_Name")) Then
                                selectCheckbox = True
                                recomendedSource.Add(TP & "#" & dr("Area_Name"), TP & "#" & dr("Area_Name"))

                                recomendedSourceSelectedHashtable.Add(TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod"), TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod"))
                                ' Stops at the first period in range order that has data, so the
                                ' nearest available period is chosen.
                                Exit For

                            End If
                        End If
                    Next
                    If selectCheckbox Then
                        Exit For
                    End If
                Next

            Next
            Dim timeperiod2() As String = syear2.Split(",")
            ' Cleared so that each IUS and area can choose again for the last year.
            ' recomendedSourceSelectedHashtable keeps its keys from the first pass.
            recomendedSource.Clear()

            For Each dr As DataRowView In DV
                TP = dr("IUSNID").ToString
                If timeperiod2.Length <> 0 Then
                    Dim selectCheckbox2 As Boolean = False
                    For Each timep As String In timeperiod2
                        selectCheckbox2 = False
                        Dim range As String = rangesHashtable(timep)
                        Dim tp2 As String = timep
                        Dim timepList() As String = GetRange(tp2, rangesHashtable).Split(",")

                        For Each ts As String In timepList

                            If recomendedSource.ContainsKey(TP & "#" & dr("Area_Name")) = False And recomendedSourceSelectedHashtable.Contains(TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod")) = False Then
                                If insertIntoSourceTable(_sourceDataTable, DV, ts, TP, dr("Area_Name")) Then
                                    selectCheckbox2 = True
                                    recomendedSource.Add(TP & "#" & dr("Area_Name"), TP & "#" & dr("Area_Name"))

                                    recomendedSourceSelectedHashtable.Add(TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod"), TP & "#" & dr("Area_Name") & "#" & dr("Timeperiod"))
                                    Exit For

                                End If
                            End If
                        Next
                        If selectCheckbox2 Then
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            SourceDV = Nothing
        End Try

        SourceDV = _sourceDataTable.DefaultView
        Return SourceDV
    End Function
    ''' <summary>
    ''' Adds every DV row that matches the IUS, period and area to sourceDataTable, and checks only
    ''' the first one. Rows are sorted by RecommendedSource descending, then by IC_Name. Returns
    ''' True when at least one row matched. Example: three matching rows give three table rows, and
    ''' only the first in that sort order is checked.
    ''' </summary>
    Public Function insertIntoSourceTable(ByRef sourceDataTable As DataTable, ByVal _DV As DataView, ByVal timePeriod As String, ByVal iusNid As String, ByVal areaname As String) As Boolean
        Dim response As Boolean = False
        Try
            Dim GID As String = String.Empty
            Dim selectCheckbox As Boolean = False
            Dim _DT As DataTable
            _DT = _DV.Table
            Dim row1() As DataRow

            ' timePeriod goes in unquoted because the values passed in already carry their quotes.
            ' Single quotes in the area name are doubled so the name stays one filter literal.
            row1 = _DT.Select("IUSNID=" & iusNid & " and TimePeriod =" & timePeriod & " and Area_Name ='" & Replace(areaname, "'", "''") & "'", "RecommendedSource DESC,IC_Name ASC")
            If row1.Length <> 0 Then

                For i As Integer = 0 To row1.Length - 1
                    ' Indicator, unit and subgroup GIDs joined by "#". SaveSelections splits this
                    ' same shape into three columns.
                    GID = row1(i)("Indicator_Gid") & "#" & row1(i)("Unit_Gid") & "#" & row1(i)("Subgroup_Val_Gid")
                    If i = 0 Then
                        selectCheckbox = True
                    Else
                        selectCheckbox = False
                    End If

                    AddToTable(selectCheckbox, sourceDataTable, row1(i)("IC_Name"), row1(i)("Timeperiod"), row1(i)("Area_Name"), row1(i)("Data_Value"), row1(i)("Indicator_Name"), row1(i)("Unit_Name"), row1(i)("Subgroup_Val"), GID, row1(i)("Area_Gid"), row1(i)("Data_Nid"), row1(i)("RecommendedSource"), row1(i)("IUSNID"), row1(i)("Source_Nid"), row1(i)("Footnote"), row1(i)("Area_Id"), row1(i)("Indicator_Nid"), "")

                Next

                response = True
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Writes the row by column position 0 to 16, so this order must match the column layout of the
    ''' target table. Column 11 comes from GetRecommendedSource for the IUS and source nid.
    ''' AcceptChanges leaves each added row in the unchanged state.
    ''' </summary>
    Public Sub AddToTable(ByVal selectCheckbox As Boolean, ByRef sourceDataTable As DataTable, ByVal source As String, ByVal timePeriod As String, ByVal areaname As String, ByVal dataValue As String, ByVal indicator As String, ByVal unit As String, ByVal subgroup As String, ByVal iusGids As String, ByVal areaGid As String, ByVal dataNid As String, ByVal recommendedSource As String, ByVal iusNid As String, ByVal sourceNid As String, ByVal footnote As String, ByVal areaId As String, ByVal IndicatorNid As String, ByVal Goal As String)

        Dim oRowNew As DataRow
        oRowNew = sourceDataTable.NewRow()
        oRowNew(0) = selectCheckbox
        oRowNew(1) = source
        oRowNew(2) = dataValue
        oRowNew(3) = timePeriod
        oRowNew(4) = areaname
        oRowNew(5) = indicator
        oRowNew(6) = unit
        oRowNew(7) = subgroup
        oRowNew(8) = iusGids
        oRowNew(9) = areaGid
        oRowNew(10) = dataNid
        oRowNew(11) = GetRecommendedSource(iusNid, sourceNid)
        oRowNew(12) = iusNid
        oRowNew(13) = footnote
        oRowNew(14) = areaId
        oRowNew(15) = IndicatorNid
        oRowNew(16) = Goal

        sourceDataTable.Rows.Add(oRowNew)
        sourceDataTable.AcceptChanges()

    End Sub
    ''' <summary>
    ''' True when DVRecommendedSource's table has any row for the IUS nid and source nid. Both
    ''' values go into the filter unquoted, so they must be numeric. DVRecommendedSource must
    ''' already be set by FillExcel or GetSourceDataView.
    ''' </summary>
    Public Function GetRecommendedSource(ByVal iusNid As String, ByVal sourceNid As String) As Boolean
        Dim rows() As DataRow = DVRecommendedSource.Table.Select("IUSNID=" & iusNid & " AND Source_NId=" & sourceNid)
        If rows.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' For each reference period and its range, lists the periods to try, in order: the reference
    ''' itself, then the next forward and next backward periods in turn, with repeats skipped.
    ''' Example: reference 10, range 8 to 12, periods 8 to 12 present. Forward is 10,11,12 and
    ''' backward is 10,9,8, giving "'10','11','9','12','8'" under key "10". CInt compares the
    ''' values, so periods must be whole numbers. On failure the Catch block calls
    ''' DIException.ThrowException and then returns Nothing.
    ''' </summary>
    Public Function GenerateRanges(ByVal timeRange As Dictionary(Of Timeperiod, TimeRange), ByVal datahelper As DataHelper) As Hashtable
        Dim finaltimeValues As String = String.Empty
        Dim tForward As String = String.Empty
        Dim timeperiodsWithDelimiter As String = String.Empty
        Dim tEndDate As String = String.Empty
        Dim tStartDate As String = String.Empty
        Dim tLength As Integer
        Dim i As Integer
        Dim _DVFordwrd As DataView
        Dim _DVBackward As DataView
        Dim timeList As ArrayList
        Dim generatedRanges As Hashtable
        Try
            generatedRanges = New Hashtable

            For Each SelectedTimeperiod As Timeperiod In timeRange.Keys

                tEndDate = SelectedTimeperiod.Value

                tStartDate = String.Empty
                tForward = String.Empty
                tStartDate = timeRange.Item(SelectedTimeperiod)._fromTimeperiod.Value
                tForward = timeRange.Item(SelectedTimeperiod)._toTimeperiod.Value
                timeList = New ArrayList

                ' Three cases. If the whole range lies after the reference, forward walks the
                ' range upward and backward holds only the reference. If the whole range lies
                ' before it, forward holds only the reference and backward walks the range
                ' downward. Otherwise the range spans the reference and is split into
                ' reference-to-end upward and start-to-reference downward.
                If CInt(tStartDate) > CInt(tEndDate) And CInt(tForward) > CInt(tEndDate) Then
                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tStartDate, tForward, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tEndDate, tEndDate, "DESC")

                ElseIf CInt(tStartDate) < CInt(tEndDate) And CInt(tForward) < CInt(tEndDate) Then

                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tEndDate, tEndDate, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tStartDate, tForward, "DESC")
                Else
                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tEndDate, tForward, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tStartDate, tEndDate, "DESC")
                End If

                ' The loop runs to the longer of the two lists, so neither side is cut short when
                ' their lengths differ.
                tLength = _DVFordwrd.Count

                If tLength <= _DVBackward.Count Then
                    tLength = _DVBackward.Count
                End If

                finaltimeValues = tEndDate
                timeList.Add(tEndDate)
                timeperiodsWithDelimiter = "'" & tEndDate & "',"
                ' Each index adds at most one forward and one backward period. timeList stops any
                ' period from being added twice; for example, in the spanning case the reference
                ' starts both lists.
                For i = 0 To tLength - 1
                    If _DVFordwrd.Count > i Then
                        If Not timeList.Contains(_DVFordwrd(i)("TimePeriod")) Then
                            timeList.Add(_DVFordwrd(i)("TimePeriod"))
                            timeperiodsWithDelimiter &= "'" & _DVFordwrd(i)("TimePeriod") & "',"
                        End If
                    End If

                    If _DVBackward.Count > i Then
                        If Not timeList.Contains(_DVBackward(i)("TimePeriod")) Then

                            timeList.Add(_DVBackward(i)("TimePeriod"))

                            timeperiodsWithDelimiter &= "'" & _DVBackward(i)("TimePeriod") & "',"

                        End If
                    End If

                Next

                ' Removes the comma left after the last quoted period.
                timeperiodsWithDelimiter = timeperiodsWithDelimiter.TrimEnd(",")

                ' If a reference repeats, the range from its first occurrence is kept.
                If Not generatedRanges.Contains(finaltimeValues) Then
                    generatedRanges.Add(finaltimeValues, timeperiodsWithDelimiter)
                End If

            Next

        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try

        Return generatedRanges

    End Function
    ''' <summary>
    ''' Orders periods the same way as the Dictionary overload, but every reference in the comma
    ''' list timeperiod shares the one range timeRange. GetFirstYearValue and GetLastYearValue call
    ''' it with a single reference to get that period's fallback order.
    ''' </summary>
    Public Function GenerateRanges(ByVal timeperiod As String, ByVal timeRange As TimeRange, ByVal datahelper As DataHelper) As Hashtable
        Dim finaltimeValues As String = String.Empty
        Dim tForward As String = String.Empty
        Dim timeperiodsWithDelimiter As String = String.Empty
        Dim tEndDate As String = String.Empty
        Dim tStartDate As String = String.Empty
        Dim tLength As Integer
        Dim i As Integer
        Dim _DVFordwrd As DataView
        Dim _DVBackward As DataView
        Dim timeList As ArrayList
        Dim generatedRanges As Hashtable
        Dim TimeperiodList() As String

        TimeperiodList = timeperiod.Split(",")
        Try
            generatedRanges = New Hashtable

            For Each singleTimeperiod As String In TimeperiodList

                tEndDate = singleTimeperiod

                tStartDate = String.Empty
                tForward = String.Empty
                tStartDate = timeRange._fromTimeperiod.Value
                tForward = timeRange._toTimeperiod.Value
                timeList = New ArrayList

                If CInt(tStartDate) > CInt(tEndDate) And CInt(tForward) > CInt(tEndDate) Then
                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tStartDate, tForward, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tEndDate, tEndDate, "DESC")

                ElseIf CInt(tStartDate) < CInt(tEndDate) And CInt(tForward) < CInt(tEndDate) Then

                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tEndDate, tEndDate, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tStartDate, tForward, "DESC")
                Else
                    _DVFordwrd = datahelper.GetTimeBetweenDataView(tEndDate, tForward, "ASC")

                    _DVBackward = datahelper.GetTimeBetweenDataView(tStartDate, tEndDate, "DESC")
                End If

                tLength = _DVFordwrd.Count

                If tLength <= _DVBackward.Count Then
                    tLength = _DVBackward.Count
                End If

                finaltimeValues = tEndDate
                timeList.Add(tEndDate)
                timeperiodsWithDelimiter = "'" & tEndDate & "',"
                For i = 0 To tLength - 1
                    If _DVFordwrd.Count > i Then
                        If Not timeList.Contains(_DVFordwrd(i)("TimePeriod")) Then
                            timeList.Add(_DVFordwrd(i)("TimePeriod"))
                            timeperiodsWithDelimiter &= "'" & _DVFordwrd(i)("TimePeriod") & "',"
                        End If
                    End If

                    If _DVBackward.Count > i Then
                        If Not timeList.Contains(_DVBackward(i)("TimePeriod")) Then

                            timeList.Add(_DVBackward(i)("TimePeriod"))

                            timeperiodsWithDelimiter &= "'" & _DVBackward(i)("TimePeriod") & "',"

                        End If
                    End If

                Next

                timeperiodsWithDelimiter = timeperiodsWithDelimiter.TrimEnd(",")

                If Not generatedRanges.Contains(finaltimeValues) Then
                    generatedRanges.Add(finaltimeValues, timeperiodsWithDelimiter)
                End If
            Next

        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try

        Return generatedRanges

    End Function


    ''' <summary>
    ''' Returns the range stored for the key, or an empty string when the key is absent.
    ''' </summary>
    Public Function GetRange(ByVal timePeriodKey As String, ByVal fromHashtable As Hashtable) As String
        Dim temptimePeriodRange As String = ""
        If fromHashtable.ContainsKey(timePeriodKey) Then
            temptimePeriodRange = fromHashtable.Item(timePeriodKey)
        End If
        Return temptimePeriodRange
    End Function

    ''' <summary>
    ''' Builds and saves the report workbook and returns its path: .xls, .mht when reportFormat is
    ''' MHT, or empty on failure. It queries DV for all range periods, builds the category grid with
    ''' MakeArrayUsingDataView and writes it, coloured, to sheet 0 with per-row light counts. It
    ''' then adds a key block with COUNTIF formulas and fills the data, source, selected-source and
    ''' all-source sheets.
    ''' </summary>
    Public Function FillExcel(ByVal reportFormat As Report.ReportFormat, ByVal folderPath As String, Optional ByVal languageFile As XmlDocument = Nothing, Optional ByVal formulaDataSet As DataSet = Nothing, Optional ByVal xmlFilepath As String = "") As String

        Dim wb As IWorkbook
        Dim ActiveWorksSheet As IWorksheet
        Dim colorinteriror As System.Drawing.Color
        Dim cntIndicator As Integer
        Dim k As Integer
        Dim n As Integer
        Dim _array As Object
        Dim de As DictionaryEntry
        Dim de1 As DictionaryEntry
        Dim dce2 As DictionaryEntry
        Dim indicatorList As ArrayList
        Dim mysourceSheet As MDGSelectedSources
        Dim name As String
        Dim tm As Integer
        Dim KeyRow As Integer
        Dim RowFill As Integer
        Dim FillTotRow As Integer
        Dim Ind As String
        Dim totalValue As String
        Dim ExcelApp As Excel.Application
        Dim XLBook As Excel.Workbook
        Dim response As String = String.Empty
        Dim areaNames As String = getSelectedAreaNames()
        Dim areaNamesArray As String() = areaNames.Split("^")
        Dim temp As Integer = 0
        Dim colName As String = ""
        Dim i As Integer = 2
        Dim TotRow As Integer = 2
        ' Zero-based sheet rows 2 to RowTotal are the area rows, one per selected area. The
        ' COUNTIF ranges in the key block read them.
        Dim RowTotal As Integer = TotRow + areaNamesArray.Length - 1
        Dim SourceText As String = ""
        Dim Col_Pct As String = ""
        Dim OutputText As String = ""
        Dim myCurrentThread As Thread = System.Threading.Thread.CurrentThread
        Dim tmpCulture As System.Globalization.CultureInfo = myCurrentThread.CurrentCulture
        Dim timeRanges As Hashtable = New Hashtable
        Dim selectedAreaNids As String = String.Empty
        Dim selectedIUSNids As String = String.Empty
        ' Same range and query set-up as GetSourceDataView. It runs here so DV and
        ' DVRecommendedSource match the current selections before MakeArrayUsingDataView reads
        ' them.
        timeRanges = GenerateRanges(Timeperiods, datahelper)
        timeperiodsWithQuotes = ""
        Dim timeRangesEnumerator As IDictionaryEnumerator = timeRanges.GetEnumerator
        While timeRangesEnumerator.MoveNext
            de1 = timeRangesEnumerator.Current
            timeperiodsWithQuotes = Utility.concatenateDelimiter(timeperiodsWithQuotes, de1.Value, ",", False)
        End While

        selectedAreaNids = getSelectedAreaNids()
        selectedIUSNids = getSelectedIUSNids(datahelper)
        DVRecommendedSource = datahelper.GetRecommendSourceDataView(selectedAreaNids, "")
        DV = datahelper.GetDataForSelectedIUS(selectedAreaNids, "", selectedIUSNids, True, timeperiodsWithQuotes)
        Dim oDetails As XmlDocument = languageFile

        Try
            ' en-US is set so that number conversions and formatting in this method follow the
            ' same rules whatever the user's culture. Finally restores the caller's culture.
            myCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            indicatorList = getSelectedIUSName(datahelper)
            _array = New Object(areaNamesArray.Length + 3, indicatorList.Count + 3) {}
            ' The grid is 1-based. Row 1 holds indicator names from column 2 on. Each later row
            ' holds an area name in column 1 and a category string "1" to "5" for each indicator.
            ' Grid cell (n, k) is written to sheet row n, column k-1.
            _array = MakeArrayUsingDataView(languageFile, formulaDataSet)
            wb = Factory.GetWorkbook()
            ActiveWorksSheet = wb.Worksheets(0)
            ActiveWorksSheet = wb.ActiveSheet

            ' One pass per grid row: the header row, then each area. Each pass also writes that
            ' row's light counts and their total to the right of the indicator columns.
            For n = 1 To areaNamesArray.Length + 1
                RaiseEvent SetProgressBarValue(1)
                For k = 1 To indicatorList.Count + 2
                    Try
                        ' Non-numeric values such as names are always written. Numeric category
                        ' codes are written only when DisplayNumbers is on, but they are always
                        ' coloured, and they are counted when they fall in an area row.
                        If Not IsNumeric(_array(n, k)) Then
                            ActiveWorksSheet.Range(n, k - 1, n, k - 1).Value = _array(n, k)
                        Else
                            If DisplayNumbers Then
                                ActiveWorksSheet.Range(n, k - 1, n, k - 1).Value = _array(n, k)
                            End If
                            If n > 1 And k > 1 Then
                                If IsNumeric(_array(n, k)) Then
                                    AddTotals(_array(n, k))
                                End If
                            End If
                            colorinteriror = getColorAgainstDataValue(_array(n, k))
                            ActiveWorksSheet.Range(n, k - 1, n, k - 1).Interior.Color = colorinteriror
                        End If
                        ' Errors in a single cell are swallowed, so one bad value does not stop
                        ' the row.
                        ActiveWorksSheet.Range(n, k - 1).Font.Size = 8
                        ActiveWorksSheet.Range(n, k - 1).WrapText = True
                    Catch
                    End Try
                Next
                ' The loop leaves k one past its last value. k becomes indicator count + 2: the
                ' first column after the indicator columns and one blank column. The counts start
                ' there.
                k = k - 1
                cntIndicator = k
                ' Writes how many cells in this row fell into each light, in key order. A missing
                ' count becomes "0". The fifth light's count is negated, so a row with one no-data
                ' cell shows -1 there.
                For tms As Integer = 1 To TrafficLights.Count
                    totalValue = ""
                    Try
                        totalValue = Totals(TrafficLights.Item(tms).Value)
                        If tms = 5 Then
                            totalValue = (CInt(totalValue) * -1).ToString
                        End If
                    Catch
                    End Try
                    Try
                        If totalValue.Length = 0 Then
                            totalValue = "0"
                        End If
                    Catch ex As Exception
                        totalValue = "0"
                    End Try
                    ' The header row (n = 1) gets no counts. Its caption cells are filled in
                    ' later.
                    If n <> 1 Then
                        ActiveWorksSheet.Range(n, cntIndicator, n, cntIndicator).Value = totalValue
                        ActiveWorksSheet.Range(n, cntIndicator, n, cntIndicator).Font.Size = 8
                        cntIndicator = cntIndicator + 1
                    End If
                Next
                ' The row total adds the raw counts, not the negated one, so it equals the number
                ' of category cells in the row. Example: cells "1","1","5" show counts 2,0,0,0,-1
                ' and a total of 3.
                temp = 0
                Dim totalsEnumerator As IDictionaryEnumerator = Totals.GetEnumerator
                While totalsEnumerator.MoveNext
                    de = totalsEnumerator.Current
                    temp = temp + CInt(de.Value)
                End While
                ' On the header row this writes 0 into the first count column, and the caption
                ' loop later overwrites it.
                ActiveWorksSheet.Range(n, cntIndicator, n, cntIndicator).Value = temp
                ActiveWorksSheet.Range(n, cntIndicator, n, cntIndicator).Font.Size = 8
                ' Cleared after each row so counts do not carry over between areas.
                Totals.Clear()
            Next

            ActiveWorksSheet.Range(1, 1, 1, 1).ColumnWidth = 15

            ActiveWorksSheet.Range(1, 2, 1, k + TrafficLights.Count + 3).ColumnWidth = 9

            ' After the loop, n points one past the last area row. Skipping one more row leaves a
            ' blank row before the "Key" label.
            n = n + 1

            ActiveWorksSheet.Range(n, 0, n, 0).Value = "Key"
            n = n + 1

            ' KeyRow is the first of the key rows, one per light. Each has the light's caption in
            ' column 0 and the light's Value in column tm, both in the light's colour.
            KeyRow = n

            tm = k
            FillTotRow = n
            For tms As Integer = 1 To TrafficLights.Count

                ActiveWorksSheet.Range(n, 0, n, 0).Value = TrafficLights.Item(tms).Caption
                ActiveWorksSheet.Range(n, 0, n, 0).Font.Size = 8
                ActiveWorksSheet.Range(n, 0, n, 0).Interior.Color = TrafficLights.Item(tms).colour
                ActiveWorksSheet.Range(n, tm).Value = TrafficLights.Item(tms).Value
                ActiveWorksSheet.Range(n, tm).Font.Size = 8
                ActiveWorksSheet.Range(n, tm).Interior.Color = TrafficLights.Item(tms).colour

                n = n + 1
            Next

            ' Writes each light's caption above its count column in the header row. It also
            ' repeats the light's Value across the first key row in the same columns.
            For tms As Integer = 1 To TrafficLights.Count
                ActiveWorksSheet.Range(1, k).Value = TrafficLights.Item(tms).Caption
                ActiveWorksSheet.Range(1, k).Font.Size = 8
                ActiveWorksSheet.Range(1, k).Interior.Color = TrafficLights.Item(tms).colour
                ActiveWorksSheet.Range(FillTotRow, k).Value = TrafficLights.Item(tms).Value
                ActiveWorksSheet.Range(FillTotRow, k).Font.Size = 8
                ActiveWorksSheet.Range(FillTotRow, k).Interior.Color = TrafficLights.Item(tms).colour
                k = k + 1
            Next
            ActiveWorksSheet.Range(ActiveWorksSheet.UsedRange.RowCount, 1).Columns.AutoFit()


            ' For every light and indicator, the key row gets a COUNTIF over that indicator's area
            ' rows, compared with the light's Value cell in column tm. Each cell therefore counts
            ' the areas that fell into that light. The fifth light is negated, matching the
            ' per-row counts. Example: three areas with categories 1, 2 and 5 give 1,1,0,0,-1 down
            ' the column.
            RowFill = KeyRow
            For tms As Integer = 1 To TrafficLights.Count
                For m As Integer = 0 To indicatorList.Count - 1
                    With ActiveWorksSheet
                        colName = Replace(.Cells(1, m + 1).Address, "$", "")
                        colName = IIf(Len(colName) = 3, Mid(colName, 1, 2), Mid(colName, 1, 1))
                        colName &= TotRow
                        OutputText = .Cells(KeyRow, tm).Address
                        SourceText = .Cells(TotRow, m + 1).Address & ":" & .Cells(RowTotal, m + 1).Address
                        Col_Pct = .Cells(TotRow, i + 1).Address
                        If tms = 5 Then
                            .Range(KeyRow, m + 1).Formula = "=-1*COUNTIF(" & SourceText & "," & OutputText & ")"
                        Else
                            .Range(KeyRow, m + 1).Formula = "=COUNTIF(" & SourceText & "," & OutputText & ")"
                        End If
                        .Range(KeyRow, m + 1).Font.Size = 8
                    End With
                Next
                KeyRow = KeyRow + 1

            Next

            ' The final row adds the first four light rows and subtracts the negated fifth, which
            ' gives the number of areas: 1+1+0+0-(-1) = 3 in the example.
            RowTotal = KeyRow - 1
            Ind = ""
            For m As Integer = 0 To indicatorList.Count - 1
                With ActiveWorksSheet
                    Ind = .Cells(RowTotal, m + 1).Address
                    SourceText = .Cells(RowFill, m + 1).Address & ":" & .Cells(RowTotal - 1, m + 1).Address

                    .Range(KeyRow, m + 1, KeyRow, m + 1).Formula = "=SUM(" & SourceText & ")-" & Ind
                    .Range(KeyRow, m + 1, KeyRow, m + 1).Font.Size = 8
                End With
            Next

            ActiveWorksSheet.Range(1, 0, ActiveWorksSheet.UsedRange.Rows.Count, 0).Columns.AutoFit()

            ' The added sheets provide the six positions named later: report, data, source,
            ' keywords, selected sources and all sources.
            wb.Worksheets.Add()
            wb.Worksheets.Add()
            wb.Worksheets.Add()
            wb.Worksheets.Add()
            wb.Worksheets.Add()

            With wb.Worksheets(1)
                Try
                    ' The range is ten columns wide and DataArray.Length / 10 rows tall. A failure
                    ' here leaves the sheet empty without stopping the report.
                    .Range(1, 1, CInt(dataSheet.DataArray.Length / 10), 10).Value = dataSheet.DataArray
                    .Range(1, 1, CInt(dataSheet.DataArray.Length / 10), 10).Columns.AutoFit()
                Catch
                End Try
            End With
            ' Source names start at row 6 of the source sheet. The file name is in row 2, and the
            ' source label and database name are in row 4.
            n = 6

            With wb.Worksheets(2)
                Try
                    If xmlFilepath.Length <> 0 Then
                        Try
                            ' Text format keeps a file name that looks like a number from being
                            ' stored as a number.
                            .Range(2, 0, 2, 0).NumberFormat = "@"
                            .Range(2, 0, 2, 0).Value = System.IO.Path.GetFileNameWithoutExtension(xmlFilepath)
                        Catch
                        End Try
                    End If
                    .Range(4, 0, 4, 0).Value = Utility.GetLngStringValue(oDetails, "SOURCE")
                    .Range(4, 2, 4, 2).Value = datahelper.userSelection.SelectedDbName
                    Dim sourcesEnumerator As IDictionaryEnumerator = SourcesUsed.GetEnumerator
                    While sourcesEnumerator.MoveNext
                        dce2 = sourcesEnumerator.Current
                        .Range(n, 0, n, 0).Value = dce2.Value
                        n = n + 1
                    End While
                Catch
                End Try
            End With

            mysourceSheet = New MDGSelectedSources

            With mysourceSheet
                .FillMDGSelectedSources(wb.Worksheets(4), Me, languageFile)
            End With
            ' _sourceDataView is filled only by the SourceDataView property or here. If it is
            ' still empty, the all-sources view is built now.
            If _sourceDataView Is Nothing Then
                _sourceDataView = GetSourceDataView(datahelper)
            End If
            MDGAllSourcesSheet.FillMDGAllSources(wb.Worksheets(5), _sourceDataView, Me, languageFile)

            ' Sheet names come from the language file by key, except the fixed name "Keywords".
            wb.Sheets(0).Name = Utility.GetLngStringValue(oDetails, "MDG_REPORT")
            wb.Sheets(1).Name = Utility.GetLngStringValue(oDetails, "DATA")
            wb.Sheets(2).Name = Utility.GetLngStringValue(oDetails, "SOURCE")
            wb.Sheets(3).Name = "Keywords"
            wb.Sheets(4).Name = Utility.GetLngStringValue(oDetails, "MDG_SELECTED_SOURCE")
            wb.Sheets(5).Name = Utility.GetLngStringValue(oDetails, "MDG_ALL_SOURCE")

            wb.Sheets(0).Select()

            ' The file name is the current day, month, year, hour, minute and second joined as
            ' numbers.
            name = DateTime.Now.Day & DateTime.Now.Month & DateTime.Now.Year & DateTime.Now.TimeOfDay.Hours & DateTime.Now.TimeOfDay.Minutes & DateTime.Now.TimeOfDay.Seconds
            wb.SaveAs(folderPath & "\" & name & ".xls", FileFormat.Excel8)
            If reportFormat = Report.ReportFormat.Excel Then
                response = folderPath & "\" & name & ".xls"
            Else
                ' MHT output needs Excel itself. The saved .xls is opened through interop, saved
                ' again beside it as a web archive, and the workbooks are then closed.
                If reportFormat = Report.ReportFormat.MHT Then
                    ExcelApp = New Excel.ApplicationClass()
                    XLBook = ExcelApp.Workbooks.Open(folderPath & "\" & name & ".xls")
                    XLBook.SaveAs(folderPath & "\" & name & ".mht", Excel.XlFileFormat.xlWebArchive)
                    response = folderPath & "\" & name & ".mht"
                    ExcelApp.Workbooks.Close()
                    XLBook = Nothing
                End If
            End If

        Catch ex As Exception
            response = ""
            DIException.ThrowException(ex)
        Finally
            ' Restores the caller's culture even when generation fails.
            myCurrentThread.CurrentCulture = tmpCulture
        End Try

        RaiseEvent HideProgressBar()

        Return response
    End Function

    ''' <summary>
    ''' Fills the category grid, and along the way the data-sheet rows and SourcesUsed. For each
    ''' area and IUS it finds the first-year and last-year values, with range fallback, and writes
    ''' both as data rows. It then runs the formula for the IUS and stores the resulting category
    ''' "1" to "5". Indicator names are placed by position, so getSelectedIUSName must list them in
    ''' the same order as getSelectedIUSNids.
    ''' </summary>
    Private Function MakeArrayUsingDataView(ByVal languageFile As XmlDocument, ByVal formulaDataset As DataSet) As String(,)
        ' cy is the grid row, rw moves across the header columns, col moves across the value
        ' columns, and row is the area-name column (1).
        Dim cy As Long = 1
        Dim rw As Long = 2
        Dim col As Object = 2
        Dim row As Integer = 1
        Dim areaNamesArray() As String = getSelectedAreaNames().Split("^")
        Dim areaNidsArray() As String = getSelectedAreaNids().Split(",")
        Dim _array(areaNamesArray.Length + 1, 2) As String
        Dim firstYearShort As String = ""
        Dim firstTimeperiod As String = String.Empty
        Dim lastTimeperiod As String = String.Empty
        Dim firstSource As String = ""
        Dim firstFootnoteNid As String = String.Empty
        Dim firstFootnote As String = String.Empty
        Dim lastFootnoteNid As String = String.Empty
        Dim lastFootnote As String = String.Empty
        Dim unitName As String = ""
        Dim subgroupVal As String = ""
        Dim areaId As String = ""
        Dim lastYearShort As String = ""
        Dim lastValue As String = ""
        Dim lastSource As String = ""
        Dim dataPlay As String = ""
        Dim strdata As String = String.Empty
        Dim IUSGidList As String = String.Empty
        Dim SelectionCount As Integer = 0
        Dim en2 As Integer = 3
        Dim firstValue As String
        Dim firstYearValues() As String
        Dim lastYearValues() As String
        Dim iusnids() As String
        Dim indicatorList As ArrayList
        Dim ActiveBook As IWorkbook
        Dim ActiveWorksheet As IWorksheet
        Dim xmldoc As XmlDocument
        Dim areaNid As String
        Dim DVER As DataView
        Dim ind_GID, unit_GID, SubgroupVal_GID As String
        Try
            indicatorList = getSelectedIUSName(datahelper)
            IUSGidList = getSelectedIUSNids(datahelper)
            SelectionCount = IUSGidList.Split(",").Length
            iusnids = IUSGidList.Split(",")

            strdata = DateTime.Now.Day & DateTime.Now.Month & DateTime.Now.Year & DateTime.Now.TimeOfDay.Hours & DateTime.Now.TimeOfDay.Minutes & DateTime.Now.TimeOfDay.Seconds
            ActiveBook = Factory.GetWorkbook()
            ActiveWorksheet = ActiveBook.Worksheets(0)
            ActiveWorksheet = ActiveBook.ActiveSheet

            xmldoc = languageFile
            en2 = 3

            ' Room for two data rows per area-indicator pair (first and last year) plus five more.
            ' Headers go at row 3 and data starts at row 4. Example: 2 indicators and 3 areas give
            ' 17 rows.
            dataSheet.InitDataArray(((SelectionCount * areaNamesArray.Length * 2) + 5), 9)
            ' These are 0-based upper bounds, which leave room for the 1-based grid: header row 1,
            ' area rows from 2, and indicator columns from 2.
            ReDim _array((areaNamesArray.Length + 3), (SelectionCount + 3))

            RaiseEvent SetProgressBar(0, (SelectionCount * areaNamesArray.Length) + areaNamesArray.Length + 5)

            ' The formulas must be loaded before GetFormulaForIUS or processsFormula is called in
            ' the loop.
            formula.LoadFormulas(formulaDataset)
            dataSheet.InsertHeaders(en2, Me, languageFile)
            en2 += 1

            For count As Integer = 0 To SelectionCount - 1
                _array(cy, rw) = indicatorList(count)
                rw += 1
            Next
            cy = 2
            Try
                For areaIndex As Integer = 0 To areaNamesArray.Length - 1
                    _array(cy, row) = areaNamesArray(areaIndex)
                    areaNid = areaNidsArray(areaIndex)
                    col = 2
                    For iusIndex As Integer = 0 To iusnids.Length - 1
                        RaiseEvent SetProgressBarValue(1)
                        Try
                            ' Reset for each pair, so values and flags from the previous pair
                            ' cannot affect this one.
                            formulaValues.ResetFormulaValues()

                            ' An empty result splits into one element, so Length > 1 means a value
                            ' was found. The fields are read at even indices 0 to 14, in the order
                            ' GetFirstYearValue joins them: period, value, source, unit, subgroup,
                            ' area id, footnote nid, footnote.
                            firstYearValues = GetFirstYearValue(areaNid, iusnids(iusIndex), areaNamesArray(areaIndex)).Split("|")
                            If firstYearValues.Length > 1 Then
                                firstYearShort = firstYearValues(0)
                                firstTimeperiod = firstYearShort
                                ' The year the formula uses is the first four characters of the
                                ' period, so a period such as "YYYY.MM" becomes YYYY. CInt then
                                ' needs those four characters to be digits.
                                If firstYearShort.Length > 4 Then
                                    firstYearShort = firstYearShort.Substring(0, 4)
                                End If
                                firstValue = firstYearValues(2)
                                firstSource = firstYearValues(4)
                                unitName = firstYearValues(6)
                                subgroupVal = firstYearValues(8)
                                areaId = firstYearValues(10)
                                firstFootnoteNid = firstYearValues(12)
                                firstFootnote = firstYearValues(14)
                                formulaValues.FV = firstValue
                                formulaValues.FY = CInt(firstYearShort)
                            End If

                            lastYearValues = GetLastYearValue(areaNid, iusnids(iusIndex), areaNamesArray(areaIndex)).Split("|")
                            If lastYearValues.Length > 1 Then
                                lastYearShort = lastYearValues(0)
                                lastTimeperiod = lastYearShort
                                If lastYearShort.Length > 4 Then
                                    lastYearShort = lastYearShort.Substring(0, 4)
                                End If
                                lastValue = lastYearValues(2)
                                lastSource = lastYearValues(4)
                                Try
                                    ' When present, the last-year row's unit, subgroup and area id
                                    ' replace the first-year ones.
                                    unitName = lastYearValues(6)
                                    subgroupVal = lastYearValues(8)
                                    areaId = lastYearValues(10)
                                Catch
                                End Try

                                lastFootnoteNid = lastYearValues(12)
                                lastFootnote = lastYearValues(14)
                                formulaValues.LV = lastValue
                                formulaValues.LY = CInt(lastYearShort)
                            End If

                            Try
                                If firstYearValues.Length > 1 Then
                                    dataSheet.AssignValues(Utility.GetLngStringValue(xmldoc, "FIRST_YEAR"), firstTimeperiod, areaId, areaNamesArray(areaIndex), indicatorList(iusIndex), formulaValues.FV, unitName, subgroupVal, firstSource, firstFootnote)

                                    dataSheet.AddtoDataArray(en2, dataSheet)

                                    ' Each source name is collected once, for the source sheet.
                                    If SourcesUsed.ContainsKey(firstSource) = False Then
                                        SourcesUsed.Add(firstSource, firstSource)
                                    End If

                                    en2 += 1
                                End If
                                If lastYearValues.Length > 1 Then
                                    dataSheet.AssignValues(Utility.GetLngStringValue(xmldoc, "LAST_YEAR"), lastTimeperiod, areaId, areaNamesArray(areaIndex), indicatorList(iusIndex), formulaValues.LV, unitName, subgroupVal, lastSource, lastFootnote)

                                    dataSheet.AddtoDataArray(en2, dataSheet)
                                    If SourcesUsed.ContainsKey(lastSource) = False Then
                                        SourcesUsed.Add(lastSource, lastSource)
                                    End If
                                    en2 += 1
                                End If

                            Catch ex As Exception
                                ' Shows the error in a message box and then continues to the
                                ' formula step for this pair.
                                MsgBox(ex.ToString)
                            End Try

                            DVER = datahelper.GetGIDAgainstIUSNID(iusnids(iusIndex))

                            If DVER.Count > 0 Then
                                ind_GID = DVER.Item(0)("Indicator_Gid")
                                unit_GID = DVER.Item(0)("Unit_Gid")
                                SubgroupVal_GID = DVER.Item(0)("Subgroup_Val_Gid")
                            End If
                            ' When the IUS has a GID row and no formula is defined for those GIDs,
                            ' all four flags are cleared and the cell becomes category 5.
                            ' Otherwise processsFormula sets the flags, and this includes the case
                            ' where no GID row is found.
                            If DVER.Count > 0 AndAlso formula.GetFormulaForIUS(datahelper, ind_GID, unit_GID, SubgroupVal_GID) = False Then
                                formulaValues.CAT1 = False
                                formulaValues.CAT2 = False
                                formulaValues.CAT3 = False
                                formulaValues.CAT4 = False
                            Else
                                formula.processsFormula(formulaValues, iusnids(iusIndex), areaNid, datahelper)
                            End If

                            dataPlay = formulaValues.GetValue
                            ' The cell value is the category derived from the flags. GetDataValue
                            ' gives "5" when no flag is set, and an empty result is also turned
                            ' into "5".
                            dataPlay = GetDataValue()

                            Try
                                If dataPlay.Length = 0 Then
                                    dataPlay = "5"
                                End If
                                _array(cy, col) = dataPlay
                            Catch
                            End Try
                            col += 1

                        Catch ex As Exception
                        End Try

                    Next
                    ' Moves to the next area row; col restarts at 2 for each area.
                    cy += 1

                Next
            Catch
            End Try

            Return _array

        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Counts how many cells in the current row carry each value, and ignores Nothing. Example:
    ''' adding "1", "1", "3" leaves {"1": 2, "3": 1}.
    ''' </summary>
    Private Sub AddTotals(ByVal value As String)
        If value Is Nothing = False Then
            If Totals.ContainsKey(value) Then
                Dim count As Integer = Totals(value)
                Totals(value) = count + 1
            Else
                Totals.Add(value, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the file is missing, writes an XML skeleton with an Indicators root holding empty
    ''' Indicator_Nid, Indicator and Formula elements. Returns True whether or not it had to create
    ''' the file. An exception falls through to the Boolean default, False.
    ''' </summary>
    Private Function IsXMLAvailable(ByVal filenameWithPath As String) As Boolean

        Try
            Dim xmlDoc As XmlDocument = New XmlDocument
            If IO.File.Exists(filenameWithPath) = False Then
                Dim xtw_new As XmlTextWriter = New XmlTextWriter(filenameWithPath, Nothing)
                With xtw_new
                    .WriteStartDocument()
                    .WriteStartElement("Indicators")
                    .WriteStartElement("Indicator_Nid")
                    .WriteEndElement()
                    .WriteStartElement("Indicator")
                    .WriteEndElement()
                    .WriteStartElement("Formula")
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndDocument()
                End With
                xtw_new.Flush()
                xtw_new.Close()
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Returns the first-year data row as fields joined by delimeter, or an empty string. It looks
    ''' up only the source that getSelectedSources maps from "IUS#period#area". The first-year
    ''' period is tried first. If it has no row, the periods of its range are tried in
    ''' GenerateRanges order and the first match is kept. Exceptions are swallowed and leave
    ''' whatever was found so far.
    ''' </summary>
    Private Function GetFirstYearValue(ByVal areaNid As String, ByVal iusNid As String, ByVal areaName As String) As String
        Dim DVSelected As DataView
        Dim dr As DataRow()
        Dim ResultantValue As String = String.Empty
        Dim SourcesHash As Hashtable
        SourcesHash = getSelectedSources()

        Dim sRowFilter As String = String.Empty
        sRowFilter = "IC_Name ASC"
        ' Quoted so it can go straight into the TimePeriod filter. The quotes are stripped again
        ' to build the hash keys.
        Dim refvalue As String = "'" & getFirstYear() & "'"

        Try

            If SourcesHash.ContainsKey(iusNid & "#" & refvalue.Replace("'", "") & "#" & areaName) Then
                Dim timeperiodkey As String = SourcesHash.Item(iusNid & "#" & refvalue.Replace("'", "") & "#" & areaName)
                ' Single quotes in the source name are doubled so it stays one literal. If several
                ' rows match, sorting by IC_Name ascending picks the first by name.
                dr = DV.Table.Select("Area_Nid=" & areaNid & " and IUSNID=" & iusNid & " and TimePeriod=" & refvalue & " and IC_Name='" & Replace(timeperiodkey, "'", "''") & "'", sRowFilter)
            End If

            If dr Is Nothing = False Then
                If dr.Length <> 0 Then
                    ResultantValue = dr(0)("TimePeriod") & delimeter & dr(0)("Data_Value") & delimeter & dr(0)("IC_Name") & delimeter & dr(0)("Unit_Name") & delimeter & dr(0)("Subgroup_Val") & delimeter & dr(0)("Area_ID") & delimeter & dr(0)("Footnote_Nid") & delimeter & dr(0)("Footnote")
                    Return ResultantValue

                End If
            End If

            Dim timeRanges As New Hashtable
            Dim selectedRange As String = String.Empty
            Dim trimmedRefvalue As String = refvalue.Replace("'", "")

            ' Only the Timeperiods entry whose reference equals the first year supplies the
            ' fallback range. With no such entry, timeRanges stays empty and the result stays
            ' empty.
            For Each singleTP As Timeperiod In Timeperiods.Keys

                If singleTP.Value = trimmedRefvalue Then

                    timeRanges = GenerateRanges(trimmedRefvalue, Timeperiods.Item(singleTP), datahelper)
                End If

            Next

            Dim hashtableEnumerator As IDictionaryEnumerator = timeRanges.GetEnumerator

            Dim entry As DictionaryEntry
            While hashtableEnumerator.MoveNext
                entry = hashtableEnumerator.Current
                selectedRange = entry.Value.ToString()

                Dim timeperiodList() As String = selectedRange.Split(",")

                For Each element As String In timeperiodList

                    ' Range elements carry quotes from GenerateRanges. They are removed for the
                    ' hash key and added back in the filter.
                    element = element.Replace("'", "")
                    If SourcesHash.ContainsKey(iusNid & "#" & element & "#" & areaName) Then
                        Dim timeperiodkey As String = SourcesHash.Item(iusNid & "#" & element & "#" & areaName)
                        dr = DV.Table.Select("Area_Nid=" & areaNid & " and IUSNID=" & iusNid & " and TimePeriod='" & element & "' and IC_Name='" & Replace(timeperiodkey, "'", "''") & "'", sRowFilter)
                    End If

                    If dr Is Nothing = False Then
                        If dr.Length <> 0 Then
                            ResultantValue = dr(0)("TimePeriod") & delimeter & dr(0)("Data_Value") & delimeter & dr(0)("IC_Name") & delimeter & dr(0)("Unit_Name") & delimeter & dr(0)("Subgroup_Val") & delimeter & dr(0)("Area_ID") & delimeter & dr(0)("Footnote_Nid") & delimeter & dr(0)("Footnote")
                            ' The first period in nearest-first order that has both a selected
                            ' source and data is used.
                            Exit For
                        End If
                    End If

                Next

            End While

        Catch
        Finally
            DVSelected = Nothing

        End Try
        Return ResultantValue
    End Function

    ''' <summary>
    ''' Works like GetFirstYearValue but for getLastYear(), with the same lookup order, fallback
    ''' range and result format.
    ''' </summary>
    Private Function GetLastYearValue(ByVal areaNid As String, ByVal iusNid As String, ByVal areaName As String) As String

        Dim DVSelected As DataView
        Dim dr As DataRow()
        Dim ResultantValue As String = String.Empty
        Dim SourcesHash As Hashtable
        SourcesHash = getSelectedSources()

        Dim refvalue As String = "'" & getLastYear() & "'"
        Dim sRowFilter As String = String.Empty
        sRowFilter = "IC_Name ASC"
        Try


            If SourcesHash.ContainsKey(iusNid & "#" & refvalue.Replace("'", "") & "#" & areaName) Then
                Dim timeperiodkey As String = SourcesHash.Item(iusNid & "#" & refvalue.Replace("'", "") & "#" & areaName)
                dr = DV.Table.Select("Area_Nid=" & areaNid & " and IUSNID=" & iusNid & " and TimePeriod=" & refvalue & " and IC_Name='" & Replace(timeperiodkey, "'", "''") & "'", sRowFilter)
            End If

            If dr Is Nothing = False Then
                If dr.Length <> 0 Then
                    ResultantValue = dr(0)("TimePeriod") & delimeter & dr(0)("Data_Value") & delimeter & dr(0)("IC_Name") & delimeter & dr(0)("Unit_Name") & delimeter & dr(0)("Subgroup_Val") & delimeter & dr(0)("Area_ID") & delimeter & dr(0)("Footnote_Nid") & delimeter & dr(0)("Footnote")
                    Return ResultantValue

                End If
            End If

            Dim timeRanges As New Hashtable
            Dim selectedRange As String = String.Empty
            Dim trimmedRefvalue As String = refvalue.Replace("'", "")

            For Each singleTP As Timeperiod In Timeperiods.Keys
                If singleTP.Value = trimmedRefvalue Then

                    timeRanges = GenerateRanges(trimmedRefvalue, Timeperiods.Item(singleTP), datahelper)
                End If
            Next

            Dim hashtableEnumerator As IDictionaryEnumerator = timeRanges.GetEnumerator

            Dim entry As DictionaryEntry
            While hashtableEnumerator.MoveNext
                entry = hashtableEnumerator.Current
                selectedRange = entry.Value.ToString()

                Dim timeperiodList() As String = selectedRange.Split(",")

                For Each element As String In timeperiodList

                    element = element.Replace("'", "")
                    If SourcesHash.ContainsKey(iusNid & "#" & element & "#" & areaName) Then
                        Dim timeperiodkey As String = SourcesHash.Item(iusNid & "#" & element & "#" & areaName)
                        dr = DV.Table.Select("Area_Nid=" & areaNid & " and IUSNID=" & iusNid & " and TimePeriod='" & element & "' and IC_Name='" & Replace(timeperiodkey, "'", "''") & "'", sRowFilter)
                    End If

                    If dr Is Nothing = False Then
                        If dr.Length <> 0 Then
                            ResultantValue = dr(0)("TimePeriod") & delimeter & dr(0)("Data_Value") & delimeter & dr(0)("IC_Name") & delimeter & dr(0)("Unit_Name") & delimeter & dr(0)("Subgroup_Val") & delimeter & dr(0)("Area_ID") & delimeter & dr(0)("Footnote_Nid") & delimeter & dr(0)("Footnote")
                            Exit For
                        End If
                    End If

                Next

            End While

        Catch
        Finally
            DVSelected = Nothing
        End Try
        Return ResultantValue
    End Function

    ''' <summary>
    ''' Maps the formula flags to a category string, and the first set flag wins: CAT1 gives "1",
    ''' then CAT2 "2", CAT3 "3", CAT4 "4", and no flag gives "5". Example: CAT2 and CAT3 both true
    ''' give "2".
    ''' </summary>
    Private Function GetDataValue() As String
        Dim response As String = ""
        Try
            If formulaValues.CAT1 Then
                response = "1"
                Return response
            ElseIf formulaValues.CAT2 Then
                response = "2"
                Return response
            ElseIf formulaValues.CAT3 Then
                response = "3"
                Return response
            ElseIf formulaValues.CAT4 Then
                response = "4"
                Return response
            Else
                response = "5"
                Return response
            End If
        Catch
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Returns the colour of the light whose key equals the category string. If the value is not a
    ''' key, the lookup throws and the function returns the default Color value.
    ''' </summary>
    Private Function getColorAgainstDataValue(ByVal dataValue As String) As System.Drawing.Color

        Try
            If dataValue Is Nothing = False Then
                getColorAgainstDataValue = TrafficLights.Item(dataValue).colour
            End If
        Catch

        End Try

    End Function

    ''' <summary>
    ''' Adds to Areas every database area that matches a GID in the saved Area table. It first
    ''' resets userSelection.Areas, then appends each newly added area's nid, so the list names only
    ''' areas added by this call.
    ''' </summary>
    Public Function importAreas(ByVal SavedDataSet As DataSet) As Object
        Dim localDataset As DataSet = New DataSet

        Dim dv As DataView
        Dim areaNid As String = String.Empty
        Dim areaname As String = String.Empty
        Dim areaGid As String = String.Empty
        Dim areaid As String = String.Empty
        Dim areaLevel As String = String.Empty
        Try

            localDataset = SavedDataSet
            datahelper.setQueryBase()

            datahelper.userSelection.Areas = ""

            For Each dr As DataRow In localDataset.Tables("Area").Rows
                dv = datahelper.getAreaByGID("'" & dr("AreaGID").ToString & "'")

                ' The inner loop walks the whole view again for each outer row. The ContainsKey
                ' test keeps each area to one entry.
                For Each drv As DataRowView In dv
                    For Each drv1 As DataRowView In dv

                        areaNid = drv1("Area_Nid").ToString
                        areaname = drv1("Area_Name").ToString
                        areaGid = drv1("Area_Gid").ToString
                        areaid = drv1("Area_ID").ToString
                        areaLevel = drv1("Area_Level").ToString
                        If Areas.ContainsKey(areaNid) = False Then
                            Areas.Add(areaNid, New Area(areaGid, areaname, areaid, areaNid, areaLevel))
                            datahelper.userSelection.Areas &= areaNid & ","
                        End If

                    Next
                Next
            Next

            ' Drops the trailing comma left by the loop.
            datahelper.userSelection.Areas = datahelper.userSelection.Areas.TrimEnd(",")
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Reads TimeperiodInfo. The first row gives the first reference period and its range, and each
    ''' later row overwrites the second. Both are added to Timeperiods and copied into the FirstYear
    ''' and LastYear fields. Each saved value must match a period in the database for dv(0) to
    ''' exist.
    ''' </summary>
    Public Function importTimeperiod(ByVal SavedDataSet As DataSet) As Object

        Dim count As Integer = 0
        Dim localDataset As New DataSet
        Dim myTimeperiod1, myTimeperiod3 As Timeperiod
        Dim fromTimeperiod1, toTimeperiod1, fromTimeperiod2, toTimeperiod2 As Timeperiod
        Dim range1 As TimeRange
        Dim range2 As TimeRange
        Dim dv As DataView

        Try

            localDataset = SavedDataSet
            datahelper.setQueryBase()

            For Each dr As DataRow In localDataset.Tables("TimeperiodInfo").Rows
                If count = 0 Then
                    If dr("Timeperiod").ToString.Length <> 0 Then
                        dv = datahelper.GetTimeByPeriod(dr("Timeperiod").ToString)

                        myTimeperiod1 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)
                    End If

                    dv = datahelper.GetTimeByPeriod(dr("RangeFrom"))
                    fromTimeperiod1 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)

                    dv = datahelper.GetTimeByPeriod(dr("RangeTo"))
                    toTimeperiod1 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)

                Else
                    If dr("Timeperiod").ToString.Length <> 0 Then
                        dv = datahelper.GetTimeByPeriod(dr("Timeperiod").ToString)
                        myTimeperiod3 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)
                    End If

                    dv = datahelper.GetTimeByPeriod(dr("RangeFrom"))
                    fromTimeperiod2 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)

                    dv = datahelper.GetTimeByPeriod(dr("RangeTo"))
                    toTimeperiod2 = New Timeperiod(CInt(dv(0)("Timeperiod_Nid").ToString), dv(0)("Timeperiod").ToString)


                End If
                ' After the first row, count is no longer 0, so every later row goes to the second
                ' period.
                count &= 1
            Next

            range1 = New TimeRange(fromTimeperiod1, toTimeperiod1)
            range2 = New TimeRange(fromTimeperiod2, toTimeperiod2)
            Timeperiods.Add(myTimeperiod1, range1)
            Timeperiods.Add(myTimeperiod3, range2)

            FirstYear = myTimeperiod1.Value
            FirstYearNid = myTimeperiod1.Nid
            FirstYearStartDate = fromTimeperiod1.Value
            FirstYearStartDateNid = fromTimeperiod1.Nid
            FirstYearEndDate = toTimeperiod1.Value
            FirstYearEndDateNid = toTimeperiod1.Nid

            LastYear = myTimeperiod3.Value
            LastYearNid = myTimeperiod3.Nid
            LastYearStartDate = fromTimeperiod2.Value
            LastYearStartDateNid = fromTimeperiod2.Nid
            LastYearEndDate = toTimeperiod2.Value
            LastYearEndDateNid = toTimeperiod2.Nid


        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Adds to Sources one entry per saved IUSTimeperiodSource row. Each entry's key comes from the
    ''' DataNids list in SelectedData by position, matching the order in which SaveSelections writes
    ''' them. The IUS nid and area name come from the last row of their lookups, and a row whose Add
    ''' fails is skipped.
    ''' </summary>
    Public Function importSources(ByVal SavedDataSet As DataSet) As Object
        Dim dv As DataView
        Dim IUSNId As String = String.Empty
        Dim areaname As String = String.Empty
        Dim AreaNid As String = String.Empty
        Dim SourceNid As Integer = 0
        Dim IndicatorNid As String = String.Empty
        Dim GoalString As String = String.Empty
        Dim AreaID As String = String.Empty
        Dim timeperiod As String = String.Empty
        Dim Source As String = String.Empty
        Dim checkedSource As Boolean = False
        Dim localDataset As New DataSet

        Dim iusnidcount As Integer
        Dim iusnids() As String
        Dim drv As DataRowView
        Dim drv1 As DataRowView

        Try
            localDataset = SavedDataSet
            datahelper.setQueryBase()
            ' Sources are read only when the file has an IUSTimeperiodSource table and a
            ' SelectedData row holding their keys.
            If localDataset.Tables.Contains("IUSTimeperiodSource") AndAlso localDataset.Tables("SelectedData").Rows.Count > 0 Then
                iusnidcount = 0
                iusnids = localDataset.Tables("SelectedData").Rows(0)("DataNids").ToString.Split(",")
                For Each dr As DataRow In localDataset.Tables("IUSTimeperiodSource").Rows

                    GoalString = dr("IndicatorGID").ToString & "#" & dr("UnitGID").ToString & "#" & dr("SubgroupGID").ToString

                    dv = datahelper.GetIUSByGIDS(False, dr("IndicatorGID").ToString, dr("UnitGID").ToString, dr("SubgroupGID").ToString)

                    For Each drv In dv
                        IUSNId = drv("IUSNID").ToString

                    Next

                    dv = datahelper.getAreaByGID("'" + dr("Area").ToString + "'")
                    For Each drv1 In dv
                        areaname = drv1("Area_Name").ToString

                    Next

                    Try
                        Source = dr("Source").ToString
                        timeperiod = dr("Timeperiod").ToString
                        IndicatorNid = ""
                        AreaID = dr("Area").ToString
                        AreaNid = dr("Area").ToString
                        SourceNid = CInt(iusnids(iusnidcount))
                        checkedSource = False
                        Sources.Add(SourceNid, New Source(IUSNId, GoalString, areaname, AreaNid, AreaID, timeperiod, Source, SourceNid, IndicatorNid, checkedSource))
                        iusnidcount += 1
                    Catch

                    End Try

                Next

            End If

        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
    End Function


    ''' <summary>
    ''' Overwrites lights 1 to n from the saved TrafficLights rows in row order, parsing the Value
    ''' column into four flags. A row that fails to parse leaves that light unchanged.
    ''' </summary>
    Public Function importTrafficLight(ByVal savedDataset As DataSet) As Object
        Dim caption As String = String.Empty
        Dim color As System.Drawing.Color
        Dim number As String = String.Empty
        Dim localDataset As New DataSet
        Dim value As String
        Dim strValArr() As String
        Try
            localDataset = savedDataset
            datahelper.setQueryBase()

            For cntTraffic As Integer = 0 To localDataset.Tables("TrafficLights").Rows.Count - 1
                Try
                    value = String.Empty
                    value = localDataset.Tables("TrafficLights").Rows(cntTraffic)("Value").ToString
                    ' Accepts both "True,False,..." text and digit strings. Each 0 or 1 becomes a
                    ' word padded with commas, doubled commas collapse, and the ends are trimmed.
                    ' Example: "1100" becomes "True,True,False,False".
                    value = value.Replace("0", ",False,")
                    value = value.Replace("1", ",True,")
                    value = value.Replace(",,", ",")
                    value = value.TrimEnd(",")
                    value = value.TrimStart(",")
                    strValArr = Split(value, ",")
                    caption = localDataset.Tables("TrafficLights").Rows(cntTraffic)("Caption").ToString
                    number = localDataset.Tables("TrafficLights").Rows(cntTraffic)("Number").ToString
                    ' SaveSelections stores colours with ColorTranslator.ToHtml, and FromHtml
                    ' reads them back here.
                    color = System.Drawing.ColorTranslator.FromHtml(CType(localDataset.Tables("TrafficLights").Rows(cntTraffic)("Color"), String))
                    ' The flag strings are converted to the Boolean parameters on the call.
                    TrafficLights(cntTraffic + 1) = New TrafficLight(caption, number, color, strValArr(0), strValArr(1), strValArr(2), strValArr(3))
                Catch
                End Try
            Next

        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Adds each saved IUS row to IndicatorsOrIUS and appends its nid to userSelection.Indicators.
    ''' The first row sets ShowIUS: a GID containing delimeter means a full IUS row, looked up by
    ''' indicator, unit and subgroup GID in the full IUS list. Otherwise the GID is an indicator
    ''' GID, and every matching indicator is added under its indicator nid. Rows with no match or a
    ''' failed Add are skipped, and the method returns True once the loop ends.
    ''' </summary>
    Public Function ImportIUS(ByVal savedDataSet As DataSet) As Boolean

        Dim localDataset As New DataSet
        Dim IUSnid As Integer = 1
        Dim Indicator_Nid As Integer = 0
        Dim Indicator_Name As String = String.Empty
        Dim Indicator_Gid As String = String.Empty
        Dim Unit_Nid As Integer = 0
        Dim Unit_Name As String = String.Empty
        Dim Unit_Gid As String = String.Empty
        Dim Subgroup_Val_Nid As Integer = 0
        Dim Subgroup_Val As String = String.Empty
        Dim Subgroup_Val_Gid As String = String.Empty
        Dim drs() As DataRow
        Dim decimalVals As String
        Dim IUSGid As String
        Dim drv1 As DataRowView
        Dim ius As String()
        Dim iusGidTemp As String
        Dim iusTemp As String

        Try
            localDataset = savedDataSet
            datahelper.setQueryBase()

            If localDataset.Tables("IUS").Rows(0)("IndicatorGID").ToString.Contains(delimeter) Then
                datahelper.userSelection.ShowIUS = True
            Else
                datahelper.userSelection.ShowIUS = False
            End If
            DV = datahelper.GetIUS("", "", "", "")

            For Each dr As DataRow In localDataset.Tables("IUS").Rows
                Try

                    IUSGid = dr("IndicatorGID").ToString
                    decimalVals = dr("Decimal").ToString
                    Dim DVIndicator As DataView
                    If IUSGid.Contains(delimeter) Then
                        ' The parts are at even indices 0, 2 and 4 of the "|" split: indicator,
                        ' unit and subgroup GIDs.
                        ius = IUSGid.Split("|")
                        iusGidTemp = ius(0).Trim

                        iusTemp = ius(2).Trim

                        Dim subgroupvalGid As String = ius(4).Trim

                        drs = DV.Table.Select("Indicator_GId='" & iusGidTemp & "' and Unit_gid='" & iusTemp & "' and Subgroup_Val_GId='" & subgroupvalGid & "'")
                        If drs.Length = 0 Then
                            Continue For
                        End If
                        IUSnid = CInt(drs(0)("IUSNid").ToString)
                        Indicator_Nid = CInt(drs(0)("Indicator_Nid").ToString)
                        Indicator_Name = drs(0)("indicator_name").ToString
                        Indicator_Gid = drs(0)("indicator_Gid").ToString
                        Unit_Nid = drs(0)("unit_Nid").ToString
                        Unit_Name = drs(0)("unit_name").ToString
                        Unit_Gid = drs(0)("unit_Gid").ToString
                        Subgroup_Val_Nid = CInt(drs(0)("Subgroup_Val_Nid").ToString)
                        Subgroup_Val = drs(0)("Subgroup_Val").ToString
                        Subgroup_Val_Gid = drs(0)("Subgroup_Val_Gid").ToString
                        IndicatorsOrIUS.Add(IUSnid, New IUS(Indicator_Name, Indicator_Gid, Indicator_Nid, Unit_Name, Unit_Gid, Unit_Nid, Subgroup_Val, Subgroup_Val_Gid, Subgroup_Val_Nid))
                        ' The list keeps a trailing comma here.
                        datahelper.userSelection.Indicators = datahelper.userSelection.Indicators & drs(0)("IUSNID").ToString & ","
                    Else


                        DVIndicator = datahelper.GetIndicatorByGid("'" & IUSGid & "'")
                        For Each drv1 In DVIndicator
                            Indicator_Nid = CInt(drv1("indicator_Nid"))
                            Indicator_Gid = drv1("indicator_Gid").ToString
                            Indicator_Name = drv1("indicator_name").ToString
                            IUSnid = Indicator_Nid

                            IndicatorsOrIUS.Add(IUSnid, New IUS(Indicator_Name, Indicator_Gid, Indicator_Nid))
                            datahelper.userSelection.Indicators = datahelper.userSelection.Indicators & drv1("Indicator_nid").ToString & ","
                        Next

                    End If

                Catch

                End Try
            Next
            Return True

        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Writes the current selections into the template DataSet's tables and saves it as XML.
    ''' Returns False if any step fails, including a missing table. Each table is cleared before it
    ''' is filled, so the file holds only this report's state.
    ''' </summary>
    Public Function SaveSelections(ByVal reportTemplateDataSet As DataSet, ByVal filenameWithPath As String) As Boolean
        Dim saved As Boolean = False
        Dim savedDataset As DataSet
        Dim iusnidsWithDelimiter As String
        Dim dr As DataRow
        Dim iusnidArraylist As ArrayList
        Try
            savedDataset = reportTemplateDataSet

            savedDataset.Tables("TypeInfo").Rows.Clear()
            dr = savedDataset.Tables("TypeInfo").NewRow
            dr("Type") = "MDG"
            dr("Executable") = "MDG Report"
            savedDataset.Tables("TypeInfo").Rows.Add(dr)

            savedDataset.Tables("DatabaseInfo").Rows.Clear()

            dr = savedDataset.Tables("DatabaseInfo").NewRow
            dr("Filename") = datahelper.userSelection.DbName
            dr("Databasename") = datahelper.userSelection.SelectedDbName
            dr("SelectedDBName") = datahelper.userSelection.SelectedDbName
            dr("DBSource") = datahelper.userSelection.DBSource
            dr("ServerType") = CInt(datahelper.userSelection.ServerType)
            dr("Username") = datahelper.userSelection.UserName
            dr("Password") = datahelper.userSelection.Password
            dr("DataPrefix") = datahelper.userSelection.DataPrefix
            dr("DefaultLanguage") = datahelper.userSelection.DefaultLanguage
            ' 0 marks an Access database and 1 any other server type.
            dr("Dblocation") = IIf(datahelper.userSelection.ServerType = Queries.DBServerType.ACCESS, 0, 1)
            dr("ConnectionName") = OnlineConnectionName
            savedDataset.Tables("DatabaseInfo").Rows.Add(dr)

            savedDataset.Tables("Area").Rows.Clear()
            For Each sarea As Area In Areas.Values
                dr = savedDataset.Tables("Area").NewRow
                dr("AreaID") = sarea.Id
                dr("AreaName") = sarea.Name
                dr("AreaGID") = sarea.Gid
                dr("AreaLevel") = sarea.Level
                savedDataset.Tables("Area").Rows.Add(dr)
            Next


            savedDataset.Tables("IUS").Rows.Clear()

            iusnidArraylist = getSelectedIUSGIDs(datahelper)

            For count As Integer = 0 To iusnidArraylist.Count - 1
                dr = savedDataset.Tables("IUS").NewRow
                ' The commas in each item are replaced by delimeter so the GID triple fits one
                ' column. ImportIUS and LoadSelections split it back, and the presence of
                ' delimeter sets ShowIUS.
                dr("IndicatorGID") = iusnidArraylist.Item(count).ToString.Replace(",", delimeter)
                dr("Decimal") = ""
                savedDataset.Tables("IUS").Rows.Add(dr)

            Next

            savedDataset.Tables("TimeperiodInfo").Rows.Clear()

            ' Row order matters: LoadSelections treats the first TimeperiodInfo row as the
            ' first-year period and the next row as the last year.
            For Each tp As Timeperiod In Timeperiods.Keys
                dr = savedDataset.Tables("TimeperiodInfo").NewRow
                dr("Timeperiod") = tp.Value
                dr("RangeFrom") = Timeperiods.Item(tp).FromTimeperiod.Value
                dr("RangeTo") = Timeperiods.Item(tp).ToTimeperiod.Value
                savedDataset.Tables("TimeperiodInfo").Rows.Add(dr)
            Next


            savedDataset.Tables("IUSTimeperiodSource").Rows.Clear()
            iusnidsWithDelimiter = String.Empty
            For Each s As Integer In Sources.Keys
                dr = savedDataset.Tables("IUSTimeperiodSource").NewRow
                ' IUSGid is split on "#" into its indicator, unit and subgroup GIDs.
                dr("IndicatorGID") = Sources.Item(s).IUSGid().Split("#")(0)

                dr("UnitGID") = Sources.Item(s).IUSGid().Split("#")(1)
                dr("SubgroupGID") = Sources.Item(s).IUSGid().Split("#")(2)

                dr("Area") = Sources.Item(s).AreaGid
                dr("AreaId") = Sources.Item(s).AreaId
                dr("Timeperiod") = Sources.Item(s).Timeperiod
                dr("Source") = Sources.Item(s).IcName
                Try
                    ' Source keys are collected in row order, so on load the nth DataNids entry
                    ' belongs to the nth IUSTimeperiodSource row.
                    iusnidsWithDelimiter &= s & ","
                Catch
                End Try
                savedDataset.Tables("IUSTimeperiodSource").Rows.Add(dr)
            Next

            savedDataset.Tables("TrafficLights").Rows.Clear()
            For Each cnt As Integer In TrafficLights.Keys
                dr = savedDataset.Tables("TrafficLights").NewRow
                dr("Number") = TrafficLights.Item(cnt).Value
                dr("Caption") = TrafficLights.Item(cnt).Caption
                dr("Color") = System.Drawing.ColorTranslator.ToHtml(TrafficLights.Item(cnt).colour)
                ' Booleans concatenate as "True" and "False", which the loaders' parsing accepts
                ' unchanged.
                dr("Value") = TrafficLights.Item(cnt).Cat1 & "," & TrafficLights.Item(cnt).Cat2 & "," & TrafficLights.Item(cnt).Cat3 & "," & TrafficLights.Item(cnt).Cat4
                dr("DisplayNumbers") = DisplayNumbers.ToString
                savedDataset.Tables("TrafficLights").Rows.Add(dr)
            Next

            savedDataset.Tables("SelectedData").Rows.Clear()

            ' SelectedData gets a row only when there is at least one source. The loaders check
            ' its row count before reading sources.
            If iusnidsWithDelimiter.Length <> 0 Then
                dr = savedDataset.Tables("SelectedData").NewRow
                dr("DataNids") = iusnidsWithDelimiter.TrimEnd(",")
                savedDataset.Tables("SelectedData").Rows.Add(dr)
            End If

            savedDataset.AcceptChanges()
            savedDataset.WriteXml(filenameWithPath)
            saved = True
        Catch
        End Try
        Return saved
    End Function


    ''' <summary>
    ''' Restores a report from a saved selections DataSet into this instance, in order: areas, the
    ''' two reference periods with their ranges, IUS rows, sources and traffic lights. A period not
    ''' found in the database gets nid 0 and the saved text. Any failure outside the per-row Try
    ''' blocks returns False. Areas, Timeperiods, IndicatorsOrIUS and Sources are added to, and only
    ''' TrafficLights is cleared first.
    ''' </summary>
    Public Function LoadSelections(ByVal savedDataSet As DataSet, ByVal userselection As Queries.UserSelections) As Boolean
        Dim fromTimeperiod1, toTimeperiod1, fromTimeperiod2, toTimeperiod2 As Timeperiod
        Dim myTimeperiod1, myTimeperiod3 As Timeperiod
        Dim localDataset As New DataSet
        Dim loaded As Boolean = False

        Dim range1 As TimeRange
        Dim range2 As TimeRange

        Dim _DV As DataView
        Dim dr As DataRow

        Dim IUSGidList As String
        Dim decimalVals As String
        Dim drs() As DataRow
        Dim ius As String()
        Dim iusGidTemp As String
        Dim iusTemp As String

        Dim iusnidcount As Integer
        Dim iusnids() As String

        Dim color As System.Drawing.Color
        Dim trafficVals() As String
        Dim retunvalue As String

        Try

            localDataset = savedDataSet
            ' The passed selection replaces the helper's selection before setQueryBase, so every
            ' lookup in this method uses it.
            datahelper.userSelection = userselection
            ' Reads row 0 of IUS, so the file must hold at least one IUS row.
            If localDataset.Tables("IUS").Rows(0)("IndicatorGID").ToString.Contains(delimeter) Then
                datahelper.userSelection.ShowIUS = True
            Else
                datahelper.userSelection.ShowIUS = False
            End If
            datahelper.setQueryBase()

            Dim dv As DataView

            Dim areaNid As String = String.Empty
            Dim areaname As String = String.Empty
            Dim areaGid As String = String.Empty
            Dim areaID As String = String.Empty
            Dim areaLevel As String = String.Empty

            datahelper.userSelection.Areas = ""

            For Each dr In localDataset.Tables("Area").Rows
                dv = datahelper.getAreaByGID("'" & dr("AreaGID").ToString & "'")

                For Each drv As DataRowView In dv
                    For Each drv1 As DataRowView In dv

                        areaNid = drv1("Area_Nid").ToString
                        areaname = drv1("Area_Name").ToString
                        areaGid = drv1("Area_Gid").ToString
                        areaID = drv1("Area_ID").ToString
                        areaLevel = drv1("Area_Level").ToString
                        If Areas.ContainsKey(areaNid) = False Then
                            Areas.Add(areaNid, New Area(areaGid, areaname, areaID, areaNid, areaLevel))
                            datahelper.userSelection.Areas &= areaNid & ","
                        End If

                    Next
                Next
            Next

            datahelper.userSelection.Areas = datahelper.userSelection.Areas.TrimEnd(",")

            Dim count1 As Integer = 0
            ' Row 0 gives the first-year period and later rows overwrite the last-year one. A row
            ' with an empty Timeperiod is skipped, range and all.
            For Each dr In localDataset.Tables("TimeperiodInfo").Rows

                If count1 = 0 Then
                    If dr("Timeperiod").ToString.Length <> 0 Then
                        _DV = datahelper.GetTimeByPeriod(dr("Timeperiod").ToString)
                        If _DV.Count <> 0 Then
                            myTimeperiod1 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            myTimeperiod1 = New Timeperiod(0, dr("Timeperiod").ToString)
                        End If

                        _DV = datahelper.GetTimeByPeriod(dr("RangeFrom"))
                        If _DV.Count <> 0 Then
                            fromTimeperiod1 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            fromTimeperiod1 = New Timeperiod(0, dr("RangeFrom"))
                        End If

                        _DV = datahelper.GetTimeByPeriod(dr("RangeTo"))
                        If _DV.Count <> 0 Then
                            toTimeperiod1 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            toTimeperiod1 = New Timeperiod(0, dr("RangeTo"))
                        End If
                    End If
                Else
                    If dr("Timeperiod").ToString.Length <> 0 Then
                        _DV = datahelper.GetTimeByPeriod(dr("Timeperiod").ToString)
                        If _DV.Count <> 0 Then
                            myTimeperiod3 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            myTimeperiod3 = New Timeperiod(0, dr("Timeperiod").ToString)
                        End If

                        _DV = datahelper.GetTimeByPeriod(dr("RangeFrom"))
                        If _DV.Count <> 0 Then
                            fromTimeperiod2 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            fromTimeperiod2 = New Timeperiod(0, dr("RangeFrom"))
                        End If

                        _DV = datahelper.GetTimeByPeriod(dr("RangeTo"))
                        If _DV.Count <> 0 Then
                            toTimeperiod2 = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString), _DV(0)("Timeperiod").ToString)
                        Else
                            toTimeperiod2 = New Timeperiod(0, dr("RangeTo"))
                        End If
                    End If
                End If
                count1 &= 1
            Next

            range1 = New TimeRange(fromTimeperiod1, toTimeperiod1)
            range2 = New TimeRange(fromTimeperiod2, toTimeperiod2)
            ' Both rows must have been read. Otherwise a period stays Nothing, Dictionary.Add
            ' throws, and the method returns False.
            Timeperiods.Add(myTimeperiod1, range1)
            Timeperiods.Add(myTimeperiod3, range2)


            FirstYear = myTimeperiod1.Value
            FirstYearNid = myTimeperiod1.Nid
            FirstYearStartDate = fromTimeperiod1.Value
            FirstYearStartDateNid = fromTimeperiod1.Nid
            FirstYearEndDate = toTimeperiod1.Value
            FirstYearEndDateNid = toTimeperiod1.Nid

            LastYear = myTimeperiod3.Value
            LastYearNid = myTimeperiod3.Nid
            LastYearStartDate = fromTimeperiod2.Value
            LastYearStartDateNid = fromTimeperiod2.Nid
            LastYearEndDate = toTimeperiod2.Value
            LastYearEndDateNid = toTimeperiod2.Nid

            dv = datahelper.GetIUS("", "", "", "")
            count1 = 1
            Dim IUSnid As Integer
            Dim Indicator_Nid As Integer = 0
            Dim Indicator_Name As String = String.Empty
            Dim Indicator_Gid As String = String.Empty

            Dim Unit_Nid As Integer = 0
            Dim Unit_Name As String = String.Empty
            Dim Unit_Gid As String = String.Empty

            Dim Subgroup_Val_Nid As Integer = 0
            Dim Subgroup_Val As String = String.Empty
            Dim Subgroup_Val_Gid As String = String.Empty


            ' Rebuilt from scratch, with a trailing comma after each nid.
            datahelper.userSelection.Indicators = ""
            For Each dr In localDataset.Tables("IUS").Rows
                Try

                    IUSGidList = dr("IndicatorGID").ToString
                    decimalVals = dr("Decimal").ToString

                    If IUSGidList.Contains(delimeter) Then

                        ius = IUSGidList.Split("|")
                        iusGidTemp = ius(0).Trim

                        iusTemp = ius(2).Trim

                        Dim subgroupvalGid As String = ius(4).Trim

                        drs = dv.Table.Select("Indicator_GId='" & iusGidTemp & "' and Unit_gid='" & iusTemp & "' and Subgroup_Val_GId='" & subgroupvalGid & "'")
                        If drs.Length = 0 Then
                            Continue For
                        End If
                        Dim IUSNId1 As Integer = CInt(drs(0)("IUSNid").ToString)
                        Indicator_Nid = CInt(drs(0)("Indicator_Nid").ToString)
                        Indicator_Name = drs(0)("indicator_name").ToString
                        Indicator_Gid = drs(0)("indicator_Gid").ToString
                        Unit_Nid = drs(0)("unit_Nid").ToString
                        Unit_Name = drs(0)("unit_name").ToString
                        Unit_Gid = drs(0)("unit_Gid").ToString
                        Subgroup_Val_Nid = CInt(drs(0)("Subgroup_Val_Nid").ToString)
                        Subgroup_Val = drs(0)("Subgroup_Val").ToString
                        Subgroup_Val_Gid = drs(0)("Subgroup_Val_Gid").ToString


                        IndicatorsOrIUS.Add(IUSNId1, New IUS(Indicator_Name, Indicator_Gid, Indicator_Nid, Unit_Name, Unit_Gid, Unit_Nid, Subgroup_Val, Subgroup_Val_Gid, Subgroup_Val_Nid))
                        datahelper.userSelection.Indicators = datahelper.userSelection.Indicators & drs(0)("IUSNID").ToString & ","

                    Else

                        Dim DVIndicator As DataView

                        DVIndicator = datahelper.GetIndicatorByGid("'" & IUSGidList & "'")
                        For Each drv1 As DataRowView In DVIndicator
                            Indicator_Nid = CInt(drv1("indicator_Nid"))
                            Indicator_Gid = drv1("indicator_Gid").ToString
                            Indicator_Name = drv1("indicator_name").ToString
                            IUSnid = Indicator_Nid
                            IndicatorsOrIUS.Add(IUSnid, New IUS(Indicator_Name, Indicator_Gid, Indicator_Nid))
                            datahelper.userSelection.Indicators = datahelper.userSelection.Indicators & drv1("Indicator_nid").ToString & ","
                        Next

                    End If

                Catch

                End Try

            Next

            Dim srcIUSNId As String = String.Empty
            Dim AreaNames As String = String.Empty
            Dim srcAreaNid As String = String.Empty
            Dim SourceNid As Integer = 0
            Dim IndicatorNid As String = String.Empty
            Dim GoalString As String = String.Empty
            Dim srcAreaID As String = String.Empty
            Dim timeperiod As String = String.Empty
            Dim Source As String = String.Empty
            Dim checkedSource As Boolean = False

            ' Source keys pair with rows by position, as in importSources. Here the area nid field
            ' takes the saved AreaId column.
            If localDataset.Tables.Contains("IUSTimeperiodSource") AndAlso localDataset.Tables("SelectedData").Rows.Count > 0 Then
                iusnidcount = 0
                iusnids = localDataset.Tables("SelectedData").Rows(0)("DataNids").ToString.Split(",")
                For Each dr In localDataset.Tables("IUSTimeperiodSource").Rows

                    GoalString = dr("IndicatorGID").ToString & "#" & dr("UnitGID").ToString & "#" & dr("SubgroupGID").ToString

                    dv = datahelper.GetIUSByGIDS(False, dr("IndicatorGID").ToString, dr("UnitGID").ToString, dr("SubgroupGID").ToString)

                    For Each drv As DataRowView In dv
                        srcIUSNId = drv("IUSNID").ToString

                    Next

                    dv = datahelper.getAreaByGID("'" + dr("Area").ToString + "'")
                    For Each drv1 As DataRowView In dv
                        AreaNames = drv1("Area_Name").ToString

                    Next

                    Try
                        Source = dr("Source").ToString
                        timeperiod = dr("Timeperiod").ToString
                        IndicatorNid = ""
                        srcAreaID = dr("Area").ToString
                        srcAreaNid = dr("AreaId").ToString
                        SourceNid = CInt(iusnids(iusnidcount))
                        checkedSource = False
                        Sources.Add(SourceNid, New Source(srcIUSNId, GoalString, AreaNames, srcAreaNid, srcAreaID, timeperiod, Source, SourceNid, IndicatorNid, checkedSource))

                        iusnidcount += 1
                    Catch

                    End Try

                Next

            End If

            Dim captions As String = String.Empty
            Dim number As String = String.Empty
            ' Cleared and rebuilt from the file with keys 1 upward in row order. The flags parse
            ' as in importTrafficLight.
            TrafficLights.Clear()

            For cnt As Integer = 0 To localDataset.Tables("TrafficLights").Rows.Count - 1
                Try
                    retunvalue = String.Empty
                    retunvalue = localDataset.Tables("TrafficLights").Rows(cnt)("Value").ToString
                    retunvalue = retunvalue.Replace("0", ",False,")
                    retunvalue = retunvalue.Replace("1", ",True,")
                    retunvalue = retunvalue.Replace(",,", ",")
                    retunvalue = retunvalue.TrimEnd(",")
                    retunvalue = retunvalue.TrimStart(",")
                    trafficVals = Split(retunvalue, ",")
                    captions = localDataset.Tables("TrafficLights").Rows(cnt)("Caption").ToString
                    number = localDataset.Tables("TrafficLights").Rows(cnt)("Number").ToString
                    color = System.Drawing.ColorTranslator.FromHtml(CType(localDataset.Tables("TrafficLights").Rows(cnt)("Color"), String))
                    TrafficLights.Add(cnt + 1, New TrafficLight(captions, number, color, trafficVals(0), trafficVals(1), trafficVals(2), trafficVals(3)))
                Catch
                End Try
            Next

            loaded = True

        Catch
        End Try
        Return loaded
    End Function

    ''' <summary>
    ''' Creates the target folder if needed and writes this object with BinaryFormatter.
    ''' FileMode.Create overwrites any existing file. Fields marked NonSerialized are not stored, so
    ''' the data views must be queried again after Load.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(fileName)) Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(fileName))
        End If
        Dim fs As New IO.FileStream(fileName, IO.FileMode.Create)
        Dim binFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            binFormatter.Serialize(fs, Me)
            fs.Flush()
        Finally
            fs.Close()
        End Try
    End Sub

End Class
