' Client proxies for two SOAP services, built on SoapHttpClientProtocol. One handles logging in
' and password changes; the other cancels documents identified by UUID, and the XML types its
' messages carry are declared alongside it. Each operation comes both as a blocking call that
' returns element 0 of the reply array, and as an Async pair that queues the request. The queued
' request later goes through a private callback that raises a Completed event, whose args class
' holds the reply until Result is read. Both proxies read their address from application settings
' and turn default credentials on only for a localhost address on a port of 1024 or above. They
' turn those credentials off again if the URL later leaves such an address, unless a caller set
' them explicitly.
Namespace wsAutenticacion
    
    <System.Web.Services.WebServiceBindingAttribute(Name:="wsAutenticacionSoap", [Namespace]:="http://sufacturacion.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Class wsAutenticacion
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks handed to InvokeAsync, one per operation. Each stays Nothing until
        ''' that operation's first asynchronous call creates it, and that one delegate is reused for
        ''' every later call of the same operation.
        ''' </summary>
        Private AutenticarBasicoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AutenticarBasicoBatchProcessOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TokenCambioContraseñaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CambioContraseñaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the choice of default credentials counts as the caller's own. While it is
        ''' False, the Url setter may switch default credentials off again when the address moves
        ''' away from a local one.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigning through the shadowing Url property, not MyBase.Url, means the address from
            ' settings passes through the same credential check as any later change.
            Me.Url = My.MySettings.Default.LorbeRio_mx_com_smartweb_cfdi_wsAutenticacion
            ' For example, a localhost address on port 8080 qualifies, while a remote host or
            ' localhost on the default port 80 does not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowing setter, which also sets
                ' useDefaultCredentialsSetExplicitly to True.
                Me.UseDefaultCredentials = true
                ' Must come after the line above, because that setter has just set the flag to
                ' True. Resetting it marks the credentials as chosen automatically, so a later Url
                ' change to a remote host can undo them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting address counts as already decided, so later Url changes
                ' leave UseDefaultCredentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that moving from an automatically credentialed local address to a
        ''' non-local one drops default credentials before the new address is stored.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold. From localhost:8080 with the flag False to a remote
                ' host, credentials go off. To localhost:9000 instead, or after a caller set
                ' UseDefaultCredentials, nothing changes. MyBase is used on the next line so the
                ' flag stays False.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored after the credential change, and the old base value is
                ' read before it, because the first test needs the previous address.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that every assignment, even one that repeats the current
        ''' value, records the choice as the caller's and stops the Url setter from overriding it.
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
        Public Event AutenticarBasicoCompleted As AutenticarBasicoCompletedEventHandler
        
        '''<remarks/>
        Public Event AutenticarBasicoBatchProcessCompleted As AutenticarBasicoBatchProcessCompletedEventHandler
        
        '''<remarks/>
        Public Event TokenCambioContraseñaCompleted As TokenCambioContraseñaCompletedEventHandler
        
        '''<remarks/>
        Public Event CambioContraseñaCompleted As CambioContraseñaCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/AutenticarBasico", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AutenticarBasico(ByVal usuario As String, ByVal password As String) As String
            ' Invoke sends the request and blocks until the reply arrives. A SOAP fault or
            ' transport error surfaces as an exception. Otherwise element 0 of the reply array
            ' holds the returned string, and the argument order in the array must match the
            ' declared parameters.
            Dim results() As Object = Me.Invoke("AutenticarBasico", New Object() {usuario, password})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AutenticarBasicoAsync(ByVal usuario As String, ByVal password As String)
            ' Starts the call with no userState, so handlers see Nothing in e.UserState and cannot
            ' tell concurrent calls of this kind apart.
            Me.AutenticarBasicoAsync(usuario, password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutenticarBasicoAsync(ByVal usuario As String, ByVal password As String, ByVal userState As Object)
            ' Created on the first asynchronous call and kept in the field, so later calls reuse
            ' one delegate.
            If (Me.AutenticarBasicoOperationCompleted Is Nothing) Then
                Me.AutenticarBasicoOperationCompleted = AddressOf Me.OnAutenticarBasicoOperationCompleted
            End If
            ' Returns at once. When the reply or an error arrives, the base class calls the stored
            ' callback with an InvokeCompletedEventArgs carrying results, error, cancellation flag
            ' and the userState given here.
            Me.InvokeAsync("AutenticarBasico", New Object() {usuario, password}, Me.AutenticarBasicoOperationCompleted, userState)
        End Sub
        
        Private Sub OnAutenticarBasicoOperationCompleted(ByVal arg As Object)
            ' AutenticarBasicoCompletedEvent is the event's implicit backing field. When nobody
            ' has subscribed it is Nothing, and the outcome, including any error, is silently
            ' dropped.
            If (Not (Me.AutenticarBasicoCompletedEvent) Is Nothing) Then
                ' arg is the completion object built by the base class. Its parts are copied one
                ' by one into the typed event args below.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The reply array is passed on unread; it is only cast when a handler reads
                ' e.Result, which is where a failure surfaces as an exception.
                RaiseEvent AutenticarBasicoCompleted(Me, New AutenticarBasicoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/AutenticarBasicoBatchProcess", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AutenticarBasicoBatchProcess(ByVal usuario As String, ByVal password As String) As String
            ' Same request shape as AutenticarBasico, two strings in and one string out, but sent
            ' as its own SOAP operation with its own action.
            Dim results() As Object = Me.Invoke("AutenticarBasicoBatchProcess", New Object() {usuario, password})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AutenticarBasicoBatchProcessAsync(ByVal usuario As String, ByVal password As String)
            Me.AutenticarBasicoBatchProcessAsync(usuario, password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutenticarBasicoBatchProcessAsync(ByVal usuario As String, ByVal password As String, ByVal userState As Object)
            If (Me.AutenticarBasicoBatchProcessOperationCompleted Is Nothing) Then
                ' A separate callback field, so completions of this operation raise only
                ' AutenticarBasicoBatchProcessCompleted.
                Me.AutenticarBasicoBatchProcessOperationCompleted = AddressOf Me.OnAutenticarBasicoBatchProcessOperationCompleted
            End If
            Me.InvokeAsync("AutenticarBasicoBatchProcess", New Object() {usuario, password}, Me.AutenticarBasicoBatchProcessOperationCompleted, userState)
        End Sub
        
        Private Sub OnAutenticarBasicoBatchProcessOperationCompleted(ByVal arg As Object)
            ' With no subscribers the reply, including any error, is discarded.
            If (Not (Me.AutenticarBasicoBatchProcessCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AutenticarBasicoBatchProcessCompleted(Me, New AutenticarBasicoBatchProcessCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/TokenCambioContraseña", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TokenCambioContraseña(ByVal apiKey As String, ByVal email As String) As String
            ' Sends the API key and then the email address, and returns element 0 of the reply as
            ' a string.
            Dim results() As Object = Me.Invoke("TokenCambioContraseña", New Object() {apiKey, email})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TokenCambioContraseñaAsync(ByVal apiKey As String, ByVal email As String)
            Me.TokenCambioContraseñaAsync(apiKey, email, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TokenCambioContraseñaAsync(ByVal apiKey As String, ByVal email As String, ByVal userState As Object)
            If (Me.TokenCambioContraseñaOperationCompleted Is Nothing) Then
                ' Same lazy, one-time creation of the callback as for the other operations.
                Me.TokenCambioContraseñaOperationCompleted = AddressOf Me.OnTokenCambioContraseñaOperationCompleted
            End If
            Me.InvokeAsync("TokenCambioContraseña", New Object() {apiKey, email}, Me.TokenCambioContraseñaOperationCompleted, userState)
        End Sub
        
        Private Sub OnTokenCambioContraseñaOperationCompleted(ByVal arg As Object)
            ' Nothing subscribed means the returned string or the error is lost.
            If (Not (Me.TokenCambioContraseñaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TokenCambioContraseñaCompleted(Me, New TokenCambioContraseñaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/CambioContraseña", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CambioContraseña(ByVal token As String, ByVal newPassword As String)
            ' The reply array is ignored because the operation returns nothing. Success is shown
            ' only by the absence of an exception.
            Me.Invoke("CambioContraseña", New Object() {token, newPassword})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CambioContraseñaAsync(ByVal token As String, ByVal newPassword As String)
            Me.CambioContraseñaAsync(token, newPassword, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CambioContraseñaAsync(ByVal token As String, ByVal newPassword As String, ByVal userState As Object)
            If (Me.CambioContraseñaOperationCompleted Is Nothing) Then
                ' Created on first use and reused afterwards.
                Me.CambioContraseñaOperationCompleted = AddressOf Me.OnCambioContraseñaOperationCompleted
            End If
            Me.InvokeAsync("CambioContraseña", New Object() {token, newPassword}, Me.CambioContraseñaOperationCompleted, userState)
        End Sub
        
        Private Sub OnCambioContraseñaOperationCompleted(ByVal arg As Object)
            If (Not (Me.CambioContraseñaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses the plain AsyncCompletedEventArgs and drops invokeArgs.Results, since this
                ' operation has no return value for a handler to read. Handlers learn of failure
                ' only through e.Error and e.Cancelled.
                RaiseEvent CambioContraseñaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending asynchronous call that was
            ' started with this same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returns False for Nothing and for the String.Empty instance before any parsing. Any
            ' other string must be an absolute URI, or the Uri constructor throws
            ' UriFormatException.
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AutenticarBasicoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array handed over by the proxy's completion callback; only element 0 is ever
        ''' read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so instances are created only within this assembly, such as in the proxy's
        ''' completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, or an InvalidOperationException when it was cancelled. Handlers
                ' should check e.Error and e.Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AutenticarBasicoBatchProcessCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the batch-process reply until Result is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Same contract as the other Result properties: it throws on failure or
                ' cancellation, and otherwise casts element 0 to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TokenCambioContraseñaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the token reply until Result is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the string returned by TokenCambioContraseña; reading it after a
                ' failed call throws instead.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub AutenticarBasicoCompletedEventHandler(ByVal sender As Object, ByVal e As AutenticarBasicoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub AutenticarBasicoBatchProcessCompletedEventHandler(ByVal sender As Object, ByVal e As AutenticarBasicoBatchProcessCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub TokenCambioContraseñaCompletedEventHandler(ByVal sender As Object, ByVal e As TokenCambioContraseñaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CambioContraseñaCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace

Namespace wsCancelacion
    
    ''' <summary>
    ''' Proxy for the cancellation service. Two operations take certificate and key text, the issuer
    ''' RFC, a UUID array and a token, and return a string. A third takes a Cancelacion request
    ''' object and returns an Acuse. URL and credential handling follow the same rules as the
    ''' authentication proxy.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="wsCancelacionSoap", [Namespace]:="http://sufacturacion.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Class wsCancelacion
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One callback per operation, each created on that operation's first asynchronous call and
        ''' then reused.
        ''' </summary>
        Private CancelarCSDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelarPEMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelarOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same meaning as in the authentication proxy: True once the credential choice is the
        ''' caller's, so Url changes no longer touch it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Reads its own address setting, separate from the authentication proxy's, so each
            ' proxy resolves its own endpoint.
            Me.Url = My.MySettings.Default.LorbeRio_mx_com_smartweb_cfdi1_wsCancelacion
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The setter just called marks the flag True; the next line resets it so a later
                ' move to a remote address can switch these credentials off.
                Me.UseDefaultCredentials = true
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
                ' Default credentials are dropped only when leaving an automatically configured
                ' localhost address for a non-local one. MyBase is used so the explicit flag stays
                ' False.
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
                ' Any assignment here, even repeating the current value, makes the choice the
                ' caller's.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event CancelarCSDCompleted As CancelarCSDCompletedEventHandler
        
        '''<remarks/>
        Public Event CancelarPEMCompleted As CancelarPEMCompletedEventHandler
        
        '''<remarks/>
        Public Event CancelarCompleted As CancelarCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/CancelarCSD", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelarCSD(ByVal CSDCer As String, ByVal CSDKey As String, ByVal password As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String) As String
            ' Six values are sent in the declared order: certificate, key, password, issuer RFC,
            ' the UUID array and the token. Element 0 of the reply is returned as a string.
            Dim results() As Object = Me.Invoke("CancelarCSD", New Object() {CSDCer, CSDKey, password, RFCEmisor, UUIDs, tokenAutenticacion})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelarCSDAsync(ByVal CSDCer As String, ByVal CSDKey As String, ByVal password As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String)
            ' Passes Nothing as userState, so handlers receive no state to match replies with
            ' calls.
            Me.CancelarCSDAsync(CSDCer, CSDKey, password, RFCEmisor, UUIDs, tokenAutenticacion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelarCSDAsync(ByVal CSDCer As String, ByVal CSDKey As String, ByVal password As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String, ByVal userState As Object)
            If (Me.CancelarCSDOperationCompleted Is Nothing) Then
                Me.CancelarCSDOperationCompleted = AddressOf Me.OnCancelarCSDOperationCompleted
            End If
            ' Returns at once; the stored callback runs when the reply or an error arrives.
            Me.InvokeAsync("CancelarCSD", New Object() {CSDCer, CSDKey, password, RFCEmisor, UUIDs, tokenAutenticacion}, Me.CancelarCSDOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarCSDOperationCompleted(ByVal arg As Object)
            ' With no subscriber the result and any error are dropped.
            If (Not (Me.CancelarCSDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelarCSDCompleted(Me, New CancelarCSDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/CancelarPEM", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelarPEM(ByVal PEMCer As String, ByVal PEMKey As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String) As String
            ' Like CancelarCSD but without a password, so five values are sent in their declared
            ' order.
            Dim results() As Object = Me.Invoke("CancelarPEM", New Object() {PEMCer, PEMKey, RFCEmisor, UUIDs, tokenAutenticacion})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelarPEMAsync(ByVal PEMCer As String, ByVal PEMKey As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String)
            Me.CancelarPEMAsync(PEMCer, PEMKey, RFCEmisor, UUIDs, tokenAutenticacion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelarPEMAsync(ByVal PEMCer As String, ByVal PEMKey As String, ByVal RFCEmisor As String, ByVal UUIDs() As String, ByVal tokenAutenticacion As String, ByVal userState As Object)
            If (Me.CancelarPEMOperationCompleted Is Nothing) Then
                Me.CancelarPEMOperationCompleted = AddressOf Me.OnCancelarPEMOperationCompleted
            End If
            ' Same queued pattern as the other asynchronous operations, with its own callback
            ' field.
            Me.InvokeAsync("CancelarPEM", New Object() {PEMCer, PEMKey, RFCEmisor, UUIDs, tokenAutenticacion}, Me.CancelarPEMOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarPEMOperationCompleted(ByVal arg As Object)
            ' Nothing subscribed means the outcome is discarded.
            If (Not (Me.CancelarPEMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelarPEMCompleted(Me, New CancelarPEMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/Cancelar", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Cancelar(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://cancelacfd.sat.gob.mx", IsNullable:=true)> ByVal cancelacion As Cancelacion, ByVal tokenAutenticacion As String) As Acuse
            ' The Cancelacion parameter is written under the namespace given on its XmlElement
            ' attribute, not the service namespace. Because IsNullable is True, Nothing goes out
            ' as a nil element rather than being left out, and the reply is deserialized into an
            ' Acuse.
            Dim results() As Object = Me.Invoke("Cancelar", New Object() {cancelacion, tokenAutenticacion})
            Return CType(results(0),Acuse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelarAsync(ByVal cancelacion As Cancelacion, ByVal tokenAutenticacion As String)
            Me.CancelarAsync(cancelacion, tokenAutenticacion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelarAsync(ByVal cancelacion As Cancelacion, ByVal tokenAutenticacion As String, ByVal userState As Object)
            If (Me.CancelarOperationCompleted Is Nothing) Then
                ' Created on the first asynchronous call and reused afterwards.
                Me.CancelarOperationCompleted = AddressOf Me.OnCancelarOperationCompleted
            End If
            Me.InvokeAsync("Cancelar", New Object() {cancelacion, tokenAutenticacion}, Me.CancelarOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Acuse inside Results is cast only when a handler reads e.Result.
                RaiseEvent CancelarCompleted(Me, New CancelarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call that was started with the same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed address.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Same local test as the authentication proxy: localhost in any case on port 1024 or
            ' above; port 80 or any other host yields False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' The cancellation request as XmlSerializer writes it. Each entry in Folios becomes its own
    ''' Folios element with no wrapping array element. Signature is written in the XML-DSig
    ''' namespace, and Fecha and RfcEmisor become attributes of the root element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cancelacfd.sat.gob.mx")>  _
    Public Class Cancelacion
        
        ''' <summary>
        ''' Nothing or an empty array writes no Folios elements at all.
        ''' </summary>
        Private foliosField() As CancelacionFolios
        
        ''' <summary>
        ''' Left as Nothing, no Signature element is written.
        ''' </summary>
        Private signatureField As SignatureType
        
        ''' <summary>
        ''' A Date value type with no companion Specified flag, so Fecha is always written. An unset
        ''' value goes out as Date.MinValue.
        ''' </summary>
        Private fechaField As Date
        
        ''' <summary>
        ''' Written as an attribute only when not Nothing.
        ''' </summary>
        Private rfcEmisorField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Folios")>  _
        Public Property Folios() As CancelacionFolios()
            Get
                Return Me.foliosField
            End Get
            Set
                Me.foliosField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
        Public Property Signature() As SignatureType
            Get
                Return Me.signatureField
            End Get
            Set
                Me.signatureField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Fecha() As Date
            Get
                Return Me.fechaField
            End Get
            Set
                Me.fechaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RfcEmisor() As String
            Get
                Return Me.rfcEmisorField
            End Get
            Set
                Me.rfcEmisorField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://cancelacfd.sat.gob.mx")>  _
    Public Class CancelacionFolios
        
        ''' <summary>
        ''' Written as a UUID child element inside its Folios element.
        ''' </summary>
        Private uUIDField As String
        
        '''<remarks/>
        Public Property UUID() As String
            Get
                Return Me.uUIDField
            End Get
            Set
                Me.uUIDField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://cancelacfd.sat.gob.mx")>  _
    Public Class Acuse
        
        ''' <summary>
        ''' Filled by the serializer from the reply, one entry per Folios element received. It stays
        ''' Nothing when the reply has none.
        ''' </summary>
        Private foliosField() As AcuseFolios
        
        Private signatureField As SignatureType
        
        Private rfcEmisorField As String
        
        ''' <summary>
        ''' Parsed from the Fecha attribute of the reply. A value that is not a valid date makes
        ''' deserialization, and so the whole call, fail.
        ''' </summary>
        Private fechaField As Date
        
        ''' <summary>
        ''' Kept as raw text; nothing here interprets the status code.
        ''' </summary>
        Private codEstatusField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Folios")>  _
        Public Property Folios() As AcuseFolios()
            Get
                Return Me.foliosField
            End Get
            Set
                Me.foliosField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
        Public Property Signature() As SignatureType
            Get
                Return Me.signatureField
            End Get
            Set
                Me.signatureField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RfcEmisor() As String
            Get
                Return Me.rfcEmisorField
            End Get
            Set
                Me.rfcEmisorField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Fecha() As Date
            Get
                Return Me.fechaField
            End Get
            Set
                Me.fechaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CodEstatus() As String
            Get
                Return Me.codEstatusField
            End Get
            Set
                Me.codEstatusField = value
            End Set
        End Property
    End Class
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CancelarCSDCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarCSDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CancelarPEMCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarPEMCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub CancelarCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelarCSDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array; only element 0, the string returned by CancelarCSD, is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion callback, builds
        ''' these.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping Error after a failure, or an
                ' InvalidOperationException after cancellation, before any cast is tried.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelarPEMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the CancelarPEM reply until Result is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is cast to String, the same shape CancelarPEM returns synchronously.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the Cancelar reply, whose element 0 is an Acuse.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Acuse
            Get
                ' Rethrows a failure or cancellation first. Otherwise it yields the whole Acuse,
                ' whose per-UUID outcomes are in its Folios array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Acuse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The XML-DSig signature element of a request or an acknowledgment. Nothing here reads its parts.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Class SignatureType
    End Class
    
    ''' <summary>
    ''' The outcome for one UUID of a cancellation: the UUID and its status.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://cancelacfd.sat.gob.mx")>  _
    Public Class AcuseFolios
        
        Private uUIDField As String
        
        ''' <summary>
        ''' Raw status text as received; no parsing or validation is done here.
        ''' </summary>
        Private estatusUUIDField As String
        
        '''<remarks/>
        Public Property UUID() As String
            Get
                Return Me.uUIDField
            End Get
            Set
                Me.uUIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EstatusUUID() As String
            Get
                Return Me.estatusUUIDField
            End Get
            Set
                Me.estatusUUIDField = value
            End Set
        End Property
    End Class
End Namespace
