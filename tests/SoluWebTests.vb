''' <summary>
''' These tests drive SoluWeb against the in-process server through Sesion. They check that after
''' Timbrar it exposes the fields of the TimbreFiscalDigital the server added, that the balance
''' falls by one for each stamp, and that CancelarCSD reads the certificate and key files and keeps
''' the returned acuse. They also check that a refusal or a failed sign-in gives False with the
''' message in TextoError. The demo account's counters are shared with the other test classes, so
''' the balance is compared with the value read at the start of the test rather than with a fixed
''' number. Only the 100 assigned stamps are a constant.
''' </summary>
Public Class SoluWebTests
    Private ReadOnly tfd As XNamespace = "http://www.sat.gob.mx/TimbreFiscalDigital"
    Private ReadOnly sat As XNamespace = "http://cancelacfd.sat.gob.mx"

    <Fact>
    Public Sub Timbrar_guarda_el_XML_sellado_y_lee_su_timbre()
        Dim sw = Sesion("demo", "demo123")
        Assert.True(sw.Timbrar(Factura("EKU9003173C9")), sw.TextoError)
        Dim timbre = XElement.Parse(sw.XML).Descendants(tfd + "TimbreFiscalDigital").Single()
        Assert.Equal(CStr(timbre.Attribute("UUID")), sw.UUID)
        Guid.Parse(sw.UUID)
        Assert.Equal(CStr(timbre.Attribute("FechaTimbrado")), sw.FechaTimbrado)
        Assert.Equal(Sello, sw.SelloCFD)
        Assert.Equal(CStr(timbre.Attribute("SelloSAT")), sw.SelloSAT)
        Assert.NotEmpty(sw.SelloSAT)
        Assert.Equal(Stub.Servidor.NoCertificadoSAT, sw.noCertificadoSAT)
        ' The Comprobante's Version, not the XML declaration's.
        Assert.Equal("4.0", sw.Version)
    End Sub

    <Fact>
    Public Sub Timbrar_rechazado_da_False_y_el_mensaje_del_servicio()
        Dim sw = Sesion("demo", "demo123")
        Assert.False(sw.Timbrar("<Factura Total=""116.00""/>"))
        Assert.Equal("El documento no es un Comprobante", sw.TextoError)
        Assert.Equal("", sw.UUID)
    End Sub

    <Fact>
    Public Sub Saldo_se_mueve_con_cada_timbre()
        Dim sw = Sesion("demo", "demo123")
        Assert.True(sw.ObtenerSaldoTimbres(), sw.TextoError)
        Dim saldo = sw.SaldoTimbres, usados = sw.TimbresUsados
        Assert.Equal(100L, sw.TimbresAsignados)
        Assert.Equal(100L - usados, saldo)

        Assert.True(sw.Timbrar(Factura("EKU9003173C9")))
        Dim primero = sw.UUID
        Assert.True(sw.Timbrar(Factura("EKU9003173C9")))
        Assert.NotEqual(primero, sw.UUID)

        Assert.True(sw.ObtenerSaldoTimbres())
        Assert.Equal(saldo - 2, sw.SaldoTimbres)
        Assert.Equal(usados + 2, sw.TimbresUsados)
        Assert.Equal(100L, sw.TimbresAsignados)
    End Sub

    <Fact>
    Public Sub CancelarCSD_envia_los_archivos_y_guarda_el_acuse()
        Dim cer = Path.GetTempFileName(), key = Path.GetTempFileName()
        File.WriteAllBytes(cer, {48, 130, 5, 0})
        File.WriteAllBytes(key, {48, 130, 4, 255})
        Dim sw = Sesion("demo", "demo123")
        Assert.True(sw.Timbrar(Factura("EKU9003173C9")))
        Dim uuid = sw.UUID

        Assert.True(sw.CancelarCSD(cer, key, "12345678a", "EKU9003173C9", uuid), sw.TextoError)
        Dim folio = XElement.Parse(sw.AcuseCancelacion).Element(sat + "Folios")
        Assert.Equal(uuid, folio.Element(sat + "UUID").Value)
        Assert.Equal("201", folio.Element(sat + "EstatusUUID").Value)

        ' A UUID that was never stamped is acknowledged as not found.
        Dim otro = Guid.NewGuid().ToString().ToUpper()
        Assert.True(sw.CancelarCSD(cer, key, "12345678a", "EKU9003173C9", otro))
        Assert.Equal("205", XElement.Parse(sw.AcuseCancelacion).Element(sat + "Folios").Element(sat + "EstatusUUID").Value)
    End Sub

    <Fact>
    Public Sub CancelarCSD_sin_el_certificado_da_False_y_el_mensaje()
        Dim key = Path.GetTempFileName()
        Dim sw = Sesion("demo", "demo123")
        Assert.False(sw.CancelarCSD(Path.Combine(Path.GetTempPath(), "no-existe.cer"), key, "12345678a", "EKU9003173C9", Guid.NewGuid().ToString()))
        Assert.Contains("no-existe.cer", sw.TextoError)
    End Sub

    <Fact>
    Public Sub CuentaDelUsuario_lee_la_cuenta_que_inicio_sesion()
        Dim sw = Sesion("cajero", "caja123")
        Assert.True(sw.CuentaDelUsuario(), sw.TextoError)
        Assert.Equal("6f1c2a10-2222-4c6e-9a51-0a0000000002", sw.IdUsuario)
        Assert.Equal("c0de0000-aaaa-4b1c-8d2e-0b0000000001", sw.IdCliente)
        Assert.Equal("cajero", CType(sw.InfoUsuario, wsAccountLS.Usuario).Username)
    End Sub

    <Fact>
    Public Sub Con_password_equivocado_toda_operacion_falla_al_autenticar()
        Dim sw = Sesion("demo", "equivocado")
        Dim archivo = Path.GetTempFileName()
        Dim esperado = vbCrLf & "Error al autenticar"
        Assert.False(sw.Timbrar(Factura("EKU9003173C9")))
        Assert.Equal(esperado, sw.TextoError)
        Assert.False(sw.CancelarCSD(archivo, archivo, "12345678a", "EKU9003173C9", Guid.NewGuid().ToString()))
        Assert.Equal(esperado, sw.TextoError)
        Assert.False(sw.CuentaDelUsuario())
        Assert.Equal(esperado, sw.TextoError)
        Assert.Equal("", sw.IdUsuario.Trim())
        Assert.False(sw.ObtenerSaldoTimbres())
        Assert.Equal(esperado, sw.TextoError)
        Assert.Equal(-1L, sw.SaldoTimbres)
    End Sub
End Class
