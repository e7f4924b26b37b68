' Wraps several SOAP service proxies to stamp an XML document, cancel a stamped document by UUID,
' and read the account's user data and stamp balance. Callers set Usuario and Password, and
' optionally URL, before calling any operation. Each public operation first calls Autenticacion,
' which stores a fresh token in mvToken, and then passes that token to its own service call.
' Operations report success as True or False rather than throwing. Their results stay in shared
' fields that the properties expose, so UUID, SelloSAT, FechaTimbrado and similar values are
' parsed from the XML returned by the last successful Timbrar.
Imports System.Convert
Imports System.IO
Imports System.Text
Imports System.Web.Services.Protocols

Public Class SoluWeb
    ''' <summary>
    ''' Holds the error text of the current operation. Autenticacion clears it at the start of every
    ''' public call, so it never carries over a message from an earlier call.
    ''' </summary>
    Private mvTextoError As String = Space(0)
    Private mvUsuario As String
    Private mvPassword As String
    ''' <summary>
    ''' Token returned by AutenticarBasico. Each operation overwrites it before use and passes it to
    ''' every service call that follows.
    ''' </summary>
    Private mvToken As String = Space(0)
    Private mvXML As String = Space(0)
    Private mvAcuseCancelacion As String = Space(0)
    Private mvURL As String
    Private mvIdUsuario As String
    Private mvIdCliente As String
    ''' <summary>
    ''' The three balance counters start at -1 and change only when ObtenerSaldoTimbres succeeds, so
    ''' callers can tell "never read" apart from a real zero.
    ''' </summary>
    Private mvSaldoTimbres As Long = -1
    Private mvTimbresUsados As Long = -1
    Private mvTimbresAsignados As Long = -1
    Private mvObjetoUser As Object
    ''' <summary>
    ''' Set only when the authentication call throws. TextoError uses it to append its own line,
    ''' because the exception message is not kept.
    ''' </summary>
    Private blErrorAutenticando As Boolean = False
    ''' <summary>
    ''' Points the authentication proxy at mvURL plus the service path and exchanges user name and
    ''' password for a token. Any exception is swallowed and turns into False plus
    ''' blErrorAutenticando, so callers must read TextoError to see why.
    ''' </summary>
    Private Function Autenticacion() As Boolean
        Dim blOK As Boolean = True
        Dim Obj As wsAutenticacion.wsAutenticacion
        blErrorAutenticando = False

        mvTextoError = Space(0)
        Try
            Obj = New wsAutenticacion.wsAutenticacion()
            Obj.Url = mvURL & "Autenticacion/wsAutenticacion.asmx"
            mvToken = Obj.AutenticarBasico(mvUsuario, mvPassword)
        Catch ex As Exception
            blOK = False
            blErrorAutenticando = True
        End Try
        Return blOK
    End Function
    ''' <summary>
    ''' Reads a value from raw XML text without parsing it, starting at the first case-insensitive
    ''' match of stBuscar. With Atributo False it returns the text between the next two double
    ''' quotes; with Atributo True, the text between the next "&gt;" and the following "&lt;".
    ''' Example: for `&lt;t UUID="abc"/&gt;` and "UUID", the text is cut to `UUID="abc"/&gt;`, the
    ''' first quote is at 6, the rest is `abc"/&gt;`, and the closing quote at 4 gives Left(...,3) =
    ''' "abc". When stBuscar is absent, the result is an empty string.
    ''' </summary>
    Private Function ExtraerDato(stTexto As String, stBuscar As String, Optional Atributo As Boolean = False) As String
        On Error Resume Next
        ExtraerDato = Space(0)
        Dim lgPos As Integer = InStr(1, stTexto, stBuscar, CompareMethod.Text)
        If lgPos > 0 Then
            stTexto = Mid(stTexto, lgPos)
            If Atributo Then
                lgPos = InStr(1, stTexto, ">", CompareMethod.Text)
            Else
                lgPos = InStr(1, stTexto, Chr(34), CompareMethod.Text)
            End If
            If lgPos > 0 Then
                stTexto = Mid(stTexto, lgPos + 1)
                If Atributo Then
                    lgPos = InStr(1, stTexto, "<", CompareMethod.Text)
                Else
                    lgPos = InStr(1, stTexto, Chr(34), CompareMethod.Text)
                End If
                ' With no closing delimiter lgPos is 0, so Left is called with length -1 and
                ' raises. On Error Resume Next skips that line, and the empty string set at the
                ' top is returned.
                ExtraerDato = Left(stTexto, lgPos - 1)
            End If
        End If
        On Error GoTo 0
    End Function
    Public ReadOnly Property AcuseCancelacion As String
        Get
            Return mvAcuseCancelacion
        End Get
    End Property
    Public ReadOnly Property FechaTimbrado As String
        Get
            ' Parsed again on every read from mvXML, so it is empty until a Timbrar succeeds and
            ' then always reflects the latest stamped XML.
            Return ExtraerDato(mvXML, "FechaTimbrado", False)
        End Get
    End Property
    Public ReadOnly Property IdCliente As String
        Get
            Return mvIdCliente
        End Get
    End Property
    Public ReadOnly Property IdUsuario As String
        Get
            Return mvIdUsuario
        End Get
    End Property
    Public ReadOnly Property InfoUsuario As Object
        Get
            Return mvObjetoUser
        End Get
    End Property
    Public ReadOnly Property noCertificadoSAT As String
        Get
            Return ExtraerDato(mvXML, "noCertificadoSAT", False)
        End Get
    End Property
    Public WriteOnly Property Password As String
        Set(ByVal value As String)
            mvPassword = value
        End Set
    End Property

    Public ReadOnly Property SaldoTimbres As Long
        Get
            Return mvSaldoTimbres
        End Get
    End Property
    Public ReadOnly Property SelloCFD As String
        Get
            Return ExtraerDato(mvXML, "SelloCFD", False)
        End Get
    End Property
    Public ReadOnly Property SelloSAT As String
        Get
            Return ExtraerDato(mvXML, "SelloSAT", False)
        End Get
    End Property
    Public ReadOnly Property TextoError As String
        Get
            Dim stResultado As String = mvTextoError
            If blErrorAutenticando Then
                ' Adds the line break even when mvTextoError is empty, so an authentication
                ' failure alone yields text that starts with CRLF.
                stResultado = stResultado + vbCrLf + "Error al autenticar"
            End If
            Return stResultado
        End Get
    End Property
    Public ReadOnly Property TimbresAsignados As Long
        Get
            Return mvTimbresAsignados
        End Get
    End Property
    Public ReadOnly Property TimbresUsados As Long
        Get
            Return mvTimbresUsados
        End Get
    End Property
    Public WriteOnly Property Usuario As String
        Set(ByVal value As String)
            mvUsuario = value
        End Set
    End Property
    Public ReadOnly Property UUID As String
        Get
            Return ExtraerDato(mvXML, "UUID", False)
        End Get
    End Property
    Public Property URL As String
        Get
            Return mvURL
        End Get
        Set(ByVal value As String)
            mvURL = value
            If Right(mvURL, 1) <> "/" Then
                mvURL = mvURL + "/"
            End If
        End Set
    End Property
    Public ReadOnly Property Version As String
        Get
            ' Searches only past the "?>" of the XML declaration, so the declaration's own version
            ' attribute is not the match. If "?>" is missing, InStr gives 0 and Mid starts at 1,
            ' so the whole text is searched.
            Return ExtraerDato(Mid(mvXML, InStr(mvXML, "?>") + 1), "Version", False)
        End Get

    End Property
    Public ReadOnly Property XML As String
        Get
            Return mvXML
        End Get
    End Property
    Public Sub New()
        ' Assigned to the field directly rather than through the URL setter, so this default must
        ' already end with "/".
        mvURL = "https://cfdi.smartweb.com.mx/"
        mvIdUsuario = Space(0)
        mvIdCliente = Space(0)
    End Sub
    ''' <summary>
    ''' Reads the certificate and key files, encodes both as base64, and sends them with the key
    ''' password, the issuer RFC and the single UUID to the cancellation service. The service's
    ''' reply is kept in mvAcuseCancelacion. File-read errors fall into the same Catch as service
    ''' errors and end up in TextoError.
    ''' </summary>
    Public Function CancelarCSD(stNombreArchivoCer As String, stNombreArchivoKey As String, _
                                stPassword As String, stRFCemisor As String, stUUID As String) As Boolean
        Dim blOK As Boolean = True
        If Autenticacion() Then
            Dim lcerBase64 As String
            Dim larrFilesCer As Byte()
            Dim larrFilesKey As Byte()
            Dim lUUIDs() As String
            Dim lkeyBase64 As String
            Dim objCancelacion As wsCancelacion.wsCancelacion
            Try
                objCancelacion = New wsCancelacion.wsCancelacion()
                larrFilesCer = System.IO.File.ReadAllBytes(stNombreArchivoCer)
                larrFilesKey = System.IO.File.ReadAllBytes(stNombreArchivoKey)

                lcerBase64 = System.Convert.ToBase64String(larrFilesCer)
                lkeyBase64 = System.Convert.ToBase64String(larrFilesKey)

                ' An upper bound of 0 gives a one-element array, which is the shape the service
                ' call takes for the UUID list.
                lUUIDs = New String(0) {}
                lUUIDs(0) = stUUID

                objCancelacion.Url = mvURL & "Cancelacion/wsCancelacion.asmx"
                mvAcuseCancelacion = objCancelacion.CancelarCSD(lcerBase64, lkeyBase64, stPassword, stRFCemisor, lUUIDs, mvToken)

            Catch ex As Exception
                blOK = False
                mvTextoError = ex.Message
            End Try
        Else
            blOK = False
        End If
        Return blOK
    End Function
    ''' <summary>
    ''' Fetches the authenticated user's record, keeping IdUsuario and IdCliente as Guid strings and
    ''' the whole object for InfoUsuario. wsAccount1 takes its endpoint from its own constructor,
    ''' not from mvURL.
    ''' </summary>
    Public Function CuentaDelUsuario() As Boolean
        Dim objReader As wsAccountLS.wsAccount1
        Dim objResult As wsAccountLS.Usuario
        objReader = New wsAccountLS.wsAccount1()

        If Autenticacion() Then
            Try
                objResult = objReader.GetUserInfo(mvToken)
                mvIdUsuario = objResult.IdUsuario.ToString
                mvIdCliente = objResult.IdCliente.ToString
                mvObjetoUser = objResult
                Return True
            Catch ex As Exception
                mvTextoError = ex.Message
                Return False
            End Try
        Else
            Return False
        End If
    End Function
    Public Function ObtenerSaldoTimbres() As Boolean
        Dim objReader As wsAccountLS.wsAccount1
        Dim objResultData As wsAccountLS.SaldoCliente
        Dim blOK As Boolean = True
        If Autenticacion() Then
            objReader = New wsAccountLS.wsAccount1
            Try
                ' Passing Nothing for the nullable user id sends a nil element instead of a
                ' specific user's Guid.
                objResultData = objReader.GetSaldoClientById(mvToken, Nothing)

                mvSaldoTimbres = objResultData.SaldoTimbres
                mvTimbresUsados = objResultData.TimbresUtilizados
                mvTimbresAsignados = objResultData.TimbresAsignados

            Catch ex As Exception
                blOK = False
                mvTextoError = ex.Message
            End Try

        Else
            blOK = False
        End If
        Return blOK
    End Function
    ''' <summary>
    ''' Sends the XML and token to the stamping service and, on success, replaces mvXML with the
    ''' returned document. On failure mvXML keeps its previous value, so the parsed properties still
    ''' describe the last successful stamp.
    ''' </summary>
    Public Function Timbrar(stXML As String) As Boolean
        Dim blOK As Boolean = True
        Dim Obj As wsTimbrado.wsTimbrado
        If Autenticacion() Then
            Try
                Obj = New wsTimbrado.wsTimbrado()
                Obj.Url = mvURL & "Timbrado/wsTimbrado.asmx"
                mvXML = Obj.TimbrarXML(stXML, mvToken)
            Catch ex As Exception
                blOK = False
                mvTextoError = ex.Message
                ' Some exceptions carry a blank message, so a fixed text is used in its place to
                ' keep TextoError from being empty on failure.
                If mvTextoError.Trim = Space(0) Then
                    mvTextoError = "Error al timbrar"
                End If
            End Try
        Else
            blOK = False
        End If
        Return blOK
    End Function
End Class
