' Subgroup value element; its Name and Gid, read by Report, come from DIElement.
#Region "SubgroupVal"

<Serializable()> Public Class SubgroupVal : Inherits DIElement


    Public Sub New()
        MyBase.new()
    End Sub

End Class

#End Region
