''' <summary>
''' Pairs a starting and an ending Timeperiod; Report maps each selected time period to one of
''' these, and getConcatenatedTimeRange reads From before To. The private parameterless constructor
''' forces both ends through the public constructor, though the public fields remain writable.
''' </summary>
<Serializable()> Public Class TimeRange
    Public _fromTimeperiod As Timeperiod
    Public _toTimeperiod As Timeperiod

#Region "properties"
    ReadOnly Property FromTimeperiod() As Timeperiod
        Get
            Return Me._fromTimeperiod
        End Get
    End Property

    ReadOnly Property ToTimeperiod() As Timeperiod
        Get
            Return Me._toTimeperiod
        End Get
    End Property
#End Region


    Private Sub New()

    End Sub

    Public Sub New(ByVal fromTimeperiod As Timeperiod, ByVal toTimeperiod As Timeperiod)
        Me._fromTimeperiod = fromTimeperiod
        Me._toTimeperiod = toTimeperiod
    End Sub

End Class
