Imports System.Data

''' <summary>
''' This is a thin wrapper over QueryBase that is built from one UserSelections object. Every method
''' passes its arguments through unchanged.
''' </summary>
<Serializable()>
Public Class DataHelper

    ''' <summary>
    ''' QueryBase is not serialized, so after deserialization Queries is Nothing until setQueryBase
    ''' rebuilds it from userSelection.
    ''' </summary>
    <NonSerialized()>
    Private Queries As Galtario.Userinterface.Queries.QueryBase
    Public userSelection As Galtario.Userinterface.Queries.UserSelections

    ''' <summary>
    ''' Only code inside the class can create an instance without a selection.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Sub New(ByVal userSelection As Galtario.Userinterface.Queries.UserSelections)
        Me.userSelection = userSelection
        ' SortByAreaID is turned off on the selection passed in, before QueryBase is created from
        ' it. Every query built here sees that setting.
        Me.userSelection.SortByAreaID = False
        Queries = New Galtario.Userinterface.Queries.QueryBase(Me.userSelection)
    End Sub
    ''' <summary>
    ''' Call this after deserializing, or after replacing userSelection, so that queries use the
    ''' current selection.
    ''' </summary>
    Public Sub setQueryBase()
        Queries = New Galtario.Userinterface.Queries.QueryBase(userSelection)
        Queries.UserSelections = Me.userSelection
    End Sub
#Region "Public methods"

#Region "Time"

    ''' <summary>
    ''' If DIException.ThrowException returns, the method yields Nothing. Some wrappers return
    ''' Nothing on failure and others return an empty DataView, so callers need to check for both.
    ''' </summary>
    Public Function GetTimePeriods() As DataView
        Try
            Return Queries.Time_GetAvailable()
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetTimeSelections(ByVal nids As String) As DataView
        Try
            Return Queries.Time_GetSelections(nids)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetTimeByPeriod(ByVal timeperiod As String) As DataView
        Try
            Return Queries.Time_GetByPeriod(timeperiod)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

#End Region

#Region "Indicators"

    Public Function getSelectedIndicator(Optional ByVal applySorting As Boolean = True) As DataView
        Try
            Return Queries.Indicator_GetSelections("", applySorting)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function getSelectedIndicatorsGid() As DataView
        Try
            Return Queries.MDG_GetDistinctIndicatorWGid()
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unit and subgroup GIDs and sort order are left blank, so the match is on the indicator GID
    ''' alone.
    ''' </summary>
    Public Function GetIUSAgainstIndicator(ByVal sIndicator_Gid As String) As DataView
        Try
            Return Queries.MDG_Get_IUS_GIds(sIndicator_Gid, "", "", "")
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    Public Function GetGIDAgainstIUSNID(ByVal IUSNid As String) As DataView
        Try
            Return Queries.MDG_GetGIdsAgainstIUSNID(IUSNid)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    ''' <summary>
    ''' Results come in descending order unless sOrderBy says otherwise.
    ''' </summary>
    Public Function GetTimeBetweenDataView(ByVal sTime1 As String, ByVal sTime2 As String, Optional ByVal sOrderBy As String = "DESC") As DataView
        Try
            Return Queries.Time_Between(sTime1, sTime2, sOrderBy)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function
    Public Function GetRecommendSourceDataView(ByVal sAreaNids As String, Optional ByVal sTimeperiodNids As String = "") As DataView
        Dim p_NIDs As String = ""
        Try
            Return Queries.CAP_GetRecommendSource(sAreaNids, sTimeperiodNids)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function
    Public Function GetDataForSelectedIUS(ByVal Area_Nids As String, Optional ByVal TimePeriod_Nids As String = "", Optional ByVal IUSNid As String = "", Optional ByVal GetGids As Boolean = False, Optional ByVal sTimeperiods As String = "") As DataView
        Try
            Return Queries.MDG_GetDataForSelectedIUS(Area_Nids, TimePeriod_Nids, IUSNid, GetGids, sTimeperiods)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    Public Function GetFootnote(ByVal footnoteNid As String) As DataView
        Try
            Return Queries.GetFootNote(footnoteNid)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function


    Public Function GetDistinctFootnotes() As DataView
        Try
            Return Queries.GetDistinctFootnote_NIDs()
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function
#End Region

#Region "Area"

    Public Function getSelectedArea(ByVal areaNids As String) As DataView
        Try
            Return Queries.Area_GetSelections(areaNids)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    Public Function GetAreaDistinct(Optional ByVal p_NIDs As String = "") As DataView
        Try
            Return Queries.Area_GetDistinct(p_NIDs)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function getAreaByGID(ByVal AreaGID As String) As DataView
        Try
            Return Queries.Area_GetByAreaGId(AreaGID)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    Public Function getAreaByID(ByVal AreaID As String) As DataView
        Try
            Return Queries.Area_GetByAreaId(AreaID)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    ''' <summary>
    ''' Reads the first column of the first row as an integer. A failed query or a value that cannot
    ''' be converted, such as a null, gives 0 once ThrowException returns.
    ''' </summary>
    Public Function MaxAreasAvailable() As Integer
        Dim numAreas As Integer = 0
        Try
            numAreas = CInt(Queries.Area_GetMaxLevel()(0)(0))

            Return numAreas
        Catch ex As Exception
            DIException.ThrowException(ex)

            numAreas = 0
            Return numAreas
        End Try
    End Function

    Public Function GetAreaTreeNodes(ByVal p_Parent_Nid As Integer) As DataView


        Try
            Return Queries.Area_GetTreeNodes(p_Parent_Nid)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetAreaAvailable(ByVal p_Parent_Nid As Integer) As DataView
        Try
            Return Queries.Area_GetAvailable(p_Parent_Nid)
        Catch ex As Exception

            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' All flags are passed straight through. With the defaults, areas are auto-selected with
    ''' inclusion kept, indicators and time both used, and no name filter.
    ''' </summary>
    Public Function GetAreaAutoSelect(ByVal p_Parent_Nid As Integer, _
                                      ByVal p_CurrentLevel As Integer, _
                                      ByVal p_RequiredLevel As Integer, _
                                      Optional ByVal p_AutoSelect As Boolean = True, _
                                      Optional ByVal p_SupressInclusion As Boolean = False, _
                                      Optional ByVal p_UseIndicators As Boolean = True, _
                                      Optional ByVal p_UseTime As Boolean = True, Optional ByVal p_sAreaLike As String = "") As DataView

        Try
            Return Queries.Area_GetAutoSelect(p_Parent_Nid, _
                                              p_CurrentLevel, _
                                              p_RequiredLevel, _
                                              p_AutoSelect, _
                                              p_SupressInclusion, _
                                              p_UseIndicators, _
                                              p_UseTime, p_sAreaLike)
        Catch ex As Exception

            DIException.ThrowException(ex)
            Return Nothing

        End Try

    End Function

#End Region


#Region "Indicators"


    Public Function GetIndicatorTreeNodes(ByVal p_Classification As Integer, ByVal p_ParentNId As Integer) As DataView

        Try
            Return Queries.Indicator_GetTreeNodes(p_Classification, p_ParentNId)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing

        End Try

    End Function


    Public Function GetIndicatorAvailable(ByVal p_NID As Integer, ByVal p_SupressPaging As Boolean, ByVal p_Classification As Integer) As DataView

        Try
            Return Queries.CAP_Indicator_GetAvailable(p_NID, p_SupressPaging, p_Classification)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing

        End Try

    End Function

#End Region

#Region "IUS"

    Public Function GetIUS(Optional ByVal sGID As String = "", Optional ByVal sUnitGID As String = "", Optional ByVal sSubgroupGID As String = "", Optional ByVal sItmSortOrder As String = "") As DataView
        Try
            Return Queries.MDG_Get_IUS_GIds(sGID, sUnitGID, sSubgroupGID, sItmSortOrder)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetIndicatorByGid(Optional ByVal p_GIDs As String = "") As DataView

        Try
            Return Queries.MDG_Indicator_GetByGid(p_GIDs)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try

    End Function

    Public Function GetIUSByGIDS(Optional ByVal bGIds As Boolean = True, Optional ByVal sIndGId As String = "", _
                                Optional ByVal sUnitGId As String = "", Optional ByVal sSubGId As String = "") As DataView
        Try
            Return Queries.GetIUSGIDS(bGIds, sIndGId, sUnitGId, sSubGId)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Data"

    ''' <summary>
    ''' By default, paging is kept, 2015 is included, and there is no classification type filter.
    ''' </summary>
    Public Function GetMRDWithRecommendedSource(Optional ByVal supressPaging As Boolean = False, Optional ByVal excludeYear2015 As Boolean = False, Optional ByVal icType As String = "") As DataView

        Try
            Return Queries.Data_GetMostRecentWithRecommendedSource(supressPaging, excludeYear2015, icType)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    ''' <summary>
    ''' Rows are ordered descending unless orderByDesc is False.
    ''' </summary>
    Public Function GetMaxDataValueBetweenTwoYears(iusNid As String, areaNid As String, timeperiod1 As String,
                                                   timeperiod2 As String, Optional orderByDesc As Boolean = True) As DataView
        Try
            Return Queries.MAXDataValue_Between_Two_Years(iusNid, areaNid, timeperiod1, timeperiod2, orderByDesc)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    Public Function CAP_GetData() As DataView
        Try
            Return Queries.Data_CAPGetFilteredDataView_Fast_NEW(False) 'False to get all the columns
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function


    Public Function CAP_GetICName(ByVal p_IndNId As String, ByVal p_Level As Integer, ByVal p_Classification As String) As DataView
        Try
            Return Queries.GetCAPICName(p_IndNId, p_Level, p_Classification)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function

    ''' <summary>
    ''' Every time filter defaults to blank, and 2015 is included unless ExcludeYear2015 is set.
    ''' </summary>
    Public Function CAP_GetMRD(ByVal Indicator_Nids As String, ByVal Area_Nids As String, Optional ByVal TimePeriod_Nids As String = "", Optional ByVal IUSNid As String = "", Optional ByVal ExcludeYear2015 As Boolean = False) As DataView
        Try

            Return Queries.Data_CAPGetLatestAsPerYear(Indicator_Nids, Area_Nids, TimePeriod_Nids, IUSNid, ExcludeYear2015)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function
    ''' <summary>
    ''' By default, only areaNids filters the rows, and they are neither ordered by IUS nor given
    ''' GID columns.
    ''' </summary>
    Public Function CAP_GetDataView(ByVal areaNids As String, Optional ByVal iusNids As String = "",
                               Optional ByVal timeperiods As String = "", Optional ByVal orderbyIUS As Boolean = False, Optional ByVal getGIDs As Boolean = False) As DataView

        Try

            Return Queries.CAP_GetDataView(areaNids, iusNids, timeperiods, orderbyIUS, getGIDs)
        Catch ex As Exception
            DIException.ThrowException(ex)
            Return New DataView()
        End Try
    End Function


#End Region
#End Region
End Class
