' Calls a remote web API with HTTP form posts. Each api.php operation builds a url-encoded body
' that starts with an "action" field, sends it through PostResponse, and stores the resulting HTTP
' status in a shared field that callers read through Codigorespuesta. PostResponse collects the
' whole response as bytes and reports the status through a ByRef argument. It catches every
' exception and returns Nothing on failure. File uploads go to upload_file.php instead, and that
' path stores the response text in the same field. The base URL has a default and can be replaced
' through URL before any call.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class ZalbeTix
    ''' <summary>
    ''' Each call overwrites this with its outcome: the HTTP status code for api.php actions, or the
    ''' upload response body after EnviarArchivo.
    ''' </summary>
    Private mvCodigoRespuesta As String
    ''' <summary>
    ''' Base address that always ends in "/", because endpoint names such as "api.php" are appended
    ''' to it directly.
    ''' </summary>
    Private mvURL As String

    Public Sub New()
        mvURL = "http://facturacion.example/portal/pages/"
    End Sub

    Public ReadOnly Property Codigorespuesta() As String
        Get
            Return mvCodigoRespuesta
        End Get
    End Property

    Public WriteOnly Property URL() As String
        Set(ByVal value As String)
            mvURL = value
            If Right$(mvURL, 1) <> "/" Then mvURL = mvURL + "/"
        End Set
    End Property

    Public Sub ActualizarCliente(ByVal RFC As String)
        Dim rnBs() As Byte
        Dim rnRR As HttpStatusCode
        Dim rnR As String
        ' This is only a default, because every path through PostResponse assigns statusCode.
        rnRR = HttpStatusCode.ExpectationFailed
        ' Encoding the value keeps characters such as "&" or "+" in the RFC from splitting or
        ' altering the form fields.
        rnBs = PostResponse(mvURL & "api.php", "action=updatestatuscliente&rfc=" & WebUtility.UrlEncode(RFC), rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
    End Sub

    Public Sub AgregarCliente(ByVal RFC As String, ByVal Nombre As String, ByVal Atencion As String, ByVal CURP As String, ByVal Email1 As String, ByVal Email2 As String, ByVal Telefono As String, ByVal Calle As String,
                              ByVal Num_ext As String, ByVal Num_int As String, ByVal CP As String, ByVal Referencia As String, ByVal Localidad As String, ByVal Ciudad As String, ByVal Estado As String, ByVal Pais As String)
        Dim rnBs() As Byte
        Dim rnR As String
        Dim rnRR As HttpStatusCode
        Dim stParametros As String
        ' The string starts with "&" so it can follow "action=addclient" directly. Every value is
        ' URL-encoded, so an empty argument is sent as an empty field, for example "&curp=".
        stParametros = "&rfc=" & WebUtility.UrlEncode(RFC) & "&nombre=" & WebUtility.UrlEncode(Nombre) & "&atencion=" & WebUtility.UrlEncode(Atencion) & "&curp=" & WebUtility.UrlEncode(CURP) _
               & "&email1=" & WebUtility.UrlEncode(Email1) & "&email2=" & WebUtility.UrlEncode(Email2) & "&telefono=" & WebUtility.UrlEncode(Telefono) _
               & "&calle=" & WebUtility.UrlEncode(Calle) & "&num_ext=" & WebUtility.UrlEncode(Num_ext) & "&num_int=" & WebUtility.UrlEncode(Num_int) & "&cp=" & WebUtility.UrlEncode(CP) _
               & "&referencia=" & WebUtility.UrlEncode(Referencia) & "&localidad=" & WebUtility.UrlEncode(Localidad) _
               & "&ciudad=" & WebUtility.UrlEncode(Ciudad) & "&estado=" & WebUtility.UrlEncode(Estado) & "&pais=" & WebUtility.UrlEncode(Pais)
        rnRR = HttpStatusCode.ExpectationFailed
        rnBs = PostResponse(mvURL & "api.php", "action=addclient" & stParametros, rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
    End Sub

    Public Sub EnviarDeSolicitud(ByVal lnIdSolicitud As Long, ByVal dbTotal As Double, ByVal stSerieYfactura As String, ByVal stNombrePDF As String, ByVal stNombreXML As String)
        Dim inPtoL As Int16
        Dim rnBs() As Byte
        Dim rnR As String
        Dim rnRR As HttpStatusCode

        rnRR = HttpStatusCode.ExpectationFailed
        ' Keeps only the file name. For "C:\out\A1.pdf" the last "\" is at position 7, and Mid$
        ' from 8 gives "A1.pdf". A name with no "\" gives 0 and is left unchanged.
        inPtoL = InStrRev(stNombrePDF, "\")
        If inPtoL > 0 Then
            stNombrePDF = Mid$(stNombrePDF, inPtoL + 1)
        End If
        inPtoL = InStrRev(stNombreXML, "\")
        If inPtoL > 0 Then
            stNombreXML = Mid$(stNombreXML, inPtoL + 1)
        End If
        ' The id and total are converted to text and appended as they are, while the invoice
        ' number and file names are URL-encoded.
        rnBs = PostResponse(mvURL & "api.php", "action=updaterequest" & "&id_request=" & lnIdSolicitud & "&cantidad=" & dbTotal & "&no_factura=" & WebUtility.UrlEncode(stSerieYfactura) & "&factura_pdf=" & WebUtility.UrlEncode(stNombrePDF) & "&factura_xml=" & WebUtility.UrlEncode(stNombreXML), rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
    End Sub

    ''' <summary>
    ''' WebClient.UploadFile sends the file at this local path as a multipart POST. Exceptions are
    ''' not caught here, so they reach the caller. The field receives the response body decoded as
    ''' UTF-8, not a status code.
    ''' </summary>
    Private Sub EnviarArchivo(ByVal stArchivo As String)
        Dim rnF As String
        Dim rnWc As New WebClient
        Dim rnRsp As Byte()
        rnRsp = rnWc.UploadFile(mvURL + "upload_file.php", stArchivo)

        rnF = Encoding.UTF8.GetString(rnRsp)
        mvCodigoRespuesta = rnF
    End Sub

    Public Sub EnviarPDF(ByVal stElPDF As String)
        ' EnviarPDF and EnviarXML both delegate to the same upload and differ only in name.
        EnviarArchivo(stElPDF)
    End Sub

    Public Sub EnviarXML(ByVal stElXML As String)
        EnviarArchivo(stElXML)
    End Sub

    ''' <summary>
    ''' Shared by the three request readers, which differ only in the action value. It returns the
    ''' UTF-8 body, or "NULL" when nothing was read, so only Codigorespuesta tells a real "NULL"
    ''' body apart from a failure.
    ''' </summary>
    Private Function LeerSolics_(ByVal stMetodo As String) As String
        Dim rnBs() As Byte
        Dim rnRR As HttpStatusCode
        Dim rnR As String

        rnRR = HttpStatusCode.ExpectationFailed
        rnBs = PostResponse(mvURL & "api.php", "action=" & stMetodo, rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
        Return rnR
    End Function

    Public Function LeerClientes() As String
        Dim rnBs() As Byte
        Dim rnR As String
        Dim rnRR As HttpStatusCode

        rnRR = HttpStatusCode.ExpectationFailed
        ' Follows the same steps as LeerSolics_, using the fixed action "getclients".
        rnBs = PostResponse(mvURL & "api.php", "action=getclients", rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
        Return rnR
    End Function

    Public Function LeerSolicitudes() As String
        Return LeerSolics_("getrequest")
    End Function

    Public Function LeerSolicitudesDos() As String
        Return LeerSolics_("getrequestnew")
    End Function

    Public Function LeerSolicitudesRem() As String
        Return LeerSolics_("getremision")
    End Function

    Public Sub NoHayFactura(ByVal lnIdSolicitud As Long)
        Dim rnBs() As Byte
        Dim rnR As String
        Dim rnRR As HttpStatusCode
        rnRR = HttpStatusCode.ExpectationFailed
        ' Posts the request id unencoded with a fixed status value of 3.
        rnBs = PostResponse(mvURL & "api.php", "action=updatestatus&id_request=" & lnIdSolicitud & "&status=3", rnRR)
        If Not rnBs Is Nothing Then
            rnR = Encoding.UTF8.GetString(rnBs)
        Else
            rnR = "NULL"
        End If
        mvCodigoRespuesta = rnRR
    End Sub

    Private Function PostResponse(ByVal url As String, ByVal content As String, ByRef statusCode As HttpStatusCode) As Byte()
        Dim response_data As Byte() = Nothing
        Dim response_stream As Stream = Nothing
        Dim request_stream As Stream

        Try
            ' Crear request
            Dim req As WebRequest = WebRequest.Create(url)

            ' The timeout is 120000 ms, which is two minutes.
            req.Timeout = 120000
            ' Actualizar al método POST...
            req.Method = "POST"

            ' ... y definir que el contenido va codificado con
            ' el formulario estándar
            Dim post_data As Byte() = Encoding.UTF8.GetBytes(content)
            req.ContentType = "application/x-www-form-urlencoded"
            ' This is the byte count of the UTF-8 body, not its character count, so "ñ" adds 2.
            req.ContentLength = post_data.Length

            ' Obtener la secuencia y escribir los datos en ella
            request_stream = req.GetRequestStream()
            request_stream.Write(post_data, 0, post_data.Length)
            ' The request stream must be closed to finish sending the body before GetResponse is
            ' called.
            request_stream.Close()

            ' Obtener la respuesta
            Dim response As WebResponse = req.GetResponse()

            response_stream = response.GetResponseStream()

            Dim ms As New MemoryStream()
            Dim count As Integer = 0
            Dim buf As Byte() = New Byte(1023) {}

            ' Read may return fewer than 1024 bytes. The loop appends each chunk in order and
            ' stops only when Read returns 0 at end of stream, so a 2500-byte body takes at least
            ' three reads.
            While True
                count = response_stream.Read(buf, 0, buf.Length)
                If count = 0 Then
                    Exit While
                End If
                ms.Write(buf, 0, count)
            End While

            response_data = ms.ToArray()
            response_stream.Close()
            response.Close()
            ' Any response that GetResponse returns without throwing is reported as OK, whatever
            ' its exact code.
            statusCode = HttpStatusCode.OK
        Catch e As WebException
            ' A protocol error carries a response, whose body is read here and whose real status
            ' code is returned while response_data stays Nothing. Failures without a response,
            ' such as timeouts, map to ExpectationFailed.
            If e.Response IsNot Nothing Then
                response_stream = e.Response.GetResponseStream()
                Dim sr As New StreamReader(response_stream)
                Dim response As String = sr.ReadToEnd()
                statusCode = CType(e.Response, HttpWebResponse).StatusCode
                sr.Close()
                e.Response.Close()
            Else
                statusCode = HttpStatusCode.ExpectationFailed
            End If
        Catch ex As Exception
            ' Other exceptions also map to ExpectationFailed, so this method never throws to its
            ' callers.
            statusCode = HttpStatusCode.ExpectationFailed
        End Try
        ' The result is a byte array only on success and Nothing on every failure path.
        Return response_data
    End Function
End Class
