' Stand-in for the suite's licence query, which asks a licence server. Like a server that never
' grants one, it always answers the no-licence type, 0.
Namespace Global.Utilidades

    Public Class Utilidades1

        Public Sub New(conexion As ConexionBD, disco As String, proc As String, producto As String, ruta As String)
        End Sub

        Public Function ObtenerTipoLic() As Integer
            Return 0
        End Function
    End Class

End Namespace
