' Stand-in for the suite's VeriFactu e-invoicing library and the tax agency's service behind it:
' the settings and the sent invoices are read from tables VeriFactu_Config and VeriFactu_Facturas,
' and an event is recorded in table VeriFactu_Eventos instead of being sent.
Imports System.Data.OleDb

Namespace Global.FacturacionElectronicaPV

    Public Class ConexionNet
        Public ReadOnly Conexion As OleDbConnection

        Public Sub New(conexion As OleDbConnection)
            Me.Conexion = conexion
        End Sub
    End Class

    Public Class FuncionesComunes

        Private Shared Function Consulta(conexion As ConexionNet, sql As String, ParamArray valores() As Object) As Boolean
            Dim cmd As New OleDbCommand(sql, conexion.Conexion)
            For Each valor As Object In valores
                cmd.Parameters.AddWithValue("?", valor)
            Next
            Return cmd.ExecuteReader().Read()
        End Function

        Public Shared Function TieneActivadoVeriFactu(conexion As ConexionNet) As Boolean
            Return Consulta(conexion, "SELECT * FROM VeriFactu_Config WHERE Activado = ?", True)
        End Function

        Public Shared Function VeriFactuModoOnline(conexion As ConexionNet) As Boolean
            Return Consulta(conexion, "SELECT * FROM VeriFactu_Config WHERE ModoOnline = ?", True)
        End Function

        Public Shared Function ExisteAlgunaFacturaEnviadaEsteAnio(conexion As ConexionNet) As Boolean
            Return Consulta(conexion, "SELECT * FROM VeriFactu_Facturas WHERE Fecha_Envio >= ?", New Date(Date.Today.Year, 1, 1))
        End Function
    End Class

    Public Class ServicioEventosVF
        Private ReadOnly conexion As ConexionNet
        Private ReadOnly nombreBD As String
        Private ReadOnly codigoTPV As String

        Public Class ResultadoEvento
            Public Registrado As Boolean
        End Class

        Public Sub New(conexion As ConexionNet, nombreBD As String, codigoTPV As String)
            Me.conexion = conexion
            Me.nombreBD = nombreBD
            Me.codigoTPV = codigoTPV
        End Sub

        ''' <summary>
        ''' Records the summary event with its arguments.
        ''' </summary>
        Public Function Evento_Resumen(texto As String, fecha As Date, numero1 As Integer, numero2 As Integer,
                                       importe1 As Decimal, importe2 As Decimal, numero3 As Integer) As ResultadoEvento
            ' In this stub the summary event only becomes a row of VeriFactu_Eventos, whereas the
            ' library sends it on to the tax agency's service; Registrado is True when the insert
            ' adds exactly one row.
            Dim cmd As New OleDbCommand("INSERT INTO VeriFactu_Eventos (Tipo, Texto, Fecha, NombreBD, CodigoTPV, Numero1, Numero2, Importe1, Importe2, Numero3) " &
                                        "VALUES ('Resumen', ?, ?, ?, ?, ?, ?, ?, ?, ?)", conexion.Conexion)
            For Each valor As Object In New Object() {texto, fecha, nombreBD, codigoTPV, numero1, numero2, importe1, importe2, numero3}
                cmd.Parameters.AddWithValue("?", valor)
            Next
            Return New ResultadoEvento With {.Registrado = cmd.ExecuteNonQuery() = 1}
        End Function
    End Class

End Namespace
