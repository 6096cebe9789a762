' Shows a small dialog that reads a number from one text box and hands it back through
' CajaInicial, closing with OK on success or Cancel from the exit button. The constructor stores
' the connection, resize helper, language and decimal count, then builds the controls through
' lanzarPrincipal. Key presses are filtered through a numeric helper, Enter triggers the accept
' handler, and focus changes swap the box's background colour.
Imports Utilidades.ConexionBD
Imports System.Data.OleDb
Imports Utilidades
Public Class frmCajaInicial
    Dim cn As OleDbConnection
    Dim cnppal As OleDbConnection
    Dim clsRedimen As Redimensionar

    Dim disco, procesador, idioma As String
    Dim anchoini, altoini As Double
    Dim identificador As String
    Dim nomImpresora As String
    Dim cColorear As Colorear
    Dim varInicio As New VariablesIniciales
    Dim Traductor As Idiomas
    Dim colorFoco, colorTexto As Color
    Dim conex As ConexionBD
    Dim numDecimales As Integer = 2

    ''' <summary>
    ''' Stays 0 unless the accept handler parses the text, so callers should read it only after a
    ''' DialogResult of OK.
    ''' </summary>
    Friend CajaInicial As Double = 0
    Public Sub New(conexion As OleDbConnection, disco As String, _proc As String, tamaño As Redimensionar, idiomaTrad As String, _numdecimales As Integer)
        Me.cn = conexion
        conex = New ConexionBD(cn)
        Me.disco = disco
        procesador = _proc
        cColorear = New Colorear(cn, disco, procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ":" & Me.GetType.ToString)

        clsRedimen = tamaño
        idioma = idiomaTrad
        identificador = disco & procesador
        numDecimales = _numdecimales
        ' Builds the controls, so it must stay last; it needs cColorear, clsRedimen and idioma set
        ' above.
        lanzarPrincipal()

    End Sub


    ''' <summary>
    ''' InitializeComponent must run first, because colouring, resizing, translation and reading the
    ''' exit button's border colour all touch the controls it creates.
    ''' </summary>
    Public Sub lanzarPrincipal()

        InitializeComponent()

        'Color
        cColorear.ColorearFormulario(Me)

        clsRedimen.ObtenerDimensiones(anchoini, altoini)
        clsRedimen.CambiarTamaño(Me, Me.Width, Me.Height, anchoini, altoini, True)
        ' After resizing, the stored width and height are replaced by the form's actual size.
        anchoini = Me.Width
        altoini = Me.Height

        Traducir()

        colorTexto = cColorear.Obtenercolorletra
        colorFoco = cmd_Salir.FlatAppearance.BorderColor

    End Sub

#Region "Idiomas"
    Private Sub Traducir()


        ' Form texts are translated through the database connection only when idioma differs from
        ' this literal.
        If idioma <> "XXXXXXX" Then 'Idioma diferente a XXXXXXX
            Traductor = New Idiomas
            Traductor.TraducirFormulario(cn, Me)
        End If

    End Sub

#End Region


    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click


        ' Cancel leaves CajaInicial at its previous value.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub


    Private Sub txtCajaInicial_GotFocus(sender As Object, e As EventArgs) Handles txtCajaInicial.GotFocus

        txtCajaInicial.BackColor = cColorear.ObtenerColor_Foco
        txtCajaInicial.SelectAll()
    End Sub


    Private Sub txtCajaInicial_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCajaInicial.KeyPress
        'Enter u OK Teclado Virtual
        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            ' The accept handler ignores its event arguments, so passing Nothing is enough.
            cmd_Aceptar_Click(cmd_Aceptar, Nothing)
        Else
            Dim functext As New Utilidades.Comprobaciones()
            ' Any other key is replaced by what textoNumerico returns for the key, the box and
            ' numDecimales.
            e.KeyChar = functext.textoNumerico(e.KeyChar, sender, numDecimales)
        End If
    End Sub
    Private Sub txtCajaInicial_LostFocus(sender As Object, e As EventArgs) Handles txtCajaInicial.LostFocus

        txtCajaInicial.BackColor = cColorear.ObtenercolorTextBox
    End Sub

    Private Sub cmd_Aceptar_Click(sender As Object, e As EventArgs) Handles cmd_Aceptar.Click


        If IsNumeric(txtCajaInicial.Text) Then

            ' Text converts implicitly to Double using the current culture, so the decimal
            ' separator must match it. Empty or pasted non-numeric text gets the message below.
            CajaInicial = txtCajaInicial.Text
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' The message reuses Label1's text without colons, and the dialog stays open so the
            ' user can retry.
            MsgBox(Me.Label1.Text.Replace(":", ""), MsgBoxStyle.Information, Me.Text)
            txtCajaInicial.Focus()
        End If
    End Sub

    Private Sub txtCajaInicial_TextChanged(sender As Object, e As EventArgs) Handles txtCajaInicial.TextChanged


    End Sub

    Private Sub frmCajaInicial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs after ColorearFormulario, so this bar colour replaces the form background it set.
        Me.BackColor = cColorear.ObtenerColor_Barras
    End Sub
End Class
