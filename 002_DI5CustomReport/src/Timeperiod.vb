' A time period's Nid and display Value; without an Equals override, dictionary keys compare by
' reference.
#Region "Timeperiod"

<Serializable()> Public Class Timeperiod
    Public Value As String = String.Empty
    Public Nid As Integer = 0

    Public Sub New(ByVal nid As Integer, ByVal value As String)
        MyBase.new()
        Me.Nid = nid
        Me.Value = value
    End Sub
End Class

#End Region
