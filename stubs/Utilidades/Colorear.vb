' Stand-in for the suite's Utilidades.Colorear: the palette, read from table Colores, and its
' application to a form.
Imports System.Data.OleDb

Namespace Global.Utilidades

    Public Class Colorear
        Private ReadOnly colores As New Dictionary(Of String, Color)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(conexion As OleDbConnection, disco As String, proc As String, nombreFormulario As String)
            Dim lector As OleDbDataReader = New OleDbCommand("SELECT * FROM Colores", conexion).ExecuteReader()
            If lector.Read() Then
                For Each columna As DataColumn In lector.Tabla.Columns
                    colores(columna.ColumnName) = Color.FromArgb(255, Color.FromArgb(CInt(lector(columna.ColumnName))))
                Next
            End If
        End Sub

        Public Function Obtenercolorletra() As Color
            Return colores("colorletra")
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return colores("color_foco")
        End Function

        Public Function ObtenercolorTextBox() As Color
            Return colores("colortextbox")
        End Function

        Public Function ObtenerColor_Barras() As Color
            Return colores("color_barras")
        End Function

        Public Function ObtenerColor_MarcoBoton() As Color
            Return colores("color_marcoboton")
        End Function

        Public Function ObtenercolorZoom1() As Color
            Return colores("colorzoom1")
        End Function

        Public Function ObtenercolorZoom2() As Color
            Return colores("colorzoom2")
        End Function

        Public Function ObtenercolorZoom3() As Color
            Return colores("colorzoom3")
        End Function

        Public Function ObtenercolorZoom4() As Color
            Return colores("colorzoom4")
        End Function

        ''' <summary>
        ''' Labels take the letter colour, text boxes the text box colour and buttons the frame
        ''' colour as their border, through the whole control tree.
        ''' </summary>
        Public Sub ColorearFormulario(contenedor As Control)
            For Each c As Control In contenedor.Controls
                If TypeOf c Is Label Then c.ForeColor = Obtenercolorletra()
                If TypeOf c Is TextBox Then c.BackColor = ObtenercolorTextBox()
                If TypeOf c Is Button Then CType(c, Button).FlatAppearance.BorderColor = ObtenerColor_MarcoBoton()
                ColorearFormulario(c)
            Next
        End Sub
    End Class

End Namespace
