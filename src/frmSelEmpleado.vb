Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing
Imports System.IO

Public Class frmSelEmpleado
    ''' <summary>
    ''' Database connection passed in by the caller; every query on this form goes through it,
    ''' wrapped in cx.
    ''' </summary>
    Private conn As OleDbConnection
    Private conm As OleDbConnection
    Dim tamaño As Utilidades.Redimensionar
    Dim Colorear As Utilidades.Colorear
    Private Variables As New Utilidades.VariablesIniciales
    Private discoV, procV, identificador As String
    Private anchoI, altoI As Double
    Private TipoIluminacion As String
    Private idiomaTrad As String
    Private misIdiomas As Utilidades.Idiomas

    Private colorTexto As System.Drawing.Color
    Private colorFoco As System.Drawing.Color

    Private cx As Utilidades.ConexionBD
    ''' <summary>
    ''' Code of the employee chosen on this form; it stays -1 unless Accept closes the form with
    ''' DialogResult.OK, so callers should check the result before reading it.
    ''' </summary>
    Public codEmpleadoSel As Long = -1

    Friend WithEvents botonAux As PanelTactil.ObjetoPanel
    Friend WithEvents objPanel_Empleado As PanelTactil.ObjetoPanel

    ''' <summary>
    ''' Count of wrong passwords on this form instance; it is shared across every employee picked
    ''' and is never reset while the form is open.
    ''' </summary>
    Private intentosClave As Integer = 0


    ''' <summary>
    ''' Colorear and tamaño must be assigned before lanzarPrincipal runs, because it colours the
    ''' form and resizes it with them right after InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New(conexion As OleDbConnection, disco As String, _proc As String, ByVal tamaño As Utilidades.Redimensionar, ByVal idiomaTrad As String)

        conn = conexion

        cx = New Utilidades.ConexionBD(conn)
        discoV = disco
        procV = _proc
        Colorear = New Utilidades.Colorear(conn, discoV, procV, System.Reflection.Assembly.GetExecutingAssembly.GetName().Name & "frm" & Me.GetType.ToString)
        Me.tamaño = tamaño
        Me.idiomaTrad = idiomaTrad
        identificador = discoV & procV
        lanzarPrincipal()

    End Sub

    ''' <summary>
    ''' Builds the controls, applies the stored colours, scales the form, then stores the resulting
    ''' width and height in anchoI/altoI and translates the captions.
    ''' </summary>
    Sub lanzarPrincipal()
        InitializeComponent()

        Colorear.ColorearFormulario(Me)

        tamaño.ObtenerDimensiones(Me.anchoI, Me.altoI)
        tamaño.CambiarTamaño(Me, Me.Width, Me.Height, anchoI, altoI, True)
        Me.anchoI = Me.Width
        Me.altoI = Me.Height

        Me.Traducir()
        Me.colorTexto = Me.Colorear.Obtenercolorletra
        ' Remembers the exit button's border colour as the focus colour, so it reflects whatever
        ' ColorearFormulario gave that button.
        Me.colorFoco = Me.cmd_Salir.FlatAppearance.BorderColor
    End Sub

    ''' <summary>
    ''' The form is designed in Spanish, so translation is skipped for that language and only other
    ''' languages load the translation tables.
    ''' </summary>
    Private Sub Traducir()
        If Me.idiomaTrad = "Español" Then Exit Sub
        Me.misIdiomas = New Utilidades.Idiomas
        misIdiomas.TraducirFormulario(Me.conn, Me)
    End Sub

    Private Sub frmSelEmpleado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The connection wrapper is created again here, so the queries in this handler use a fresh
        ' ConexionBD on the same connection.
        cx = New Utilidades.ConexionBD(conn)
        Me.BackColor = Colorear.ObtenerColor_Barras
        pasarDatosTitulo()
        mostrarEmpleados()

        Dim util As New Utilidades.Utilidades1(cx, discoV, procV, Application.ProductName, Application.StartupPath)
        Dim tipoLic As Integer = util.ObtenerTipoLic()
    End Sub
    Private Sub pasarDatosTitulo()
        ' Only the first row of TITULOS is used for the title; with no rows the designer text
        ' stays.
        Dim cd As OleDbDataReader = cx.ConsultaBD("select nombre from TITULOS")

        If cd.Read Then
            Me.lblTitulo.Text = cd.Item("nombre")
        End If
        cd.Close()
    End Sub

    ''' <summary>
    ''' Puts the name of the title with the given code into the title label; the returned string is
    ''' the initial empty value.
    ''' </summary>
    Private Function rellenarTextoTitulo(codigo As Integer) As String
        Dim mensaje As String = ""
        Dim cd As OleDbDataReader = cx.ConsultaBD("SELECT * FROM TITULOS WHERE CODIGO=" & codigo)
        If cd.Read Then
            Me.lblTitulo.Text = cd.Item("nombre")
        End If
        cd.Close()

        Return mensaje
    End Function

    ''' <summary>
    ''' Reads every active employee and builds one touch panel per row, then hands the whole list to
    ''' PanelEmpleados in query order.
    ''' </summary>
    Private Sub mostrarEmpleados()
        Dim indice As Integer = 0
        Dim listaP As New List(Of Object)
        ' Rows whose activo flag is null count as active, so only employees explicitly marked
        ' false are left out.
        Dim cd As OleDbDataReader = cx.ConsultaBD("select codigo, codigo_empleado, nombre, apellidos, ruta_imagen, color_fondo_rgb, password from EMPLEADOS where activo = true or activo is null")
        While cd.Read
            objPanel_Empleado = New PanelTactil.ObjetoPanel
            If Not IsDBNull(cd.Item("ruta_imagen")) Then
                If cd.Item("ruta_imagen").ToString.Length > 0 Then
                    ' Photos are looked up in the Imagenes folder under the program's start
                    ' folder; a null, empty or missing file just leaves the panel without an
                    ' image.
                    Dim foto As String = Path.Combine(Application.StartupPath, "Imagenes", cd.Item("ruta_imagen"))
                    If File.Exists(foto) Then
                        objPanel_Empleado.ImagenPictureBox = Image.FromFile(foto)
                    End If
                End If
            End If
            ' A null colour column gives an empty string here, so the button falls back to the
            ' palette colour.
            If cd.Item("color_fondo_rgb").ToString.Length > 0 Then
                ' The stored integer is turned into a colour and its alpha is forced to 255, so a
                ' stored value with zero alpha still paints an opaque button.
                objPanel_Empleado.ColorBoton = Color.FromArgb(255, Color.FromArgb(cd.Item("color_fondo_rgb")))
            Else
                ' indice counts every row, including those with their own colour; for example the
                ' sixth employee has indice 5, 5 Mod 4 = 1, which picks ObtenercolorZoom3.
                Dim posicion As Integer = indice Mod 4
                objPanel_Empleado.ColorBoton = obtenerColorZoom(posicion)
            End If
            objPanel_Empleado.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objPanel_Empleado.ColorLetraLabel = Me.lblTitulo.ForeColor
            objPanel_Empleado.ModoTamañoImagenPictureBox = PictureBoxSizeMode.StretchImage
            objPanel_Empleado.FuenteTextoBoton = New Font("ARIAL", 12, FontStyle.Bold)
            objPanel_Empleado.TextoLabel = cd.Item("nombre") & " " & cd.Item("apellidos")
            objPanel_Empleado.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Left
            ' All columns are kept as strings through ToString, so a null column becomes an empty
            ' string in the Empleado.
            Dim miEmpleado As New Empleado(cd.Item("codigo").ToString, cd.Item("nombre").ToString, cd.Item("apellidos").ToString, cd.Item("codigo_empleado").ToString, cd.Item("ruta_imagen").ToString, cd.Item("color_fondo_rgb").ToString, cd.Item("password").ToString)
            ' The Empleado travels with its panel through Valor and is read back in the click
            ' handler.
            objPanel_Empleado.Valor = miEmpleado

            AddHandler objPanel_Empleado.ClickBoton, AddressOf objPanel_Empleado_ClickBoton
            listaP.Add(objPanel_Empleado)
            indice += 1
        End While
        cd.Close()
        PanelEmpleados.MostrarLista(listaP)
    End Sub


    ''' <summary>
    ''' Maps palette positions 0 to 3 to zoom colours 4 down to 1; any other value returns an empty
    ''' Color.
    ''' </summary>
    Private Function obtenerColorZoom(indice As Object) As Color
        Dim cz As Color
        Select Case indice
            Case 0
                cz = Colorear.ObtenercolorZoom4
            Case 1
                cz = Colorear.ObtenercolorZoom3
            Case 2
                cz = Colorear.ObtenercolorZoom2
            Case 3
                cz = Colorear.ObtenercolorZoom1
        End Select

        Return cz

    End Function

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmd_Aceptar_Click(sender As Object, e As EventArgs) Handles cmd_Aceptar.Click
        ' Nothing happens until an employee panel has been clicked, since that click is what sets
        ' the Tag.
        If Me.lblNomEmpleado.Tag Is Nothing Then Exit Sub
        ' txtPW.Tag holds the expected password, so an employee without one is accepted with the
        ' empty box.
        If Me.txtPW.Tag = Me.txtPW.Text Then
            codEmpleadoSel = Long.Parse(Me.lblNomEmpleado.Tag)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' Counts 0, 1 and 2 show a message and count up; the fourth consecutive wrong attempt
            ' closes the form as cancelled.
            If intentosClave < 3 Then
                MsgBox("La clave es incorrecta.", vbOKOnly + vbInformation, "Incorrecto")
                intentosClave += 1
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The panel event passes the clicked panel itself in e, which is why it is cast to ObjetoPanel
    ''' to reach its Employee.
    ''' </summary>
    Private Sub objPanel_Empleado_ClickBoton(sender As Object, e As Object)
        Dim PanelS As PanelTactil.ObjetoPanel = e
        Dim empleadoSel As Empleado = PanelS.Valor

        Me.lblNomEmpleado.Text = empleadoSel.altaNOMBRE_EMPLEADO & " " & empleadoSel.altaAPELLIDOS_EMPLEADO
        Me.lblNomEmpleado.Tag = empleadoSel.codigo
        ' The expected password is kept in the Tag, and the typed text is cleared so an earlier
        ' entry cannot carry over to another employee.
        Me.txtPW.Tag = IIf(IsDBNull(empleadoSel.altaPASSWORD), "", empleadoSel.altaPASSWORD)

        Me.txtPW.Text = ""

        ' Employees without a password get the password label and box hidden, so a single tap and
        ' Accept is enough.
        If Me.txtPW.Tag = "" Then
            Me.Label1.Visible = False
            Me.txtPW.Visible = False
        Else
            Me.Label1.Visible = True
            Me.txtPW.Visible = True
        End If

    End Sub

    Private Sub txtPW_GotFocus(sender As Object, e As EventArgs) Handles txtPW.GotFocus
        Me.txtPW.BackColor = Colorear.ObtenerColor_Foco
    End Sub

    Private Sub txtPW_LostFocus(sender As Object, e As EventArgs) Handles txtPW.LostFocus
        Me.txtPW.BackColor = Colorear.ObtenercolorTextBox
    End Sub

    Private Sub PwTeclado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPW.KeyPress
        ' Enter in the password box runs the same check as the Accept button; the handler does not
        ' use its event arguments.
        If e.KeyChar = Convert.ToChar(Keys.Return) Then
            cmd_Aceptar_Click(Me.cmd_Aceptar, Nothing)
        End If
    End Sub

    Private Sub fr_menu_Paint(sender As Object, e As PaintEventArgs) Handles fr_menu.Paint

    End Sub

    Private Sub Label1_Paint(sender As Object, e As PaintEventArgs) Handles Label1.Paint, Label2.Paint, lblNomEmpleado.Paint
        ' Set on every paint through late binding on sender, so the three labels keep a
        ' transparent background whatever colouring assigns.
        sender.backcolor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Read-only holder for one EMPLEADOS row, built in mostrarEmpleados and read when its panel is
    ''' clicked.
    ''' </summary>
    Private Class Empleado

        Public Sub New(_codigo As String, altaNOMBRE_EMPLEADO As String, altaAPELLIDOS_EMPLEADO As String, altaCODIGO_EMPLEADO As String, altaRUTA_IMAGEN As String, altaCOLOR_FONDO_RGB As String, altaPASSWORD As String)
            altaCodigo = _codigo
            _altaNOMBRE_EMPLEADO = altaNOMBRE_EMPLEADO
            _altaAPELLIDOS_EMPLEADO = altaAPELLIDOS_EMPLEADO
            _altaCODIGO_EMPLEADO = altaCODIGO_EMPLEADO
            _altaRUTA_IMAGEN = altaRUTA_IMAGEN
            _altaCOLOR_FONDO = altaCOLOR_FONDO_RGB
            _altaPASSWORD = altaPASSWORD
        End Sub

        Public ReadOnly Property codigo As String
            Get
                Return altaCodigo
            End Get
        End Property

        Public ReadOnly Property altaNOMBRE_EMPLEADO As String
            Get
                Return _altaNOMBRE_EMPLEADO
            End Get
        End Property
        Public ReadOnly Property altaAPELLIDOS_EMPLEADO As String
            Get
                Return _altaAPELLIDOS_EMPLEADO
            End Get
        End Property
        Public ReadOnly Property altaCODIGO_EMPLEADO As String
            Get
                Return _altaCODIGO_EMPLEADO
            End Get
        End Property
        Public ReadOnly Property altaRUTA_IMAGEN As String
            Get
                Return _altaRUTA_IMAGEN
            End Get
        End Property
        Public ReadOnly Property altaCOLOR_FONDO As String
            Get
                Return _altaCOLOR_FONDO
            End Get
        End Property
        Public ReadOnly Property altaPASSWORD As String
            Get
                Return _altaPASSWORD
            End Get
        End Property


        Private altaCodigo, _altaNOMBRE_EMPLEADO, _altaAPELLIDOS_EMPLEADO, _altaCODIGO_EMPLEADO, _altaRUTA_IMAGEN, _altaCOLOR_FONDO, _altaPASSWORD As String

    End Class

    Private Sub frmSelEmpleado_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Puts the cursor in the password box as soon as the form appears, before any employee is
        ' picked.
        Me.txtPW.Focus()
    End Sub
End Class
