' Stand-in for the suite's Utilidades.VariablesIniciales, which the forms create and do not use.
Namespace Global.Utilidades

    Public Class VariablesIniciales
    End Class

End Namespace
