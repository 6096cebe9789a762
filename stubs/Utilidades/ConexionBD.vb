' Stand-in for the suite's Utilidades.ConexionBD, the data access every program of the suite
' shares, over an open OleDbConnection.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.Utilidades

    Public Class ConexionBD
        Public _conexion As OleDbConnection

        Public Sub New(conexion As OleDbConnection)
            _conexion = conexion
        End Sub

        ''' <summary>
        ''' Opens the default database, conexion_local.mdb in the program folder.
        ''' </summary>
        Public Shared Function AbrirConexion() As ConexionBD
            Dim conexion As New OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0; Data Source=" &
                                                Path.Combine(Application.StartupPath, "conexion_local.mdb"))
            conexion.Open()
            Return New ConexionBD(conexion)
        End Function

        Public Function ConsultaBD(sql As String) As OleDbDataReader
            Return New OleDbCommand(sql, _conexion).ExecuteReader()
        End Function

        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Return New DataTableReader(ConsultaBD(sql).Tabla)
        End Function

        ''' <summary>
        ''' Runs the statement and returns the number of rows it touched.
        ''' </summary>
        Public Function GrabacionBD(sql As String) As Integer
            Return New OleDbCommand(sql, _conexion).ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Inserts one row from a "campo = valor," list. With esBDPlus the row also gets
        ''' ID_MOVIMIENTO = id_movimiento.
        ''' </summary>
        Public Function Insert_BD_Local(tabla As String, campos As String, id_movimiento As String, esBDPlus As Boolean,
                                        otros As String) As Integer
            Dim lista As List(Of KeyValuePair(Of String, String)) = Pares(campos, id_movimiento, esBDPlus)
            Dim cmd As New OleDbCommand("INSERT INTO " & tabla & " (" & String.Join(", ", lista.ConvertAll(Function(par) par.Key)) &
                                        ") VALUES (" & String.Join(", ", lista.ConvertAll(Function(par) "?")) & ")", _conexion)
            For Each par As KeyValuePair(Of String, String) In lista
                cmd.Parameters.AddWithValue(par.Key, par.Value)
            Next
            Return cmd.ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Updates the rows that condicion matches from a "campo = valor," list. With esBDPlus they
        ''' also get ID_MOVIMIENTO = id_movimiento.
        ''' </summary>
        Public Function Update_BD_Local(tabla As String, campos As String, id_movimiento As String, esBDPlus As Boolean,
                                        condicion As String, otro1 As Boolean, otro2 As String, otro3 As String,
                                        otro4 As String, otro5 As Integer) As Integer
            Dim lista As List(Of KeyValuePair(Of String, String)) = Pares(campos, id_movimiento, esBDPlus)
            Dim cmd As New OleDbCommand("UPDATE " & tabla & " SET " & String.Join(", ", lista.ConvertAll(Function(par) par.Key & " = ?")) &
                                        " WHERE " & condicion, _conexion)
            For Each par As KeyValuePair(Of String, String) In lista
                cmd.Parameters.AddWithValue(par.Key, par.Value)
            Next
            Return cmd.ExecuteNonQuery()
        End Function

        ' Splits "campo = 'valor',campo2 = 2," at the commas outside quotes; quoted values lose
        ' their quotes.
        Private Shared Function Pares(campos As String, id_movimiento As String, esBDPlus As Boolean) As List(Of KeyValuePair(Of String, String))
            Dim lista As New List(Of KeyValuePair(Of String, String))
            For Each m As Match In Regex.Matches(campos, "\s*([^=,]+?)\s*=\s*('(?:[^']|'')*'|[^,]*)\s*(,|$)")
                If m.Length = 0 Then Continue For
                Dim valor As String = m.Groups(2).Value
                If valor.StartsWith("'") Then valor = valor.Substring(1, valor.Length - 2).Replace("''", "'")
                lista.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, valor))
            Next
            If esBDPlus Then lista.Add(New KeyValuePair(Of String, String)("ID_MOVIMIENTO", id_movimiento))
            Return lista
        End Function
    End Class

End Namespace
