Imports System.IO

''' <summary>
''' Closing the till: the employee and initial-cash dialogs, the handover, the report and VeriFactu.
''' </summary>
Public Class CierreTests
    Inherits PruebaBase

    ''' <summary>
    ''' Walks the control tree depth first and collects the employee buttons in the order they
    ''' appear. It does not search inside an ObjetoPanel, so a button's own child controls are never
    ''' collected.
    ''' </summary>
    Private Shared Function Empleados(c As Control) As List(Of PanelTactil.ObjetoPanel)
        Dim lista As New List(Of PanelTactil.ObjetoPanel)
        For Each hijo As Control In c.Controls
            If TypeOf hijo Is PanelTactil.ObjetoPanel Then lista.Add(hijo) Else lista.AddRange(Empleados(hijo))
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Presses the first employee button whose label starts with the given text. If no label
    ''' matches, First throws; inside a Responder action that error is recorded and the dialog is
    ''' closed.
    ''' </summary>
    Private Shared Sub Elegir(d As Form, nombre As String)
        Pulsar(Empleados(d).First(Function(b) b.TextoLabel.StartsWith(nombre)))
    End Sub

    ''' <summary>
    ''' Adds employees 2 to 8 on top of employee 1 from the data files. Ana has a background colour
    ''' and the password 123, Foto points at an image file, E5 has a NULL activo and Baja has activo
    ''' 0.
    ''' </summary>
    Private Sub DatosEmpleados()
        Sql("INSERT INTO EMPLEADOS (codigo, nombre, apellidos, ruta_imagen, color_fondo_rgb, password, activo) VALUES " &
            "(2, 'Ana', 'Clave', NULL, 255, '123', 1), (3, 'Foto', 'Con', 'foto.png', NULL, NULL, 1), (4, 'E4', '', NULL, NULL, NULL, 1), " &
            "(5, 'E5', '', NULL, NULL, NULL, NULL), (6, 'E6', '', NULL, NULL, NULL, 1), (7, 'E7', '', NULL, NULL, NULL, 1), (8, 'Baja', '', NULL, NULL, NULL, 0)")
    End Sub

    ''' <summary>
    ''' Builds the employee dialog on its own connection, which the base class tracks so that it is
    ''' closed at Dispose.
    ''' </summary>
    Private Function Dialogo() As frmSelEmpleado
        Dim c As Data.OleDb.OleDbConnection = Conexion()
        Return New frmSelEmpleado(c, "DISCO1", "PROC1", New Utilidades.Redimensionar(c, "", ""), "ES")
    End Function

    <Fact>
    Sub SelEmpleado_PaginaLosActivosConSuColorYFoto()
        DatosEmpleados()
        ' Creates Imagenes/foto.png in the program folder, because employee 3 stores only the file
        ' name and the test expects the picture to load.
        Directory.CreateDirectory(Ruta("Imagenes"))
        Using b As New Bitmap(2, 2)
            b.Save(Ruta(Path.Combine("Imagenes", "foto.png")), Imaging.ImageFormat.Png)
        End Using
        Dim vistos As New List(Of String)
        Responder(Sub(d)
                      Assert.Equal("CIERRE DE CAJA", Buscar(Of Label)(d, "lblTitulo").Text)
                      Dim pagina As List(Of PanelTactil.ObjetoPanel) = Empleados(d)
                      Assert.Equal(6, pagina.Count)
                      ' The stored 255 is &H0000FF, so it reads as red 0, green 0 and blue 255,
                      ' with alpha 255.
                      Assert.Equal(Color.FromArgb(255, 0, 0, 255), pagina.First(Function(e) e.TextoLabel = "Ana Clave").ColorBoton)
                      Assert.NotNull(pagina.First(Function(e) e.TextoLabel = "Foto Con").ImagenPictureBox)
                      vistos.AddRange(pagina.Select(Function(e) e.TextoLabel))
                      Pulsar(Buscar(Of Button)(d, "flechaDer"))
                      vistos.AddRange(Empleados(d).Select(Function(e) e.TextoLabel))
                      Pulsar(Buscar(Of Button)(d, "cmd_Salir"))
                  End Sub)
        Using d As frmSelEmpleado = Dialogo()
            Assert.Equal(DialogResult.Cancel, d.ShowDialog())
            Assert.Equal(-1L, d.codEmpleadoSel)
        End Using
        ' The first page holds six buttons and the next arrow shows one more. Labels are the name,
        ' a space and the surname, so an empty surname leaves a trailing space, as in "E7 ".
        Assert.Equal(7, vistos.Count)
        Assert.Contains("E7 ", vistos)
        Assert.DoesNotContain("Baja ", vistos)
    End Sub

    <Fact>
    Sub SelEmpleado_DevuelveElElegido_ConClaveSoloSiLaTiene()
        DatosEmpleados()
        ' The two actions answer the two dialogs in the order they open. The first picks employee
        ' 1, which has no password, so no key box appears. The second picks Ana, whose key box
        ' appears, and Enter alone accepts it.
        Responder(Sub(d)
                      Elegir(d, "Empleado")
                      Assert.False(Buscar(Of TextBox)(d, "txtPW").Visible)
                      Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                  End Sub,
                  Sub(d)
                      Elegir(d, "Ana")
                      Assert.Equal("Ana Clave", Buscar(Of Label)(d, "lblNomEmpleado").Text)
                      Assert.True(Buscar(Of TextBox)(d, "txtPW").Visible)
                      Teclear(Buscar(Of TextBox)(d, "txtPW"), "123" & vbCr)
                  End Sub)
        Using d As frmSelEmpleado = Dialogo()
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            Assert.Equal(1L, d.codEmpleadoSel)
        End Using
        Using d As frmSelEmpleado = Dialogo()
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            Assert.Equal(2L, d.codEmpleadoSel)
        End Using
        ' No message box appeared, so neither path produced a warning.
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Sub SelEmpleado_ClaveIncorrectaAvisaTresVecesYLuegoCancela()
        DatosEmpleados()
        ' Four presses of Aceptar with the wrong key "9" are expected to give exactly three
        ' warnings and end in Cancel with no employee chosen.
        Responder(Sub(d)
                      Elegir(d, "Ana")
                      Teclear(Buscar(Of TextBox)(d, "txtPW"), "9")
                      For i As Integer = 1 To 4
                          Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                      Next
                  End Sub)
        Using d As frmSelEmpleado = Dialogo()
            Assert.Equal(DialogResult.Cancel, d.ShowDialog())
            Assert.Equal(-1L, d.codEmpleadoSel)
        End Using
        Assert.Equal(Enumerable.Repeat("La clave es incorrecta.", 3), Mensajes)
    End Sub

    <Fact>
    Sub CajaInicial_VaciaAvisaConLaEtiquetaYEnterAcepta()
        ' An empty box warns with the label's text. Pasting "abc" must still leave it invalid, so
        ' the second Aceptar warns again. Enter after "150.5" then accepts without a click.
        Responder(Sub(d)
                      Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                      Buscar(Of TextBox)(d, "txtCajaInicial").Paste("abc")
                      Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                      Buscar(Of TextBox)(d, "txtCajaInicial").Text = ""
                      Teclear(Buscar(Of TextBox)(d, "txtCajaInicial"), "150.5" & vbCr)
                  End Sub)
        Dim c As Data.OleDb.OleDbConnection = Conexion()
        Using d As New frmCajaInicial(c, "DISCO1", "PROC1", New Utilidades.Redimensionar(c, "", ""), "ES", 2)
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            Assert.Equal(150.5, d.CajaInicial)
        End Using
        Assert.Equal(Enumerable.Repeat("CANTIDAD EN METALICO CON LA QUE EMPIEZA EL DIA", 2), Mensajes)
    End Sub

    ''' <summary>
    ''' Queues the answers first because the click below blocks until both modal dialogs close, and
    ''' the timers run inside their message loops. Employee 1 is chosen and the given amount is
    ''' entered.
    ''' </summary>
    Private Sub Cerrar(f As Form, importe As String)
        Responder(Sub(d)
                      Elegir(d, "Empleado")
                      Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                  End Sub,
                  Sub(d) Teclear(Buscar(Of TextBox)(d, "txtCajaInicial"), importe & vbCr))
        Pulsar(Buscar(Of Button)(f, "cmdCerrarCaja"))
    End Sub

    ''' <summary>
    ''' Searches the open forms again on each call and takes the last one with a txtTicket box,
    ''' which is the newest report.
    ''' </summary>
    Private Shared Function Informe() As String
        Return Buscar(Of TextBox)(Application.OpenForms.Cast(Of Form).Last(Function(v) v.Controls.ContainsKey("txtTicket")), "txtTicket").Text
    End Function

    <Fact>
    Sub CerrarCaja_GuardaElPasoMarcaLoAnteriorAlCorteYMuestraElInforme()
        ' Each of the three tables gets a row for terminal 1 dated ten days ago, one dated seven
        ' days ago, and a terminal 2 row dated ten days ago. Only the first of these is expected
        ' to be marked.
        Dim viejo As String = Date.Today.AddDays(-10).ToString("yyyy-MM-dd"), corte As String = Date.Today.AddDays(-7).ToString("yyyy-MM-dd")
        ' Seeds an existing handover with id 4; the new handover is expected to get id 5.
        Sql("INSERT INTO Paso_a_Caja_PasarNet (ID_Paso_Caja_PasarNet) VALUES (4)")
        For Each tabla As String In {"Linea_Forma_Pago (lf_IdTipoPagos, CodigoTPV, lf_fecha, lf_Total)",
                                     "Parte_de_Caja_Obs (Tipo_Pago, CodigoTPV, Fecha_Obs, ImporteCaja_Obs)",
                                     "CANTIDADES_MONEDA (T_Moneda, CodigoTPV, cm_fecha, cm_importe)"}
            Sql("INSERT INTO " & tabla & " VALUES (3, '1', '" & viejo & "', 1), (3, '1', '" & corte & "', 1), (3, '2', '" & viejo & "', 1)")
        Next
        Sql("INSERT INTO Linea_Forma_Pago (lf_IdTipoPagos, CodigoTPV, lf_fecha, lf_Total) VALUES (2, '1', datetime('now','localtime'), 30)")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Teclear(Buscar(Of TextBox)(f, "txt10"), "3")
            Teclear(Buscar(Of TextBox)(f, "txt5"), "2")
            Cerrar(f, "150")
            ' txt10 is the 20 € box and txt5 is the 0.50 € box, so 3 × 20 + 2 × 0.50 = 61.
            Assert.Equal(5L, Sql("select ID_Paso_Caja_PasarNet from Paso_a_Caja_PasarNet where Total_Conteo = 61 and Caja_Inicial_Paso = 150 and Codigo_Empleado = 1 and CodigoTPV = '1'"))
            For Each marca As String In {"Linea_Forma_Pago where lf_fecha", "Parte_de_Caja_Obs where Fecha_Obs", "CANTIDADES_MONEDA where cm_fecha"}
                Assert.Equal(1L, Sql("select count(*) from " & marca & " = '" & viejo & "' and CodigoTPV = '1' and Op_PasoCaja = 1 and idpasoCaja_2 = 5"))
                Assert.Equal(1L, Sql("select count(*) from " & marca & " is not null and idpasoCaja_2 is not null"))
            Next
            Assert.Contains("Empleado: Empleado General", Informe())
            Assert.Contains("Total contado: 61.00", Informe())
            Assert.Contains("Caja inicial siguiente: 150.00", Informe())
            Assert.Contains("Desde: " & Date.Today.ToShortDateString(), Informe())
            Assert.Contains("Forma de pago 2: 30.00", Informe())
            Assert.Equal(0L, Sql("select count(*) from VeriFactu_Eventos"))
        End Using
    End Sub

    <Fact>
    Sub CerrarCaja_CancelarCualquierDialogoNoGuardaNada()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Responder(Sub(d) Pulsar(Buscar(Of Button)(d, "cmd_Salir")))
            Pulsar(Buscar(Of Button)(f, "cmdCerrarCaja"))
            Responder(Sub(d)
                          Elegir(d, "Empleado")
                          Pulsar(Buscar(Of Button)(d, "cmd_Aceptar"))
                      End Sub,
                      Sub(d) Pulsar(Buscar(Of Button)(d, "cmd_Salir")))
            Pulsar(Buscar(Of Button)(f, "cmdCerrarCaja"))
            Assert.Equal(0L, Sql("select count(*) from Paso_a_Caja_PasarNet"))
            Assert.False(Application.OpenForms.Cast(Of Form).Any(Function(v) v.Controls.ContainsKey("txtTicket")))
        End Using
    End Sub

    <Fact>
    Sub CerrarCaja_EventoVeriFactuSoloActivadoSinLineaYConFacturaEsteAño()
        ' A 22:00 to 06:00 schedule makes the report start from yesterday.
        Sql("UPDATE parametros_cierre_caja SET ic1 = '22:00', ic2 = '06:00'")
        Sql("UPDATE VeriFactu_Config SET Activado = 1, ModoOnline = 0")
        Sql("INSERT INTO VeriFactu_Facturas VALUES ('" & Date.Today.Year & "-01-01')")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            ' Four closings on the same screen. Only the first has every condition met: the
            ' feature enabled, not online, and an invoice sent this year. The later closings break
            ' one condition each, so all four store a handover but only one event is recorded.
            Cerrar(f, "10")
            Assert.Equal(1L, Sql("select count(*) from VeriFactu_Eventos where Tipo = 'Resumen' and NombreBD = 'CONEXION_LOCAL' and CodigoTPV = '1'"))
            Assert.Contains("Desde: " & Date.Today.AddDays(-1).ToShortDateString(), Informe())
            Sql("UPDATE VeriFactu_Config SET ModoOnline = 1")
            Cerrar(f, "10")
            Sql("UPDATE VeriFactu_Config SET ModoOnline = 0")
            Sql("UPDATE VeriFactu_Facturas SET Fecha_Envio = '" & (Date.Today.Year - 1) & "-12-31'")
            Cerrar(f, "10")
            Sql("INSERT INTO VeriFactu_Facturas VALUES ('" & Date.Today.Year & "-01-01')")
            Sql("UPDATE VeriFactu_Config SET Activado = 0")
            Cerrar(f, "10")
            Assert.Equal(4L, Sql("select count(*) from Paso_a_Caja_PasarNet"))
            Assert.Equal(1L, Sql("select count(*) from VeriFactu_Eventos"))
        End Using
    End Sub

    <Fact>
    Sub CierreDiaSiguiente_CuandoLaHoraDeInicioNoEsAnteriorALaDeFin()
        Using f As frmPrincipal = Pantalla("DISCO1", "PROC1")
            Dim bd As New Utilidades.ConexionBD(Conexion())
            ' Each tuple holds the start, the end and the expected answer. NULL goes into the SQL
            ' unquoted, and the key is the disk and processor names joined together.
            For Each caso In {("'22:00'", "'06:00'", True), ("'08:00'", "'21:00'", False), ("'10:00'", "'10:30'", True), ("NULL", "'07:00'", True), ("NULL", "NULL", False)}
                Sql("UPDATE parametros_cierre_caja SET ic1 = " & caso.Item1 & ", ic2 = " & caso.Item2)
                Assert.Equal(caso.Item3, f.EsHorarioCierreDiaSiguiente(bd, "DISCO1PROC1"))
            Next
            Assert.False(f.EsHorarioCierreDiaSiguiente(bd, "OTRO"))
        End Using
    End Sub
End Class
