' Stand-in for the suite's ConfRegional module, the regional configuration window: a plain window
' that shows the regional settings in force and the language it was given.
Imports System.Data.OleDb
Imports System.Globalization

Namespace Global.ConfRegional

    Public Class frm_Principal
        Inherits Form

        Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idioma As String)
            Dim cultura As CultureInfo = CultureInfo.CurrentCulture
            Text = "Configuración regional"
            Size = New Size(420, 200)
            Controls.Add(New Label With {.Dock = DockStyle.Fill, .Name = "lblConfiguracion", .Text =
                "Referencia cultural: " & cultura.DisplayName & vbCrLf &
                "Separador decimal: " & cultura.NumberFormat.NumberDecimalSeparator & vbCrLf &
                "Formato de fecha corta: " & cultura.DateTimeFormat.ShortDatePattern & vbCrLf &
                "Idioma: " & idioma})
        End Sub
    End Class

End Namespace
