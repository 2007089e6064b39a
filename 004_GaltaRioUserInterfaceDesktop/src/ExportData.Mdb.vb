' Builds a standalone Access database from the current selection and returns the path of the new
' file. A template is copied into the stock Temp folder and opened, and its tables named with
' "_en" are renamed to the chosen language suffix. The selected data rows are staged in a scratch
' _Data table that also holds each row's indicator, unit and subgroup ids. Distinct id lists read
' back from that table drive the ExecuteMethod("Data_GetMasters", ...) calls that fill each master
' table, and classification and area parents are pulled one level at a time. Layer ids are then
' moved to the file's own autonumbers, and notes, assistant and icon tables are copied when their
' flags are set. Finally the staged rows go into the real Data table and the scratch table is
' dropped, while a 13-step progress bar tracks the work.
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL


Partial Module ExportData

#Region "MS Access"

    ''' <summary>
    ''' Both parameters are optional. When sDbName is not empty it becomes AvlDB_Name of the default
    ''' database row. Errors inside the export go to ShowErrorMessage instead of reaching the
    ''' caller. The template copy path is returned even when an error was caught, and it may hold a
    ''' partly filled database.
    ''' </summary>
    Public Function Export_MDB(Optional ByVal oStatusBar As ProgressStatus = Nothing, Optional ByVal sDbName As String = "") As Object

        ' Each export writes to this same fixed path, so running the export again replaces the
        ' previous result.
        Dim sTemplateFilePath As String = gsFldrStock & "Temp\GaltaRio_v5.mdb"
        Dim dvTempResult As DataView
        Dim dvIndicator As DataView
        Dim dbSource As DI5_DB.DataBase
        Dim sMSAccessDBPrefix As String
        Dim sqlCommand As String = ""
        Dim sNewLanguage As String
        Dim sIndicatorList As String = ""
        Dim sUnitList As String = ""
        Dim sSGValList As String = ""
        Dim sICList As String = ""
        Dim sICList_temp As String = ""
        Dim sICList_Dupe As String = ""
        Dim sAreaList As String = ""
        Dim sAreaList_temp As String = ""
        Dim sAreaList_Dupe As String = ""
        Dim sAreaMapList As String = ""
        Dim sAreaFeatList As String = ""
        Dim sFNList As String = ""
        Dim sNIdList As String = ""
        Dim sIUSNIdList As String = ""
        Dim sSGValAgeList As String = ""
        Dim intAreaLevel As Integer
        Dim intLayerNId As Integer
        Dim intFeatTypeNId As Integer
        Try

            If IsNothing(oStatusBar) Then
                ' This block is booked only if current procedure is called by 'Export To MS Access' Menu rather than 'Multilingual Export' Control
                SetProgressbar(0, 13)
                oStatusBar = goStatusBar

            End If

            ' File.Copy with two arguments throws if the target already exists, so any earlier
            ' copy is deleted first.
            If IO.File.Exists(sTemplateFilePath) = True Then
                IO.File.Delete(sTemplateFilePath)
            End If

            IO.File.Copy(gsFldrFileTemplates & "GaltaRio_v5.mdb", sTemplateFilePath)

#Region " Set Version number "

            ' From here on, every read and write goes to the copied template and never to the
            ' shipped file in gsFldrFileTemplates.
            dbSource = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, sTemplateFilePath, "<mdb-password>", "", "")

            ' All table names below are built as this prefix followed by the table name. For
            ' example, a default prefix of "UT" gives "UT_", and the language table becomes
            ' "UT_Language".
            sMSAccessDBPrefix = dbSource.ExecuteScalar("SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Default=true") & "_"

            If sDbName <> "" Then
                ' The database name is passed as a parameter, so quotes in it need no escaping. The
                ' command comes from the connection, whichever provider serves the file.
                Using cmdDbName As Common.DbCommand = dbSource.GetConnection().CreateCommand()
                    ' Only the row flagged AvlDB_Default is renamed, which is the same row whose
                    ' prefix was read above.
                    cmdDbName.CommandText = "UPDATE DB_Available_Databases SET AvlDB_Name=? WHERE AvlDB_Default=TRUE"
                    Dim oDbNameParam As Common.DbParameter = cmdDbName.CreateParameter()
                    oDbNameParam.Value = sDbName
                    cmdDbName.Parameters.Add(oDbNameParam)
                    cmdDbName.ExecuteNonQuery()
                End Using
            End If
#End Region
#Region " Language table Inserts "

            ' The template's language rows are cleared and replaced by the languages returned from
            ' GetLanguageName. Each inserted row gets Language_Default -1, which is how Access
            ' stores True.
            dbSource.ExecuteNonQuery("DELETE * FROM " & sMSAccessDBPrefix & "Language")
            dvTempResult = ExecuteMethod("GetLanguageName", True)
            Dim drvTemp As DataRowView
            For Each drvTemp In dvTempResult
                dbSource.ExecuteNonQuery("INSERT INTO " & sMSAccessDBPrefix & "Language " & _
                                            "(Language_Name, Language_Code, Language_Default) " & _
                                            " VALUES('" & RemoveQuotes(drvTemp("Language_Name").ToString()) & "','" & RemoveQuotes(drvTemp("Language_Code").ToString()) & "',-1)")
            Next
            sNewLanguage = goUserSelection.DefaultLanguage

            ' "_en" is the suffix the template's language tables carry. When the user's default
            ' language suffix matches it, no table is renamed and every later insert uses the
            ' tables as shipped.
            Dim sOldLanguage As String = "_en"
            If sOldLanguage <> sNewLanguage Then
                ' Eleven tables are always renamed. When gbSP2 is set, the array grows to sixteen
                ' entries to add the notes and assistant tables, and ReDim without Preserve is
                ' fine here because no entry has been filled yet.
                Dim arr(0 To 10) As String
                If gbSP2 = True Then
                    ReDim arr(0 To 15)
                End If
                arr(0) = "AgePeriod_en"
                arr(1) = "Area_en"
                arr(2) = "Area_Feature_Type_en"
                arr(3) = "Area_Level_en"
                arr(4) = "Area_Map_Metadata_en"
                arr(5) = "FootNote_en"
                arr(6) = "Indicator_Classifications_en"
                arr(7) = "Indicator_en"
                arr(8) = "Subgroup_en"
                arr(9) = "Subgroup_Vals_en"
                arr(10) = "Unit_en"
                If gbSP2 = True Then
                    arr(11) = "Notes_en"
                    arr(12) = "Notes_Classification_en"
                    arr(13) = "Assistant_en"
                    arr(14) = "Assistant_eBook_en"
                    arr(15) = "Assistant_Topic_en"
                End If
                Dim k As Integer
                For k = 0 To UBound(arr)
                    Dim str1 As String = sMSAccessDBPrefix & arr(k)
                    Dim str2 As String
                    If InStr(1, str1, sOldLanguage) > 0 Then
                        ' The text before "_en" is kept and the new suffix is added. For example,
                        ' with prefix "UT_" and new suffix "_fr", "UT_Area_en" finds "_en" at
                        ' position 8, keeps "UT_Area", and becomes "UT_Area_fr".
                        str2 = Mid(str1, 1, InStr(1, str1, sOldLanguage) - 1) & sNewLanguage
                        ' Access has no direct rename here, so the table is copied with SELECT
                        ' INTO under the new name and the old table is then dropped. Later inserts
                        ' that add sNewLanguage to the table name depend on this copy existing.
                        dbSource.ExecuteScalar("SELECT * INTO [" & str2 & "] FROM [" & str1 & "]")    ' 31Mar07
                        Try
                            dbSource.ExecuteScalar("DROP table [" & str1 & "]")
                        Catch ex As Exception
                            ' A failed drop is reported and the loop continues, which leaves both
                            ' the old and the new table in the file.
                            ShowErrorMessage(ex)
                        End Try
                    End If
                Next
            End If

            oStatusBar.progressBar.Value = 1

#End Region
#Region " Masters inserts "

            ' These rows are the selected data records, and every master table below is limited to
            ' ids reachable from them through _Data.
            dvTempResult = ExecuteMethod("Export_MDB_GetDataNIds")
            '-- 20090706 --
            If goUserSelection.NotesFilter = True And Not IsNothing(dvTempResult) Then
                ' Apply filter to the list of DataNids generated during GetDataList
                If goUserSelection.Notes_DataNIds <> "" Then
                    ' The row filter limits the view, so the loop that fills _Data only sees
                    ' records whose Data_NId appears in the notes selection.
                    dvTempResult.RowFilter = "Data_NId IN(" + goUserSelection.Notes_DataNIds + ")"
                End If
            End If
            '-- End code: 20090706 --
            oStatusBar.progressBar.Value = 2
            ' Creates the scratch table with every column of the template's Data table, plus three
            ' numeric columns seeded with 0. These columns let indicator, unit and subgroup ids be
            ' stored next to each row and then queried with SELECT DISTINCT.
            dbSource.ExecuteScalar("SELECT *, 0 as Indicator_NId, 0 as Unit_NId, 0 as Subgroup_Val_NId INTO _Data FROM " & sMSAccessDBPrefix & "Data")

            For Each drvTemp In dvTempResult
                ' Data_Value is written as quoted text and the dates as Access #...# literals
                ' built by GetDateString. A DBNull in Data_Value, a date, Data_Denominator or
                ' FootNote_NId becomes a SQL NULL, while the remaining ids are written as they
                ' are.
                sqlCommand = "INSERT INTO _Data (Data_NId, IUSNId, TimePeriod_NId, Area_NId, Data_Value,  Start_Date, End_Date, Data_Denominator, FootNote_NId, Source_NId,  Indicator_NId, Unit_NId, Subgroup_Val_NId) " & _
                             " VALUES (" & drvTemp("Data_NId") & ", " & drvTemp("IUSNId") & ", " & drvTemp("TimePeriod_NId") & ", " & _
                             drvTemp("Area_NId") & ", " & If(IsDBNull(drvTemp("Data_Value")), "NULL", "'" & RemoveQuotes(drvTemp("Data_Value")) & "'") & ", " & _
                             IIf(IsDBNull(drvTemp("Start_Date")), "NULL", "#" & GetDateString(drvTemp("Start_Date")) & "#") & ", " & _
                             IIf(IsDBNull(drvTemp("End_Date")), "NULL", "#" & GetDateString(drvTemp("End_Date")) & "#") & ", " & _
                             IIf(IsDBNull(drvTemp("Data_Denominator")), "NULL", drvTemp("Data_Denominator")) & ", " & _
                             IIf(IsDBNull(drvTemp("FootNote_NId")), "NULL", drvTemp("FootNote_NId")) & ", " & _
                             drvTemp("Source_NId") & ", " & _
                             drvTemp("Indicator_NId") & ", " & _
                             drvTemp("Unit_NId") & ", " & _
                             drvTemp("Subgroup_Val_NId") & ")"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 3
            '----------------
            ' Data_GetMasters: XSLT (Post Processing Code)
            dvTempResult = ExecuteMethod("Data_GetMasters", "XSLT", "")
            ' XSLT rows are fetched with an empty id list and copied as returned. The Element_XSLT
            ' rows inserted later point at these rows through XSLT_NId.
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "XSLT " & _
                                                            "(XSLT_NId, XSLT_Text, XSLT_File) " & _
                                                            " VALUES (" & drvTemp("XSLT_NId") & _
                                                            ", '" & RemoveQuotes(drvTemp("XSLT_Text")) & _
                                                            "', '" & RemoveQuotes(drvTemp("XSLT_File")) & "')"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next

            ' Now build sql conditions for related Masters

            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT Indicator_NId FROM _Data")
            sIndicatorList = ""
            For Each drvTemp In dvTempResult
                sIndicatorList &= "," & drvTemp("Indicator_NId")
            Next
            ' The loop adds a comma before each id, and Mid from position 2 drops the first one.
            ' For example, ids 5 and 9 give ",5,9" and then "5,9". An empty _Data table leaves an
            ' empty string.
            sIndicatorList = Mid(sIndicatorList, 2)

            dvIndicator = ExecuteMethod("Data_GetMasters", "IND", sIndicatorList)

            For Each drvTemp In dvIndicator
                sSGValList = ""
                ' A null Indicator_Info is written as an empty string. sSGValList only holds the
                ' cleaned text for this row here, and it is reused for subgroup ids further down.
                If Not IsDBNull(drvTemp("Indicator_Info")) Then
                    sSGValList = RemoveQuotes(drvTemp("Indicator_Info"))
                End If
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Indicator" & sNewLanguage & " " & _
                                    "(Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global) " & _
                                    " VALUES (" & drvTemp("Indicator_NId") & ", '" & RemoveQuotes(drvTemp("Indicator_Name")) & "', '" & RemoveQuotes(drvTemp("Indicator_GId").ToString()) & "', '" & sSGValList & "', " & drvTemp("Indicator_Global") & ")"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 4
            dvTempResult = ExecuteMethod("Data_GetMasters", "Element_XSLT", sIndicatorList)
            ' The element link rows fetched for the indicator ids are filtered in memory, so only
            ' rows with Element_Type 'I' are copied.
            dvTempResult.RowFilter = "Element_Type='I'"
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Element_XSLT " & _
                                            "(Element_XSLT_NId, Element_NId, Element_Type,XSLT_NId) " & _
                                            " VALUES (" & drvTemp("Element_XSLT_NId") & _
                                            "," & drvTemp("Element_NId") & _
                                            ", '" & RemoveQuotes(drvTemp("Element_Type")) & _
                                            "'," & drvTemp("XSLT_NId") & ")"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next

            ' Get UnitNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT Unit_NId FROM _Data")
            sUnitList = ""
            For Each drvTemp In dvTempResult
                sUnitList &= "," & drvTemp("Unit_NId")
            Next
            ' This follows the same leading-comma pattern as the indicator list. The units in the
            ' new file are only those used by at least one staged record.
            sUnitList = Mid(sUnitList, 2)

            ' get Unit details
            dvTempResult = ExecuteMethod("Data_GetMasters", "UNIT", sUnitList)

            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Unit" & sNewLanguage & " " & _
                                    "(Unit_NId, Unit_Name, Unit_GId, Unit_Global) " & _
                                    " VALUES (" & drvTemp("Unit_NId") & ", '" & RemoveQuotes(drvTemp("Unit_Name")) & _
                                    "', '" & RemoveQuotes(drvTemp("Unit_GId").ToString()) & "', " & drvTemp("Unit_Global") & ")"

                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 5
            ' Get SubgroupValNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT Subgroup_Val_NId FROM _Data")
            ' sSGValList is reset here because it still holds the last indicator's info text.
            sSGValList = ""
            For Each drvTemp In dvTempResult
                sSGValList &= "," & drvTemp("Subgroup_Val_NId")
            Next
            sSGValList = Mid(sSGValList, 2)

            ' get Subgroup_Val details
            dvTempResult = ExecuteMethod("Data_GetMasters", "SG_VAL", sSGValList)

            ' For now simply inserting subgroup vals.
            sSGValAgeList = ""
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Subgroup_Vals" & sNewLanguage & " " & _
                                    "(Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, Subgroup_Val_Sex, Subgroup_Val_Location, Subgroup_Val_Others) " & _
                                    " VALUES (" & drvTemp("Subgroup_Val_NId") & ", '" & RemoveQuotes(drvTemp("Subgroup_Val")) & "', '" & RemoveQuotes(drvTemp("Subgroup_Val_GId").ToString()) & "', " & drvTemp("Subgroup_Val_Global") & _
                                    ", " & IIf(IsDBNull(drvTemp("Subgroup_Val_Age")), "NULL", drvTemp("Subgroup_Val_Age")) & _
                                    ", " & IIf(IsDBNull(drvTemp("Subgroup_Val_Sex")), "NULL", drvTemp("Subgroup_Val_Sex")) & _
                                    ", " & IIf(IsDBNull(drvTemp("Subgroup_Val_Location")), "NULL", drvTemp("Subgroup_Val_Location")) & _
                                    ", " & IIf(IsDBNull(drvTemp("Subgroup_Val_Others")), "NULL", drvTemp("Subgroup_Val_Others")) & ")"

                ' A subgroup value can point to Age, Sex, Location and Others subgroups. Every
                ' non-null pointer is added to one list, so that the matching Subgroup rows can be
                ' fetched together. For example, a value with Age 2 and Sex 5 adds ",2,5". Ids are
                ' not deduplicated.
                If Not IsDBNull(drvTemp("Subgroup_Val_Age")) Then
                    sSGValAgeList &= "," & drvTemp("Subgroup_Val_Age")
                End If
                If Not IsDBNull(drvTemp("Subgroup_Val_Sex")) Then
                    sSGValAgeList &= "," & drvTemp("Subgroup_Val_Sex")
                End If
                If Not IsDBNull(drvTemp("Subgroup_Val_Location")) Then
                    sSGValAgeList &= "," & drvTemp("Subgroup_Val_Location")
                End If
                If Not IsDBNull(drvTemp("Subgroup_Val_Others")) Then
                    sSGValAgeList &= "," & drvTemp("Subgroup_Val_Others")
                End If

                dbSource.ExecuteNonQuery(sqlCommand)
            Next

            ' The Subgroup table is filled only when at least one subgroup value pointed to a
            ' subgroup.
            If sSGValAgeList.Length > 0 Then
                sSGValAgeList = Mid(sSGValAgeList, 2)

                dvTempResult = ExecuteMethod("Data_GetMasters", "SG", sSGValAgeList)

                For Each drvTemp In dvTempResult
                    ' Subgroups whose name is empty or only spaces are not copied.
                    If drvTemp("Subgroup_Name").ToString.Trim <> "" Then
                        sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Subgroup" & sNewLanguage & " " & _
                                            "(Subgroup_NId, Subgroup_Name, Subgroup_GId, Subgroup_Global, Subgroup_Type) " & _
                                            " VALUES (" & drvTemp("Subgroup_NId") & ", '" & RemoveQuotes(drvTemp("Subgroup_Name")) & "', '" & _
                                                RemoveQuotes(drvTemp("Subgroup_GId").ToString()) & "', " & _
                                                drvTemp("Subgroup_Global") & ", " & _
                                                drvTemp("Subgroup_Type") & ")"

                        dbSource.ExecuteNonQuery(sqlCommand)
                    End If
                Next
            End If
            oStatusBar.progressBar.Value = 6
            ' Get IndicatorUnitNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId FROM _Data")
            ' Each distinct combination of IUSNId, indicator, unit and subgroup value seen in
            ' _Data becomes one Indicator_Unit_Subgroup row, and its IUSNId is collected for the
            ' classification lookup.
            sIUSNIdList = ""
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Indicator_Unit_Subgroup " & _
                                            "(IUSNId, Indicator_NId, Unit_NId, Subgroup_Val_NId) " & _
                                            " VALUES (" & drvTemp("IUSNId") & _
                                            ", " & drvTemp("Indicator_NId") & _
                                            ", " & drvTemp("Unit_NId") & _
                                            ", " & drvTemp("Subgroup_Val_NId") & ")"
                sIUSNIdList &= "," & drvTemp("IUSNId")
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 7

            If sIUSNIdList.Length > 0 Then
                sIUSNIdList = Mid(sIUSNIdList, 2)

                dvTempResult = ExecuteMethod("Data_GetMasters", "IC_IUS", sIUSNIdList)
                ' sIndicatorList is reused here to collect the IC_NId of every classification
                ' link. These ids seed the hierarchy walk below and may repeat.
                sIndicatorList = ""
                For Each drvTemp In dvTempResult
                    sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Indicator_Classifications_IUS " & _
                                                "(IC_IUSNId, IC_NId, IUSNId,RecommendedSource) " & _
                                                " VALUES (" & drvTemp("IC_IUSNId") & _
                                                "," & drvTemp("IC_NId") & _
                                                "," & drvTemp("IUSNId") & _
                                                "," & drvTemp("RecommendedSource") & ")"
                    sIndicatorList &= "," & drvTemp("IC_NId")
                    dbSource.ExecuteNonQuery(sqlCommand)
                Next
            End If
            '---- IC Hierachy Code ----'
            If sIndicatorList.Length > 0 Then
                '-- used to get parent
                sIndicatorList &= ","
                sICList_Dupe = ""
                While True
                    ' The working list always has commas at both ends, and Mid(s, 2, len - 2)
                    ' strips them. For example, ",3,7," gives "3,7". Every level's list is also
                    ' added to sICList_temp for the Element_XSLT lookup.
                    sICList = Mid(sIndicatorList, 2, sIndicatorList.Length - 2)
                    sICList_temp = sICList_temp & "," & sICList

                    dvTempResult = ExecuteMethod("Data_GetMasters", "IC", sICList)

                    For Each drvTemp In dvTempResult
                        ' intAreaLevel is reused here to hold the classification's parent id. That
                        ' id is both stored as IC_Parent_NId and considered for the next level.
                        intAreaLevel = CType(drvTemp("IC_Parent_NId"), Integer)
                        sSGValList = ""
                        If Not IsDBNull(drvTemp("IC_Info")) Then
                            sSGValList = RemoveQuotes(drvTemp("IC_Info"))
                        End If
                        sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Indicator_Classifications" & sNewLanguage & "" & _
                                            "(IC_NId, IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Info, IC_Type) " & _
                                            " VALUES (" & drvTemp("IC_NId") & _
                                            ", " & intAreaLevel & _
                                            ", '" & RemoveQuotes(drvTemp("IC_GId").ToString()) & "'" & _
                                            ", '" & RemoveQuotes(drvTemp("IC_Name")) & "', " & _
                                            drvTemp("IC_Global") & ", '" & RemoveQuotes(sSGValList) & "', '" & RemoveQuotes(drvTemp("IC_Type").ToString()) & "')"
                        '-- used exclude parents already present and used to get next level parents
                        If InStr(1, sICList_Dupe, "," & intAreaLevel.ToString & ",") = 0 And InStr(1, sIndicatorList, "," & intAreaLevel.ToString & ",") = 0 Then
                            ' A parent is queued only if it is not already queued and not part of
                            ' the level being read. Queued ids use the ",a,b," form, so the search
                            ' for ",n," cannot match part of a longer number. For example, adding
                            ' 1 and then 2 gives ",1,", then ",1,2,".
                            If sICList_Dupe.Length = 0 Then
                                sICList_Dupe = "," & intAreaLevel.ToString & ","
                            Else
                                sICList_Dupe = sICList_Dupe & intAreaLevel.ToString & ","
                            End If
                        End If
                        dbSource.ExecuteNonQuery(sqlCommand)
                    Next
                    '-- used to stop recursive loop
                    sIndicatorList = ""
                    ' The walk ends when a level queues no new parent. A parent id that matches no
                    ' classification returns no rows, so the level after it queues nothing.
                    If sICList_Dupe.Length = 0 Then Exit While
                    sIndicatorList = sICList_Dupe
                    sICList_Dupe = ""
                End While
            End If
            '--- End Code IC Hierachy ----'
            oStatusBar.progressBar.Value = 8
            ' sICList_temp starts with a comma from its first append. For example, ",3,7,1"
            ' becomes "3,7,1". If no classifications were walked it stays empty.
            If sICList_temp.Length > 0 Then
                sICList_temp = Mid(sICList_temp, 2)
            End If
            dvTempResult = ExecuteMethod("Data_GetMasters", "Element_XSLT", sICList_temp)
            ' Only element link rows of type 'S' are copied for the classification ids.
            dvTempResult.RowFilter = "Element_Type='S'"
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Element_XSLT " & _
                                            "(Element_XSLT_NId, Element_NId, Element_Type,XSLT_NId) " & _
                                            " VALUES (" & drvTemp("Element_XSLT_NId") & _
                                            "," & drvTemp("Element_NId") & _
                                            ", '" & RemoveQuotes(drvTemp("Element_Type")) & _
                                            "'," & drvTemp("XSLT_NId") & ")"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            ' Get AreaNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT Area_NId FROM _Data")
            ' The area walk uses the same ",a,b," list handling as the classification walk. Here
            ' the parent comes from Area_Parent_NId, and sICList is reused as the per-level id
            ' string.
            sAreaList = ""
            For Each drvTemp In dvTempResult
                sAreaList &= "," & drvTemp("Area_NId")
            Next
            '-- Area Hierachy Code --'
            sAreaList &= ","
            sAreaList_Dupe = ""
            While True
                If sAreaList.Length > 0 Then
                    sICList = Mid(sAreaList, 2, sAreaList.Length - 2)
                End If
                sAreaList_temp = sAreaList_temp & "," & sICList

                ' get Area details
                dvTempResult = ExecuteMethod("Data_GetMasters", "AREA", sICList)

                For Each drvTemp In dvTempResult
                    intAreaLevel = CType(drvTemp("Area_Parent_NId"), Integer)
                    '-- 20080916 --
                    Try
                        ' Errors while building or executing an area's insert are swallowed. The
                        ' area's parent is still queued, so the walk continues up the tree.
                        sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Area" & sNewLanguage & " " & _
                                            "(Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Map, Area_Block, Area_Global) " & _
                                            " VALUES (" & drvTemp("Area_NId") & _
                                            ", " & intAreaLevel & _
                                            ", '" & RemoveQuotes(drvTemp("Area_ID")) & "'" & _
                                            ", '" & RemoveQuotes(drvTemp("Area_Name")) & "', " & _
                                            "'" & RemoveQuotes(drvTemp("Area_GId").ToString()) & "', " & _
                                            drvTemp("Area_Level") & ", '" & _
                                            If(IsDBNull(drvTemp("Area_Map")), "", RemoveQuotes(drvTemp("Area_Map"))) & "', '" & _
                                            RemoveQuotes(drvTemp("Area_Block").ToString()) & "', " & _
                                            drvTemp("Area_Global") & ")"
                    Catch ex As Exception
                    End Try
                    '-- End Code: 20080916 --
                    '-- Add Area Nids for next level
                    If InStr(1, sAreaList_Dupe, "," & intAreaLevel.ToString & ",") = 0 And InStr(1, sAreaList, "," & intAreaLevel.ToString & ",") = 0 Then
                        If sAreaList_Dupe.Length = 0 Then
                            sAreaList_Dupe = "," & intAreaLevel.ToString & ","
                        Else
                            sAreaList_Dupe = sAreaList_Dupe & intAreaLevel.ToString & ","
                        End If
                    End If
                    Try
                        dbSource.ExecuteNonQuery(sqlCommand)
                    Catch ex As Exception
                    End Try
                Next
                ' Clearing the list before the check means the next level sees only the parents
                ' queued in this pass. The loop ends when no parent was queued.
                sAreaList = ""
                If sAreaList_Dupe.Length = 0 Then Exit While
                sAreaList = sAreaList_Dupe
                sAreaList_Dupe = ""
            End While
            ' sAreaList_temp now holds every area fetched at any level, parents included, as a
            ' plain comma list for the map lookup.
            If sAreaList_temp.Length > 0 Then
                sAreaList_temp = Mid(sAreaList_temp, 2)
            End If
            '-- End Code Area Hierachy --'

            ' For each table having AreaNIds, get respective records

            sAreaMapList = ""
            sAreaFeatList = ""
            ' Map rows are fetched for every walked area. A Nothing result skips both the map
            ' inserts and the layer and feature lists.
            dvTempResult = ExecuteMethod("Data_GetMasters", "AREA_MAP", sAreaList_temp)
            If Not IsNothing(dvTempResult) Then
                For Each drvTemp In dvTempResult
                    intLayerNId = CType(drvTemp("Layer_NId"), Integer)
                    ' A null Feature_Type_NId is stored as -1, and -1 also enters the feature type
                    ' list used below.
                    intFeatTypeNId = -1
                    If Not IsDBNull(drvTemp("Feature_Type_NId")) Then
                        intFeatTypeNId = CType(drvTemp("Feature_Type_NId"), Integer)
                    End If
                    sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Area_Map " & _
                                        "(Area_Map_NId, Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId) " & _
                                        " VALUES (" & drvTemp("Area_Map_NId") & ", " & _
                                        drvTemp("Area_NId") & ", " & _
                                        drvTemp("Feature_Layer") & ", " & _
                                        intFeatTypeNId & ", " & _
                                        intLayerNId & ")"

                    dbSource.ExecuteNonQuery(sqlCommand)

                    ' Create list of LayerNIds and FeatureTypeNIds
                    If InStr(1, sAreaMapList, "," & intLayerNId.ToString & ",") = 0 Then
                        If sAreaMapList.Length = 0 Then
                            sAreaMapList = "," & intLayerNId.ToString & ","
                        Else
                            sAreaMapList &= intLayerNId.ToString & ","
                        End If
                    End If

                    If InStr(1, sAreaFeatList, "," & intFeatTypeNId.ToString & ",") = 0 Then
                        If sAreaFeatList.Length = 0 Then
                            sAreaFeatList = "," & intFeatTypeNId.ToString & ","
                        Else
                            sAreaFeatList &= intFeatTypeNId.ToString & ","
                        End If
                    End If
                Next
            End If


            If sAreaFeatList.Length > 0 Then
                ' Mid strips the commas at both ends. For example, ",4,9," gives "4,9" for the
                ' feature type lookup.
                sAreaFeatList = Mid(sAreaFeatList, 2, sAreaFeatList.Length - 2)
                ' get Area_Feature_type details
                dvTempResult = ExecuteMethod("Data_GetMasters", "AREA_FEAT", sAreaFeatList)

                For Each drvTemp In dvTempResult
                    sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Area_Feature_Type" & sNewLanguage & " " & _
                                        "(Feature_Type_NId, Feature_Type) " & _
                                        " VALUES (" & drvTemp("Feature_Type_NId") & ", '" & RemoveQuotes(drvTemp("Feature_Type")) & "')"

                    dbSource.ExecuteNonQuery(sqlCommand)
                Next 'drvtemp
            End If

            If sAreaMapList.Length > 0 Then
                Dim sAreaMap As String
                sAreaMapList = Mid(sAreaMapList, 2, sAreaMapList.Length - 2)
                ' Now get Area_Map_Metadata incl SD
                dvTempResult = ExecuteMethod("Data_GetMasters", "AREA_META", sAreaMapList)

                For Each drvTemp In dvTempResult
                    sAreaMap = ""
                    ' A null Metadata_Text is written as an empty string.
                    If Not IsDBNull(drvTemp("Metadata_Text")) Then
                        sAreaMap = RemoveQuotes(drvTemp("Metadata_Text"))
                    End If
                    '-- 20080916 --
                    sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Area_Map_Metadata" & sNewLanguage & " " & _
                                        "(Metadata_NId, Layer_NId, Metadata_Text, Layer_Name) " & _
                                        " VALUES (" & drvTemp("Metadata_NId") & _
                                        ", " & drvTemp("Layer_NId") & _
                                        ", '" & sAreaMap & "', '" & RemoveQuotes(drvTemp("Layer_Name")) & "')"
                    '-- End Code 20080916 --
                    dbSource.ExecuteNonQuery(sqlCommand)
                Next 'drvtemp
            End If


            ' 20081218
            dvTempResult = ExecuteMethod("Data_GetMasters", "Element_XSLT", sAreaMapList)
            ' Only element link rows of type 'A' are copied. Their Element_NId holds a layer id,
            ' which the layer loop below rewrites.
            dvTempResult.RowFilter = "Element_Type='A'"
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Element_XSLT " & _
                                            "(Element_XSLT_NId, Element_NId, Element_Type,XSLT_NId) " & _
                                            " VALUES (" & drvTemp("Element_XSLT_NId") & _
                                            "," & drvTemp("Element_NId") & _
                                            ", '" & RemoveQuotes(drvTemp("Element_Type")) & _
                                            "'," & drvTemp("XSLT_NId") & ")"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next

            ' Get Layer binary data
            If sAreaMapList.Length > 0 Then
                ' Errors in the layer copy as a whole are discarded, while a failure on a single
                ' layer is shown and the loop continues with the next one.
                Try
                    dvTempResult = ExecuteMethod("Data_GetMasters", "AREA_MAP_LYR", sAreaMapList)

                    sAreaList = ""

                    ' get Area_Map_Layer details
                    ' The command, adapter and command builder come from the connection's provider.
                    Dim cmd As Common.DbCommand = dbSource.GetConnection.CreateCommand()
                    ' The adapter and command builder come from the same provider factory as the
                    ' connection. This lets the builder generate the INSERT for rows added to the
                    ' filled table.
                    Dim oFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory(dbSource.GetConnection)

                    Dim sSql As String = "SELECT Layer_NId, Layer_Size, Layer_Shp, Layer_Shx, Layer_Dbf, Layer_Type, MinX, MinY, MaxX, MaxY, Start_Date, End_Date, Metadata_NId, Update_Timestamp " & _
                                    " FROM " & sMSAccessDBPrefix & "Area_Map_Layer"

                    cmd.CommandText = sSql
                    Dim da As Common.DbDataAdapter = oFactory.CreateDataAdapter()
                    da.SelectCommand = cmd
                    Dim builder As Common.DbCommandBuilder = oFactory.CreateCommandBuilder()
                    builder.DataAdapter = da
                    Dim dSet1 As New DataSet(sMSAccessDBPrefix & "Area_Map_Layer")
                    ' Filling with the template's Area_Map_Layer rows gives the DataTable its
                    ' columns, so that NewRow and the generated INSERT line up with the file's
                    ' table.
                    da.Fill(dSet1, sMSAccessDBPrefix & "Area_Map_Layer")
                    For Each drvTemp In dvTempResult
                        Try
                            Dim rowTemp As DataRow = dSet1.Tables(0).NewRow
                            rowTemp("Layer_NId") = drvTemp("Layer_NId")
                            rowTemp("Layer_Size") = drvTemp("Layer_Size")
                            rowTemp("Layer_Shp") = drvTemp("Layer_Shp")
                            rowTemp("Layer_Shx") = drvTemp("Layer_Shx")
                            rowTemp("Layer_Dbf") = drvTemp("Layer_Dbf")
                            rowTemp("Layer_Type") = drvTemp("Layer_Type")
                            rowTemp("MinX") = drvTemp("MinX")
                            rowTemp("MinY") = drvTemp("MinY")
                            rowTemp("MaxX") = drvTemp("MaxX")
                            rowTemp("MaxY") = drvTemp("MaxY")
                            rowTemp("Start_Date") = drvTemp("Start_Date")
                            rowTemp("End_Date") = drvTemp("End_Date")
                            rowTemp("Update_TimeStamp") = drvTemp("Update_Timestamp")

                            dSet1.Tables(0).Rows.Add(rowTemp)
                            ' Update is called after each Add so the new row reaches the file
                            ' before @@Identity is read. Rows already sent are marked unchanged by
                            ' Update and are not inserted again.
                            da.Update(dSet1, sMSAccessDBPrefix & "Area_Map_Layer")

                            ' Get the new autonumber id
                            Dim iNewKey As Integer = dbSource.ExecuteScalar("SELECT @@Identity")
                            ' Update all other tables with new layerNid, stored negated until every
                            ' layer is in, so that a later layer whose source id equals the new id
                            ' does not move these rows again
                            dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Area_Map Set Layer_NId = " & -iNewKey & " WHERE Layer_NId=" & drvTemp("Layer_NId"))
                            dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Area_Map_Metadata" & sNewLanguage & " Set Layer_NId = " & -iNewKey & " WHERE Layer_NId=" & drvTemp("Layer_NId"))
                            dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Element_XSLT" & " Set Element_NId = " & -iNewKey & " WHERE Element_NId=" & drvTemp("Layer_NId") & " AND Element_Type='A'")

                        Catch exp As Exception
                            ShowErrorMessage(exp)
                        End Try
                    Next
                    ' The signs are flipped back only after all layers are in. Rows of a layer
                    ' whose insert failed were never negated, so they keep their source id.
                    dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Area_Map Set Layer_NId = -Layer_NId WHERE Layer_NId < 0")
                    dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Area_Map_Metadata" & sNewLanguage & " Set Layer_NId = -Layer_NId WHERE Layer_NId < 0")
                    dbSource.ExecuteNonQuery("UPDATE " & sMSAccessDBPrefix & "Element_XSLT" & " Set Element_NId = -Element_NId WHERE Element_NId < 0 AND Element_Type='A'")
                Catch e As Exception
                    'Do nothing
                End Try
            End If


            ' Get Area_Level (Loop for Level & Area_Level_Name)
            sAreaList = ""
            ' The list is emptied and passed as is, and every returned area level row is inserted.
            dvTempResult = ExecuteMethod("Data_GetMasters", "AREA_LVL", sAreaList)
            For Each drvTemp In dvTempResult
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Area_Level" & sNewLanguage & " " & _
                                    "(Level_NId, Area_Level, Area_Level_Name) " & _
                                    " VALUES (" & drvTemp("Level_NId") & _
                                    ", " & drvTemp("Area_Level") & ", '" & RemoveQuotes(drvTemp("Area_Level_Name")) & "')"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 9
            ' Get FootnoteNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT FootNote_NId FROM _Data")
            sFNList = ""
            For Each drvTemp In dvTempResult
                sFNList &= "," & drvTemp("FootNote_NId")
            Next
            sFNList = Mid(sFNList, 2)

            ' get Footnote details
            dvTempResult = ExecuteMethod("Data_GetMasters", "FNT", sFNList)

            ' For now simply inserting footnotes.
            For Each drvTemp In dvTempResult
                ' sqlCommand first holds the cleaned footnote text, which is empty when null. It
                ' is then replaced by the INSERT that embeds that text, so these two steps must
                ' stay in this order.
                sqlCommand = ""
                If Not IsDBNull(drvTemp("FootNote")) Then
                    sqlCommand = RemoveQuotes(drvTemp("FootNote"))
                End If
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "FootNote" & sNewLanguage & " " & _
                                    "(FootNote_NId, FootNote, FootNote_GId) " & _
                                    " VALUES (" & drvTemp("FootNote_NId") & ", '" & sqlCommand & "', '" & _
                                        RemoveQuotes(drvTemp("FootNote_GId").ToString()) & "')"
                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            oStatusBar.progressBar.Value = 10
            ' Get TimeNIds
            dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT TimePeriod_NId FROM _Data")
            sNIdList = ""
            For Each drvTemp In dvTempResult
                sNIdList &= "," & drvTemp("TimePeriod_NId")
            Next
            sNIdList = Mid(sNIdList, 2)

            ' get TimePeriod details
            dvTempResult = ExecuteMethod("Data_GetMasters", "TIME", sNIdList)

            ' For now simply inserting time period
            For Each drvTemp In dvTempResult
                ' TimePeriod has no language suffix, unlike most masters above.
                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "TimePeriod " & _
                                    "(TimePeriod_NId, TimePeriod) " & _
                                    " VALUES (" & drvTemp("TimePeriod_NId") & ", '" & RemoveQuotes(drvTemp("TimePeriod")) & "')"

                dbSource.ExecuteNonQuery(sqlCommand)
            Next
            ' Next, the staged rows are copied into the real Data table using only its ten
            ' columns, which leaves the three helper id columns in _Data behind.
            oStatusBar.progressBar.Value = 11
            '-----------------
            dbSource.ExecuteNonQuery("INSERT INTO " & sMSAccessDBPrefix & "Data " & _
                                " Select Data_NId, IUSNId, TimePeriod_NId, Area_NId, Data_Value, Start_Date, End_Date, " & _
                                " Data_Denominator, FootNote_NId, Source_NId FROM _Data")
            oStatusBar.progressBar.Value = 12
#End Region

#Region "Notes"

            ' Notes are copied only when gbNotesExists is set. Any error in this block is
            ' discarded, so the export goes on without notes.
            If gbNotesExists = True Then
                Try
                    dvTempResult = dbSource.ExtractDataView("SELECT DISTINCT Data_NId FROM _Data")
                    sNIdList = ""
                    For Each drvTemp In dvTempResult
                        sNIdList &= "," & drvTemp("Data_NId")
                    Next
                    ' sNIdList now holds the staged Data_NIds. The assistant and icon lookups
                    ' below receive this list when this block ran, and otherwise the time period
                    ' list built earlier.
                    sNIdList = Mid(sNIdList, 2)
                    dvTempResult = ExecuteMethod("Data_GetMasters", "DISTINCT_NOTES", sNIdList)
                    Dim sDNId As String = ""
                    Dim sPNId As String = ""
                    Dim sCNId As String = ""
                    If Not IsDBNull(dvTempResult) Then
                        ' An empty notes result skips profiles, classifications, notes and note
                        ' links together.
                        If Not dvTempResult.Count = 0 Then
                            For Each drvTemp In dvTempResult
                                If sDNId.Length > 0 Then
                                    sDNId = sDNId & ","
                                End If
                                sDNId = sDNId & drvTemp("Notes_NId")
                            Next

                            ' Profile and classification ids are gathered as plain comma lists
                            ' with no outer commas, keyed by the note ids.
                            dvTempResult = ExecuteMethod("Data_GetMasters", "DISTINCT_PROFILES", sDNId)
                            For Each drvTemp In dvTempResult
                                If sPNId.Length > 0 Then
                                    sPNId = sPNId & ","
                                End If
                                sPNId = sPNId & drvTemp("Profile_NId")
                            Next
                            dvTempResult = ExecuteMethod("Data_GetMasters", "DISTINCT_CLASSIFICATIONS", sDNId)
                            For Each drvTemp In dvTempResult
                                If sCNId.Length > 0 Then
                                    sCNId = sCNId & ","
                                End If
                                sCNId = sCNId & drvTemp("Classification_NId")
                            Next
                            '-- profile
                            dvTempResult = ExecuteMethod("Data_GetMasters", "NOTES_PROFILE", sPNId)
                            For Each drvTemp In dvTempResult
                                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Notes_Profile " & _
                                                            "(Profile_NId,Profile_Name, Profile_EMail, Profile_Org,Profile_Org_Type,Profile_Country) VALUES (" & _
                                                        drvTemp("Profile_NId") & _
                                                        ", '" & RemoveQuotes(drvTemp("Profile_Name")) & _
                                                        "', '" & RemoveQuotes(drvTemp("Profile_EMail")) & _
                                                        "', '" & RemoveQuotes(drvTemp("Profile_Org")) & _
                                                        "', '" & RemoveQuotes(drvTemp("Profile_Org_Type")) & _
                                                        "', '" & RemoveQuotes(drvTemp("Profile_Country")) & "')"
                                dbSource.ExecuteNonQuery(sqlCommand)
                            Next
                            '-- classifications
                            dvTempResult = ExecuteMethod("Data_GetMasters", "NOTES_CLASSIFICATION", sCNId)
                            For Each drvTemp In dvTempResult
                                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Notes_Classification" & sNewLanguage & " " & _
                                                        "(Classification_NId,Classification_Name) VALUES (" & drvTemp("Classification_NId") & _
                                                        ",'" & RemoveQuotes(drvTemp("Classification_Name")) & "')"
                                dbSource.ExecuteNonQuery(sqlCommand)
                            Next
                            '-- notes
                            dvTempResult = ExecuteMethod("Data_GetMasters", "NOTES", sDNId)
                            For Each drvTemp In dvTempResult
                                ' Concatenating "" with Notes_DateTime turns a DBNull into an
                                ' empty string, and the value is stored as quoted text.
                                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Notes" & sNewLanguage & " " & _
                                                            "(Notes_NId,Profile_Nid,Classification_NId,Notes,Notes_DateTime,Notes_Approved) " & _
                                                        " VALUES (" & drvTemp("Notes_NId") & _
                                                        ", " & drvTemp("Profile_NId") & _
                                                        ", " & drvTemp("Classification_NId") & _
                                                        ", '" & RemoveQuotes(drvTemp("Notes")) & _
                                                        "', '" & RemoveQuotes("" & drvTemp("Notes_DateTime")) & _
                                                        "'," & drvTemp("Notes_Approved") & ")"
                                dbSource.ExecuteNonQuery(sqlCommand)
                            Next
                            '-- note data
                            dvTempResult = ExecuteMethod("Data_GetMasters", "NOTES_DATA", sNIdList)
                            For Each drvTemp In dvTempResult
                                sqlCommand = "INSERT INTO " & sMSAccessDBPrefix & "Notes_Data (Notes_NId, Data_NId) VALUES (" & _
                                                    drvTemp("Notes_NId") & ", " & drvTemp("Data_NId") & ")"
                                dbSource.ExecuteNonQuery(sqlCommand)
                            Next
                        End If
                    End If
                Catch ex As Exception
                    'Do nothing
                End Try
            End If
#End Region
            oStatusBar.progressBar.Value = 10
#Region "Assistant Ebook"
            ' The eBook, assistant and topic tables are copied only when gbSP2 is set and
            ' IsAssistantTblExists confirms the tables in the new file.
            If gbSP2 = True And IsAssistantTblExists(dbSource) = True Then
                Try
                    dvTempResult = ExecuteMethod("Data_GetMasters", "ASSISTANT_Ebook", sNIdList)
                    '-- EBook
                    For Each drvTemp In dvTempResult
                        Dim cmdfE As OleDbCommand
                        Try

                            ' OleDb binds parameters by the position of each ? marker, so the
                            ' binary value fills the only marker whatever ParameterName holds.
                            cmdfE = New OleDb.OleDbCommand("Insert Into " & sMSAccessDBPrefix & "Assistant_eBook" & sNewLanguage & " (Ebook_Nid,EBook) values(" & drvTemp("EBook_Nid") & ",?)", dbSource.GetConnection())
                            ' A value that is not a byte array, such as DBNull, throws on this
                            ' assignment. The empty catch then skips that eBook only.
                            Dim blob As Byte() = drvTemp("Ebook")
                            cmdfE.CommandType = CommandType.Text
                            Dim param As New OleDbParameter()
                            With param
                                .ParameterName = "@Ebook"
                                .OleDbType = OleDbType.Binary
                                .Value = blob
                            End With
                            cmdfE.Parameters.Add(param)
                            cmdfE.ExecuteNonQuery()
                        Catch excpf As Exception
                        Finally
                            ' Each eBook row creates its own command, which is disposed here
                            ' whether the insert worked or not.
                            If Not IsNothing(cmdfE) Then
                                cmdfE.Dispose()
                                cmdfE = Nothing
                            End If
                        End Try
                    Next
                    '-- Assistant table
                    Dim strg As String
                    dvTempResult = ExecuteMethod("Data_GetMasters", "ASSISTANT", sNIdList)
                    For Each drvTemp In dvTempResult
                        ' Each assistant row and each topic row sits in its own Try, so a failing
                        ' row is skipped and the loop goes on.
                        Try
                            strg = ""
                            'Assistant_NId,Topic_Nid,Assistant_Type,Assistant,Assistant_Order
                            strg = "INSERT INTO " & sMSAccessDBPrefix & "Assistant" & sNewLanguage & " (Assistant_NId,Topic_Nid,Assistant_Type,Assistant,Assistant_Order) VALUES (" & drvTemp("Assistant_Nid") & "," & drvTemp("Topic_Nid") & " ,'" & RemoveQuotes(drvTemp("Assistant_Type")) & "','" & RemoveQuotes(drvTemp("Assistant")) & "'," & drvTemp("Assistant_Order") & ")"
                            dbSource.ExecuteNonQuery(strg)
                        Catch ex As Exception

                        End Try
                    Next
                    '-- Assistant_Topic table
                    dvTempResult = ExecuteMethod("Data_GetMasters", "ASSISTANT_TOPIC", sNIdList)
                    For Each drvTemp In dvTempResult
                        Try
                            strg = ""
                            strg = "INSERT INTO " & sMSAccessDBPrefix & "Assistant_Topic" & sNewLanguage & " ( Topic_Nid,Topic_Name,Indicator_GID,Topic_Intro ) values (" & drvTemp("Topic_Nid") & ",'" & RemoveQuotes(drvTemp("Topic_Name")) & "', '" & RemoveQuotes(drvTemp("Indicator_GID")) & "' , '" & RemoveQuotes(drvTemp("Topic_Intro")) & "')"
                            dbSource.ExecuteNonQuery(strg)
                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception

                End Try

            End If
#End Region

#Region "Images"
            ' Icons are copied only when both gbSP2 and gbIconExists are set, and their images are
            ' sent as binary parameters in the same way as eBooks.
            If gbSP2 = True And gbIconExists = True Then
                Try
                    Dim cmd1 As OleDbCommand
                    dvTempResult = ExecuteMethod("Data_GetMasters", "GET_ICONS", sNIdList)
                    Try
                        ' One Try wraps the whole icon loop, so the first failing icon ends the
                        ' loop and the remaining icons are not copied.
                        For Each drvTemp In dvTempResult

                            cmd1 = New OleDb.OleDbCommand("INSERT INTO " & sMSAccessDBPrefix & "Icons (Icon_Type,Icon_Dim_W,Icon_Dim_H,Element_Type,Element_NId,Element_Icon) VALUES ('" & RemoveQuotes(drvTemp("Icon_Type")) & "'," & drvTemp("Icon_Dim_W") & "," & drvTemp("Icon_Dim_H") & ",'" & RemoveQuotes(drvTemp("Element_Type").ToString()) & "'," & drvTemp("Element_Nid") & ",?)", dbSource.GetConnection())
                            Dim blob As Byte() = drvTemp("Element_Icon")
                            cmd1.CommandType = CommandType.Text
                            Dim param As New OleDbParameter()
                            With param
                                .ParameterName = "@Element_Icon"
                                .OleDbType = OleDbType.Binary
                                .Value = blob
                            End With
                            cmd1.Parameters.Add(param)
                            cmd1.ExecuteNonQuery()
                        Next

                    Catch ex As Exception
                    Finally
                        If Not IsNothing(cmd1) Then
                            cmd1.Dispose()
                            cmd1 = Nothing
                        End If
                    End Try
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End If

#End Region
            oStatusBar.progressBar.Value = 10

            ' The scratch table is dropped only after every lookup that reads it has run. An
            ' earlier error skips this step and leaves _Data in the file.
            dbSource.ExecuteNonQuery("Drop Table _Data")
            oStatusBar.progressBar.Value = 13

        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            ' The view and the database object are released on every path, including after a
            ' caught error.
            If Not IsNothing(dvTempResult) Then
                dvTempResult.Dispose()
                dvTempResult = Nothing
            End If

            If Not IsNothing(dbSource) Then
                dbSource.Dispose()
                dbSource = Nothing
            End If

            ' The progress bar is hidden on every path, whether the bar was passed in or was the
            ' global one.
            oStatusBar.progressBar.Visible = False

        End Try

        ' The path is returned after Finally runs, whether or not the export finished.
        Return sTemplateFilePath

    End Function
#End Region

End Module
