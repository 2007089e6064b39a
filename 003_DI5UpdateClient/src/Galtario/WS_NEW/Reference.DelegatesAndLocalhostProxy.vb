Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Galtario.WS_NEW
    
    ''' <summary>
    ''' Handler signature for QueryData completion notices; the e argument carries the call's
    ''' outcome, error, cancellation flag and user state.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub QueryDataCompletedEventHandler(ByVal sender As Object, ByVal e As QueryDataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendMailCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers of this type and the one below receive completion arguments whose Result is a
    ''' DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub check_update_for_DICompletedEventHandler(ByVal sender As Object, ByVal e As check_update_for_DICompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub check_update_for_DACompletedEventHandler(ByVal sender As Object, ByVal e As check_update_for_DACompletedEventArgs)
    
End Namespace

Namespace localhost
    
    ''' <summary>
    ''' A SOAP-over-HTTP client proxy for the IQuery service. Each of its four operations has three
    ''' calling forms: blocking, Begin/End pairs, and event-based Async calls. All forms pass the
    ''' operation name and an object array of arguments to the base protocol and take element 0 of
    ''' the returned array as the result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IQuerySoap", [Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))> _
    Public Class IQuery
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion callback, created on the first QueryDataAsync call and reused for
        ''' every later one; the three fields below follow the same rule for their operations.
        ''' </summary>
        Private QueryDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private check_update_for_DIOperationCompleted As System.Threading.SendOrPostCallback
        
        Private check_update_for_DAOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen on purpose. The Url setter reads it to
        ''' decide whether it may switch default credentials off when the endpoint changes.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the default endpoint, then sets up credentials according to whether that endpoint
        ''' counts as a local development server.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, which runs before the
            ' credential flag is settled. On a fresh instance the base Url is still empty, so the
            ' setter's first test fails and nothing is changed.
            Me.Url = "http://localhost/DI5WebService/IQuery.asmx"
            ' The default address has no explicit port, so Uri reports port 80. That is below
            ' 1024, so this test is false and the Else branch runs.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Marking the flag as explicit stops any later Url change from turning default
                ' credentials off, even though they were never switched on here.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base Url only for callers that hold an IQuery reference. A write
        ''' through a base-class reference skips the credential adjustment.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when moving from a local endpoint to a
                ' non-local one, and only if nobody set them explicitly. For example, going from a
                ' localhost URL on port 8080 to any other host clears them. A move from one local
                ' URL to another leaves them unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase directly, so the explicit flag stays false. A later
                    ' move back to a local URL does not turn the credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that every assignment made through this class marks the choice as explicit,
        ''' whether the new value is true or false.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per QueryDataAsync call when the call finishes, succeeds, fails or is
        ''' cancelled. The three events below behave the same way for their operations.
        ''' </summary>
        Public Event QueryDataCompleted As QueryDataCompletedEventHandler
        
        Public Event SendMailCompleted As SendMailCompletedEventHandler
        
        Public Event check_update_for_DICompleted As check_update_for_DICompletedEventHandler
        
        Public Event check_update_for_DACompleted As check_update_for_DACompletedEventHandler
        
        ''' <summary>
        ''' The attribute fixes the SOAP action and namespaces and wraps parameters in a literal
        ''' document element. The names and order of MethodName and Attributes must match what the
        ''' service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/QueryData", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryData(ByVal MethodName As String, ByVal Attributes() As Object) As WebReturn
            ' Blocks until the response arrives. A SOAP fault or transport error comes back as an
            ' exception here, not as a return value.
            Dim results() As Object = Me.Invoke("QueryData", New Object() {MethodName, Attributes})
            ' Element 0 of the returned array is the operation's return value. A cast failure here
            ' means the response did not deserialize as WebReturn.
            Return CType(results(0),WebReturn)
        End Function
        
        ''' <summary>
        ''' First half of the IAsyncResult pattern. The caller must later pass the returned handle
        ''' to EndQueryData to obtain the result or any error.
        ''' </summary>
        Public Function BeginQueryData(ByVal MethodName As String, ByVal Attributes() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("QueryData", New Object() {MethodName, Attributes}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks if the call has not finished. Errors from the call are raised here, not in the
        ''' callback.
        ''' </summary>
        Public Function EndQueryData(ByVal asyncResult As System.IAsyncResult) As WebReturn
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),WebReturn)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state, so a call started this way cannot be singled out later
        ''' through CancelAsync.
        ''' </summary>
        Public Overloads Sub QueryDataAsync(ByVal MethodName As String, ByVal Attributes() As Object)
            Me.QueryDataAsync(MethodName, Attributes, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. It returns at once, and completion arrives through
        ''' OnQueryDataOperationCompleted and then the QueryDataCompleted event.
        ''' </summary>
        Public Overloads Sub QueryDataAsync(ByVal MethodName As String, ByVal Attributes() As Object, ByVal userState As Object)
            ' Creating the delegate lazily and caching it avoids a new delegate for every call.
            If (Me.QueryDataOperationCompleted Is Nothing) Then
                Me.QueryDataOperationCompleted = AddressOf Me.OnQueryDataOperationCompleted
            End If
            ' The base class invokes the cached callback with an InvokeCompletedEventArgs that
            ' carries results, error, cancellation flag and userState.
            Me.InvokeAsync("QueryData", New Object() {MethodName, Attributes}, Me.QueryDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the generic completion arguments into the typed QueryDataCompletedEventArgs and
        ''' raises the public event.
        ''' </summary>
        Private Sub OnQueryDataOperationCompleted(ByVal arg As Object)
            ' QueryDataCompletedEvent is the hidden backing field that VB creates for the event.
            ' If no handler is attached, the outcome, including any error, is silently dropped.
            If (Not (Me.QueryDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is handed over unread. Reading Result on the event arguments rethrows
                ' any stored error.
                RaiseEvent QueryDataCompleted(Me, New QueryDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped-literal SOAP contract as QueryData, but with two string parameters in the
        ''' order comments, then subject.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/SendMail", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendMail(ByVal sComments As String, ByVal sSubject As String) As Boolean
            Dim results() As Object = Me.Invoke("SendMail", New Object() {sComments, sSubject})
            ' The Boolean comes straight from the service response. A False result is not an
            ' exception.
            Return CType(results(0),Boolean)
        End Function
        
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
        ''' Works like QueryDataAsync, with the SendMail callback field and the SendMailCompleted
        ''' event.
        ''' </summary>
        Public Overloads Sub SendMailAsync(ByVal sComments As String, ByVal sSubject As String, ByVal userState As Object)
            If (Me.SendMailOperationCompleted Is Nothing) Then
                Me.SendMailOperationCompleted = AddressOf Me.OnSendMailOperationCompleted
            End If
            Me.InvokeAsync("SendMail", New Object() {sComments, sSubject}, Me.SendMailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips all work when no SendMailCompleted handler is attached.
        ''' </summary>
        Private Sub OnSendMailOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendMailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendMailCompleted(Me, New SendMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters, and the response element is deserialized into a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/check_update_for_DI", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function check_update_for_DI() As System.Data.DataSet
            ' New Object(-1) {} gives an upper bound of -1, which is an empty array, so the
            ' request carries no arguments.
            Dim results() As Object = Me.Invoke("check_update_for_DI", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The empty argument array matches the blocking form, so both send the same request.
        ''' </summary>
        Public Function Begincheck_update_for_DI(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("check_update_for_DI", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' A Nothing result passes through the cast unchanged, so callers should check for it
        ''' before using the DataSet.
        ''' </summary>
        Public Function Endcheck_update_for_DI(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub check_update_for_DIAsync()
            Me.check_update_for_DIAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls this overload makes while a previous one is still running each complete
        ''' separately. Each raises check_update_for_DICompleted with its own userState.
        ''' </summary>
        Public Overloads Sub check_update_for_DIAsync(ByVal userState As Object)
            If (Me.check_update_for_DIOperationCompleted Is Nothing) Then
                Me.check_update_for_DIOperationCompleted = AddressOf Me.Oncheck_update_for_DIOperationCompleted
            End If
            Me.InvokeAsync("check_update_for_DI", New Object(-1) {}, Me.check_update_for_DIOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Gives the typed arguments to handlers only if at least one is attached.
        ''' </summary>
        Private Sub Oncheck_update_for_DIOperationCompleted(ByVal arg As Object)
            If (Not (Me.check_update_for_DICompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent check_update_for_DICompleted(Me, New check_update_for_DICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Mirrors check_update_for_DI with a different SOAP action; the request and response
        ''' shapes are the same.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Galtario.Userinterface.WebService/IQuery/check_update_for_DA", RequestNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", ResponseNamespace:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function check_update_for_DA() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("check_update_for_DA", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function Begincheck_update_for_DA(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("check_update_for_DA", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Like the other End methods, it rethrows any error from the call and returns element 0 as
        ''' a DataSet.
        ''' </summary>
        Public Function Endcheck_update_for_DA(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub check_update_for_DAAsync()
            Me.check_update_for_DAAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the lazily cached check_update_for_DA callback and sends an empty argument array.
        ''' </summary>
        Public Overloads Sub check_update_for_DAAsync(ByVal userState As Object)
            If (Me.check_update_for_DAOperationCompleted Is Nothing) Then
                Me.check_update_for_DAOperationCompleted = AddressOf Me.Oncheck_update_for_DAOperationCompleted
            End If
            Me.InvokeAsync("check_update_for_DA", New Object(-1) {}, Me.check_update_for_DAOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion bridge; it follows the same pattern as the three above.
        ''' </summary>
        Private Sub Oncheck_update_for_DAOperationCompleted(ByVal arg As Object)
            If (Not (Me.check_update_for_DACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent check_update_for_DACompleted(Me, New check_update_for_DACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call that was started with this userState. Calls started with
        ''' the overloads that pass Nothing cannot be targeted this way.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at a local development server: host localhost in any letter
        ''' case and port 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty URL counts as non-local and never reaches the Uri parse.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes this constructor throw UriFormatException, which
            ' then escapes from the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Response shape for QueryData, serialized as XML in the service namespace. Property names
    ''' must keep matching the response element names, or those values are left at their defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/Galtario.Userinterface.WebService/IQuery")>  _
    Public Class WebReturn
        
        ''' <summary>
        ''' Backing fields hold whatever the serializer sets. No range or consistency checks exist
        ''' between the record count, total pages and paging flag.
        ''' </summary>
        Private returnDataField As System.Data.DataSet
        
        Private pagingRequiredField As Boolean
        
        Private recordCountField As Integer
        
        Private totalPagesField As Integer
        
        Private treeLevelsField As Integer
        
        ''' <summary>
        ''' The DataSet may be Nothing if the response omitted it.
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
    ''' Typed completion arguments for QueryDataAsync. The base class keeps the error, cancellation
    ''' flag and userState, and this class keeps the raw result array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array produced by the call. Only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion bridge, can build
        ''' instances.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read only after checking Error and Cancelled, or be ready for the exception below.
        ''' </summary>
        Public ReadOnly Property Result() As WebReturn
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, and
                ' InvalidOperationException when it was cancelled. In either case the array is
                ' never touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebReturn)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for SendMailAsync. Result unwraps the service's Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendMailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The same guard as in QueryData applies before element 0 is unboxed to Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for check_update_for_DIAsync, carrying a DataSet result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class check_update_for_DICompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises the stored error or cancellation first, then casts element 0, which may be
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for check_update_for_DAAsync; their structure matches the DI variant.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class check_update_for_DACompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for error or cancellation before casting element 0 to a DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' These delegates type the proxy's four completion events, so handlers attached to IQuery must
    ''' match them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub QueryDataCompletedEventHandler(ByVal sender As Object, ByVal e As QueryDataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendMailCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub check_update_for_DICompletedEventHandler(ByVal sender As Object, ByVal e As check_update_for_DICompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub check_update_for_DACompletedEventHandler(ByVal sender As Object, ByVal e As check_update_for_DACompletedEventArgs)
    
End Namespace
