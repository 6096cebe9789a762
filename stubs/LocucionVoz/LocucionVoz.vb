' Stand-in for the suite's LocucionVoz library, the recorded voice help that plays on a sound
' device: plain buttons that keep the designer's properties and play nothing.
Namespace Global.LocucionVoz

    Public Class LocucionVozMini
        Inherits Button

        Public Property AudiosBotonAyuda As String
        Public Property AudiosNomPrograma As String
        Public Property AudiosTipoProgramaAyuda As String
        Public Property IdAudio As String

        Public Property ColorFondoBoton As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
    End Class

    Public Class LocucionVoz
        Inherits LocucionVozMini

        Public Property CambiarTextoBoton As String
    End Class

End Namespace
