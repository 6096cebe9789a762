' Stand-in for the suite's Utilidades.Redimensionar: the size the forms open at and the scaling
' of a form's controls from one size to another.
Imports System.Data.OleDb

Namespace Global.Utilidades

    Public Class Redimensionar

        Public Sub New(conexion As OleDbConnection, disco As String, proc As String)
        End Sub

        ''' <summary>
        ''' The size the forms open at: the primary screen's working area.
        ''' </summary>
        Public Sub ObtenerDimensiones(ByRef ancho As Double, ByRef alto As Double)
            ancho = Screen.PrimaryScreen.WorkingArea.Width
            alto = Screen.PrimaryScreen.WorkingArea.Height
        End Sub

        ''' <summary>
        ''' Sizes the form to anchoHasta x altoHasta and scales every control in it by the same
        ''' ratios, fonts too when escalarFuentes is True.
        ''' </summary>
        Public Sub CambiarTamaño(formulario As Form, anchoDesde As Double, altoDesde As Double,
                                 anchoHasta As Double, altoHasta As Double, escalarFuentes As Boolean)
            Dim fx As Double = anchoHasta / anchoDesde
            Dim fy As Double = altoHasta / altoDesde
            formulario.SuspendLayout()
            formulario.Size = New Size(CInt(anchoHasta), CInt(altoHasta))
            Escalar(formulario.Controls, fx, fy, escalarFuentes)
            formulario.ResumeLayout()
        End Sub

        Private Sub Escalar(controles As Control.ControlCollection, fx As Double, fy As Double, escalarFuentes As Boolean)
            For Each c As Control In controles
                c.SetBounds(CInt(c.Left * fx), CInt(c.Top * fy), CInt(c.Width * fx), CInt(c.Height * fy))
                If escalarFuentes Then c.Font = New Font(c.Font.FontFamily, CSng(c.Font.Size * Math.Min(fx, fy)), c.Font.Style)
                Escalar(c.Controls, fx, fy, escalarFuentes)
            Next
        End Sub
    End Class

End Namespace
