' Calls seven operations on a remote SOAP web service and returns each reply as a single string.
' Version takes no arguments. The other six each send a Key string and an XMLData string. Every
' operation has a blocking method that calls Invoke and casts the first result. It also has async
' overloads that call InvokeAsync with a cached callback; that callback wraps the base class's
' completion data in an operation-specific event args type and raises the matching Completed
' event. Service keeps two pieces of shared state: the endpoint Url, read from application
' settings at construction, and a flag the Url setter uses to drop automatically enabled default
' credentials when leaving a localhost endpoint.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BRARATIAWeb

    ''' <summary>
    ''' All operations on one instance share its Url and credential settings, so changing Url
    ''' redirects every later call made through the same object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://retailvendor.example/webservices/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each OperationCompleted field caches the callback delegate for one operation. It stays
        ''' Nothing until that operation's first async call creates it, and every later async call
        ''' of that operation reuses the same delegate.
        ''' </summary>
        Private VersionOperationCompleted As System.Threading.SendOrPostCallback

        Private CustomerDetailQueueInsertOperationCompleted As System.Threading.SendOrPostCallback

        Private CustomerApplicationCheckOperationCompleted As System.Threading.SendOrPostCallback

        Private CustomerApplicationSetVersionOperationCompleted As System.Threading.SendOrPostCallback

        Private CustomerApplicationRegisterOperationCompleted As System.Threading.SendOrPostCallback

        Private ApplicationKeyCheckOperationCompleted As System.Threading.SendOrPostCallback

        Private WebMessageCheckOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while default credentials were switched on by the constructor for a localhost
        ''' endpoint. It becomes True once UseDefaultCredentials is assigned, or at construction for
        ''' any other URL, and from then on Url changes leave credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' Assigns through the shadowing Url property below, so the local-endpoint check there
            ' also runs for the configured value.
            Me.Url = My.MySettings.Default.draleRex_BRARATIAWeb_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that redirecting the client can revoke credentials the
        ''' constructor enabled automatically. A caller holding the object through a base-class
        ''' reference reaches MyBase.Url directly and skips this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property, not the shadowing one, so the flag stays False and
                    ' a later move back to a localhost URL does not count as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment through this property, even of the value already in effect, marks
                ' the choice as explicit. After that, Url changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Each Completed event fires once for every async call of its operation. It carries the
        ''' results, error, cancellation flag and userState of that call. With no subscriber, the
        ''' outcome of the call is discarded.
        ''' </summary>
        Public Event VersionCompleted As VersionCompletedEventHandler

        Public Event CustomerDetailQueueInsertCompleted As CustomerDetailQueueInsertCompletedEventHandler

        Public Event CustomerApplicationCheckCompleted As CustomerApplicationCheckCompletedEventHandler

        Public Event CustomerApplicationSetVersionCompleted As CustomerApplicationSetVersionCompletedEventHandler

        Public Event CustomerApplicationRegisterCompleted As CustomerApplicationRegisterCompletedEventHandler

        Public Event ApplicationKeyCheckCompleted As ApplicationKeyCheckCompletedEventHandler

        Public Event WebMessageCheckCompleted As WebMessageCheckCompletedEventHandler

        ''' <summary>
        ''' Invoke sends an empty argument array, blocks until the response arrives and returns the
        ''' values in order. A SOAP fault or transport failure is thrown from Invoke, and a Nothing
        ''' first element casts to Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/Version", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Version() As String
            Dim results() As Object = Me.Invoke("Version", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so handlers cannot tell concurrent Version calls apart by
        ''' their state.
        ''' </summary>
        Public Overloads Sub VersionAsync()
            Me.VersionAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Creates the callback delegate on first use only. userState is handed back unchanged in
        ''' the Completed event and is the value CancelAsync matches against.
        ''' </summary>
        Public Overloads Sub VersionAsync(ByVal userState As Object)
            If (Me.VersionOperationCompleted Is Nothing) Then
                Me.VersionOperationCompleted = AddressOf Me.OnVersionOperationCompleted
            End If
            Me.InvokeAsync("Version", New Object(-1) {}, Me.VersionOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs that InvokeAsync passes to the callback.
        ''' VersionCompletedEvent is the backing field VB creates for the event, so this check skips
        ''' building event args when nobody listens. The results array is passed along uncast, and
        ''' the cast happens only when Result is read.
        ''' </summary>
        Private Sub OnVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.VersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VersionCompleted(Me, New VersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Key and XMLData are sent positionally as wrapped string elements in this order. Swapping
        ''' their places in the array would swap the values on the wire. The five operations below
        ''' follow the same request and reply shape.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/CustomerDetailQueueInsert", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CustomerDetailQueueInsert(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("CustomerDetailQueueInsert", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Same as the three-argument overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub CustomerDetailQueueInsertAsync(ByVal Key As String, ByVal XMLData As String)
            Me.CustomerDetailQueueInsertAsync(Key, XMLData, Nothing)
        End Sub

        ''' <summary>
        ''' Both strings are captured in the argument array now, so changing the caller's variables
        ''' afterwards does not affect the request already started.
        ''' </summary>
        Public Overloads Sub CustomerDetailQueueInsertAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.CustomerDetailQueueInsertOperationCompleted Is Nothing) Then
                Me.CustomerDetailQueueInsertOperationCompleted = AddressOf Me.OnCustomerDetailQueueInsertOperationCompleted
            End If
            Me.InvokeAsync("CustomerDetailQueueInsert", New Object() {Key, XMLData}, Me.CustomerDetailQueueInsertOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises CustomerDetailQueueInsertCompleted only when a handler is attached, wrapping the
        ''' raw completion data for that handler.
        ''' </summary>
        Private Sub OnCustomerDetailQueueInsertOperationCompleted(ByVal arg As Object)
            If (Not (Me.CustomerDetailQueueInsertCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CustomerDetailQueueInsertCompleted(Me, New CustomerDetailQueueInsertCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same two-string request as CustomerDetailQueueInsert under a different SOAP action. The
        ''' reply string is returned as is, with no parsing here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/CustomerApplicationCheck", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CustomerApplicationCheck(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("CustomerApplicationCheck", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub CustomerApplicationCheckAsync(ByVal Key As String, ByVal XMLData As String)
            Me.CustomerApplicationCheckAsync(Key, XMLData, Nothing)
        End Sub

        ''' <summary>
        ''' The lazily created delegate routes completion to
        ''' OnCustomerApplicationCheckOperationCompleted, which raises
        ''' CustomerApplicationCheckCompleted.
        ''' </summary>
        Public Overloads Sub CustomerApplicationCheckAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.CustomerApplicationCheckOperationCompleted Is Nothing) Then
                Me.CustomerApplicationCheckOperationCompleted = AddressOf Me.OnCustomerApplicationCheckOperationCompleted
            End If
            Me.InvokeAsync("CustomerApplicationCheck", New Object() {Key, XMLData}, Me.CustomerApplicationCheckOperationCompleted, userState)
        End Sub

        Private Sub OnCustomerApplicationCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.CustomerApplicationCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CustomerApplicationCheckCompleted(Me, New CustomerApplicationCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same two-string request as the operations above. The reply is the first returned value
        ''' cast to String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/CustomerApplicationSetVersion", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CustomerApplicationSetVersion(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("CustomerApplicationSetVersion", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub CustomerApplicationSetVersionAsync(ByVal Key As String, ByVal XMLData As String)
            Me.CustomerApplicationSetVersionAsync(Key, XMLData, Nothing)
        End Sub

        ''' <summary>
        ''' The userState given here comes back in CustomerApplicationSetVersionCompleted and can be
        ''' used to cancel this call.
        ''' </summary>
        Public Overloads Sub CustomerApplicationSetVersionAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.CustomerApplicationSetVersionOperationCompleted Is Nothing) Then
                Me.CustomerApplicationSetVersionOperationCompleted = AddressOf Me.OnCustomerApplicationSetVersionOperationCompleted
            End If
            Me.InvokeAsync("CustomerApplicationSetVersion", New Object() {Key, XMLData}, Me.CustomerApplicationSetVersionOperationCompleted, userState)
        End Sub

        Private Sub OnCustomerApplicationSetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.CustomerApplicationSetVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CustomerApplicationSetVersionCompleted(Me, New CustomerApplicationSetVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same two-string request and single-string reply as the operations above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/CustomerApplicationRegister", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CustomerApplicationRegister(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("CustomerApplicationRegister", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub CustomerApplicationRegisterAsync(ByVal Key As String, ByVal XMLData As String)
            Me.CustomerApplicationRegisterAsync(Key, XMLData, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the request without blocking. The outcome arrives only through
        ''' CustomerApplicationRegisterCompleted.
        ''' </summary>
        Public Overloads Sub CustomerApplicationRegisterAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.CustomerApplicationRegisterOperationCompleted Is Nothing) Then
                Me.CustomerApplicationRegisterOperationCompleted = AddressOf Me.OnCustomerApplicationRegisterOperationCompleted
            End If
            Me.InvokeAsync("CustomerApplicationRegister", New Object() {Key, XMLData}, Me.CustomerApplicationRegisterOperationCompleted, userState)
        End Sub

        Private Sub OnCustomerApplicationRegisterOperationCompleted(ByVal arg As Object)
            If (Not (Me.CustomerApplicationRegisterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CustomerApplicationRegisterCompleted(Me, New CustomerApplicationRegisterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same two-string request and single-string reply as the operations above. Any checking of
        ''' the key happens on the service side, since this method only relays strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/ApplicationKeyCheck", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ApplicationKeyCheck(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("ApplicationKeyCheck", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub ApplicationKeyCheckAsync(ByVal Key As String, ByVal XMLData As String)
            Me.ApplicationKeyCheckAsync(Key, XMLData, Nothing)
        End Sub

        ''' <summary>
        ''' Caches the callback on first use and hands the call to InvokeAsync with the caller's
        ''' state.
        ''' </summary>
        Public Overloads Sub ApplicationKeyCheckAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.ApplicationKeyCheckOperationCompleted Is Nothing) Then
                Me.ApplicationKeyCheckOperationCompleted = AddressOf Me.OnApplicationKeyCheckOperationCompleted
            End If
            Me.InvokeAsync("ApplicationKeyCheck", New Object() {Key, XMLData}, Me.ApplicationKeyCheckOperationCompleted, userState)
        End Sub

        Private Sub OnApplicationKeyCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.ApplicationKeyCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ApplicationKeyCheckCompleted(Me, New ApplicationKeyCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Last of the two-string operations, with the same request and reply handling as the
        ''' others.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://retailvendor.example/webservices/WebMessageCheck", RequestNamespace:="http://retailvendor.example/webservices/", ResponseNamespace:="http://retailvendor.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WebMessageCheck(ByVal Key As String, ByVal XMLData As String) As String
            Dim results() As Object = Me.Invoke("WebMessageCheck", New Object() {Key, XMLData})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub WebMessageCheckAsync(ByVal Key As String, ByVal XMLData As String)
            Me.WebMessageCheckAsync(Key, XMLData, Nothing)
        End Sub

        Public Overloads Sub WebMessageCheckAsync(ByVal Key As String, ByVal XMLData As String, ByVal userState As Object)
            If (Me.WebMessageCheckOperationCompleted Is Nothing) Then
                Me.WebMessageCheckOperationCompleted = AddressOf Me.OnWebMessageCheckOperationCompleted
            End If
            Me.InvokeAsync("WebMessageCheck", New Object() {Key, XMLData}, Me.WebMessageCheckOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Wraps the completion data in WebMessageCheckCompletedEventArgs only when
        ''' WebMessageCheckCompleted has a handler.
        ''' </summary>
        Private Sub OnWebMessageCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.WebMessageCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WebMessageCheckCompleted(Me, New WebMessageCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending async call whose userState matches. Its Completed event still fires,
        ''' with Cancelled set to True, so reading Result there throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Empty or Nothing URLs count as non-local. Any other string must be an absolute URI, or
        ''' New Uri throws a UriFormatException that reaches the constructor or the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Event data for Version. The six classes below are identical apart from the operation they
    ''' serve.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The raw reply array from the base class; only element 0 is read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly, in practice the Service callbacks, can create
        ''' these objects.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error if the call
        ''' failed, or an InvalidOperationException if it was cancelled, so handlers should check
        ''' Error and Cancelled before reading Result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for CustomerDetailQueueInsert; Result follows the same throw-then-cast rule as
    ''' VersionCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomerDetailQueueInsertCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for CustomerApplicationCheck; Result is valid only when Error is Nothing and
    ''' Cancelled is False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomerApplicationCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for CustomerApplicationSetVersion, holding the raw results until Result casts
    ''' element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomerApplicationSetVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for CustomerApplicationRegister; reading Result after a failure rethrows the
    ''' wrapped error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomerApplicationRegisterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for ApplicationKeyCheck; Result returns the reply string or throws for a failed
    ''' or cancelled call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ApplicationKeyCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for WebMessageCheck, built only by OnWebMessageCheckOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WebMessageCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each delegate below fixes the handler signature for one Completed event. sender is the
    ''' Service instance that made the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub VersionCompletedEventHandler(ByVal sender As Object, ByVal e As VersionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub CustomerDetailQueueInsertCompletedEventHandler(ByVal sender As Object, ByVal e As CustomerDetailQueueInsertCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub CustomerApplicationCheckCompletedEventHandler(ByVal sender As Object, ByVal e As CustomerApplicationCheckCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub CustomerApplicationSetVersionCompletedEventHandler(ByVal sender As Object, ByVal e As CustomerApplicationSetVersionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub CustomerApplicationRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As CustomerApplicationRegisterCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ApplicationKeyCheckCompletedEventHandler(ByVal sender As Object, ByVal e As ApplicationKeyCheckCompletedEventArgs)

    ''' <summary>
    ''' Handlers of this type run when a WebMessageCheckAsync call finishes, fails or is cancelled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub WebMessageCheckCompletedEventHandler(ByVal sender As Object, ByVal e As WebMessageCheckCompletedEventArgs)

End Namespace
