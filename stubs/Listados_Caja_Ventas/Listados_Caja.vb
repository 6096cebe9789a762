' Stand-in for the suite's report module Listados_Caja_Ventas, which prints the closing ticket on
' the till's printer: the ticket's text is built from the data and shown in a window at the
' position and size given, in place of the printout.
Imports System.Data.OleDb

Namespace Global.Listados_Caja_Ventas

    Public Class Listados_Caja
        Private ReadOnly conexion As OleDbConnection
        Private ReadOnly posicion As Point
        Private ReadOnly tamaño As Size

        Public Sub New(conexion As OleDbConnection, conexionInformes As OleDbConnection, posicion As Point, tamaño As Size,
                       colores As Utilidades.Colorear, redimensionar As Utilidades.Redimensionar, idioma As String,
                       nombreBD As String, esBDPlus As Boolean)
            Me.conexion = conexion
            Me.posicion = posicion
            Me.tamaño = tamaño
        End Sub

        Private Function Consulta(sql As String, ParamArray valores() As Object) As OleDbDataReader
            Dim cmd As New OleDbCommand(sql, conexion)
            For Each valor As Object In valores
                cmd.Parameters.AddWithValue("?", valor)
            Next
            Return cmd.ExecuteReader()
        End Function

        ''' <summary>
        ''' The closing ticket: the handover idPasoCaja, the terminal, the range, the day's initial
        ''' cash and, unless cierreCiego, the terminal's payment totals by type within the range.
        ''' </summary>
        Public Sub CrearListadoCajaDiariaGeneralFormatoTicket(desde As Date, hasta As Date, esBDPlus As Boolean, id_movimiento As String,
                                                              idPasoCaja As Long, codigoTPV As Integer, totalizado As Boolean,
                                                              cajaInicial As Double, cierreCiego As Boolean)
            Dim ticket As New List(Of String) From {"CIERRE DE CAJA", "Terminal: " & codigoTPV,
                "Desde: " & desde.ToShortDateString(), "Hasta: " & hasta.ToString("g"), "Caja inicial del día: " & FormatNumber(cajaInicial, 2)}
            Dim paso As OleDbDataReader = Consulta("SELECT p.*, e.nombre, e.apellidos FROM Paso_a_Caja_PasarNet p LEFT JOIN EMPLEADOS e " &
                                                   "ON e.codigo = p.Codigo_Empleado WHERE p.ID_Paso_Caja_PasarNet = ?", idPasoCaja)
            If paso.Read() Then
                ticket.Add("Paso a caja nº " & idPasoCaja & ": " & CDate(paso("Fecha")).ToShortDateString() & " " & paso("Hora"))
                ticket.Add("Empleado: " & paso("nombre") & " " & paso("apellidos"))
                ticket.Add("Total contado: " & FormatNumber(paso("Total_Conteo"), 2))
                ticket.Add("Caja inicial siguiente: " & FormatNumber(paso("Caja_Inicial_Paso"), 2))
            End If
            If Not cierreCiego Then
                Dim totales As OleDbDataReader = Consulta("SELECT lf_IdTipoPagos, SUM(lf_Total) AS Total FROM Linea_Forma_Pago WHERE CodigoTPV = ? " &
                                                          "AND lf_fecha >= ? AND lf_fecha <= ? GROUP BY lf_IdTipoPagos", codigoTPV, desde.Date, hasta)
                While totales.Read()
                    ticket.Add("Forma de pago " & totales("lf_IdTipoPagos") & ": " & FormatNumber(totales("Total"), 2))
                End While
            End If
            ' The ticket ends in a window at the given position and size, not on the till's
            ' printer the library prints on; in this stub conexionInformes, colores,
            ' redimensionar, idioma, nombreBD, id_movimiento and totalizado are taken but never
            ' used.
            Dim ventana As New Form With {.Text = "Cierre de caja", .StartPosition = FormStartPosition.Manual, .Location = posicion, .Size = tamaño}
            ventana.Controls.Add(New TextBox With {.Name = "txtTicket", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical,
                                                   .Dock = DockStyle.Fill, .Text = String.Join(vbCrLf, ticket)})
            ventana.Show()
        End Sub
    End Class

End Namespace
