Imports System.Web.Services.Protocols

Public Class ReferenciasWebTests
    ''' <summary>
    ''' The IdCliente of demo, cajero and contador. GetUsers only returns users of the caller's
    ''' client.
    ''' </summary>
    Private Const Cliente As String = "c0de0000-aaaa-4b1c-8d2e-0b0000000001"

    <Fact>
    Public Sub AutenticarBasicoBatchProcess_da_un_token_de_la_cuenta()
        ' Needed because creating a generated client does not start the server.
        Arrancar()
        Dim token = New wsAutenticacion.wsAutenticacion().AutenticarBasicoBatchProcess("cajero", "caja123")
        ' Both sign-in operations put their token in the same table, so GetUserInfo accepts this
        ' one and finds the same account.
        Assert.Equal("cajero", New wsAccountLS.wsAccount1().GetUserInfo(token).Username)
    End Sub

    <Fact>
    Public Sub CambioContraseña_hace_valer_la_nueva_y_no_la_anterior()
        Arrancar()
        Dim ws As New wsAutenticacion.wsAutenticacion()
        Dim token = ws.TokenCambioContraseña("clave-contador", "maria@demo.mx")
        ' The change token is removed once used. The new password stays on the shared account for
        ' the rest of the run, so any other test that signs in as contador with conta123 would
        ' fail.
        ws.CambioContraseña(token, "nueva456")
        Assert.Throws(Of SoapException)(Function() ws.AutenticarBasico("contador", "conta123"))
        Assert.NotEmpty(ws.AutenticarBasico("contador", "nueva456"))
    End Sub

    <Fact>
    Public Sub CancelarPEM_y_Cancelar_cancelan_los_UUID_timbrados()
        Dim sw = Sesion("demo", "demo123")
        Assert.True(sw.Timbrar(Factura("EKU9003173C9")))
        Dim primero = sw.UUID
        ' Two stamps, so that one UUID goes through CancelarPEM and the other through Cancelar.
        Assert.True(sw.Timbrar(Factura("EKU9003173C9")))
        Dim token = TokenDe("demo", "demo123")
        Dim ws As New wsCancelacion.wsCancelacion()
        ' Any non-empty Base64 passes the server's check on the Cer and Key. CancelarPEM needs no
        ' key password.
        Dim archivo = Convert.ToBase64String({1, 2, 3})

        Assert.Contains("<EstatusUUID>201</EstatusUUID>", ws.CancelarPEM(archivo, archivo, "EKU9003173C9", {primero}, token))

        ' The second folio was never stamped, so it gets 205. Because not every folio is 201, the
        ' acuse's CodEstatus is 205.
        Dim acuse = ws.Cancelar(New wsCancelacion.Cancelacion With {.RfcEmisor = "EKU9003173C9", .Fecha = Date.Now,
            .Folios = {New wsCancelacion.CancelacionFolios With {.UUID = sw.UUID}, New wsCancelacion.CancelacionFolios With {.UUID = "NO-TIMBRADO"}}}, token)
        Assert.Equal("EKU9003173C9", acuse.RfcEmisor)
        Assert.Equal(Date.Today, acuse.Fecha.Date)
        Assert.Equal({sw.UUID, "NO-TIMBRADO"}, acuse.Folios.Select(Function(f) f.UUID))
        Assert.Equal({"201", "205"}, acuse.Folios.Select(Function(f) f.EstatusUUID))
        Assert.Equal("205", acuse.CodEstatus)
    End Sub

    <Fact>
    Public Sub GetUsers_pagina_y_filtra_los_usuarios_del_cliente()
        Dim ws As New wsAccountLS.wsAccount1()
        Dim token = TokenDe("demo", "demo123")
        ' The client has three users, so with PageSize 2 TotalPages is ceiling(3 / 2) = 2. Page 1
        ' holds two users and page 2 holds one, in the order of datos.txt.
        Dim primera = ws.GetUsers(token, New wsAccountLS.UserSearchCriteriaSOAP1 With {.Page = 1, .PageSize = 2})
        Dim segunda = ws.GetUsers(token, New wsAccountLS.UserSearchCriteriaSOAP1 With {.Page = 2, .PageSize = 2})
        Assert.Equal({3, 2, 2}, {primera.TotalEntries, primera.TotalPages, primera.Items.Length})
        Assert.Equal(2, segunda.Page)
        Assert.Equal({"demo", "cajero", "contador"}, primera.Items.Concat(segunda.Items).Select(Function(u) u.Username))
        Assert.All(primera.Items, Sub(u) Assert.Equal(Cliente, u.IdCliente.ToString()))

        ' The filters are case-insensitive substring matches. Surnames is matched against both
        ' surnames joined by a space, so "marí" and "gómez" match only contador.
        Assert.Equal("cajero", ws.GetUsers(token, New wsAccountLS.UserSearchCriteriaSOAP1 With {.Email = "luis@"}).Items.Single().Username)
        Assert.Equal("contador", ws.GetUsers(token, New wsAccountLS.UserSearchCriteriaSOAP1 With {.Name = "marí", .Surnames = "gómez"}).Items.Single().Username)
    End Sub

    <Fact>
    Public Async Function Las_formas_Async_avisan_con_el_resultado_o_el_error() As Task
        Dim token = TokenDe("demo", "demo123")
        Dim usuarios As New TaskCompletionSource(Of wsAccountLS.GetUsersCompletedEventArgs)
        Dim cuentas As New wsAccountLS.wsAccount1()
        ' The handler completes the TaskCompletionSource. WhenAny with a 20-second delay bounds
        ' the wait, and Assert.Same shows that the event came before the timeout.
        AddHandler cuentas.GetUsersCompleted, Sub(s, e) usuarios.SetResult(e)
        cuentas.GetUsersAsync(token, New wsAccountLS.UserSearchCriteriaSOAP1 With {.Page = 1, .PageSize = 10})
        Assert.Same(usuarios.Task, Await Task.WhenAny(usuarios.Task, Task.Delay(20000)))
        Assert.Equal(3, usuarios.Task.Result.Result.TotalEntries)

        Dim firma As New TaskCompletionSource(Of wsAutenticacion.AutenticarBasicoCompletedEventArgs)
        Dim ws As New wsAutenticacion.wsAutenticacion()
        AddHandler ws.AutenticarBasicoCompleted, Sub(s, e) firma.SetResult(e)
        ws.AutenticarBasicoAsync("demo", "equivocado")
        Assert.Same(firma.Task, Await Task.WhenAny(firma.Task, Task.Delay(20000)))
        ' A refused sign-in arrives as the event's Error, not as a thrown exception.
        Assert.IsType(Of SoapException)(firma.Task.Result.Error)
    End Function
End Class
