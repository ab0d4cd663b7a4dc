' Calls a remote SOAP service through eight operations that each take one XML string and return
' one string. Servicos exposes every operation three ways: a blocking function that returns the
' reply, an Async sub that starts the call and returns at once, and a private callback that turns
' the framework's completion data into a typed event. The EventArgs classes that follow carry that
' completion data to handlers and rethrow the call's error when Result is read. The endpoint is
' read from application settings at construction. The Url and UseDefaultCredentials properties
' share a flag, so default credentials stay on for a localhost endpoint on port 1024 or higher
' unless the caller sets them.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SyraLorWebServiceAbrasf
    
    ''' <summary>
    ''' Every operation uses document/literal wrapped SOAP. The xml argument travels as a child
    ''' element of a request wrapper in the namespace set on each method, and the reply string is
    ''' read back from the response wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServicosSoap", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd")>  _
    Public Class Servicos
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation has one cached SendOrPostCallback like this one. It is created on the
        ''' first Async call for that operation and reused on later calls, pointing at the matching
        ''' On...OperationCompleted method.
        ''' </summary>
        Private RecepcionarLoteRpsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultaSituacaoLoteRPSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultarSituacaoLoteRPSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultaNFSePorRPSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultarNFSePorRPSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultarLoteRpsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultarNfseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelarNfseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True once UseDefaultCredentials has been set explicitly, or when the constructor
        ''' finds a non-local URL. While it is False, the Url setter may turn default credentials
        ''' off when the endpoint moves away from localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.IntegracaoWebServiceCoreAPI_SyraLorWebServiceAbrasf_Servicos
            ' IsLocalFileSystemWebService parses the settings URL here, so a relative or malformed
            ' setting makes construction throw.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing property sets the flag to True, so the reset to
                ' False must come after it to record that this choice was automatic, not the
                ' caller's.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint credentials are left at the base default, and the flag
                ' stops later Url changes from touching them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides: the credential logic runs only when Url is set through a
        ''' Servicos-typed reference. A reference typed as the base class sets MyBase.Url directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the current
                ' URL is local, the caller never set UseDefaultCredentials, and the new URL is not
                ' local. Moving from localhost port 8080 to a remote host turns them off. Moving
                ' between two localhost ports, or any change after an explicit assignment, leaves
                ' them as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, counts as explicit and stops the Url
                ' setter from overriding the choice later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event RecepcionarLoteRpsCompleted As RecepcionarLoteRpsCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultaSituacaoLoteRPSCompleted As ConsultaSituacaoLoteRPSCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultarSituacaoLoteRPSCompleted As ConsultarSituacaoLoteRPSCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultaNFSePorRPSCompleted As ConsultaNFSePorRPSCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultarNFSePorRPSCompleted As ConsultarNFSePorRPSCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultarLoteRpsCompleted As ConsultarLoteRpsCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultarNfseCompleted As ConsultarNfseCompletedEventHandler
        
        '''<remarks/>
        Public Event CancelarNfseCompleted As CancelarNfseCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/RecepcionarLoteRps", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecepcionarLoteRps(ByVal xml As String) As String
            ' Blocks until the reply arrives. Invoke finds the SOAP settings from the attribute of
            ' the method named here and sends xml as the only parameter. A SOAP fault or transport
            ' failure is thrown from this call.
            Dim results() As Object = Me.Invoke("RecepcionarLoteRps", New Object() {xml})
            ' Element 0 of the results array holds the operation's return value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RecepcionarLoteRpsAsync(ByVal xml As String)
            ' Starts the call with a Nothing userState.
            Me.RecepcionarLoteRpsAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RecepcionarLoteRpsAsync(ByVal xml As String, ByVal userState As Object)
            ' Lazy creation keeps a single delegate for this operation for the life of the proxy.
            If (Me.RecepcionarLoteRpsOperationCompleted Is Nothing) Then
                Me.RecepcionarLoteRpsOperationCompleted = AddressOf Me.OnRecepcionarLoteRpsOperationCompleted
            End If
            ' Returns immediately. When the call ends, the base class invokes the cached callback
            ' with an InvokeCompletedEventArgs, posted to the synchronization context that was
            ' current when the call started.
            Me.InvokeAsync("RecepcionarLoteRps", New Object() {xml}, Me.RecepcionarLoteRpsOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecepcionarLoteRpsOperationCompleted(ByVal arg As Object)
            ' RecepcionarLoteRpsCompletedEvent is the hidden delegate field behind the event. With
            ' no subscriber, the completion is dropped, including any error, and no event args are
            ' built.
            If (Not (Me.RecepcionarLoteRpsCompletedEvent) Is Nothing) Then
                ' The argument is the InvokeCompletedEventArgs posted by the base class for this
                ' operation.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed args, whose
                ' Result property rethrows any error.
                RaiseEvent RecepcionarLoteRpsCompleted(Me, New RecepcionarLoteRpsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultaSituacaoLoteRPS", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultaSituacaoLoteRPS(ByVal xml As String) As String
            ' Follows the same request/reply pattern as RecepcionarLoteRps. The operation name
            ' here lacks the letter r that ConsultarSituacaoLoteRPS has, and the two are separate
            ' operations on the service.
            Dim results() As Object = Me.Invoke("ConsultaSituacaoLoteRPS", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultaSituacaoLoteRPSAsync(ByVal xml As String)
            Me.ConsultaSituacaoLoteRPSAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultaSituacaoLoteRPSAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultaSituacaoLoteRPSOperationCompleted Is Nothing) Then
                Me.ConsultaSituacaoLoteRPSOperationCompleted = AddressOf Me.OnConsultaSituacaoLoteRPSOperationCompleted
            End If
            ' Completion arrives through the callback cached for this operation, not through any
            ' other operation's callback.
            Me.InvokeAsync("ConsultaSituacaoLoteRPS", New Object() {xml}, Me.ConsultaSituacaoLoteRPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultaSituacaoLoteRPSOperationCompleted(ByVal arg As Object)
            ' A missing subscriber means the result of this operation is discarded.
            If (Not (Me.ConsultaSituacaoLoteRPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConsultaSituacaoLoteRPSCompleted(Me, New ConsultaSituacaoLoteRPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultarSituacaoLoteRPS", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarSituacaoLoteRPS(ByVal xml As String) As String
            ' Differs from ConsultaSituacaoLoteRPS only by one letter, but the SOAP action and
            ' request element sent are different, so one cannot stand in for the other.
            Dim results() As Object = Me.Invoke("ConsultarSituacaoLoteRPS", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLoteRPSAsync(ByVal xml As String)
            Me.ConsultarSituacaoLoteRPSAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLoteRPSAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultarSituacaoLoteRPSOperationCompleted Is Nothing) Then
                Me.ConsultarSituacaoLoteRPSOperationCompleted = AddressOf Me.OnConsultarSituacaoLoteRPSOperationCompleted
            End If
            Me.InvokeAsync("ConsultarSituacaoLoteRPS", New Object() {xml}, Me.ConsultarSituacaoLoteRPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultarSituacaoLoteRPSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsultarSituacaoLoteRPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with args of its own type, so handlers of the similarly named
                ' ConsultaSituacaoLoteRPSCompleted event are not called.
                RaiseEvent ConsultarSituacaoLoteRPSCompleted(Me, New ConsultarSituacaoLoteRPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultaNFSePorRPS", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultaNFSePorRPS(ByVal xml As String) As String
            ' Separate from ConsultarNFSePorRPS below; each name is sent as its own SOAP action.
            Dim results() As Object = Me.Invoke("ConsultaNFSePorRPS", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultaNFSePorRPSAsync(ByVal xml As String)
            Me.ConsultaNFSePorRPSAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultaNFSePorRPSAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultaNFSePorRPSOperationCompleted Is Nothing) Then
                Me.ConsultaNFSePorRPSOperationCompleted = AddressOf Me.OnConsultaNFSePorRPSOperationCompleted
            End If
            Me.InvokeAsync("ConsultaNFSePorRPS", New Object() {xml}, Me.ConsultaNFSePorRPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultaNFSePorRPSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsultaNFSePorRPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The same pattern applies: a handler checks Error or Cancelled, or reads Result
                ' and catches the exception it throws.
                RaiseEvent ConsultaNFSePorRPSCompleted(Me, New ConsultaNFSePorRPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultarNFSePorRPS", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarNFSePorRPS(ByVal xml As String) As String
            ' The operation name differs from ConsultaNFSePorRPS by one letter. Both take and
            ' return plain strings, so the compiler cannot catch a mix-up.
            Dim results() As Object = Me.Invoke("ConsultarNFSePorRPS", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarNFSePorRPSAsync(ByVal xml As String)
            Me.ConsultarNFSePorRPSAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarNFSePorRPSAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultarNFSePorRPSOperationCompleted Is Nothing) Then
                Me.ConsultarNFSePorRPSOperationCompleted = AddressOf Me.OnConsultarNFSePorRPSOperationCompleted
            End If
            Me.InvokeAsync("ConsultarNFSePorRPS", New Object() {xml}, Me.ConsultarNFSePorRPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultarNFSePorRPSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsultarNFSePorRPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConsultarNFSePorRPSCompleted(Me, New ConsultarNFSePorRPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultarLoteRps", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarLoteRps(ByVal xml As String) As String
            ' Blocking call that throws on a SOAP fault, like the other synchronous operations.
            Dim results() As Object = Me.Invoke("ConsultarLoteRps", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarLoteRpsAsync(ByVal xml As String)
            Me.ConsultarLoteRpsAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarLoteRpsAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultarLoteRpsOperationCompleted Is Nothing) Then
                Me.ConsultarLoteRpsOperationCompleted = AddressOf Me.OnConsultarLoteRpsOperationCompleted
            End If
            ' If two calls are started at once, their completions are told apart only by the
            ' userState passed here.
            Me.InvokeAsync("ConsultarLoteRps", New Object() {xml}, Me.ConsultarLoteRpsOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultarLoteRpsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsultarLoteRpsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConsultarLoteRpsCompleted(Me, New ConsultarLoteRpsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/ConsultarNfse", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarNfse(ByVal xml As String) As String
            ' Sends xml unchanged. Any validation or signing of its content has to happen before
            ' this call.
            Dim results() As Object = Me.Invoke("ConsultarNfse", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarNfseAsync(ByVal xml As String)
            Me.ConsultarNfseAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarNfseAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.ConsultarNfseOperationCompleted Is Nothing) Then
                Me.ConsultarNfseOperationCompleted = AddressOf Me.OnConsultarNfseOperationCompleted
            End If
            ' A second call for this operation reuses the cached callback, so both completions go
            ' to the same event.
            Me.InvokeAsync("ConsultarNfse", New Object() {xml}, Me.ConsultarNfseOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultarNfseOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsultarNfseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConsultarNfseCompleted(Me, New ConsultarNfseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.issnetonline.com.br/webservice/nfd/CancelarNfse", RequestNamespace:="http://www.issnetonline.com.br/webservice/nfd", ResponseNamespace:="http://www.issnetonline.com.br/webservice/nfd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelarNfse(ByVal xml As String) As String
            ' The returned string is the service's reply and is not inspected here. A rejected
            ' cancellation that does not raise a SOAP fault still returns normally.
            Dim results() As Object = Me.Invoke("CancelarNfse", New Object() {xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelarNfseAsync(ByVal xml As String)
            Me.CancelarNfseAsync(xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelarNfseAsync(ByVal xml As String, ByVal userState As Object)
            If (Me.CancelarNfseOperationCompleted Is Nothing) Then
                Me.CancelarNfseOperationCompleted = AddressOf Me.OnCancelarNfseOperationCompleted
            End If
            ' Completion is reported only through CancelarNfseCompleted, and only if a handler is
            ' attached when the callback runs.
            Me.InvokeAsync("CancelarNfse", New Object() {xml}, Me.CancelarNfseOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarNfseOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelarNfseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelarNfseCompleted(Me, New CancelarNfseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes userState to the base class, which matches it against pending asynchronous
            ' calls. A cancelled call completes with Cancelled set, so reading Result on its args
            ' throws InvalidOperationException.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only if its host is named localhost and its port is 1024 or
        ''' higher. The constructor and the Url setter use this test to decide about default
        ''' credentials.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returns False for Nothing before any parsing is tried.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw here.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RecepcionarLoteRpsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array from the finished call; only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Instances come from OnRecepcionarLoteRpsOperationCompleted, which passes the base
        ''' class's completion data straight through.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, or
                ' InvalidOperationException when it was cancelled, before any result is read.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the reply string of RecepcionarLoteRps.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Class ConsultaSituacaoLoteRPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnConsultaSituacaoLoteRPSOperationCompleted in Servicos.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reached only when the call neither failed nor was cancelled.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Class ConsultarSituacaoLoteRPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnConsultarSituacaoLoteRPSOperationCompleted, the one-letter-different
        ''' twin of the class above.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Class ConsultaNFSePorRPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnConsultaNFSePorRPSOperationCompleted in Servicos.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the reply string once RaiseExceptionIfNecessary has passed.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Class ConsultarNFSePorRPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Built only by OnConsultarNFSePorRPSOperationCompleted in Servicos.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call, so a handler that reads Result without
                ' checking Error should catch TargetInvocationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
