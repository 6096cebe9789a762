' Stand-in for the module values of the suite's Utilidades library.
Namespace Global.Utilidades

    Public Module Valores
        Public Const comillas As String = "'"
        ' Jet reads #...# literals in month/day/year order.
        Public Const cFECHA As String = "MM/dd/yyyy"
        ' The product name that keys this program's row in table idioma.
        Public Const p As String = "ConteoCierreCaja"
        Public Const BD_PLUS As String = "PLUS"
        Public Const NTablaAbrirCerrarCaja As String = "AbrirCerrarCaja"
    End Module

End Namespace
