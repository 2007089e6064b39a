Namespace Global.Galtario.Userinterface.Queries

    ''' <summary>
    ''' Result of the remote query service's QueryData call: the data and the paging values that
    ''' QueryBase also exposes.
    ''' </summary>
    <Serializable(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery")> _
    Public Class WebReturn
        Public ReturnData As System.Data.DataSet
        Public PagingRequired As Boolean
        Public RecordCount As Integer
        Public TotalPages As Integer
        Public TreeLevels As Integer
    End Class

End Namespace
