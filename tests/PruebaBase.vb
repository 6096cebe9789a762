Imports System.IO
Imports System.Reflection
Imports System.Data.OleDb

' The tests share the program folder's data files and the screen's shared instance: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts on a fresh copy of the data files in the program folder (Application.StartupPath,
''' the test host's folder) and can answer the modal windows it opens: message boxes are recorded in
''' Mensajes and closed, and each other dialog gets the next action given to Responder.
''' </summary>
Public MustInherit Class PruebaBase
    Implements IDisposable

    Protected ReadOnly Mensajes As New List(Of String)
    Private temporizador, avisos As Timer
    Private fallo As Exception
    Private ReadOnly conexiones As New List(Of OleDbConnection)

    Protected Sub New()
        For Each nombre As String In {"conexion_local", "informartes"}
            File.Delete(Ruta(nombre & ".mdb"))
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, nombre & ".sql"), Ruta(nombre & ".sql"), True)
        Next
    End Sub

    Protected Shared Function Ruta(nombre As String) As String
        Return Path.Combine(Application.StartupPath, nombre)
    End Function

    ''' <summary>
    ''' Runs a statement on conexion_local.mdb, or a query, whose first value it returns.
    ''' </summary>
    Protected Function Sql(texto As String) As Object
        Dim bd As New Utilidades.ConexionBD(Conexion())
        If Not texto.StartsWith("select", StringComparison.OrdinalIgnoreCase) Then Return bd.GrabacionBD(texto)
        Dim rs As DataTableReader = bd.ConsultaBD_DataTableReader(texto)
        Return If(rs.Read(), rs(0), Nothing)
    End Function

    Protected Function Conexion() As OleDbConnection
        Dim c As New OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Ruta("conexion_local.mdb"))
        c.Open()
        conexiones.Add(c)
        Return c
    End Function

    ''' <summary>
    ''' The counting screen of a terminal, as a host program opens it.
    ''' </summary>
    Protected Function Pantalla(disco As String, proc As String) As frmPrincipal
        Dim c As OleDbConnection = Conexion()
        Dim f As New frmPrincipal(c, disco, proc, New Utilidades.Redimensionar(c, disco, proc), "ES")
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Protected Shared Function Buscar(Of T As Control)(contenedor As Control, nombre As String) As T
        Return CType(contenedor.Controls.Find(nombre, True)(0), T)
    End Function

    ''' <summary>
    ''' A click as the user's: the control's own OnClick.
    ''' </summary>
    Protected Shared Sub Pulsar(c As Control)
        c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types the text key by key: each key goes through the box's KeyPress handlers and, unless
    ''' they turn it into ChrW(0), replaces the selection as the box would.
    ''' </summary>
    Protected Shared Sub Teclear(caja As TextBox, texto As String)
        For Each tecla As Char In texto
            Dim e As New KeyPressEventArgs(tecla)
            caja.GetType().GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(caja, {e})
            If e.KeyChar = ChrW(Keys.Back) AndAlso caja.SelectionLength = 0 Then caja.Select(caja.SelectionStart - 1, 1)
            If e.KeyChar = ChrW(Keys.Back) Then caja.SelectedText = "" Else If e.KeyChar <> ChrW(0) Then caja.SelectedText = e.KeyChar
        Next
        Application.DoEvents()
    End Sub

    Protected Shared Function Abierta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).LastOrDefault()
    End Function

    Protected Sub Responder(ParamArray acciones() As Action(Of Form))
        Dim pendientes As New Queue(Of Action(Of Form))(acciones)
        Dim atendidos As New HashSet(Of Form)
        If avisos Is Nothing Then
            ' A timer of its own, so that it also closes the message boxes an action opens.
            avisos = New Timer With {.Interval = 50}
            AddHandler avisos.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim texto As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If texto IsNot Nothing Then
                            Mensajes.Add(texto.GetValue(f))
                            f.Close()
                        End If
                    Next
                End Sub
            avisos.Start()
        End If
        If temporizador IsNot Nothing Then temporizador.Dispose()
        temporizador = New Timer With {.Interval = 50}
        AddHandler temporizador.Tick,
            Sub()
                Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(v) v.Modal)
                If f Is Nothing OrElse pendientes.Count = 0 OrElse Not atendidos.Add(f) Then Return
                Try
                    pendientes.Dequeue()(f)
                Catch ex As Exception
                    If fallo Is Nothing Then fallo = ex
                    f.Close()
                End Try
            End Sub
        temporizador.Start()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If temporizador IsNot Nothing Then temporizador.Dispose()
        If avisos IsNot Nothing Then avisos.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        conexiones.ForEach(Sub(c) c.Close())
        If fallo IsNot Nothing Then Throw New Exception("Un diálogo falló", fallo)
    End Sub
End Class

