Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>The queries the main program's start and home page call by name (ExecuteMethod).</summary>
    Partial Public Class QueryBase

#Region "Free text search"
        ''' <summary>
        ''' The data rows whose indicator, unit, subgroup, area or time period holds p_SearchText
        ''' (without regard to case): the free-text search of the home page and the data view.
        ''' </summary>
        Public Function Data_GetFreeTextSearch(ByVal p_SearchText As String) As DataView
            Dim sLike As String = "%" & p_SearchText.Trim.ToLower & "%"
            Return GetDataView(DataSelect() & " AND (LOWER(I.Indicator_Name) LIKE @p0 OR LOWER(U.Unit_Name) LIKE @p1" & _
                " OR LOWER(S.Subgroup_Val) LIKE @p2 OR LOWER(A.Area_Name) LIKE @p3 OR LOWER(T.TimePeriod) LIKE @p4)", _
                sLike, sLike, sLike, sLike, sLike)
        End Function
#End Region

    End Class

End Namespace
