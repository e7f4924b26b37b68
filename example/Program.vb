' Uses LorbeRio as the billing program does, against the stand-in of stubs/ that App.config and
' the URLs below point at.
Module Program
    Sub Main()
        Dim sw As New LorbeRio.SoluWeb With {.URL = "http://127.0.0.1:18732/", .Usuario = "demo", .Password = "demo123"}
        If Not sw.ObtenerSaldoTimbres() Then
            Console.WriteLine("Error: " & sw.TextoError)
            Return
        End If
        Console.WriteLine("Timbres disponibles: " & sw.SaldoTimbres)
        If sw.Timbrar(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "factura.xml"))) Then
            Console.WriteLine("UUID: " & sw.UUID)
            Console.WriteLine("FechaTimbrado: " & sw.FechaTimbrado)
        Else
            Console.WriteLine("Error al timbrar: " & sw.TextoError)
        End If

        Dim zt As New LorbeRio.ZalbeTix With {.URL = "http://127.0.0.1:18732/portal/pages"}
        Console.WriteLine("Solicitudes del portal:")
        Console.WriteLine(zt.LeerSolicitudes())
    End Sub
End Module
