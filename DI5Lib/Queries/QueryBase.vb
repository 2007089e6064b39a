Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' The queries the selection screens and the report wizards run on the open DevInfo database.
    ''' Tables are named from UserSelections: DataPrefix &amp; table, plus DefaultLanguage for the
    ''' language tables (UT_Indicator_en). Every call opens the database named in UserSelections
    ''' through DI5_DB.DataBase, runs its SQL with the outside values as parameters and returns a
    ''' DataView. Lists of NIds (and of quoted GIds or time periods) are joined into IN (...) as
    ''' the callers pass them. After a paged query PagingRequired, Records and Pages describe it.
    ''' </summary>
    Partial Public Class QueryBase

#Region "Declarations"
        Private moUserSelections As UserSelections
        Private mbPagingRequired As Boolean = False
        Private miRecords As Integer = 0
        Private miPages As Integer = 0
        Private miTreeLevels As Integer = 0

        ''' <summary>
        ''' The columns of every data-row query, in this order. FootNote is "" and RecommendedSource
        ''' False where the row has none, as the report code hands them on as String and Boolean. CAPReport sorts CAP_GetDataView on
        ''' columns 10, 11, 1, 6, 5 (Indicator_NId, IUSNId, TimePeriod, IC_Name, Area_Name) and
        ''' Data_CAPGetFilteredDataView_Fast_NEW on column 11 (IUSNId), so that the rows of one
        ''' indicator and of one IUS stay together. IC_Name and IC_NId are the data row's source.
        ''' </summary>
        Private Const DATA_COLUMNS As String = "D.Data_NId, T.TimePeriod, D.TimePeriod_NId, D.Area_NId, A.Area_ID, A.Area_Name, " & _
            "SR.IC_Name, SR.IC_NId, D.Data_Value, D.FootNote_NId, IUS.Indicator_NId, D.IUSNId, I.Indicator_Name, " & _
            "IUS.Unit_NId, U.Unit_Name, IUS.Subgroup_Val_NId, S.Subgroup_Val, D.Source_NId, ICI.RecommendedSource, " & _
            "COALESCE(FN.FootNote, '') AS FootNote, A.Area_GId, A.Area_Level, I.Indicator_GId, U.Unit_GId, S.Subgroup_Val_GId, " & _
            "I.Indicator_Global, U.Unit_Global, S.Subgroup_Val_Global, A.Area_Global"

        Private Const IUS_COLUMNS As String = "IUS.IUSNId, IUS.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global, " & _
            "IUS.Unit_NId, U.Unit_Name, U.Unit_GId, U.Unit_Global, IUS.Subgroup_Val_NId, S.Subgroup_Val, S.Subgroup_Val_GId, S.Subgroup_Val_Global"

        Private Const INDICATOR_COLUMNS As String = "I.Indicator_NId, I.Indicator_Name, I.Indicator_GId, I.Indicator_Global"

        ''' <summary>Area_Level is column 4 (006 FrmDE_Area reads it by position).</summary>
        Private Const AREA_COLUMNS As String = "A.Area_NId, A.Area_Name, A.Area_Global, A.Area_ID, A.Area_Level, A.Area_GId, A.Area_Parent_NId"
#End Region

#Region "Constructor and properties"
        Public Sub New(ByVal p_UserSelections As UserSelections)
            moUserSelections = p_UserSelections
        End Sub

        Public Property UserSelections() As UserSelections
            Get
                Return moUserSelections
            End Get
            Set(ByVal value As UserSelections)
                moUserSelections = value
            End Set
        End Property

        ''' <summary>True when the last paged query had more rows than one page.</summary>
        Public ReadOnly Property PagingRequired() As Boolean
            Get
                Return mbPagingRequired
            End Get
        End Property

        ''' <summary>Rows of the last paged query before paging.</summary>
        Public ReadOnly Property Records() As Integer
            Get
                Return miRecords
            End Get
        End Property

        Public ReadOnly Property Pages() As Integer
            Get
                Return miPages
            End Get
        End Property

        ''' <summary>Deepest area level, set by Area_GetMaxLevel.</summary>
        Public ReadOnly Property TreeLevels() As Integer
            Get
                Return miTreeLevels
            End Get
        End Property
#End Region

#Region "Databases"
        ''' <summary>
        ''' The DevInfo databases held in one database (DB_Available_Databases): AvlDB_Name,
        ''' AvlDB_Prefix, AvlDB_Default. With p_DefaultFirst the default database is the first row.
        ''' </summary>
        Public Shared Function GetDataBases(ByVal p_ServerType As DBServerType, ByVal p_DbName As String, ByVal p_Password As String, _
                                            ByVal p_DBSource As String, ByVal p_UserName As String, ByVal p_DefaultFirst As Boolean) As DataView
            Dim sSQL As String = "SELECT AvlDB_Name, AvlDB_Prefix, AvlDB_Default FROM DB_Available_Databases"
            If p_DefaultFirst Then
                sSQL &= " ORDER BY AvlDB_Default DESC, AvlDB_Name"
            End If
            Using oDB As New DI5_DB.DataBase(CType(p_ServerType, DI5_DB.DBServerType), p_DbName, p_Password, p_DBSource, p_UserName)
                Return oDB.ExtractDataView(sSQL)
            End Using
        End Function
#End Region

#Region "Time"
        ''' <summary>Time periods that have data for the selected indicators and areas.</summary>
        Public Function Time_GetAvailable() As DataView
            Return GetDataView("SELECT DISTINCT T.TimePeriod_NId, T.TimePeriod FROM " & Tbl("TimePeriod") & " T INNER JOIN " & Tbl("Data") & _
                " D ON D.TimePeriod_NId = T.TimePeriod_NId WHERE 1 = 1" & SelectedIUSFilter("D") & InFilter("D.Area_NId", moUserSelections.Areas) & _
                " ORDER BY T.TimePeriod")
        End Function

        ''' <summary>The time periods p_NIds ("" for the selection's time periods).</summary>
        Public Function Time_GetSelections(ByVal p_NIds As String) As DataView
            If p_NIds = "" Then p_NIds = moUserSelections.Time
            Return GetDataView("SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod") & " WHERE " & InList("TimePeriod_NId", p_NIds) & _
                " ORDER BY TimePeriod")
        End Function

        Public Function Time_GetByPeriod(ByVal p_TimePeriod As String) As DataView
            Return GetDataView("SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod") & " WHERE TimePeriod = @p0", p_TimePeriod)
        End Function

        ''' <summary>
        ''' Time periods from p_Time1 to p_Time2 (compared as text, so "2004-2005" lies between
        ''' "2004" and "2005"), ordered by period, ASC or DESC.
        ''' </summary>
        Public Function Time_Between(ByVal p_Time1 As String, ByVal p_Time2 As String, Optional ByVal p_OrderBy As String = "ASC") As DataView
            Return GetDataView("SELECT TimePeriod_NId, TimePeriod FROM " & Tbl("TimePeriod") & " WHERE TimePeriod >= @p0 AND TimePeriod <= @p1" & _
                " ORDER BY TimePeriod " & SortDirection(p_OrderBy), p_Time1, p_Time2)
        End Function
#End Region

#Region "Indicators"
        ''' <summary>
        ''' The selected IUS (ShowIUS) or indicators; p_NIds, or UserSelections.Indicators when blank.
        ''' </summary>
        Public Function Indicator_GetSelections(ByVal p_NIds As String, Optional ByVal p_ApplySorting As Boolean = True) As DataView
            Dim sSQL As String
            If p_NIds.Trim.Length = 0 Then p_NIds = moUserSelections.Indicators
            If moUserSelections.ShowIUS Then
                sSQL = "SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & InList("IUS.IUSNId", p_NIds)
                If p_ApplySorting Then sSQL &= " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
            Else
                sSQL = "SELECT " & INDICATOR_COLUMNS & " FROM " & TblL("Indicator") & " I WHERE " & InList("I.Indicator_NId", p_NIds)
                If p_ApplySorting Then sSQL &= " ORDER BY I.Indicator_Name"
            End If
            Return GetDataView(sSQL)
        End Function

        ''' <summary>The indicators of the selection (of the selected IUS when ShowIUS), with GIds.</summary>
        Public Function MDG_GetDistinctIndicatorWGid() As DataView
            Dim sSQL As String = "SELECT DISTINCT " & INDICATOR_COLUMNS & " FROM " & TblL("Indicator") & " I WHERE "
            If moUserSelections.ShowIUS Then
                sSQL &= "I.Indicator_NId IN (SELECT Indicator_NId FROM " & Tbl("Indicator_Unit_Subgroup") & " WHERE " & InList("IUSNId", moUserSelections.Indicators) & ")"
            Else
                sSQL &= InList("I.Indicator_NId", moUserSelections.Indicators)
            End If
            Return GetDataView(sSQL & " ORDER BY I.Indicator_Name")
        End Function

        ''' <summary>
        ''' IUS with names and GIds, limited to the indicator, unit and subgroup GIds given (a blank
        ''' one does not limit; a quoted list such as "'G1','G2'" matches any of its GIds).
        ''' p_SortOrder is an ORDER BY list; blank sorts by indicator, unit and subgroup.
        ''' </summary>
        Public Function MDG_Get_IUS_GIds(ByVal p_IndicatorGId As String, ByVal p_UnitGId As String, ByVal p_SubgroupGId As String, _
                                         Optional ByVal p_SortOrder As String = "") As DataView
            Dim oValues As New ArrayList
            Dim sSQL As String = "SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE 1 = 1" & _
                GIdFilter("I.Indicator_GId", p_IndicatorGId, oValues) & GIdFilter("U.Unit_GId", p_UnitGId, oValues) & _
                GIdFilter("S.Subgroup_Val_GId", p_SubgroupGId, oValues)
            If p_SortOrder.Trim.Length > 0 Then
                sSQL &= " ORDER BY " & p_SortOrder
            Else
                sSQL &= " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
            End If
            Return GetDataView(sSQL, oValues.ToArray())
        End Function

        Public Function MDG_GetGIdsAgainstIUSNID(ByVal p_IUSNId As String) As DataView
            Return GetDataView("SELECT I.Indicator_GId, U.Unit_GId, S.Subgroup_Val_GId, IUS.IUSNId FROM " & IUSJoins() & " WHERE IUS.IUSNId = @p0", CInt(p_IUSNId))
        End Function

        ''' <summary>Indicators by a quoted GId list ("'G1','G2'"); all indicators when blank.</summary>
        Public Function MDG_Indicator_GetByGid(Optional ByVal p_GIds As String = "") As DataView
            Dim oValues As New ArrayList
            Return GetDataView("SELECT " & INDICATOR_COLUMNS & " FROM " & TblL("Indicator") & " I WHERE 1 = 1" & GIdFilter("I.Indicator_GId", p_GIds, oValues) & _
                " ORDER BY I.Indicator_Name", oValues.ToArray())
        End Function

        ''' <summary>
        ''' With p_SelectedIUS the GIds and names of the selected IUS (of every IUS of the selected
        ''' indicators when ShowIUS is off); otherwise the IUS matching the three GIds given.
        ''' </summary>
        Public Function GetIUSGIDS(ByVal p_SelectedIUS As Boolean, ByVal p_IndicatorGId As String, ByVal p_UnitGId As String, ByVal p_SubgroupGId As String) As DataView
            Dim oValues As New ArrayList
            Dim sSQL As String = "SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE "
            If p_SelectedIUS Then
                sSQL &= "1 = 1" & SelectedIUSFilter("IUS")
            Else
                sSQL &= "1 = 1" & GIdFilter("I.Indicator_GId", p_IndicatorGId, oValues) & GIdFilter("U.Unit_GId", p_UnitGId, oValues) & _
                    GIdFilter("S.Subgroup_Val_GId", p_SubgroupGId, oValues)
            End If
            Return GetDataView(sSQL & " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val", oValues.ToArray())
        End Function

        ''' <summary>
        ''' The child classifications of p_ParentNId (-1 for the top level) in one classification
        ''' tree (a ClassificationType value).
        ''' </summary>
        Public Function Indicator_GetTreeNodes(ByVal p_Classification As Integer, ByVal p_ParentNId As Integer) As DataView
            Return GetDataView("SELECT IC_NId, IC_Name, IC_GId, IC_Global, IC_Parent_NId FROM " & TblL("Indicator_Classifications") & _
                " WHERE IC_Type = @p0 AND IC_Parent_NId = @p1 ORDER BY IC_Name", ICType(p_Classification), p_ParentNId)
        End Function

        ''' <summary>
        ''' The IUS (ShowIUS) or indicators classified under p_NId and the classifications below
        ''' it, or under the whole tree for -1. Paged unless p_SupressPaging.
        ''' </summary>
        Public Function CAP_Indicator_GetAvailable(ByVal p_NId As Integer, ByVal p_SupressPaging As Boolean, ByVal p_Classification As Integer) As DataView
            Dim sICNIds As String = GetICSubTree(ICType(p_Classification), p_NId)
            Dim sIUSInIC As String = "IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS") & " WHERE " & InList("IC_NId", sICNIds) & ")"
            Dim sSQL As String
            If moUserSelections.ShowIUS Then
                sSQL = "SELECT " & IUS_COLUMNS & " FROM " & IUSJoins() & " WHERE " & sIUSInIC & " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val"
            Else
                sSQL = "SELECT DISTINCT " & INDICATOR_COLUMNS & " FROM " & TblL("Indicator") & " I INNER JOIN " & Tbl("Indicator_Unit_Subgroup") & _
                    " IUS ON IUS.Indicator_NId = I.Indicator_NId WHERE " & sIUSInIC & " ORDER BY I.Indicator_Name"
            End If
            Return Page(GetDataTable(sSQL), p_SupressPaging)
        End Function

        ''' <summary>
        ''' For each indicator of p_IndNIds, the classification of type p_Classification
        ''' (a ClassificationType name, e.g. "Goal") its IUS are filed under: Indicator_NId,
        ''' IC_NId, IC_Name (the top-level classification, column 2) and IC_Target (its
        ''' classification at level 2 on the way down, column 3; the classification itself when
        ''' at the top). p_Level is the deepest level looked at.
        ''' </summary>
        Public Function GetCAPICName(ByVal p_IndNIds As String, ByVal p_Level As Integer, ByVal p_Classification As String) As DataView
            Dim sType As String = ICType(CInt([Enum].Parse(GetType(ClassificationType), p_Classification, True)))
            Dim dtIC As DataTable = GetDataTable("SELECT IC_NId, IC_Parent_NId, IC_Name FROM " & TblL("Indicator_Classifications") & " WHERE IC_Type = @p0", sType)
            Dim dtLinks As DataTable = GetDataTable("SELECT DISTINCT IUS.Indicator_NId, ICI.IC_NId FROM " & Tbl("Indicator_Classifications_IUS") & " ICI INNER JOIN " & _
                Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = ICI.IUSNId INNER JOIN " & TblL("Indicator_Classifications") & _
                " IC ON IC.IC_NId = ICI.IC_NId WHERE IC.IC_Type = @p0 AND " & InList("IUS.Indicator_NId", p_IndNIds) & _
                " ORDER BY IUS.Indicator_NId, ICI.IC_NId", sType)
            Dim dtResult As New DataTable
            dtResult.Columns.Add("Indicator_NId", GetType(Integer))
            dtResult.Columns.Add("IC_NId", GetType(Integer))
            dtResult.Columns.Add("IC_Name", GetType(String))
            dtResult.Columns.Add("IC_Target", GetType(String))
            dtIC.PrimaryKey = New DataColumn() {dtIC.Columns("IC_NId")}
            For Each drLink As DataRow In dtLinks.Rows
                ' Path from the top-level classification down to the linked one.
                Dim oPath As New ArrayList
                Dim drIC As DataRow = dtIC.Rows.Find(drLink("IC_NId"))
                While Not drIC Is Nothing AndAlso oPath.Count < 100
                    oPath.Insert(0, drIC)
                    drIC = dtIC.Rows.Find(drIC("IC_Parent_NId"))
                End While
                If oPath.Count > 0 AndAlso oPath.Count <= Math.Max(p_Level, 1) Then
                    dtResult.Rows.Add(drLink("Indicator_NId"), drLink("IC_NId"), CType(oPath(0), DataRow)("IC_Name"), _
                        CType(oPath(Math.Min(1, oPath.Count - 1)), DataRow)("IC_Name"))
                End If
            Next
            Return dtResult.DefaultView
        End Function
#End Region

#Region "Area"
        Public Function Area_GetSelections(ByVal p_NIds As String) As DataView
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE " & InList("A.Area_NId", p_NIds) & AreaOrder())
        End Function

        ''' <summary>The areas of p_NIds, or every area when blank.</summary>
        Public Function Area_GetDistinct(Optional ByVal p_NIds As String = "") As DataView
            Return GetDataView("SELECT DISTINCT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE 1 = 1" & InFilter("A.Area_NId", p_NIds) & AreaOrder())
        End Function

        ''' <summary>Areas by a quoted GId list ("'IND','IND001'").</summary>
        Public Function Area_GetByAreaGId(ByVal p_AreaGIds As String) As DataView
            Dim oValues As New ArrayList
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE 1 = 1" & GIdFilter("A.Area_GId", p_AreaGIds, oValues) & AreaOrder(), oValues.ToArray())
        End Function

        Public Function Area_GetByAreaId(ByVal p_AreaId As String) As DataView
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE A.Area_ID = @p0", p_AreaId)
        End Function

        ''' <summary>One row, one column: the deepest area level.</summary>
        Public Function Area_GetMaxLevel() As DataView
            Dim oDV As DataView = GetDataView("SELECT MAX(Area_Level) AS Area_GetMaxLevel FROM " & TblL("Area"))
            If oDV.Count > 0 AndAlso Not IsDBNull(oDV(0)(0)) Then miTreeLevels = CInt(oDV(0)(0))
            Return oDV
        End Function

        Public Function Area_GetTreeNodes(ByVal p_ParentNId As Integer) As DataView
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE A.Area_Parent_NId = @p0" & AreaOrder(), p_ParentNId)
        End Function

        ''' <summary>The areas directly below p_ParentNId (-1 for the top level).</summary>
        Public Function Area_GetAvailable(ByVal p_ParentNId As Integer) As DataView
            Return GetDataView("SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE A.Area_Parent_NId = @p0" & AreaOrder(), p_ParentNId)
        End Function

        ''' <summary>
        ''' Areas below p_ParentNId (the whole tree for -1 or 0) at level p_RequiredLevel (every
        ''' level for 0). The parent area itself is included unless p_SupressInclusion. With
        ''' p_AutoSelect only areas that have data are kept: for the selected indicators when
        ''' p_UseIndicators, in the selected time periods when p_UseTime. A non-blank p_AreaLike
        ''' keeps the areas whose name contains it. p_CurrentLevel is the depth of the parent in
        ''' the caller's tree.
        ''' </summary>
        Public Function Area_GetAutoSelect(ByVal p_ParentNId As Integer, ByVal p_CurrentLevel As Integer, ByVal p_RequiredLevel As Integer, _
                                           Optional ByVal p_AutoSelect As Boolean = True, Optional ByVal p_SupressInclusion As Boolean = False, _
                                           Optional ByVal p_UseIndicators As Boolean = True, Optional ByVal p_UseTime As Boolean = True, _
                                           Optional ByVal p_AreaLike As String = "") As DataView
            Dim oValues As New ArrayList
            Dim sSQL As String = "SELECT " & AREA_COLUMNS & " FROM " & TblL("Area") & " A WHERE 1 = 1"
            If p_ParentNId > 0 Then
                sSQL &= " AND " & InList("A.Area_NId", GetAreaSubTree(p_ParentNId, Not p_SupressInclusion))
            End If
            If p_RequiredLevel > 0 Then
                oValues.Add(p_RequiredLevel)
                sSQL &= " AND A.Area_Level = @p" & (oValues.Count - 1).ToString
            End If
            If p_AreaLike.Trim.Length > 0 Then
                oValues.Add(ContainsValue(p_AreaLike))
                sSQL &= " AND " & LikeCondition("A.Area_Name", oValues.Count - 1)
            End If
            If p_AutoSelect Then
                sSQL &= " AND A.Area_NId IN (SELECT D.Area_NId FROM " & Tbl("Data") & " D WHERE 1 = 1"
                If p_UseIndicators Then sSQL &= SelectedIUSFilter("D")
                If p_UseTime Then sSQL &= InFilter("D.TimePeriod_NId", moUserSelections.Time)
                sSQL &= ")"
            End If
            Return GetDataView(sSQL & AreaOrder(), oValues.ToArray())
        End Function
#End Region

#Region "Footnotes"
        Public Function GetFootNote(ByVal p_FootNoteNIds As String) As DataView
            Return GetDataView("SELECT FootNote_NId, FootNote FROM " & TblL("FootNote") & " WHERE " & InList("FootNote_NId", p_FootNoteNIds))
        End Function

        ''' <summary>Every footnote that a data value uses.</summary>
        Public Function GetDistinctFootnote_NIDs() As DataView
            Return GetDataView("SELECT FootNote_NId, FootNote FROM " & TblL("FootNote") & " WHERE FootNote_NId IN (SELECT FootNote_NId FROM " & Tbl("Data") & ")")
        End Function
#End Region

#Region "Data"
        ''' <summary>
        ''' IUSNId, TimePeriod_NId, Source_NId of the data in p_AreaNIds whose source is the
        ''' recommended one for its IUS; p_TimePeriods limits the time periods (NIds, or quoted
        ''' period texts).
        ''' </summary>
        Public Function CAP_GetRecommendSource(ByVal p_AreaNIds As String, Optional ByVal p_TimePeriods As String = "") As DataView
            Return GetDataView("SELECT DISTINCT D.IUSNId, D.TimePeriod_NId, D.Source_NId FROM " & Tbl("Data") & " D INNER JOIN " & _
                Tbl("Indicator_Classifications_IUS") & " ICI ON ICI.IC_NId = D.Source_NId AND ICI.IUSNId = D.IUSNId INNER JOIN " & _
                Tbl("TimePeriod") & " T ON T.TimePeriod_NId = D.TimePeriod_NId WHERE ICI.RecommendedSource = @p0" & _
                InFilter("D.Area_NId", p_AreaNIds) & TimeFilter(p_TimePeriods), True)
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) of the areas, limited to the IUS and to the quoted time period
        ''' texts when given; ordered by IUS when p_OrderByIUS, else by indicator, IUS and period.
        ''' The GId columns are always there.
        ''' </summary>
        Public Function CAP_GetDataView(ByVal p_AreaNIds As String, Optional ByVal p_IUSNIds As String = "", Optional ByVal p_TimePeriods As String = "", _
                                        Optional ByVal p_OrderByIUS As Boolean = False, Optional ByVal p_GetGIds As Boolean = False) As DataView
            Return GetDataView(DataSelect() & InFilter("D.Area_NId", p_AreaNIds) & InFilter("D.IUSNId", p_IUSNIds) & InFilter("T.TimePeriod", p_TimePeriods) & _
                IIf(p_OrderByIUS, " ORDER BY D.IUSNId, T.TimePeriod", " ORDER BY IUS.Indicator_NId, D.IUSNId, T.TimePeriod").ToString)
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) for the MDG report: the areas, time period NIds, IUS and
        ''' quoted time period texts given (a blank one does not limit).
        ''' </summary>
        Public Function MDG_GetDataForSelectedIUS(ByVal p_AreaNIds As String, Optional ByVal p_TimePeriodNIds As String = "", Optional ByVal p_IUSNIds As String = "", _
                                                  Optional ByVal p_GetGIds As Boolean = False, Optional ByVal p_TimePeriods As String = "") As DataView
            Return GetDataView(DataSelect() & InFilter("D.Area_NId", p_AreaNIds) & InFilter("D.TimePeriod_NId", p_TimePeriodNIds) & _
                InFilter("D.IUSNId", p_IUSNIds) & InFilter("T.TimePeriod", p_TimePeriods) & " ORDER BY A.Area_Name, D.IUSNId, T.TimePeriod")
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) whose IUS, area and time period have values from more than one
        ''' source, for the indicators or IUS, quoted time periods and areas given. With
        ''' p_MostRecent only the latest time period of each IUS and area.
        ''' </summary>
        Public Function Data_GetIUSTimePeriodAreaWithMultipleSources(ByVal p_IndicatorNIds As String, ByVal p_IUSNIds As String, ByVal p_TimePeriods As String, _
                                                                     ByVal p_AreaNIds As String, ByVal p_MostRecent As Boolean) As DataView
            Dim sSQL As String = DataSelect() & InFilter("IUS.Indicator_NId", p_IndicatorNIds) & InFilter("D.IUSNId", p_IUSNIds) & _
                InFilter("T.TimePeriod", p_TimePeriods) & InFilter("D.Area_NId", p_AreaNIds) & _
                " AND EXISTS (SELECT D2.Data_NId FROM " & Tbl("Data") & " D2 WHERE D2.IUSNId = D.IUSNId AND D2.Area_NId = D.Area_NId" & _
                " AND D2.TimePeriod_NId = D.TimePeriod_NId AND D2.Source_NId <> D.Source_NId)"
            If p_MostRecent Then sSQL &= LatestOnly(InFilter("T2.TimePeriod", p_TimePeriods))
            Return GetDataView(sSQL & " ORDER BY IUS.Indicator_NId, D.IUSNId, A.Area_Name, T.TimePeriod, SR.IC_Name")
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) of the selection in the latest time period that each IUS and
        ''' area has, recommended source first. p_ExcludeYear2015 leaves out periods starting
        ''' with 2015; a non-blank p_ICType keeps the IUS filed under a classification of that
        ''' type (e.g. "GL"). Paged unless p_SupressPaging.
        ''' </summary>
        Public Function Data_GetMostRecentWithRecommendedSource(Optional ByVal p_SupressPaging As Boolean = False, Optional ByVal p_ExcludeYear2015 As Boolean = False, _
                                                                Optional ByVal p_ICType As String = "") As DataView
            Dim sExclude As String = IIf(p_ExcludeYear2015, " AND T.TimePeriod NOT LIKE '2015%'", "").ToString
            Dim sSQL As String = DataSelect() & SelectedIUSFilter("D") & InFilter("D.Area_NId", moUserSelections.Areas) & _
                InFilter("D.TimePeriod_NId", moUserSelections.Time) & sExclude & _
                LatestOnly(sExclude.Replace("T.", "T2.") & InFilter("D2.TimePeriod_NId", moUserSelections.Time))
            Dim oValues As New ArrayList
            If p_ICType.Trim.Length > 0 Then
                oValues.Add(p_ICType)
                sSQL &= " AND D.IUSNId IN (SELECT ICI2.IUSNId FROM " & Tbl("Indicator_Classifications_IUS") & " ICI2 INNER JOIN " & _
                    TblL("Indicator_Classifications") & " IC2 ON IC2.IC_NId = ICI2.IC_NId WHERE IC2.IC_Type = @p0)"
            End If
            sSQL &= " ORDER BY IUS.Indicator_NId, D.IUSNId, A.Area_Name, ICI.RecommendedSource DESC, SR.IC_Name"
            Return Page(GetDataTable(sSQL, oValues.ToArray()), p_SupressPaging)
        End Function

        ''' <summary>
        ''' The data values of one IUS in one area from p_TimePeriod1 to p_TimePeriod2, largest
        ''' value first (smallest first unless p_OrderByDesc). Values that are not numbers are
        ''' left out. Column 0 is Data_Value.
        ''' </summary>
        Public Function MAXDataValue_Between_Two_Years(ByVal p_IUSNId As String, ByVal p_AreaNId As String, ByVal p_TimePeriod1 As String, _
                                                       ByVal p_TimePeriod2 As String, Optional ByVal p_OrderByDesc As Boolean = True) As DataView
            Dim dtData As DataTable = GetDataTable("SELECT D.Data_Value, T.TimePeriod FROM " & Tbl("Data") & " D INNER JOIN " & Tbl("TimePeriod") & _
                " T ON T.TimePeriod_NId = D.TimePeriod_NId WHERE D.IUSNId = @p0 AND D.Area_NId = @p1 AND T.TimePeriod >= @p2 AND T.TimePeriod <= @p3", _
                CInt(p_IUSNId), CInt(p_AreaNId), p_TimePeriod1, p_TimePeriod2)
            dtData.Columns.Add("Value", GetType(Double))
            For Each drData As DataRow In dtData.Rows
                If IsNumeric(drData("Data_Value")) Then drData("Value") = CDbl(drData("Data_Value"))
            Next
            Return New DataView(dtData, "Value IS NOT NULL", "Value " & IIf(p_OrderByDesc, "DESC", "ASC").ToString, DataViewRowState.CurrentRows)
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) of the selected IUS (or indicators), areas and time periods.
        ''' With p_NIdsOnly only the Data_NId column.
        ''' </summary>
        Public Function Data_CAPGetFilteredDataView_Fast_NEW(ByVal p_NIdsOnly As Boolean) As DataView
            Dim sSQL As String = DataSelect() & SelectedIUSFilter("D") & InFilter("D.Area_NId", moUserSelections.Areas) & _
                InFilter("D.TimePeriod_NId", moUserSelections.Time) & " ORDER BY IUS.Indicator_NId, D.IUSNId, T.TimePeriod"
            If p_NIdsOnly Then sSQL = sSQL.Replace("SELECT " & DATA_COLUMNS, "SELECT D.Data_NId")
            Return GetDataView(sSQL)
        End Function

        ''' <summary>
        ''' Data rows (DATA_COLUMNS) of the indicators and areas (and the time period NIds and IUS
        ''' when given), latest time period first. p_ExcludeYear2015 leaves out periods starting
        ''' with 2015.
        ''' </summary>
        Public Function Data_CAPGetLatestAsPerYear(ByVal p_IndicatorNIds As String, ByVal p_AreaNIds As String, Optional ByVal p_TimePeriodNIds As String = "", _
                                                   Optional ByVal p_IUSNIds As String = "", Optional ByVal p_ExcludeYear2015 As Boolean = False) As DataView
            Return GetDataView(DataSelect() & InFilter("IUS.Indicator_NId", p_IndicatorNIds) & InFilter("D.Area_NId", p_AreaNIds) & _
                InFilter("D.TimePeriod_NId", p_TimePeriodNIds) & InFilter("D.IUSNId", p_IUSNIds) & _
                IIf(p_ExcludeYear2015, " AND T.TimePeriod NOT LIKE '2015%'", "").ToString & _
                " ORDER BY T.TimePeriod DESC, ICI.RecommendedSource DESC, SR.IC_Name")
        End Function
#End Region

#Region "Private"
        ''' <summary>Table name with the data prefix.</summary>
        Private Function Tbl(ByVal p_Table As String) As String
            Return moUserSelections.DataPrefix & p_Table
        End Function

        ''' <summary>Language table name: prefix, table, language suffix.</summary>
        Private Function TblL(ByVal p_Table As String) As String
            Return moUserSelections.DataPrefix & p_Table & moUserSelections.DefaultLanguage
        End Function

        Private Function IUSJoins() As String
            Return Tbl("Indicator_Unit_Subgroup") & " IUS INNER JOIN " & TblL("Indicator") & " I ON I.Indicator_NId = IUS.Indicator_NId INNER JOIN " & _
                TblL("Unit") & " U ON U.Unit_NId = IUS.Unit_NId INNER JOIN " & TblL("Subgroup_Vals") & " S ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId"
        End Function

        ''' <summary>SELECT DATA_COLUMNS FROM the data and its joins WHERE 1 = 1; callers add AND ...</summary>
        Private Function DataSelect() As String
            Return "SELECT " & DATA_COLUMNS & " FROM " & Tbl("Data") & " D INNER JOIN " & Tbl("Indicator_Unit_Subgroup") & " IUS ON IUS.IUSNId = D.IUSNId" & _
                " INNER JOIN " & TblL("Indicator") & " I ON I.Indicator_NId = IUS.Indicator_NId" & _
                " INNER JOIN " & TblL("Unit") & " U ON U.Unit_NId = IUS.Unit_NId" & _
                " INNER JOIN " & TblL("Subgroup_Vals") & " S ON S.Subgroup_Val_NId = IUS.Subgroup_Val_NId" & _
                " INNER JOIN " & Tbl("TimePeriod") & " T ON T.TimePeriod_NId = D.TimePeriod_NId" & _
                " INNER JOIN " & TblL("Area") & " A ON A.Area_NId = D.Area_NId" & _
                " INNER JOIN " & TblL("Indicator_Classifications") & " SR ON SR.IC_NId = D.Source_NId" & _
                " LEFT JOIN " & Tbl("Indicator_Classifications_IUS") & " ICI ON ICI.IC_NId = D.Source_NId AND ICI.IUSNId = D.IUSNId" & _
                " LEFT JOIN " & TblL("FootNote") & " FN ON FN.FootNote_NId = D.FootNote_NId" & _
                " WHERE 1 = 1"
        End Function

        ''' <summary>
        ''' Keeps the data rows in the latest time period of their IUS and area, among the periods
        ''' that p_Limit (conditions on D2 and T2) leaves.
        ''' </summary>
        Private Function LatestOnly(ByVal p_Limit As String) As String
            Return " AND NOT EXISTS (SELECT D2.Data_NId FROM " & Tbl("Data") & " D2 INNER JOIN " & Tbl("TimePeriod") & _
                " T2 ON T2.TimePeriod_NId = D2.TimePeriod_NId WHERE D2.IUSNId = D.IUSNId AND D2.Area_NId = D.Area_NId AND T2.TimePeriod > T.TimePeriod" & p_Limit & ")"
        End Function

        ''' <summary>
        ''' Limits data (alias p_Alias with an IUSNId column) to the selection: the selected IUS,
        ''' or every IUS of the selected indicators. No limit when nothing is selected.
        ''' </summary>
        Private Function SelectedIUSFilter(ByVal p_Alias As String) As String
            If CleanList(moUserSelections.Indicators).Length = 0 Then Return ""
            If moUserSelections.ShowIUS Then
                Return " AND " & InList(p_Alias & ".IUSNId", moUserSelections.Indicators)
            Else
                Return " AND " & p_Alias & ".IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Unit_Subgroup") & " WHERE " & _
                    InList("Indicator_NId", moUserSelections.Indicators) & ")"
            End If
        End Function

        ''' <summary>A time period limit: NIds, or quoted period texts ("'2005','2006'").</summary>
        Private Function TimeFilter(ByVal p_TimePeriods As String) As String
            If CleanList(p_TimePeriods).StartsWith("'") Then
                Return InFilter("T.TimePeriod", p_TimePeriods)
            Else
                Return InFilter("D.TimePeriod_NId", p_TimePeriods)
            End If
        End Function

        ''' <summary>
        ''' A GId limit: a quoted list goes into IN (...) as given, a single GId is a parameter
        ''' added to p_Values; blank gives no limit.
        ''' </summary>
        Private Function GIdFilter(ByVal p_Column As String, ByVal p_GIds As String, ByVal p_Values As ArrayList) As String
            Dim sGIds As String = p_GIds.Trim
            If sGIds.Length = 0 Then Return ""
            If sGIds.StartsWith("'") Then Return InFilter(p_Column, sGIds)
            p_Values.Add(sGIds)
            Return " AND " & p_Column & " = @p" & (p_Values.Count - 1).ToString
        End Function

        ''' <summary>
        ''' "LOWER(column) LIKE @pN", with ContainsValue's value: the searches ignore case on every
        ''' server type, as LIKE alone does on Access, SQL Server and MySQL but not on PostgreSQL.
        ''' </summary>
        Private Shared Function LikeCondition(ByVal p_Column As String, ByVal p_Parameter As Integer) As String
            Return "LOWER(" & p_Column & ") LIKE @p" & p_Parameter.ToString
        End Function

        ''' <summary>"%text%" in lower case, the value of a LikeCondition.</summary>
        Private Shared Function ContainsValue(ByVal p_Text As String) As String
            Return "%" & p_Text.ToLower & "%"
        End Function

        ''' <summary>" AND column IN (list)", or nothing for a blank list.</summary>
        Private Function InFilter(ByVal p_Column As String, ByVal p_List As String) As String
            If CleanList(p_List).Length = 0 Then Return ""
            Return " AND " & InList(p_Column, p_List)
        End Function

        ''' <summary>"column IN (list)"; a blank list matches nothing.</summary>
        Private Function InList(ByVal p_Column As String, ByVal p_List As String) As String
            Dim sList As String = CleanList(p_List)
            If sList.Length = 0 Then Return "1 = 0"
            Return p_Column & " IN (" & sList & ")"
        End Function

        ''' <summary>The list without empty entries ("1,,2," gives "1,2").</summary>
        Private Shared Function CleanList(ByVal p_List As String) As String
            If p_List Is Nothing Then Return ""
            Dim oItems As New ArrayList
            For Each sItem As String In p_List.Split(","c)
                If sItem.Trim.Length > 0 Then oItems.Add(sItem.Trim)
            Next
            Return String.Join(",", CType(oItems.ToArray(GetType(String)), String()))
        End Function

        Private Function AreaOrder() As String
            Return IIf(moUserSelections.SortByAreaID, " ORDER BY A.Area_ID", " ORDER BY A.Area_Name").ToString
        End Function

        Private Shared Function SortDirection(ByVal p_OrderBy As String) As String
            Return IIf(p_OrderBy.Trim.ToUpper = "DESC", "DESC", "ASC").ToString
        End Function

        ''' <summary>IC_Type code of a ClassificationType value.</summary>
        Private Shared Function ICType(ByVal p_Classification As Integer) As String
            Select Case CType(p_Classification, ClassificationType)
                Case ClassificationType.Goal
                    Return "GL"
                Case ClassificationType.Framework
                    Return "CF"
                Case ClassificationType.Theme
                    Return "TH"
                Case ClassificationType.Source
                    Return "SR"
                Case ClassificationType.Institution
                    Return "IT"
                Case ClassificationType.Convention
                    Return "CV"
                Case Else
                    Return "SC"
            End Select
        End Function

        ''' <summary>
        ''' p_NId and the classifications below it (every classification of the type for -1),
        ''' as an NId list.
        ''' </summary>
        Private Function GetICSubTree(ByVal p_ICType As String, ByVal p_NId As Integer) As String
            Dim dtIC As DataTable = GetDataTable("SELECT IC_NId, IC_Parent_NId FROM " & TblL("Indicator_Classifications") & " WHERE IC_Type = @p0", p_ICType)
            Return SubTree(dtIC, "IC_NId", "IC_Parent_NId", p_NId, p_NId <> -1)
        End Function

        ''' <summary>The areas below p_NId (and p_NId itself when p_Include), as an NId list.</summary>
        Private Function GetAreaSubTree(ByVal p_NId As Integer, ByVal p_Include As Boolean) As String
            Dim dtArea As DataTable = GetDataTable("SELECT Area_NId, Area_Parent_NId FROM " & TblL("Area"))
            Return SubTree(dtArea, "Area_NId", "Area_Parent_NId", p_NId, p_Include)
        End Function

        Private Shared Function SubTree(ByVal p_Table As DataTable, ByVal p_NIdColumn As String, ByVal p_ParentColumn As String, _
                                        ByVal p_NId As Integer, ByVal p_Include As Boolean) As String
            Dim oFound As New ArrayList
            Dim oQueue As New Queue
            If p_Include Then oFound.Add(p_NId.ToString)
            oQueue.Enqueue(p_NId)
            While oQueue.Count > 0
                Dim iParent As Integer = CInt(oQueue.Dequeue())
                For Each drRow As DataRow In p_Table.Rows
                    If CInt(drRow(p_ParentColumn)) = iParent AndAlso Not oFound.Contains(drRow(p_NIdColumn).ToString) Then
                        oFound.Add(drRow(p_NIdColumn).ToString)
                        oQueue.Enqueue(CInt(drRow(p_NIdColumn)))
                    End If
                Next
            End While
            Return String.Join(",", CType(oFound.ToArray(GetType(String)), String()))
        End Function

        ''' <summary>
        ''' One page (UserSelections.PageNumber, PageSize rows) of p_Table unless p_SupressPaging,
        ''' and the paging properties for it.
        ''' </summary>
        Private Function Page(ByVal p_Table As DataTable, ByVal p_SupressPaging As Boolean) As DataView
            Dim iPageSize As Integer = moUserSelections.PageSize
            miRecords = p_Table.Rows.Count
            mbPagingRequired = Not p_SupressPaging AndAlso iPageSize > 0 AndAlso miRecords > iPageSize
            miPages = IIf(iPageSize > 0, CInt(Math.Ceiling(miRecords / Math.Max(iPageSize, 1))), 1)
            If mbPagingRequired Then
                Dim iFirst As Integer = (Math.Max(moUserSelections.PageNumber, 1) - 1) * iPageSize
                For iRow As Integer = p_Table.Rows.Count - 1 To 0 Step -1
                    If iRow < iFirst OrElse iRow >= iFirst + iPageSize Then p_Table.Rows.RemoveAt(iRow)
                Next
            End If
            Return p_Table.DefaultView
        End Function

        Private Function GetDataView(ByVal p_SQL As String, ByVal ParamArray p_Values() As Object) As DataView
            Return GetDataTable(p_SQL, p_Values).DefaultView
        End Function

        ''' <summary>
        ''' Runs p_SQL on the selected database with p_Values as @p0, @p1, ... and reads the rows
        ''' into a table. Boolean columns (and RecommendedSource, whatever the provider makes of it)
        ''' come back as Boolean, False for a missing value.
        ''' </summary>
        Private Function GetDataTable(ByVal p_SQL As String, ByVal ParamArray p_Values() As Object) As DataTable
            Dim dtResult As New DataTable
            With moUserSelections
                Using oDB As New DI5_DB.DataBase(CType(.ServerType, DI5_DB.DBServerType), .DbName, .Password, .DBSource, .UserName)
                    Using oCommand As Common.DbCommand = oDB.GetConnection().CreateCommand()
                        oCommand.CommandText = p_SQL
                        For iValue As Integer = 0 To p_Values.Length - 1
                            Dim oParameter As Common.DbParameter = oCommand.CreateParameter()
                            oParameter.ParameterName = "@p" & iValue.ToString
                            oParameter.Value = p_Values(iValue)
                            oCommand.Parameters.Add(oParameter)
                        Next
                        Using oReader As Common.DbDataReader = oCommand.ExecuteReader()
                            For iColumn As Integer = 0 To oReader.FieldCount - 1
                                Dim oType As Type = oReader.GetFieldType(iColumn)
                                If oReader.GetName(iColumn).ToLower = "recommendedsource" Then oType = GetType(Boolean)
                                dtResult.Columns.Add(oReader.GetName(iColumn), oType)
                            Next
                            Dim oRow(oReader.FieldCount - 1) As Object
                            While oReader.Read()
                                For iColumn As Integer = 0 To oReader.FieldCount - 1
                                    oRow(iColumn) = oReader.GetValue(iColumn)
                                    If dtResult.Columns(iColumn).DataType Is GetType(Boolean) Then
                                        oRow(iColumn) = Not IsDBNull(oRow(iColumn)) AndAlso CBool(oRow(iColumn))
                                    End If
                                Next
                                dtResult.Rows.Add(oRow)
                            End While
                        End Using
                    End Using
                End Using
            End With
            Return dtResult
        End Function
#End Region

    End Class

End Namespace
