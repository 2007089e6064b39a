' Shared helpers for a report builder. They join strings with a delimiter, build an empty source
' DataTable schema and read localized strings from an XML language file. They also style
' SpreadsheetGear ranges and map each time period to a quoted list of nearby periods.
' GetLanguageFile loads the XmlDocument that GetLngStringValue later searches by element id, and
' GenerateRanges builds the Hashtable that GetRange reads by period text. The formatting methods
' swallow their exceptions, while concatenateDelimiter and createSourceDataTable pass errors to
' DIException.ThrowException before falling back to a default result.
Imports System.Windows.Forms
Imports System
Imports System.Xml
Imports SpreadsheetGear
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel
Imports DI5_Query
<Serializable()> _
Public Class Utility

#Region "Language File"
    ''' <summary>
    ''' An empty oldString returns just value, so no leading delimiter appears; for example
    ''' oldString "'a'", value "b", delimiter "," and includeQuotes True give "'a','b'". If the
    ''' Length check fails because oldString is Nothing, the catch path returns oldString unchanged
    ''' after DIException.ThrowException.
    ''' </summary>
    Public Shared Function concatenateDelimiter(ByVal oldString As String, ByVal value As String, ByVal delimiter As String, Optional ByVal includeQuotes As Boolean = False) As String
        Dim concatenatedString As String = String.Empty
        Try
            ' Only the new value is wrapped in single quotes, so oldString must already carry its
            ' own quoting.
            If includeQuotes Then
                value = "'" + value + "'"
            End If

            If oldString.Length > 0 Then
                concatenatedString = oldString + delimiter + value
            Else
                concatenatedString = value
            End If
        Catch ex As Exception
            Call DIException.ThrowException(ex)
            concatenatedString = oldString
        End Try
        Return concatenatedString

    End Function
    ''' <summary>
    ''' Builds an empty table named SourceTable with a Boolean checkboxvalue column followed by
    ''' string columns, including the id-like ones such as DATA_NID and IUSNID. If any step fails,
    ''' the method returns Nothing after DIException.ThrowException, so callers must test the result
    ''' before adding rows.
    ''' </summary>
    Public Shared Function createSourceDataTable() As DataTable
        Dim srcDT As New DataTable("SourceTable")
        Try
            Dim checkboxvalue As New DataColumn("checkboxvalue")
            checkboxvalue.DataType = Type.GetType("System.Boolean")
            srcDT.Columns.Add(checkboxvalue)

            Dim nameColumn As New DataColumn("IC_Name")
            nameColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(nameColumn)

            Dim dataValueColumn As New DataColumn("DATA_VALUE")
            dataValueColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(dataValueColumn)
            Dim timePeriodColumn As New DataColumn("TimePeriod")
            timePeriodColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(timePeriodColumn)

            Dim areaColumn As New DataColumn("Area_Name")
            areaColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(areaColumn)

            Dim indicatorname As New DataColumn("Indicator_Name")
            indicatorname.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(indicatorname)

            Dim unit As New DataColumn("Unit_Name")
            unit.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(unit)

            Dim genderColumn As New DataColumn("Subgroup_Val")
            genderColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(genderColumn)

            Dim iusgidColumn As New DataColumn("IUSGID")
            iusgidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(iusgidColumn)

            Dim areagidColumn As New DataColumn("AREAGID")
            areagidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(areagidColumn)

            Dim datanidColumn As New DataColumn("DATA_NID")
            datanidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(datanidColumn)

            Dim sourceColumn As New DataColumn("RECOMMENDEDSOURCE")
            sourceColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(sourceColumn)

            Dim iusnidColumn As New DataColumn("IUSNID")
            iusnidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(iusnidColumn)

            Dim footnoteColumn As New DataColumn("FOOTNOTE")
            footnoteColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(footnoteColumn)

            Dim areaidColumn As New DataColumn("AREAID")
            areaidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(areaidColumn)
            Dim indicatornidColumn As New DataColumn("Indicator_Nid")
            indicatornidColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(indicatornidColumn)

            Dim goalColumn As New DataColumn("Goal")
            goalColumn.DataType = Type.GetType("System.String")
            srcDT.Columns.Add(goalColumn)
        Catch ex As Exception
            Call DIException.ThrowException(ex)
            srcDT = Nothing
        End Try

        Return srcDT

    End Function
    ''' <summary>
    ''' Returns an empty string when no document was loaded or no element matches the key, so
    ''' callers get "" rather than Nothing for a missing entry.
    ''' </summary>
    Public Shared Function GetLngStringValue(ByVal oxmlLngFile As XmlDocument, ByVal p_Key As String) As String

        Dim oRootElement As XmlElement
        Dim strValue As String = ""
        If oxmlLngFile Is Nothing Then
            Return strValue
        End If
        ' XmlDocument.GetElementById only finds elements whose attribute is declared as an ID type
        ' in the document's DTD. Because the key is upper-cased, the ids in the file must be upper
        ' case, and "Title" and "TITLE" resolve to the same entry.
        oRootElement = oxmlLngFile.GetElementById(p_Key.ToUpper)
        If oRootElement IsNot Nothing Then
            strValue = oRootElement.Attributes("value").Value
        End If
        Return strValue
    End Function
#End Region
#Region "Formatting worksheet"
    ''' <summary>
    ''' Draws a thin continuous outline around the whole selection and clears both diagonals. Inside
    ''' horizontal lines are never touched, so any that already exist stay as they are.
    ''' </summary>
    Public Shared Sub FormatHeaders(ByRef sheet As IWorksheet, ByRef selection As IRange, Optional ByVal bInsideVertical As Boolean = True)
        Try
            selection.Borders(BordersIndex.DiagonalDown).LineStyle = LineStyle.None
            selection.Borders(BordersIndex.DiagonalUp).LineStyle = LineStyle.None
            Dim borderEdgeLeft As IBorder = selection.Borders(BordersIndex.EdgeLeft)
            borderEdgeLeft.LineStyle = LineStyle.Continuous
            borderEdgeLeft.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeLeft.ColorIndex = -1
            borderEdgeLeft = Nothing
            Dim borderEdgeTop As IBorder = selection.Borders(BordersIndex.EdgeTop)
            borderEdgeTop.LineStyle = LineStyle.Continuous
            borderEdgeTop.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeTop.ColorIndex = -1
            borderEdgeTop = Nothing
            Dim borderEdgeBottom As IBorder = selection.Borders(BordersIndex.EdgeBottom)
            borderEdgeBottom.LineStyle = LineStyle.Continuous
            borderEdgeBottom.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeBottom.ColorIndex = -1
            borderEdgeBottom = Nothing
            Dim borderEdgeRight As IBorder = selection.Borders(BordersIndex.EdgeRight)
            borderEdgeRight.LineStyle = LineStyle.Continuous
            borderEdgeRight.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeRight.ColorIndex = -1
            borderEdgeRight = Nothing
            ' With the default of True, every column inside a multi-column header also gets a thin
            ' separator line.
            If bInsideVertical Then
                Dim borderInsideVertical As IBorder = selection.Borders(BordersIndex.InsideVertical)
                borderInsideVertical.LineStyle = LineStyle.Continuous
                borderInsideVertical.Weight = SpreadsheetGear.BorderWeight.Thin
                borderInsideVertical.ColorIndex = -1
                borderInsideVertical = Nothing
            End If

        Catch ex As Exception
            'this is formatting on excel header cells so ignore exception
        End Try
    End Sub

    ''' <summary>
    ''' ColorTranslator.FromHtml resolves the named colours case-insensitively, giving a gray fill
    ''' with white text.
    ''' </summary>
    Public Shared Sub FormatCellColor(ByRef sheet As IWorksheet, ByRef selection As IRange)
        Try
            selection.Interior.Color = ColorTranslator.FromHtml("Gray")
            selection.Font.Color = ColorTranslator.FromHtml("WHITE")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The default arguments produce 10 pt regular, non-italic text, so calling this with defaults
    ''' also clears any earlier bold or italic.
    ''' </summary>
    Public Shared Sub FormatFont(ByRef selection As IRange, Optional ByVal bBold As Boolean = False, Optional ByVal iFontSize As Integer = 10, Optional ByVal bItalic As Boolean = False)
        Try
            selection.Font.Size = iFontSize
            selection.Font.Bold = bBold
            selection.Font.Italic = bItalic
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the same outline as FormatHeaders but removes both inside vertical and inside
    ''' horizontal lines, so a block of values shows as one box with no inner grid.
    ''' </summary>
    Public Shared Sub FormatValues(ByRef sheet As IWorksheet, ByRef selection As IRange)
        Try
            selection.Borders(BordersIndex.DiagonalDown).LineStyle = LineStyle.None
            selection.Borders(BordersIndex.DiagonalUp).LineStyle = LineStyle.None
            Dim borderEdgeLeft As IBorder = selection.Borders(BordersIndex.EdgeLeft)
            borderEdgeLeft.LineStyle = LineStyle.Continuous
            borderEdgeLeft.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeLeft.ColorIndex = -1
            borderEdgeLeft = Nothing
            Dim borderEdgeTop As IBorder = selection.Borders(BordersIndex.EdgeTop)
            borderEdgeTop.LineStyle = LineStyle.Continuous
            borderEdgeTop.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeTop.ColorIndex = -1
            borderEdgeTop = Nothing
            Dim borderEdgeBottom As IBorder = selection.Borders(BordersIndex.EdgeBottom)
            borderEdgeBottom.LineStyle = LineStyle.Continuous
            borderEdgeBottom.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeBottom.ColorIndex = -1
            borderEdgeBottom = Nothing
            Dim borderEdgeRight As IBorder = selection.Borders(BordersIndex.EdgeRight)
            borderEdgeRight.LineStyle = LineStyle.Continuous
            borderEdgeRight.Weight = SpreadsheetGear.BorderWeight.Thin
            borderEdgeRight.ColorIndex = -1
            borderEdgeRight = Nothing
            selection.Borders(BordersIndex.InsideVertical).LineStyle = LineStyle.None
            selection.Borders(BordersIndex.InsideHorizontal).LineStyle = LineStyle.None

        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub makeSuperScript(ByRef sheet As IWorksheet, ByVal sValue As String, ByVal iRowNum As Integer, ByVal iColumnNum As Integer)
        Try
            sValue.Replace(" ", "")
            Dim iLength As Integer = sValue.Length
            ' The styled span starts at the cell text length minus the length of sValue and covers
            ' iLength + 1 characters; for example, a 7-character cell with a 2-character sValue
            ' gives start 5 and span 3. Value is an Object, so .length is resolved at run time,
            ' and an empty or non-text cell raises inside the Try and is ignored.
            Dim v_font As IFont = sheet.Cells(iRowNum, iColumnNum).GetCharacters(sheet.Cells(iRowNum, iColumnNum).Value.length - iLength, iLength + 1).Font
            ' Only the trailing characters get bold 10 pt Arial superscript with a shadow; the
            ' rest of the cell text keeps its existing font.
            v_font.Name = "Arial"
            v_font.Bold = True
            v_font.Size = 10
            v_font.Strikethrough = False
            v_font.Superscript = True
            v_font.Subscript = False
            v_font.OutlineFont = False
            v_font.Shadow = True
            v_font.Underline = UnderlineStyle.None
            v_font = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Public Shared Sub makeCellValueSuperScript(ByRef sheet As IWorksheet, ByVal iRowNum As Integer, ByVal iColumnNum As Integer)
        Try
            ' Unlike makeSuperScript, this applies the font to the whole cell and sets only name,
            ' bold, size and superscript, leaving other font properties as they were.
            Dim v_font As IFont = sheet.Cells(iRowNum, iColumnNum).Font
            v_font.Name = "Arial"
            v_font.Bold = True
            v_font.Size = 10
            v_font.Superscript = True
            v_font = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The value is written before the font is set, so if a font step fails the text is still in
    ''' the cell and the error is ignored.
    ''' </summary>
    Public Shared Sub InsertValue(ByRef sheet As IWorksheet, ByRef selection As IRange, ByVal value As String, Optional ByVal iFontSize As Integer = 10, Optional ByVal bBold As Boolean = False, Optional ByVal bItalic As Boolean = False)
        Try
            selection.Value = value
            selection.Font.Size = iFontSize
            selection.Font.Bold = bBold
            selection.Font.Italic = bItalic
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The path is built by plain concatenation, so folderPath must end with a separator; for
    ''' example "Lng\" + "en" + ".xml". A non-empty sLngCode overrides appLng.
    ''' </summary>
    Public Shared Function GetLanguageFile(ByVal folderPath As String, ByVal appLng As String, Optional ByVal sLngCode As String = "") As XmlDocument
        Dim oxmlLngFile = New XmlDocument()
        Try
            If sLngCode.Length > 0 Then
                oxmlLngFile.Load(folderPath + sLngCode + ".xml")
            Else
                oxmlLngFile.Load(folderPath + appLng + ".xml")
            End If
        Catch ex As Exception

        End Try

        ' When the load fails, the result is an empty XmlDocument rather than Nothing.
        ' GetLngStringValue then passes its Nothing check, and because GetElementById finds no
        ' element, it returns "".
        Return oxmlLngFile

    End Function

#End Region
#Region "Hashtable for time ranges"

    ''' <summary>
    ''' For each period key, one view runs ascending and one descending, and their rows are
    ''' interleaved into a quoted, comma-separated list that starts with the key period itself.
    ''' Example: key 2005, from 2003, to 2007 takes the last branch; if the views hold 2005, 2006,
    ''' 2007 and 2005, 2004, 2003, the result is "'2005','2006','2004','2007','2003'".
    ''' </summary>
    Public Shared Function GenerateRanges(ByVal TimeRange As Dictionary(Of Timeperiod, TimeRange), ByVal datahelper As DataHelper) As Hashtable
        Dim TimeWiseData, DescendingTimeRange As DataView
        Dim sTimeperiod, sFromtimeperiod, sTotimeperiod, sTimeRange As String
        Dim iRowsCount, iMobInc As Integer
        Dim ListCheckTP As ArrayList
        sTimeperiod = String.Empty
        sFromtimeperiod = String.Empty
        sTimeRange = String.Empty
        sTotimeperiod = String.Empty
        Dim htTimeRanges As Hashtable
        Dim NewtimePeriod As String = String.Empty
        Try
            htTimeRanges = New Hashtable
            For Each TimePeroid As Timeperiod In TimeRange.Keys
                sTimeperiod = TimePeroid.Value
                sFromtimeperiod = String.Empty
                sTotimeperiod = String.Empty
                ' The dictionary value for this key supplies the from and to bounds, and all three
                ' values are compared as integers through CInt.
                sFromtimeperiod = TimeRange(TimePeroid)._fromTimeperiod.Value
                sTotimeperiod = TimeRange(TimePeroid)._toTimeperiod.Value
                ListCheckTP = New ArrayList
                ' When both bounds lie after the period, the ascending view spans from..to and the
                ' descending view holds only the period. When both lie before it, the roles swap.
                ' In every other case, including a bound equal to the period, the ascending view
                ' runs period..to and the descending view runs from..period.
                If CInt(sFromtimeperiod) > CInt(sTimeperiod) And CInt(sTotimeperiod) > CInt(sTimeperiod) Then
                    TimeWiseData = datahelper.GetTimeBetweenDataView(sFromtimeperiod, sTotimeperiod, "ASC")
                    DescendingTimeRange = datahelper.GetTimeBetweenDataView(sTimeperiod, sTimeperiod, "DESC")
                ElseIf CInt(sFromtimeperiod) < CInt(sTimeperiod) And CInt(sTotimeperiod) < CInt(sTimeperiod) Then
                    TimeWiseData = datahelper.GetTimeBetweenDataView(sTimeperiod, sTimeperiod, "ASC")
                    DescendingTimeRange = datahelper.GetTimeBetweenDataView(sFromtimeperiod, sTotimeperiod, "DESC")
                Else
                    TimeWiseData = datahelper.GetTimeBetweenDataView(sTimeperiod, sTotimeperiod, "ASC")
                    DescendingTimeRange = datahelper.GetTimeBetweenDataView(sFromtimeperiod, sTimeperiod, "DESC")
                End If
                ' The loop runs to the larger of the two view counts, so the longer view is fully
                ' read once the shorter one runs out.
                iRowsCount = TimeWiseData.Count
                If iRowsCount <= DescendingTimeRange.Count Then
                    iRowsCount = DescendingTimeRange.Count
                End If
                sTimeRange = sTimeperiod
                ListCheckTP.Add(sTimeperiod)
                NewtimePeriod = "'" + sTimeperiod + "',"
                ' Each step takes at most one row from each view, ascending first, so the list
                ' alternates between the two sides of the key period.
                For iMobInc = 0 To iRowsCount - 1 Step 1
                    If TimeWiseData.Count > iMobInc Then
                        ' ListCheckTP already holds the key period, so the key period and any
                        ' period present in both views is added only once.
                        If Not ListCheckTP.Contains(TimeWiseData(iMobInc)("TimePeriod")) Then
                            ListCheckTP.Add(TimeWiseData(iMobInc)("TimePeriod"))
                            NewtimePeriod = NewtimePeriod & ("'" & TimeWiseData(iMobInc)("TimePeriod") & "',")
                        End If
                    End If
                    If DescendingTimeRange.Count > iMobInc Then
                        If Not ListCheckTP.Contains(DescendingTimeRange(iMobInc)("TimePeriod")) Then
                            ListCheckTP.Add(DescendingTimeRange(iMobInc)("TimePeriod"))
                            NewtimePeriod = NewtimePeriod & ("'" & DescendingTimeRange(iMobInc)("TimePeriod") & "',")
                        End If
                    End If
                Next
                ' Removes the trailing comma; the list always holds at least the key period, so it
                ' is never empty.
                NewtimePeriod = NewtimePeriod.TrimEnd(","c)
                ' A repeated key text keeps its first list. The catch below rethrows when CInt
                ' fails on a non-numeric period.
                If Not htTimeRanges.ContainsKey(sTimeRange) Then
                    htTimeRanges.Add(sTimeRange, NewtimePeriod)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try

        Return htTimeRanges
    End Function

    ''' <summary>
    ''' Returns the stored quoted list for the key, or "" when the period was never produced by
    ''' GenerateRanges. The Object from the Hashtable is converted to String implicitly.
    ''' </summary>
    Public Shared Function GetRange(ByVal sTimePeriodKey As String, ByVal FromHashtable As Hashtable) As String
        If FromHashtable.ContainsKey(sTimePeriodKey) Then
            Return FromHashtable(sTimePeriodKey)
        Else
            Return ""
        End If
    End Function

#End Region
End Class
