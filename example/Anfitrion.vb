' A program of the suite that opens the counting screen as its host: it hands over its open
' connection, the installation's disk and processor, its sizing and its language.
Module Anfitrion
    Sub Main()
        Dim bd As Utilidades.ConexionBD = Utilidades.ConexionBD.AbrirConexion()
        Dim tamaño As New Utilidades.Redimensionar(bd._conexion, "DISCO1", "PROC1")
        Dim pantalla As ConteoCierreCaja.frmPrincipal = ConteoCierreCaja.frmPrincipal.Instance(bd._conexion, "DISCO1", "PROC1", tamaño, "ES")
        pantalla.Show()
        ' A second call brings back the same screen instead of building another.
        Console.WriteLine("Misma pantalla: " & (pantalla Is ConteoCierreCaja.frmPrincipal.Instance(bd._conexion, "DISCO1", "PROC1", tamaño, "ES")))
        Application.Run(pantalla)
    End Sub
End Module
