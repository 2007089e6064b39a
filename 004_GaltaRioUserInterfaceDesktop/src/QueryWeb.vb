' A SOAP client for the IQuery web service at the address in gsWebService, with one remote
' operation, QueryData, in a blocking form and a begin/end form. Each call sends a method name and
' an object array, then reads the first element of the reply as a WebReturn. The attributes are
' serialized as XML, so their elements must be types the XML serializer can write; the XmlInclude
' for Object() lets them hold nested object arrays.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="IQuerySoap", [Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
Public Class QueryWeb
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    Public Sub New()
        MyBase.New()
        ' The address is read once per instance, so changing gsWebService later does not move
        ' existing proxies.
        Me.Url = gsWebService
    End Sub

    ''' <summary>
    ''' The response shape in the service namespace: a DataSet plus paging counts and a tree depth,
    ''' matched to XML elements by field name.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery")> _
    Public Class WebReturn

        Public ReturnData As System.Data.DataSet
        Public PagingRequired As Boolean
        Public RecordCount As Integer
        Public TotalPages As Integer

        Public TreeLevels As Integer
    End Class

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/QueryData", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function QueryData(ByVal MethodName As String, ByVal Attributes() As Object) As Galtario.Userinterface.Queries.WebReturn
        ' Invoke blocks until the reply arrives and passes SOAP faults and transport errors up to
        ' the caller.
        Dim results() As Object = Me.Invoke("QueryData", New Object() {MethodName, Attributes})

        Return CType(results(0), Galtario.Userinterface.Queries.WebReturn)

    End Function

    ''' <summary>
    ''' Starts the same call without blocking. Pass the returned IAsyncResult to EndQueryData to get
    ''' the result or its exception.
    ''' </summary>
    Public Function BeginQueryData(ByVal MethodName As String, ByVal Attributes() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("QueryData", New Object() {MethodName, Attributes}, callback, asyncState)
    End Function

    Public Function EndQueryData(ByVal asyncResult As System.IAsyncResult) As Galtario.Userinterface.Queries.WebReturn
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Galtario.Userinterface.Queries.WebReturn)
    End Function
End Class
