' Stand-in for System.Data.OleDb with the Jet provider, which Mono lacks. Each Access file is a
' SQLite file of the same name, made on first open from the script of the same base name beside
' it (conexion_local.sql for conexion_local.mdb). The Jet SQL the program writes is turned into
' SQLite's: #M/d/yyyy# literals, Date() and quoted dates of the current culture become ISO text,
' so that dates compare as dates.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String

        Public ReadOnly Property DataSource As String
            Get
                Dim m As Match = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
                Return m.Groups(1).Value.Trim.Replace("\"c, Path.DirectorySeparatorChar)
            End Get
        End Property

        Public ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Sub Open()
            Dim fichero As String = DataSource
            Dim nuevo As Boolean = Not File.Exists(fichero)
            sqlite = New SqliteConnection("Data Source=" & fichero)
            sqlite.Open()
            If nuevo Then
                Dim script As String = Path.ChangeExtension(fichero, ".sql")
                Using cmd As New SqliteCommand(File.ReadAllText(script), sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            If sqlite IsNot Nothing Then sqlite.Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        ' Jet's provider binds parameters by position, so the name is not used.
        Public Sub AddWithValue(nombre As String, valor As Object)
            Add(valor)
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly sql As String
        Private ReadOnly conexion As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(sql As String, conexion As OleDbConnection)
            Me.sql = sql
            Me.conexion = conexion
        End Sub

        Private Function Preparar() As SqliteCommand
            Dim texto As String = Regex.Replace(sql, "#([\d/.: -]+)#", Function(m) "'" & Iso(Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture), m.Groups(1).Value.Contains(":")) & "'")
            texto = Regex.Replace(texto, "\bDate\(\)", "date('now','localtime')", RegexOptions.IgnoreCase)
            texto = Regex.Replace(texto, "'([^']*)'", Function(m) "'" & FechaIso(m.Groups(1).Value) & "'")
            Dim cmd As New SqliteCommand(texto, conexion.sqlite)
            For Each valor As Object In Parameters
                If TypeOf valor Is Date Then valor = Iso(valor, CDate(valor).TimeOfDay.Ticks > 0)
                If TypeOf valor Is String Then valor = FechaIso(valor)
                cmd.Parameters.Add(New SqliteParameter With {.Value = valor})
            Next
            Return cmd
        End Function

        Private Shared Function Iso(fecha As Date, conHora As Boolean) As String
            Return fecha.ToString(If(conHora, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), CultureInfo.InvariantCulture)
        End Function

        ' Text that reads as a date in the current culture, such as 12/15/2026, is stored and
        ' compared as ISO text; any other text is left as it is.
        Private Shared Function FechaIso(texto As String) As String
            Dim fecha As Date
            If Regex.IsMatch(texto, "^\d{1,2}[/.-]\d{1,2}[/.-]\d{4}( \d{1,2}:\d{2}(:\d{2})?)?$") AndAlso
               Date.TryParse(texto, CultureInfo.CurrentCulture, DateTimeStyles.None, fecha) Then
                Return Iso(fecha, texto.Contains(":"))
            End If
            Return texto
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Preparar()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim tabla As New DataTable
            Using cmd As SqliteCommand = Preparar(), lector As SqliteDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To lector.FieldCount - 1
                    tabla.Columns.Add(lector.GetName(i), GetType(Object))
                Next
                Dim valores(lector.FieldCount - 1) As Object
                While lector.Read()
                    lector.GetValues(valores)
                    tabla.Rows.Add(valores)
                End While
            End Using
            Return New OleDbDataReader(tabla)
        End Function
    End Class

    Public Class OleDbDataReader
        Friend ReadOnly Tabla As DataTable
        Private fila As Integer = -1

        Friend Sub New(tabla As DataTable)
            Me.Tabla = tabla
        End Sub

        Public Function Read() As Boolean
            fila += 1
            Return fila < Tabla.Rows.Count
        End Function

        Default Public ReadOnly Property Item(nombre As String) As Object
            Get
                Return Tabla.Rows(fila)(nombre)
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

End Namespace
