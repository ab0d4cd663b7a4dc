' SOAP client proxy over SoapHttpClientProtocol with three operations: a licensing status lookup
' by CPF/CNPJ and city, the same lookup with an extra integer type, and an integer query by city.
' Each operation has a blocking form built on Invoke and an event-based form built on InvokeAsync.
' The asynchronous form creates a SendOrPostCallback on first use, and that callback raises a
' typed event whose Result property rethrows any failure. Url and UseDefaultCredentials are
' shadowed to track whether credentials were chosen explicitly. This lets a proxy that began on a
' localhost URL drop default credentials when moved to a remote one. The constructor reads the
' endpoint from application settings.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PermissaoSyraLorWebService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="ConsultaSituacaoLicenciamentoSoap", [Namespace]:="http://SyraLor.com.br/PortalNfeComercial")> _
    Public Class ConsultaSituacaoLicenciamento
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the first operation, created on the first asynchronous call and
        ''' reused by later ones.
        ''' </summary>
        Private ConsultarSituacaoLicenciamentoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultarSituacaoLicenciamentoTipoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultaProdutosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials, or when the constructor finds a
        ''' non-local URL. While true, the Url setter never clears credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url property. The base URL is still Nothing here, so
            ' the local check on the old URL fails and credentials are left untouched.
            Me.Url = My.MySettings.Default.IntegracaoWebServiceCoreAPI_PermissaoSyraLorWebService_ConsultaSituacaoLicenciamento
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the shadowed setter also sets the explicit flag to true as a side
                ' effect.
                Me.UseDefaultCredentials = true
                ' Must come after the previous line to undo the flag the shadowed setter just
                ' raised. Otherwise a later move to a remote URL would keep sending default
                ' credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, marking the flag stops the Url setter from ever
                ' resetting credentials that callers configure.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a move away from a local endpoint can clear credentials
        ''' that were enabled automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to the base property directly so the explicit flag stays false.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The URL is replaced only after the credential decision, because that decision
                ' reads the old URL from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, marks the credentials as explicit and turns
        ''' off the automatic reset in the Url setter.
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
        
        '''<remarks/>
        Public Event ConsultarSituacaoLicenciamentoCompleted As ConsultarSituacaoLicenciamentoCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultarSituacaoLicenciamentoTipoCompleted As ConsultarSituacaoLicenciamentoTipoCompletedEventHandler
        
        '''<remarks/>
        Public Event ConsultaProdutosCompleted As ConsultaProdutosCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://SyraLor.com.br/PortalNfeComercial/ConsultarSituacaoLicenciamento", RequestNamespace:="http://SyraLor.com.br/PortalNfeComercial", ResponseNamespace:="http://SyraLor.com.br/PortalNfeComercial", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarSituacaoLicenciamento(ByVal CPFCNPJ As String, ByVal cidade As String) As ConsultarSituacaoLicenciamentoRetorno
            ' Invoke blocks until the response arrives and packs the parameters in the order
            ' listed here. The return value comes back at index 0 of the results array.
            Dim results() As Object = Me.Invoke("ConsultarSituacaoLicenciamento", New Object() {CPFCNPJ, cidade})
            ' The cast succeeds only when the deserialized response is this return type, or
            ' Nothing when the response carries no value.
            Return CType(results(0),ConsultarSituacaoLicenciamentoRetorno)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLicenciamentoAsync(ByVal CPFCNPJ As String, ByVal cidade As String)
            ' Passes Nothing as user state, which is enough for a single call at a time.
            Me.ConsultarSituacaoLicenciamentoAsync(CPFCNPJ, cidade, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLicenciamentoAsync(ByVal CPFCNPJ As String, ByVal cidade As String, ByVal userState As Object)
            ' Binds the callback on first use only, so repeated async calls share one delegate
            ' instance.
            If (Me.ConsultarSituacaoLicenciamentoOperationCompleted Is Nothing) Then
                Me.ConsultarSituacaoLicenciamentoOperationCompleted = AddressOf Me.OnConsultarSituacaoLicenciamentoOperationCompleted
            End If
            ' The user state is handed back in the completed event and is the key that CancelAsync
            ' uses to cancel this call.
            Me.InvokeAsync("ConsultarSituacaoLicenciamento", New Object() {CPFCNPJ, cidade}, Me.ConsultarSituacaoLicenciamentoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes, whether the call succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnConsultarSituacaoLicenciamentoOperationCompleted(ByVal arg As Object)
            ' ConsultarSituacaoLicenciamentoCompletedEvent is the hidden backing field VB creates
            ' for the event. With no subscribers, the result is dropped and any error goes unseen.
            If (Not (Me.ConsultarSituacaoLicenciamentoCompletedEvent) Is Nothing) Then
                ' InvokeAsync always passes InvokeCompletedEventArgs to this callback, so the cast
                ' holds.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies results, error, cancellation flag and user state into the typed args.
                ' Reading Result later rethrows any stored error.
                RaiseEvent ConsultarSituacaoLicenciamentoCompleted(Me, New ConsultarSituacaoLicenciamentoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://SyraLor.com.br/PortalNfeComercial/ConsultarSituacaoLicenciamentoTipo", RequestNamespace:="http://SyraLor.com.br/PortalNfeComercial", ResponseNamespace:="http://SyraLor.com.br/PortalNfeComercial", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultarSituacaoLicenciamentoTipo(ByVal CPFCNPJ As String, ByVal Tipo As Integer, ByVal cidade As String) As ConsultarSituacaoLicenciamentoRetorno
            ' The integer Tipo sits between CPFCNPJ and cidade, matching the order the SOAP
            ' operation declares.
            Dim results() As Object = Me.Invoke("ConsultarSituacaoLicenciamentoTipo", New Object() {CPFCNPJ, Tipo, cidade})
            ' Returns the same response type as the lookup without Tipo.
            Return CType(results(0),ConsultarSituacaoLicenciamentoRetorno)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLicenciamentoTipoAsync(ByVal CPFCNPJ As String, ByVal Tipo As Integer, ByVal cidade As String)
            ' Passes Nothing as user state, the same as the other parameterless overloads.
            Me.ConsultarSituacaoLicenciamentoTipoAsync(CPFCNPJ, Tipo, cidade, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultarSituacaoLicenciamentoTipoAsync(ByVal CPFCNPJ As String, ByVal Tipo As Integer, ByVal cidade As String, ByVal userState As Object)
            ' Creates this operation's callback lazily, independently of the other two operations.
            If (Me.ConsultarSituacaoLicenciamentoTipoOperationCompleted Is Nothing) Then
                Me.ConsultarSituacaoLicenciamentoTipoOperationCompleted = AddressOf Me.OnConsultarSituacaoLicenciamentoTipoOperationCompleted
            End If
            ' Parameters go in the same three-element order as the blocking call.
            Me.InvokeAsync("ConsultarSituacaoLicenciamentoTipo", New Object() {CPFCNPJ, Tipo, cidade}, Me.ConsultarSituacaoLicenciamentoTipoOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultarSituacaoLicenciamentoTipoOperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden backing field, so nothing is raised when no handler is
            ' attached.
            If (Not (Me.ConsultarSituacaoLicenciamentoTipoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Tipo variant has its own args type, even though its Result has the same type
                ' as the plain lookup's.
                RaiseEvent ConsultarSituacaoLicenciamentoTipoCompleted(Me, New ConsultarSituacaoLicenciamentoTipoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://SyraLor.com.br/PortalNfeComercial/ConsultaProdutos", RequestNamespace:="http://SyraLor.com.br/PortalNfeComercial", ResponseNamespace:="http://SyraLor.com.br/PortalNfeComercial", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsultaProdutos(ByVal cidade As String) As Integer
            ' Sends only the city and returns a single integer.
            Dim results() As Object = Me.Invoke("ConsultaProdutos", New Object() {cidade})
            ' CType on a boxed Integer unboxes it. A Nothing value converts to 0 under VB rules.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultaProdutosAsync(ByVal cidade As String)
            ' Passes Nothing as user state.
            Me.ConsultaProdutosAsync(cidade, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultaProdutosAsync(ByVal cidade As String, ByVal userState As Object)
            ' Creates the callback on first asynchronous use only.
            If (Me.ConsultaProdutosOperationCompleted Is Nothing) Then
                Me.ConsultaProdutosOperationCompleted = AddressOf Me.OnConsultaProdutosOperationCompleted
            End If
            ' Starts the call without blocking. The outcome arrives through
            ' OnConsultaProdutosOperationCompleted.
            Me.InvokeAsync("ConsultaProdutos", New Object() {cidade}, Me.ConsultaProdutosOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultaProdutosOperationCompleted(ByVal arg As Object)
            ' Silently skips raising the event when nobody has subscribed.
            If (Not (Me.ConsultaProdutosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args' Result later applies the same Integer conversion as the blocking call.
                RaiseEvent ConsultaProdutosCompleted(Me, New ConsultaProdutosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only the pending call started with this same user state object.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared ignoring case, and its
        ''' port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' An unset URL counts as non-local, which is the case the first time the constructor
            ' assigns Url.
            If ((url Is Nothing) _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string, so
            ' such a value fails here before the base URL is changed.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024) _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://SyraLor.com.br/PortalNfeComercial")> _
    Public Class ConsultarSituacaoLicenciamentoRetorno
        
        ''' <summary>
        ''' Backing field for Situacao. If the response omits the element, it stays at 0, which is
        ''' Liberado.
        ''' </summary>
        Private situacaoField As Situacao
        
        ''' <summary>
        ''' Backing field for the message text. It stays Nothing when the response omits it.
        ''' </summary>
        Private mensagemField As String
        
        '''<remarks/>
        Public Property Situacao() As Situacao
            Get
                ' Plain getter and setter, so XmlSerializer can fill and read the value directly.
                Return Me.situacaoField
            End Get
            Set
                Me.situacaoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Mensagem() As String
            Get
                Return Me.mensagemField
            End Get
            Set
                ' No validation or trimming is applied to the text coming from the response.
                Me.mensagemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://SyraLor.com.br/PortalNfeComercial")> _
    Public Enum Situacao
        
        '''<remarks/>
        Liberado = 0
        
        '''<remarks/>
        Bloqueado = 1
        
        '''<remarks/>
        NaoExiste = 2
        
        '''<remarks/>
        NaoAtivo = 3
        
        '''<remarks/>
        CPFCNPJInvalido = 4
        
        '''<remarks/>
        ContratoVencido = 5
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub ConsultarSituacaoLicenciamentoCompletedEventHandler(ByVal sender As Object, ByVal e As ConsultarSituacaoLicenciamentoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ConsultarSituacaoLicenciamentoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array from InvokeAsync. Index 0 holds the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion callback, builds
        ''' these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ConsultarSituacaoLicenciamentoRetorno
            Get
                ' Throws TargetInvocationException wrapping Error if the call failed, or
                ' InvalidOperationException if it was cancelled, before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' Reached only on success, so results holds the deserialized response at index 0.
                Return CType(Me.results(0),ConsultarSituacaoLicenciamentoRetorno)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub ConsultarSituacaoLicenciamentoTipoCompletedEventHandler(ByVal sender As Object, ByVal e As ConsultarSituacaoLicenciamentoTipoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ConsultarSituacaoLicenciamentoTipoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other args types: the deserialized return value sits at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Forwards error, cancellation and user state to AsyncCompletedEventArgs, which exposes
        ''' them to handlers.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ConsultarSituacaoLicenciamentoRetorno
            Get
                ' Rethrows a stored failure or cancellation instead of returning a stale or
                ' missing value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarSituacaoLicenciamentoRetorno)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub ConsultaProdutosCompletedEventHandler(ByVal sender As Object, ByVal e As ConsultaProdutosCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ConsultaProdutosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results from the integer-returning operation, with the boxed value at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only inside this assembly by the proxy's completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Must run before the cast, because a failed call may leave no usable value in
                ' results.
                Me.RaiseExceptionIfNecessary
                ' Unboxes the Integer. A Nothing value would convert to 0, which looks the same as
                ' a genuine 0 result.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
End Namespace
