''' <summary>
''' Starts the stand-in of stubs/ once, in this process, on the port that App.config points the
''' library's endpoints at, and builds what the tests send.
''' </summary>
Friend Module Ambiente
    ''' <summary>
    ''' Must name the same port that Iniciar is given below. SoluWeb and ZalbeTix get this URL
    ''' directly, while the generated SOAP clients take their address from the settings.
    ''' </summary>
    Public Const URL As String = "http://127.0.0.1:18731/"
    Public ReadOnly CarpetaDelStub As String = Path.GetDirectoryName(GetType(Stub.Servidor).Assembly.Location)
    ''' <summary>
    ''' The Lazy makes Iniciar run once per process, though every helper calls Arrancar. A second
    ''' run would read datos.txt again and add every account and request twice.
    ''' </summary>
    Private ReadOnly arranque As New Lazy(Of Boolean)(Function()
                                                          Stub.Servidor.Iniciar(18731)
                                                          Return True
                                                      End Function)

    Public Sub Arrancar()
        ' Reading Value is what starts the server; the variable is not used.
        Dim iniciado = arranque.Value
    End Sub

    Public Function Sesion(usuario As String, password As String) As SoluWeb
        Arrancar()
        Return New SoluWeb With {.URL = URL, .Usuario = usuario, .Password = password}
    End Function

    Public Function Portal() As ZalbeTix
        Arrancar()
        Return New ZalbeTix With {.URL = URL & "portal/pages"}
    End Function

    Public Function TokenDe(usuario As String, password As String) As String
        Arrancar()
        Return New wsAutenticacion.wsAutenticacion().AutenticarBasico(usuario, password)
    End Function

    ''' <summary>
    ''' Factura puts this in the Comprobante's Sello, and the server copies it into SelloCFD.
    ''' </summary>
    Public Const Sello As String = "c2VsbG8gZGVsIGVtaXNvcg=="

    ''' <summary>
    ''' The issuer RFC is stored with each stamped UUID, so a cancellation only gives 201 with the
    ''' same RFC.
    ''' </summary>
    Public Function Factura(rfcEmisor As String) As String
        Return <cfdi:Comprobante xmlns:cfdi="http://www.sat.gob.mx/cfd/4" Version="4.0" Serie="A" Folio="15" Fecha="2026-12-14T10:00:00"
                   Sello=<%= Sello %> NoCertificado="30001000000500003416" SubTotal="100.00" Moneda="MXN" Total="116.00">
                   <cfdi:Emisor Rfc=<%= rfcEmisor %> Nombre="EMPRESA DEMO" RegimenFiscal="601"/>
                   <cfdi:Receptor Rfc="XAXX010101000" Nombre="PUBLICO EN GENERAL" UsoCFDI="S01"/>
               </cfdi:Comprobante>.ToString()
    End Function

    ''' <summary>The portal's list, one record a line in form fields, as name-value collections.</summary>
    Public Function Registros(lista As String) As List(Of Specialized.NameValueCollection)
        ' Empty lines are dropped, so an empty list gives no records. ParseQueryString undoes the
        ' URL-encoding of each field.
        Return lista.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) Web.HttpUtility.ParseQueryString(l)).ToList()
    End Function
End Module
