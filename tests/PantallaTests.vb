Imports System.IO
Imports System.Globalization

''' <summary>
''' The counting screen: start, load, counting, other types, header buttons and public calls.
''' </summary>
Public Class PantallaTests
    Inherits PruebaBase

    ''' <summary>
    ''' Reads lbl0, lbl1 and so on until a name is missing, which gives the box labels in screen
    ''' order.
    ''' </summary>
    Private Shared Function Cajas(f As Form) As List(Of String)
        Dim textos As New List(Of String)
        While f.Controls.Find("lbl" & textos.Count, True).Length > 0
            textos.Add(Buscar(Of Label)(f, "lbl" & textos.Count).Text)
        End While
        Return textos
    End Function

    <Fact>
    Sub ArranqueSolo_AbreLaPantallaDelTerminalDeDiscoYProcesador()
        ' The parameterless constructor is expected to open terminal 1's screen by itself. Show
        ' and DoEvents let its Load handler run before the asserts.
        Using f As New frmPrincipal()
            f.Show()
            Application.DoEvents()
            Assert.Equal("Conteo de caja del terminal 1", Buscar(Of Label)(f, "Label1").Text)
            Assert.Equal("CONEXION_LOCAL", f.obtenerNombreBD())
            Dim disco As String = "", proc As String = ""
            ' Both strings are passed ByRef and filled by the call.
            f.ObtenerDisco_Procesador(disco, proc)
            Assert.Equal("DISCO1PROC1", disco & proc)
        End Using
    End Sub

    <Fact>
    Sub Instance_DevuelveLaMismaPantallaHastaSalir()
        Dim c As Data.OleDb.OleDbConnection = Conexion()
        Dim tamaño As New Utilidades.Redimensionar(c, "DISCO1", "PROC1")
        Dim primera As frmPrincipal = frmPrincipal.Instance(c, "DISCO1", "PROC1", tamaño, "ES")
        primera.Show()
        ' While the screen is open, Instance keeps returning the same form. After cmd_Salir or
        ' Close, a fresh one is expected.
        Assert.Same(primera, frmPrincipal.Instance(c, "DISCO1", "PROC1", tamaño, "ES"))
        Pulsar(Buscar(Of Button)(primera, "cmd_Salir"))
        Assert.NotSame(primera, frmPrincipal.Instance(c, "DISCO1", "PROC1", tamaño, "ES"))
        Dim segunda As frmPrincipal = frmPrincipal.Instance(c, "DISCO1", "PROC1", tamaño, "ES")
        segunda.Show()
        segunda.Close()
        Assert.NotSame(segunda, frmPrincipal.Instance(c, "DISCO1", "PROC1", tamaño, "ES"))
        Pulsar(Buscar(Of Button)(frmPrincipal.Instance(c, "", "", tamaño, "ES"), "cmd_Salir"))
    End Sub

    <Fact>
    Sub Carga_MuestraDenominacionesCajaInicialYTotalesAnterioresAlCorte()
        Dim viejo As String = Date.Today.AddDays(-10).ToString("yyyy-MM-dd")
        ' Today's opening amount of 150 is expected in ct_inicial.
        Sql("INSERT INTO AbrirCerrarCaja (Fecha, Caja_Inicial, CodigoTPV) VALUES (date('now','localtime'), 150, '1')")
        ' Type 3 goes to ct_tarjeta (40 + 5 from Parte_de_Caja_Obs = 45), type 1 to ct_Otros (10 +
        ' 5 = 15) and type 2 to txtFactTotal. The 99 rows, dated today or from terminal 2, are
        ' expected to be left out.
        Sql("INSERT INTO Linea_Forma_Pago (lf_IdTipoPagos, CodigoTPV, lf_fecha, lf_Total) VALUES (3, '1', '" & viejo & "', 40), " &
            "(1, '1', '" & viejo & "', 10), (2, '1', '" & viejo & "', 25), (3, '1', date('now','localtime'), 99), (3, '2', '" & viejo & "', 99)")
        Sql("INSERT INTO Parte_de_Caja_Obs (Tipo_Pago, Operacion, CodigoTPV, Fecha_Obs, ImporteCaja_Obs) VALUES (1, 1, '1', '" & viejo & "', 5), (3, 1, '1', '" & viejo & "', 5)")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Assert.Equal(15, Cajas(f).Count)
            ' The fifteen boxes run from 1 cent in lbl0 to 500 € in lbl14.
            Assert.Equal("1 céntimos", Cajas(f)(0))
            Assert.Equal("500 Euros", Cajas(f)(14))
            Assert.Equal("150.00", Buscar(Of TextBox)(f, "ct_inicial").Text)
            Assert.Equal("45.00", Buscar(Of TextBox)(f, "ct_tarjeta").Text)
            Assert.Equal("15.00", Buscar(Of TextBox)(f, "ct_Otros").Text)
            Assert.Equal("25.00", Buscar(Of TextBox)(f, "txtFactTotal").Text)
        End Using
        ' With no decimals set, the same 150 is shown as "150".
        Sql("UPDATE Decimal_PVP SET Decimales = 0")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Assert.Equal("150", Buscar(Of TextBox)(f, "ct_inicial").Text)
        End Using
    End Sub

    <Fact>
    Sub CierreCiego_CadaTerminalSegunSuFila()
        ' Adds a row for DISCO2PROC2 on terminal 2 with 'S'. With the same payment data, that
        ' terminal is expected to hide the card total while terminal 1 shows 40.00.
        Sql("INSERT INTO parametros_cierre_caja VALUES ('DISCO2PROC2', '2', 'S', NULL, NULL)")
        Sql("INSERT INTO Linea_Forma_Pago (lf_IdTipoPagos, CodigoTPV, lf_fecha, lf_Total) VALUES (3, '2', '2000-01-01', 40), (3, '1', '2000-01-01', 40)")
        Using ciego As Form = Pantalla("DISCO2", "PROC2"), normal As Form = Pantalla("DISCO1", "PROC1")
            Assert.Equal("", Buscar(Of TextBox)(ciego, "ct_tarjeta").Text)
            Assert.Equal("40.00", Buscar(Of TextBox)(normal, "ct_tarjeta").Text)
        End Using
    End Sub

    <Fact>
    Sub Conteo_SumaCantidadPorValorYElEfectivo()
        Sql("INSERT INTO Linea_Forma_Pago (lf_IdTipoPagos, CodigoTPV, lf_fecha, lf_Total) VALUES (3, '1', '2000-01-01', 40), (1, '1', '2000-01-01', 10)")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Teclear(Buscar(Of TextBox)(f, "txt10"), "3")
            Teclear(Buscar(Of TextBox)(f, "txt5"), "2")
            Assert.Equal("61.00", Buscar(Of TextBox)(f, "txt_total").Text)
            Assert.Equal("61.00", Buscar(Of TextBox)(f, "ct_recuento").Text)
            ' The 61 counted plus the 50 of the two older payment rows gives 111.
            Assert.Equal("111.00", Buscar(Of TextBox)(f, "txtInicialEfectivo").Text)
            ' A non-numeric paste must leave the total unchanged.
            Buscar(Of TextBox)(f, "txt0").Paste("abc")
            Assert.Equal("61.00", Buscar(Of TextBox)(f, "txt_total").Text)
        End Using
    End Sub

    <Fact>
    Sub Teclas_SoloNumerosConLosDecimalesDados()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Dim tipos As TextBox = Buscar(Of TextBox)(f, "txtNumMonedas")
            ' The number-of-types box takes digits only, so "1a2." becomes "12" and creates twelve
            ' value boxes, txt20 among them.
            Teclear(tipos, "1a2.")
            Assert.Equal("12", tipos.Text)
            Dim caja As TextBox = Buscar(Of TextBox)(f, "txt20")
            ' A value box drops letters and stops after two decimals, so "12a.345" becomes
            ' "12.34".
            Teclear(caja, "12a.345")
            Assert.Equal("12.34", caja.Text)
            ' Selecting "34" and typing "567" gives "12.5", then "12.56"; the 7 is refused because
            ' two decimals are already there.
            caja.Select(3, 2)
            Teclear(caja, "567")
            Assert.Equal("12.56", caja.Text)
            ' Teclear turns a backspace with no selection into deleting the character before the
            ' caret.
            Teclear(caja, ChrW(Keys.Back))
            Assert.Equal("12.5", caja.Text)
            ' After the non-numeric paste, no value boxes remain.
            tipos.Paste("x")
            Assert.Empty(f.Controls.Find("txt20", True))
            Dim conteo As TextBox = Buscar(Of TextBox)(f, "txt0")
            ' A counting box refuses a leading point but accepts "2.5".
            Teclear(conteo, ".")
            Assert.Equal("", conteo.Text)
            Teclear(conteo, "2.5")
            Assert.Equal("2.5", conteo.Text)
        End Using
        Sql("UPDATE Decimal_PVP SET Decimales = 0")
        Using f As Form = Pantalla("DISCO1", "PROC1")
            ' With Decimales 0 the point is dropped, so "1.5" becomes "15".
            Teclear(Buscar(Of TextBox)(f, "txt0"), "1.5")
            Assert.Equal("15", Buscar(Of TextBox)(f, "txt0").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the other-types panel, types how many types there are, and fills txt20, txt21 and so
    ''' on in order. The integer Length is turned into its digits when passed as the text.
    ''' </summary>
    Private Sub OtrosTipos(f As Form, ParamArray valores() As String)
        Pulsar(Buscar(Of Button)(f, "Button2"))
        Assert.True(Buscar(Of Panel)(f, "Panel2").Visible)
        Assert.False(Buscar(Of Panel)(f, "Panel1").Visible)
        Teclear(Buscar(Of TextBox)(f, "txtNumMonedas"), valores.Length)
        For i As Integer = 0 To valores.Length - 1
            Teclear(Buscar(Of TextBox)(f, "txt2" & i), valores(i))
        Next
    End Sub

    <Fact>
    Sub OtrosTipos_GuardaLosValoresYVuelveAlConteoConEllos()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            OtrosTipos(f, "0.5", "20")
            ' Button4 stores each type as a valoresAux row with ConseSecc -3. The counting panel
            ' then shows them as the box labels.
            Pulsar(Buscar(Of Button)(f, "Button4"))
            Assert.Equal(2L, Sql("select count(*) from valoresAux where ConseSecc = -3"))
            Assert.True(Buscar(Of Panel)(f, "Panel1").Visible)
            Assert.False(Buscar(Of Panel)(f, "Panel2").Visible)
            Assert.Equal({"0.5", "20"}, Cajas(f))
            Teclear(Buscar(Of TextBox)(f, "txt1"), "2")
            ' Two of the 20 type give 40.00.
            Assert.Equal("40.00", Buscar(Of TextBox)(f, "txt_total").Text)
            ' A new start over the two saved types, fewer than the box it focuses.
            Using otra As Form = Pantalla("DISCO1", "PROC1")
                Assert.Equal({"0.5", "20"}, Cajas(otra))
            End Using

            ' Button1 is expected to delete the saved types and bring back the fifteen standard
            ' boxes.
            Pulsar(Buscar(Of Button)(f, "Button1"))
            Assert.Equal(0L, Sql("select count(*) from valoresAux where ConseSecc = -3"))
            Assert.Equal(15, Cajas(f).Count)
        End Using
    End Sub

    <Fact>
    Sub OtrosTipos_UnaCajaVaciaAvisaYNoGuardaNada_YCancelarVuelve()
        ' With no actions given, this only starts the timer that records and closes message boxes.
        Responder()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            ' The empty middle value must block the whole save, so no row is written.
            OtrosTipos(f, "0.5", "", "50")
            Pulsar(Buscar(Of Button)(f, "Button4"))
            Assert.Equal({"Debe introducir cantidad en cada tipo de dato"}, Mensajes)
            Assert.Equal(0L, Sql("select count(*) from valoresAux where ConseSecc = -3"))
            ' Button3 returns to the counting panel and clears the number of types.
            Pulsar(Buscar(Of Button)(f, "Button3"))
            Assert.True(Buscar(Of Panel)(f, "Panel1").Visible)
            Assert.False(Buscar(Of Panel)(f, "Panel2").Visible)
            Assert.Equal("", Buscar(Of TextBox)(f, "txtNumMonedas").Text)
        End Using
    End Sub

    <Fact>
    Sub BotonDeVoz_CentradoAlLadoDeOtrosTipos()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Dim voz As Control = Buscar(Of Control)(f, "LocucionVozMini1"), boton As Control = Buscar(Of Control)(f, "Button2")
            ' The centres of the two controls must be within one pixel vertically, and the voice
            ' button's left edge must sit 21 pixels to the left of Button2's.
            Assert.InRange(voz.Top + voz.Height / 2 - (boton.Top + boton.Height / 2), -1, 1)
            Assert.Equal(boton.Left - 21, voz.Left)
        End Using
    End Sub

    <Fact>
    Sub Ayuda_AbreLaPaginaDelTituloSoloSiExiste()
        ' Puts a fake xdg-open first on PATH. It writes its first argument into the abierto file,
        ' which shows whether and what the help button tried to open.
        Dim carpeta As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ayuda" & Guid.NewGuid.ToString("N"))).FullName
        Dim registro As String = Path.Combine(carpeta, "abierto")
        File.WriteAllText(Path.Combine(carpeta, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & registro & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(carpeta, "xdg-open")).WaitForExit()
        Dim rutaAnterior As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", carpeta & ":" & rutaAnterior)
        Dim pagina As String = Ruta("cierrecaja.html")
        Try
            Using f As Form = Pantalla("DISCO1", "PROC1")
                Pulsar(Buscar(Of Button)(f, "cmd_Ayuda"))
                ' Without cierrecaja.html, nothing may be opened within a second.
                Threading.Thread.Sleep(1000)
                Assert.False(File.Exists(registro))
                File.WriteAllText(pagina, "<html></html>")
                Pulsar(Buscar(Of Button)(f, "cmd_Ayuda"))
                ' The opener runs in another process, so this polls for up to 50 × 100 ms.
                For i As Integer = 1 To 50
                    If File.Exists(registro) Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Equal(pagina, File.ReadAllText(registro).Trim())
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", rutaAnterior)
            File.Delete(pagina)
        End Try
    End Sub

    <Fact>
    Sub Titulo_MuestraElEnsamblado_YBandera_AbreLaConfiguracionRegional()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            ' Pressing the title reveals the assembly name.
            Pulsar(Buscar(Of Button)(f, "ImagenTitulo"))
            Assert.True(Buscar(Of Label)(f, "lblDll").Visible)
            Assert.Equal(GetType(frmPrincipal).Assembly.GetName().Name, Buscar(Of Label)(f, "lblDll").Text)
            ' The flag opens the regional settings window. Its text must contain the current
            ' decimal separator and the language passed in.
            Pulsar(Buscar(Of PictureBox)(f, "Bandera"))
            Dim regional As ConfRegional.frm_Principal = Abierta(Of ConfRegional.frm_Principal)()
            Assert.Contains(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, Buscar(Of Label)(regional, "lblConfiguracion").Text)
            Assert.Contains("Idioma: ES", Buscar(Of Label)(regional, "lblConfiguracion").Text)
        End Using
    End Sub

    <Fact>
    Sub Aspecto_ColoresDeLaTablaYTraduccionDelIdioma()
        ' 255 is &H0000FF, which gives blue text. With the language switched to EN, the
        ' translations are keyed by language, form and control, so the frmCajaInicial row must not
        ' change this screen's button.
        Sql("UPDATE Colores SET colorletra = 255")
        Sql("UPDATE idioma SET Acronimo_idioma = 'EN'")
        Sql("INSERT INTO Traducciones VALUES ('EN', 'frmPrincipal', 'cmdCerrarCaja', 'CLOSE TILL'), ('EN', 'frmPrincipal', 'frmPrincipal', 'Till count'), " &
            "('EN', 'frmCajaInicial', 'cmdCerrarCaja', 'OTHER FORM')")
        Using f As New frmPrincipal()
            f.Show()
            Assert.Equal(Color.FromArgb(255, 0, 0, 255), Buscar(Of Label)(f, "Label1").ForeColor)
            Assert.Equal("CLOSE TILL", Buscar(Of Button)(f, "cmdCerrarCaja").Text)
            Assert.Equal("Till count", f.Text)
            ' The screen is expected to take the full width of the working area.
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width, f.Width)
        End Using
    End Sub

    <Fact>
    Sub CambiarTamaño_EscalaControlesYFuentes()
        Using f As Form = Pantalla("DISCO1", "PROC1")
            Dim boton As Button = Buscar(Of Button)(f, "cmdCerrarCaja")
            Dim antes As Rectangle = boton.Bounds, fuente As Single = boton.Font.Size
            Dim tamaño As New Utilidades.Redimensionar(Nothing, "", "")
            ' Scaling from the current size to half should halve the button's width, top and font
            ' size, within a pixel or half a point.
            tamaño.CambiarTamaño(f, f.Width, f.Height, f.Width / 2, f.Height / 2, True)
            Assert.InRange(boton.Width, antes.Width \ 2 - 1, antes.Width \ 2 + 1)
            Assert.InRange(boton.Top, antes.Top \ 2 - 1, antes.Top \ 2 + 1)
            Assert.InRange(boton.Font.Size, fuente / 2 - 0.5, fuente / 2 + 0.5)
        End Using
    End Sub

    <Fact>
    Sub CajaInicial_GuardaLaDeHoyYLaMuestra_AunEnEspañol()
        Dim cultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using f As frmPrincipal = Pantalla("DISCO1", "PROC1")
            Try
                ' Saves under es-ES, whose decimal separator is a comma, and restores the culture
                ' even if a save fails.
                Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
                f.GuardarCajaInicial(1, 100)
                f.GuardarCajaInicial(2, 120)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = cultura
            End Try
            ' Two saves on the same day leave one row, holding the later employee and amount.
            Assert.Equal(1L, Sql("select count(*) from AbrirCerrarCaja"))
            Assert.Equal(2L, Sql("select Codigo_Empleado from AbrirCerrarCaja where Fecha = date('now','localtime')"))
            f.CargarCajaInicial()
            Assert.Equal("120.00", Buscar(Of TextBox)(f, "ct_inicial").Text)

            Sql("DELETE FROM AbrirCerrarCaja")
            ' After the PLUS row in NumMovimientos is loaded, the next save stores its movement id
            ' M7.
            Sql("INSERT INTO NumMovimientos VALUES ('PLUS', 'M7')")
            f.CargarDatosMigracion()
            f.GuardarCajaInicial(1, 80)
            Assert.Equal("M7", Sql("select ID_MOVIMIENTO from AbrirCerrarCaja where Caja_Inicial = 80"))
        End Using
    End Sub
End Class
