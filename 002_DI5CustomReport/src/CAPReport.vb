' Builds a country-profile workbook from the selected areas, regions, indicators or IUS and
' periods, and saves or restores those selections through a template DataSet. The selection
' methods and LoadSelections fill Timeperiods, Areas, Region, IndicatorsOrIUS, Sources and
' DataHelper's user selection. GenerateReport or GenerateReport2 then query DataViews, write
' summary, data, source and detailed sheets with SpreadsheetGear, and save an .xls that can be
' converted to .mht through Excel automation. GenerateRanges turns each period and its from/to
' range into an ordered list of fallback periods, and the lookups walk that list until one period
' has a value. The DataView fields, FootnoteNids and IndicatorNidWithRoundOff carry state between
' methods, so selections must be loaded before a report is generated.
Imports Microsoft.Office.Interop
Imports SpreadsheetGear

<Serializable()> _
Partial Public Class CAPReport
    Inherits Report
    ''' <summary>
    ''' Raised with the value 1 once for each DVData row that GenerateReport or GenerateReport2
    ''' processes.
    ''' </summary>
    Public Event SetProgressBarValue(ByVal value As Integer)
    ''' <summary>
    ''' Raised once near the start of each generator, with 1 as the first argument and the DVData
    ''' row count as the second.
    ''' </summary>
    Public Event SetProgressBar(ByVal maxValue As Integer, ByVal minValue As Integer)
    ''' <summary>
    ''' Raised from the Finally block around workbook construction in both generators, so it fires
    ''' whether that part succeeds or fails.
    ''' </summary>
    Public Event HideProgressBar()
    ''' <summary>
    ''' Backing table for SourceDataTable. GetSourceDataView replaces it with a new table from
    ''' Utility.createSourceDataTable on every run, and AddToTable fills rows by column position, so
    ''' the two layouts must agree.
    ''' </summary>
    Private _SourceDataTable As DataTable
    ''' <summary>
    ''' Comma-joined union of every candidate list from GenerateRanges, with each period already in
    ''' single quotes. For example, lists '2005','2006' and '2010' give '2005','2006','2010'. It is
    ''' passed to CAP_GetDataView so one query covers every fallback period. GenerateReport and
    ''' GetSourceDataView both rebuild it.
    ''' </summary>
    Private TimeperiodsWithQuotes As String = String.Empty

#Region "clear previous timeperiods"
    ''' <summary>
    ''' Removes every Timeperiods key whose Value is not in the comma-separated selectedTimePeriods.
    ''' The keys to drop are collected first and removed in a second loop, because a Dictionary
    ''' cannot be modified while its Keys are being enumerated.
    ''' </summary>
    Private Sub ClearPreviousTimeperiods(ByVal selectedTimePeriods As String)
        Dim rangesToBeCleared As ArrayList
        rangesToBeCleared = New ArrayList
        Dim i As Integer
        Dim flag As Boolean
        flag = False
        Dim mtimeperiod As Timeperiod
        Dim _DV As DataView
        For Each keyTimeperiod As Timeperiod In Timeperiods.Keys
            flag = False
            ' Comparison is exact string equality, so a selection entry with surrounding spaces
            ' does not match the stored Value.
            For Each perd As String In selectedTimePeriods.Split(","c)
                If keyTimeperiod.Value = perd Then
                    flag = True
                End If
            Next
            If Not flag Then
                rangesToBeCleared.Add(keyTimeperiod.Value)
            End If
        Next
        For i = 0 To rangesToBeCleared.Count - 1
            _DV = Me.DataHelper.GetTimeByPeriod(rangesToBeCleared(i).ToString)
            If _DV.Count <> 0 Then
                ' The key to remove is rebuilt from a GetTimeByPeriod lookup, with Nid 0 when the
                ' period is missing. Removal therefore relies on Timeperiod equality matching the
                ' key that was stored.
                mtimeperiod = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString()), _DV(0)("Timeperiod").ToString())
            Else
                mtimeperiod = New Timeperiod(0, rangesToBeCleared(i).ToString)
            End If
            Timeperiods.Remove(mtimeperiod)
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Collects one record per written value for the data sheet. AssignValues loads the fields, and
    ''' AddtoDataArray copies them into DataArray at the slot given by the caller's arrCol.
    ''' </summary>
    Protected DataSheet As DataSheet_CAP = New DataSheet_CAP()
    ''' <summary>
    ''' NonSerialized DataViews are not carried through serialization, so after deserialization they
    ''' are Nothing until a generator, LoadDataViews or GetSourceDataView reloads them.
    ''' GetRecommendedSource and the pruning step in GenerateReport read DVRecommendedSource.
    ''' </summary>
    <NonSerialized()> Public DVRecommendedSource As DataView
    ''' <summary>
    ''' Main data rows for the selected areas. GenerateReport, LoadDataViews and GetSourceDataView
    ''' each replace it with a different query, so its contents depend on which of them ran last.
    ''' </summary>
    <NonSerialized()> Protected DVData As DataView
    ''' <summary>
    ''' Same query as DVData, but over areas and regions together; only the recommended-source
    ''' pruning in GenerateReport uses it.
    ''' </summary>
    <NonSerialized()> Protected DVDataForArea As DataView
    ''' <summary>
    ''' Classification rows read by GetICNAME, which joins columns 2 and 3 of the first row for an
    ''' indicator.
    ''' </summary>
    <NonSerialized()> Public DVICName As DataView
    ''' <summary>
    ''' Most-recent-data rows for the selected regions. It is reloaded for each indicator and
    ''' searched by GetDataValueAndFootnoteNidForRegion, so it must be set before that method runs.
    ''' </summary>
    <NonSerialized()> Public DVMRDForRegion As DataView
    ''' <summary>
    ''' Distinct footnotes, searched by FootNote_Nid in GetFootNote.
    ''' </summary>
    <NonSerialized()> Public DVFootNotes As DataView
    Public GlobalObjects As GlobalObjects
    ''' <summary>
    ''' Selected regions keyed by integer area Nid. SaveSelectedRegion and LoadSelections fill it,
    ''' and the getSelectedRegion methods join its values in enumeration order.
    ''' </summary>
    Public Region As Dictionary(Of Integer, Area) = New Dictionary(Of Integer, Area)()
    ''' <summary>
    ''' Decimal places as text, keyed by IUSNid when ShowIUS is on and by Indicator_Nid otherwise.
    ''' Only LoadSelections creates it. The data lookups apply Round only when the entry is
    ''' non-empty.
    ''' </summary>
    Public IndicatorNidWithRoundOff As Hashtable
    ''' <summary>
    ''' Maps a footnote Nid to 'number.text' for GenerateReport2 and AddFootnoteNidtoHashtable.
    ''' GenerateReport declares a local footnoteNids, and Visual Basic names are case-insensitive,
    ''' so inside that method the local hides this field.
    ''' </summary>
    Private FootnoteNids As Hashtable = New Hashtable()

    <NonSerialized()> Private _sourceDataView As DataView
    ''' <summary>
    ''' Each read rebuilds the source table through GetSourceDataView. That call also replaces
    ''' DVData, DVRecommendedSource and TimeperiodsWithQuotes and temporarily switches the
    ''' DataHelper query, so reading this property has side effects.
    ''' </summary>
    Public ReadOnly Property SourceDataView As DataView
        Get
            Me._sourceDataView = GetSourceDataView(Me.DataHelper)
            Return Me._sourceDataView
        End Get
    End Property

    Private _DataHelper As DataHelper
    Public Property DataHelper() As DataHelper
        Get
            Return Me._DataHelper
        End Get
        Set(ByVal Value As DataHelper)
            Me._DataHelper = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads pass through to DataHelper.userSelection. Assigning builds a new DataHelper around the
    ''' value, which drops any state held by the previous helper.
    ''' </summary>
    Public Property userSelection() As Galtario.Userinterface.Queries.UserSelections
        Get
            Return Me.DataHelper.userSelection
        End Get
        Set(ByVal Value As Galtario.Userinterface.Queries.UserSelections)
            Me.DataHelper = New DataHelper(Value)
        End Set
    End Property

    Public Property SourceDataTable() As DataTable
        Get
            Return Me._SourceDataTable
        End Get
        Set(ByVal Value As DataTable)
            Me._SourceDataTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the DataHelper from the given selection; every other field keeps its declared initial
    ''' value.
    ''' </summary>
    Public Sub New(ByVal userSelection As Galtario.Userinterface.Queries.UserSelections, ByVal globalObjects As GlobalObjects)
        Me.DataHelper = New DataHelper(userSelection)
    End Sub
    ''' <summary>
    ''' Leaves DataHelper as Nothing, so DataHelper or userSelection must be assigned before any
    ''' query method runs.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds the full workbook and returns the saved file path. It returns an empty string when
    ''' saving fails or reportFormat is neither Excel nor MHT. Each IUS gets one row, and each
    ''' selected period gets a value column plus a footnote/period column. When a period has no
    ''' value, the GenerateRanges candidates are tried in order, and the first hit is shown with the
    ''' period it came from. Regions fill a latest-data pair, followed by the footnote list, data
    ''' sheet, source sheet and detailed sheet.
    ''' </summary>
    Public Function GenerateReport(ByVal reportFormat As ReportFormat, ByVal folderPath As String, Optional ByVal languageFile As System.Xml.XmlDocument = Nothing, Optional ByVal xmlFilePath As String = "") As String
        Dim filename As String
        Dim result As String = String.Empty
        Dim PreviousIcNid As String = ""
        Dim row As Integer = 1
        Dim col As Integer = 1
        Dim arrRow As Integer = 1
        Dim timeperiodStartColNo As Integer = 5
        Dim tpIndex As Integer = 2
        Dim rStartCol As Integer = 1
        Dim tableStartRow As Integer = 3
        Dim tableStartCol As Integer = 1
        Dim arrCol As Integer = 2
        Dim cnt As Integer
        ' Maps each distinct period text to its value column; the loop that fills it shows the
        ' numbering.
        Dim indexHashTable As Hashtable = New Hashtable()
        Dim footnotes As String = ""
        Dim PreviousIcName As String = ""
        Dim PreviousIndicatorNid As String = ""
        ' Keyed by IUSNid so each IUS is written on one row only, even though DVData holds a row
        ' for each period and source.
        Dim SourceNids As Hashtable = New Hashtable()
        ' Footnote Nids in first-use order, so the list at the end appears in the order the
        ' numbers were handed out.
        Dim arlFootnotes As ArrayList = New ArrayList()
        ' Distinct source names (IC_NAME values) met while writing; the source sheet lists them.
        Dim sourceDictionary As Hashtable = New Hashtable()
        Dim Data_Value As String = ""
        Dim footnoteNids As Hashtable = New Hashtable()
        ' Maps period text to its quoted candidate list from GenerateRanges; GetRange reads from
        ' it.
        Dim htblForTimeRanges As Hashtable = New Hashtable()
        Dim timeperiodDataNids As String = String.Empty
        Dim footnoteNumber As Integer
        Dim sIndicatorNid As String
        Dim sIndicatorName As String
        Dim sDataValue As String
        Dim sFootnoteNid As String
        Dim strIusNid As String
        Dim timeperiodKeyword As String
        Dim sInd As String
        Dim sphrase As String
        Dim sourceSplitArray() As String
        Dim TimeCount As Integer

        Dim strAreaNames As String = Me.getSelectedAreaNames()
        Dim strAreaIds As String = Me.getSelectedAreaIds()
        Dim strAreaNids As String = Me.getSelectedAreaNids()
        Dim strRegionNames As String = Me.getSelectedRegionNames()
        Dim strRegionIds As String = Me.getSelectedRegionIds()
        Dim strRegionNids As String = Me.getSelectedRegionNids()
        Dim strTimeperiods As String = Me.GetTimeperiods()
        Dim arrTimeperiods() As String = strTimeperiods.Split(","c)
        Dim timeperiodNids As String = Me.GetTimeperiodNids()
        ' Recommended sources are loaded only when both areas and regions are selected. Otherwise
        ' DVRecommendedSource keeps its previous value, which may be Nothing, and the pruning
        ' below checks for that.
        If Not strAreaNids.Length = 0 And Not strRegionNids.Length = 0 Then
            DVRecommendedSource = Me.DataHelper.GetRecommendSourceDataView(strAreaNids + "," + strRegionNids, timeperiodNids)
        End If

        ' Candidate lists are built once here and reused both for the query period list and for
        ' the fallback walk of each cell.
        htblForTimeRanges = GenerateRanges(Timeperiods, Me.DataHelper)
        Dim dictTimeperiods As DictionaryEntry
        TimeperiodsWithQuotes = ""
        For Each tempDE2 As DictionaryEntry In htblForTimeRanges
            dictTimeperiods = tempDE2
            TimeperiodsWithQuotes = Utility.concatenateDelimiter(TimeperiodsWithQuotes, CType(dictTimeperiods.Value, String), ",", False)
        Next
        ' The selected IUS list and the widened period list are shared by both queries. DVData
        ' covers only the areas, and DVDataForArea also covers the regions.
        DVData = Me.DataHelper.CAP_GetDataView(strAreaNids, Me.getSelectedIUSNids(Me.DataHelper), TimeperiodsWithQuotes, False, False)
        DVDataForArea = Me.DataHelper.CAP_GetDataView(strAreaNids + "," + strRegionNids, Me.getSelectedIUSNids(Me.DataHelper), TimeperiodsWithQuotes, False, False)
        DVFootNotes = Me.DataHelper.GetDistinctFootnotes()
        ' For each recommended-source row, when DVDataForArea holds several rows for the same
        ' IUSNID and TimePeriod_Nid, every row whose IC_NID differs from the recommended
        ' Source_Nid is deleted. The recommended row is left in place. A failure on one row is
        ' ignored and the loop moves on.
        If Not DVRecommendedSource Is Nothing AndAlso DVRecommendedSource.Count > 0 Then
            Dim dr() As DataRow
            For Each drv As DataRowView In DVRecommendedSource
                Try
                    ' Both values go into the filter unquoted, so they must be numeric.
                    dr = DVDataForArea.Table.Select("IUSNID=" + drv("IUSNID").ToString() + " and TimePeriod_Nid=" + drv("TimePeriod_Nid").ToString())
                    If dr.Length > 1 Then
                        For Each drDataRow As DataRow In dr
                            If Not drDataRow("IC_NID").ToString() = drv("Source_Nid").ToString() Then
                                Try
                                    drDataRow.Delete()
                                Catch
                                End Try
                            End If
                        Next
                    End If
                Catch
                End Try
            Next
        End If

        ' The data array is sized at twice the DVData row count plus five, with 9 passed as the
        ' column argument.
        DataSheet.InitDataArray(((DVData.Table.Rows.Count * 2) + 5), 9)

        RaiseEvent SetProgressBar(1, DVData.Count)
        Try
            ' Headers go at arrCol 2 and records follow from 3. If the header call fails, arrCol
            ' stays at 2.
            DataSheet.InsertHeaders(arrCol, languageFile)
            arrCol = arrCol + 1
        Catch
        End Try

        footnoteNumber = 1
        footnoteNids.Clear()
        Try
            ' Orders DVData by the columns at positions 10, 11, 1, 6 and 5. The loop below writes
            ' a group row whenever the group label changes and skips an IUS already written, so
            ' rows of one group must be adjacent. If this line fails, control jumps to the
            ' outermost Catch and no workbook is produced.
            DVData.Sort = DVData.Table.Columns(10).ToString + "," + DVData.Table.Columns(11).ToString + "," + DVData.Table.Columns(1).ToString + "," + DVData.Table.Columns(6).ToString + "," + DVData.Table.Columns(5).ToString

            ' Classification rows for the selected indicators, which GetICNAME reads to label the
            ' group rows.
            DVICName = Me.DataHelper.CAP_GetICName(getSelectedIndicatorsNid(), 3, "Goal")

            Dim objWorkBook As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbook()
            Dim objWorkSheet As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(0)
            objWorkSheet = objWorkBook.ActiveSheet

            ' Every column starts narrow; only the period, label and footnote columns are widened
            ' below.
            objWorkSheet.Cells.ColumnWidth = 1.5

            objWorkSheet.WindowInfo.DisplayGridlines = False
            Dim oCurrentThread As System.Threading.Thread = Threading.Thread.CurrentThread
            Dim oCurrentCulture As System.Globalization.CultureInfo = oCurrentThread.CurrentCulture
            Try
                ' The thread culture is en-US while the workbook is built and saved, and the
                ' Finally block puts the saved culture back. Culture-dependent conversions in this
                ' block therefore do not depend on the user's regional settings.
                oCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                With objWorkSheet
                    Dim rRange As SpreadsheetGear.IRange
                    rRange = .Range(1, 1, 1, 1)
                    Utility.FormatCellColor(objWorkSheet, rRange) 'formatting color for the header region
                    rRange = .Range(row, col)
                    ' Title is the joined area names with a fixed suffix, in size 11 bold.
                    Utility.InsertValue(objWorkSheet, rRange, strAreaNames + " Country Profile", 11, True, False)
                    indexHashTable.Clear()
                    'Looping to insert timeperiod header
                    TimeCount = 1
                    ' Gives each distinct period two columns, value then footnote/period, counting
                    ' from 1. For '2000,2005' the map is 2000 to 1, 2005 to 3, and LatestData to
                    ' 5. A repeated period keeps its first column.
                    For cnt = 0 To arrTimeperiods.Length - 1
                        If Not indexHashTable.ContainsKey(arrTimeperiods(cnt)) Then
                            indexHashTable.Add(arrTimeperiods(cnt), TimeCount) 'keeping all the unique timeperioids in the hash table
                            TimeCount = TimeCount + 2
                        End If
                    Next
                    ' The region latest-data pair sits right after the last period pair.
                    indexHashTable.Add("LatestData", TimeCount)
                    ' Writes each non-empty period as a header above its value column. rStartCol
                    ' advances by two, so it ends one past the last footnote column and marks
                    ' where the region block starts. Empty entries get no header.
                    For tpIndex = 0 To arrTimeperiods.Length - 1
                        ' Reset on every pass, so indicator rows always start at row index 4,
                        ' whatever the number of periods.
                        tableStartRow = 4
                        If arrTimeperiods(tpIndex).Length <> 0 Then
                            .Cells(2, rStartCol).Value = arrTimeperiods(tpIndex)
                            .Cells.Columns(2, rStartCol).ColumnWidth = 15
                            .Cells.Columns(2, rStartCol).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                            rStartCol = rStartCol + 2
                        End If
                    Next

                    ' rStartCol now points past the period columns; the region name and the
                    ' regional header go there.
                    rRange = .Range(row, rStartCol)
                    Utility.InsertValue(objWorkSheet, rRange, strRegionNames, 10, True, False)
                    .Range(row, rStartCol, row, rStartCol).HorizontalAlignment = SpreadsheetGear.HAlign.General
                    ' Extends the coloured title band past the region names by about one column
                    ' per ten characters. A 30-character region list adds 3 columns; names of 10
                    ' characters or fewer add nothing.
                    rRange = .Range(row, col, 1, rStartCol + IIf(strRegionNames.Length > 10, (strRegionNames.Length / 10), 0))
                    Utility.FormatCellColor(objWorkSheet, rRange)
                    'Defines the color code for the cells
                    .Range(row, col, 1, rStartCol).Font.Color = System.Drawing.ColorTranslator.FromHtml("WHITE")

                    rRange = .Range(2, rStartCol)
                    Utility.InsertValue(objWorkSheet, rRange, "Regional Data", 8, True, False)
                    .Range(2, rStartCol, 2, rStartCol).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                    .Range(2, rStartCol, 2, rStartCol).ColumnWidth = 15

                    rRange = .Range(3, 0)
                    ' Caption row between the headers and the first group row, placed in the label
                    ' column.
                    Utility.InsertValue(objWorkSheet, rRange, "TALMENEX Assessment of likelihood of reaching MDG", 8, True, False)
                    ' One pass per DVData row. Rows for an IUS already written are skipped after
                    ' the group check, so the sheet gets one line per IUS.
                    For arrRow = 0 To DVData.Count - 1
                        RaiseEvent SetProgressBarValue(1)
                        sIndicatorNid = DVData.Item(arrRow)("Indicator_Nid").ToString()
                        sIndicatorName = DVData.Item(arrRow)("Indicator_Name").ToString()
                        Dim Period As String = DVData.Item(arrRow)("Timeperiod").ToString()
                        sDataValue = DVData.Item(arrRow)("Data_Value").ToString()
                        sFootnoteNid = DVData.Item(arrRow)("Footnote_Nid").ToString()
                        Dim sValue As String = DVData.Item(arrRow)("subgroup_val").ToString()
                        Dim sunit As String = DVData.Item(arrRow)("Unit_Name").ToString()
                        strIusNid = DVData.Item(arrRow)("IUSNid").ToString()
                        timeperiodDataNids = DVData.Item(arrRow)("Data_Nid").ToString()
                        tableStartCol = 0
                        ' Elements 0 and 2 of the pipe split become the two group labels. An
                        ' indicator with no classification row yields an empty string, the index
                        ' throws, and the outer Catch logs the error without saving a workbook.
                        Dim strIC_Name() As String = GetICNAME(sIndicatorNid, DVICName).Split("|"c)
                        ' A group row is written only when the group label changes, which is why
                        ' DVData is sorted first.
                        If Not PreviousIcName = strIC_Name(2) Then
                            Try
                                rRange = .Range(tableStartRow, tableStartCol)
                                ' New text is appended to the cell's current value instead of
                                ' replacing it.
                                Utility.InsertValue(objWorkSheet, rRange, (.Range(tableStartRow, tableStartCol).Value + strIC_Name(0).ToString), 8, False, False)
                                rRange = .Range(tableStartRow, tableStartCol + 1)
                                Utility.InsertValue(objWorkSheet, rRange, (.Range(tableStartRow, tableStartCol + 1).Value + strIC_Name(2).ToString), 8, True, False)
                                ' Widens the label column to 70 so indicator names fit.
                                .Range(tableStartRow, tableStartCol, tableStartRow, tableStartCol).ColumnWidth = 70

                                ' The coloured band is at least 13 columns wide, or wider when the
                                ' period columns run further.
                                rRange = .Range(tableStartRow, tableStartCol, tableStartRow, tableStartCol + IIf(rStartCol > 13, rStartCol, 13))
                                Utility.FormatCellColor(objWorkSheet, rRange)

                                .Range(tableStartRow, tableStartCol + 2, tableStartRow, tableStartCol + indexHashTable.Count + 1).WrapText = True
                                .Range(tableStartRow, tableStartCol + 2, tableStartRow, tableStartCol + indexHashTable.Count + 1).HorizontalAlignment = SpreadsheetGear.HAlign.Justify
                                PreviousIcName = strIC_Name(2).ToString()
                                tableStartRow = tableStartRow + 1
                            Catch
                            End Try
                        End If

                        ' The first DVData row for an IUS writes the whole line, because every
                        ' period is looked up directly below. Later rows for the same IUSNid add
                        ' nothing.
                        If SourceNids.Contains(strIusNid) Then
                            Continue For
                        End If
                        SourceNids.Add(strIusNid, sIndicatorName)
                        rRange = .Range(tableStartRow, tableStartCol)
                        ' Label reads ' name (unit subgroup)'.
                        Utility.InsertValue(objWorkSheet, rRange, " " + sIndicatorName + " (" + sunit + " " + sValue + ")", 8, False, False)
                        .Range(tableStartRow, tableStartCol).HorizontalAlignment = SpreadsheetGear.HAlign.General

                        .Range(tableStartRow, 0).HorizontalAlignment = SpreadsheetGear.HAlign.General
                        ' For each selected period, tries the candidate periods in GenerateRanges
                        ' order and writes the first one that has a value for the selected source.
                        ' If none has a value, both cells stay empty.
                        For tpIndex = 0 To arrTimeperiods.Length - 1
                            Dim ValueFound As Boolean = False
                            Try
                                If arrTimeperiods(tpIndex).Length <> 0 Then
                                    timeperiodKeyword = arrTimeperiods(tpIndex)
                                    Dim mrange() As String
                                    ' Quotes are stripped so candidates are plain period text. A
                                    ' period with no entry in the ranges yields one empty
                                    ' candidate, which finds nothing.
                                    mrange = GetRange(timeperiodKeyword, htblForTimeRanges).Replace("'", "").Split(","c)
                                    For row_loop As Integer = 0 To mrange.Length - 1
                                        Dim footnoteString As String = String.Empty
                                        ' Returns 'value#footnoteNid#IC_NAME#decimals', or an
                                        ' empty string. Only an IUS, period and area with an entry
                                        ' among the selected sources yields a value.
                                        sInd = GetDataValueAndFootnoteNid(sIndicatorNid, mrange(row_loop), strIusNid, strAreaNames, "")
                                        sourceSplitArray = sInd.Split("#"c)
                                        ' An empty result splits into one element, so a length
                                        ' above 1 means a row was found.
                                        If sourceSplitArray.Length > 1 Then
                                            Dim dataValue As String = sourceSplitArray(0)
                                            Dim footNoteNid As String = sourceSplitArray(1)
                                            ' The third field is the IC_NAME of the matched row;
                                            ' it is passed on as Data_Value to the data sheet and
                                            ' sourceDictionary.
                                            Dim footnoteSuperScript As String = sourceSplitArray(2)
                                            Dim roundoff As String = sourceSplitArray(3)
                                            sphrase = String.Empty
                                            ' sphrase is the candidate actually used, without
                                            ' quotes. It becomes the record's period on the data
                                            ' sheet and the prefix of the footnote text.
                                            sphrase = mrange(row_loop)

                                            ' Rounds through a worksheet formula: value 12.345
                                            ' with decimals 1 evaluates Round(12.345,1) to 12.3.
                                            ' Non-numeric values and empty decimals are left
                                            ' alone, and a failed evaluation keeps the raw text.
                                            If Not roundoff.Length = 0 And IsNumeric(dataValue) Then
                                                Try
                                                    dataValue = objWorkSheet.EvaluateValue("Round(" & dataValue & "," & roundoff & ")")
                                                Catch
                                                End Try
                                            End If

                                            Dim key1 As String
                                            ' key1 and key2 are the first four characters of the
                                            ' requested and the found period, so '2006-2007'
                                            ' compares as 2006.
                                            If timeperiodKeyword.Length > 4 Then
                                                key1 = timeperiodKeyword.Substring(0, 4)
                                            Else
                                                key1 = timeperiodKeyword
                                            End If
                                            Dim key2 As String
                                            If mrange(row_loop).ToString.Length > 4 Then
                                                key2 = mrange(row_loop).ToString.Substring(0, 4)
                                            Else
                                                key2 = mrange(row_loop).ToString
                                            End If

                                            ' Year offset of the value actually used; non-zero
                                            ' means a fallback period. Requested 2005 and found
                                            ' 2006 give 1. A prefix that is not a number makes
                                            ' CInt throw, and the Catch around this period absorbs
                                            ' it, leaving the period blank.
                                            Dim key As Integer = CInt(key2) - CInt(key1)
                                            ' '-1' marks a row without a footnote.
                                            If Not footNoteNid = "-1" Then
                                                ' A new footnote Nid gets the next number and is
                                                ' stored as 'number.text', so the first one met
                                                ' becomes '1.' followed by its text. Its Nid is also
                                                ' queued in arlFootnotes for the list at the end.
                                                If Not footnoteNids.ContainsKey(footNoteNid) Then
                                                    Dim DVFootnoteTexts As DataView = Me.DataHelper.GetFootnote(footNoteNid)

                                                    For Each dvFoot As DataRowView In DVFootnoteTexts
                                                        footnoteNids.Add(dvFoot("FootNote_Nid").ToString, footnoteNumber.ToString + "." + dvFoot("FootNote").ToString)
                                                        'Adding footnote to an array to display all the footnote inside CAP report
                                                        arlFootnotes.Add(dvFoot("FootNote_Nid").ToString)
                                                        ' The footnote text for the data sheet comes from
                                                        ' DVFootNotes, not from the rows just fetched.
                                                        footnoteString = GetFootNote(footNoteNid, DVFootNotes)
                                                        footnoteNumber = footnoteNumber + 1
                                                    Next
                                                Else
                                                    footnoteString = GetFootNote(footNoteNid, DVFootNotes)
                                                End If
                                                Try
                                                    ' Takes the number before the first dot. For a
                                                    ' fallback the side cell shows 'period,number', such
                                                    ' as '2006,1'; for the requested period it shows
                                                    ' just '1'. On failure, footnotes keeps its previous
                                                    ' text.
                                                    Dim s As Integer = footnoteNids(footNoteNid).ToString.IndexOf(".")
                                                    Dim s1 As String = footnoteNids(footNoteNid).ToString.Substring(0, s)
                                                    If Not key = 0 Then
                                                        footnotes = sphrase + "," + s1
                                                    Else
                                                        footnotes = s1
                                                    End If
                                                Catch
                                                End Try

                                                ' Value goes in the period's column, and the
                                                ' footnote or period text goes in the column to its
                                                ' right.
                                                rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)))
                                                Utility.InsertValue(objWorkSheet, rRange, dataValue, 8, False, False)

                                                rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)) + 1)
                                                Utility.InsertValue(objWorkSheet, rRange, footnotes, 8, False, False)

                                                Try
                                                    Data_Value = footnoteSuperScript
                                                    ' Records the value with its area, indicator, unit,
                                                    ' subgroup, source and footnote text, then moves
                                                    ' arrCol to the next slot. A non-empty source is
                                                    ' collected once for the source sheet.
                                                    DataSheet.AssignValues(sphrase, strAreaIds, strAreaNames, sIndicatorName, sourceSplitArray(0), sunit, sValue, Data_Value, footnoteString)
                                                    DataSheet.AddtoDataArray(arrCol, DataSheet)

                                                    If Not sourceDictionary.ContainsKey(Data_Value) And Data_Value.Length <> 0 Then
                                                        sourceDictionary.Add(Data_Value, Data_Value)
                                                    End If
                                                    arrCol = arrCol + 1
                                                Catch
                                                End Try

                                                Try
                                                    ' Superscript formatting is applied to the side cell
                                                    ' holding the period and footnote number.
                                                    Utility.makeCellValueSuperScript(objWorkSheet, tableStartRow, indexHashTable(arrTimeperiods(tpIndex)) + 1)
                                                Catch
                                                End Try

                                            Else
                                                ' Without a footnote, a fallback value still shows
                                                ' which period it came from, while a value for the
                                                ' requested period gets no side text.
                                                If Not key = 0 Then
                                                    footnotes = sphrase
                                                Else
                                                    footnotes = ""
                                                End If
                                                If footnotes.Length = 0 Then
                                                    rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)))
                                                    Utility.InsertValue(objWorkSheet, rRange, dataValue, 8, False, False)
                                                    Try
                                                        Data_Value = footnoteSuperScript
                                                        DataSheet.AssignValues(sphrase, strAreaIds, strAreaNames, sIndicatorName, sourceSplitArray(0), sunit, sValue, Data_Value, footnoteString)
                                                        DataSheet.AddtoDataArray(arrCol, DataSheet)

                                                        If Not sourceDictionary.ContainsKey(Data_Value) And Data_Value.Length <> 0 Then
                                                            sourceDictionary.Add(Data_Value, Data_Value)
                                                        End If
                                                        arrCol = arrCol + 1
                                                    Catch
                                                    End Try
                                                Else
                                                    ' The value cell is set to text format before
                                                    ' writing, so the value is stored as text rather
                                                    ' than converted.
                                                    .Cells(tableStartRow, indexHashTable(arrTimeperiods(tpIndex))).NumberFormat = "@"

                                                    rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)))
                                                    Utility.InsertValue(objWorkSheet, rRange, dataValue, 8, False, False)

                                                    rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)) + 1)
                                                    Utility.InsertValue(objWorkSheet, rRange, footnotes, 8, False, False)
                                                    Utility.makeCellValueSuperScript(objWorkSheet, tableStartRow, indexHashTable(arrTimeperiods(tpIndex)) + 1)
                                                    Try
                                                        Data_Value = footnoteSuperScript
                                                        DataSheet.AssignValues(sphrase, strAreaIds, strAreaNames, sIndicatorName, sourceSplitArray(0), sunit, sValue, Data_Value, footnoteString)
                                                        DataSheet.AddtoDataArray(arrCol, DataSheet)

                                                        If Not sourceDictionary.ContainsKey(Data_Value) And Data_Value.Length <> 0 Then
                                                            sourceDictionary.Add(Data_Value, Data_Value)
                                                        End If

                                                        arrCol = arrCol + 1
                                                    Catch
                                                    End Try

                                                End If
                                            End If
                                            ' Centres and formats the value cell, then leaves the
                                            ' candidate loop so later candidates are not
                                            ' consulted.
                                            .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)), tableStartRow, indexHashTable(arrTimeperiods(tpIndex))).HorizontalAlignment = SpreadsheetGear.HAlign.Center

                                            rRange = .Range(tableStartRow, indexHashTable(arrTimeperiods(tpIndex)))
                                            Utility.FormatFont(rRange, False, 8, False)

                                            ValueFound = True
                                            If ValueFound = True Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Catch
                            End Try
                        Next

                        ' Formats the value cell of the period this DVData row belongs to.
                        rRange = .Range(tableStartRow, indexHashTable(Period))
                        Utility.FormatFont(rRange, False, 8, False)
                        'code to get and display the latest data vertically for region data
                        If Not strRegionNids.Length = 0 Then
                            ' DVMRDForRegion is replaced for each indicator, and the region lookup
                            ' below searches it.
                            DVMRDForRegion = Me.DataHelper.CAP_GetMRD(sIndicatorNid, strRegionNids, "", strIusNid, True)

                            For Each drv As DataRowView In DVMRDForRegion
                                ' The lookup key uses the joined region names, so with several
                                ' regions the selected-source key must carry the same comma-joined
                                ' text.
                                Dim regionDataValueAndFootnote As String = GetDataValueAndFootnoteNidForRegion(sIndicatorNid, CStr(drv("Timeperiod")), strIusNid, strRegionNames, "")
                                Dim regionSplitArray() As String = regionDataValueAndFootnote.Split("#"c)
                                If regionSplitArray.Length > 1 Then
                                    Dim Datavalue_for_region As String = regionSplitArray(0)
                                    Dim footnote_for_region As String = regionSplitArray(1)
                                    Dim roundoff_region As String = regionSplitArray(3)
                                    Dim formatedFootnote_for_region As String = regionSplitArray(2)
                                    Dim footnoteText_for_Region As String = String.Empty
                                    Dim timeperiodID_for_Region As String = String.Empty
                                    Dim footnotenumber_for_region As String = String.Empty

                                    ' Region values are rounded the same way as area values.
                                    If Not roundoff_region.Length = 0 And IsNumeric(Datavalue_for_region) Then
                                        Try
                                            Datavalue_for_region = objWorkSheet.EvaluateValue("Round(" & Datavalue_for_region & "," & roundoff_region & ")")
                                        Catch
                                        End Try
                                    End If
                                    ' Region footnotes share the numbering and the list with area
                                    ' footnotes, so a Nid already seen keeps its number.
                                    If Not footnote_for_region = "-1" Then
                                        footnoteText_for_Region = GetFootNote(footnote_for_region, DVFootNotes)
                                        If Not footnoteNids.ContainsKey(footnote_for_region) Then
                                            Dim DVFootnoteTexts As DataView = Me.DataHelper.GetFootnote(footnote_for_region)
                                            For Each dvFoot As DataRowView In DVFootnoteTexts
                                                footnoteText_for_Region = dvFoot("FootNote").ToString
                                                footnoteNids.Add(dvFoot("FootNote_Nid").ToString, footnoteNumber.ToString + "." + dvFoot("FootNote").ToString)
                                                arlFootnotes.Add(dvFoot("FootNote_Nid").ToString)
                                                footnoteNumber = footnoteNumber + 1
                                            Next
                                        End If
                                        Try
                                            Dim ind As Integer = footnoteNids(footnote_for_region).ToString.IndexOf(".")
                                            footnotenumber_for_region = footnoteNids(footnote_for_region).ToString.Substring(0, ind)
                                        Catch
                                        End Try
                                    End If

                                    ' Label is the period, followed by the footnote number when
                                    ' there is one, for example '2004,3'.
                                    If Not footnotenumber_for_region.Length = 0 Then
                                        timeperiodID_for_Region = drv("TimePeriod").ToString + "," + footnotenumber_for_region
                                    Else
                                        timeperiodID_for_Region = drv("TimePeriod").ToString
                                    End If
                                    ' The LatestData column holds the value, and the column to its
                                    ' right holds the superscripted period label.
                                    rRange = .Range(tableStartRow, indexHashTable("LatestData"))
                                    Utility.InsertValue(objWorkSheet, rRange, Datavalue_for_region, 8, False, False)

                                    rRange = .Range(tableStartRow, indexHashTable("LatestData") + 1)
                                    Utility.InsertValue(objWorkSheet, rRange, timeperiodID_for_Region, 8, False, False)

                                    .Range(tableStartRow, indexHashTable("LatestData"), tableStartRow, indexHashTable("LatestData")).HorizontalAlignment = SpreadsheetGear.HAlign.Center

                                    ' Alignment and auto-fit are applied to the whole label column
                                    ' each time a region value is written.
                                    .Range(tableStartRow, indexHashTable("LatestData") + 1).EntireColumn.HorizontalAlignment = SpreadsheetGear.HAlign.General
                                    .Range(tableStartRow, indexHashTable("LatestData") + 1).EntireColumn.Columns.AutoFit()
                                    Utility.makeCellValueSuperScript(objWorkSheet, tableStartRow, indexHashTable("LatestData") + 1)
                                    Try
                                        Data_Value = formatedFootnote_for_region
                                        ' The region record uses the MRD row's period and the
                                        ' joined region ids and names.
                                        DataSheet.AssignValues(drv("TimePeriod").ToString(), strRegionIds, strRegionNames, sIndicatorName, Datavalue_for_region, sunit, sValue, Data_Value, footnoteText_for_Region)
                                        DataSheet.AddtoDataArray(arrCol, DataSheet)
                                        If Not sourceDictionary.ContainsKey(Data_Value) And Data_Value.Length <> 0 Then
                                            sourceDictionary.Add(Data_Value, Data_Value)
                                        End If
                                        arrCol = arrCol + 1
                                    Catch
                                    End Try
                                    Exit For
                                End If
                            Next
                        End If
                        ' Advances only for rows that wrote an IUS line, because skipped rows
                        ' leave through Continue For.
                        tableStartRow = tableStartRow + 1
                    Next

                    ' Auto-fits each footnote/period column from row 5 down to the used row count;
                    ' an error on one column is ignored.
                    For Each entry As DictionaryEntry In indexHashTable
                        Try
                            .Range(5, entry.Value + 1, .UsedRange.RowCount, entry.Value + 1).Columns.AutoFit()
                            .Range(5, entry.Value + 1).EntireColumn.HorizontalAlignment = SpreadsheetGear.HAlign.General
                        Catch
                        End Try
                    Next
                    ' Leaves a gap of rows between the table and the footnote list.
                    tableStartRow = tableStartRow + 3

                    rRange = .Range(tableStartRow, 0)
                    Utility.InsertValue(objWorkSheet, rRange, "Footnotes", 8, False, False)
                    tableStartRow = tableStartRow + 1
                    Dim tempString As String = ""
                    ' Lists each footnote as 'number.text' in grey, in the order the numbers were
                    ' assigned.
                    If DVData.Count <> 0 Then
                        For cnt = 0 To arlFootnotes.Count - 1
                            rRange = .Range(tableStartRow, 0)
                            Utility.InsertValue(objWorkSheet, rRange, CStr(footnoteNids(arlFootnotes(cnt).ToString)), 8, False, False)
                            .Range(tableStartRow, 0, tableStartRow, 0).Font.Color = System.Drawing.ColorTranslator.FromHtml("DarkGray")
                            tableStartRow = tableStartRow + 1
                        Next
                    End If

                    'adding new sheets for the detailed report, data, source and keywords
                    objWorkBook.Worksheets.Add() ' adding the detailed CAP Report sheet
                    objWorkBook.Worksheets.Add() ' adding data sheet
                    objWorkBook.Worksheets.Add() ' adding Source Sheet
                    objWorkBook.Worksheets.Add() ' adding Keyword sheet

                    'Assigning the value with KeyWord
                    Dim objWorkSheet1 As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(2)

                    ' The target range is ten columns wide and DataArray.Length / 10 rows tall, so
                    ' the array is written ten values per row.
                    objWorkSheet1.Range(1, 1, CInt(DataSheet.DataArray.Length / 10), 10).Value = DataSheet.DataArray
                    objWorkSheet1.Range(1, 1, CInt(DataSheet.DataArray.Length / 10), 10).Columns.AutoFit()
                    objWorkSheet1.Range(1, 1, objWorkSheet1.UsedRange.RowCount + 5, 2).HorizontalAlignment = SpreadsheetGear.HAlign.General
                    objWorkSheet1 = Nothing

                    Dim langXML As System.Xml.XmlDocument = languageFile
                    Dim objWorkSheet2 As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(3)
                    ' Text format stores the template file name as entered, so a numeric-looking
                    ' name is not turned into a number.
                    objWorkSheet2.Range(2, 0, 2, 0).NumberFormat = "@"
                    objWorkSheet2.Range(2, 0, 2, 0).Value = System.IO.Path.GetFileNameWithoutExtension(xmlFilePath)
                    ' The caption comes from the language file. Source names follow from row 6
                    ' down, one per distinct value, in Hashtable enumeration order.
                    objWorkSheet2.Range(4, 0, 4, 0).Value = Utility.GetLngStringValue(langXML, "SOURCE")
                    objWorkSheet2.Range(4, 1, 4, 1).Value = ""
                    ' arrCol is reused here as the row counter for the source list.
                    arrCol = 6
                    For Each DataValueSource As DictionaryEntry In sourceDictionary
                        objWorkSheet2.Range(arrCol, 1, arrCol, 1).Value = DataValueSource.Value
                        objWorkSheet2.Range(arrCol, 1, arrCol, 1).Columns.AutoFit()
                        arrCol = arrCol + 1
                    Next
                    objWorkSheet2 = Nothing

                    ' The detailed sheet is built from GetSourceDataView, which reruns the source
                    ' queries and replaces DVData and DVRecommendedSource. For that reason it
                    ' comes after every read of DVData above. Its failures are ignored, leaving
                    ' that sheet empty.
                    Dim obj As CAPAllSourcesSheet = New CAPAllSourcesSheet
                    Try
                        Dim DV As DataView = GetSourceDataView(Me.DataHelper)
                        obj.FillDetailedExcel(objWorkBook.Worksheets(1), DV, Me, languageFile)
                    Catch
                    End Try

                    'Assigning the CAPReport sheet name and data sheet
                    Try
                        ' Sheet names come from the language file, except 'Keywords'. The summary
                        ' sheet is selected so it opens first.
                        objWorkBook.Sheets(0).Name = Utility.GetLngStringValue(langXML, "CAP_REPORT")
                        objWorkBook.Worksheets(0).WindowInfo.DisplayGridlines = False
                        objWorkBook.Sheets(1).Name = Utility.GetLngStringValue(langXML, "DETAILED_CAP_REPORT")
                        objWorkBook.Worksheets(1).WindowInfo.DisplayGridlines = False
                        objWorkBook.Sheets(2).Name = Utility.GetLngStringValue(langXML, "DATA")
                        objWorkBook.Sheets(3).Name = Utility.GetLngStringValue(langXML, "Source")
                        objWorkBook.Sheets(4).Name = "Keywords"
                        objWorkBook.Sheets(0).Select()

                        ' The name joins day, month, year, hour, minute and second without padding
                        ' or separators, so its length varies and it resolves only to the second.
                        filename = CStr(System.DateTime.Now.Day) & CStr(System.DateTime.Now.Month) & CStr(System.DateTime.Now.Year) & CStr(System.DateTime.Now.TimeOfDay.Hours) & CStr(System.DateTime.Now.TimeOfDay.Minutes) & CStr(System.DateTime.Now.TimeOfDay.Seconds)

                        ' Always saved as Excel 97-2003 .xls. For MHT, the saved file is reopened
                        ' in Excel through COM automation and saved again as a web archive, which
                        ' needs Excel on the machine. Other formats return an empty string even
                        ' though the .xls was written.
                        objWorkBook.SaveAs(folderPath & "\" & filename & ".xls", FileFormat.Excel8)
                        If reportFormat = ReportFormat.Excel Then
                            result = folderPath & "\" & filename & ".xls"
                        ElseIf reportFormat = ReportFormat.MHT Then
                            Dim excelApp As Object = CreateObject("Excel.Application")
                            Dim objWorkBook2 As Object = excelApp.Workbooks().Open(folderPath & "\" & filename & ".xls")
                            objWorkBook2.SaveAs(folderPath & "\" & filename & ".mht", Excel.XlFileFormat.xlWebArchive)
                            result = folderPath & "\" & filename & ".mht"
                            excelApp.Workbooks().Close()
                            objWorkBook2 = Nothing
                        End If
                    Catch ex As Exception
                        DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
                    End Try
                End With
            Catch ex As Exception
                DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
            Finally
                ' Restores the caller's culture and hides the progress bar, whether or not the
                ' block above failed.
                oCurrentThread.CurrentCulture = oCurrentCulture
                RaiseEvent HideProgressBar()
            End Try

        Catch ex As Exception
            ' If the failure happens before filename is assigned, the log goes to a file named
            ' '.txt' in folderPath.
            DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
        End Try

        Return result
    End Function

#Region "GenerateReport"
    ''' <summary>
    ''' Alternative generator built on LoadDataViews and CAPReportHelper. It uses one column per
    ''' period instead of a value/footnote pair, writes the latest region value into a single cell
    ''' through InsertDataForRegion, and numbers footnotes through the FootnoteNids field. The
    ''' detailed sheet is fed DVData directly. Saving and the returned path work as in
    ''' GenerateReport.
    ''' </summary>
    Public Function GenerateReport2(ByVal reportFormat As ReportFormat, ByVal folderPath As String, Optional ByVal languageFile As System.Xml.XmlDocument = Nothing, Optional ByVal xmlFilePath As String = "") As String
        Dim filename As String
        Dim strAreaIds As String
        Dim strAreaNames As String
        Dim dataValue As String
        Dim footnotes As String
        Dim footnoteNumber As Integer
        Dim sIndicatorName As String
        Dim sIndicatorNid As String
        Dim iusNid As String
        Dim strRegionIds As String
        Dim strRegionNames As String
        Dim result As String = String.Empty
        Dim row As Integer = 1
        Dim arrRow As Integer = 3
        Dim col As Integer = 1
        Dim arrCol As Integer = 2
        Dim removeIndicators As ArrayList
        Dim timeperiodHeaders As Hashtable = New Hashtable()
        Dim sIndicatorNotAvailable As String = ""
        Dim PreviousIcName As String = ""
        Dim PreviousIndicatorName As String = ""
        removeIndicators = New ArrayList()
        Dim sourceDictionary As Hashtable = New Hashtable()
        Dim dataUnAvailable As String = ""
        Dim sValue As String
        Dim Period As String
        Dim sunit As String
        Dim strTimeperiods As String
        Dim arrTimeperiods() As String
        Dim timeRanges As Hashtable = New Hashtable()
        Dim mRange As SpreadsheetGear.IRange

        strAreaNames = getSelectedAreaNames()
        strAreaIds = getSelectedAreaIds()
        strRegionNames = getSelectedRegionNames()
        strRegionIds = getSelectedRegionIds()
        strTimeperiods = GetTimeperiods()
        arrTimeperiods = strTimeperiods.Split(","c)
        ' LoadDataViews fills DVData, DVRecommendedSource, DVFootNotes and DVICName. When it
        ' reports no rows, result is set to empty, but the method carries on.
        If LoadDataViews(strAreaNames, strRegionNames) = False Then
            result = ""
        End If

        ' The data array is sized at the DVData row count plus five.
        DataSheet.InitDataArray(((DVData.Table.Rows.Count) + 5), 9)

        RaiseEvent SetProgressBar(1, DVData.Count)

        ' This call is outside any Try, so a header failure propagates to the caller.
        DataSheet.InsertHeaders(arrCol, languageFile)
        arrCol = arrCol + 1
        footnoteNumber = 1
        ' Clears the shared field so footnote numbering restarts for this report.
        FootnoteNids.Clear()

        Try
            ' Uses Utility.GenerateRanges, not this class's GenerateRanges.
            timeRanges = Utility.GenerateRanges(Timeperiods, Me.DataHelper)

            Dim objWorkBook As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbook()
            Dim objWorkSheet As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(0)
            objWorkSheet = objWorkBook.ActiveSheet
            Dim oCurrentThread As System.Threading.Thread = Threading.Thread.CurrentThread
            Dim oCurrentCulture As System.Globalization.CultureInfo = oCurrentThread.CurrentCulture
            Try
                oCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

                CAPReportHelper.InsertHeaders(objWorkSheet, strAreaNames, strRegionNames, strTimeperiods)

                ' One column per distinct period, counting from 1: '2000,2005' maps 2000 to 1 and
                ' 2005 to 2, and LatestData takes 3.
                timeperiodHeaders = GetTimeperiodsWithColNumber(arrTimeperiods)
                timeperiodHeaders.Add("LatestData", timeperiodHeaders.Count + 1)
                For row = 0 To DVData.Count - 1
                    RaiseEvent SetProgressBarValue(1)
                    sIndicatorNid = DVData.Item(row)("Indicator_Nid").ToString()
                    sIndicatorName = DVData.Item(row)("Indicator_Name").ToString()
                    Period = DVData.Item(row)("Timeperiod").ToString()
                    dataValue = DVData.Item(row)("Data_Value").ToString()
                    footnotes = DVData.Item(row)("Footnote_Nid").ToString()
                    sValue = DVData.Item(row)("subgroup_val").ToString()
                    sunit = DVData.Item(row)("Unit_Name").ToString()
                    iusNid = DVData.Item(row)("IUSNid").ToString()
                    col = 0
                    Dim strIC_Name() As String = GetICNAME(sIndicatorNid, DVICName).Split("|"c)

                    ' A group row is inserted only when the group label changes from the previous
                    ' row.
                    If Not PreviousIcName = strIC_Name(2) Then
                        mRange = objWorkSheet.Range(arrRow, col)
                        CAPReportHelper.InsertIndicatorClassificationAndTarget(strIC_Name(0).ToString, strIC_Name(2).ToString(), objWorkSheet, mRange, timeperiodHeaders.Count)
                        PreviousIcName = strIC_Name(2).ToString()
                        arrRow = arrRow + 1
                    End If

                    ' Only consecutive rows with the same indicator name and IUSNid are skipped,
                    ' so the sort in LoadDataViews must keep them together.
                    If PreviousIndicatorName = sIndicatorName + iusNid Then
                        Continue For
                    End If

                    mRange = objWorkSheet.Range(arrRow, col)
                    Dim mstring(6) As String
                    mstring(0) = " "
                    mstring(1) = sIndicatorName
                    mstring(2) = " ("
                    mstring(3) = sunit
                    mstring(4) = " "
                    mstring(5) = sValue
                    mstring(6) = ")"
                    Utility.InsertValue(objWorkSheet, mRange, String.Concat(mstring), 8, False, False)

                    For TimePeriod_Count As Integer = 0 To arrTimeperiods.Length - 1
                        Dim ValueFound As Boolean = False
                        Dim datavalueAndFootnote As String = String.Empty
                        Try
                            If arrTimeperiods(TimePeriod_Count).Length <> 0 Then
                                ' The helper returns comma-separated text whose first four fields
                                ' are read by position: value, source name, period and footnote
                                ' Nid. Results of four characters or fewer count as not found.
                                datavalueAndFootnote = CAPReportHelper.GetDataValue(objWorkSheet, arrTimeperiods(TimePeriod_Count), Me, sIndicatorNid, iusNid, strAreaNames)
                                If datavalueAndFootnote.Length > 4 Then
                                    Dim sourceName As String = String.Empty
                                    Dim timeperiodValue As String = String.Empty
                                    Dim cellDataValue As String = String.Empty
                                    Dim footNoteNid As String = String.Empty
                                    cellDataValue = datavalueAndFootnote.Split(","c)(0)
                                    sourceName = datavalueAndFootnote.Split(","c)(1)
                                    timeperiodValue = datavalueAndFootnote.Split(","c)(2)
                                    footNoteNid = datavalueAndFootnote.Split(","c)(3)
                                    CAPReportHelper.InsertDataValue(objWorkSheet, objWorkSheet.Range(arrRow, timeperiodHeaders(arrTimeperiods(TimePeriod_Count))), datavalueAndFootnote, arrTimeperiods(TimePeriod_Count), Me, footnoteNumber)
                                    ' The same four fields are recorded on the data sheet, with
                                    ' the footnote text taken from DVFootNotes.
                                    DataSheet.AssignValues(timeperiodValue, strAreaIds, strAreaNames, sIndicatorName, cellDataValue, sunit, sValue, sourceName, GetFootNote(footNoteNid, DVFootNotes))
                                    DataSheet.AddtoDataArray(arrCol, DataSheet)
                                    If Not sourceDictionary.ContainsKey(sourceName) And Not sourceName.Length = 0 Then
                                        sourceDictionary.Add(sourceName, sourceName)
                                    End If
                                    arrCol = arrCol + 1
                                End If
                            End If
                        Catch
                        End Try
                    Next

                    ' Formats the cell of the period this DVData row came from.
                    objWorkSheet.Range(arrRow, timeperiodHeaders(Period), arrRow, timeperiodHeaders(Period)).HorizontalAlignment = SpreadsheetGear.HAlign.Center
                    mRange = objWorkSheet.Range(arrRow, timeperiodHeaders(Period))
                    Utility.FormatFont(mRange, False, 8, False)
                    ' Remembered so the next row for the same IUS is skipped.
                    PreviousIndicatorName = sIndicatorName + iusNid

                    mRange = objWorkSheet.Range(arrRow, timeperiodHeaders("LatestData"))
                    ' Region data goes in the single LatestData column of this row.
                    Me.InsertDataForRegion(objWorkSheet, mRange, sIndicatorNid, iusNid)
                    arrRow = arrRow + 1
                Next 'End of Loop of Data Load

                ' Leaves three rows of gap before the footnote list.
                arrRow = arrRow + 3
                mRange = objWorkSheet.Range(arrRow, 0)
                Utility.InsertValue(objWorkSheet, mRange, "Footnotes", 8, False, False)
                arrRow = arrRow + 1
                Dim tempString As String = ""
                If DVData.Count <> 0 Then
                    ' Footnote Nids are listed in Hashtable key order, which need not match the
                    ' order the numbers were assigned.
                    removeIndicators.AddRange(FootnoteNids.Keys)
                    For cnt As Integer = 0 To removeIndicators.Count - 1
                        mRange = objWorkSheet.Range(arrRow, 0)
                        ' Each entry is the stored 'number.text', written in size 7.
                        Utility.InsertValue(objWorkSheet, mRange, CStr(FootnoteNids(removeIndicators(cnt).ToString)), 7, False, False)
                        objWorkSheet.Range(arrRow, 0, arrRow, 0).Font.Color = System.Drawing.ColorTranslator.FromHtml("DarkGray")
                        arrRow = arrRow + 1
                    Next
                End If

                objWorkBook.Worksheets.Add() ''adding sheet for detailed report
                objWorkBook.Worksheets.Add() ''adding sheet for data
                objWorkBook.Worksheets.Add() ''adding Source
                objWorkBook.Worksheets.Add() ''adding sheet for keyword data

                'Assigning the value with KeyWord
                Dim objWorkSheet1 As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(2)

                objWorkSheet1.Range(1, 1, CInt(DataSheet.DataArray.Length / 10), 10).Value = DataSheet.DataArray
                objWorkSheet1.Range(1, 1, CInt(DataSheet.DataArray.Length / 10), 10).Columns.AutoFit()
                objWorkSheet1 = Nothing

                Dim langXML As System.Xml.XmlDocument = languageFile

                Dim objWorkSheet2 As SpreadsheetGear.IWorksheet = objWorkBook.Worksheets(3)
                objWorkSheet2.Range(2, 0, 2, 0).NumberFormat = "@"
                objWorkSheet2.Range(2, 0, 2, 0).Value = System.IO.Path.GetFileNameWithoutExtension(xmlFilePath)
                objWorkSheet2.Range(4, 0, 4, 0).Value = Utility.GetLngStringValue(langXML, "SOURCE")
                objWorkSheet2.Range(4, 1, 4, 1).Value = ""
                arrCol = 6
                For Each DataValueSource As DictionaryEntry In sourceDictionary
                    objWorkSheet2.Range(arrCol, 1, arrCol, 1).Value = DataValueSource.Value
                    objWorkSheet2.Range(arrCol, 1, arrCol, 1).Columns.AutoFit()
                    arrCol = arrCol + 1
                Next
                objWorkSheet2 = Nothing

                Dim obj As CAPAllSourcesSheet = New CAPAllSourcesSheet
                Try
                    ' The detailed sheet is fed DVData from LoadDataViews, with no further query.
                    obj.FillDetailedExcel(objWorkBook.Worksheets(1), DVData, Me, languageFile)
                Catch
                End Try

                'Assigning the CAPReport sheet name and data sheet
                Try
                    objWorkBook.Sheets(0).Name = Utility.GetLngStringValue(langXML, "CAP_REPORT")
                    objWorkBook.Sheets(1).Name = Utility.GetLngStringValue(langXML, "DETAILED_CAP_REPORT")
                    objWorkBook.Sheets(2).Name = Utility.GetLngStringValue(langXML, "DATA")
                    objWorkBook.Sheets(3).Name = Utility.GetLngStringValue(langXML, "Source")
                    objWorkBook.Sheets(4).Name = "Keywords"
                    objWorkBook.Sheets(0).Select()

                    filename = CStr(System.DateTime.Now.Day) & CStr(System.DateTime.Now.Month) & CStr(System.DateTime.Now.Year) & CStr(System.DateTime.Now.TimeOfDay.Hours) & CStr(System.DateTime.Now.TimeOfDay.Minutes) & CStr(System.DateTime.Now.TimeOfDay.Seconds)

                    objWorkBook.SaveAs(folderPath & "\" & filename & ".xls", FileFormat.Excel8)

                    If reportFormat = ReportFormat.Excel Then
                        result = folderPath & "\" & filename & ".xls"
                    ElseIf reportFormat = ReportFormat.MHT Then
                        Dim excelApp As Object = CreateObject("Excel.Application")
                        Dim objWorkBook2 As Object = excelApp.Workbooks().Open(folderPath & "\" & filename & ".xls")
                        objWorkBook2.SaveAs(folderPath & "\" & filename & ".mht", Excel.XlFileFormat.xlWebArchive)
                        result = folderPath & "\" & filename & ".mht"
                        excelApp.Workbooks().Close()
                        objWorkBook2 = Nothing
                    End If
                Catch ex As Exception
                    DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
                End Try
            Catch ex As Exception
                DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
            Finally
                oCurrentThread.CurrentCulture = oCurrentCulture
                RaiseEvent HideProgressBar()
            End Try
        Catch ex As Exception
            DIException.WriteToLog(folderPath & "\" & filename & ".txt", ex)
        End Try

        Return result
    End Function
#End Region

#Region "GetTimeperiods"
    ''' <summary>
    ''' Joins the Value of every Timeperiods key with commas through Utility.concatenateDelimiter,
    ''' in dictionary enumeration order. Keys 2000 and 2005 give '2000,2005', and an empty
    ''' dictionary gives an empty string.
    ''' </summary>
    Public Function GetTimeperiods() As String
        Dim strTimeperiods As String = ""
        Try
            For Each key As Timeperiod In Timeperiods.Keys
                strTimeperiods = Utility.concatenateDelimiter(strTimeperiods, key.Value, ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return strTimeperiods
    End Function
#End Region

#Region "GetTimeperiodNids"
    ''' <summary>
    ''' Same walk as GetTimeperiods, but over Nid. Periods missing from the database carry Nid 0 and
    ''' appear as 0.
    ''' </summary>
    Public Function GetTimeperiodNids() As String
        Dim timeperiodNids As String = ""
        Try
            For Each key As Timeperiod In Timeperiods.Keys
                timeperiodNids = Utility.concatenateDelimiter(timeperiodNids, CStr(key.Nid), ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return timeperiodNids
    End Function
#End Region

#Region "GetTimeperiodsWithColNumber"
    ''' <summary>
    ''' Maps each distinct period to its 1-based position in the array. A repeated period keeps its
    ''' first position, so positions can skip, for example '2000,2000,2005' gives 2000 to 1 and 2005
    ''' to 3.
    ''' </summary>
    Public Function GetTimeperiodsWithColNumber(ByVal timeperiods As String()) As Hashtable
        Dim TimeperiodHashTable As Hashtable = New Hashtable()
        Try
            For i As Integer = 0 To timeperiods.Length - 1
                If Not TimeperiodHashTable.ContainsKey(timeperiods(i)) Then
                    TimeperiodHashTable.Add(timeperiods(i), i + 1)
                End If
            Next
        Catch
        End Try
        Return TimeperiodHashTable
    End Function
#End Region

#Region "GetIndicatorNids"
    ''' <summary>
    ''' One Indicator_Nid per row of fromDV, duplicates included, comma-joined for CAP_GetICName.
    ''' </summary>
    Public Function GetIndicatorNids(ByVal fromDV As DataView) As String
        Dim IndicatorNids As String = ""
        Try
            For Each drv As DataRowView In fromDV
                IndicatorNids = Utility.concatenateDelimiter(IndicatorNids, CStr(drv("Indicator_Nid")), ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return IndicatorNids
    End Function
#End Region

#Region "GetICNAME"
    ''This Method is to get the IC and name of the class based on IC_Name classificationtype and IC Appender name as "Goals"
    Public Function GetICNAME(ByVal indNid As String, ByVal fromDV As DataView) As String
        ' Returns columns 2 and 3 of the first row for indNid joined with the delimiter, or an
        ' empty string when no row matches. indNid goes into the filter unquoted, so it must be
        ' numeric.
        Dim IC As String = String.Empty
        Try
            Dim drs() As DataRow = fromDV.Table.Select("Indicator_Nid=" + indNid)
            If drs.Length <> 0 Then
                IC = drs(0)(2) & delimeter & drs(0)(3)
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
            IC = ""
        End Try
        Return IC
    End Function
#End Region

#Region "GetDataValue"
    ''' <summary>
    ''' Finds the data row for one IUS, period and area and packs it as
    ''' 'value#footnoteNid#IC_NAME#decimals'. Value 45.2 with no footnote, source S and one decimal
    ''' gives '45.2#-1#S#1'. With no explicit source, the source comes from getSelectedSources under
    ''' 'iusNid#timePeriod#area'. When that key is absent, drs stays Nothing, the length check
    ''' throws inside the Try, and the result is an empty string.
    ''' </summary>
    Public Function GetDataValueAndFootnoteNid(ByVal indicatorNid As String, ByVal timePeriod As String, ByVal iusNid As String, ByVal area As String, Optional ByVal source As String = "") As String

        Dim ht As Hashtable = getSelectedSources()

        Dim DataValueAndFootnote As String = String.Empty
        Dim sort As String = String.Empty
        sort = "IC_Name ASC"
        Dim drs() As DataRow = Nothing
        Try

            If source.Length = 0 Then
                If ht.ContainsKey(iusNid + "#" + timePeriod + "#" + area) Then
                    Dim strSource As String = CType(ht(iusNid + "#" + timePeriod + "#" + area), String)
                    ' Quotes in area and source names are doubled so the filter string stays
                    ' valid; iusNid is numeric and unquoted. Ties are ordered by IC_Name.
                    drs = DVData.Table.Select("IUSNID=" + iusNid + " and TimePeriod ='" + timePeriod + "' and Area_Name ='" + area.Replace("'", "''") + "' and IC_Name='" + strSource.Replace("'", "''") + "'", sort)
                End If
            Else
                drs = DVData.Table.Select("IUSNID=" + iusNid + " and TimePeriod ='" + timePeriod + "' and Area_Name ='" + area.Replace("'", "''") + "' and IC_Name='" + source.Replace("'", "''") + "'")
            End If

            If drs.Length <> 0 Then

                ' Decimals are looked up by IUSNid under ShowIUS and by Indicator_Nid otherwise,
                ' matching how LoadSelections keys IndicatorNidWithRoundOff. That table exists
                ' only after LoadSelections has run. Before that, ContainsKey throws and the
                ' method returns an empty string even for a matched row.
                If Me.DataHelper.userSelection.ShowIUS Then
                    If IndicatorNidWithRoundOff.ContainsKey(iusNid) Then
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & IndicatorNidWithRoundOff(iusNid)
                    Else
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & ""
                    End If
                Else  'Indicator round off
                    If IndicatorNidWithRoundOff.ContainsKey(indicatorNid) Then
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & IndicatorNidWithRoundOff(indicatorNid)
                    Else
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & ""
                    End If
                End If

            End If
        Catch
        End Try
        Return DataValueAndFootnote
    End Function
#End Region

    ''' <summary>
    ''' Region counterpart of GetDataValueAndFootnoteNid, with the same packed format and
    ''' selected-source key. It searches DVMRDForRegion, which must already be loaded, and filters
    ''' by indicator, IUS, period and source without an area condition; Area only forms the key.
    ''' </summary>
    Public Function GetDataValueAndFootnoteNidForRegion(ByVal indicatorNid As String, ByVal timePeriod As String, ByVal iusNid As String, ByVal Area As String, Optional ByVal source As String = "") As String

        Dim ht As Hashtable = getSelectedSources()

        Dim DataValueAndFootnote As String = String.Empty
        Dim sort As String = String.Empty
        sort = "IC_Name ASC"
        Dim drs() As DataRow = Nothing
        Try

            If source.Length = 0 Then
                If ht.ContainsKey(iusNid + "#" + timePeriod + "#" + Area) Then
                    Dim strSource As String = CType(ht(iusNid + "#" + timePeriod + "#" + Area), String)
                    drs = DVMRDForRegion.Table.Select("Indicator_Nid=" + indicatorNid + " and IUSNID=" + iusNid + " and TimePeriod ='" + timePeriod + "' and IC_Name='" + strSource.Replace("'", "''") + "'", sort)
                End If
            Else
                drs = DVMRDForRegion.Table.Select("IUSNID=" + iusNid + " and TimePeriod ='" + timePeriod + "' and IC_Name='" + source.Replace("'", "''") + "'")
            End If
            If drs.Length <> 0 Then

                If Me.userSelection.ShowIUS Then
                    If IndicatorNidWithRoundOff.ContainsKey(iusNid) Then
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & IndicatorNidWithRoundOff(iusNid)
                    Else
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & ""
                    End If
                Else  'Indicator round off
                    If IndicatorNidWithRoundOff.ContainsKey(indicatorNid) Then
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & IndicatorNidWithRoundOff(indicatorNid)
                    Else
                        DataValueAndFootnote = drs(0)("Data_Value") & "#" & drs(0)("FootNote_Nid") & "#" & drs(0)("IC_NAME") & "#" & ""
                    End If
                End If
            End If
        Catch
        End Try
        Return DataValueAndFootnote
    End Function

#Region "GetFootNote"
    ''' <summary>
    ''' Text of the first footnote row with this Nid, or an empty string. The Nid goes into the
    ''' filter unquoted, so it must be numeric.
    ''' </summary>
    Public Function GetFootNote(ByVal footnoteNid As String, ByVal fromDV As DataView) As String
        Dim FootNote As String = ""
        Try
            Dim drs() As DataRow = fromDV.Table.Select("FootNote_Nid=" + footnoteNid)
            If drs.Length <> 0 Then
                FootNote = drs(0)("FootNote").ToString()
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return FootNote
    End Function
#End Region

#Region "AddFootnoteNidtoHashtable"
    ''' <summary>
    ''' For a Nid not yet in FootnoteNids, adds a 'number.text' entry for each row
    ''' DataHelper.GetFootnote returns, all using nextFootnoteNumber. A Nid already present is left
    ''' alone.
    ''' </summary>
    Public Function AddFootnoteNidtoHashtable(ByVal footnoteNid As String, ByVal nextFootnoteNumber As Integer) As Integer
        Dim dr As DataRowView
        If Not FootnoteNids.ContainsKey(footnoteNid) Then
            Dim dv As DataView = Me.DataHelper.GetFootnote(footnoteNid)
            For Each dr In dv
                FootnoteNids.Add(dr("FootNote_Nid").ToString, nextFootnoteNumber.ToString + "." + dr("FootNote").ToString)
            Next
        End If
    End Function
#End Region

#Region "Get Source DataView"
    ''' <summary>
    ''' Builds the source-selection table. For each selected IUS and period, it adds the rows of the
    ''' first candidate period, in GenerateRanges order, that has data for the selected area names.
    ''' hashIUS stops the same IUS, area and period from being added twice. Region rows then come
    ''' from a most-recent-data query with the user selection switched to regions.
    ''' </summary>
    Private Function GetSourceDataView(ByVal sourceDataHelper As DataHelper) As DataView
        Dim resultDataView As DataView
        Dim ht As Hashtable = New Hashtable()
        Dim mrange() As String
        Dim strTimePeriodCriteria As String = String.Empty
        Dim strAreaCriteria As String = String.Empty
        Dim strAreaNames As String = String.Empty
        Dim strRegionCriteria As String = String.Empty
        Dim strIUSCriteria As String = String.Empty

        Try
            ' Also refreshes TimeperiodsWithQuotes so the data query spans every candidate period.
            ht = GenerateRanges(Me.Timeperiods, sourceDataHelper)
            TimeperiodsWithQuotes = ""
            Dim de As DictionaryEntry
            For Each tempDE As DictionaryEntry In ht
                de = tempDE
                TimeperiodsWithQuotes = Utility.concatenateDelimiter(TimeperiodsWithQuotes, CType(de.Value, String), ",", False)
            Next
            strAreaCriteria = Me.getSelectedAreaNids()
            strAreaNames = Me.getSelectedAreaNames()
            strIUSCriteria = Me.getSelectedIUSNids(Me.DataHelper)
            strRegionCriteria = Me.getSelectedRegionNids()

            ' The empty period argument asks for recommended sources of areas and regions across
            ' all periods.
            DVRecommendedSource = sourceDataHelper.GetRecommendSourceDataView(strAreaCriteria + "," + strRegionCriteria, "")
            ' The last argument is True here, where GenerateReport passes False; DVData now holds
            ' this query's rows.
            DVData = sourceDataHelper.CAP_GetDataView(strAreaCriteria, Me.getSelectedIUSNids(Me.DataHelper), TimeperiodsWithQuotes, False, True)
            Dim prevIUSNID As String = String.Empty
            Dim hashIUS As Hashtable = New Hashtable()
            Dim hashRegion As Hashtable = New Hashtable()
            Me._SourceDataTable = Utility.createSourceDataTable()
            ' These period texts index the ranges Hashtable, so they must match Timeperiod.Value.
            Dim strTimeperiods() As String = Me.getSelectedTimeperiodsWithOutQuotes().Split(","c)
            Dim strIUSNids() As String = strIUSCriteria.Split(","c)
            Dim strTimePeriod As String
            Dim strIUSNid As String
            Dim bIsInserted As Boolean
            Dim strArea As String
            Dim strRangeValue As String
            Dim strRecommendedSource As String
            For Each strIUSNid In strIUSNids
                prevIUSNID = strIUSNid
                bIsInserted = False
                For Each strTimePeriod In strTimeperiods
                    bIsInserted = False
                    strRecommendedSource = CType(ht(strTimePeriod), String)
                    strArea = strTimePeriod
                    ' Candidates keep their single quotes, which insertIntoSourceTable relies on
                    ' because it appends the period to its filter without adding quotes.
                    mrange = GetRange(strArea, ht).Split(","c)
                    For Each strRangeValue In mrange
                        ' Keyed as 'iusNid#areaNames#candidate'. On the first successful insert
                        ' the candidate loop stops, so each IUS and selected period contributes
                        ' one period's rows.
                        If Not hashIUS.Contains(prevIUSNID + "#" + strAreaNames + "#" + strRangeValue) Then
                            If Me.insertIntoSourceTable(Me._SourceDataTable, Me.DVData, strRangeValue, prevIUSNID, strAreaNames) Then
                                bIsInserted = True
                                hashIUS.Add(prevIUSNID + "#" + strAreaNames + "#" + strRangeValue, prevIUSNID + "#" + strAreaNames + "#" + strRangeValue)
                                Exit For
                            Else
                                If bIsInserted Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                Next
            Next

            ' The query is switched to the regions, all selected IUS and no period filter.
            ' setQueryBase is called after each switch so the query base follows
            ' userSelection, and the saved area, time, indicator and ShowIUS values are
            ' assigned back afterwards.
            Dim userSelection As Galtario.Userinterface.Queries.UserSelections = Me.DataHelper.userSelection
            Dim savedShowIUS As Boolean = userSelection.ShowIUS
            Dim savedTime As String = userSelection.Time
            Dim savedAreas As String = userSelection.Areas
            Dim savedIndicators As String = userSelection.Indicators
            Dim UserSelectionForRegion As Galtario.Userinterface.Queries.UserSelections = Me.DataHelper.userSelection
            UserSelectionForRegion.ShowIUS = True
            UserSelectionForRegion.Time = ""
            UserSelectionForRegion.Areas = strRegionCriteria
            UserSelectionForRegion.Indicators = strIUSCriteria
            Me.DataHelper.userSelection = UserSelectionForRegion
            Me.DataHelper.setQueryBase()
            ' Most-recent data with recommended sources for the regions; each row is offered to
            ' the source table below.
            Dim dvRegionMRD As DataView = Me.DataHelper.GetMRDWithRecommendedSource(True, True, "GL")

            Dim strTimePeriodCriteriaForRegion As String = String.Empty
            Dim dRow As DataRowView
            For Each dRow In dvRegionMRD
                prevIUSNID = dRow("IUSNID").ToString
                ' Wrapped in quotes for the same reason as the area candidates above.
                strTimePeriodCriteriaForRegion = "'" & dRow("Timeperiod") & "'"
                ' Region rows are deduplicated by IUS, area name and period, so each is inserted
                ' once.
                If Not hashIUS.Contains(prevIUSNID + "#" & dRow("Area_Name") & "#" & dRow("Timeperiod")) Then
                    If Me.insertIntoSourceTable(Me._SourceDataTable, dvRegionMRD, strTimePeriodCriteriaForRegion, prevIUSNID, CStr(dRow("Area_Name"))) Then
                        hashIUS.Add(prevIUSNID + "#" & dRow("Area_Name") & "#" & dRow("Timeperiod"), prevIUSNID + "#" & dRow("Area_Name") & "#" & dRow("Timeperiod"))
                    End If
                End If
            Next

            ' These assignments run only when nothing above raised an exception; the Catch path
            ' does not reach them.
            userSelection.ShowIUS = savedShowIUS
            userSelection.Time = savedTime
            userSelection.Areas = savedAreas
            userSelection.Indicators = savedIndicators
            Me.DataHelper.userSelection = userSelection
            Me.DataHelper.setQueryBase()

        Catch ex As Exception
            DIException.ThrowException(ex)
            resultDataView = Nothing
        End Try

        resultDataView = _SourceDataTable.DefaultView
        Return resultDataView
    End Function
#End Region

#Region "insertIntoSourceTable"
    ''' <summary>
    ''' Adds every row of _DV for one IUS, period and area to sourceDataTable, ordered by
    ''' RecommendedSource descending, then IC_Name, and marks only the first as selected. Returns
    ''' True when at least one row matched. sTimePeriod is appended to the filter as is, so callers
    ''' pass it already quoted. Any exception returns False, but rows added before it stay in the
    ''' table.
    ''' </summary>
    Public Function insertIntoSourceTable(ByRef sourceDataTable As DataTable, ByVal _DV As DataView, ByVal sTimePeriod As String, ByVal sIUSNid As String, ByVal sArea As String) As Boolean
        Try
            Dim drs() As DataRow
            Dim variousGIDS As String = String.Empty
            Dim bSelectCheckBox As Boolean = False
            Dim strRecommendedSource As String = String.Empty
            Dim strGoal As String = String.Empty
            drs = _DV.Table.Select("IUSNID=" + sIUSNid + " and TimePeriod =" + sTimePeriod + " and Area_Name ='" + sArea.Replace("'", "''") + "'", "RecommendedSource DESC,IC_Name ASC")
            If drs.Length <> 0 Then
                For i As Integer = 0 To drs.Length - 1
                    variousGIDS = drs(i)("Indicator_Gid") & "#" & drs(i)("Unit_Gid") & "#" & drs(i)("Subgroup_Val_Gid")
                    If i = 0 Then
                        bSelectCheckBox = True
                    Else
                        bSelectCheckBox = False
                    End If
                    ' 'True' or 'False' as text, depending on whether DVRecommendedSource lists
                    ' this source for the IUS.
                    strRecommendedSource = CStr(GetRecommendedSource(sIUSNid, CStr(drs(i)("Source_Nid"))))

                    ' The goal label is the third column of the first classification row. An
                    ' indicator with no such row throws and ends the method with False.
                    strGoal = Me.DataHelper.CAP_GetICName(CStr(drs(i)("Indicator_Nid")), 3, "Goal")(0)(2).ToString()

                    AddToTable(bSelectCheckBox, sourceDataTable, drs(i)("IC_Name"), drs(i)("Timeperiod"), drs(i)("Area_Name"), drs(i)("Data_Value"), drs(i)("Indicator_Name"), drs(i)("Unit_Name"), drs(i)("Subgroup_Val"), variousGIDS, drs(i)("Area_Gid"), drs(i)("Data_Nid"), strRecommendedSource, drs(i)("IUSNID"), drs(i)("Source_Nid"), drs(i)("Footnote"), drs(i)("Area_ID"), drs(i)("Indicator_Nid"), strGoal)
                Next
                Return True
            End If
            Return False
        Catch
            Return False
        End Try

    End Function
#End Region

#Region "AddToTable"
    ''' <summary>
    ''' Appends one row by column positions 0 to 16, so the order must match
    ''' Utility.createSourceDataTable. It then accepts changes so the row is marked Unchanged.
    ''' </summary>
    Public Function AddToTable(ByVal SelectCheckbox As Boolean, ByRef SourceDataTable As DataTable, ByVal Source As String, ByVal Timeperiod As String, ByVal Areaname As String, ByVal DataValue As String, ByVal Indicator As String, ByVal Unit As String, ByVal Subgroup As String, ByVal IUSGIDs As String, ByVal AreaGid As String, ByVal DataNid As String, ByVal RecommendedSource As String, ByVal IUSNID As String, ByVal SourceNid As String, ByVal Footnote As String, ByVal AreaId As String, ByVal IndicatorNid As String, ByVal Goal As String) As Object

        Dim Row As DataRow = SourceDataTable.NewRow()
        Row(0) = SelectCheckbox
        Row(1) = Source
        Row(2) = DataValue
        Row(3) = Timeperiod
        Row(4) = Areaname
        Row(5) = Indicator
        Row(6) = Unit
        Row(7) = Subgroup
        Row(8) = IUSGIDs
        Row(9) = AreaGid
        Row(10) = DataNid
        Row(11) = RecommendedSource
        Row(12) = IUSNID
        Row(13) = Footnote
        Row(14) = AreaId
        Row(15) = IndicatorNid
        Row(16) = Goal
        SourceDataTable.Rows.Add(Row)
        SourceDataTable.AcceptChanges()
    End Function
#End Region

#Region "GetRecommendedSource"
    ''' <summary>
    ''' True when DVRecommendedSource has a row for this IUS and source. Both values go into the
    ''' filter unquoted, so they must be numeric, and DVRecommendedSource must already be loaded.
    ''' </summary>
    Public Function GetRecommendedSource(ByVal sIUSNId As String, ByVal sSource_Nid As String) As Boolean
        Dim DRVRecommendedSource() As DataRow = DVRecommendedSource.Table.Select("IUSNID=" & sIUSNId & " AND Source_NId=" & sSource_Nid)
        If DRVRecommendedSource.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "importSources"
    ''' <summary>
    ''' Rebuilds Sources from a saved template. Each IUSTimeperiodSource row is resolved by GID to
    ''' an IUSNID and an area name. Its dictionary key comes from the SelectedData DataNids list at
    ''' the same position, which SaveSelections writes in the same order as the rows. A row that
    ''' fails is skipped.
    ''' </summary>
    Public Function importSources(ByVal SavedDataSet As DataSet) As Object
        Dim IUSNId As String = String.Empty
        Dim areaName As String = String.Empty
        Dim areaId As String = String.Empty
        Dim areaNid As Integer = 0
        Dim Indicator_Nid As String = String.Empty
        Dim IUSGid As String = String.Empty
        Dim areaGid As String = String.Empty
        Dim strTimeperiod As String = String.Empty
        Dim strSource As String = String.Empty
        Dim isRegion As Boolean = False
        Dim DatasetForSource As System.Data.DataSet = New DataSet()
        Try
            DatasetForSource = SavedDataSet
            Me.DataHelper.setQueryBase()

            ''Populate the Source Hash Table from the values in IUSTimeperiodSource

            If (DatasetForSource.Tables.Contains("IUSTimeperiodSource")) AndAlso DatasetForSource.Tables("IUSTimeperiodSource").Rows.Count > 0 Then
                Dim iSourceCount As Integer = 0
                Dim sourceSplitArray() As String =
                            DatasetForSource.Tables("SelectedData").Rows(0)("DataNids").ToString.Split(","c)
                For Each row As DataRow In DatasetForSource.Tables("IUSTimeperiodSource").Rows
                    IUSGid = row("IndicatorGID").ToString + "#" + row("UnitGID").ToString + "#" + row("SubgroupGID").ToString
                    Dim dvGetIUSNids As DataView
                    dvGetIUSNids = Me.DataHelper.GetIUSByGIDS(False, row("IndicatorGID").ToString, row("UnitGID").ToString, row("SubgroupGID").ToString)
                    ' When several rows match, the last IUSNID is kept. When none match, IUSNId
                    ' keeps the previous row's value.
                    For Each rowv As DataRowView In dvGetIUSNids
                        IUSNId = rowv("IUSNID").ToString()
                    Next
                    Dim dvGetAreaNids As DataView
                    dvGetAreaNids = Me.DataHelper.getAreaByGID("'" + row("Area").ToString + "'")
                    For Each rowv As DataRowView In dvGetAreaNids
                        areaName = rowv("Area_Name").ToString
                    Next
                    Try
                        strSource = row("Source").ToString
                        strTimeperiod = row("Timeperiod").ToString()
                        Indicator_Nid = ""
                        areaGid = row("Area").ToString()
                        areaId = row("AreaId").ToString()
                        ' Pairs this row with the key saved at the same position, so the third row
                        ' takes the third number in DataNids.
                        areaNid = CInt(sourceSplitArray(iSourceCount))
                        isRegion = False
                        ' Sources.Add throws on a duplicate key; the Catch then skips this row
                        ' without advancing iSourceCount.
                        Me.Sources.Add(areaNid, New Source(CInt(IUSNId), IUSGid, areaName, areaId, areaGid, strTimeperiod, strSource, areaNid, Indicator_Nid, isRegion))
                        iSourceCount += 1
                    Catch
                    End Try
                Next
            End If
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' For each period key, builds a quoted, comma-joined list stored under the period text. The
    ''' list starts with the period, then alternates the next later and next earlier periods inside
    ''' its from/to range. For 2005 with range 2003 to 2007, if the views return 2005, 2006, 2007
    ''' and 2005, 2004, 2003, the list is '2005','2006','2004','2007','2003'. Consumers take the
    ''' first candidate with data, so nearer periods win and the later one wins a tie.
    ''' </summary>
    Public Function GenerateRanges(ByVal TimeRange As Dictionary(Of Timeperiod, TimeRange), ByVal datahelper As DataHelper) As Hashtable
        Dim FromTimeperiod As String = String.Empty
        Dim timeperiodKeyword As String = String.Empty
        Dim timeperiodRangeValues As String = String.Empty
        Dim timeperiodRange As String = String.Empty
        Dim ToTimeperiod As String = String.Empty
        Dim DV_High As DataView
        Dim DV_Low As DataView
        Dim lowIndex As Integer
        Dim arlTimeperiods As ArrayList
        Dim TimeperiodHashTable As Hashtable

        Try
            TimeperiodHashTable = New Hashtable()
            For Each keyTimeperiod As Timeperiod In TimeRange.Keys
                timeperiodKeyword = keyTimeperiod.Value
                FromTimeperiod = String.Empty
                ToTimeperiod = String.Empty
                FromTimeperiod = TimeRange.Item(keyTimeperiod)._fromTimeperiod.Value
                ToTimeperiod = TimeRange.Item(keyTimeperiod)._toTimeperiod.Value
                arlTimeperiods = New ArrayList()

                ' If both bounds are after the period, the later candidates span the range and the
                ' earlier side is just the period; if both are before, the reverse applies.
                ' Otherwise the range is split at the period. When from, to and the period are
                ' equal, only the period remains. CInt needs whole-number periods; other text
                ' throws, goes to DIException.ThrowException, and the method returns Nothing.
                If (CInt(FromTimeperiod) > CInt(timeperiodKeyword)) And (CInt(ToTimeperiod) > CInt(timeperiodKeyword)) Then
                    DV_High = datahelper.GetTimeBetweenDataView(FromTimeperiod, ToTimeperiod, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(timeperiodKeyword, timeperiodKeyword, "DESC")

                ElseIf (CInt(FromTimeperiod) < CInt(timeperiodKeyword)) And (CInt(ToTimeperiod) < CInt(timeperiodKeyword)) Then
                    DV_High = datahelper.GetTimeBetweenDataView(timeperiodKeyword, timeperiodKeyword, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(FromTimeperiod, ToTimeperiod, "DESC")
                Else
                    DV_High = datahelper.GetTimeBetweenDataView(timeperiodKeyword, ToTimeperiod, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(FromTimeperiod, timeperiodKeyword, "DESC")
                End If

                ' Loops as many steps as the longer view; the shorter side simply runs out.
                lowIndex = DV_High.Count
                If lowIndex <= DV_Low.Count Then
                    lowIndex = DV_Low.Count
                End If
                timeperiodRangeValues = timeperiodKeyword
                arlTimeperiods.Add(timeperiodKeyword)
                timeperiodRange = "'" + timeperiodKeyword + "',"

                For i As Integer = 0 To lowIndex - 1
                    If (DV_High.Count > i) Then
                        ' Contains skips periods already in the list, such as the period itself,
                        ' which both views may return.
                        If Not arlTimeperiods.Contains(DV_High.Item(i)("TimePeriod")) Then
                            arlTimeperiods.Add(DV_High.Item(i)("TimePeriod"))
                            timeperiodRange &= "'" & DV_High.Item(i)("TimePeriod") & "',"
                        End If
                    End If
                    If (DV_Low.Count > i) Then
                        If Not arlTimeperiods.Contains(DV_Low.Item(i)("TimePeriod")) Then
                            arlTimeperiods.Add(DV_Low.Item(i)("TimePeriod"))
                            timeperiodRange &= "'" & DV_Low.Item(i)("TimePeriod") & "',"
                        End If
                    End If
                Next
                timeperiodRange = timeperiodRange.TrimEnd(","c)
                ' A repeated period keeps its first list.
                If Not TimeperiodHashTable.Contains(timeperiodRangeValues) Then
                    TimeperiodHashTable.Add(timeperiodRangeValues, timeperiodRange)
                End If

            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            TimeperiodHashTable = Nothing
        End Try
        Return TimeperiodHashTable
    End Function
    ''' <summary>
    ''' Same algorithm for a comma-separated list of periods that all share one TimeRange.
    ''' </summary>
    Public Function GenerateRanges(ByVal timeperiod As String, ByVal timeRange As TimeRange, ByVal datahelper As DataHelper) As Hashtable
        Dim FromTimeperiod As String = String.Empty
        Dim timeperiodKeyword As String = String.Empty
        Dim timeperiodRangeValues As String = String.Empty
        Dim timeperiodRange As String = String.Empty
        Dim ToTimeperiod As String = String.Empty
        Dim DV_High As DataView
        Dim DV_Low As DataView
        Dim lowIndex As Integer
        Dim arlTimeperiods As ArrayList
        Dim TimeperiodHashTable As Hashtable
        Dim timePeriodCollection() As String = timeperiod.Split(","c)
        Try
            TimeperiodHashTable = New Hashtable()
            For Each timeperiodMange As String In timePeriodCollection
                timeperiodKeyword = timeperiodMange
                FromTimeperiod = String.Empty
                ToTimeperiod = String.Empty
                FromTimeperiod = timeRange._fromTimeperiod.Value
                ToTimeperiod = timeRange._toTimeperiod.Value
                arlTimeperiods = New ArrayList()

                If (CInt(FromTimeperiod) > CInt(timeperiodKeyword)) And (CInt(ToTimeperiod) > CInt(timeperiodKeyword)) Then
                    DV_High = datahelper.GetTimeBetweenDataView(FromTimeperiod, ToTimeperiod, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(timeperiodKeyword, timeperiodKeyword, "DESC")

                ElseIf (CInt(FromTimeperiod) < CInt(timeperiodKeyword)) And (CInt(ToTimeperiod) < CInt(timeperiodKeyword)) Then
                    DV_High = datahelper.GetTimeBetweenDataView(timeperiodKeyword, timeperiodKeyword, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(FromTimeperiod, ToTimeperiod, "DESC")
                Else
                    DV_High = datahelper.GetTimeBetweenDataView(timeperiodKeyword, ToTimeperiod, "ASC")
                    DV_Low = datahelper.GetTimeBetweenDataView(FromTimeperiod, timeperiodKeyword, "DESC")
                End If

                lowIndex = DV_High.Count
                If lowIndex <= DV_Low.Count Then
                    lowIndex = DV_Low.Count
                End If
                timeperiodRangeValues = timeperiodKeyword
                arlTimeperiods.Add(timeperiodKeyword)
                timeperiodRange = "'" + timeperiodKeyword + "',"

                For i As Integer = 0 To lowIndex - 1
                    If (DV_High.Count > i) Then
                        If Not arlTimeperiods.Contains(DV_High.Item(i)("TimePeriod")) Then
                            arlTimeperiods.Add(DV_High.Item(i)("TimePeriod"))
                            timeperiodRange &= "'" & DV_High.Item(i)("TimePeriod") & "',"
                        End If
                    End If
                    If (DV_Low.Count > i) Then
                        If Not arlTimeperiods.Contains(DV_Low.Item(i)("TimePeriod")) Then
                            arlTimeperiods.Add(DV_Low.Item(i)("TimePeriod"))
                            timeperiodRange &= "'" & DV_Low.Item(i)("TimePeriod") & "',"
                        End If
                    End If
                Next
                timeperiodRange = timeperiodRange.TrimEnd(","c)
                If Not TimeperiodHashTable.Contains(timeperiodRangeValues) Then
                    TimeperiodHashTable.Add(timeperiodRangeValues, timeperiodRange)
                End If

            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            TimeperiodHashTable = Nothing
        End Try
        Return TimeperiodHashTable
    End Function
#Region "GetRange"
    ''' <summary>
    ''' Candidate list for a period, or an empty string when it has none; callers split it on
    ''' commas.
    ''' </summary>
    Public Function GetRange(ByVal sTimePeriodKey As String, ByVal FromHashtable As Hashtable) As String
        If FromHashtable.ContainsKey(sTimePeriodKey) Then
            Return CStr(FromHashtable(sTimePeriodKey))
        Else
            Return ""
        End If
    End Function
#End Region
#Region "getSelectedRegions"
    ''' <summary>
    ''' Comma-joined Nids of the Region values; on error the result is reset to empty.
    ''' </summary>
    Public Function getSelectedRegionNids() As String
        Dim selectedRegionNids As String = String.Empty
        Try
            For Each regionArea As Area In Region.Values
                selectedRegionNids = Utility.concatenateDelimiter(selectedRegionNids, CStr(regionArea.Nid), ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedRegionNids = String.Empty
        End Try
        Return selectedRegionNids
    End Function

    ''' <summary>
    ''' Same walk over the regions' Gid values.
    ''' </summary>
    Public Function getSelectedRegionGids() As String
        Dim selectedRegionGids As String = String.Empty
        Try
            For Each regionArea As Area In Region.Values
                selectedRegionGids = Utility.concatenateDelimiter(selectedRegionGids, CStr(regionArea.Gid), ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedRegionGids = String.Empty
        End Try
        Return selectedRegionGids
    End Function

    ''' <summary>
    ''' Names are joined with commas, and this text is also the area part of the region lookup key.
    ''' </summary>
    Public Function getSelectedRegionNames() As String
        Dim selectedRegionNames As String = String.Empty
        Try
            For Each regionArea As Area In Region.Values
                selectedRegionNames = Utility.concatenateDelimiter(selectedRegionNames, regionArea.Name, ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedRegionNames = String.Empty
        End Try
        Return selectedRegionNames
    End Function

    ''' <summary>
    ''' Same walk over the regions' Id values, used as the region ids on the data sheet.
    ''' </summary>
    Public Function getSelectedRegionIds() As String
        Dim selectedRegionIds As String = String.Empty
        Try
            For Each regionArea As Area In Region.Values
                selectedRegionIds = Utility.concatenateDelimiter(selectedRegionIds, regionArea.Id, ",", False)
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
            selectedRegionIds = String.Empty
        End Try
        Return selectedRegionIds
    End Function

#End Region

    ''' <summary>
    ''' Overwrites the template tables from the current selections and writes the DataSet as XML to
    ''' filenameWithPath. Returns True only when every step, including the write, succeeds; any
    ''' exception yields False.
    ''' </summary>
    Public Function SaveSelections(ByVal ReportTemplateDataSet As DataSet, ByVal filenameWithPath As String) As Boolean
        Dim ReportDataSet As DataSet
        Dim retVal As Boolean = False
        Dim SIUSNid As String
        Dim objDataRow As DataRow
        Dim arrIusNids As ArrayList
        Dim iterateIUS As Integer
        Try
            ReportDataSet = ReportTemplateDataSet
            ReportDataSet.Tables("TypeInfo").Rows.Clear()
            objDataRow = ReportDataSet.Tables("TypeInfo").NewRow
            objDataRow("Type") = "CAP"
            objDataRow("Executable") = "CAP Report"
            ReportDataSet.Tables("TypeInfo").Rows.Add(objDataRow)

            ReportDataSet.Tables("DatabaseInfo").Rows.Clear()
            objDataRow = ReportDataSet.Tables("DatabaseInfo").NewRow
            objDataRow("Filename") = Me.DataHelper.userSelection.DbName
            objDataRow("Databasename") = Me.DataHelper.userSelection.SelectedDbName
            objDataRow("SelectedDBName") = Me.DataHelper.userSelection.SelectedDbName
            objDataRow("DBSource") = Me.DataHelper.userSelection.DBSource
            objDataRow("ServerType") = CInt(Me.DataHelper.userSelection.ServerType)
            objDataRow("Username") = Me.DataHelper.userSelection.UserName
            objDataRow("Password") = Me.DataHelper.userSelection.Password
            objDataRow("DataPrefix") = Me.DataHelper.userSelection.DataPrefix
            objDataRow("DefaultLanguage") = Me.DataHelper.userSelection.DefaultLanguage
            ' 0 for SQL Server, 1 for any other server type.
            objDataRow("Dblocation") = IIf(Me.DataHelper.userSelection.ServerType = Galtario.Userinterface.Queries.DBServerType.SQL_Server, 0, 1)
            objDataRow("ConnectionName") = Me.OnlineConnectionName
            ReportDataSet.Tables("DatabaseInfo").Rows.Add(objDataRow)

            ' Areas
            ReportDataSet.Tables("Area").Rows.Clear()
            For Each selArea As Area In Me.Areas.Values()
                objDataRow = ReportDataSet.Tables("Area").NewRow
                objDataRow("AreaID") = selArea.Id
                objDataRow("AreaName") = selArea.Name
                objDataRow("AreaGID") = selArea.Gid
                objDataRow("AreaLevel") = selArea.Level
                ReportDataSet.Tables("Area").Rows.Add(objDataRow)
            Next
            ' Region
            ReportDataSet.Tables("Region").Rows.Clear()
            For Each reg As Area In Me.Region.Values()
                objDataRow = ReportDataSet.Tables("Region").NewRow
                objDataRow("RegionID") = reg.Id
                objDataRow("RegionName") = reg.Name
                objDataRow("RegionGID") = reg.Gid
                objDataRow("RegionLevel") = reg.Level
                ReportDataSet.Tables("Region").Rows.Add(objDataRow)
            Next
            ' IUS
            ReportDataSet.Tables("IUS").Rows.Clear()
            arrIusNids = getSelectedIUSGIDs(DataHelper)
            For iterateIUS = 0 To arrIusNids.Count - 1
                objDataRow = ReportDataSet.Tables("IUS").NewRow
                ' Commas in the IUS GID text are replaced by the delimiter. LoadSelections tests
                ' for that delimiter to tell IUS entries from plain indicators.
                objDataRow("IndicatorGID") = arrIusNids(iterateIUS).ToString.Replace(",", delimeter)
                ' Decimal is written empty, so after a reload every entry in
                ' IndicatorNidWithRoundOff is empty and no rounding is applied.
                objDataRow("Decimal") = ""
                ReportDataSet.Tables("IUS").Rows.Add(objDataRow)
            Next

            ' Timeperiods
            ReportDataSet.Tables("TimeperiodInfo").Rows.Clear()
            For Each aTimePeriod As Timeperiod In Timeperiods.Keys()
                objDataRow = ReportDataSet.Tables("TimeperiodInfo").NewRow
                objDataRow("Timeperiod") = aTimePeriod.Value
                objDataRow("RangeFrom") = Timeperiods(aTimePeriod).FromTimeperiod.Value
                objDataRow("RangeTo") = Timeperiods(aTimePeriod).ToTimeperiod.Value
                ReportDataSet.Tables("TimeperiodInfo").Rows.Add(objDataRow)
            Next

            '' Sources ( store source as "Nid#value")
            ReportDataSet.Tables("IUSTimeperiodSource").Rows.Clear()
            SIUSNid = String.Empty
            ' One row per Sources entry. IUSGid is split on '#' into indicator, unit and subgroup
            ' GIDs, and each key is collected in SIUSNid, so keys 12 and 40 give '12,40' once the
            ' trailing comma is trimmed.
            For Each TimePeriodAreaNid As Integer In Me.Sources.Keys()
                objDataRow = ReportDataSet.Tables("IUSTimeperiodSource").NewRow
                objDataRow("IndicatorGID") = Me.Sources(TimePeriodAreaNid).IUSGid.Split("#"c)(0)
                objDataRow("UnitGID") = Me.Sources(TimePeriodAreaNid).IUSGid.Split("#"c)(1)
                objDataRow("SubgroupGID") = Me.Sources(TimePeriodAreaNid).IUSGid.Split("#"c)(2)
                objDataRow("Area") = Me.Sources(TimePeriodAreaNid).AreaGid
                objDataRow("AreaID") = Me.Sources(TimePeriodAreaNid).AreaId
                objDataRow("Timeperiod") = Me.Sources(TimePeriodAreaNid).Timeperiod
                objDataRow("Source") = Me.Sources(TimePeriodAreaNid).IcName
                Try
                    SIUSNid = SIUSNid + CType(TimePeriodAreaNid, String) + ","
                Catch
                End Try
                ReportDataSet.Tables("IUSTimeperiodSource").Rows.Add(objDataRow)
            Next

            ' Traffic Lights
            ReportDataSet.Tables("TrafficLights").Rows.Clear()
            ' SelectedData
            ReportDataSet.Tables("SelectedData").Rows.Clear()
            ' SelectedData gets its DataNids row only when at least one source exists.
            ' importSources and LoadSelections read those keys back by position.
            If SIUSNid.Length <> 0 Then
                objDataRow = ReportDataSet.Tables("SelectedData").NewRow()
                objDataRow("DataNids") = SIUSNid.TrimEnd(",".ToCharArray())
                ReportDataSet.Tables("SelectedData").Rows.Add(objDataRow)
            End If
            ReportDataSet.AcceptChanges()
            ReportDataSet.WriteXml(filenameWithPath)
            retVal = True
        Catch
        End Try

        Return retVal
    End Function

#Region "CAPReport_LoadSelections"
    ''' <summary>
    ''' Restores every selection from a saved template. It installs userselection in DataHelper,
    ''' then rebuilds Areas, Region, Timeperiods, IndicatorsOrIUS, IndicatorNidWithRoundOff and
    ''' Sources by resolving saved GIDs and period texts against the database. Along the way it
    ''' rebuilds the Areas, Time and Indicators lists of the user selection. Returns True when the
    ''' outer steps finish; bad individual rows are skipped.
    ''' </summary>
    Public Function LoadSelections(ByVal SavedDataSet As DataSet, ByVal userselection As Galtario.Userinterface.Queries.UserSelections) As Boolean
        Dim ReportDataSet As DataSet
        Dim bRetVal As Boolean = False
        ReportDataSet = New DataSet()
        Try
            ReportDataSet = SavedDataSet
            Me.DataHelper.userSelection = userselection
            ' ShowIUS is decided from the first IUS row alone. An empty IUS table throws here, and
            ' the method returns False.
            If ReportDataSet.Tables("IUS").Rows(0)("IndicatorGID").ToString.Contains(delimeter) Then
                Me.DataHelper.userSelection.ShowIUS = True
            Else
                Me.DataHelper.userSelection.ShowIUS = False
            End If
            ' The query base is rebuilt after ShowIUS changes and before any lookup below.
            Me.DataHelper.setQueryBase()
            Dim DV_IUS As DataView
            Dim DV_TimePeriod As DataView
            Dim drIUS() As DataRow
            Dim iIUSNid As Integer
            Dim strAreaNid As String = String.Empty
            Dim strAreaName As String = String.Empty
            Dim strAreaGID As String = String.Empty
            Dim strAreaId As String = String.Empty
            Dim strAreaLevel As String = String.Empty
            Me.DataHelper.userSelection.Areas = ""
            Me.Areas.Clear()
            '----- Loading Areas
            Dim tableRow As DataRow
            Dim DV_Area As DataView
            For Each tableRow In ReportDataSet.Tables("Area").Rows()
                DV_Area = Me.DataHelper.getAreaByGID("'" + tableRow("AreaGID").ToString + "'")
                For Each drv As DataRowView In DV_Area
                    For Each dr As DataRowView In DV_Area
                        strAreaNid = dr("Area_Nid").ToString
                        strAreaName = dr("Area_Name").ToString
                        strAreaGID = dr("Area_Gid").ToString
                        strAreaId = dr("Area_ID").ToString
                        strAreaLevel = dr("Area_Level").ToString()
                        ' Areas is keyed by the Nid as text, while Region below is keyed by
                        ' integer.
                        If Not Me.Areas.ContainsKey(strAreaNid) Then
                            Me.Areas.Add(strAreaNid, New Area(strAreaGID, strAreaName, strAreaId, CInt(strAreaNid), CInt(strAreaLevel)))
                            Me.DataHelper.userSelection.Areas = Me.DataHelper.userSelection.Areas + strAreaNid + ","
                        End If
                    Next
                Next
            Next
            ' Drops the trailing comma, so '12,40,' becomes '12,40'.
            Me.DataHelper.userSelection.Areas = Me.DataHelper.userSelection.Areas.TrimEnd(","c)
            ' Loading Region
            Dim DVRegion As DataView
            Me.Region.Clear()
            For Each tableRow In ReportDataSet.Tables("Region").Rows()
                DVRegion = Me.DataHelper.getAreaByGID("'" + tableRow("RegionGID").ToString + "'")
                For Each drv As DataRowView In DVRegion
                    For Each dr As DataRowView In DVRegion
                        strAreaNid = dr("Area_Nid").ToString
                        strAreaName = dr("Area_Name").ToString
                        strAreaGID = dr("Area_Gid").ToString
                        strAreaId = dr("Area_ID").ToString
                        strAreaLevel = dr("Area_Level").ToString()
                        If Not Me.Region.ContainsKey(CInt(strAreaNid)) Then
                            Me.Region.Add(CInt(strAreaNid), New Area(strAreaGID, strAreaName, strAreaId, CInt(strAreaNid), CInt(strAreaLevel)))
                        End If
                    Next
                Next
            Next
            ' Load Timeperiods

            Dim iTimeperiodNid As Integer = 0
            Me.DataHelper.userSelection.Time = String.Empty
            Me.Timeperiods.Clear()
            For Each tableRow In ReportDataSet.Tables("TimeperiodInfo").Rows()
                ' Each saved period and its range bounds are resolved to database Nids, or Nid 0
                ' when absent. Only found periods are added to userSelection.Time. A row that
                ' fails, such as a duplicate period, is skipped.
                If (Not tableRow("Timeperiod").ToString.Length = 0) Then
                    Try
                        Dim loadedTimeperiod As Timeperiod
                        DV_TimePeriod = Me.DataHelper.GetTimeByPeriod(tableRow("Timeperiod").ToString())
                        If DV_TimePeriod.Count <> 0 Then
                            loadedTimeperiod = New Timeperiod(CInt(DV_TimePeriod(0)("Timeperiod_Nid").ToString()), DV_TimePeriod(0)("Timeperiod").ToString())
                            If Me.DataHelper.userSelection.Time.Length > 0 Then
                                Me.DataHelper.userSelection.Time += ","
                            End If
                            Me.DataHelper.userSelection.Time &= DV_TimePeriod(0)("Timeperiod_Nid")
                        Else
                            loadedTimeperiod = New Timeperiod(0, tableRow("Timeperiod").ToString())
                        End If
                        Dim fromTimeperiod As Timeperiod
                        DV_TimePeriod = Me.DataHelper.GetTimeByPeriod(CStr(tableRow("RangeFrom")))
                        If DV_TimePeriod.Count <> 0 Then
                            fromTimeperiod = New Timeperiod(CInt(DV_TimePeriod(0)("Timeperiod_Nid").ToString()), DV_TimePeriod(0)("Timeperiod").ToString())
                        Else
                            fromTimeperiod = New Timeperiod(0, CStr(tableRow("RangeFrom")))
                        End If

                        Dim toTimeperiod As Timeperiod
                        DV_TimePeriod = Me.DataHelper.GetTimeByPeriod(CStr(tableRow("RangeTo")))
                        If DV_TimePeriod.Count <> 0 Then
                            toTimeperiod = New Timeperiod(CInt(DV_TimePeriod(0)("Timeperiod_Nid").ToString()), DV_TimePeriod(0)("Timeperiod").ToString())
                        Else
                            toTimeperiod = New Timeperiod(0, CStr(tableRow("RangeTo")))
                        End If
                        Dim Range As TimeRange = New TimeRange(fromTimeperiod, toTimeperiod)
                        Me.Timeperiods.Add(loadedTimeperiod, Range)

                    Catch
                    End Try
                End If
            Next

            '-----Loading IUS-----
            DV_IUS = Me.DataHelper.GetIUS("", "", "", "")
            Dim iIusCount As Integer = 1
            Dim iIndicatorNid As Integer = 0
            Dim strIndicatorName As String = String.Empty
            Dim strIndicatorGid As String = String.Empty
            Dim iUnitNid As Integer = 0
            Dim strUnitName As String = String.Empty
            Dim strUnitGid As String = String.Empty
            Dim iSubgroupId As Integer = 0
            Dim strSubgroupValId As String = String.Empty
            Dim strSubgroupValGid As String = String.Empty

            ' Rebuilt from the saved Decimal column, keyed by IUSNid for IUS entries and by
            ' Indicator_Nid for plain indicators, to match the lookups in the data methods.
            IndicatorNidWithRoundOff = New Hashtable()
            Me.IndicatorsOrIUS.Clear()
            Me.DataHelper.userSelection.Indicators = ""
            For Each tableRow In ReportDataSet.Tables("IUS").Rows
                Try
                    Dim sIUSValue As String = tableRow("IndicatorGID").ToString()
                    Dim sIUSRoundOff As String = tableRow("Decimal").ToString()
                    If sIUSValue.Contains(delimeter) Then
                        ' The IUS GID text is split on the pipe, and elements 0, 2 and 4 are the
                        ' indicator, unit and subgroup GIDs.
                        Dim temp() As String = sIUSValue.Split("|"c)
                        Dim strIndicatorGIdValue As String = temp(0).Trim()
                        Dim strUnitGIdValue As String = temp(2).Trim()
                        Dim strSubgroupGIdValue As String = temp(4).Trim()

                        drIUS = DV_IUS.Table.Select("Indicator_GId='" + strIndicatorGIdValue + "' and Unit_gid='" + strUnitGIdValue + "' and Subgroup_Val_GId='" + strSubgroupGIdValue + "'")
                        If drIUS.Length <> 0 Then
                            iIUSNid = CInt(drIUS(0)("IUSNid").ToString())
                            iIndicatorNid = CInt(drIUS(0)("Indicator_Nid").ToString())
                            strIndicatorName = drIUS(0)("indicator_name").ToString()
                            strIndicatorGid = drIUS(0)("indicator_Gid").ToString()
                            iUnitNid = CInt(drIUS(0)("unit_Nid").ToString())
                            strUnitName = drIUS(0)("unit_name").ToString()
                            strUnitGid = drIUS(0)("unit_Gid").ToString()
                            iSubgroupId = CInt(drIUS(0)("Subgroup_Val_Nid").ToString())
                            strSubgroupValId = drIUS(0)("Subgroup_Val").ToString()
                            strSubgroupValGid = drIUS(0)("Subgroup_Val_Gid").ToString()
                            Me.IndicatorsOrIUS.Add(iIUSNid, New IUS(strIndicatorName, strIndicatorGid, iIndicatorNid, strUnitName, strUnitGid, iUnitNid, strSubgroupValId, strSubgroupValGid, iSubgroupId))
                            IndicatorNidWithRoundOff.Add(iIUSNid.ToString(), sIUSRoundOff)
                            Me.DataHelper.userSelection.Indicators = Me.DataHelper.userSelection.Indicators + drIUS(0)("IUSNID").ToString() + ","
                        End If
                    Else
                        '--- Loading Indicator----
                        Dim DVIndicator As DataView
                        ' Without the delimiter, the saved value is an indicator GID, and the
                        ' indicator Nid doubles as the IndicatorsOrIUS key.
                        DVIndicator = Me.DataHelper.GetIndicatorByGid("'" + sIUSValue + "'")
                        For Each dr As DataRowView In DVIndicator
                            iIndicatorNid = CInt(dr("indicator_Nid"))
                            strIndicatorGid = dr("indicator_Gid").ToString()
                            strIndicatorName = dr("indicator_name").ToString()
                            iIUSNid = iIndicatorNid

                            Me.IndicatorsOrIUS.Add(iIUSNid, New IUS(strIndicatorName, strIndicatorGid, iIndicatorNid))
                            IndicatorNidWithRoundOff.Add(iIndicatorNid.ToString(), sIUSRoundOff)
                            Me.DataHelper.userSelection.Indicators = Me.DataHelper.userSelection.Indicators + dr("Indicator_nid").ToString + ","
                        Next
                    End If
                Catch
                End Try
            Next

            ' Trailing comma removed, as for Areas.
            If Me.DataHelper.userSelection.Indicators IsNot Nothing Then
                Me.DataHelper.userSelection.Indicators = Me.DataHelper.userSelection.Indicators.TrimEnd(","c)
            End If

            Sources.Clear()
            Dim IUSNId As String = String.Empty
            Dim areaName As String = String.Empty
            Dim areaId As String = String.Empty
            Dim areaNid As Integer = 0
            Dim Indicator_Nid As String = String.Empty
            Dim IUSGid As String = String.Empty
            Dim areaGid As String = String.Empty
            Dim strTimeperiod As String = String.Empty
            Dim strSource As String = String.Empty
            Dim isRegion As Boolean = False
            ' Same source restoration as importSources, with the same position pairing against
            ' DataNids.
            If (ReportDataSet.Tables.Contains("IUSTimeperiodSource")) AndAlso ReportDataSet.Tables("IUSTimeperiodSource").Rows.Count > 0 Then
                Dim iSourceCount As Integer = 0
                Dim sourceSplitArray() As String =
                ReportDataSet.Tables("SelectedData").Rows(0)("DataNids").ToString.Split(","c)
                For Each row As DataRow In ReportDataSet.Tables("IUSTimeperiodSource").Rows
                    IUSGid = row("IndicatorGID").ToString + "#" + row("UnitGID").ToString + "#" + row("SubgroupGID").ToString
                    Dim dvGetIUSNids As DataView
                    dvGetIUSNids = Me.DataHelper.GetIUSByGIDS(False, row("IndicatorGID").ToString, row("UnitGID").ToString, row("SubgroupGID").ToString)
                    For Each rowv As DataRowView In dvGetIUSNids
                        IUSNId = rowv("IUSNID").ToString()
                    Next
                    Dim dvGetAreaNids As DataView
                    dvGetAreaNids = Me.DataHelper.getAreaByGID("'" + row("Area").ToString + "'")
                    For Each rowv As DataRowView In dvGetAreaNids
                        areaName = rowv("Area_Name").ToString
                    Next
                    Try
                        strSource = row("Source").ToString
                        strTimeperiod = row("Timeperiod").ToString()
                        Indicator_Nid = ""
                        areaGid = row("Area").ToString()
                        areaId = row("AreaId").ToString()
                        areaNid = CInt(sourceSplitArray(iSourceCount))
                        isRegion = False
                        Me.Sources.Add(areaNid, New Source(CInt(IUSNId), IUSGid, areaName, areaId, areaGid, strTimeperiod, strSource, areaNid, Indicator_Nid, isRegion))
                        iSourceCount += 1
                    Catch
                    End Try
                Next
            End If
            bRetVal = True
        Catch
        End Try
        Return bRetVal
    End Function
#End Region

#Region "Selection Saving Functions"
    ''' <summary>
    ''' Rebuilds IndicatorsOrIUS from the selected indicators. Under ShowIUS, each entry is keyed by
    ''' IUSNid and holds indicator, unit and subgroup; otherwise it is keyed by indicator Nid. There
    ''' is no Try, so a duplicate key propagates to the caller.
    ''' </summary>
    Public Sub SaveSelectedIndicators()
        Dim iIndicatorNid As Integer = 0
        Dim strIndicatorName As String = String.Empty
        Dim strIndicatorGid As String = String.Empty

        Dim strUnitName As String = String.Empty
        Dim strUnitGid As String = String.Empty
        Dim iUnitNid As Integer = 0

        Dim strSubgroupName As String = String.Empty
        Dim strSubgroupGid As String = String.Empty
        Dim iSubgrouNid As Integer = 0

        Dim iIUSCount As Integer = 0
        IndicatorsOrIUS.Clear()
        Me.DataHelper.setQueryBase()
        Using DVSelectedIndicator As DataView = Me.DataHelper.getSelectedIndicator(False)
            For Each drv As DataRowView In DVSelectedIndicator
                With drv
                    If Me.DataHelper.userSelection.ShowIUS = True Then
                        iIndicatorNid = CInt(.Item("indicator_Nid"))
                        strIndicatorName = .Item("indicator_name").ToString()
                        strIndicatorGid = .Item("indicator_Gid").ToString()

                        iUnitNid = CInt(.Item("unit_Nid"))
                        strUnitName = .Item("unit_name").ToString()
                        strUnitGid = .Item("unit_Gid").ToString()

                        iSubgrouNid = CInt(.Item("Subgroup_Val_Nid"))
                        strSubgroupName = .Item("Subgroup_Val").ToString()
                        strSubgroupGid = .Item("Subgroup_Val_Gid").ToString()
                        iIUSCount = CInt(.Item("IUSNid").ToString())
                        Me.IndicatorsOrIUS.Add(iIUSCount, New IUS(strIndicatorName, strIndicatorGid, iIndicatorNid, strUnitName, strUnitGid, iUnitNid, strSubgroupName, strSubgroupGid, iSubgrouNid))
                    Else
                        iIndicatorNid = CInt(.Item("indicator_Nid"))
                        strIndicatorGid = .Item("indicator_Gid").ToString()
                        strIndicatorName = .Item("indicator_name").ToString()
                        iIUSCount = iIndicatorNid
                        Me.IndicatorsOrIUS.Add(iIUSCount, New IUS(strIndicatorName, strIndicatorGid, iIndicatorNid))
                    End If
                End With
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Replaces Areas with the rows for areaNids, keyed by Nid as text. An error leaves the entries
    ''' added so far and is not reported.
    ''' </summary>
    Public Sub SaveSelectedAreas(ByVal areaNids As String)
        Dim areaNid As String = String.Empty
        Dim areaName As String = String.Empty
        Dim areaGid As String = String.Empty
        Dim areaId As String = String.Empty
        Dim areaLevel As String = String.Empty
        Try
            Me.Areas.Clear()
            Using DV_Area As DataView = Me.DataHelper.getSelectedArea(areaNids)
                For Each dr As DataRowView In DV_Area
                    areaNid = dr("Area_Nid").ToString()
                    areaName = dr("Area_Name").ToString()
                    areaGid = dr("Area_Gid").ToString()
                    areaId = dr("Area_ID").ToString()
                    areaLevel = dr("Area_Level").ToString()
                    Me.Areas.Add(areaNid, New Area(areaGid, areaName, areaId, CInt(areaNid), CInt(areaLevel)))
                Next
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Region counterpart of SaveSelectedAreas, keyed by integer Nid.
    ''' </summary>
    Public Sub SaveSelectedRegion(ByVal Nids As String)
        Dim areaNid As String = String.Empty
        Dim areaName As String = String.Empty
        Dim areaGid As String = String.Empty
        Dim areaId As String = String.Empty
        Dim areaLevel As String = String.Empty
        Try
            Me.Region.Clear()
            Using DV_Area As DataView = Me.DataHelper.getSelectedArea(Nids)
                For Each dr As DataRowView In DV_Area
                    areaNid = dr("Area_Nid").ToString()
                    areaName = dr("Area_Name").ToString()
                    areaGid = dr("Area_Gid").ToString()
                    areaId = dr("Area_ID").ToString()
                    areaLevel = dr("Area_Level").ToString()
                    Me.Region.Add(CInt(areaNid), New Area(areaGid, areaName, areaId, CInt(areaNid), CInt(areaLevel)))
                Next
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces Timeperiods with the selected periods while keeping each surviving period's
    ''' previous range. If 2005 had range 2003 to 2007 and the new selection is '2005,2010', 2005
    ''' keeps 2003 to 2007 and 2010 gets 2010 to 2010, which GenerateRanges reduces to just '2010'.
    ''' userSelection.Time is rebuilt from the Nids of found periods; unknown periods get Nid 0 and
    ''' are left out of it.
    ''' </summary>
    Public Sub SaveSelectedTimeperiods(ByVal selectedTimePeriods As String)
        Dim timeperiodtoSearch As Boolean = False
        Me.DataHelper.userSelection.Time = ""
        Dim OldTimeRanges As Hashtable = New Hashtable

        ' Old ranges are keyed by period text because new Timeperiod objects are built below.
        For Each oldTimeperiod As Timeperiod In Me.Timeperiods.Keys
            If Not OldTimeRanges.ContainsKey(oldTimeperiod.Value) Then
                OldTimeRanges.Add(oldTimeperiod.Value, Timeperiods(oldTimeperiod))
            End If
        Next
        Me.Timeperiods.Clear()
        Dim _timeperiod As Timeperiod
        Dim _DV As DataView
        Dim _timrange As TimeRange
        Try
            For Each strTimeperiod As String In selectedTimePeriods.Split(","c)
                _DV = Me.DataHelper.GetTimeByPeriod(strTimeperiod)
                If _DV.Count <> 0 Then
                    _timeperiod = New Timeperiod(CInt(_DV(0)("Timeperiod_Nid").ToString()), _DV(0)("Timeperiod").ToString())
                    _timrange = New TimeRange(_timeperiod, _timeperiod)
                    If OldTimeRanges.ContainsKey(_timeperiod.Value) Then
                        Me.Timeperiods.Add(_timeperiod, CType(OldTimeRanges(_timeperiod.Value), TimeRange))
                    Else
                        Me.Timeperiods.Add(_timeperiod, _timrange)
                    End If
                    If Me.DataHelper.userSelection.Time.Length > 0 Then
                        Me.DataHelper.userSelection.Time += ","
                    End If
                    Me.DataHelper.userSelection.Time &= _DV(0)("Timeperiod_Nid")
                    timeperiodtoSearch = True
                Else
                    _timeperiod = New Timeperiod(0, strTimeperiod)
                    _timrange = New TimeRange(_timeperiod, _timeperiod)
                    If OldTimeRanges.ContainsKey(_timeperiod.Value) Then
                        Me.Timeperiods.Add(_timeperiod, CType(OldTimeRanges(_timeperiod.Value), TimeRange))
                    Else
                        Me.Timeperiods.Add(_timeperiod, _timrange)
                    End If
                    timeperiodtoSearch = True
                End If
            Next
        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try

    End Sub
#Region "InsertDataForRegion"
    ' Insert data for Region like Asia
    Public Function InsertDataForRegion(ByRef sheet As SpreadsheetGear.IWorksheet, ByRef range As SpreadsheetGear.IRange, ByVal indicatorNid As String, ByVal iusNid As String) As Object
        ' Writes the first resolvable latest region value into range as ' value period', with the
        ' period text passed to Utility.makeSuperScript, for example ' 12.3 2004'. Nothing is
        ' written when no region is selected or no MRD row resolves.
        Dim regionName As String = Me.getSelectedRegionNames()
        Dim regionNids As String = Me.getSelectedRegionNids()
        If regionNids.Length <> 0 Then
            ' False is passed here, where GenerateReport passes True.
            DVMRDForRegion = Me.DataHelper.CAP_GetMRD(indicatorNid, regionNids, "", iusNid, False)
            For Each drv As DataRowView In DVMRDForRegion
                Dim datavalueFootnote As String = GetDataValueAndFootnoteNidForRegion(indicatorNid, CStr(drv("Timeperiod")), iusNid, regionName, "")
                Dim datavalueFootnoteArray() As String = datavalueFootnote.Split("#"c)
                If datavalueFootnoteArray.Length > 1 Then
                    Dim datavalue As String = datavalueFootnoteArray(0)
                    Dim footnote As String = datavalueFootnoteArray(1)
                    Dim formatedFootnote As String = datavalueFootnoteArray(2)
                    Dim roundoff As String = datavalueFootnoteArray(3)
                    Dim footnoteString As String = String.Empty

                    If Not footnote = "-1" Then
                        footnoteString = GetFootNote(footnote, DVFootNotes)
                    End If
                    ' Rounded the same way as the area values; a failed evaluation keeps the raw
                    ' text.
                    If Not roundoff.Length = 0 And IsNumeric(datavalue) Then
                        Try
                            datavalue = sheet.EvaluateValue("Round(" & datavalue & "," & roundoff & ")")
                        Catch
                        End Try
                    End If

                    Utility.InsertValue(sheet, range, " " + datavalue + " " + drv("TimePeriod").ToString() + "", 8, False, False)

                    CAPReportHelper.SetHorizontalAlignment(range, SpreadsheetGear.HAlign.Center)
                    Utility.makeSuperScript(sheet, drv("TimePeriod").ToString(), range.Row, range.Column)
                    Exit For
                End If
            Next
        End If
    End Function
#End Region

    ''' <summary>
    ''' Switches the current thread to en-US. The previous culture is read but not put back, so the
    ''' change stays on the thread after return.
    ''' </summary>
    Public Sub SetExcelCulture()
        Dim oCurrentThread As System.Threading.Thread = Threading.Thread.CurrentThread
        Dim oCurrentCulture As System.Globalization.CultureInfo = oCurrentThread.CurrentCulture
        Try
            oCurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads DVRecommendedSource, DVData, DVFootNotes and DVICName for GenerateReport2 and returns
    ''' True when DVData has rows. Any exception returns False, leaving whichever views were already
    ''' set.
    ''' </summary>
    Public Function LoadDataViews(ByVal areaName As String, ByVal regionName As String) As Boolean

        Dim Load As Boolean = False

        Try
            Dim strTimeperiods As String = Me.GetTimeperiodNids()
            Dim strAreaNids As String = Me.getSelectedAreaNids()
            Dim strRegionNids As String = Me.getSelectedRegionNids()
            ' Recommended sources cover areas and regions for the selected period Nids.
            DVRecommendedSource = Me.DataHelper.GetRecommendSourceDataView(strAreaNids + "," + strRegionNids, strTimeperiods)
            DVData = Me.DataHelper.CAP_GetData()
            DVFootNotes = Me.DataHelper.GetDistinctFootnotes()
            'Need to add a sort cause GetCap_data method doesnot sort based on recommended source
            DVData.Sort = DVData.Table.Columns(11).ToString
            ' DVICName covers every indicator present in DVData, so GetICNAME finds a row for each
            ' data row.
            DVICName = Me.DataHelper.CAP_GetICName(GetIndicatorNids(DVData), 3, "Goal")
            If DVData.Count > 0 Then
                Load = True
            End If

        Catch ex As Exception

        End Try

        Return Load
    End Function

#End Region
End Class
