' Stand-in for the suite's Utilidades.Idiomas: translates a form from table Traducciones into the
' program's language (table idioma).
Imports System.Data.OleDb

Namespace Global.Utilidades

    Public Class Idiomas

        ''' <summary>
        ''' Every control of the form, nested ones included, and the form's own title, that has a
        ''' row for the language, the form and the control's name takes that row's text.
        ''' </summary>
        Public Sub TraducirFormulario(conexion As OleDbConnection, formulario As Form)
            Dim cmd As New OleDbCommand("SELECT t.control, t.texto FROM Traducciones t INNER JOIN idioma i ON t.idioma = i.Acronimo_idioma " &
                                        "WHERE i.nombre_progr = ? AND t.formulario = ?", conexion)
            cmd.Parameters.AddWithValue("nombre_progr", p)
            cmd.Parameters.AddWithValue("formulario", formulario.Name)
            Dim lector As OleDbDataReader = cmd.ExecuteReader()
            While lector.Read()
                If lector("control") = formulario.Name Then
                    formulario.Text = lector("texto")
                Else
                    For Each c As Control In formulario.Controls.Find(lector("control"), True)
                        c.Text = lector("texto")
                    Next
                End If
            End While
        End Sub
    End Class

End Namespace
