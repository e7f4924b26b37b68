' Stand-in, not the real thing: it replaces the outside servers that LorbeRio talks to and that
' can't be had here, the stamping provider's SOAP services (sign-in, stamping, cancellation,
' account) and the invoicing portal's api.php and upload_file.php. It listens on 127.0.0.1 at the
' port given on its command line and answers from what it is sent and from the state it keeps
' while it runs: the accounts and requests of datos.txt beside it, tokens, stamped UUIDs,
' balances, clients and uploaded files.
Public Module Servidor
    Private ReadOnly soapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly sf As XNamespace = "http://sufacturacion.com/"
    Private ReadOnly sat As XNamespace = "http://cancelacfd.sat.gob.mx"
    Private ReadOnly tfd As XNamespace = "http://www.sat.gob.mx/TimbreFiscalDigital"
    ''' <summary>The number of the certificate the stand-in stamps with.</summary>
    Public Const NoCertificadoSAT As String = "00001000000999999999"

    ''' <summary>Where each operation is served, relative to the site's root.</summary>
    Private ReadOnly servicios As New Dictionary(Of String, String) From {
        {"AutenticarBasico", "Autenticacion/wsAutenticacion.asmx"}, {"AutenticarBasicoBatchProcess", "Autenticacion/wsAutenticacion.asmx"},
        {"TokenCambioContraseña", "Autenticacion/wsAutenticacion.asmx"}, {"CambioContraseña", "Autenticacion/wsAutenticacion.asmx"},
        {"TimbrarXML", "Timbrado/wsTimbrado.asmx"},
        {"CancelarCSD", "Cancelacion/wsCancelacion.asmx"}, {"CancelarPEM", "Cancelacion/wsCancelacion.asmx"}, {"Cancelar", "Cancelacion/wsCancelacion.asmx"},
        {"GetUserInfo", "Account/wsAccount.asmx"}, {"GetSaldoClientById", "Account/wsAccount.asmx"}, {"GetUsers", "Account/wsAccount.asmx"}}

    Private Class Cuenta
        Public Usuario, Password, Nombre, ApellidoPaterno, ApellidoMaterno, Email, ApiKey As String
        Public IdUsuario, IdCliente As Guid
        Public Asignados, Usados As Long
    End Class

    Private ReadOnly cuentas As New List(Of Cuenta)
    Private ReadOnly tokens As New Dictionary(Of String, Cuenta)
    Private ReadOnly cambios As New Dictionary(Of String, Cuenta)
    ''' <summary>Each UUID stamped here, with the RFC of its issuer.</summary>
    Private ReadOnly timbrados As New Dictionary(Of String, String)
    Private ReadOnly clientes As New Dictionary(Of String, Dictionary(Of String, String))
    Private ReadOnly solicitudes As New List(Of Dictionary(Of String, String))

    Public Sub Main(args As String())
        Iniciar(CInt(args(0)))
        Console.WriteLine("Escuchando en http://127.0.0.1:" & args(0) & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Reads datos.txt and answers on 127.0.0.1 at puerto, one request at a time, on a thread of its own.</summary>
    Public Sub Iniciar(puerto As Integer)
        For Each linea In File.ReadAllLines(Path.Combine(Carpeta(), "datos.txt"))
            Dim d = linea.Split("|"c)
            If d(0) = "cuenta" Then
                cuentas.Add(New Cuenta With {.Usuario = d(1), .Password = d(2), .Nombre = d(3), .ApellidoPaterno = d(4), .ApellidoMaterno = d(5),
                            .Email = d(6), .IdUsuario = Guid.Parse(d(7)), .IdCliente = Guid.Parse(d(8)), .Asignados = CLng(d(9)), .ApiKey = d(10)})
            ElseIf d(0) = "solicitud" Then
                solicitudes.Add(New Dictionary(Of String, String) From {{"id_request", d(1)}, {"tipo", d(2)}, {"status", d(3)}, {"rfc", d(4)}, {"descripcion", d(5)}})
            End If
        Next
        Dim oyente As New HttpListener()
        oyente.Prefixes.Add("http://127.0.0.1:" & puerto & "/")
        oyente.Start()
        Dim hilo As New Thread(Sub()
                                   Do
                                       Atender(oyente.GetContext())
                                   Loop
                               End Sub)
        hilo.IsBackground = True
        hilo.Start()
    End Sub

    Private Function Carpeta() As String
        Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    Private Sub Atender(ctx As HttpListenerContext)
        Dim cuerpo As New MemoryStream()
        ctx.Request.InputStream.CopyTo(cuerpo)
        Dim ruta As String = ctx.Request.Url.AbsolutePath
        Dim estado As Integer = 200, tipo As String = "text/plain; charset=utf-8", texto As String
        Try
            If ruta.EndsWith(".asmx") Then
                tipo = "text/xml; charset=utf-8"
                cuerpo.Position = 0
                texto = Soap(ruta, XDocument.Load(cuerpo), estado)
            ElseIf ruta.EndsWith("/api.php") Then
                texto = Portal(Formulario(Encoding.UTF8.GetString(cuerpo.ToArray())), estado)
            ElseIf ruta.EndsWith("/upload_file.php") Then
                texto = Subir(ctx.Request.ContentType, cuerpo.ToArray())
            Else
                estado = 404 : texto = "No existe " & ruta
            End If
        Catch ex As Exception
            estado = 500 : texto = ex.Message
        End Try
        Dim salida = Encoding.UTF8.GetBytes(texto)
        ctx.Response.StatusCode = estado
        ctx.Response.ContentType = tipo
        ctx.Response.ContentLength64 = salida.Length
        ctx.Response.OutputStream.Write(salida, 0, salida.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>Runs the operation that is the first element of the SOAP Body; a refusal is a soap:Fault with HTTP 500.</summary>
    Private Function Soap(ruta As String, sobre As XDocument, ByRef estado As Integer) As String
        Dim op As XElement = sobre.Root.Element(soapNs + "Body").Elements().First()
        Dim nombre As String = op.Name.LocalName
        Dim respuesta As XElement
        Try
            If Not servicios.ContainsKey(nombre) OrElse Not ruta.EndsWith("/" & servicios(nombre)) Then Throw New Exception("Operación desconocida: " & nombre)
            Dim resultado As Object = Operacion(nombre, op)
            respuesta = New XElement(sf + (nombre & "Response"), If(resultado Is Nothing, Nothing, New XElement(sf + (nombre & "Result"), resultado)))
        Catch ex As Exception
            estado = 500
            respuesta = New XElement(soapNs + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message), New XElement("detail"))
        End Try
        Return New XElement(soapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", soapNs), New XElement(soapNs + "Body", respuesta)).ToString()
    End Function

    Private Function Operacion(nombre As String, op As XElement) As Object
        Dim v = Function(n As String) CStr(op.Element(sf + n))
        Dim cuenta As Cuenta = Nothing
        Select Case nombre
            Case "AutenticarBasico", "AutenticarBasicoBatchProcess"
                cuenta = cuentas.Find(Function(c) c.Usuario = v("usuario") AndAlso c.Password = v("password"))
                If cuenta Is Nothing Then Throw New Exception("Usuario o contraseña inválidos")
                Return NuevoToken(tokens, cuenta)
            Case "TokenCambioContraseña"
                cuenta = cuentas.Find(Function(c) c.Email = v("email") AndAlso c.ApiKey = v("apiKey"))
                If cuenta Is Nothing Then Throw New Exception("El correo o la clave de API no corresponden a una cuenta")
                Return NuevoToken(cambios, cuenta)
            Case "CambioContraseña"
                If Not cambios.TryGetValue(v("token"), cuenta) Then Throw New Exception("Token de cambio de contraseña inválido")
                cambios.Remove(v("token"))
                cuenta.Password = v("newPassword")
                Return Nothing
        End Select
        If Not tokens.TryGetValue(If(v("tokenAutenticacion"), v("token")), cuenta) Then Throw New Exception("Token inválido")
        Select Case nombre
            Case "TimbrarXML"
                Return Timbrar(v("xml"), cuenta)
            Case "CancelarCSD", "CancelarPEM"
                Dim prefijo = nombre.Substring(8)
                For Each archivo In {prefijo & "Cer", prefijo & "Key"}
                    If String.IsNullOrEmpty(v(archivo)) OrElse Convert.FromBase64String(v(archivo)).Length = 0 Then Throw New Exception(archivo & " vacío")
                Next
                If nombre = "CancelarCSD" AndAlso String.IsNullOrEmpty(v("password")) Then Throw New Exception("Falta la contraseña de la llave")
                Return Acuse(v("RFCEmisor"), op.Element(sf + "UUIDs").Elements().Select(Function(e) e.Value)).ToString()
            Case "Cancelar"
                Dim solicitud = op.Element(sat + "cancelacion")
                Dim a = Acuse(CStr(solicitud.Attribute("RfcEmisor")), solicitud.Elements(sat + "Folios").Select(Function(f) CStr(f.Element(sat + "UUID"))))
                Return {a.Attributes(), a.Elements()}
            Case "GetUserInfo"
                Return DatosUsuario(cuenta)
            Case "GetSaldoClientById"
                If v("idUser") <> "" Then cuenta = cuentas.Find(Function(c) c.IdUsuario = Guid.Parse(v("idUser")) AndAlso c.IdCliente = cuenta.IdCliente)
                If cuenta Is Nothing Then Throw New Exception("El usuario no es de este cliente")
                Return {New XElement(sf + "IdClienteUsuario", cuenta.IdCliente), New XElement(sf + "SaldoTimbres", cuenta.Asignados - cuenta.Usados),
                        New XElement(sf + "TimbresUtilizados", cuenta.Usados), New XElement(sf + "TimbresAsignados", cuenta.Asignados)}
            Case Else ' GetUsers
                Dim sc = op.Element(sf + "sc")
                Dim filtro = Function(n As String) If(CStr(sc.Element(sf + n)), "")
                Dim usuarios = cuentas.Where(Function(c) c.IdCliente = cuenta.IdCliente AndAlso Contiene(c.Nombre, filtro("Name")) AndAlso
                                              Contiene(c.ApellidoPaterno & " " & c.ApellidoMaterno, filtro("Surnames")) AndAlso Contiene(c.Email, filtro("Email"))).ToList()
                Dim tamaño = CInt(filtro("PageSize")), pagina = Math.Max(1, CInt(filtro("Page")))
                If tamaño <= 0 Then tamaño = Math.Max(1, usuarios.Count)
                Return {New XElement(sf + "Page", pagina), New XElement(sf + "TotalEntries", usuarios.Count), New XElement(sf + "TotalPages", Math.Ceiling(usuarios.Count / tamaño)),
                        New XElement(sf + "Items", usuarios.Skip((pagina - 1) * tamaño).Take(tamaño).Select(Function(c) New XElement(sf + "UserResult", DatosUsuario(c), New XElement(sf + "Stamps", c.Asignados - c.Usados))))}
        End Select
    End Function

    Private Function NuevoToken(tabla As Dictionary(Of String, Cuenta), cuenta As Cuenta) As String
        Dim token = Guid.NewGuid().ToString("N")
        tabla(token) = cuenta
        Return token
    End Function

    Private Function Contiene(texto As String, buscado As String) As Boolean
        Return texto.IndexOf(buscado, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Function DatosUsuario(c As Cuenta) As XElement()
        Return {New XElement(sf + "IdUsuario", c.IdUsuario), New XElement(sf + "IdCliente", c.IdCliente), New XElement(sf + "Nombre", c.Nombre),
                New XElement(sf + "ApellidoPaterno", c.ApellidoPaterno), New XElement(sf + "ApellidoMaterno", c.ApellidoMaterno),
                New XElement(sf + "Username", c.Usuario), New XElement(sf + "Email", c.Email), New XElement(sf + "Activo", True)}
    End Function

    ''' <summary>Adds a TimbreFiscalDigital to the Comprobante's Complemento, counts the stamp and keeps its UUID with the issuer's RFC; the stamped XML comes back with a declaration.</summary>
    Private Function Timbrar(xml As String, cuenta As Cuenta) As String
        Dim comprobante = XElement.Parse(xml)
        Dim cfdi = comprobante.Name.Namespace
        If comprobante.Name.LocalName <> "Comprobante" Then Throw New Exception("El documento no es un Comprobante")
        If cuenta.Usados >= cuenta.Asignados Then Throw New Exception("La cuenta no tiene timbres disponibles")
        Dim uuid = Guid.NewGuid().ToString().ToUpper()
        Dim fecha = Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss")
        Dim sello = If(CStr(comprobante.Attribute("Sello")), "")
        Dim cadena = "||1.1|" & uuid & "|" & fecha & "|" & sello & "|" & NoCertificadoSAT & "||"
        ' SelloSAT here is only a Base64 SHA-256 digest of the chain and uses no key, whereas a
        ' real stamp's SelloSAT is a signature made with the private key of the SAT certificate;
        ' any test that checks it can only check that it is present and matches the XML.
        Dim selloSAT = Convert.ToBase64String(SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(cadena)))
        If comprobante.Element(cfdi + "Complemento") Is Nothing Then comprobante.Add(New XElement(cfdi + "Complemento"))
        ' The timbre carries no RfcProvCertif attribute, which TimbreFiscalDigital 1.1 requires
        ' and which is also part of its real chain, so this XML would not validate against the SAT
        ' schema.
        comprobante.Element(cfdi + "Complemento").Add(New XElement(tfd + "TimbreFiscalDigital", New XAttribute(XNamespace.Xmlns + "tfd", tfd),
            New XAttribute("Version", "1.1"), New XAttribute("UUID", uuid), New XAttribute("FechaTimbrado", fecha), New XAttribute("SelloCFD", sello),
            New XAttribute("NoCertificadoSAT", NoCertificadoSAT), New XAttribute("SelloSAT", selloSAT)))
        cuenta.Usados += 1
        timbrados(uuid) = If(CStr(comprobante.Element(cfdi + "Emisor")?.Attribute("Rfc")), "")
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & comprobante.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>201 for each UUID stamped here for that RFC, else 205 (not found); CodEstatus is 201 when all were cancelled.</summary>
    Private Function Acuse(rfc As String, uuids As IEnumerable(Of String)) As XElement
        Dim folios = uuids.Select(Function(u) New XElement(sat + "Folios", New XElement(sat + "UUID", u),
                                      New XElement(sat + "EstatusUUID", If(timbrados.ContainsKey(u) AndAlso timbrados(u) = rfc, "201", "205")))).ToList()
        Return New XElement(sat + "Acuse", New XAttribute("Fecha", Date.Now.ToString("s")), New XAttribute("RfcEmisor", rfc),
                            New XAttribute("CodEstatus", If(folios.All(Function(f) f.Value.EndsWith("201")), "201", "205")), folios)
    End Function

    Private Function Formulario(texto As String) As Dictionary(Of String, String)
        Dim campos As New Dictionary(Of String, String)
        For Each par In texto.Split("&"c)
            Dim i = par.IndexOf("="c)
            If i > 0 Then campos(WebUtility.UrlDecode(par.Substring(0, i))) = WebUtility.UrlDecode(par.Substring(i + 1))
        Next
        Return campos
    End Function

    ''' <summary>One record a line, written as form fields (name=value joined by "&amp;").</summary>
    Private Function Registro(r As Dictionary(Of String, String)) As String
        Return String.Join("&", r.Select(Function(p) WebUtility.UrlEncode(p.Key) & "=" & WebUtility.UrlEncode(p.Value)))
    End Function

    Private Function Lista(registros As IEnumerable(Of Dictionary(Of String, String))) As String
        Return String.Join(vbLf, registros.Select(AddressOf Registro))
    End Function

    Private Function Portal(campos As Dictionary(Of String, String), ByRef estado As Integer) As String
        Dim accion As String = Nothing, fila As Dictionary(Of String, String) = Nothing
        campos.TryGetValue("action", accion)
        campos.Remove("action")
        Select Case accion
            Case "getclients"
                Return Lista(clientes.Values)
            Case "getrequest", "getrequestnew", "getremision"
                Dim tipo = If(accion = "getrequest", "solicitud", If(accion = "getrequestnew", "nueva", "remision"))
                Return Lista(solicitudes.Where(Function(s) s("tipo") = tipo))
            Case "addclient"
                campos("status") = "0"
                clientes(campos("rfc")) = campos
                Return Registro(campos)
            Case "updatestatuscliente", "updaterequest", "updatestatus"
                If accion = "updatestatuscliente" Then
                    clientes.TryGetValue(campos("rfc"), fila)
                    campos("status") = "1"
                Else
                    fila = solicitudes.Find(Function(s) s("id_request") = campos("id_request"))
                    If accion = "updaterequest" Then campos("status") = "2"
                End If
                If fila Is Nothing Then estado = 404 : Return "No existe"
                For Each par In campos
                    fila(par.Key) = par.Value
                Next
                Return Registro(fila)
        End Select
        estado = 400
        Return "Acción desconocida: " & accion
    End Function

    ''' <summary>Saves the file of a multipart upload in the folder subidos beside the stand-in.</summary>
    Private Function Subir(tipo As String, cuerpo As Byte()) As String
        Dim bytes = Encoding.GetEncoding(28591)
        Dim texto = bytes.GetString(cuerpo)
        Dim limite = vbCrLf & "--" & tipo.Substring(tipo.IndexOf("boundary=") + 9)
        Dim cabecera = texto.IndexOf(vbCrLf & vbCrLf)
        Dim nombre = Path.GetFileName(Regex.Match(texto.Substring(0, cabecera), "filename=""([^""]*)""").Groups(1).Value)
        Dim datos = texto.Substring(cabecera + 4, texto.IndexOf(limite, cabecera) - cabecera - 4)
        Directory.CreateDirectory(Path.Combine(Carpeta(), "subidos"))
        File.WriteAllBytes(Path.Combine(Carpeta(), "subidos", nombre), bytes.GetBytes(datos))
        Return "Guardado " & nombre & " (" & datos.Length & " bytes)"
    End Function
End Module
