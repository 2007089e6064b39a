Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' The queries the main program's export, table, graph and report jobs call by name through
    ''' ExecuteMethod: the tables copied into a new database (Data_GetMasters), the data of the
    ''' data-entry sheets, the classification groups and hierarchy of the table wizard, its
    ''' unique lists, and the NId / GId look-ups a saved report is written and read with.
    ''' Report look-ups return Field_Name, NId, GID and Name rows; an IUS is written as its
    ''' three parts joined by "_{#}_" (indicator, unit, subgroup), as the report files hold it.
    ''' </summary>
    Partial Public Class QueryBase

#Region "Declarations - reports"
        ''' <summary>Separator of the parts of an IUS in a report's NIds, GIds and names.</summary>
        Private Const IUS_PART_SEPARATOR As String = "_{#}_"
        ''' <summary>Separators of a report's field list: between the two rows, and between fields.</summary>
        Private Const REPORT_ROW_SEPARATOR As String = "{[(#~#)]}"
        Private Const REPORT_FIELD_SEPARATOR As String = "{[#~#]}"

        ''' <summary>
        ''' The subgroup dimension columns of a report's field list and the Field_Name their rows
        ''' get (the table wizard looks them up as Sex, Age, Location and Others).
        ''' </summary>
        Private Shared ReadOnly msSubgroupFields() As String = {"subgroup_val_sex", "Sex", "subgroup_val_age", "Age", _
            "subgroup_val_location", "Location", "subgroup_val_others", "Others"}
#End Region

#Region "Export to a new database"
        ''' <summary>
        ''' The data rows the export to a new database copies: every row of the data view (the
        ''' selection less what the data view leaves out), with the columns of the Data table and
        ''' the Indicator_NId, Unit_NId and Subgroup_Val_NId of its IUS.
        ''' </summary>
        Public Function Export_MDB_GetDataNIds() As DataView
            Dim sNIds As New Text.StringBuilder
            For Each drvData As DataRowView In Data_GetDataNID_Fast()
                sNIds.Append(drvData("Data_NId").ToString & ",")
            Next
            Return GetDataView("SELECT D.Data_NId, D.IUSNId, D.TimePeriod_NId, D.Area_NId, D.Data_Value, D.Start_Date, D.End_Date, D.Data_Denominator, " & _
                "D.FootNote_NId, D.Source_NId, IUS.Indicator_NId, IUS.Unit_NId, IUS.Subgroup_Val_NId FROM " & Tbl("Data") & " D INNER JOIN " & _
                Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = D.IUSNId WHERE " & InList("D.Data_NId", sNIds.ToString) & " ORDER BY D.Data_NId")
        End Function

        ''' <summary>
        ''' The rows of one table of the source database that the export to a new database copies
        ''' (p_Type, as ExportData names them), for the NIds p_NIds of the table's key: IND
        ''' (indicators), UNIT, SG_VAL (subgroup values), SG (subgroups), IC_IUS (by IUSNId), IC
        ''' (classifications), Element_XSLT (by Element_NId), AREA, AREA_MAP (by Area_NId),
        ''' AREA_FEAT (feature types), AREA_META and AREA_MAP_LYR (by Layer_NId), FNT (footnotes),
        ''' TIME, DISTINCT_NOTES (the notes of the data rows p_NIds), DISTINCT_PROFILES and
        ''' DISTINCT_CLASSIFICATIONS (of the notes p_NIds), NOTES_PROFILE, NOTES_CLASSIFICATION,
        ''' NOTES, NOTES_DATA (by Data_NId). XSLT, AREA_LVL, ASSISTANT_Ebook, ASSISTANT,
        ''' ASSISTANT_TOPIC and GET_ICONS belong to the whole database: every row, whatever p_NIds
        ''' holds. A blank list gives no rows.
        ''' </summary>
        Public Function Data_GetMasters(ByVal p_Type As String, ByVal p_NIds As String) As DataView
            Dim sSQL As String
            Dim sKey As String = ""
            Select Case p_Type.ToUpper
                Case "XSLT"
                    sSQL = "SELECT XSLT_NId, XSLT_Text, XSLT_File FROM " & Tbl("XSLT")
                Case "IND"
                    sSQL = "SELECT Indicator_NId, Indicator_Name, Indicator_GId, Indicator_Info, Indicator_Global FROM " & TblL("Indicator")
                    sKey = "Indicator_NId"
                Case "ELEMENT_XSLT"
                    sSQL = "SELECT Element_XSLT_NId, Element_NId, Element_Type, XSLT_NId FROM " & Tbl("Element_XSLT")
                    sKey = "Element_NId"
                Case "UNIT"
                    sSQL = "SELECT Unit_NId, Unit_Name, Unit_GId, Unit_Global FROM " & TblL("Unit")
                    sKey = "Unit_NId"
                Case "SG_VAL"
                    sSQL = "SELECT Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global, Subgroup_Val_Age, Subgroup_Val_Sex, " & _
                        "Subgroup_Val_Location, Subgroup_Val_Others FROM " & TblL("Subgroup_Vals")
                    sKey = "Subgroup_Val_NId"
                Case "SG"
                    sSQL = "SELECT Subgroup_NId, Subgroup_Name, Subgroup_GId, Subgroup_Global, Subgroup_Type FROM " & TblL("Subgroup")
                    sKey = "Subgroup_NId"
                Case "IC_IUS"
                    sSQL = "SELECT IC_IUSNId, IC_NId, IUSNId, RecommendedSource FROM " & Tbl("Indicator_Classifications_IUS")
                    sKey = "IUSNId"
                Case "IC"
                    sSQL = "SELECT IC_NId, IC_Parent_NId, IC_GId, IC_Name, IC_Global, IC_Info, IC_Type FROM " & TblL("Indicator_Classifications")
                    sKey = "IC_NId"
                Case "AREA"
                    sSQL = "SELECT Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_GId, Area_Level, Area_Map, Area_Block, Area_Global FROM " & TblL("Area")
                    sKey = "Area_NId"
                Case "AREA_MAP"
                    sSQL = "SELECT Area_Map_NId, Area_NId, Feature_Layer, Feature_Type_NId, Layer_NId FROM " & Tbl("Area_Map")
                    sKey = "Area_NId"
                Case "AREA_FEAT"
                    sSQL = "SELECT Feature_Type_NId, Feature_Type FROM " & TblL("Area_Feature_Type")
                    sKey = "Feature_Type_NId"
                Case "AREA_META"
                    sSQL = "SELECT Metadata_NId, Layer_NId, Metadata_Text, Layer_Name FROM " & TblL("Area_Map_Metadata")
                    sKey = "Layer_NId"
                Case "AREA_MAP_LYR"
                    sSQL = "SELECT Layer_NId, Layer_Size, Layer_Shp, Layer_Shx, Layer_Dbf, Layer_Type, MinX, MinY, MaxX, MaxY, Start_Date, End_Date, " & _
                        "Metadata_NId, Update_Timestamp FROM " & Tbl("Area_Map_Layer")
                    sKey = "Layer_NId"
                Case "AREA_LVL"
                    sSQL = "SELECT Level_NId, Area_Level, Area_Level_Name FROM " & TblL("Area_Level")
                Case "FNT"
                    sSQL = "SELECT FootNote_NId, FootNote, FootNote_GId FROM " & TblL("FootNote")
                    sKey = "FootNote_NId"
                Case "TIME"
                    sSQL = "SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod")
                    sKey = "TimePeriod_NId"
                Case "DISTINCT_NOTES"
                    sSQL = "SELECT DISTINCT Notes_NId FROM " & Tbl("Notes_Data")
                    sKey = "Data_NId"
                Case "DISTINCT_PROFILES"
                    sSQL = "SELECT DISTINCT Profile_NId FROM " & TblL("Notes")
                    sKey = "Notes_NId"
                Case "DISTINCT_CLASSIFICATIONS"
                    sSQL = "SELECT DISTINCT Classification_NId FROM " & TblL("Notes")
                    sKey = "Notes_NId"
                Case "NOTES_PROFILE"
                    sSQL = "SELECT Profile_NId, Profile_Name, Profile_EMail, Profile_Org, Profile_Org_Type, Profile_Country FROM " & Tbl("Notes_Profile")
                    sKey = "Profile_NId"
                Case "NOTES_CLASSIFICATION"
                    sSQL = "SELECT Classification_NId, Classification_Name FROM " & TblL("Notes_Classification")
                    sKey = "Classification_NId"
                Case "NOTES"
                    sSQL = "SELECT Notes_NId, Profile_NId, Classification_NId, Notes, Notes_DateTime, Notes_Approved FROM " & TblL("Notes")
                    sKey = "Notes_NId"
                Case "NOTES_DATA"
                    sSQL = "SELECT Notes_NId, Data_NId FROM " & Tbl("Notes_Data")
                    sKey = "Data_NId"
                Case "ASSISTANT_EBOOK"
                    sSQL = "SELECT EBook_NId, EBook FROM " & TblL("Assistant_eBook")
                Case "ASSISTANT"
                    sSQL = "SELECT Assistant_NId, Topic_NId, Assistant_Type, Assistant, Assistant_Order FROM " & TblL("Assistant")
                Case "ASSISTANT_TOPIC"
                    sSQL = "SELECT Topic_NId, Topic_Name, Indicator_GId, Topic_Intro FROM " & TblL("Assistant_Topic")
                Case "GET_ICONS"
                    sSQL = "SELECT Icon_NId, Icon_Type, Icon_Dim_W, Icon_Dim_H, Element_Type, Element_NId, Element_Icon FROM " & Tbl("Icons")
                Case Else
                    Throw New ArgumentException("Data_GetMasters: unknown table " & p_Type)
            End Select
            If sKey.Length > 0 Then sSQL &= " WHERE " & InList(sKey, p_NIds)
            Return GetDataView(sSQL)
        End Function

        ''' <summary>
        ''' The data of the selection for the data-entry sheets (the data view's columns), the
        ''' rows of one indicator and unit together (by indicator, unit, subgroup, area ID and
        ''' time period), as Export_DES starts a sheet whenever the indicator or unit changes.
        ''' </summary>
        Public Function Data_GetAutoSelect_Exp() As DataView
            Dim oView As DataView = DataViewTable(SelectionWhere()).DefaultView
            oView.Sort = "Indicator_Name, Indicator_NId, Unit_Name, Unit_NId, Subgroup_Val, Area_ID, TimePeriod"
            Return oView.ToTable().DefaultView
        End Function

        ''' <summary>
        ''' The sector chain of an IUS for its data-entry sheet: the sector classifications from
        ''' the top one (row 0, the sector) down to the one the IUS is filed under (the classes),
        ''' IC_Name in column 0. Where the IUS is filed under several, the deepest one is taken.
        ''' No rows when it is filed under none.
        ''' </summary>
        Public Function GetSectorChain_Indicator(ByVal p_IUSNId As Integer) As DataView
            Dim dtResult As New DataTable
            dtResult.Columns.Add("IC_Name", GetType(String))
            dtResult.Columns.Add("IC_NId", GetType(Integer))
            Dim dtIC As DataTable = ICTable(ICType(ClassificationType.Sector))
            Dim dtLinks As DataTable = GetDataTable("SELECT IC_NId FROM " & Tbl("Indicator_Classifications_IUS") & " WHERE IUSNId = @p0 ORDER BY IC_NId", p_IUSNId)
            For Each drIC As DataRow In DeepestICPath(dtIC, dtLinks.Rows)
                dtResult.Rows.Add(drIC("IC_Name"), drIC("IC_NId"))
            Next
            Return dtResult.DefaultView
        End Function
#End Region

#Region "Table and graph wizards"
        ''' <summary>
        ''' The classification group of each indicator of p_IndNIds in the tree p_Classification
        ''' (the table wizard's names: Sector, Goal, Conceptual Framework, Theme, Source,
        ''' Institution, Convention): Indicator_NId, IC_NId (column 1: the classification at level
        ''' p_Level on the way down to the one the indicator's IUS are filed under, or that one
        ''' when it lies higher; the key Table_GetHierarchy's rows are matched on) and IC_Name.
        ''' Indicators filed under none have no row.
        ''' </summary>
        Public Function GetICName(ByVal p_IndNIds As String, ByVal p_Level As Integer, ByVal p_Classification As String) As DataView
            Dim dtResult As New DataTable
            dtResult.Columns.Add("Indicator_NId", GetType(Integer))
            dtResult.Columns.Add("IC_NId", GetType(Integer))
            dtResult.Columns.Add("IC_Name", GetType(String))
            Dim sType As String = ICTypeByName(p_Classification)
            Dim dtIC As DataTable = ICTable(sType)
            Dim dtLinks As DataTable = GetDataTable("SELECT DISTINCT IUS.Indicator_NId, ICI.IC_NId FROM " & Tbl("Indicator_Classifications_IUS") & " ICI INNER JOIN " & _
                Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = ICI.IUSNId WHERE " & InList("IUS.Indicator_NId", p_IndNIds) & _
                " ORDER BY IUS.Indicator_NId, ICI.IC_NId")
            Dim oIndicators As New ArrayList
            For Each drLink As DataRow In dtLinks.Rows
                If Not oIndicators.Contains(drLink("Indicator_NId").ToString) Then oIndicators.Add(drLink("Indicator_NId").ToString)
            Next
            For Each sIndicator As String In oIndicators
                Dim oPath As ArrayList = DeepestICPath(dtIC, dtLinks.Select("Indicator_NId = " & sIndicator))
                If oPath.Count > 0 Then
                    Dim drGroup As DataRow = CType(oPath(Math.Min(Math.Max(p_Level, 1), oPath.Count) - 1), DataRow)
                    dtResult.Rows.Add(CInt(sIndicator), drGroup("IC_NId"), drGroup("IC_Name"))
                End If
            Next
            Return dtResult.DefaultView
        End Function

        ''' <summary>
        ''' The classification tree p_Classification (as GetICName) down to level p_Level, one row
        ''' per classification at that level: AIC_Nid and AIC_Name for the top level, BIC_Nid and
        ''' BIC_Name for the next, and so on to level p_Level. A classification with no children
        ''' above that level stands in for the levels below it. Rows in tree order, by name.
        ''' </summary>
        Public Function Table_GetHierarchy(ByVal p_Classification As String, ByVal p_Level As Integer) As DataView
            Dim iLevels As Integer = Math.Max(p_Level, 1)
            Dim dtResult As New DataTable
            For iLevel As Integer = 1 To iLevels
                dtResult.Columns.Add(Chr(64 + iLevel) & "IC_Nid", GetType(Integer))
                dtResult.Columns.Add(Chr(64 + iLevel) & "IC_Name", GetType(String))
            Next
            Dim dtIC As DataTable = ICTable(ICTypeByName(p_Classification))
            AddHierarchyRows(dtResult, dtIC, -1, New ArrayList, iLevels)
            Return dtResult.DefaultView
        End Function

        ''' <summary>
        ''' The areas of the selection's data with their parent and level (Area_NId, Area_ID,
        ''' Area_Name, Area_Parent_NId, Area_Level): the table wizard's aggregate rows look the
        ''' table's areas up here by ID or name.
        ''' </summary>
        Public Function GetpValueFrDataV() As DataView
            Return GetDataView("SELECT DISTINCT A.Area_NId, A.Area_ID, A.Area_Name, A.Area_Parent_NId, A.Area_Level" & DataViewFrom() & SelectionWhere() & _
                " ORDER BY A.Area_Level, A.Area_ID")
        End Function

        ''' <summary>
        ''' The distinct values of one field of the selection's data for the table and graph
        ''' wizards: NId (column 0) and Name (column 1), by name. p_ListType is the wizard's
        ''' field number (Integer or its enum): 0 indicator, 1 unit, 2 area ID, 3 area name,
        ''' 4 time period, 5 source, 6 sex, 7 age, 8 location, 9 others.
        ''' </summary>
        Public Function Table_GetUniqueList(ByVal p_ListType As Object) As DataView
            Dim sColumns As String
            Select Case CInt(p_ListType)
                Case 0
                    sColumns = "IUS.Indicator_NId, I.Indicator_Name"
                Case 1
                    sColumns = "IUS.Unit_NId, U.Unit_Name"
                Case 2
                    sColumns = "A.Area_NId, A.Area_ID"
                Case 3
                    sColumns = "A.Area_NId, A.Area_Name"
                Case 4
                    sColumns = "T.TimePeriod_NId, T.TimePeriod"
                Case 5
                    sColumns = "SR.IC_NId, SR.IC_Name"
                Case 6
                    sColumns = "SGS.Subgroup_NId, SGS.Subgroup_Name"
                Case 7
                    sColumns = "SGA.Subgroup_NId, SGA.Subgroup_Name"
                Case 8
                    sColumns = "SGL.Subgroup_NId, SGL.Subgroup_Name"
                Case Else
                    sColumns = "SGO.Subgroup_NId, SGO.Subgroup_Name"
            End Select
            Dim sName As String = sColumns.Substring(sColumns.IndexOf(",") + 1).Trim
            sColumns = sColumns.Replace(", ", " AS NId, ") & " AS Name"
            Return GetDataView("SELECT DISTINCT " & sColumns & DataViewFrom() & SelectionWhere() & " AND " & sName & " IS NOT NULL ORDER BY " & sName)
        End Function
#End Region

#Region "Saved reports"
        ''' <summary>The areas at level p_Level (Area_NId): the reports run on a whole level.</summary>
        Public Function Report_GetAreaNIDs(ByVal p_Level As Integer) As DataView
            Return GetDataView("SELECT Area_NId FROM " & TblL("Area") & " WHERE Area_Level = @p0 ORDER BY Area_NId", p_Level)
        End Function

        ''' <summary>
        ''' The GIds to save a table report with, for the fields and NIds of the table: p_Fields
        ''' holds the field names, "{[(#~#)]}", then the NId list of each field ("5,7"), fields
        ''' separated by "{[#~#]}". IUSNId gives IUS rows (NId, GID and Name the indicator's,
        ''' unit's and subgroup's joined by "_{#}_"), IC_NID gives IC rows, and
        ''' subgroup_val_sex/age/location/others give Sex, Age, Location and Others rows (subgroups),
        ''' area_nid gives Area rows.
        ''' </summary>
        Public Function Report_GetGIDs(ByVal p_Fields As String) As DataView
            Dim dtResult As DataTable = ReportTable(GetType(String))
            Dim sRows() As String = Split(p_Fields, REPORT_ROW_SEPARATOR)
            Dim sNames() As String = Split(sRows(0), REPORT_FIELD_SEPARATOR)
            Dim sLists() As String = Split(IIf(sRows.Length > 1, sRows(sRows.Length - 1), "").ToString, REPORT_FIELD_SEPARATOR)
            For iField As Integer = 0 To Math.Min(sNames.Length, sLists.Length) - 1
                Dim sField As String = sNames(iField).Trim.ToLower
                If sField = "iusnid" Then
                    For Each drIUS As DataRow In GetDataTable("SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & InList("IUS.IUSNId", sLists(iField))).Rows
                        AddIUSRow(dtResult, drIUS, drIUS("Indicator_NId").ToString & IUS_PART_SEPARATOR & drIUS("Unit_NId").ToString & _
                            IUS_PART_SEPARATOR & drIUS("Subgroup_Val_NId").ToString)
                    Next
                ElseIf sField = "ic_nid" Then
                    AddReportRows(dtResult, "IC", GetDataTable("SELECT IC_NId, IC_GId, IC_Name FROM " & TblL("Indicator_Classifications") & _
                        " WHERE " & InList("IC_NId", sLists(iField))))
                ElseIf Array.IndexOf(msSubgroupFields, sField) >= 0 Then
                    AddReportRows(dtResult, msSubgroupFields(Array.IndexOf(msSubgroupFields, sField) + 1), _
                        GetDataTable("SELECT Subgroup_NId, Subgroup_GId, Subgroup_Name FROM " & TblL("Subgroup") & " WHERE " & InList("Subgroup_NId", sLists(iField))))
                ElseIf sField = "area_nid" Then
                    AddReportRows(dtResult, "Area", GetDataTable("SELECT Area_NId, Area_GId, Area_Name FROM " & TblL("Area") & " WHERE " & InList("Area_NId", sLists(iField))))
                End If
            Next
            Return dtResult.DefaultView
        End Function

        ''' <summary>
        ''' The NIds of a saved table report's GIds (the reverse of Report_GetGIDs): p_Fields holds
        ''' the field names, "{[(#~#)]}", then the values of each field, fields separated by
        ''' "{[#~#]}". IUSGId takes the report's ius_gids ('I_{#}_U_{#}_S' entries joined by
        ''' "{[#]}") and gives IUS rows with the IUSNId as NId; ICNIDs takes the checked
        ''' classifications ('GId' entries joined by "{#}") and gives IC rows;
        ''' subgroup_val_sex/age/location/others take quoted subgroup GIds joined by commas, and
        ''' area_gid quoted area GIds (Area rows).
        ''' GIds the database doesn't hold give no row.
        ''' </summary>
        Public Function Report_GetNIDs(ByVal p_Fields As String) As DataView
            Dim dtResult As DataTable = ReportTable(GetType(Integer))
            Dim sRows() As String = Split(p_Fields, REPORT_ROW_SEPARATOR)
            Dim sNames() As String = Split(sRows(0), REPORT_FIELD_SEPARATOR)
            Dim sLists() As String = Split(IIf(sRows.Length > 1, sRows(sRows.Length - 1), "").ToString, REPORT_FIELD_SEPARATOR)
            For iField As Integer = 0 To Math.Min(sNames.Length, sLists.Length) - 1
                Dim sField As String = sNames(iField).Trim.ToLower
                Dim oValues As New ArrayList
                If sField = "iusgid" Then
                    For Each drIUS As DataRow In IUSByGIds(QuotedItems(sLists(iField), "{[#]}"))
                        AddIUSRow(dtResult, drIUS, drIUS("IUSNId"))
                    Next
                ElseIf sField = "icnids" Then
                    AddReportRows(dtResult, "IC", GetDataTable("SELECT IC_NId, IC_GId, IC_Name FROM " & TblL("Indicator_Classifications") & _
                        " WHERE " & ParamInList("IC_GId", QuotedItems(sLists(iField), "{#}"), oValues), oValues.ToArray()))
                ElseIf Array.IndexOf(msSubgroupFields, sField) >= 0 Then
                    AddReportRows(dtResult, msSubgroupFields(Array.IndexOf(msSubgroupFields, sField) + 1), _
                        GetDataTable("SELECT Subgroup_NId, Subgroup_GId, Subgroup_Name FROM " & TblL("Subgroup") & " WHERE " & _
                        ParamInList("Subgroup_GId", QuotedItems(sLists(iField), ","), oValues), oValues.ToArray()))
                ElseIf sField = "area_gid" Then
                    AddReportRows(dtResult, "Area", GetDataTable("SELECT Area_NId, Area_GId, Area_Name FROM " & TblL("Area") & _
                        " WHERE " & ParamInList("Area_GId", QuotedItems(sLists(iField), ","), oValues), oValues.ToArray()))
                End If
            Next
            Return dtResult.DefaultView
        End Function

        ''' <summary>GIds of the IUS p_IUSNIds (IUSNId, Indicator_GId, Unit_GId, Subgroup_Val_GId and names).</summary>
        Public Function Report_GetIUSGIds(ByVal p_IUSNIds As String) As DataView
            Return GetDataView("SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & InList("IUS.IUSNId", p_IUSNIds) & " ORDER BY IUS.IUSNId")
        End Function

        ''' <summary>
        ''' The indicators, units and subgroups of a saved report by their quoted GId lists
        ''' ("'G1','G2'"): Indicator, Unit and Subgroup rows (NId, GID, Name).
        ''' </summary>
        Public Function Report_GetTimeIndNIds(ByVal p_IndicatorGIds As String, ByVal p_UnitGIds As String, ByVal p_SubgroupGIds As String) As DataView
            Dim dtResult As DataTable = ReportTable(GetType(Integer))
            Dim sTables() As String = {"Indicator", "Indicator", "Indicator_Name", "Unit", "Unit", "Unit_Name", "Subgroup", "Subgroup_Vals", "Subgroup_Val"}
            Dim sLists() As String = {p_IndicatorGIds, p_UnitGIds, p_SubgroupGIds}
            For iTable As Integer = 0 To 2
                Dim sPrefix As String = IIf(iTable = 2, "Subgroup_Val", sTables(iTable * 3)).ToString
                Dim oValues As New ArrayList
                AddReportRows(dtResult, sTables(iTable * 3), GetDataTable("SELECT " & sPrefix & "_NId, " & sPrefix & "_GId, " & sTables(iTable * 3 + 2) & _
                    " FROM " & TblL(sTables(iTable * 3 + 1)) & " WHERE " & ParamInList(sPrefix & "_GId", QuotedItems(sLists(iTable), ","), oValues), oValues.ToArray()))
            Next
            Return dtResult.DefaultView
        End Function

        ''' <summary>
        ''' The indicators and IUS of a saved report, for the report list's export to Excel:
        ''' Indicator rows (Name the indicator name) for the quoted indicator GIds
        ''' p_IndicatorGIds and for the indicators of the report's IUS, and IUS rows (Name the
        ''' indicator, unit and subgroup names joined by "_{#}_") for p_IUSGIds, the report's
        ''' ius_gids ('I_{#}_U_{#}_S' entries joined by "{[#]}").
        ''' </summary>
        Public Function Report_GetIndicators(ByVal p_IndicatorGIds As String, ByVal p_IUSGIds As String) As DataView
            Dim dtResult As DataTable = ReportTable(GetType(Integer))
            Dim oIUS As ArrayList = IUSByGIds(QuotedItems(p_IUSGIds, "{[#]}"))
            Dim oGIds As ArrayList = QuotedItems(p_IndicatorGIds, ",")
            For Each drIUS As DataRow In oIUS
                If Not oGIds.Contains(drIUS("Indicator_GId").ToString) Then oGIds.Add(drIUS("Indicator_GId").ToString)
            Next
            Dim oValues As New ArrayList
            AddReportRows(dtResult, "Indicator", GetDataTable("SELECT Indicator_NId, Indicator_GId, Indicator_Name FROM " & TblL("Indicator") & _
                " WHERE " & ParamInList("Indicator_GId", oGIds, oValues) & " ORDER BY Indicator_Name", oValues.ToArray()))
            For Each drIUS As DataRow In oIUS
                AddIUSRow(dtResult, drIUS, drIUS("IUSNId"))
            Next
            Return dtResult.DefaultView
        End Function
#End Region

#Region "Private - reports"
        ''' <summary>The classifications of one type (IC_NId, IC_Parent_NId, IC_Name), keyed on IC_NId.</summary>
        Private Function ICTable(ByVal p_ICType As String) As DataTable
            Dim dtIC As DataTable = GetDataTable("SELECT IC_NId, IC_Parent_NId, IC_Name FROM " & TblL("Indicator_Classifications") & _
                " WHERE IC_Type = @p0 ORDER BY IC_Name", p_ICType)
            dtIC.PrimaryKey = New DataColumn() {dtIC.Columns("IC_NId")}
            Return dtIC
        End Function

        ''' <summary>
        ''' The path from the top of the tree p_IC down to the deepest of the linked
        ''' classifications (IC_NId of the rows p_Links), as DataRows; empty when
        ''' none of them lies in the tree.
        ''' </summary>
        Private Shared Function DeepestICPath(ByVal p_IC As DataTable, ByVal p_Links As IEnumerable) As ArrayList
            Dim oDeepest As New ArrayList
            For Each drLink As DataRow In p_Links
                Dim oPath As New ArrayList
                Dim drIC As DataRow = p_IC.Rows.Find(drLink("IC_NId"))
                While Not drIC Is Nothing AndAlso oPath.Count < 100
                    oPath.Insert(0, drIC)
                    drIC = p_IC.Rows.Find(drIC("IC_Parent_NId"))
                End While
                If oPath.Count > oDeepest.Count Then oDeepest = oPath
            Next
            Return oDeepest
        End Function

        ''' <summary>Adds the Table_GetHierarchy rows below p_ParentNId, p_Path holding the rows above.</summary>
        Private Shared Sub AddHierarchyRows(ByVal p_Result As DataTable, ByVal p_IC As DataTable, ByVal p_ParentNId As Integer, ByVal p_Path As ArrayList, ByVal p_Levels As Integer)
            For Each drIC As DataRow In p_IC.Select("IC_Parent_NId = " & p_ParentNId.ToString, "IC_Name")
                If p_Path.Contains(drIC) Then Continue For
                p_Path.Add(drIC)
                If p_Path.Count < p_Levels AndAlso p_IC.Select("IC_Parent_NId = " & drIC("IC_NId").ToString).Length > 0 Then
                    AddHierarchyRows(p_Result, p_IC, CInt(drIC("IC_NId")), p_Path, p_Levels)
                Else
                    Dim drRow As DataRow = p_Result.NewRow
                    For iLevel As Integer = 0 To p_Levels - 1
                        Dim drLevel As DataRow = CType(p_Path(Math.Min(iLevel, p_Path.Count - 1)), DataRow)
                        drRow(iLevel * 2) = drLevel("IC_NId")
                        drRow(iLevel * 2 + 1) = drLevel("IC_Name")
                    Next
                    p_Result.Rows.Add(drRow)
                End If
                p_Path.RemoveAt(p_Path.Count - 1)
            Next
        End Sub

        ''' <summary>IC_Type code of a classification tree named as the table wizard names it.</summary>
        Private Shared Function ICTypeByName(ByVal p_Classification As String) As String
            Select Case p_Classification.Trim.ToLower
                Case "conceptual framework", "cf"
                    Return ICType(ClassificationType.Framework)
                Case Else
                    Return ICType(CInt([Enum].Parse(GetType(ClassificationType), p_Classification.Trim, True)))
            End Select
        End Function

        ''' <summary>An empty report look-up table: Field_Name, NId (of type p_NIdType), GID, Name.</summary>
        Private Shared Function ReportTable(ByVal p_NIdType As Type) As DataTable
            Dim dtResult As New DataTable
            dtResult.Columns.Add("Field_Name", GetType(String))
            dtResult.Columns.Add("NId", p_NIdType)
            dtResult.Columns.Add("GID", GetType(String))
            dtResult.Columns.Add("Name", GetType(String))
            Return dtResult
        End Function

        ''' <summary>Adds one report row per row of p_Rows (NId, GId, name in columns 0 to 2).</summary>
        Private Shared Sub AddReportRows(ByVal p_Result As DataTable, ByVal p_FieldName As String, ByVal p_Rows As DataTable)
            For Each drRow As DataRow In p_Rows.Rows
                p_Result.Rows.Add(p_FieldName, drRow(0), drRow(1), drRow(2))
            Next
        End Sub

        ''' <summary>Adds the IUS row of an IUS_COLUMNS row: GID and Name its three parts joined.</summary>
        Private Shared Sub AddIUSRow(ByVal p_Result As DataTable, ByVal p_IUS As DataRow, ByVal p_NId As Object)
            p_Result.Rows.Add("IUS", p_NId, _
                p_IUS("Indicator_GId").ToString & IUS_PART_SEPARATOR & p_IUS("Unit_GId").ToString & IUS_PART_SEPARATOR & p_IUS("Subgroup_Val_GId").ToString, _
                p_IUS("Indicator_Name").ToString & IUS_PART_SEPARATOR & p_IUS("Unit_Name").ToString & IUS_PART_SEPARATOR & p_IUS("Subgroup_Val").ToString)
        End Sub

        ''' <summary>
        ''' The IUS (IUS_COLUMNS rows) of IUS GIds "I_{#}_U_{#}_S", in the order given; GIds the
        ''' database doesn't hold are skipped.
        ''' </summary>
        Private Function IUSByGIds(ByVal p_GIds As ArrayList) As ArrayList
            Dim oIndicators As New ArrayList
            For Each sGId As String In p_GIds
                Dim sParts() As String = Split(sGId, IUS_PART_SEPARATOR)
                If Not oIndicators.Contains(sParts(0)) Then oIndicators.Add(sParts(0))
            Next
            Dim oValues As New ArrayList
            Dim dtIUS As DataTable = GetDataTable("SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & ParamInList("I.Indicator_GId", oIndicators, oValues), oValues.ToArray())
            Dim oResult As New ArrayList
            For Each sGId As String In p_GIds
                For Each drIUS As DataRow In dtIUS.Rows
                    If sGId = drIUS("Indicator_GId").ToString & IUS_PART_SEPARATOR & drIUS("Unit_GId").ToString & IUS_PART_SEPARATOR & drIUS("Subgroup_Val_GId").ToString _
                       AndAlso Not oResult.Contains(drIUS) Then oResult.Add(drIUS)
                Next
            Next
            Return oResult
        End Function

        ''' <summary>The entries of a list split at p_Separator, without their quotes; blank ones left out.</summary>
        Private Shared Function QuotedItems(ByVal p_List As String, ByVal p_Separator As String) As ArrayList
            Dim oItems As New ArrayList
            If p_List Is Nothing Then Return oItems
            For Each sItem As String In Split(p_List, p_Separator)
                sItem = sItem.Trim
                If sItem.StartsWith("'") AndAlso sItem.EndsWith("'") AndAlso sItem.Length > 1 Then sItem = sItem.Substring(1, sItem.Length - 2)
                If sItem.Length > 0 AndAlso Not oItems.Contains(sItem) Then oItems.Add(sItem)
            Next
            Return oItems
        End Function

        ''' <summary>"column IN (@p..)" with each item a parameter added to p_Values; no items match nothing.</summary>
        Private Shared Function ParamInList(ByVal p_Column As String, ByVal p_Items As ArrayList, ByVal p_Values As ArrayList) As String
            If p_Items.Count = 0 Then Return "1 = 0"
            Dim oNames As New ArrayList
            For Each oItem As Object In p_Items
                oNames.Add(AddValue(p_Values, oItem))
            Next
            Return p_Column & " IN (" & String.Join(", ", CType(oNames.ToArray(GetType(String)), String())) & ")"
        End Function
#End Region

    End Class

End Namespace
