''' <summary>
''' Holds serializable data carriers for the report: areas, named elements with a GID and NID, and
''' IUS combinations built from an indicator, a unit and a subgroup value, plus a helper for
''' rethrowing and logging exceptions. Indicator takes its fields from the abstract DIElement. IUS
''' either wraps an indicator alone, using its GID as the IUS GID, or joins all three GIDs with a
''' fixed delimiter. Area and IUS have private parameterless constructors, so outside code must
''' supply their values when creating them.
''' </summary>
<Serializable()> _
Public Class Area
    '''**********************************************************'''
    '''GID of the area
    Public Gid As Object = String.Empty
    '''**********************************************************'''
    '''Id of the Area - used for sorting
    Public Id As String = String.Empty
    '''**********************************************************'''
    '''Name of the Area
    Public Name As String = String.Empty
    '''**********************************************************'''
    '''NID of the Area
    Public Nid As Integer = 0
    '''**********************************************************'''
    '''Area Level
    Public Level As Integer = 0
    '''**********************************************************'''
    Private Sub New()
    End Sub
    '''**********************************************************'''
    '''Overloaded constructor
    Public Sub New(ByVal areaGid As String, ByVal areaName As String, ByVal areaId As String, ByVal areaNid As Integer, ByVal areaLevel As Integer)
        Gid = areaGid
        Name = areaName
        Id = areaId
        Nid = areaNid
        Level = areaLevel
    End Sub

End Class
''' <summary>
''' Only subclasses such as Indicator can be created; Name and Gid start empty and Nid starts at
''' zero.
''' </summary>
<Serializable()> _
Public MustInherit Class DIElement

    '''**********************************************************'''
    '''NAME
    Public Name As String = String.Empty
    '''**********************************************************'''
    '''GID
    Public Gid As String = String.Empty
    '''**********************************************************'''
    '''NID
    Public Nid As Integer = 0

End Class
<Serializable()> _
Public Class DIException
    Public Shared Sub ThrowException(ByVal ex As Exception)
        ' Always throws: the new ApplicationException carries ex's message and ex's inner
        ' exception, not ex itself, so ex's type and stack trace are not in the chain.
        Throw New ApplicationException(ex.Message, ex.InnerException)
    End Sub
    Public Shared Sub WriteToLog(ByVal logFile As String, ByVal exception As Exception)
        Dim sline As String = String.Empty
        ' Each log line starts with the current local date and time in the culture's short date
        ' and long time formats, then " ==> " and exception.ToString, which includes type, message
        ' and stack trace.
        sline = DateTime.Now.ToShortDateString & " " & DateTime.Now.ToLongTimeString & " ==> "
        ' The StreamWriter is opened in append mode, so each exception is added after the
        ' earlier entries.
        Dim log As New IO.StreamWriter(logFile, True)
        log.WriteLine(sline & exception.ToString)
        log.Flush()
        log.Close()
    End Sub
End Class
<Serializable()> _
Public Class Indicator
    Inherits DIElement

End Class
''' <summary>
''' ShowIUS records which constructor ran: False when only an indicator was given, True when unit
''' and subgroup were supplied as well.
''' </summary>
<Serializable()> _
Public Class IUS


    '''**********************************************************'''
    '''Indicator
    Public Indicator As New Indicator
    '''**********************************************************'''
    '''Unit
    Public Unit As New Unit
    '''**********************************************************'''
    '''SubgroupVal
    Public SubgroupVal As New SubgroupVal
    '''**********************************************************'''
    '''Show IUS?
    Public ShowIUS As Boolean = False
    '''**********************************************************'''
    '''IUS GID
    Public IUSGid As String = String.Empty
    '''**********************************************************'''
    '''Gid Delimiter
    Public Const GidDelimiter As String = "||"
    '''<summary>
    '''Default constructor
    '''</summary>
    Private Sub New()

    End Sub
    '''**********************************************************'''
    '''overloaded Constructor
    Public Sub New(ByVal indicatorName As String, ByVal indicatorGid As String, ByVal indicatorNid As Integer)
        Me.Indicator.Name = indicatorName
        Me.Indicator.Gid = indicatorGid
        Me.Indicator.Nid = indicatorNid

        Me.ShowIUS = False

        ' Without unit and subgroup, the IUS GID is the indicator GID alone, with no delimiters.
        Me.IUSGid = indicatorGid
    End Sub

    Public Sub New(ByVal indicatorName As String, ByVal indicatorGid As String, ByVal indicatorNid As Integer, _
                    ByVal unitName As String, ByVal unitGid As String, ByVal unitNid As Integer, _
                    ByVal subgroupValName As String, ByVal subgroupValGid As String, ByVal subgroupValNid As Integer)

        Me.ShowIUS = True
        Me.Indicator.Name = indicatorName
        Me.Indicator.Gid = indicatorGid
        Me.Indicator.Nid = indicatorNid

        Me.Unit.Name = unitName
        Me.Unit.Gid = unitGid
        Me.Unit.Nid = unitNid

        Me.SubgroupVal.Name = subgroupValName
        Me.SubgroupVal.Gid = subgroupValGid
        Me.SubgroupVal.Nid = subgroupValNid

        Me.IUSGid = createIusGid(indicatorGid, unitGid, subgroupValGid)

    End Sub
    Private Function createIusGid(ByVal indicatorGid As String, ByVal unitGid As String, ByVal subgroupValGid As String) As String
        Dim IusGid As String = String.Empty
        Try
            ' GIDs "I1", "U1" and "S1" give "I1||U1||S1". The & operator treats Nothing as an
            ' empty string, so a missing GID leaves an empty part, as in "I1||||S1".
            IusGid = indicatorGid & GidDelimiter & unitGid & GidDelimiter & subgroupValGid
        Catch ex As Exception
            DIException.ThrowException(ex)
            IusGid = ""
        End Try
        Return IusGid
    End Function
End Class
