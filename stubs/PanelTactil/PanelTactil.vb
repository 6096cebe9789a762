' Stand-in for the suite's PanelTactil library: a touch panel that lays out touch buttons a page at
' a time, with arrow buttons to page through them.
Namespace Global.PanelTactil

    Public Class PanelTactil
        Inherits Panel

        Private ReadOnly flechaIzq As New Button With {.Name = "flechaIzq", .Text = "<", .Dock = DockStyle.Left, .Width = 40}
        Private ReadOnly flechaDer As New Button With {.Name = "flechaDer", .Text = ">", .Dock = DockStyle.Right, .Width = 40}
        Private ReadOnly interno As New Panel With {.Dock = DockStyle.Fill}
        Private lista As New List(Of Object)
        Private pagina As Integer

        Public Property ColorActivado As Boolean
        Public Property ColorVisible As Boolean
        Public Property MovimientoActivado As Boolean
        Public Property MovimientoVisible As Boolean
        Public Property FlechaIzqVisible As Boolean = True
        Public Property FlechaDerVisible As Boolean = True
        Public Property NumFilasPanelInterno As Integer = 1
        Public Property NumColumnasPanelInterno As Integer = 1

        Public Property ColorFondoPanel As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Sub New()
            Controls.Add(interno)
            Controls.Add(flechaIzq)
            Controls.Add(flechaDer)
            AddHandler flechaIzq.Click, Sub() Mostrar(pagina - 1)
            AddHandler flechaDer.Click, Sub() Mostrar(pagina + 1)
        End Sub

        ''' <summary>
        ''' Shows the items NumFilasPanelInterno x NumColumnasPanelInterno a page, from the first.
        ''' </summary>
        Public Sub MostrarLista(lista As List(Of Object))
            Me.lista = lista
            Mostrar(0)
        End Sub

        Private Sub Mostrar(numPagina As Integer)
            Dim porPagina As Integer = NumFilasPanelInterno * NumColumnasPanelInterno
            pagina = numPagina
            interno.Controls.Clear()
            flechaIzq.Visible = FlechaIzqVisible AndAlso pagina > 0
            flechaDer.Visible = FlechaDerVisible AndAlso (pagina + 1) * porPagina < lista.Count
            Dim ancho As Integer = interno.ClientSize.Width \ NumColumnasPanelInterno
            Dim alto As Integer = interno.ClientSize.Height \ NumFilasPanelInterno
            For i As Integer = 0 To Math.Min(porPagina, lista.Count - pagina * porPagina) - 1
                Dim boton As Control = lista(pagina * porPagina + i)
                boton.SetBounds((i Mod NumColumnasPanelInterno) * ancho, (i \ NumColumnasPanelInterno) * alto, ancho - 4, alto - 4)
                interno.Controls.Add(boton)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A touch button: a picture over a text on a coloured back. A click anywhere on it raises
    ''' ClickBoton with the button itself as e.
    ''' </summary>
    Public Class ObjetoPanel
        Inherits UserControl

        Private ReadOnly imagen As New PictureBox With {.Dock = DockStyle.Fill}
        Private ReadOnly texto As New Label With {.Dock = DockStyle.Bottom, .Height = 40}

        Public Property Valor As Object
        Public Event ClickBoton(sender As Object, e As Object)

        Public Sub New()
            Controls.Add(imagen)
            Controls.Add(texto)
            AddHandler Click, AddressOf Pulsado
            AddHandler imagen.Click, AddressOf Pulsado
            AddHandler texto.Click, AddressOf Pulsado
        End Sub

        Private Sub Pulsado(sender As Object, e As EventArgs)
            RaiseEvent ClickBoton(Me, Me)
        End Sub

        Public Property ImagenPictureBox As Image
            Get
                Return imagen.Image
            End Get
            Set(value As Image)
                imagen.Image = value
            End Set
        End Property

        Public Property ModoTamañoImagenPictureBox As PictureBoxSizeMode
            Get
                Return imagen.SizeMode
            End Get
            Set(value As PictureBoxSizeMode)
                imagen.SizeMode = value
            End Set
        End Property

        Public Property TextoLabel As String
            Get
                Return texto.Text
            End Get
            Set(value As String)
                texto.Text = value
            End Set
        End Property

        Public Property FuenteTextoBoton As Font
            Get
                Return texto.Font
            End Get
            Set(value As Font)
                texto.Font = value
            End Set
        End Property

        Public Property ColorLetraLabel As Color
            Get
                Return texto.ForeColor
            End Get
            Set(value As Color)
                texto.ForeColor = value
            End Set
        End Property

        Public Property AlineacionTextoLabel As ContentAlignment
            Get
                Return texto.TextAlign
            End Get
            Set(value As ContentAlignment)
                texto.TextAlign = value
            End Set
        End Property

        Public Property ColorBoton As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
    End Class

End Namespace
