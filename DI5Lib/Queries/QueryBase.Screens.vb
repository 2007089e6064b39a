Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' The queries the main program's screens call by name through ExecuteMethod: the indicator,
    ''' area and time screens (tree nodes, available lists, key search, auto-select), and the data
    ''' view with its filter, sort, footnote and information dialogs. ExecuteMethod binds by
    ''' argument type and count, so each member takes exactly the arguments its callers pass
    ''' (enums where they pass enums).
    ''' </summary>
    Partial Public Class QueryBase

#Region "Declarations - data view"
        ''' <summary>
        ''' The columns of the data view (frmData.ShowData reads them by name; Data_NId is
        ''' column 0, which the callers read by position). IC_NId and IC_Name are the source.
        ''' </summary>
        Private Const DATAVIEW_COLUMNS As String = "D.Data_NId, D.IUSNId, IUS.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global, " & _
            "IUS.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global, IUS.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global, " & _
            "S.Subgroup_Val_Age, S.Subgroup_Val_Sex, S.Subgroup_Val_Location, S.Subgroup_Val_Others, " & _
            "D.TimePeriod_NId, T.TimePeriod, D.Area_NId, A.Area_ID, A.Area_Name, A.Area_GId, A.Area_Level, A.Area_Global, " & _
            "D.Source_NId, SR.IC_NId, SR.IC_Name, SR.IC_Global, ICI.RecommendedSource, D.Data_Value, D.Data_Denominator, D.FootNote_NId, FN.FootNote, " & _
            "SGA.Subgroup_Name AS Subgroup_Age, SGA.Subgroup_Global AS Subgroup_Age_Global, SGS.Subgroup_Name AS Subgroup_Sex, SGS.Subgroup_Global AS Subgroup_Sex_Global, " & _
            "SGL.Subgroup_Name AS Subgroup_Location, SGL.Subgroup_Global AS Subgroup_Location_Global, SGO.Subgroup_Name AS Subgroup_Others, SGO.Subgroup_Global AS Subgroup_Others_Global"

        ''' <summary>Grid column names that stand for another column of the data view.</summary>
        Private Shared ReadOnly msSortAliases() As String = {"subgroup_val_age", "Subgroup_Age", "subgroup_val_sex", "Subgroup_Sex", _
            "subgroup_val_location", "Subgroup_Location", "subgroup_val_others", "Subgroup_Others", "Data_Value", "Data_NumericValue"}
#End Region

#Region "Indicator screen"
        ''' <summary>
        ''' Tree nodes of one classification tree; the indicator screen passes the tree's
        ''' ClassificationType itself.
        ''' </summary>
        Public Function Indicator_GetTreeNodes(ByVal p_Classification As ClassificationType, ByVal p_ParentNId As Integer) As DataView
            Return Indicator_GetTreeNodes(CInt(p_Classification), p_ParentNId)
        End Function

        ''' <summary>
        ''' The IUS (ShowIUS) or indicators under classification p_NId and its children (the
        ''' whole tree for -1). Paged unless p_SupressPaging.
        ''' </summary>
        Public Function Indicator_GetAvailable(ByVal p_NId As Integer, ByVal p_SupressPaging As Boolean, ByVal p_Classification As Integer) As DataView
            Return CAP_Indicator_GetAvailable(p_NId, p_SupressPaging, p_Classification)
        End Function

        ''' <summary>
        ''' The IUS (ShowIUS) or indicators whose name (or unit or subgroup, for IUS) contains
        ''' p_SearchValue. Paged unless p_SupressPaging.
        ''' </summary>
        Public Function Indicator_GetKeySearch(ByVal p_SearchValue As String, ByVal p_SupressPaging As Boolean) As DataView
            Dim sLike As String = LikeCondition("I.Indicator_Name", 0)
            If moUserSelections.ShowIUS Then sLike = "(" & sLike & " OR " & LikeCondition("U.Unit_Name", 0) & " OR " & LikeCondition("S.Subgroup_Val", 0) & ")"
            Return Page(IndicatorList(sLike, ContainsValue(p_SearchValue.Trim)), p_SupressPaging)
        End Function

        ''' <summary>
        ''' Auto-select: the IUS (ShowIUS) or indicators under classification p_NId and its
        ''' children (every one for -1 or 0) that have data, in the selected time periods when
        ''' p_UseTime and in the selected areas when p_UseArea. A non-blank p_SearchValue keeps
        ''' the indicators whose name contains it.
        ''' </summary>
        Public Function Indicator_GetAutoSelect(ByVal p_NId As Integer, ByVal p_UseTime As Boolean, ByVal p_UseArea As Boolean, ByVal p_SearchValue As String) As DataView
            Dim sIUS As String = "1 = 1"
            If p_NId > 0 Then
                Dim oType As Object = GetDataTable("SELECT IC_Type FROM " & TblL("Indicator_Classifications") & " WHERE IC_NId = @p0", p_NId).Rows(0)(0)
                sIUS = ICIUSCondition(GetICSubTree(oType.ToString, p_NId))
            End If
            Return AutoSelectIndicators(sIUS, p_UseTime, p_UseArea, p_SearchValue)
        End Function

        ''' <summary>Auto-select over a whole classification tree (a ClassificationType value).</summary>
        Public Function Indicator_GetAutoSelectAll(ByVal p_Classification As Integer, ByVal p_UseTime As Boolean, ByVal p_UseArea As Boolean, ByVal p_SearchValue As String) As DataView
            Return AutoSelectIndicators(ICIUSCondition(GetICSubTree(ICType(p_Classification), -1)), p_UseTime, p_UseArea, p_SearchValue)
        End Function

        ''' <summary>Column 0: the IUSNIds of the indicators in p_IndicatorNIds.</summary>
        Public Function GetIUSNIdFromIndicatorNId(ByVal p_IndicatorNIds As String) As DataView
            Return GetDataView("SELECT IUSNId, Indicator_NId FROM " & Tbl("Indicator_Unit_Subgroup") & " WHERE " & InList("Indicator_NId", p_IndicatorNIds) & " ORDER BY IUSNId")
        End Function

        Public Function GetIndicatorNIdFromIUSNId(ByVal p_IUSNId As String) As DataView
            Return GetDataView("SELECT Indicator_NId, IUSNId FROM " & Tbl("Indicator_Unit_Subgroup") & " WHERE " & InList("IUSNId", p_IUSNId))
        End Function

        ''' <summary>
        ''' The conceptual framework diagram: CF_FlowChart, AddFlow XML whose node Urls are the
        ''' framework's IC_NIds.
        ''' </summary>
        Public Function Get_IC_CF() As DataView
            Return GetDataView("SELECT CF_FlowChart FROM " & Tbl("CF_FlowChart"))
        End Function

        ''' <summary>
        ''' An indicator, unit or subgroup by its GId or name (frmImport: SearchType and the
        ''' SelectionType Indicator, Unit or Subgroup).
        ''' </summary>
        Public Function GetElementDetails(ByVal p_Value As String, ByVal p_SearchType As SearchType, ByVal p_ElementType As SelectionType) As DataView
            Select Case p_ElementType
                Case SelectionType.Unit
                    Return ElementDetails(2, "GId", p_Value)
                Case SelectionType.Subgroup
                    Return ElementDetails(3, "GId", p_Value)
                Case Else
                    Return ElementDetails(4, "GId", p_Value)
            End Select
        End Function

        ''' <summary>
        ''' An indicator (p_ElementType 4), unit (2) or subgroup (3) by NId (p_SearchBy 1) or by
        ''' name or GId (2), as the calculation wizards number them.
        ''' </summary>
        Public Function GetElementDetails(ByVal p_Value As Object, ByVal p_SearchBy As Integer, ByVal p_ElementType As Integer) As DataView
            Return ElementDetails(p_ElementType, IIf(p_SearchBy = 1, "NId", "GId").ToString, p_Value)
        End Function
#End Region

#Region "Area screen"
        ''' <summary>Areas whose name or ID contains p_SearchValue.</summary>
        Public Function Area_GetKeySearch(ByVal p_SearchValue As String) As DataView
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE " & LikeCondition("A.Area_Name", 0) & " OR " & LikeCondition("A.Area_ID", 0) & AreaOrder(), _
                ContainsValue(p_SearchValue.Trim))
        End Function

        ''' <summary>
        ''' The map layer of an area (the latest one when there are several): Layer_NId,
        ''' Layer_Name.
        ''' </summary>
        Public Function Area_GetMapLayerName(ByVal p_AreaNId As Integer) As DataView
            Return GetDataView("SELECT M.Layer_NId, MD.Layer_Name FROM " & Tbl("Area_Map") & " M INNER JOIN " & TblL("Area_Map_Metadata") & _
                " MD ON MD.Layer_NId = M.Layer_NId INNER JOIN " & Tbl("Area_Map_Layer") & " L ON L.Layer_NId = M.Layer_NId WHERE M.Area_NId = @p0" & _
                " ORDER BY L.End_Date DESC, M.Layer_NId DESC", p_AreaNId)
        End Function

        ''' <summary>
        ''' Writes the area's map layer (shp, shx and dbf held in the database) into p_Folder and
        ''' returns the .shp path as column 0 (SpatialMaps), with Layer_Name and Layer_NId. No row
        ''' when the area has no map.
        ''' </summary>
        Public Function Area_GetMap(ByVal p_AreaNId As Integer, ByVal p_Folder As String) As DataView
            Dim dtResult As New DataTable
            dtResult.Columns.Add("SpatialMaps", GetType(String))
            dtResult.Columns.Add("Layer_Name", GetType(String))
            dtResult.Columns.Add("Layer_NId", GetType(Integer))
            Dim oLayer As DataView = Area_GetMapLayerName(p_AreaNId)
            If oLayer.Count = 0 Then Return dtResult.DefaultView
            Dim sFile As String = IO.Path.Combine(p_Folder, oLayer(0)("Layer_Name").ToString)
            If Not WriteLayer(CInt(oLayer(0)("Layer_NId")), sFile) Then Return dtResult.DefaultView
            dtResult.Rows.Add(sFile & ".shp", oLayer(0)("Layer_Name"), oLayer(0)("Layer_NId"))
            Return dtResult.DefaultView
        End Function
#End Region

#Region "Time screen"
        ''' <summary>
        ''' Time periods that have data for the selected indicators (when p_UseIndicators) and in
        ''' the selected areas (when p_UseAreas).
        ''' </summary>
        Public Function Time_GetAutoSelect(ByVal p_UseIndicators As Boolean, ByVal p_UseAreas As Boolean) As DataView
            Dim sData As String = "SELECT D.TimePeriod_NId FROM " & Tbl("Data") & " D WHERE 1 = 1"
            If p_UseIndicators Then sData &= SelectedIUSFilter("D")
            If p_UseAreas Then sData &= InFilter("D.Area_NId", moUserSelections.Areas)
            Return GetDataView("SELECT T.TimePeriod_NId, T.TimePeriod FROM " & Tbl("TimePeriod") & " T WHERE T.TimePeriod_NId IN (" & sData & ") ORDER BY T.TimePeriod")
        End Function
#End Region

#Region "Data view"
        ''' <summary>
        ''' The data view of the selection (DATAVIEW_COLUMNS): the selected IUS or indicators,
        ''' areas and time periods, less the rows the user left out (NormalDeleted, and the
        ''' sources, units and subgroups left out on the data view's tabs), within Filters, the
        ''' latest period of each IUS and area for the MostRecent filter, ordered by Sort. Paged
        ''' unless p_SupressPaging.
        ''' </summary>
        Public Function AvailableDataView_Fast(ByVal p_SupressPaging As Boolean) As DataView
            Return Page(DataViewTable(SelectionWhere()), p_SupressPaging)
        End Function

        ''' <summary>The data view of the selection, as AvailableDataView_Fast.</summary>
        Public Function AvailableDataView(ByVal p_SupressPaging As Boolean) As DataView
            Return AvailableDataView_Fast(p_SupressPaging)
        End Function

        ''' <summary>Data_NId of every row of the data view (not paged).</summary>
        Public Function Data_GetDataNID_Fast() As DataView
            Return DataViewTable(SelectionWhere()).DefaultView.ToTable(False, "Data_NId").DefaultView
        End Function

        ''' <summary>The data view of the data rows p_DataNIds (those a notes filter found).</summary>
        Public Function Data_GetNotesDataView_Fast(ByVal p_DataNIds As String, ByVal p_SupressPaging As Boolean) As DataView
            Return Page(DataViewTable(" WHERE " & InList("D.Data_NId", p_DataNIds)), p_SupressPaging)
        End Function

        ''' <summary>
        ''' Data_NId, FootNote_NId, Data_Value of the data rows that have notes of classification
        ''' p_ClassificationNId, note p_NotesNId and profile p_ProfileNId (each -1 or 0 for any;
        ''' approved notes only when p_ApprovedOnly). p_FilterCondition 2 turns it round: the rows
        ''' without such notes. p_IsDataView limits the rows to p_DataNIds.
        ''' </summary>
        Public Function Data_GetNotesFilteredDataView(ByVal p_IsDataView As Boolean, ByVal p_ClassificationNId As Integer, ByVal p_NotesNId As Integer, _
                                                      ByVal p_ProfileNId As Integer, ByVal p_FilterCondition As Integer, ByVal p_DataNIds As String, _
                                                      ByVal p_ApprovedOnly As Boolean) As DataView
            Dim oValues As New ArrayList
            Dim sNotes As String = "SELECT ND.Data_NId FROM " & Tbl("Notes_Data") & " ND INNER JOIN " & TblL("Notes") & " N ON N.Notes_NId = ND.Notes_NId WHERE 1 = 1"
            If p_ClassificationNId > 0 Then sNotes &= " AND N.Classification_NId = " & AddValue(oValues, p_ClassificationNId)
            If p_NotesNId > 0 Then sNotes &= " AND N.Notes_NId = " & AddValue(oValues, p_NotesNId)
            If p_ProfileNId > 0 Then sNotes &= " AND N.Profile_NId = " & AddValue(oValues, p_ProfileNId)
            If p_ApprovedOnly Then sNotes &= " AND N.Notes_Approved = " & AddValue(oValues, True)
            Dim sSQL As String = "SELECT D.Data_NId, D.FootNote_NId, D.Data_Value FROM " & Tbl("Data") & " D WHERE D.Data_NId " & _
                IIf(p_FilterCondition = 2, "NOT IN", "IN").ToString & " (" & sNotes & ")"
            If p_IsDataView Then sSQL &= InFilter("D.Data_NId", p_DataNIds)
            Return GetDataView(sSQL & " ORDER BY D.Data_NId", oValues.ToArray())
        End Function

        ''' <summary>One data row of the data view, with its footnote (FootNote).</summary>
        Public Function GetDataRowValues(ByVal p_DataNId As Integer) As DataView
            Return GetDataView("SELECT " & DATAVIEW_COLUMNS & DataViewFrom() & " WHERE D.Data_NId = @p0", p_DataNId)
        End Function

        ''' <summary>
        ''' DISTINCT p_Columns of a table (named without prefix; language tables with their
        ''' suffix) whose p_WhereColumn is in p_NIds.
        ''' </summary>
        Public Function GetDistinctNIDs(ByVal p_Columns As String, ByVal p_Table As String, ByVal p_WhereColumn As String, ByVal p_NIds As String) As DataView
            Return GetDataView("SELECT DISTINCT " & p_Columns & " FROM " & Tbl(p_Table) & " WHERE " & InList(p_WhereColumn, p_NIds))
        End Function

        ''' <summary>The indicators of the selection's data (the data filter grid in indicator mode).</summary>
        Public Function GetDistinctIndicators() As DataView
            Return GetDataView("SELECT DISTINCT IUS.Indicator_NId, I.Indicator_Name, I.Indicator_Global" & DataViewFrom() & SelectionWhere() & " ORDER BY I.Indicator_Name")
        End Function

        ''' <summary>
        ''' The IUS of the selection's data (the data filter grid in IUS mode; it has no
        ''' Indicator_NId column, which is how the grid tells the two modes apart).
        ''' </summary>
        Public Function GetDistinctIUS() As DataView
            Return GetDataView("SELECT DISTINCT D.IUSNId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val" & DataViewFrom() & SelectionWhere() & _
                " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val")
        End Function

        ''' <summary>
        ''' Distinct lists of the selection's data. Indicator: indicators with their sources;
        ''' Unit/IUList: indicator and unit; Subgroup: subgroups (with their indicator unless
        ''' FilterBySubgroup); Source/NormalSources: sources with RecommendedSource (per IUS
        ''' unless FilterBySource); IUSList: the IUS; UnitSelection: units (with their indicator
        ''' unless FilterByUnit); LevelSelection: the area levels.
        ''' </summary>
        Public Function Data_GetUniqueList(ByVal p_ListType As SelectionType) As DataView
            Dim sColumns As String
            Dim sOrder As String
            Select Case p_ListType
                Case SelectionType.Indicator
                    sColumns = "IUS.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global, D.Source_NId, SR.IC_Name, SR.IC_Global"
                    sOrder = "I.Indicator_Name, SR.IC_Name"
                Case SelectionType.Unit, SelectionType.IUList
                    sColumns = "IUS.Indicator_NId, I.Indicator_Name, I.Indicator_Global, IUS.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global"
                    sOrder = "I.Indicator_Name, U.Unit_Name"
                Case SelectionType.UnitSelection
                    sColumns = "IUS.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global"
                    If Not moUserSelections.FilterByUnit Then sColumns = "IUS.Indicator_NId, I.Indicator_Name, I.Indicator_Global, " & sColumns
                    sOrder = IIf(moUserSelections.FilterByUnit, "", "I.Indicator_Name, ").ToString & "U.Unit_Name"
                Case SelectionType.Subgroup
                    sColumns = "IUS.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global"
                    If Not moUserSelections.FilterBySubgroup Then sColumns = "IUS.Indicator_NId, I.Indicator_Name, I.Indicator_Global, " & sColumns
                    sOrder = IIf(moUserSelections.FilterBySubgroup, "", "I.Indicator_Name, ").ToString & "S.Subgroup_Val"
                Case SelectionType.Source, SelectionType.NormalSources
                    sColumns = "D.Source_NId, SR.IC_Name, SR.IC_Global, ICI.RecommendedSource"
                    If Not moUserSelections.FilterBySource Then
                        sColumns = "D.IUSNId, IUS.Indicator_NId, I.Indicator_Name, I.Indicator_Global, U.Unit_Name, U.Unit_Global, S.Subgroup_Val, S.Subgroup_Val_Global, " & sColumns
                    End If
                    sOrder = IIf(moUserSelections.FilterBySource, "", "I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, ").ToString & "SR.IC_Name"
                Case SelectionType.IUSList
                    sColumns = "D.IUSNId, IUS.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global, IUS.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global, " & _
                        "IUS.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global"
                    sOrder = "I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
                Case Else
                    sColumns = "A.Area_Level"
                    sOrder = "A.Area_Level"
            End Select
            Dim dtList As DataTable = GetDataTable("SELECT DISTINCT " & sColumns & DataViewFrom() & SelectionWhere() & " ORDER BY " & sOrder)
            If dtList.Columns.Contains("RecommendedSource") AndAlso moUserSelections.FilterBySource Then
                ' One row per source: recommended when it is recommended for any IUS.
                Dim dtSources As DataTable = dtList.Clone()
                For Each drList As DataRow In dtList.Rows
                    Dim drFound() As DataRow = dtSources.Select("Source_NId = " & drList("Source_NId").ToString)
                    If drFound.Length = 0 Then
                        dtSources.ImportRow(drList)
                    ElseIf Not IsDBNull(drList("RecommendedSource")) AndAlso CBool(drList("RecommendedSource")) Then
                        drFound(0)("RecommendedSource") = True
                    End If
                Next
                dtList = dtSources
            End If
            Return dtList.DefaultView
        End Function

        ''' <summary>
        ''' After the unit, subgroup or source tab (UnitSelection, Subgroup, LevelSelection) has
        ''' switched between showing the element alone and with its indicator (or IUS), the
        ''' left-out list in the new form: column 0 is the element NId, or the pair
        ''' "IndicatorNId_ElementNId" ("IUSNId_SourceNId" for sources). An element alone is left
        ''' out when all its pairs were; a pair is left out when its element was.
        ''' </summary>
        Public Function Data_ChangeFilter(ByVal p_ListType As SelectionType) As DataView
            Dim sPairColumn As String = "IUS.Indicator_NId"
            Dim sColumn As String
            Dim sDeleted As String
            Dim bAlone As Boolean
            Select Case p_ListType
                Case SelectionType.Subgroup
                    sColumn = "IUS.Subgroup_Val_NId" : sDeleted = moUserSelections.SubgroupDeleted : bAlone = moUserSelections.FilterBySubgroup
                Case SelectionType.UnitSelection, SelectionType.Unit
                    sColumn = "IUS.Unit_NId" : sDeleted = moUserSelections.UnitDeleted : bAlone = moUserSelections.FilterByUnit
                Case Else
                    sPairColumn = "D.IUSNId"
                    sColumn = "D.Source_NId" : sDeleted = moUserSelections.SourceDeleted : bAlone = moUserSelections.FilterBySource
            End Select
            Dim oDeleted As New ArrayList
            For Each sItem As String In sDeleted.Split(","c)
                If sItem.Trim.Length > 0 Then oDeleted.Add(sItem.Replace("'", "").Trim)
            Next
            Dim dtPairs As DataTable = GetDataTable("SELECT DISTINCT " & sPairColumn & " AS Pair_NId, " & sColumn & " AS Element_NId" & DataViewFrom() & SelectionWhere())
            Dim dtResult As New DataTable
            dtResult.Columns.Add("Deleted_Id", GetType(String))
            Dim oKept As New ArrayList
            For Each drPair As DataRow In dtPairs.Rows
                Dim sPair As String = drPair("Pair_NId").ToString & "_" & drPair("Element_NId").ToString
                Dim sElement As String = drPair("Element_NId").ToString
                If bAlone Then
                    If Not oDeleted.Contains(sPair) Then oKept.Add(sElement)
                ElseIf oDeleted.Contains(sElement) Then
                    dtResult.Rows.Add(sPair)
                End If
            Next
            If bAlone Then
                For Each drPair As DataRow In dtPairs.Rows
                    Dim sElement As String = drPair("Element_NId").ToString
                    If Not oKept.Contains(sElement) AndAlso dtResult.Select("Deleted_Id = '" & sElement & "'").Length = 0 Then dtResult.Rows.Add(sElement)
                Next
            End If
            Return dtResult.DefaultView
        End Function

        ''' <summary>
        ''' For each IUS of the data view (not paged): Counts, Minimum, Maximum, Average and
        ''' STDDEV (sample) of its numeric values, with the names and global flags (IG, UG, SG).
        ''' </summary>
        Public Function Data_GetStatistics() As DataView
            Dim dtData As DataTable = DataViewTable(SelectionWhere())
            Dim dtResult As New DataTable
            For Each sColumn As String In New String() {"Indicator", "Unit", "Subgroup"}
                dtResult.Columns.Add(sColumn, GetType(String))
            Next
            dtResult.Columns.Add("Counts", GetType(Integer))
            For Each sColumn As String In New String() {"Minimum", "Maximum", "Average", "STDDEV"}
                dtResult.Columns.Add(sColumn, GetType(Double))
            Next
            For Each sColumn As String In New String() {"IG", "UG", "SG"}
                dtResult.Columns.Add(sColumn, GetType(Boolean))
            Next
            Dim oIUS As New ArrayList
            For Each drData As DataRow In dtData.Rows
                If Not oIUS.Contains(drData("IUSNId")) Then oIUS.Add(drData("IUSNId"))
            Next
            For Each oIUSNId As Object In oIUS
                Dim oValues As New ArrayList
                Dim drFirst As DataRow = Nothing
                For Each drData As DataRow In dtData.Select("IUSNId = " & oIUSNId.ToString)
                    If drFirst Is Nothing Then drFirst = drData
                    If IsNumeric(drData("Data_Value")) Then oValues.Add(CDbl(drData("Data_Value")))
                Next
                Dim drResult As DataRow = dtResult.NewRow()
                drResult("Indicator") = drFirst("Indicator_Name")
                drResult("Unit") = drFirst("Unit_Name")
                drResult("Subgroup") = drFirst("Subgroup_Val")
                drResult("IG") = drFirst("Indicator_Global")
                drResult("UG") = drFirst("Unit_Global")
                drResult("SG") = drFirst("Subgroup_Val_Global")
                drResult("Counts") = oValues.Count
                If oValues.Count > 0 Then
                    Dim dSum As Double = 0, dMin As Double = Double.MaxValue, dMax As Double = Double.MinValue
                    For Each dValue As Double In oValues
                        dSum += dValue : dMin = Math.Min(dMin, dValue) : dMax = Math.Max(dMax, dValue)
                    Next
                    Dim dAverage As Double = dSum / oValues.Count
                    Dim dSquares As Double = 0
                    For Each dValue As Double In oValues
                        dSquares += (dValue - dAverage) ^ 2
                    Next
                    drResult("Minimum") = dMin
                    drResult("Maximum") = dMax
                    drResult("Average") = dAverage
                    drResult("STDDEV") = IIf(oValues.Count > 1, Math.Sqrt(dSquares / Math.Max(oValues.Count - 1, 1)), 0.0)
                End If
                dtResult.Rows.Add(drResult)
            Next
            Return dtResult.DefaultView
        End Function
#End Region

#Region "Information sheets"
        ''' <summary>
        ''' Metadata of an element as column 0 (XML text) and its name as column 1: "I" indicator
        ''' (an IUS when ShowIUS), "A" area (its map layer's metadata), "S" source and "IC"
        ''' classification (their IC_Info).
        ''' </summary>
        Public Function GetMetadataInfo(ByVal p_ElementType As String, ByVal p_ElementNId As String) As DataView
            Dim iNId As Integer = CInt(Val(p_ElementNId))
            Select Case p_ElementType.ToUpper
                Case "I"
                    Return GetDataView("SELECT Indicator_Info, Indicator_Name, Indicator_NId FROM " & TblL("Indicator") & " WHERE Indicator_NId = @p0", IndicatorOf(iNId, moUserSelections.ShowIUS))
                Case "A"
                    Return GetDataView("SELECT MD.Metadata_Text, A.Area_Name, A.Area_NId FROM " & TblL("Area") & " A INNER JOIN " & Tbl("Area_Map") & " M ON M.Area_NId = A.Area_NId INNER JOIN " & _
                        TblL("Area_Map_Metadata") & " MD ON MD.Layer_NId = M.Layer_NId WHERE A.Area_NId = @p0", iNId)
                Case Else
                    Return GetDataView("SELECT IC_Info, IC_Name, IC_NId FROM " & TblL("Indicator_Classifications") & " WHERE IC_NId = @p0", iNId)
            End Select
        End Function

        ''' <summary>
        ''' The stylesheet (XSLT_NId, XSLT_Text, XSLT_File) of an element of type p_ElementType
        ''' ("I", "A" by layer, "S"); p_IsIUS when an indicator is given by its IUSNId.
        ''' </summary>
        Public Function GetXSLT(ByVal p_ElementType As String, ByVal p_ElementNId As String, ByVal p_IsIUS As Boolean) As DataView
            Dim iNId As Integer = CInt(Val(p_ElementNId))
            If p_ElementType.ToUpper = "I" Then iNId = IndicatorOf(iNId, p_IsIUS)
            Return GetDataView("SELECT X.XSLT_NId, X.XSLT_Text, X.XSLT_File FROM " & Tbl("XSLT") & " X INNER JOIN " & Tbl("Element_XSLT") & _
                " E ON E.XSLT_NId = X.XSLT_NId WHERE E.Element_Type = @p0 AND E.Element_NId = @p1", p_ElementType, iNId)
        End Function

        ''' <summary>
        ''' The heading of an information sheet: Indicator_Name (an IUS when ShowIUS and not
        ''' p_ByIndicator), Area_Name, Area_Id and Area_Level, or the source's IC_Name.
        ''' </summary>
        Public Function GetInformationLabel(ByVal p_Sheet As InformationSheets, ByVal p_NId As Integer, ByVal p_ByIndicator As Boolean) As DataView
            Select Case p_Sheet
                Case InformationSheets.AreaInfo
                    Return GetDataView("SELECT Area_NId, Area_Name, Area_ID, Area_Level FROM " & TblL("Area") & " WHERE Area_NId = @p0", p_NId)
                Case InformationSheets.SourceInfo
                    Return GetDataView("SELECT IC_NId, IC_Name FROM " & TblL("Indicator_Classifications") & " WHERE IC_NId = @p0", p_NId)
                Case Else
                    Return GetDataView("SELECT Indicator_NId, Indicator_Name FROM " & TblL("Indicator") & " WHERE Indicator_NId = @p0", _
                        IndicatorOf(p_NId, moUserSelections.ShowIUS AndAlso Not p_ByIndicator))
            End Select
        End Function

        ''' <summary>AreaPathName: the names from the top area down to the area, joined by " > ".</summary>
        Public Function GetInformationPath(ByVal p_Sheet As InformationSheets, ByVal p_NId As Integer, ByVal p_AreaLevel As Integer) As DataView
            Dim dtArea As DataTable = GetDataTable("SELECT Area_NId, Area_Parent_NId, Area_Name FROM " & TblL("Area"))
            dtArea.PrimaryKey = New DataColumn() {dtArea.Columns("Area_NId")}
            Dim oNames As New ArrayList
            Dim drArea As DataRow = dtArea.Rows.Find(p_NId)
            While Not drArea Is Nothing AndAlso oNames.Count <= Math.Max(p_AreaLevel, dtArea.Rows.Count)
                oNames.Insert(0, drArea("Area_Name").ToString)
                drArea = dtArea.Rows.Find(drArea("Area_Parent_NId"))
            End While
            Dim dtResult As New DataTable
            dtResult.Columns.Add("AreaPathName", GetType(String))
            dtResult.Rows.Add(String.Join(" > ", CType(oNames.ToArray(GetType(String)), String())))
            Return dtResult.DefaultView
        End Function

        ''' <summary>ItemInfo: the metadata XML of an indicator, area or source sheet.</summary>
        Public Function GetInformation(ByVal p_Sheet As InformationSheets, ByVal p_NId As Integer) As DataView
            Dim sType As String = "S"
            If p_Sheet = InformationSheets.IndicatorInfo Then sType = "I"
            If p_Sheet = InformationSheets.AreaInfo Then sType = "A"
            Dim dtInfo As DataTable = GetMetadataInfo(sType, p_NId.ToString).Table
            dtInfo.Columns(0).ColumnName = "ItemInfo"
            Return dtInfo.DefaultView
        End Function
#End Region

#Region "Calculations, map, table and graph lists"
        ''' <summary>
        ''' Area levels (Area_Level, Area_Level_Name); with p_SelectedOnly only the levels of the
        ''' selected areas (every level when none is selected).
        ''' </summary>
        Public Function Area_GetLevels(ByVal p_SelectedOnly As Boolean) As DataView
            Dim sSQL As String = "SELECT L.Area_Level, L.Area_Level_Name FROM " & TblL("Area_Level") & " L WHERE 1 = 1"
            If p_SelectedOnly AndAlso CleanList(moUserSelections.Areas).Length > 0 Then
                sSQL &= " AND L.Area_Level IN (SELECT A.Area_Level FROM " & TblL("Area") & " A WHERE " & InList("A.Area_NId", moUserSelections.Areas) & ")"
            End If
            Return GetDataView(sSQL & " ORDER BY L.Area_Level")
        End Function

        ''' <summary>
        ''' The classifications of tree p_Classification that the IUS of indicators p_IndicatorNIds
        ''' are filed under, each after its parents (IC_NId, IC_Parent_NId, IC_Name, IC_GId,
        ''' IC_Global); the last row is the deepest of the last one found.
        ''' </summary>
        Public Function Distinct_IC(ByVal p_IndicatorNIds As String, ByVal p_Classification As Integer) As DataView
            Dim dtIC As DataTable = GetDataTable("SELECT IC_NId, IC_Parent_NId, IC_Name, IC_GId, IC_Global FROM " & TblL("Indicator_Classifications") & _
                " WHERE IC_Type = @p0", ICType(p_Classification))
            dtIC.PrimaryKey = New DataColumn() {dtIC.Columns("IC_NId")}
            Dim dtLinked As DataTable = GetDataTable("SELECT DISTINCT ICI.IC_NId FROM " & Tbl("Indicator_Classifications_IUS") & " ICI INNER JOIN " & _
                Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = ICI.IUSNId WHERE " & InList("IUS.Indicator_NId", p_IndicatorNIds) & " ORDER BY ICI.IC_NId")
            Dim dtResult As DataTable = dtIC.Clone()
            For Each drLinked As DataRow In dtLinked.Rows
                Dim oPath As New ArrayList
                Dim drIC As DataRow = dtIC.Rows.Find(drLinked("IC_NId"))
                While Not drIC Is Nothing AndAlso oPath.Count < dtIC.Rows.Count
                    oPath.Insert(0, drIC)
                    drIC = dtIC.Rows.Find(drIC("IC_Parent_NId"))
                End While
                For Each drPath As DataRow In oPath
                    If dtResult.Rows.Find(drPath("IC_NId")) Is Nothing Then dtResult.ImportRow(drPath)
                Next
            Next
            Return dtResult.DefaultView
        End Function

        ''' <summary>Every classification of tree p_Classification.</summary>
        Public Function IC_GetDistinct(ByVal p_Classification As Integer) As DataView
            Return GetDataView("SELECT IC_NId, IC_Parent_NId, IC_Name, IC_GId, IC_Global FROM " & TblL("Indicator_Classifications") & _
                " WHERE IC_Type = @p0 ORDER BY IC_Name", ICType(p_Classification))
        End Function

        ''' <summary>The classifications of tree p_Classification (4: sources) that the selection's data uses.</summary>
        Public Function IC_Selected(ByVal p_Classification As Integer) As DataView
            If CType(p_Classification, ClassificationType) = ClassificationType.Source Then
                Return GetDataView("SELECT DISTINCT SR.IC_NId, SR.IC_Name, SR.IC_GId, SR.IC_Global" & DataViewFrom() & SelectionWhere() & " ORDER BY SR.IC_Name")
            End If
            Return GetDataView("SELECT DISTINCT IC.IC_NId, IC.IC_Name, IC.IC_GId, IC.IC_Global FROM " & TblL("Indicator_Classifications") & " IC INNER JOIN " & _
                Tbl("Indicator_Classifications_IUS") & " ICI ON ICI.IC_NId = IC.IC_NId WHERE IC.IC_Type = @p0 AND ICI.IUSNId IN (SELECT D.IUSNId" & _
                DataViewFrom() & SelectionWhere() & ") ORDER BY IC.IC_Name", ICType(p_Classification))
        End Function

        ''' <summary>The indicators (with their subgroups when p_WithSubgroups) of the selection's data.</summary>
        Public Function Indicator_Subgroup_Selected(ByVal p_WithSubgroups As Boolean) As DataView
            Dim sColumns As String = "IUS.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global"
            If p_WithSubgroups Then sColumns &= ", IUS.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global"
            Return GetDataView("SELECT DISTINCT " & sColumns & DataViewFrom() & SelectionWhere() & " ORDER BY I.Indicator_Name" & _
                IIf(p_WithSubgroups, ", S.Subgroup_Val", "").ToString)
        End Function

        ''' <summary>Indicators whose name contains p_NameLike (all when blank), by name when p_Sorted.</summary>
        Public Function Indicator_GetDistinct(ByVal p_NameLike As String, ByVal p_Sorted As Boolean) As DataView
            Return GetDataView("SELECT " & INDICATOR_COLUMNS & " FROM " & TblL("Indicator") & " I WHERE " & LikeCondition("I.Indicator_Name", 0) & _
                IIf(p_Sorted, " ORDER BY I.Indicator_Name", "").ToString, ContainsValue(p_NameLike))
        End Function

        ''' <summary>Units whose name contains p_NameLike (all when blank).</summary>
        Public Function Unit_Get(ByVal p_NameLike As String) As DataView
            Return GetDataView("SELECT Unit_NId, Unit_Name, Unit_GId, Unit_Global FROM " & TblL("Unit") & " WHERE " & LikeCondition("Unit_Name", 0) & " ORDER BY Unit_Name", ContainsValue(p_NameLike))
        End Function

        ''' <summary>Subgroups whose name contains p_NameLike (all when blank).</summary>
        Public Function SG_Get(ByVal p_NameLike As String) As DataView
            Return GetDataView("SELECT Subgroup_Val_NId, Subgroup_Val, Subgroup_Val_GId, Subgroup_Val_Global FROM " & TblL("Subgroup_Vals") & _
                " WHERE " & LikeCondition("Subgroup_Val", 0) & " ORDER BY Subgroup_Val", ContainsValue(p_NameLike))
        End Function

        ''' <summary>Every source (the classifications of the source tree below its publishers).</summary>
        Public Function SelectAllSource() As DataView
            Return GetDataView("SELECT IC_NId, IC_Name, IC_GId, IC_Global FROM " & TblL("Indicator_Classifications") & _
                " WHERE IC_Type = @p0 AND IC_Parent_NId <> -1 ORDER BY IC_Name", ICType(ClassificationType.Source))
        End Function

        ''' <summary>The languages of the database (Language_Name, Language_Code); the default only when p_DefaultOnly.</summary>
        Public Function GetLanguageName(ByVal p_DefaultOnly As Boolean) As DataView
            If p_DefaultOnly Then
                Return GetDataView("SELECT Language_Name, Language_Code FROM " & Tbl("Language") & " WHERE Language_Default = @p0", True)
            End If
            Return GetDataView("SELECT Language_Name, Language_Code FROM " & Tbl("Language") & " ORDER BY Language_Name")
        End Function

        ''' <summary>The e-book (EBook, PDF bytes) of the database language.</summary>
        Public Function GetEBook() As DataView
            Return GetDataView("SELECT EBook_NId, EBook FROM " & TblL("Assistant_eBook"))
        End Function

        ''' <summary>
        ''' The IUS with data in the selection (Indicator_NId, Indicator_Name, IUSNId, Unit_NId, unit,
        ''' Subgroup_Val_NId and subgroup), limited to one IUS, area and time period where these are not -1.
        ''' </summary>
        Public Function Map_IUS(ByVal p_IUSNId As Integer, ByVal p_AreaNId As Integer, ByVal p_TimePeriodNId As Integer) As DataView
            Dim oValues As New ArrayList
            Dim sSQL As String = "SELECT DISTINCT IUS.Indicator_NId, I.Indicator_Name, D.IUSNId, IUS.Unit_NId, U.Unit_Name, IUS.Subgroup_Val_NId, S.Subgroup_Val" & DataViewFrom() & SelectionWhere()
            If p_IUSNId <> -1 Then sSQL &= " AND D.IUSNId = " & AddValue(oValues, p_IUSNId)
            If p_AreaNId <> -1 Then sSQL &= " AND D.Area_NId = " & AddValue(oValues, p_AreaNId)
            If p_TimePeriodNId <> -1 Then sSQL &= " AND D.TimePeriod_NId = " & AddValue(oValues, p_TimePeriodNId)
            Return GetDataView(sSQL & " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val", oValues.ToArray())
        End Function

        ''' <summary>
        ''' The map layers of the areas at level p_AreaLevel (Layer_NId, Layer_Name, Layer_Type,
        ''' Start_Date, End_Date), each written as a shape file into p_Folder.
        ''' </summary>
        Public Function Map_GetAreas(ByVal p_Folder As String, ByVal p_AreaLevel As Integer) As DataView
            Dim dtLayers As DataTable = GetDataTable("SELECT DISTINCT L.Layer_NId, MD.Layer_Name, L.Layer_Type, L.Start_Date, L.End_Date FROM " & Tbl("Area_Map_Layer") & _
                " L INNER JOIN " & TblL("Area_Map_Metadata") & " MD ON MD.Layer_NId = L.Layer_NId INNER JOIN " & Tbl("Area_Map") & " M ON M.Layer_NId = L.Layer_NId" & _
                " INNER JOIN " & TblL("Area") & " A ON A.Area_NId = M.Area_NId WHERE A.Area_Level = @p0 ORDER BY MD.Layer_Name", p_AreaLevel)
            For Each drLayer As DataRow In dtLayers.Rows
                WriteLayer(CInt(drLayer("Layer_NId")), IO.Path.Combine(p_Folder, drLayer("Layer_Name").ToString))
            Next
            Return dtLayers.DefaultView
        End Function

        ''' <summary>One row: the NIds of the notes on data row p_DataNId, each followed by a comma ("12,15,").</summary>
        Public Function GetNotes(ByVal p_DataNId As String) As DataView
            Dim dtNotes As DataTable = GetDataTable("SELECT Notes_NId FROM " & Tbl("Notes_Data") & " WHERE Data_NId = @p0 ORDER BY Notes_NId", CInt(Val(p_DataNId)))
            Dim sNotes As New Text.StringBuilder
            For Each drNote As DataRow In dtNotes.Rows
                sNotes.Append(drNote(0).ToString & ",")
            Next
            Dim dtResult As New DataTable
            dtResult.Columns.Add("Note_NId", GetType(String))
            dtResult.Columns.Add("Data_NId", GetType(String))
            dtResult.Rows.Add(sNotes.ToString, p_DataNId)
            Return dtResult.DefaultView
        End Function

        ''' <summary>One row: the text of note p_NotesNId (column 0, Notes), blank for no note ("-1").</summary>
        Public Function GetNotesString(ByVal p_NotesNId As String) As DataView
            Dim dtNotes As DataTable = GetDataTable("SELECT Notes, Notes_NId FROM " & TblL("Notes") & " WHERE Notes_NId = @p0", CInt(Val(p_NotesNId)))
            If dtNotes.Rows.Count = 0 Then dtNotes.Rows.Add("")
            Return dtNotes.DefaultView
        End Function
#End Region

#Region "Private - screens"
        ''' <summary>
        ''' Writes the shp, shx and dbf of map layer p_LayerNId as p_File.shp/.shx/.dbf; False when
        ''' the layer holds no shape.
        ''' </summary>
        Private Function WriteLayer(ByVal p_LayerNId As Integer, ByVal p_File As String) As Boolean
            Dim dtFiles As DataTable = GetDataTable("SELECT Layer_Shp, Layer_Shx, Layer_Dbf FROM " & Tbl("Area_Map_Layer") & " WHERE Layer_NId = @p0", p_LayerNId)
            If dtFiles.Rows.Count = 0 OrElse IsDBNull(dtFiles.Rows(0)("Layer_Shp")) Then Return False
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(p_File))
            For Each sExtension As String In New String() {"Shp", "Shx", "Dbf"}
                If Not IsDBNull(dtFiles.Rows(0)("Layer_" & sExtension)) Then
                    IO.File.WriteAllBytes(p_File & "." & sExtension.ToLower, CType(dtFiles.Rows(0)("Layer_" & sExtension), Byte()))
                End If
            Next
            Return True
        End Function
        ''' <summary>The indicator of an IUS when p_IsIUS, else p_NId itself.</summary>
        Private Function IndicatorOf(ByVal p_NId As Integer, ByVal p_IsIUS As Boolean) As Integer
            If Not p_IsIUS Then Return p_NId
            Dim dtIUS As DataTable = GetDataTable("SELECT Indicator_NId FROM " & Tbl("Indicator_Unit_Subgroup") & " WHERE IUSNId = @p0", p_NId)
            If dtIUS.Rows.Count = 0 Then Return -1
            Return CInt(dtIUS.Rows(0)(0))
        End Function

        ''' <summary>"IUS.IUSNId IN (the IUS filed under the classifications p_ICNIds)".</summary>
        Private Function ICIUSCondition(ByVal p_ICNIds As String) As String
            Return "IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS") & " WHERE " & InList("IC_NId", p_ICNIds) & ")"
        End Function

        Private Function AutoSelectIndicators(ByVal p_IUSCondition As String, ByVal p_UseTime As Boolean, ByVal p_UseArea As Boolean, ByVal p_SearchValue As String) As DataView
            Dim sData As String = "SELECT D.IUSNId FROM " & Tbl("Data") & " D WHERE 1 = 1"
            If p_UseTime Then sData &= InFilter("D.TimePeriod_NId", moUserSelections.Time)
            If p_UseArea Then sData &= InFilter("D.Area_NId", moUserSelections.Areas)
            Dim sCondition As String = p_IUSCondition & " AND IUS.IUSNId IN (" & sData & ")"
            If p_SearchValue.Trim.Length > 0 Then
                Return IndicatorList(sCondition & " AND " & LikeCondition("I.Indicator_Name", 0), ContainsValue(p_SearchValue.Trim)).DefaultView
            End If
            Return IndicatorList(sCondition).DefaultView
        End Function

        ''' <summary>
        ''' The IUS (IUS_COLUMNS, when ShowIUS) or indicators (INDICATOR_COLUMNS) whose IUS meet
        ''' p_Condition (on IUS, I, U, S), by name.
        ''' </summary>
        Private Function IndicatorList(ByVal p_Condition As String, ByVal ParamArray p_Values() As Object) As DataTable
            If moUserSelections.ShowIUS Then
                Return GetDataTable("SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & p_Condition & " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val", p_Values)
            End If
            Return GetDataTable("SELECT DISTINCT " & INDICATOR_COLUMNS & " FROM " & IUSJoins() & " WHERE " & p_Condition & " ORDER BY I.Indicator_Name", p_Values)
        End Function

        ''' <summary>Indicator (4), unit (2) or subgroup (3) rows whose NId, or GId or name, is p_Value.</summary>
        Private Function ElementDetails(ByVal p_ElementType As Integer, ByVal p_By As String, ByVal p_Value As Object) As DataView
            Dim sTable As String = "Indicator"
            Dim sPrefix As String = "Indicator"
            Dim sName As String = "Indicator_Name"
            Select Case p_ElementType
                Case 2
                    sTable = "Unit" : sPrefix = "Unit" : sName = "Unit_Name"
                Case 3
                    sTable = "Subgroup_Vals" : sPrefix = "Subgroup_Val" : sName = "Subgroup_Val"
            End Select
            Dim sSQL As String = "SELECT " & sPrefix & "_NId, " & sName & ", " & sPrefix & "_GId, " & sPrefix & "_Global FROM " & TblL(sTable)
            If p_By = "NId" Then
                Return GetDataView(sSQL & " WHERE " & sPrefix & "_NId = @p0", CInt(Val(p_Value.ToString)))
            End If
            Return GetDataView(sSQL & " WHERE " & sPrefix & "_GId = @p0 OR " & sName & " = @p0", p_Value.ToString.Trim)
        End Function

        ''' <summary>Adds a parameter value and returns its name.</summary>
        Private Shared Function AddValue(ByVal p_Values As ArrayList, ByVal p_Value As Object) As String
            p_Values.Add(p_Value)
            Return "@p" & (p_Values.Count - 1).ToString
        End Function

        ''' <summary>" FROM" the data and every table the data view reads.</summary>
        Private Function DataViewFrom() As String
            Return " FROM " & Tbl("Data") & " D INNER JOIN " & Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = D.IUSNId" & _
                " INNER JOIN " & TblL("Indicator") & " I ON I.Indicator_NId = IUS.Indicator_NId" & _
                " INNER JOIN " & TblL("Unit") & " U ON U.Unit_NId = IUS.Unit_NId" & _
                " INNER JOIN " & TblL("Subgroup_Vals") & " S ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId" & _
                " INNER JOIN " & Tbl("TimePeriod") & " T ON T.TimePeriod_NId = D.TimePeriod_NId" & _
                " INNER JOIN " & TblL("Area") & " A ON A.Area_NId = D.Area_NId" & _
                " LEFT JOIN " & TblL("Indicator_Classifications") & " SR ON SR.IC_NId = D.Source_NId" & _
                " LEFT JOIN " & Tbl("Indicator_Classifications_IUS") & " ICI ON ICI.IC_NId = D.Source_NId AND ICI.IUSNId = D.IUSNId" & _
                " LEFT JOIN " & TblL("FootNote") & " FN ON FN.FootNote_NId = D.FootNote_NId" & _
                " LEFT JOIN " & TblL("Subgroup") & " SGA ON SGA.Subgroup_NId = S.Subgroup_Val_Age" & _
                " LEFT JOIN " & TblL("Subgroup") & " SGS ON SGS.Subgroup_NId = S.Subgroup_Val_Sex" & _
                " LEFT JOIN " & TblL("Subgroup") & " SGL ON SGL.Subgroup_NId = S.Subgroup_Val_Location" & _
                " LEFT JOIN " & TblL("Subgroup") & " SGO ON SGO.Subgroup_NId = S.Subgroup_Val_Others"
        End Function

        ''' <summary>" WHERE" the data lies in the selected IUS or indicators, areas and time periods.</summary>
        Private Function SelectionWhere() As String
            Return " WHERE 1 = 1" & SelectedIUSFilter("D") & InFilter("D.Area_NId", moUserSelections.Areas) & InFilter("D.TimePeriod_NId", moUserSelections.Time)
        End Function

        ''' <summary>
        ''' The data view rows meeting p_Where and the data view's filters, sorted: NormalDeleted
        ''' rows are left out unless the filter type is DataView, the sources, units and
        ''' subgroups left out on the tabs are left out, Filters is added as it is, and
        ''' MostRecent keeps the latest period of each IUS and area.
        ''' </summary>
        Private Function DataViewTable(ByVal p_Where As String) As DataTable
            Dim sSQL As String = "SELECT " & DATAVIEW_COLUMNS & DataViewFrom() & p_Where
            With moUserSelections
                If .FilterType <> CurrentFilterType.DataView Then sSQL &= NotInFilter("D.Data_NId", .NormalDeleted)
                sSQL &= DeletedFilter("D.Source_NId", "D.IUSNId", .SourceDeleted)
                sSQL &= DeletedFilter("IUS.Unit_NId", "IUS.Indicator_NId", .UnitDeleted)
                sSQL &= DeletedFilter("IUS.Subgroup_Val_NId", "IUS.Indicator_NId", .SubgroupDeleted)
                If .Filters.Trim.Length > 0 Then sSQL &= " AND (" & .Filters & ")"
                If .FilterType = CurrentFilterType.MostRecent Then sSQL &= LatestOnly(InFilter("D2.TimePeriod_NId", .Time))
            End With
            sSQL &= " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, A.Area_ID, T.TimePeriod, SR.IC_Name"
            Return SortTable(GetDataTable(sSQL))
        End Function

        ''' <summary>" AND column NOT IN (list)" for the integer entries of p_List.</summary>
        Private Shared Function NotInFilter(ByVal p_Column As String, ByVal p_List As String) As String
            Dim oNIds As New ArrayList
            For Each sItem As String In p_List.Split(","c)
                If IsNumeric(sItem.Trim) Then oNIds.Add(CLng(sItem.Trim).ToString)
            Next
            If oNIds.Count = 0 Then Return ""
            Return " AND " & p_Column & " NOT IN (" & String.Join(",", CType(oNIds.ToArray(GetType(String)), String())) & ")"
        End Function

        ''' <summary>
        ''' Leaves out the entries of a left-out list: an element NId ("5") or a quoted pair of
        ''' NIds ("'12_5'", p_PairColumn then p_Column).
        ''' </summary>
        Private Shared Function DeletedFilter(ByVal p_Column As String, ByVal p_PairColumn As String, ByVal p_List As String) As String
            Dim sFilter As String = NotInFilter(p_Column, p_List)
            Dim oPairs As New ArrayList
            For Each sItem As String In p_List.Split(","c)
                Dim sParts() As String = sItem.Replace("'", "").Trim.Split("_"c)
                If sParts.Length = 2 AndAlso IsNumeric(sParts(0)) AndAlso IsNumeric(sParts(1)) Then
                    oPairs.Add("(" & p_PairColumn & " = " & CLng(sParts(0)).ToString & " AND " & p_Column & " = " & CLng(sParts(1)).ToString & ")")
                End If
            Next
            If oPairs.Count > 0 Then sFilter &= " AND NOT (" & String.Join(" OR ", CType(oPairs.ToArray(GetType(String)), String())) & ")"
            Return sFilter
        End Function

        ''' <summary>
        ''' The rows in UserSelections.Sort order ("Field ASC,Field DESC", grid column names;
        ''' Data_Value sorts as a number, unknown fields are skipped).
        ''' </summary>
        Private Function SortTable(ByVal p_Table As DataTable) As DataTable
            Dim oSort As New ArrayList
            For Each sEntry As String In moUserSelections.Sort.Split(","c)
                Dim sParts() As String = sEntry.Trim.Split(" "c)
                If sParts(0).Length = 0 Then Continue For
                Dim sField As String = sParts(0)
                For iAlias As Integer = 0 To msSortAliases.Length - 1 Step 2
                    If String.Compare(sField, msSortAliases(iAlias), True) = 0 Then sField = msSortAliases(iAlias + 1)
                Next
                If sField = "Data_NumericValue" AndAlso Not p_Table.Columns.Contains(sField) Then
                    p_Table.Columns.Add(sField, GetType(Double))
                    For Each drRow As DataRow In p_Table.Rows
                        If IsNumeric(drRow("Data_Value")) Then drRow(sField) = CDbl(drRow("Data_Value"))
                    Next
                End If
                If p_Table.Columns.Contains(sField) Then
                    oSort.Add("[" & p_Table.Columns(sField).ColumnName & "] " & SortDirection(IIf(sParts.Length > 1, sParts(sParts.Length - 1), "ASC").ToString))
                End If
            Next
            If oSort.Count = 0 Then Return p_Table
            p_Table.DefaultView.Sort = String.Join(", ", CType(oSort.ToArray(GetType(String)), String()))
            Return p_Table.DefaultView.ToTable()
        End Function
#End Region

    End Class

End Namespace
