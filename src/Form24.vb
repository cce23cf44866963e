''' <summary>Códigos de barra alternos (SACODBAR) del producto ProdServ.CodItem.</summary>
Public Class Form24

    Private Sub Form24_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The product code comes from the shared ProdServ.CodItem that the caller set before
        ' opening this form.
        Label1.Text = "Códigos de Barra: " & ProdServ.CodItem
        FiltroMultiData()
    End Sub

    Sub FiltroMultiData()
        MultiData.DataSource = MostrarCodBarras(ProdServ.CodItem)
        ' Columns are set up only when the source produced some, so an empty binding does not fail
        ' on the column names.
        If MultiData.Columns.Count > 0 Then
            MultiData.Columns("CodProd").Visible = False
            MultiData.Columns("CodAlte").HeaderText = "Código de Barra"
            MultiData.Columns("CodAlte").Width = 360
        End If
        TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> "" Then
            ' Empty text is ignored. After inserting, the box is cleared and the list is reloaded
            ' so the new code shows.
            CrearCodBarra(TextBox1.Text, ProdServ.CodItem)
            TextBox1.Text = ""
            FiltroMultiData()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' BorrarCodBarra gets no arguments. The list is reloaded afterwards either way.
        BorrarCodBarra()
        FiltroMultiData()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter (13) is swallowed so it gives no beep, then it triggers the same add as Button1.
        If Asc(e.KeyChar) = 13 Then e.Handled = True : Button1.PerformClick()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
End Class
