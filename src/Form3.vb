''' <summary>
''' Conexiones guardadas del complemento; borra las filas seleccionadas.
''' </summary>
Public Class Form3
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CargarConexiones()
    End Sub

    Sub CargarConexiones()
        Conexiones.DataSource = MostrarConexionesAPP()
        ' La clave y la cadena no se muestran; CadConex sigue en la fila para BorrarConexion.
        For Each Columna As String In {"Pass", "CadConex", "App"}
            If Conexiones.Columns.Contains(Columna) Then Conexiones.Columns(Columna).Visible = False
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Conexiones.SelectedRows.Count = 0 Then Exit Sub
        If MsgBox("¿Desea borrar las conexiones seleccionadas?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            BorrarConexion()
            CargarConexiones()
        End If
    End Sub
End Class
