' A SOAP client for a remote web service with four operations: a general query that takes a method
' name and an argument array and returns a WebReturn, a mail send that returns a Boolean, and two
' update checks that take no arguments and return a DataSet. Each operation comes in three forms:
' a blocking call through Invoke, a Begin/End pair through BeginInvoke and EndInvoke, and an
' event-based Async call. The Async form's completion handler wraps the framework's
' InvokeCompletedEventArgs in a typed event-args class. The shadowed Url and UseDefaultCredentials
' properties share a flag. If default credentials were switched on only because the address was
' local, they are switched off again when the address moves to a non-local host. WebReturn is the
' serializable payload of the query operation.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Galtario.WS_NEW
    
    ''' <summary>
    ''' Proxy class: every public operation maps by name to a SOAP action in the binding's
    ''' namespace, so renaming a method without its Invoke string breaks the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IQuerySoap", [Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
    Public Class IQuery
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for QueryDataAsync, created on the first async call and reused by
        ''' later ones. The other three OperationCompleted fields work the same way for their
        ''' operations.
        ''' </summary>
        Private QueryDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private check_update_for_DIOperationCompleted As System.Threading.SendOrPostCallback
        
        Private check_update_for_DAOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor switched default credentials on by itself for a local
        ''' address. Any explicit assignment through the shadowed property makes it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The assignment to Me.Url goes through the shadowed setter. At that moment the base
        ''' address is still unset, so the local-address check in the setter is false and the value
        ''' is simply stored.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.updates.example/DI5_ws_new/Iquery.asmx"
            ' The fixed endpoint's host is not localhost, so construction takes the Else branch
            ' and marks the credentials choice as explicit.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Setting UseDefaultCredentials through the shadowed property has just set the
                ' flag to true. It is reset here so the choice counts as automatic and can be
                ' undone by a later Url change.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The order of the checks matters. The old address is read from MyBase.Url before
                ' it is overwritten. Example: old host localhost on port 8080 with the flag false,
                ' new host a remote name on port 80, gives default credentials set to false.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written through MyBase so the flag stays false. Going through the shadowed
                    ' property would mark this automatic reset as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored last because the condition above must compare against the previous
                ' address.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, true or false, marks the choice as explicit. After that,
                ' changing Url never alters the credentials again.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from the completion handlers below. If no handler is attached when a call
        ''' finishes, its result is discarded.
        ''' </summary>
        Public Event QueryDataCompleted As QueryDataCompletedEventHandler
        
        Public Event SendMailCompleted As SendMailCompletedEventHandler
        
        Public Event check_update_for_DICompleted As check_update_for_DICompletedEventHandler
        
        Public Event check_update_for_DACompleted As check_update_for_DACompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped: the two parameters travel as child elements of a wrapper
        ''' element named after the operation, in the request namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/QueryData", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryData(ByVal MethodName As String, ByVal Attributes() As Object) As WebReturn
            ' Invoke finds this method by the name "QueryData" to read its SOAP attribute. The
            ' argument array must follow the parameter order, and element 0 of the reply holds the
            ' return value.
            Dim results() As Object = Me.Invoke("QueryData", New Object() {MethodName, Attributes})
            Return CType(results(0),WebReturn)
        End Function
        
        ''' <summary>
        ''' Starts the call without blocking. The IAsyncResult returned must later be handed to
        ''' EndQueryData to get the result or the error.
        ''' </summary>
        Public Function BeginQueryData(ByVal MethodName As String, ByVal Attributes() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("QueryData", New Object() {MethodName, Attributes}, callback, asyncState)
        End Function
        
        Public Function EndQueryData(ByVal asyncResult As System.IAsyncResult) As WebReturn
            ' EndInvoke blocks until the reply arrives and rethrows any SOAP fault or transport
            ' error raised during the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),WebReturn)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Such a call cannot be singled out later through CancelAsync
        ''' with a specific token.
        ''' </summary>
        Public Overloads Sub QueryDataAsync(ByVal MethodName As String, ByVal Attributes() As Object)
            Me.QueryDataAsync(MethodName, Attributes, Nothing)
        End Sub
        
        Public Overloads Sub QueryDataAsync(ByVal MethodName As String, ByVal Attributes() As Object, ByVal userState As Object)
            ' Lazy creation of the delegate avoids building a new one on every call.
            If (Me.QueryDataOperationCompleted Is Nothing) Then
                Me.QueryDataOperationCompleted = AddressOf Me.OnQueryDataOperationCompleted
            End If
            ' The reply is delivered to OnQueryDataOperationCompleted, which only raises the
            ' event; no value is returned here.
            Me.InvokeAsync("QueryData", New Object() {MethodName, Attributes}, Me.QueryDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryDataOperationCompleted(ByVal arg As Object)
            ' QueryDataCompletedEvent is the event's hidden backing field. Checking it skips
            ' building event args when nobody listens.
            If (Not (Me.QueryDataCompletedEvent) Is Nothing) Then
                ' The protocol always passes InvokeCompletedEventArgs here. Results is Nothing
                ' when the call failed or was cancelled, which is why Result checks Error first.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryDataCompleted(Me, New QueryDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/SendMail", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendMail(ByVal sComments As String, ByVal sSubject As String) As Boolean
            ' Same path as QueryData: the reply's first element is cast to Boolean, so a missing
            ' or non-Boolean value makes the cast throw.
            Dim results() As Object = Me.Invoke("SendMail", New Object() {sComments, sSubject})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Asynchronous form of SendMail; finish it with EndSendMail.
        ''' </summary>
        Public Function BeginSendMail(ByVal sComments As String, ByVal sSubject As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SendMail", New Object() {sComments, sSubject}, callback, asyncState)
        End Function
        
        Public Function EndSendMail(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SendMailAsync(ByVal sComments As String, ByVal sSubject As String)
            Me.SendMailAsync(sComments, sSubject, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate pattern as QueryDataAsync; completion reaches
        ''' OnSendMailOperationCompleted.
        ''' </summary>
        Public Overloads Sub SendMailAsync(ByVal sComments As String, ByVal sSubject As String, ByVal userState As Object)
            If (Me.SendMailOperationCompleted Is Nothing) Then
                Me.SendMailOperationCompleted = AddressOf Me.OnSendMailOperationCompleted
            End If
            Me.InvokeAsync("SendMail", New Object() {sComments, sSubject}, Me.SendMailOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendMailOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no SendMailCompleted handler is attached.
            If (Not (Me.SendMailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendMailCompleted(Me, New SendMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/check_update_for_DI", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function check_update_for_DI() As System.Data.DataSet
            ' New Object(-1) {} is an empty array, matching an operation with no parameters. The
            ' reply's first element is the DataSet.
            Dim results() As Object = Me.Invoke("check_update_for_DI", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin/End form of the update check; pair it with Endcheck_update_for_DI.
        ''' </summary>
        Public Function Begincheck_update_for_DI(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("check_update_for_DI", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function Endcheck_update_for_DI(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub check_update_for_DIAsync()
            Me.check_update_for_DIAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed to InvokeAsync unchanged and comes back in the event args'
        ''' UserState.
        ''' </summary>
        Public Overloads Sub check_update_for_DIAsync(ByVal userState As Object)
            If (Me.check_update_for_DIOperationCompleted Is Nothing) Then
                Me.check_update_for_DIOperationCompleted = AddressOf Me.Oncheck_update_for_DIOperationCompleted
            End If
            Me.InvokeAsync("check_update_for_DI", New Object(-1) {}, Me.check_update_for_DIOperationCompleted, userState)
        End Sub
        
        Private Sub Oncheck_update_for_DIOperationCompleted(ByVal arg As Object)
            ' Raises check_update_for_DICompleted only when a handler is attached.
            If (Not (Me.check_update_for_DICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent check_update_for_DICompleted(Me, New check_update_for_DICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/check_update_for_DA", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function check_update_for_DA() As System.Data.DataSet
            ' Same shape as check_update_for_DI, but against the check_update_for_DA action.
            Dim results() As Object = Me.Invoke("check_update_for_DA", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function Begincheck_update_for_DA(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with Endcheck_update_for_DA to collect the DataSet.
            Return Me.BeginInvoke("check_update_for_DA", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function Endcheck_update_for_DA(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub check_update_for_DAAsync()
            Me.check_update_for_DAAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion goes through Oncheck_update_for_DAOperationCompleted, created on first use.
        ''' </summary>
        Public Overloads Sub check_update_for_DAAsync(ByVal userState As Object)
            If (Me.check_update_for_DAOperationCompleted Is Nothing) Then
                Me.check_update_for_DAOperationCompleted = AddressOf Me.Oncheck_update_for_DAOperationCompleted
            End If
            Me.InvokeAsync("check_update_for_DA", New Object(-1) {}, Me.check_update_for_DAOperationCompleted, userState)
        End Sub
        
        Private Sub Oncheck_update_for_DAOperationCompleted(ByVal arg As Object)
            ' Builds event args only when a check_update_for_DACompleted handler is attached.
            If (Not (Me.check_update_for_DACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent check_update_for_DACompleted(Me, New check_update_for_DACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending InvokeAsync call started with this
        ''' userState. That call's completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A Nothing address counts as non-local, which is the case for the base address
                ' during construction.
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' so the Url setter fails before the address is stored.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Holds the query operation's reply. XML serialization maps each public read/write property to
    ''' an element in the service namespace and relies on the implicit parameterless constructor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery")>  _
    Public Class WebReturn
        
        ''' <summary>
        ''' The DataSet returned by the query; it may be Nothing if the reply carries no data.
        ''' </summary>
        Private returnDataField As System.Data.DataSet
        
        ''' <summary>
        ''' Paging information from the service. This class only stores these values and never
        ''' checks them against each other.
        ''' </summary>
        Private pagingRequiredField As Boolean
        
        Private recordCountField As Integer
        
        Private totalPagesField As Integer
        
        Private treeLevelsField As Integer
        
        ''' <summary>
        ''' Plain accessor pairs; the serializer needs both Get and Set to read and rebuild each
        ''' value.
        ''' </summary>
        Public Property ReturnData() As System.Data.DataSet
            Get
                Return Me.returnDataField
            End Get
            Set
                Me.returnDataField = value
            End Set
        End Property
        
        Public Property PagingRequired() As Boolean
            Get
                Return Me.pagingRequiredField
            End Get
            Set
                Me.pagingRequiredField = value
            End Set
        End Property
        
        Public Property RecordCount() As Integer
            Get
                Return Me.recordCountField
            End Get
            Set
                Me.recordCountField = value
            End Set
        End Property
        
        Public Property TotalPages() As Integer
            Get
                Return Me.totalPagesField
            End Get
            Set
                Me.totalPagesField = value
            End Set
        End Property
        
        Public Property TreeLevels() As Integer
            Get
                Return Me.treeLevelsField
            End Get
            Set
                Me.treeLevelsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed event args for QueryDataCompleted. Error, Cancelled and UserState come from the base
    ''' AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array from the protocol; element 0 is the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, namely the proxy's completion handler, creates
        ''' these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As WebReturn
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Result is therefore read only
                ' after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebReturn)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendMailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendMail; element 0 is the Boolean the service returned.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for error or cancellation first, since the results array is not valid in either
        ''' case.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class check_update_for_DICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for check_update_for_DI; element 0 is a DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same guard as the other Result properties before casting element 0.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class check_update_for_DACompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for check_update_for_DA; element 0 is a DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws instead of returning a value when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
End Namespace
