' Unit element; its Name and Gid, read by Report, come from DIElement.
Imports System.Drawing


#Region "Unit"

<Serializable()> Public Class Unit : Inherits DIElement

    Public Sub New()
        MyBase.new()
    End Sub

End Class

#End Region
