' Stand-in for the suite's Utilidades.Comprobaciones: the key filters of the numeric boxes. A
' returned ChrW(0) keeps the key out of the box.
Imports System.Globalization

Namespace Global.Utilidades

    Public Class Comprobaciones

        ''' <summary>
        ''' Digits and Backspace pass; the decimal separator passes once when numDecimales > 0 and a
        ''' digit stands before it, and no more than numDecimales digits may follow it. The selected
        ''' text, which the key replaces, does not count.
        ''' </summary>
        Public Function textoNumerico(tecla As Char, sender As Object, numDecimales As Integer) As Char
            Dim separador As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim caja As TextBox = sender
            Dim resultado As String = caja.Text.Remove(caja.SelectionStart, caja.SelectionLength).Insert(caja.SelectionStart, tecla)
            If tecla = ChrW(Keys.Back) Then Return tecla
            If tecla = separador AndAlso numDecimales > 0 AndAlso resultado.IndexOf(separador) = resultado.LastIndexOf(separador) AndAlso
                caja.SelectionStart > 0 AndAlso Char.IsDigit(resultado(caja.SelectionStart - 1)) Then Return tecla
            If Char.IsDigit(tecla) AndAlso (Not resultado.Contains(separador) OrElse
                resultado.Length - resultado.IndexOf(separador) - 1 <= numDecimales) Then Return tecla
            Return ChrW(0)
        End Function

        ''' <summary>
        ''' Digits and Backspace pass.
        ''' </summary>
        Public Function textoSoloNumeros(tecla As Char) As Char
            If Char.IsDigit(tecla) OrElse tecla = ChrW(Keys.Back) Then Return tecla
            Return ChrW(0)
        End Function
    End Class

End Namespace
