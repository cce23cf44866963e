Public Class Form6

    ''' <summary>
    ''' Una fila por estación instalada: el usuario que entra sin clave en ella y si puede hacerlo.
    ''' </summary>
    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ActualizarTALNORIOPerLog()
        MultiData.AutoGenerateColumns = False
        ' La casilla se enlaza a una columna Boolean (bajo Mono una columna INT no cambia al marcarla).
        Dim DT As DataTable = MostrarTALNORIOPerLog()
        DT.Columns.Add("SinClave", GetType(Boolean))
        For Each R As DataRow In DT.Rows : R("SinClave") = R("Resp").ToString = "1" : Next
        MultiData.DataSource = DT
    End Sub

    Private Sub MultiData_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles MultiData.CellDoubleClick
        If e.RowIndex < 0 OrElse MultiData.Columns(e.ColumnIndex).Name <> "CodUsua" Then Exit Sub
        BotonPres = "Usuarios"
        Call Form8.ShowDialog()
        Call Form8.Close()
        If Seleccion <> "" Then
            MultiData.Rows(e.RowIndex).Cells("CodUsua").Value = Split(Seleccion, "|")(0)
            Seleccion = ""
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MultiData.EndEdit()
        InsertarPermisosLog()
        Close()
    End Sub

End Class
