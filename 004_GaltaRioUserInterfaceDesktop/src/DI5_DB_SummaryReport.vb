Namespace Global.DI5_DB_SummaryReport

    ''' <summary>
    ''' The database summary report (.xls) of the open database: what the database holds, written
    ''' to diprop_FileDestination through the Excel application; progress is reported through
    ''' DI_ProcessAt (0 to 100).
    ''' </summary>
    Public Class DI5_DB_SummaryReport

        ''' <summary>
        ''' Progress runs in three stages: 0 at the start, 5 to 50 over the Summary counts, 50 to 95
        ''' over the IUS rows, and 100 once the workbook is saved.
        ''' </summary>
        Public Event DI_ProcessAt(ByVal iProcessAt As Integer)

        ''' <summary>
        ''' Cast to DI5_DB.DBServerType when the database is opened, so it must hold one of that
        ''' enum's values.
        ''' </summary>
        Public Property diprop_Database_type As Integer
        Public Property diprop_DatabaseSource As String = ""
        Public Property diprop_Database_Name As String = ""
        Public Property diprop_Database_User As String = ""
        Public Property diprop_Database_Password As String = ""
        ''' <summary>
        ''' Appended as it stands to the names of the language-bearing tables, so it must carry its
        ''' own separator; for example, prefix "UT_" and code "_en" give "UT_Indicator_en".
        ''' </summary>
        Public Property diprop_Database_Language_code As String = ""
        Public Property diprop_Database_Prefix As String = ""
        ''' <summary>
        ''' If this file cannot be loaded, every caption falls back to the English default passed to
        ''' Caption.
        ''' </summary>
        Public Property diprop_LanguageFile As String = ""
        Public Property diprop_FontName As String = ""
        Public Property diprop_FontSize As Integer
        ''' <summary>
        ''' Any existing file at this path is deleted, and its folder is created, before the
        ''' workbook is saved here.
        ''' </summary>
        Public Property diprop_FileDestination As String = ""

        ''' <summary>
        ''' Writes the report; with bOpen the workbook is opened afterwards. The Summary sheet
        ''' counts what each table of the database holds; the IUS sheet lists each indicator,
        ''' unit and subgroup with its number of data values and time periods.
        ''' </summary>
        Public Sub dimet_GetSummaryReport(ByVal bOpen As Boolean)
            ' Stays an empty document when the load below fails; Caption then finds no element and
            ' returns its default.
            Dim oLngFile As New Xml.XmlDocument
            Dim oExcel As New Excel.Application
            Dim oBook As Excel.Workbook
            Dim oSheet As Excel.Worksheet
            Dim iRow As Integer

            RaiseEvent DI_ProcessAt(0)
            Try
                ' A failed load is ignored on purpose; the report is still written with default
                ' captions.
                oLngFile.Load(diprop_LanguageFile)
            Catch ex As Exception
            End Try

            ' The Using block disposes the database when both sheets are filled, before the
            ' workbook is saved.
            Using oDB As New DI5_DB.DataBase(CType(diprop_Database_type, DI5_DB.DBServerType), diprop_Database_Name, diprop_Database_Password, diprop_DatabaseSource, diprop_Database_User)
                oBook = oExcel.Workbooks.Add()
                oSheet = oBook.Worksheets(1)
                oSheet.Name = Caption(oLngFile, "SUMMARY", "Summary")
                oSheet.Cells(1, 1).Value = Caption(oLngFile, "DATABASE", "Database") & ": " & IO.Path.GetFileName(diprop_Database_Name)
                oSheet.Cells(1, 1).Font.Bold = True
                oSheet.Cells(2, 1).Value = Format(Now, "yyyy-MM-dd HH:mm")
                oSheet.Cells(4, 1).Value = Caption(oLngFile, "SUMMARY", "Summary")
                oSheet.Cells(4, 2).Value = Caption(oLngFile, "COUNT", "Count")
                oSheet.Range("A4:B4").Font.Bold = True

                ' Each line: language key, table (with the language suffix when it has one) and
                ' an optional condition.
                Dim sCounts(,) As String = { _
                    {"INDICATOR", "Indicator" & diprop_Database_Language_code, ""}, _
                    {"UNIT", "Unit" & diprop_Database_Language_code, ""}, _
                    {"SUBGROUP", "Subgroup_Vals" & diprop_Database_Language_code, ""}, _
                    {"IUS", "Indicator_Unit_Subgroup", ""}, _
                    {"SECTOR", "Indicator_Classifications" & diprop_Database_Language_code, " WHERE IC_Type = 'SC'"}, _
                    {"GOAL", "Indicator_Classifications" & diprop_Database_Language_code, " WHERE IC_Type = 'GL'"}, _
                    {"SOURCE", "Indicator_Classifications" & diprop_Database_Language_code, " WHERE IC_Type = 'SR'"}, _
                    {"AREA", "Area" & diprop_Database_Language_code, ""}, _
                    {"AREA_LEVEL", "Area_Level" & diprop_Database_Language_code, ""}, _
                    {"TIMEPERIOD", "TimePeriod", ""}, _
                    {"MAP", "Area_Map_Layer", ""}, _
                    {"FOOTNOTES", "FootNote" & diprop_Database_Language_code, ""}, _
                    {"DATA", "Data", ""}}
                ' Count rows start at row 5, directly below the header in row 4.
                iRow = 5
                For iCount As Integer = 0 To sCounts.GetUpperBound(0)
                    ' The language key doubles as the default caption, so an untranslated key
                    ' appears as the key itself.
                    oSheet.Cells(iRow, 1).Value = Caption(oLngFile, sCounts(iCount, 0), sCounts(iCount, 0))
                    Try
                        ' The query is built from the prefix, table and condition; for example,
                        ' "UT_" & "Indicator_Classifications_en" & " WHERE IC_Type = 'SC'".
                        oSheet.Cells(iRow, 2).Value = CInt(oDB.ExecuteScalar("SELECT COUNT(*) FROM " & diprop_Database_Prefix & sCounts(iCount, 1) & sCounts(iCount, 2)))
                    Catch ex As Exception
                        ' A table the database does not hold counts as none.
                        oSheet.Cells(iRow, 2).Value = 0
                    End Try
                    iRow += 1
                    ' With 13 lines, GetUpperBound(0) is 12: the first line gives CInt(5 + 45 * 1
                    ' / 13) = 8, and the last gives 5 + 45 = 50.
                    RaiseEvent DI_ProcessAt(CInt(5 + 45 * (iCount + 1) / (sCounts.GetUpperBound(0) + 1)))
                Next
                oSheet.Columns(1).ColumnWidth = 30

                ' The IUS sheet is placed after the Summary sheet, so the Summary sheet stays
                ' first.
                oSheet = oBook.Worksheets.Add(After:=oSheet)
                oSheet.Name = Caption(oLngFile, "IUS", "IUS")
                oSheet.Cells(1, 1).Value = Caption(oLngFile, "INDICATOR", "Indicator")
                oSheet.Cells(1, 2).Value = Caption(oLngFile, "UNIT", "Unit")
                oSheet.Cells(1, 3).Value = Caption(oLngFile, "SUBGROUP", "Subgroup")
                oSheet.Cells(1, 4).Value = Caption(oLngFile, "DATA", "Data")
                oSheet.Cells(1, 5).Value = Caption(oLngFile, "TIMEPERIOD", "Time period")
                oSheet.Range("A1:E1").Font.Bold = True
                ' The two correlated subqueries count each IUS's data rows and its distinct time
                ' periods. The nested parentheses around the joins follow Access's syntax for more
                ' than one join.
                Dim dtIUS As DataTable = oDB.ExecuteDataset("SELECT I.Indicator_Name, U.Unit_Name, S.Subgroup_Val," & _
                    " (SELECT COUNT(*) FROM " & diprop_Database_Prefix & "Data D WHERE D.IUSNId = IUS.IUSNId)," & _
                    " (SELECT COUNT(DISTINCT D.TimePeriod_NId) FROM " & diprop_Database_Prefix & "Data D WHERE D.IUSNId = IUS.IUSNId)" & _
                    " FROM ((" & diprop_Database_Prefix & "Indicator_Unit_Subgroup IUS" & _
                    " INNER JOIN " & diprop_Database_Prefix & "Indicator" & diprop_Database_Language_code & " I ON I.Indicator_NId = IUS.Indicator_NId)" & _
                    " INNER JOIN " & diprop_Database_Prefix & "Unit" & diprop_Database_Language_code & " U ON U.Unit_NId = IUS.Unit_NId)" & _
                    " INNER JOIN " & diprop_Database_Prefix & "Subgroup_Vals" & diprop_Database_Language_code & " S ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId" & _
                    " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val").Tables(0)
                ' Each result row goes one row below the header (iIUS + 2), and its five columns
                ' go to columns 1 to 5.
                For iIUS As Integer = 0 To dtIUS.Rows.Count - 1
                    For iColumn As Integer = 0 To 4
                        oSheet.Cells(iIUS + 2, iColumn + 1).Value = dtIUS.Rows(iIUS)(iColumn)
                    Next
                    ' Reaches 95 on the last row. With no IUS rows the loop never runs, so there
                    ' is no division by zero.
                    RaiseEvent DI_ProcessAt(CInt(50 + 45 * (iIUS + 1) / dtIUS.Rows.Count))
                Next
                oSheet.Columns(1).ColumnWidth = 40
                oSheet.Columns(2).ColumnWidth = 20
                oSheet.Columns(3).ColumnWidth = 20
            End Using

            ' Activating the first sheet makes the saved workbook open on the Summary sheet.
            oBook.Worksheets(1).Activate()
            ' An earlier report at the destination is removed first, so SaveAs writes to a path
            ' that holds no file.
            If IO.File.Exists(diprop_FileDestination) Then IO.File.Delete(diprop_FileDestination)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(diprop_FileDestination))
            oBook.SaveAs(diprop_FileDestination)
            ' Raised only after SaveAs has succeeded; an exception from Excel or the file system
            ' leaves progress short of 100.
            RaiseEvent DI_ProcessAt(100)
            ' With bOpen, Excel is left running and shown with the new workbook; otherwise the
            ' application is closed.
            If bOpen Then
                oExcel.Visible = True
            Else
                oExcel.Quit()
            End If
        End Sub

        ''' <summary>The language file's caption for sKey, or sDefault when it has none.</summary>
        Private Function Caption(ByVal oLngFile As Xml.XmlDocument, ByVal sKey As String, ByVal sDefault As String) As String
            Dim oNode As Xml.XmlElement = oLngFile.GetElementById(sKey)
            ' A key whose value attribute is empty also gets the default, so a blank translation
            ' never produces an empty caption.
            If oNode Is Nothing OrElse oNode.GetAttribute("value").Length = 0 Then Return sDefault
            Return oNode.GetAttribute("value")
        End Function

    End Class

End Namespace
