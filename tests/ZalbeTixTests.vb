''' <summary>
''' These tests drive ZalbeTix against the server's api.php and upload_file.php. They cover the
''' three request lists, which are told apart by action; adding a client and then updating it, with
''' values containing "&amp;", "=" and accents to check the form encoding both ways; updating
''' requests; and uploading binary and text files. They also check the codes left in Codigorespuesta
''' when an item is missing or no server answers. The portal's state lives in the server for the
''' whole run, so a test that changes request 1 or 2 changes it for the later ones.
''' </summary>
Public Class ZalbeTixTests
    <Fact>
    Public Sub Las_listas_traen_las_solicitudes_de_cada_tipo()
        Dim zt = Portal()
        ' From datos.txt: requests 1 and 2 are of type solicitud, 3 is nueva and 4 is remision.
        Assert.Equal({"1", "2"}, Registros(zt.LeerSolicitudes()).Select(Function(r) r("id_request")))
        Assert.Equal("200", zt.Codigorespuesta)
        Assert.Equal({"3"}, Registros(zt.LeerSolicitudesDos()).Select(Function(r) r("id_request")))
        Assert.Equal({"4"}, Registros(zt.LeerSolicitudesRem()).Select(Function(r) r("id_request")))
        Assert.Equal("200", zt.Codigorespuesta)
    End Sub

    <Fact>
    Public Sub AgregarCliente_codifica_cada_campo_y_ActualizarCliente_cambia_su_estado()
        Dim zt = Portal()
        zt.AgregarCliente("PEH010203AB1", "Pérez & Hijos", "Juan = Jefe", "PEHJ800101HDFRRN09", "juan@perez.mx", "", "5555555555", "Reforma",
                          "10", "B", "06600", "Frente al parque", "Cuauhtémoc", "CDMX", "CDMX", "México")
        Assert.Equal("200", zt.Codigorespuesta)
        Dim cliente = Registros(zt.LeerClientes()).Single(Function(r) r("rfc") = "PEH010203AB1")
        Assert.Equal("Pérez & Hijos", cliente("nombre"))
        Assert.Equal("Juan = Jefe", cliente("atencion"))
        Assert.Equal("México", cliente("pais"))
        Assert.Equal("0", cliente("status"))

        zt.ActualizarCliente("PEH010203AB1")
        Assert.Equal("200", zt.Codigorespuesta)
        ' updatestatuscliente makes the server set status to 1.
        Assert.Equal("1", Registros(zt.LeerClientes()).Single(Function(r) r("rfc") = "PEH010203AB1")("status"))
    End Sub

    <Fact>
    Public Sub EnviarDeSolicitud_manda_solo_los_nombres_y_NoHayFactura_la_marca_con_3()
        Dim zt = Portal()
        ' Full paths go in, but only the file names reach the portal. The "+", "&" and "=" in the
        ' names check the encoding.
        zt.EnviarDeSolicitud(1, 116, "A 15", "C:\facturas\A+15.pdf", "C:\facturas\A&15=1.xml")
        Assert.Equal("200", zt.Codigorespuesta)
        zt.NoHayFactura(2)
        Assert.Equal("200", zt.Codigorespuesta)
        Dim solicitudes = Registros(zt.LeerSolicitudes())
        Dim facturada = solicitudes.Single(Function(r) r("id_request") = "1")
        Assert.Equal("A+15.pdf", facturada("factura_pdf"))
        Assert.Equal("A&15=1.xml", facturada("factura_xml"))
        Assert.Equal("A 15", facturada("no_factura"))
        Assert.Equal("116", facturada("cantidad"))
        ' Only updaterequest makes the server set a status itself (to 2), so this 3 is taken as
        ' the client sent it.
        Assert.Equal("3", solicitudes.Single(Function(r) r("id_request") = "2")("status"))

        ' An HTTP error leaves its status number.
        zt.NoHayFactura(99)
        ' Request 99 does not exist, so the server answers 404.
        Assert.Equal("404", zt.Codigorespuesta)
    End Sub

    <Fact>
    Public Sub EnviarPDF_y_EnviarXML_suben_el_archivo()
        Dim zt = Portal()
        Dim carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim pdf = Path.Combine(carpeta, "A-16.pdf"), xml = Path.Combine(carpeta, "A-16.xml")
        ' All 256 byte values are used. The server reads the body with code page 28591, which maps
        ' each byte to one character and back, so the saved copy must match byte for byte.
        File.WriteAllBytes(pdf, Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray())
        File.WriteAllText(xml, Factura("EKU9003173C9"))

        zt.EnviarPDF(pdf)
        Assert.Contains("A-16.pdf", zt.Codigorespuesta)
        Assert.Equal(File.ReadAllBytes(pdf), File.ReadAllBytes(Path.Combine(CarpetaDelStub, "subidos", "A-16.pdf")))
        zt.EnviarXML(xml)
        Assert.Contains("A-16.xml", zt.Codigorespuesta)
        Assert.Equal(File.ReadAllText(xml), File.ReadAllText(Path.Combine(CarpetaDelStub, "subidos", "A-16.xml")))
    End Sub

    <Fact>
    Public Sub Sin_servidor_las_listas_dan_NULL_y_417()
        ' Nothing listens on port 1, so every list gives "NULL" and sets the code to 417.
        Dim zt As New ZalbeTix With {.URL = "http://127.0.0.1:1/"}
        For Each lista In New Func(Of String)() {AddressOf zt.LeerClientes, AddressOf zt.LeerSolicitudes, AddressOf zt.LeerSolicitudesDos, AddressOf zt.LeerSolicitudesRem}
            Assert.Equal("NULL", lista())
            Assert.Equal("417", zt.Codigorespuesta)
        Next
    End Sub
End Class
