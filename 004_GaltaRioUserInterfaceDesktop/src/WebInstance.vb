' Holds a method name and its argument array, and builds argument arrays that carry the current
' user selection ahead of a method's own arguments. AppendAttribs reads the shared goUserSelection
' object at call time, so the values it packs are whatever that selection holds then.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UTILITY_BAL
Imports GaltaRio.Lib.DI_LibDAL.UTILITY_DAL

Public Class WebInstance
    Private m_MethodName As String
    Private m_Params() As Object

    ''' <summary>
    ''' Stores the caller's array reference as given, not a copy.
    ''' </summary>
    Public Sub New(ByVal p_MethodName As String, ByVal p_Params() As Object)
        m_MethodName = p_MethodName
        m_Params = p_Params
    End Sub

    Private Function AppendAttribs(ByVal p_MethodAttribs() As Object) As Object()
        Dim returnAttribs() As Object
        ' ReDim takes an upper bound, so 3 method arguments give indices 0 to 30 (31 slots). A
        ' Nothing argument array fails here on Length.
        ReDim returnAttribs(28 + p_MethodAttribs.Length - 1)
        ' Slots 0 to 27 have fixed positions, so any reader of this array depends on this exact
        ' order.
        returnAttribs(0) = goUserSelection.Areas
        returnAttribs(1) = goUserSelection.DataGroupID
        returnAttribs(2) = goUserSelection.DataPrefix
        returnAttribs(3) = goUserSelection.DbName
        returnAttribs(4) = goUserSelection.DBSource
        returnAttribs(5) = goUserSelection.DefaultLanguage
        returnAttribs(6) = goUserSelection.FilterBySource
        returnAttribs(7) = goUserSelection.FilterBySubgroup
        returnAttribs(8) = goUserSelection.FilterByUnit
        returnAttribs(9) = goUserSelection.Filters
        returnAttribs(10) = goUserSelection.FilterType
        returnAttribs(11) = goUserSelection.Indicators
        returnAttribs(12) = goUserSelection.NormalDeleted
        returnAttribs(13) = goUserSelection.PageAfter
        returnAttribs(14) = goUserSelection.PageNumber
        returnAttribs(15) = goUserSelection.PageSize
        returnAttribs(16) = goUserSelection.Password
        returnAttribs(17) = goUserSelection.SelectedDbName
        returnAttribs(18) = goUserSelection.ServerType
        returnAttribs(19) = goUserSelection.ShowIUS
        returnAttribs(20) = goUserSelection.Sort
        returnAttribs(21) = goUserSelection.SortByAreaID
        returnAttribs(22) = goUserSelection.SourceDeleted
        returnAttribs(23) = goUserSelection.StoragePath
        returnAttribs(24) = goUserSelection.SubgroupDeleted
        returnAttribs(25) = goUserSelection.Time
        returnAttribs(26) = goUserSelection.UnitDeleted
        returnAttribs(27) = goUserSelection.UserName

        Dim i As Integer
        Dim j As Integer
        ' i starts at zero by default, so source index i maps to target j = i + 28. With no method
        ' arguments, the loop does not run and only the 28 selection values return.
        For j = 28 To p_MethodAttribs.Length + 28 - 1
            returnAttribs(j) = p_MethodAttribs(i)
            i += 1
        Next j
        Return returnAttribs
    End Function

End Class
