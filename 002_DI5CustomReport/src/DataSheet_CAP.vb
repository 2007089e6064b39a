Imports System.Xml


''' <summary>
''' One instance can hold a whole grid in DataArray. Other instances carry a single row's fields,
''' which AddtoDataArray copies in.
''' </summary>
<Serializable()>
Public Class DataSheet_CAP
    Private timeperiod As String = String.Empty
    Private areaId As String = String.Empty
    Private areaName As String = String.Empty
    Private indicator As String = String.Empty
    Private dataValue As String = String.Empty
    Private unit As String = String.Empty
    Private subgroup As String = String.Empty
    Private source As String = String.Empty
    Private footnote As String = String.Empty
    Private _dataArray As String(,)

    Public Property DataArray() As String(,)
        Get
            Return _dataArray
        End Get
        Set(ByVal value As String(,))
            _dataArray = value
        End Set
    End Property

    ''' <summary>
    ''' VB array bounds are upper indexes, so (10, 8) gives 11 rows by 9 columns. ColsCount must be
    ''' at least 8 to hold the nine fields.
    ''' </summary>
    Public Sub InitDataArray(RowsCount As Integer, ColsCount As Integer)
        Try

            Dim DataArray = New String(RowsCount, ColsCount) {}
            Me.DataArray = DataArray
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The column order here must match InsertHeaders. An out-of-range row writes nothing. A
    ''' ColsCount below 8 keeps the leading fields and silently drops the rest. Both failures are
    ''' swallowed.
    ''' </summary>
    Public Sub AddtoDataArray(ByVal RowNumber As Integer, ByVal datasheet As DataSheet_CAP)
        Try
            DataArray(RowNumber, 0) = datasheet.timeperiod
            DataArray(RowNumber, 1) = datasheet.areaId
            DataArray(RowNumber, 2) = datasheet.areaName
            DataArray(RowNumber, 3) = datasheet.indicator
            DataArray(RowNumber, 4) = datasheet.dataValue
            DataArray(RowNumber, 5) = datasheet.unit
            DataArray(RowNumber, 6) = datasheet.subgroup
            DataArray(RowNumber, 7) = datasheet.source
            DataArray(RowNumber, 8) = datasheet.footnote

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Header captions come from the language file, in the same column order as AddtoDataArray. A
    ''' failed lookup stops at that column, and the error is swallowed.
    ''' </summary>
    Public Sub InsertHeaders(ByVal RowNumber As Integer, ByVal languageFile As XmlDocument)
        Dim lngFile As XmlDocument = languageFile
        Try
            DataArray(RowNumber, 0) = Utility.GetLngStringValue(lngFile, "TIMEPERIOD")
            DataArray(RowNumber, 1) = Utility.GetLngStringValue(lngFile, "AREAID")
            DataArray(RowNumber, 2) = Utility.GetLngStringValue(lngFile, "AREANAME")
            DataArray(RowNumber, 3) = Utility.GetLngStringValue(lngFile, "INDICATOR")
            DataArray(RowNumber, 4) = Utility.GetLngStringValue(lngFile, "DATAVALUE")
            DataArray(RowNumber, 5) = Utility.GetLngStringValue(lngFile, "UNIT")
            DataArray(RowNumber, 6) = Utility.GetLngStringValue(lngFile, "SUBGROUP")
            DataArray(RowNumber, 7) = Utility.GetLngStringValue(lngFile, "SOURCECOMMON")
            DataArray(RowNumber, 8) = Utility.GetLngStringValue(lngFile, "FOOTNOTES")

        Catch ex As Exception

        End Try
    End Sub

    Public Sub AssignValues(timeperiod As String,
                                     areaId As String,
                                     areaName As String,
                                     indicator As String,
                                     dataValue As String,
                                     unit As String,
                                     subgroup As String,
                                     source As String,
                                     footnote As String)

        Me.timeperiod = timeperiod
        Me.areaId = areaId
        Me.areaName = areaName
        Me.indicator = indicator
        Me.dataValue = dataValue
        Me.unit = unit
        Me.subgroup = subgroup
        Me.source = source
        Me.footnote = footnote
    End Sub


End Class
