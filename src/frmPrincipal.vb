' Runs a cash-count and till-closing screen for one terminal, whose code comes from
' parametros_cierre_caja via the disk-and-processor identifier. On load, PantallaInicial builds
' one quantity box per coin or note concept and reads the opening cash. Unless blind closing is
' set, it also sums payment-type 1, 3 and 2 amounts from Linea_Forma_Pago, CANTIDADES_MONEDA and
' Parte_de_Caja_Obs into the other, card and invoicing fields. Typing a quantity re-adds the whole
' count, which flows through txt_total into the combined figure. Once both closing dialogs return
' OK, it writes a Paso_a_Caja_PasarNet row, stamps the summed source rows with its id and prints
' the ticket report. All queries share conxOleDB, i_cod_TPVNet, numDecimales and cdFECHA, which
' the constructor and Load fill in.
Imports Utilidades
Imports Utilidades.Redimensionar
Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection.Assembly
Imports FacturacionElectronicaPV

Public Class frmPrincipal
    ''' <summary>
    ''' Rebuilt from miConexion in the Load handler, so every query from Load on goes through that
    ''' wrapper.
    ''' </summary>
    Private conxOleDB As ConexionBD
    ''' <summary>
    ''' Decimal places for every FormatNumber and for the key filter on counting boxes; 2 until
    ''' PantallaInicial reads Decimal_PVP, where a null gives 0.
    ''' </summary>
    Private numDecimales As Integer = 2
    ''' <summary>
    ''' Terminal code read in PantallaInicial; it filters every total, the opening-cash lookup and
    ''' the rows stamped on close, and it is converted with CInt for the report. It stays empty when
    ''' no parametros_cierre_caja row matches.
    ''' </summary>
    Private i_cod_TPVNet As String = ""
    ''' <summary>
    ''' Paired with id_movimiento: CargarDatosMigracion sets both from NumMovimientos, and both go
    ''' to GuardarCajaInicial's writes, the Paso_a_Caja_PasarNet insert and the report.
    ''' </summary>
    Private IsAdditionTotalBD As Boolean = False
    Private id_movimiento As String = ""
    ''' <summary>
    ''' Opening cash that cargardatosconteo finds for today and this terminal, 0 when there is no
    ''' row; handed to the report on close.
    ''' </summary>
    Private CajaInicialGuardada As Double
    ''' <summary>
    ''' Blind-close flag from CargarConteoCierreCiego; when set, the three expected totals are not
    ''' loaded, and the flag also goes to the report.
    ''' </summary>
    Private ctc_CierreCiego As Boolean

    Private miConexion As OleDbConnection
    Private miConexionInformes As OleDbConnection
    Private tamaño As Redimensionar
    Private miColores As Colorear

    Private variable As VariablesIniciales = New VariablesIniciales
    Dim DiscoDeInstalacion As String
    Private procesador As String

    ''' <summary>
    ''' Last settled form width and height; the resize handlers pass them as the old size and
    ''' refresh them afterwards.
    ''' </summary>
    Dim ancho As Double
    Dim alto As Double

    Private idioma As String
    ''' <summary>
    ''' Disk and processor strings joined with nothing between them; this is the key used to look up
    ''' parametros_cierre_caja rows.
    ''' </summary>
    Private identificador As String
    Private NameBD As String
    Private misIdiomas As Idiomas
    Private ColorFoco As Color
    Private ColorEntrada As Color
    ''' <summary>
    ''' Date format for dates written into SQL text; it switches to dd/MM/yyyy when the connection
    ''' string names puerto_a_puerto or puerto_pv.
    ''' </summary>
    Private cdFECHA As String = cFECHA
    Private _versionSqlServer As Boolean = False

    ''' <summary>
    ''' Set by Instance and reset in cmd_Salir_Click; Instance also replaces a form closed otherwise.
    ''' </summary>
    Private Shared instancia As frmPrincipal

    ''' <summary>
    ''' Uses a connection the caller already opened; Instance builds through here. The steps run in
    ''' this order because Colorear takes the disk and processor, and lanzarPrincipal needs
    ''' miColores and tamaño before it colours and sizes the controls it creates.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDbConnection, disco As String, proc As String,
                   ByVal tamaño As Redimensionar, ByVal idiomaTrad As String)

        Me.miConexion = conexion
        Me.conxOleDB = New ConexionBD(Me.miConexion)
        Me.DiscoDeInstalacion = disco
        Me.procesador = proc
        Me.miColores = New Colorear(Me.miConexion, Me.DiscoDeInstalacion, Me.procesador,
                                  GetExecutingAssembly.GetName.Name & "." & Me.GetType.ToString)
        Me.tamaño = tamaño
        Me.idioma = idiomaTrad
        Me.identificador = Me.DiscoDeInstalacion & Me.procesador
        AbroConexionInformes()
        Me.NameBD = obtenerNombreBD()
        lanzarPrincipal()

        ' Substring test on the lowercased connection string, the same one obtenerNombreBD makes.
        ' It can run after lanzarPrincipal because cdFECHA is read only by the date queries, which
        ' start from Load.
        If LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_a_puerto") Or LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_pv") Then
            Me._versionSqlServer = True
            cdFECHA = "dd/MM/yyyy"
        End If

    End Sub

    ''' <summary>
    ''' Standalone start: finds the disk and processor in informartes.mdb, then opens the main
    ''' connection through ConexionBD.AbrirConexion. ObtenerDisco_Procesador must come first because
    ''' the resizer, the colourer and identificador are all built from its two values.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(Me.DiscoDeInstalacion, Me.procesador)
        Me.conxOleDB = ConexionBD.AbrirConexion()
        Me.miConexion = conxOleDB._conexion
        Me.tamaño = New Redimensionar(Me.miConexion, Me.DiscoDeInstalacion, Me.procesador)
        Me.miColores = New Colorear(Me.miConexion, Me.DiscoDeInstalacion, Me.procesador,
                                  GetExecutingAssembly.GetName.Name & "." & Me.GetType.ToString)
        Me.identificador = Me.DiscoDeInstalacion & Me.procesador
        'Abro conexión a Informartes.mdb'
        AbroConexionInformes()
        Me.NameBD = obtenerNombreBD()
        ' Language defaults to ES; the first idioma row matching the program name overrides it,
        ' and a null acronym keeps ES.
        Me.idioma = "ES"
        'para cargar el idioma desde la BBDD Idiomas
        Dim Rs As OleDbDataReader = conxOleDB.ConsultaBD(
                                    "select * from idioma where nombre_progr = " & comillas & p & comillas)
        If Rs.Read Then
            Me.idioma = IIf(IsDBNull(Rs("Acronimo_idioma")), "ES", Rs("Acronimo_idioma"))
        End If
        Rs.Close()
        lanzarPrincipal()

        If LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_a_puerto") Or LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_pv") Then
            Me._versionSqlServer = True
            cdFECHA = "dd/MM/yyyy"
        End If

    End Sub

    ''' <summary>
    ''' Builds a form from the arguments only when none is alive; otherwise it brings the existing
    ''' one to the front and ignores the new arguments. For example, a second call while the form is
    ''' open only activates it.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String,
                                             ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frmPrincipal
        Get
            If instancia Is Nothing OrElse instancia.IsDisposed Then
                instancia = New frmPrincipal(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                instancia.Activate()
            End If
            Return instancia
        End Get
    End Property

    ''' <summary>
    ''' Must run once per construction, because InitializeComponent creates the designer controls
    ''' that every later call touches. ancho and alto go to ObtenerDimensiones and then to
    ''' CambiarTamaño as its last two sizes. Afterwards they are reset to the form's resulting size,
    ''' which is the baseline for the resize handlers.
    ''' </summary>
    Public Sub lanzarPrincipal()
        InitializeComponent()
        miColores.ColorearFormulario(Me)
        tamaño.ObtenerDimensiones(ancho, alto)
        tamaño.CambiarTamaño(Me, Me.Width, Me.Height, ancho, alto, True)
        Me.ancho = Me.Width
        Me.alto = Me.Height
        Traducir()
        ColorEntrada = miColores.Obtenercolorletra
        ColorFoco = cmd_Salir.FlatAppearance.BorderColor
    End Sub

    Private Sub Traducir()
        ' ES leaves the designer texts as they are; any other code hands the whole form to
        ' TraducirFormulario.
        If idioma <> "ES" Then
            misIdiomas = New Idiomas
            misIdiomas.TraducirFormulario(miConexion, Me)
        End If
    End Sub

    ''' <summary>
    ''' Kept open for the form's life and closed when it is disposed; LanzaInformePasarNet passes it
    ''' to the report.
    ''' </summary>
    Public Sub AbroConexionInformes()
        Dim strConnection As String = "provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Application.StartupPath & "\informartes.mdb"
        miConexionInformes = New OleDbConnection(strConnection)
        miConexionInformes.Open()
    End Sub

    Private Sub frmPrincipal_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        miConexionInformes.Close()
    End Sub

    ''' <summary>
    ''' Opens conexion_local.mdb by a relative path, so the path resolves against the current
    ''' working directory. An exception from Open is caught and discarded, leaving miConexion
    ''' replaced by the unopened connection.
    ''' </summary>
    Private Sub AbrirConexionLocal()
        Dim strConnection As String = "provider=Microsoft.Jet.OLEDB.4.0; Data Source=conexion_local.mdb"
        miConexion = New OleDbConnection(strConnection)
        Try
            miConexion.Open()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes the data source's file name up to its first dot and upper-cases it; for example,
    ''' C:\Datos\Tienda.mdb gives TIENDA. For the two server connection kinds the Database property
    ''' is used instead. The result goes to the report and to the event service.
    ''' </summary>
    Public Function obtenerNombreBD() As String
        Dim nombre As String = ""
        nombre = Split(Path.GetFileName(miConexion.DataSource), ".")(0)
        If LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_a_puerto") Or LCase(conxOleDB._conexion.ConnectionString).Contains("puerto_pv") Then
            nombre = miConexion.Database
        End If
        Return UCase(nombre)
    End Function

    Private Sub cmd_Salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Salir.Click
        ' Clearing the shared field first makes the next Instance call build a fresh form instead
        ' of activating this closing one.
        frmPrincipal.instancia = Nothing
        Me.Close()
    End Sub

    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A new wrapper on miConexion replaces the constructor's one before PantallaInicial runs
        ' its queries.
        conxOleDB = New ConexionBD(miConexion)
        Me.PantallaInicial()
    End Sub

    ''' <summary>
    ''' Order matters here. The boxes are built first, and numDecimales and the terminal code are
    ''' read before anything formats or filters by them. The blind-close flag is loaded before it
    ''' decides whether the totals are read.
    ''' </summary>
    Sub PantallaInicial()
        Dim RsDec As DataTableReader

        LimpiarControlesVariables()
        RsDec = conxOleDB.ConsultaBD_DataTableReader("select * from Decimal_PVP")
        If RsDec.Read Then
            numDecimales = IIf(IsDBNull(RsDec("Decimales")), 0, RsDec("Decimales"))
        End If

        RsDec = conxOleDB.ConsultaBD_DataTableReader("Select CodigoTPV From parametros_cierre_caja where identificador_disco_proc = " & comillas & identificador & comillas)
        If RsDec.Read Then
            i_cod_TPVNet = RsDec("CodigoTPV")
        End If

        ' Replaces "XXX" in the designer text with the terminal code; an empty code simply removes
        ' it.
        Label1.Text = Label1.Text.Replace("XXX", i_cod_TPVNet)

        ' Panel2 sits exactly over Panel1, and the buttons only swap which one is visible.
        Panel2.Location = Panel1.Location

        CargarConteoCierreCiego()

        Call cargardatosconteo()

        ' With blind closing on, ct_Otros, ct_tarjeta and txtFactTotal keep their designer text.
        If Not ctc_CierreCiego Then
            CargarTotalOtros()
            CargarTotalTarjetas()
            CargarFacturacionTotal()
        End If

        LocucionVozMini1.ColorFondoBoton = miColores.ObtenerColor_MarcoBoton
        ' Centres the voice control vertically on Button2 and starts it 21 pixels left of the
        ' button's left edge. For example, a 40-high button and a 24-high control give a top
        ' offset of 8.
        LocucionVozMini1.Top = Button2.Top + (Button2.Height - LocucionVozMini1.Height) / 2
        LocucionVozMini1.Left = Button2.Left - 21
    End Sub

    Sub CargarConteoCierreCiego()
        ' Reset before reading, so a reload with no matching row turns blind closing off.
        ctc_CierreCiego = False
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader("Select CierreCiego From parametros_cierre_caja where identificador_disco_proc = " & comillas & identificador & comillas)
        If Rs.Read Then
            If Not IsDBNull(Rs("CierreCiego")) Then
                If Rs("CierreCiego").ToString.Length > 0 Then
                    ' Only an exact "S" enables it; another value, a null or no row leaves it off.
                    If Rs("CierreCiego").ToString = "S" Then ctc_CierreCiego = True
                End If
            End If
        End If
        Rs.Close()
    End Sub

    Private Sub cmd_Ayuda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Ayuda.Click
        ' The page name is the title text, lower-cased with spaces removed, plus .html, under the
        ' startup folder; for example, "Cierre de Caja" gives cierredecaja.html. Nothing happens
        ' if the file is absent.
        Dim pagina As String = Path.Combine(Application.StartupPath, LCase(Replace(lblTitulo.Text, " ", "")) + ".html")
        If System.IO.File.Exists(pagina) Then
            ' Unix shows a document through xdg-open.
            If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", pagina) Else Process.Start(pagina)
        End If
    End Sub

    Private Sub ImagenTitulo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImagenTitulo.Click
        ' Shows the name of the assembly that contains this form.
        lblDll.Text = GetExecutingAssembly.GetName.Name
        lblDll.Visible = True
    End Sub

    Private Sub LoadConfRegional(sender As Object, e As EventArgs) Handles Bandera.Click
        ' Opens the regional settings form modeless, with this form's connection, disk, processor,
        ' resizer and language.
        Dim p_ConfRegional As New ConfRegional.frm_Principal(miConexion, DiscoDeInstalacion, procesador, tamaño, idioma)
        p_ConfRegional.Show()
    End Sub

    Private Sub TxtgotFocus()
        ct_inicial.Text = ""
    End Sub

    Private Sub Txtgot_focus(sender As Object, e As EventArgs) Handles ct_inicial.GotFocus
        ' The handlers are late-bound: sender is Object, so backcolor and SelectAll resolve at run
        ' time.
        sender.backcolor = miColores.ObtenerColor_Foco
    End Sub

    Private Sub Txtlost_focus(sender As Object, e As EventArgs) Handles ct_inicial.LostFocus
        sender.backcolor = miColores.ObtenercolorTextBox
    End Sub

    ''' <summary>
    ''' Builds the counting grid as well as clearing it: one label and one box per concept, named
    ''' lbl and txt plus a running index from 0.
    ''' </summary>
    Private Sub LimpiarControlesVariables()
        Dim e As Integer = 0

        ' Disposes the txtN/lblN pairs from a previous build, walking from 0 to the first missing
        ' index, so the numbering must stay contiguous.
        While Me.Controls.Find("txt" & e, True).Count > 0
            Controls.Find("txt" & e, True)(0).Dispose()
            ' Expects lblN to exist for every txtN, since indexing (0) on an empty Find result
            ' throws.
            Controls.Find("lbl" & e, True)(0).Dispose()
            e = e + 1
        End While

        Dim Conceptos As New List(Of String)
        Dim RsProc As DataTableReader

        ' A null or empty concept discards every concept gathered so far and deletes the ConseSecc
        ' -3 rows from valoresAux; rows after it are still collected. For example, the concepts A,
        ' "", B leave just B.
        RsProc = conxOleDB.ConsultaBD_DataTableReader("SELECT ctc_Concepto FROM ConteoTipoConteoCierre WHERE ctc_idtipo=1")
        While RsProc.Read
            If Not IsDBNull(RsProc("ctc_Concepto")) Then
                If RsProc("ctc_Concepto").ToString.Length > 0 Then
                    Conceptos.Add(RsProc("ctc_Concepto"))
                Else
                    conxOleDB.GrabacionBD("Delete From valoresAux Where ConseSecc=-3")
                    Conceptos.Clear()
                End If
            Else
                conxOleDB.GrabacionBD("Delete From valoresAux Where ConseSecc=-3")
                Conceptos.Clear()
            End If
        End While

        ' With no usable concept, fifteen denominations from 1 céntimo to 500 Euros are used
        ' instead.
        If Conceptos.Count = 0 Then
            Conceptos.Add("1 céntimos")
            Conceptos.Add("2 céntimos")
            Conceptos.Add("5 céntimos")
            Conceptos.Add("10 céntimos")
            Conceptos.Add("20 céntimos")
            Conceptos.Add("50 céntimos")
            Conceptos.Add("1 Euro")
            Conceptos.Add("2 Euros")
            Conceptos.Add("5 Euros")
            Conceptos.Add("10 Euros")
            Conceptos.Add("20 Euros")
            Conceptos.Add("50 Euros")
            Conceptos.Add("100 Euros")
            Conceptos.Add("200 Euros")
            Conceptos.Add("500 Euros")
        End If

        e = 0

        For Each c In Conceptos

            Dim lbl As New Label
            lbl.Name = "lbl" & e
            lbl.Text = c
            lbl.Font = lblTipo_Aux.Font
            lbl.AutoSize = False
            lbl.Size = lblTipo_Aux.Size
            lbl.TextAlign = lblTipo_Aux.TextAlign
            lbl.ForeColor = miColores.Obtenercolorletra
            Panel1.Controls.Add(lbl)

            Dim txt As New TextBox
            txt.Name = "txt" & e
            txt.Text = ""
            txt.Font = txtTipo_Aux.Font
            ' Tag holds the unit value. A plain number is used as is; otherwise Val reads the
            ' leading number, and céntimos divides it by 100. For example, "50 céntimos" gives
            ' 0.5, "20 Euros" gives 20 and "5" gives 5.
            txt.Tag = If(IsNumeric(c), CDbl(c), Val(c) / If(c.Contains("céntimos"), 100, 1))
            Panel1.Controls.Add(txt)
            txt.Location = txtTipo_Aux.Location

            ' Index 0 keeps the template position, and the next boxes stack down from it 20 pixels
            ' apart. Index 9, the tenth box, starts a second column at the template's top, shifted
            ' right by a box, a label and 20 pixels; later boxes stack under it.
            If e > 0 And e <> 9 Then
                Dim txtAux As TextBox = Me.Controls.Find("txt" & (e - 1), True)(0)
                txt.Top = txtAux.Top + txtAux.Height + 20
                txt.Left = txtAux.Left
            ElseIf e = 9 Then
                txt.Top = txtTipo_Aux.Top
                txt.Left = txtTipo_Aux.Left + txtTipo_Aux.Width + lblTipo_Aux.Width + 20
            End If

            ' TextChanged on every box keeps txt_total live while quantities are typed.
            AddHandler txt.TextChanged, AddressOf Txttextchanged
            AddHandler txt.GotFocus, AddressOf TxtgotFocusc
            AddHandler txt.LostFocus, AddressOf Txtlostfocusc
            AddHandler txt.KeyPress, AddressOf TxtKeyPressc

            lbl.Top = txt.Top
            ' The label sits immediately left of its box, at the same top.
            lbl.Left = txt.Left - lbl.Width

            e = e + 1
        Next
    End Sub

    ''' <summary>
    ''' Recomputes the whole count on every change. Each txtN adds its quantity times its Tag, and
    ''' the walk stops at the first missing index. For example, 3 in a box whose Tag is 20 adds 60.
    ''' Empty boxes, and boxes with pasted non-numeric text, add 0.
    ''' </summary>
    Private Sub Txttextchanged(sender As Object, e As EventArgs)
        Dim total As Double = 0
        Dim i As Integer = 0

        While Me.Controls.Find("txt" & i, True).Count > 0
            Dim txt As TextBox = Me.Controls.Find("txt" & i, True)(0)
            Dim totalFila As Double = 0

            If IsNumeric(txt.Text) Then
                ' CInt rounds a fractional entry before multiplying, so 2.6 counts as 3, and 2.5
                ' rounds to even and counts as 2.
                Dim cantidad As Integer = CInt(txt.Text)
                totalFila = cantidad * txt.Tag
            End If

            total = total + totalFila
            i = i + 1
        End While

        txt_total.Text = FormatNumber(total, numDecimales)
    End Sub

    Private Sub TxtgotFocusc(sender As Object, e As EventArgs)
        sender.backcolor = miColores.ObtenerColor_Foco
        ' Selecting all on focus makes typing replace the existing quantity.
        sender.SelectAll()
    End Sub

    Private Sub Txtlostfocusc(sender As Object, e As EventArgs)
        sender.backcolor = miColores.ObtenercolorTextBox
    End Sub

    ''' <summary>
    ''' Builds numCampos "Dato N" rows on Panel2, named lbl2 and txt2 plus an index from 0; a count
    ''' of zero builds none. The layout is as on Panel1, but the rows are 10 pixels apart and the
    ''' second column starts at index 10.
    ''' </summary>
    Private Sub GenerarCamposOtrosTipos(numCampos As Integer)
        For e = 0 To numCampos - 1
            Dim lbl As New Label
            lbl.Name = "lbl2" & e
            lbl.Text = "Dato " & (e + 1)
            lbl.Font = lbl_valorAux.Font
            lbl.AutoSize = False
            lbl.Size = lbl_valorAux.Size
            lbl.TextAlign = lbl_valorAux.TextAlign
            lbl.ForeColor = miColores.Obtenercolorletra
            Panel2.Controls.Add(lbl)

            Dim txt As New TextBox
            txt.Name = "txt2" & e
            txt.Text = ""
            txt.Font = txtValorAux.Font
            Panel2.Controls.Add(txt)
            txt.Location = txtValorAux.Location

            If e > 0 And e <> 10 Then
                Dim txtAux As TextBox = Me.Controls.Find("txt2" & (e - 1), True)(0)
                txt.Top = txtAux.Top + txtAux.Height + 10
                txt.Left = txtAux.Left
            ElseIf e = 10 Then
                txt.Top = txtValorAux.Top
                txt.Left = txtValorAux.Left + txtValorAux.Width + lbl_valorAux.Width + 20
            End If

            AddHandler txt.GotFocus, AddressOf TxtgotFocusc
            AddHandler txt.LostFocus, AddressOf Txtlostfocusc
            AddHandler txt.KeyPress, AddressOf TxtKeyPressc

            lbl.Top = txt.Top
            lbl.Left = txt.Left - lbl.Width
        Next
    End Sub


    ''' <summary>
    ''' Any change to txtNumMonedas drops every txt2N/lbl2N pair and rebuilds that many. Empty or
    ''' non-numeric (pasted) text leaves none.
    ''' </summary>
    Private Sub CargarTipo_Otros(sender As Object, e As EventArgs) Handles txtNumMonedas.TextChanged
        Dim i As Integer = 0
        While Me.Controls.Find("txt2" & i, True).Count > 0
            Controls.Find("txt2" & i, True)(0).Dispose()
            Controls.Find("lbl2" & i, True)(0).Dispose()
            i = i + 1
        End While

        If IsNumeric(txtNumMonedas.Text) Then GenerarCamposOtrosTipos(CInt(txtNumMonedas.Text))
    End Sub

    ''' <summary>
    ''' Shows the other-types panel in place of the counting one; nothing is rebuilt here.
    ''' </summary>
    Private Sub MuestraPanel2(sender As Object, e As EventArgs) Handles Button2.Click
        Panel1.Visible = False
        Panel2.Visible = True
    End Sub

    Private Sub TxtKeyPressc(sender As Object, e As KeyPressEventArgs)
        Dim comp As New Comprobaciones
        ' The checker receives the key, the box and numDecimales, and the character it returns
        ' replaces the keystroke.
        e.KeyChar = comp.textoNumerico(e.KeyChar, sender, numDecimales)
    End Sub

    ''' <summary>
    ''' Saves each Panel2 value as a ConseSecc -3 row, then rebuilds the counting boxes and swaps
    ''' Panel2 back for Panel1.
    ''' </summary>
    Private Sub Btn4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Earlier ConseSecc -3 rows are cleared first, so a save replaces the previous set instead
        ' of adding to it.
        conxOleDB.GrabacionBD("Delete From valoresAux Where ConseSecc=-3")

        'Grabacion Nuevos datos
        Dim cont As Integer = 0

        While Me.Controls.Find("txt2" & cont, True).Count > 0
            If Me.Controls.Find("txt2" & cont, True)(0).Text.Length > 0 Then
                ' Single quotes in the text are doubled before the value goes into the SQL string;
                ' TipoGrabacion -1 and Valor_Aux 'N' are fixed.
                conxOleDB.GrabacionBD("Insert into valoresAux (ConseSecc,Variable_Aux, TipoGrabacion, Valor_Aux) " _
                                                     & "VALUES (-3," & comillas & Replace(Me.Controls.Find("txt2" & cont, True)(0).Text, "'", "''") & comillas _
                                                          & "," & "-1, 'N')")
            Else
                ' An empty box aborts the whole save: rows already inserted in this pass are
                ' deleted, and Panel2 stays shown.
                MsgBox("Debe introducir cantidad en cada tipo de dato")
                conxOleDB.GrabacionBD("Delete From valoresAux Where ConseSecc=-3")
                Exit Sub
            End If

            cont = cont + 1
        End While

        LimpiarControlesVariables()
        Panel2.Visible = False
        Panel1.Visible = True
    End Sub

    Private Sub Btn3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Clearing txtNumMonedas fires CargarTipo_Otros, which disposes the Panel2 rows and, since
        ' the text is not numeric, builds none.
        txtNumMonedas.Text = ""
        Panel2.Visible = False
        Panel1.Visible = True
    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Drops the saved ConseSecc -3 rows and rebuilds Panel1's boxes, which also empties their
        ' quantities.
        conxOleDB.GrabacionBD("Delete From valoresAux Where ConseSecc=-3")
        LimpiarControlesVariables()
    End Sub

    Sub CargarCajaInicial()

        ' Uses a # date literal built with cdFECHA, whereas cargardatosconteo reaches the same row
        ' through the database's Date().
        Dim comand As String = "SELECT Caja_Inicial FROM AbrirCerrarCaja WHERE fecha = #" & Format(Date.Now, cdFECHA) _
            & "# AND CodigoTPV = " & comillas & i_cod_TPVNet & comillas
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader(comand)
        If Rs.Read Then
            ct_inicial.Text = FormatNumber(Rs("Caja_Inicial"), numDecimales)
        Else
            ct_inicial.Text = FormatNumber(0, numDecimales)
        End If
        Rs.Close()
    End Sub

    Sub cargardatosconteo()
        Dim Rs As DataTableReader
        Dim Comand As String
        Dim cajaInicial As Double = 0

        ' Date() is evaluated by the database, so no client-side date formatting is involved in
        ' this lookup.
        Comand = "select Caja_Inicial from AbrirCerrarCaja where CodigoTPV  = " & comillas & i_cod_TPVNet & comillas _
            & " And fecha = Date()"

        Rs = conxOleDB.ConsultaBD_DataTableReader(Comand)
        If Rs.Read Then
            cajaInicial = Rs("Caja_Inicial")
        End If
        Rs.Close()

        ' No matching row leaves 0, which is both shown and kept for the report.
        Me.CajaInicialGuardada = cajaInicial

        ct_inicial.Text = FormatNumber(cajaInicial, numDecimales)
    End Sub

    ''' <summary>
    ''' Builds the expected total for payment type 1 from this terminal's rows dated before today
    ''' minus seven days. Each sum counts only when it is not null and is above zero.
    ''' Linea_Forma_Pago lines plus CANTIDADES_MONEDA lf_importegamasnet amounts, minus
    ''' Parte_de_Caja_Obs rows with Operacion 0, plus those with Operacion 1, plus Linea_Forma_Pago
    ''' lines with lf_idestTPV 17. For example, sums of 500, 50, 30, 20 and 10 give 550.
    ''' </summary>
    Sub CargarTotalOtros()
        Dim total As Double = 0
        Dim consulta As String = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 1 And CodigoTPV = " _
                & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
                & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                ' FormatNumber returns text, which becomes a Double again on assignment, so each
                ' part is rounded to numDecimales before it is added; for example, 120.456 with 2
                ' decimals becomes 120.46.
                If Rs("Total") > 0 Then total = FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        'Sumamos los cobros
        consulta = "select sum(cm_importe) as Total from CANTIDADES_MONEDA where nombrecampo = 'lf_importegamasnet' And T_Moneda = 1 And CodigoTPV = " _
                 & comillas & i_cod_TPVNet & comillas & " And cm_fecha < " _
                 & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where Tipo_Pago= 1 And Operacion = 0 And CodigoTPV = " _
                & comillas & i_cod_TPVNet & comillas & " And Fecha_Obs  < " _
                & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total - FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        '--Parte de Caja individual sin grupo'
        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where CodigoTPV = " & comillas & i_cod_TPVNet _
                  & comillas & " And Tipo_Pago= 1 And Operacion = 1 And Fecha_Obs  < " _
                  & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 1 And CodigoTPV = " _
                & comillas & i_cod_TPVNet & comillas & " And lf_idestTPV = 17 And lf_fecha < " _
                & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        ct_Otros.Text = FormatNumber(total, numDecimales)
    End Sub

    ''' <summary>
    ''' Same five-step scheme as CargarTotalOtros, for payment type 3 and T_Moneda 3, ending in
    ''' ct_tarjeta.
    ''' </summary>
    Sub CargarTotalTarjetas()

        Dim total As Double = 0
        Dim consulta As String = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 3 And CodigoTPV = " _
                & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
                & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        'Sumamos los cobros
        consulta = "select sum(cm_importe) as Total from CANTIDADES_MONEDA where nombrecampo = 'lf_importegamasnet' And T_Moneda = 3 And CodigoTPV = " _
                 & comillas & i_cod_TPVNet & comillas & " And cm_fecha < " _
                 & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where Tipo_Pago= 3 And Operacion = 0 And CodigoTPV = " _
       & comillas & i_cod_TPVNet & comillas & " And Fecha_Obs  < " _
       & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total - FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where CodigoTPV = " & comillas & i_cod_TPVNet & comillas _
       & " And Tipo_Pago= 3 And Operacion = 1 And Fecha_Obs  < " _
       & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 3 And CodigoTPV = " _
                & comillas & i_cod_TPVNet & comillas & " And lf_idestTPV = 17 And lf_fecha < " _
                & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        ct_tarjeta.Text = FormatNumber(total, numDecimales)
    End Sub

    ''' <summary>
    ''' Payment type 2 with four of the five steps: no CANTIDADES_MONEDA amounts are added. The
    ''' result goes to txtFactTotal, which txt_total_TextChanged does not read.
    ''' </summary>
    Sub CargarFacturacionTotal()
        Dim total As Double = 0
        Dim consulta As String = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 2 And CodigoTPV = " _
               & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
               & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where Tipo_Pago= 2 And Operacion = 0 And CodigoTPV = " _
       & comillas & i_cod_TPVNet & comillas & " And Fecha_Obs  < " _
       & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total - FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "Select sum(ImporteCaja_Obs) as Total from Parte_de_Caja_Obs Where CodigoTPV = " & comillas & i_cod_TPVNet & comillas _
       & " And Tipo_Pago= 2 And Operacion = 1 And Fecha_Obs  < " _
       & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If

        consulta = "select sum(lf_Total) as Total from Linea_Forma_Pago Where lf_IdTipoPagos = 2 And lf_idestTPV = 17 And CodigoTPV = " _
               & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
               & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas

        Rs = conxOleDB.ConsultaBD_DataTableReader(consulta)
        If Rs.Read() Then
            If Not IsDBNull(Rs("Total")) Then
                If Rs("Total") > 0 Then total = total + FormatNumber(Rs("Total"), numDecimales)
            End If
        End If
        txtFactTotal.Text = FormatNumber(total, numDecimales)
    End Sub


    ''' <summary>
    ''' Both dialogs must return OK; cancelling either one writes nothing. The closing record is
    ''' written before the report, so the report receives its id.
    ''' </summary>
    Private Sub cmdCerrarCaja_Click(sender As Object, e As EventArgs) Handles cmdCerrarCaja.Click
        Dim frm As frmSelEmpleado = New frmSelEmpleado(miConexion, DiscoDeInstalacion, procesador, tamaño, idioma)
        If frm.ShowDialog = DialogResult.OK Then
            Dim CodEmp As Long = frm.codEmpleadoSel
            Dim prCaja As frmCajaInicial = New frmCajaInicial(miConexion, DiscoDeInstalacion, procesador, tamaño, idioma, numDecimales)

            If prCaja.ShowDialog = DialogResult.OK Then

                Dim cajaInicial As Double = prCaja.CajaInicial
                Dim idPaseNet As Long = GrabarDatosSQLPASARNET(CodEmp, cajaInicial)
                LanzaInformePasarNet(idPaseNet)

                Dim Conexion As ConexionNet = New ConexionNet(conxOleDB._conexion)
                ' A summary event is written only when TieneActivadoVeriFactu is true,
                ' VeriFactuModoOnline is false and some invoice was sent this year. All three
                ' checks go through a ConexionNet on the same connection, after the report has
                ' run.
                If FuncionesComunes.TieneActivadoVeriFactu(Conexion) Then
                    If Not FuncionesComunes.VeriFactuModoOnline(Conexion) AndAlso FuncionesComunes.ExisteAlgunaFacturaEnviadaEsteAnio(Conexion) Then
                        Dim eventosVF As ServicioEventosVF = New ServicioEventosVF(Conexion, NameBD, i_cod_TPVNet)
                        eventosVF.Evento_Resumen("Ciertre de caja de FECHA " + Now.ToString("dd/MM/yyyy HH:mm:ss"), Now, 1, 0, 0D, 0D, 0)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub LanzaInformePasarNet(idPasoCaja As Long)
        ' Screen position for the report: the form origin plus the header and button panels'
        ' offsets, with fixed nudges of 3 and 23 pixels; the report also gets the button panel's
        ' size.
        Dim PosReal As Point = New Point(Left + fr_botones.Left + 3, Top + fr_cabecera.Top + fr_botones.Top + 23)
        Dim tamañoPanel As Size = fr_botones.Size

        Dim informe As Listados_Caja_Ventas.Listados_Caja = New Listados_Caja_Ventas.Listados_Caja(miConexion, miConexionInformes, PosReal, tamañoPanel, miColores, _
                                                                                               Me.tamaño, idioma, NameBD, IsAdditionTotalBD)
        'Lanza el informe para un rango de fechas determinadas.
        Dim fecha As Date = Date.Now
        ' Start and end are both now, unless the closing hours roll over; in that case the start
        ' moves back 24 hours.
        If EsHorarioCierreDiaSiguiente(conxOleDB, identificador) Then
            fecha = Date.Now.AddDays(-1)
        End If

        ' CInt needs the terminal code to be numeric text; an empty code throws here.
        informe.CrearListadoCajaDiariaGeneralFormatoTicket(fecha, Date.Now, False, Me.id_movimiento, idPasoCaja, CInt(i_cod_TPVNet), _
                                                       chkTotalizado.Checked, Me.CajaInicialGuardada, Me.ctc_CierreCiego)
    End Sub

    ''' <summary>
    ''' Only the hour parts of ic1 and ic2 matter, and they default to 8 and 21. The result is True
    ''' when the first hour is not earlier than the second. For example, ic1 22:30 and ic2 06:00
    ''' give 22 and 6, so True; the defaults give False; equal hours give True.
    ''' </summary>
    Public Function EsHorarioCierreDiaSiguiente(bd As ConexionBD, identificador As String) As Boolean
        Dim ok As Boolean = False
        Dim sql As String
        Dim dia1 As Integer = 8, dia2 As Integer = 21
        Dim horaActual As Integer
        horaActual = Date.Now.Hour

        sql = "Select ic1,ic2 From parametros_cierre_caja where identificador_disco_proc = " & comillas & identificador & comillas
        Dim Rs As DataTableReader = bd.ConsultaBD_DataTableReader(sql)
        If Rs.Read() Then
            If Not IsDBNull(Rs("ic1")) Then
                dia1 = CDate(Rs("ic1")).Hour
            End If
            If Not IsDBNull(Rs("ic2")) Then
                dia2 = CDate(Rs("ic2")).Hour
            End If
        End If
        Rs.Close()

        If Not (dia1 < dia2) Then
            ok = True
        End If
        Return ok
    End Function

    Public Sub GuardarCajaInicial(codigoEmp As Long, importe As Double)
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader("SELECT Caja_Inicial FROM AbrirCerrarCaja WHERE fecha = #" & Format(Date.Now, cdFECHA) _
            & "# AND CodigoTPV = " & comillas & i_cod_TPVNet & comillas)

        ' The field list is "Campo = value," text with a comma after each entry, handed with
        ' id_movimiento and IsAdditionTotalBD to the local update or insert; the update's
        ' condition repeats the lookup's date and terminal.
        Dim comand As String

        ' Updates today's row for this terminal if one exists, otherwise inserts it.
        If Rs.Read Then
            comand = "Hora = " & comillas & Date.Now.ToShortTimeString & comillas & ","
            comand += "Codigo_Empleado = " & comillas & codigoEmp & comillas & ","
            comand += "Caja_Inicial = " & comillas & importe & comillas & ","

            conxOleDB.Update_BD_Local(NTablaAbrirCerrarCaja, comand, id_movimiento, IsAdditionTotalBD, _
                                      "fecha = #" & Format(Date.Now, cdFECHA) & "# AND CodigoTPV = " & comillas & i_cod_TPVNet & comillas, False, "", "", "", -1)
        Else
            comand = "Fecha = " & comillas & Date.Now.Date & comillas & ","
            comand += "Hora = " & comillas & Date.Now.ToShortTimeString & comillas & ","
            comand += "Codigo_Empleado = " & comillas & codigoEmp & comillas & ","
            comand += "Caja_Inicial = " & comillas & importe & comillas & ","
            comand += "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & ","

            conxOleDB.Insert_BD_Local(NTablaAbrirCerrarCaja, comand, id_movimiento, IsAdditionTotalBD, "")

        End If
    End Sub


    'Cálculos de la diferencia'
    Private Sub txt_total_TextChanged(sender As Object, e As EventArgs) Handles txt_total.TextChanged
        ' Mirrors the count into ct_recuento and adds the card and other totals to it; for
        ' example, 100 + 250.50 + 20 shows 370.50. Empty fields count as 0, and the invoicing
        ' total is left out. It recalculates only when txt_total changes.
        ct_recuento.Text = txt_total.Text
        Dim tarjeta As Double = 0
        Dim recuento As Double = 0
        Dim otros As Double = 0
        If Len(ct_tarjeta.Text) > 0 Then tarjeta = ct_tarjeta.Text
        If Len(ct_recuento.Text) > 0 Then recuento = ct_recuento.Text
        If Len(ct_Otros.Text) > 0 Then otros = ct_Otros.Text
        txtInicialEfectivo.Text = FormatNumber((tarjeta + recuento + otros), numDecimales)
    End Sub


    ''' <summary>
    ''' Resets both fields, then reads the first NumMovimientos row. An ID_MOVIMIENTO equal to
    ''' BD_PLUS or to "PLUS2" turns IsAdditionTotalBD on and takes ID_MOVIMIENTO_REMPLAZO as the id.
    ''' A null, empty or other value leaves both cleared.
    ''' </summary>
    Public Sub CargarDatosMigracion()
        'Obtenemos ID_MOVIMIENTO 
        id_movimiento = ""
        IsAdditionTotalBD = False
        Dim Rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader("Select * From NumMovimientos")
        If Rs.Read() Then
            If IsDBNull(Rs("ID_MOVIMIENTO")) Then
                IsAdditionTotalBD = False
                id_movimiento = ""
            Else
                If Rs("ID_MOVIMIENTO") = "" Then
                    IsAdditionTotalBD = False
                    id_movimiento = ""
                End If
                If Rs("ID_MOVIMIENTO") = BD_PLUS Then
                    IsAdditionTotalBD = True
                    id_movimiento = Rs("ID_MOVIMIENTO_REMPLAZO")
                End If
                If Rs("ID_MOVIMIENTO") = "PLUS2" Then
                    IsAdditionTotalBD = True
                    id_movimiento = Rs("ID_MOVIMIENTO_REMPLAZO")
                End If
            End If
        End If
    End Sub

    Private Sub frmPrincipal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Controls.Find searches nested panels, so "txt2" finds the third counting box built by
        ' LimpiarControlesVariables ("txt" & 2). Panel2 boxes are named "txt20" and up and do not
        ' exist yet.
        Dim in_Text As TextBox = CType(Controls.Find("txt2", True).FirstOrDefault(), TextBox)
        ' Nothing is focused when fewer than three counting boxes exist.
        If in_Text IsNot Nothing Then in_Text.Focus()
    End Sub

    Private Sub TxtKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumMonedas.KeyPress
        Dim comp As New Comprobaciones
        ' Only txtNumMonedas uses this digits-only filter; the returned character replaces the
        ' keystroke.
        e.KeyChar = comp.textoSoloNumeros(e.KeyChar)
    End Sub


    Private Function GrabarDatosSQLPASARNET(ByVal codigoEmpleado As Long, ByVal cajaInicial As Double) As Long
        'Obtenemos el SIGUIENTE ID de Paso_a_Caja_PasarNet
        Dim Lastcodigo As Long = 0

        ' The next id is MAX + 1, or 1 when the table is empty; for example, a maximum of 41 gives
        ' 42.
        Dim rs As DataTableReader = conxOleDB.ConsultaBD_DataTableReader("Select Max(ID_Paso_Caja_PasarNet) as UltimoId from Paso_a_Caja_PasarNet")

        If rs.Read Then
            If IsDBNull(rs("UltimoId")) Then
                Lastcodigo = 1 'PrimerRegistro'
            Else
                Lastcodigo = rs("UltimoId") + 1
            End If
        End If

        Dim comand As String = ""
        comand += "ID_Paso_Caja_PasarNet = " & comillas & Lastcodigo & comillas & ","
        comand += "Fecha = " & comillas & Date.Now.ToShortDateString & comillas & ","
        comand += "Hora = " & comillas & Date.Now.ToShortTimeString & comillas & ","
        ' An empty count is stored as 0; otherwise txt_total's formatted text is written as it
        ' stands.
        comand = comand & "Total_Conteo = " & comillas & IIf(txt_total.Text.Length <= 0, 0, txt_total.Text) & comillas & ","
        comand += "Codigo_Empleado = " & comillas & codigoEmpleado & comillas & ","
        comand += "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & ","
        comand += "Caja_Inicial_Paso = " & comillas & cajaInicial & comillas & ","

        conxOleDB.Insert_BD_Local("Paso_a_Caja_PasarNet", comand, id_movimiento, IsAdditionTotalBD, "")

        ' Stamps Op_PasoCaja 1 and the new id on this terminal's rows in the three tables the
        ' totals read, with the same seven-day cutoff. These updates pass "" and False in place of
        ' id_movimiento and IsAdditionTotalBD.
        Dim sql As String = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        Dim condicionExtra As String = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("Linea_Forma_Pago", sql, "", False, condicionExtra, False, "", "", "", -1)

        sql = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        condicionExtra = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And Fecha_Obs < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("Parte_de_Caja_Obs", sql, "", False, condicionExtra, False, "", "", "", -1)

        sql = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        condicionExtra = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And cm_fecha < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("CANTIDADES_MONEDA", sql, "", False, condicionExtra, False, "", "", "", -1)

        sql = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        condicionExtra = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And lf_fecha < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("Linea_Forma_Pago", sql, "", False, condicionExtra, False, "", "", "", -1)

        sql = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        condicionExtra = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And Fecha_Obs < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("Parte_de_Caja_Obs", sql, "", False, condicionExtra, False, "", "", "", -1)

        sql = "Op_PasoCaja = 1,idpasoCaja_2 = " & comillas & Lastcodigo & comillas & ","
        condicionExtra = "CodigoTPV = " & comillas & i_cod_TPVNet & comillas & " And cm_fecha < " _
            & comillas & Format(Date.Now.AddDays(-7), cdFECHA) & comillas
        conxOleDB.Update_BD_Local("CANTIDADES_MONEDA", sql, "", False, condicionExtra, False, "", "", "", -1)

        ' The returned id goes to LanzaInformePasarNet, which passes it to the report.
        Return Lastcodigo
    End Function

    Private Sub frmPrincipal_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        ' Records the size at the start of a drag, so that ResizeEnd knows the size to scale from.
        Me.ancho = Me.Width
        Me.alto = Me.Height
    End Sub

    Private Sub frmPrincipal_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Dim nuevoAncho As Double = Me.Width
        Dim nuevoAlto As Double = Me.Height

        ' The form is put back to its old size before CambiarTamaño is given old and new sizes,
        ' and the baseline is refreshed afterwards. For example, dragging 800x600 to 1000x750
        ' calls CambiarTamaño with 800, 600, 1000, 750.
        Me.Width = Me.ancho
        Me.Height = Me.alto

        Me.tamaño.CambiarTamaño(Me, Me.ancho, Me.alto, nuevoAncho, nuevoAlto, True)

        Me.ancho = Me.Width
        Me.alto = Me.Height
    End Sub

    Private Sub frmPrincipal_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Only maximising is handled here, because a maximise raises no ResizeBegin or ResizeEnd;
        ' the stored size is the pre-maximise baseline.
        If WindowState = FormWindowState.Maximized Then
            Dim nuevoAncho As Double = Me.Width
            Dim nuevoAlto As Double = Me.Height

            Me.Width = Me.ancho
            Me.Height = Me.alto

            Me.tamaño.CambiarTamaño(Me, Me.ancho, Me.alto, nuevoAncho, nuevoAlto, True)

            Me.ancho = Me.Width
            Me.alto = Me.Height
        End If
    End Sub

    ''' <summary>
    ''' Reads the first disco_procesador row from informartes.mdb under the startup folder, through
    ''' its own short-lived connection. With no row, both ByRef outputs stay empty.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""

        Dim strConnection As String = "provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Application.StartupPath & "\informartes.mdb"
        Dim aux As OleDbConnection = New OleDbConnection(strConnection)
        aux.Open()

        Dim cnx As ConexionBD = New ConexionBD(aux)
        Dim Rs As OleDbDataReader = cnx.ConsultaBD("SELECT * FROM disco_procesador")
        If Rs.Read() Then
            disco = Rs("disco")
            procesador = Rs("procesador")
        End If

        aux.Close()
    End Sub

End Class
