''' <summary>
''' Prefijo, próximo valor y largo del correlativo de cada instancia (SAINSTA) del tipo
''' ProdServ.EsServ; Guardar los escribe con Maestro_Instancias.ModificarCorrelInstancias.
''' </summary>
Public Class Form43

    Private Sub Form43_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the instances of the type in ProdServ.EsServ are listed, with no other filter.
        MultiData.DataSource = MostrarInstancias("", ProdServ.EsServ, "")
        For Each col As DataGridViewColumn In MultiData.Columns
            ' Four columns are visible, and only Descrip is read-only, so prefix, next value and
            ' length can be edited in place.
            col.Visible = col.Name = "Descrip" Or col.Name = "Prefijo" Or col.Name = "ValueInt" Or col.Name = "LenCorrel"
            col.ReadOnly = col.Name = "Descrip"
        Next
        MultiData.Columns("Descrip").HeaderText = "Instancia"
        MultiData.Columns("Descrip").Width = 200
        MultiData.Columns("ValueInt").HeaderText = "Próximo"
        MultiData.Columns("LenCorrel").HeaderText = "Largo"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' EndEdit commits a cell still being typed, so its value is included in what is saved.
        MultiData.EndEdit()
        Dim Resp As String = ModificarCorrelInstancias()
        ' On any returned error text the form stays open with the edits. It closes only on an
        ' empty reply.
        If Resp <> "" Then
            MsgBox(Resp, MsgBoxStyle.Exclamation)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
End Class
