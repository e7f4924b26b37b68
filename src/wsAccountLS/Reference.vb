' A SOAP client for the account service, plus the data classes XmlSerializer maps that service's
' messages to. Each operation exists in three forms: a blocking method, and two Async overloads.
' The blocking method passes the operation name and an argument array to Invoke and casts the
' first result. The Async overloads start InvokeAsync with a callback created lazily once. That
' callback wraps the completion data in a typed CompletedEventArgs and raises the matching event,
' whose Result property rethrows any failure before returning the value. The Url and
' UseDefaultCredentials wrappers work with IsLocalFileSystemWebService so that default credentials
' are switched on automatically only for a local endpoint.
Namespace wsAccountLS
    
    ''' <summary>
    ''' WebServiceBinding names the binding and namespace the operations belong to. The XmlInclude
    ''' entries let the serializer handle the search types that this class's operations exchange.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Web.Services.WebServiceBindingAttribute(Name:="wsAccount1Soap", [Namespace]:="http://sufacturacion.com/"),  _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchResult)),  _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchCriteria))>  _
    Public Class wsAccount1
        Inherits Global.System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback delegates, one per operation. Each is created on the first async call of its
        ''' operation and reused afterwards, so repeated calls don't allocate new delegates.
        ''' </summary>
        Private GetUsersOperationCompleted As Global.System.Threading.SendOrPostCallback
        
        Private GetSaldoClientByIdOperationCompleted As Global.System.Threading.SendOrPostCallback
        
        Private GetUserInfoOperationCompleted As Global.System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been set through this class's own property, or when
        ''' the constructor found a non-local endpoint. The Url setter reads it to decide whether an
        ''' automatic credential choice may be undone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from the application settings. For a localhost address on port 1024
        ''' or above, it turns default credentials on through MyBase (the Shadows property is not
        ''' used) and leaves the flag False. That marks the choice as automatic, so a later Url
        ''' change can reverse it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.LorbeRio.My.MySettings.Default.LorbeRio_mx_com_smartweb_cfdi_wsAccount1
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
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
                ' This condition tests the old MyBase.Url before the new value is stored, so it
                ' sees the transition. Default credentials are cleared only when leaving an
                ' automatically configured local endpoint for a non-local one; an explicit setting
                ' is never overridden.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Assignments through this property count as explicit. The constructor and the Url setter
        ''' write MyBase.UseDefaultCredentials directly, so they don't set the flag.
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
        ''' Raised from the completion callbacks below, and only when at least one handler is
        ''' attached.
        ''' </summary>
        Public Event GetUsersCompleted As GetUsersCompletedEventHandler
        
        Public Event GetSaldoClientByIdCompleted As GetSaldoClientByIdCompletedEventHandler
        
        Public Event GetUserInfoCompleted As GetUserInfoCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped: token and sc are serialized, in that order, inside an element
        ''' named after the operation in the service namespace. Invoke returns the response values
        ''' as an object array, whose first entry is the return value.
        ''' </summary>
        <Global.System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/GetUsers", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=Global.System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=Global.System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUsers(ByVal token As String, ByVal sc As UserSearchCriteriaSOAP1) As SearchResultUsers
            Dim results() As Object = Me.Invoke("GetUsers", New Object() {token, sc})
            Return CType(results(0),SearchResultUsers)
        End Function
        
        Public Overloads Sub GetUsersAsync(ByVal token As String, ByVal sc As UserSearchCriteriaSOAP1)
            ' The overload without state passes Nothing, so calls made this way share a Nothing
            ' userState for CancelAsync.
            Me.GetUsersAsync(token, sc, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState value travels back in the event arguments and identifies this call to
        ''' CancelAsync.
        ''' </summary>
        Public Overloads Sub GetUsersAsync(ByVal token As String, ByVal sc As UserSearchCriteriaSOAP1, ByVal userState As Object)
            If (Me.GetUsersOperationCompleted Is Nothing) Then
                Me.GetUsersOperationCompleted = AddressOf Me.OnGetUsersOperationCompleted
            End If
            Me.InvokeAsync("GetUsers", New Object() {token, sc}, Me.GetUsersOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUsersOperationCompleted(ByVal arg As Object)
            ' GetUsersCompletedEvent is the hidden backing field Visual Basic declares for the
            ' event. It is Nothing when no handler is attached, and then no event arguments are
            ' built.
            If (Not (Me.GetUsersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As Global.System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,Global.System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUsersCompleted(Me, New GetUsersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' idUser is nullable and marked IsNullable, so Nothing is written as a nil element rather
        ''' than being left out of the request.
        ''' </summary>
        <Global.System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/GetSaldoClientById", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=Global.System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=Global.System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSaldoClientById(ByVal token As String, <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal idUser As Global.System.Nullable(Of System.Guid)) As SaldoCliente
            Dim results() As Object = Me.Invoke("GetSaldoClientById", New Object() {token, idUser})
            Return CType(results(0),SaldoCliente)
        End Function
        
        Public Overloads Sub GetSaldoClientByIdAsync(ByVal token As String, ByVal idUser As Global.System.Nullable(Of System.Guid))
            ' Forwards with a Nothing userState.
            Me.GetSaldoClientByIdAsync(token, idUser, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback setup as the other async operations, with the token and the optional
        ''' user id as the argument array.
        ''' </summary>
        Public Overloads Sub GetSaldoClientByIdAsync(ByVal token As String, ByVal idUser As Global.System.Nullable(Of System.Guid), ByVal userState As Object)
            If (Me.GetSaldoClientByIdOperationCompleted Is Nothing) Then
                Me.GetSaldoClientByIdOperationCompleted = AddressOf Me.OnGetSaldoClientByIdOperationCompleted
            End If
            Me.InvokeAsync("GetSaldoClientById", New Object() {token, idUser}, Me.GetSaldoClientByIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSaldoClientByIdOperationCompleted(ByVal arg As Object)
            ' Builds the typed arguments only when a handler is attached. The raw result array is
            ' passed through unchanged.
            If (Not (Me.GetSaldoClientByIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As Global.System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,Global.System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSaldoClientByIdCompleted(Me, New GetSaldoClientByIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the token. Because Usuario carries XmlInclude for UserResult, the returned
        ''' object may be a UserResult at run time.
        ''' </summary>
        <Global.System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/GetUserInfo", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=Global.System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=Global.System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserInfo(ByVal token As String) As Usuario
            Dim results() As Object = Me.Invoke("GetUserInfo", New Object() {token})
            Return CType(results(0),Usuario)
        End Function
        
        Public Overloads Sub GetUserInfoAsync(ByVal token As String)
            ' Forwards with a Nothing userState.
            Me.GetUserInfoAsync(token, Nothing)
        End Sub
        
        ''' <summary>
        ''' The argument array holds just the token, matching the blocking GetUserInfo.
        ''' </summary>
        Public Overloads Sub GetUserInfoAsync(ByVal token As String, ByVal userState As Object)
            If (Me.GetUserInfoOperationCompleted Is Nothing) Then
                Me.GetUserInfoOperationCompleted = AddressOf Me.OnGetUserInfoOperationCompleted
            End If
            Me.InvokeAsync("GetUserInfo", New Object() {token}, Me.GetUserInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUserInfoOperationCompleted(ByVal arg As Object)
            ' Raises GetUserInfoCompleted only when a handler is attached, wrapping results,
            ' error, cancel flag and state.
            If (Not (Me.GetUserInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As Global.System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,Global.System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserInfoCompleted(Me, New GetUserInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels a pending async call started with the same userState. Its completion arguments
        ''' then report Cancelled, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which this method doesn't catch, so it reaches the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Paging base for search requests. Page and PageSize are plain integers with no Specified
    ''' flag, so they are always serialized and an unset value goes out as 0.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/"),  _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(UserSearchCriteriaSOAP1))>  _
    Public Class SearchCriteria
        
        Private pageField As Integer
        
        Private pageSizeField As Integer
        
        Public Property Page() As Integer
            Get
                Return Me.pageField
            End Get
            Set
                Me.pageField = value
            End Set
        End Property
        
        Public Property PageSize() As Integer
            Get
                Return Me.pageSizeField
            End Get
            Set
                Me.pageSizeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' User record returned by GetUserInfo. Guid, Date and Boolean members take their type defaults
    ''' when the element is absent, while Profile and RegisteredDate can stay Nothing. XmlInclude
    ''' lets a UserResult element deserialize where a Usuario is declared.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/"),  _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(UserResult))>  _
    Public Class Usuario
        
        Private idUsuarioField As System.Guid
        
        Private idClienteField As System.Guid
        
        Private nombreField As String
        
        Private apellidoPaternoField As String
        
        Private apellidoMaternoField As String
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private fechaUltimoPasswordField As Date
        
        Private emailField As String
        
        Private administradorField As Boolean
        
        Private profileField As Global.System.Nullable(Of Integer)
        
        Private activoField As Boolean
        
        Private registeredDateField As Global.System.Nullable(Of Date)
        
        Private eliminadoField As Boolean
        
        Private tokenAccessField As String
        
        Private tokenAccessHashField As String
        
        Public Property IdUsuario() As System.Guid
            Get
                Return Me.idUsuarioField
            End Get
            Set
                Me.idUsuarioField = value
            End Set
        End Property
        
        Public Property IdCliente() As System.Guid
            Get
                Return Me.idClienteField
            End Get
            Set
                Me.idClienteField = value
            End Set
        End Property
        
        Public Property Nombre() As String
            Get
                Return Me.nombreField
            End Get
            Set
                Me.nombreField = value
            End Set
        End Property
        
        Public Property ApellidoPaterno() As String
            Get
                Return Me.apellidoPaternoField
            End Get
            Set
                Me.apellidoPaternoField = value
            End Set
        End Property
        
        Public Property ApellidoMaterno() As String
            Get
                Return Me.apellidoMaternoField
            End Get
            Set
                Me.apellidoMaternoField = value
            End Set
        End Property
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property FechaUltimoPassword() As Date
            Get
                Return Me.fechaUltimoPasswordField
            End Get
            Set
                Me.fechaUltimoPasswordField = value
            End Set
        End Property
        
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        Public Property Administrador() As Boolean
            Get
                Return Me.administradorField
            End Get
            Set
                Me.administradorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable makes a Nothing value go out as a nil element instead of being omitted.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Profile() As Global.System.Nullable(Of Integer)
            Get
                Return Me.profileField
            End Get
            Set
                Me.profileField = value
            End Set
        End Property
        
        Public Property Activo() As Boolean
            Get
                Return Me.activoField
            End Get
            Set
                Me.activoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable like Profile, so a missing date stays Nothing rather than becoming
        ''' Date.MinValue.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property RegisteredDate() As Global.System.Nullable(Of Date)
            Get
                Return Me.registeredDateField
            End Get
            Set
                Me.registeredDateField = value
            End Set
        End Property
        
        Public Property Eliminado() As Boolean
            Get
                Return Me.eliminadoField
            End Get
            Set
                Me.eliminadoField = value
            End Set
        End Property
        
        Public Property TokenAccess() As String
            Get
                Return Me.tokenAccessField
            End Get
            Set
                Me.tokenAccessField = value
            End Set
        End Property
        
        Public Property TokenAccessHash() As String
            Get
                Return Me.tokenAccessHashField
            End Get
            Set
                Me.tokenAccessHashField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Search filters for GetUsers, combined with Page and PageSize inherited from SearchCriteria.
    ''' String filters left as Nothing are not written.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/")>  _
    Public Class UserSearchCriteriaSOAP1
        Inherits SearchCriteria
        
        Private nameField As String
        
        Private surnamesField As String
        
        Private emailField As String
        
        Private profileField As Integer
        
        ''' <summary>
        ''' Backing field for ProfileSpecified, the serializer's own control flag for Profile.
        ''' </summary>
        Private profileFieldSpecified As Boolean
        
        ''' <summary>
        ''' Backing field for the property that is written to the message as an element named
        ''' ProfileSpecified.
        ''' </summary>
        Private profileSpecified1Field As Boolean
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Surnames() As String
            Get
                Return Me.surnamesField
            End Get
            Set
                Me.surnamesField = value
            End Set
        End Property
        
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        Public Property Profile() As Integer
            Get
                Return Me.profileField
            End Get
            Set
                Me.profileField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer treats a Boolean named after a member plus "Specified" as that member's
        ''' presence flag. Profile is written only when this is True, and it is set to True when
        ''' Profile is read from XML. XmlIgnore keeps the flag itself out of the message, so setting
        ''' Profile alone sends nothing.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ProfileSpecified() As Boolean
            Get
                Return Me.profileFieldSpecified
            End Get
            Set
                Me.profileFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Maps to an element literally named "ProfileSpecified" in the message, separate from the
        ''' flag above. It carries its own value, and the code name ends in "1" because the flag
        ''' already holds the name ProfileSpecified.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute("ProfileSpecified")>  _
        Public Property ProfileSpecified1() As Boolean
            Get
                Return Me.profileSpecified1Field
            End Get
            Set
                Me.profileSpecified1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Stamp balance record returned by GetSaldoClientById. SaldoTimbres is non-nullable, so it
    ''' reads 0 when absent, while the other counters, the expiry date and Unlimited can be Nothing.
    ''' SoluWeb copies SaldoTimbres, TimbresUtilizados and TimbresAsignados into its Long fields.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/")>  _
    Public Class SaldoCliente
        
        Private idSaldoClienteField As System.Guid
        
        Private idClienteUsuarioField As System.Guid
        
        Private saldoTimbresField As Long
        
        Private timbresUtilizadosField As Global.System.Nullable(Of Long)
        
        Private fechaExpiracionField As Global.System.Nullable(Of Date)
        
        Private unlimitedField As Global.System.Nullable(Of Boolean)
        
        Private timbresAsignadosField As Global.System.Nullable(Of Long)
        
        Public Property IdSaldoCliente() As System.Guid
            Get
                Return Me.idSaldoClienteField
            End Get
            Set
                Me.idSaldoClienteField = value
            End Set
        End Property
        
        Public Property IdClienteUsuario() As System.Guid
            Get
                Return Me.idClienteUsuarioField
            End Get
            Set
                Me.idClienteUsuarioField = value
            End Set
        End Property
        
        Public Property SaldoTimbres() As Long
            Get
                Return Me.saldoTimbresField
            End Get
            Set
                Me.saldoTimbresField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Long. SoluWeb assigns it to a plain Long, so this is the value that matters
        ''' when converting a missing count.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property TimbresUtilizados() As Global.System.Nullable(Of Long)
            Get
                Return Me.timbresUtilizadosField
            End Get
            Set
                Me.timbresUtilizadosField = value
            End Set
        End Property
        
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property FechaExpiracion() As Global.System.Nullable(Of Date)
            Get
                Return Me.fechaExpiracionField
            End Get
            Set
                Me.fechaExpiracionField = value
            End Set
        End Property
        
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Unlimited() As Global.System.Nullable(Of Boolean)
            Get
                Return Me.unlimitedField
            End Get
            Set
                Me.unlimitedField = value
            End Set
        End Property
        
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property TimbresAsignados() As Global.System.Nullable(Of Long)
            Get
                Return Me.timbresAsignadosField
            End Get
            Set
                Me.timbresAsignadosField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Paging summary for search responses. XmlInclude lets SearchResultUsers, which adds the
    ''' items, be read where a SearchResult is declared.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/"),  _
     Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchResultUsers))>  _
    Public Class SearchResult
        
        Private pageField As Integer
        
        Private totalEntriesField As Integer
        
        Private totalPagesField As Integer
        
        Public Property Page() As Integer
            Get
                Return Me.pageField
            End Get
            Set
                Me.pageField = value
            End Set
        End Property
        
        Public Property TotalEntries() As Integer
            Get
                Return Me.totalEntriesField
            End Get
            Set
                Me.totalEntriesField = value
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
    End Class
    
    ''' <summary>
    ''' A user as it appears in search results, adding stamp data to every Usuario field it
    ''' inherits.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/")>  _
    Public Class UserResult
        Inherits Usuario
        
        Private stampsField As Global.System.Nullable(Of Long)
        
        ''' <summary>
        ''' Independent of SaldoCliente.Unlimited. The two belong to different classes and are
        ''' filled from different responses.
        ''' </summary>
        Private unlimitedField As Global.System.Nullable(Of Boolean)
        
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Stamps() As Global.System.Nullable(Of Long)
            Get
                Return Me.stampsField
            End Get
            Set
                Me.stampsField = value
            End Set
        End Property
        
        <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Unlimited() As Global.System.Nullable(Of Boolean)
            Get
                Return Me.unlimitedField
            End Get
            Set
                Me.unlimitedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Search page of users. Items holds the UserResult entries, and the inherited fields give the
    ''' page number and totals.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     Global.System.SerializableAttribute(),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://sufacturacion.com/")>  _
    Public Class SearchResultUsers
        Inherits SearchResult
        
        Private itemsField() As UserResult
        
        Public Property Items() As UserResult()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the raw result array of an async GetUsers call. Result calls RaiseExceptionIfNecessary
    ''' first, which throws when the call failed (wrapping the error in TargetInvocationException)
    ''' or was cancelled (InvalidOperationException). Handlers should check Error and Cancelled
    ''' before reading Result.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersCompletedEventArgs
        Inherits Global.System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in the same assembly (the proxy's completion callback) creates
        ''' these.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As Global.System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SearchResultUsers
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SearchResultUsers)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same pattern for GetSaldoClientById: Result rethrows on failure or cancellation, then casts
    ''' the first result to SaldoCliente.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSaldoClientByIdCompletedEventArgs
        Inherits Global.System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As Global.System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SaldoCliente
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SaldoCliente)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for GetUsersCompleted; sender is the wsAccount1 instance that made the
    ''' call.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetUsersCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsersCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetSaldoClientByIdCompleted.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetSaldoClientByIdCompletedEventHandler(ByVal sender As Object, ByVal e As GetSaldoClientByIdCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for GetUserInfoCompleted, which receives the typed GetUserInfo completion
    ''' arguments.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Delegate Sub GetUserInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserInfoCompletedEventArgs)
End Namespace
