' Carries one data value with its IUS, area, time period, IcName, data NID and a recommended flag.
' All values come through the ten-argument constructor. Afterwards only AreaGid, AreaId and
' RecommendedSource have setters, but _areaName and _timeperiod are public fields and can also be
' changed. Report.getSelectedSources builds its keys from IUSNid, Timeperiod and AreaName and
' stores IcName.
#Region " Source "

<Serializable()> Public Class Source

    Private _IUSNid As Integer
    Private _IUSGid As String
    ''' <summary>
    ''' Public, unlike the other fields, so the read-only AreaName can still change through it;
    ''' getSelectedSources puts this value into its key.
    ''' </summary>
    Public _areaName As String
    Public _timeperiod As String
    Private _areaGid As String
    Private _areaId As String
    Private _recommendedSource As Boolean
    Private _icName As String
    Private _dataNid As Integer
    Private _dataValue As String

#Region "properties"
    ReadOnly Property IUSNid() As Integer
        Get
            Return _IUSNid
        End Get
    End Property

    ReadOnly Property IUSGid() As String
        Get
            Return _IUSGid
        End Get
    End Property


    ReadOnly Property AreaName() As String
        Get
            Return Me._areaName
        End Get
    End Property

    ReadOnly Property Timeperiod() As String
        Get
            Return Me._timeperiod
        End Get
    End Property

    Property AreaGid() As String
        Get
            Return Me._areaGid
        End Get
        Set(ByVal Value As String)
            Me._areaGid = Value
        End Set
    End Property

    Property AreaId() As String
        Get
            Return Me._areaId
        End Get
        Set(ByVal Value As String)
            Me._areaId = Value
        End Set
    End Property


    Property RecommendedSource() As Boolean
        Get
            Return Me._recommendedSource
        End Get
        Set(ByVal Value As Boolean)
            Me._recommendedSource = Value
        End Set
    End Property

    ReadOnly Property IcName() As String
        Get
            Return Me._icName
        End Get
    End Property

    ReadOnly Property DataNid() As Integer
        Get
            Return Me._dataNid
        End Get
    End Property


    ReadOnly Property DataValue() As String
        Get
            Return (Me._dataValue)
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Private, so outside code can't create a Source without supplying all ten values.
    ''' </summary>
    Private Sub New()
    End Sub



    ''' <summary>
    ''' The parameter order is areaName, areaID, areaGid, then timeperiod. Callers passing strings
    ''' by position must follow it, since swapping the ID and the GID still compiles.
    ''' </summary>
    Sub New(ByVal IUSNid As Integer, ByVal IUSGid As String, ByVal areaName As String, ByVal areaID As String, ByVal areaGid As String, _
     ByVal timeperiod As String, ByVal icName As String, ByVal dataNid As Integer, _
     ByVal dataValue As String, ByVal recommendedSource As Boolean)
        _IUSNid = IUSNid
        _IUSGid = IUSGid
        _areaName = areaName
        _areaId = areaID
        _areaGid = areaGid
        _timeperiod = timeperiod
        _icName = icName
        _dataNid = dataNid
        _dataValue = dataValue
        _recommendedSource = recommendedSource
    End Sub


End Class
#End Region
