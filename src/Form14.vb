Public Class Form14

    Private Sub Form14_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BotonPres = ""
        FiltrarDoc()
    End Sub

    ''' <summary>
    ''' Documents of the configured types still to deliver: never delivered ('') or partly (EP).
    ''' </summary>
    Sub FiltrarDoc()
        MultiData.DataSource = MostrarSAFACT("", TipoFac_Conf, "", Replace(TextBox1.Text, "*", "%"), "", "", "'',EP", "", "")
        For Each Columna As DataGridViewColumn In MultiData.Columns
            Select Case Columna.Name
                Case "NumeroD" : Columna.HeaderText = "Numero"
                Case "TipoFac" : Columna.HeaderText = "Tipo"
                Case "FechaE" : Columna.HeaderText = "Fecha"
                Case "CodClie" : Columna.HeaderText = "Cliente"
                Case "Descrip" : Columna.HeaderText = "Nombre" : Columna.Width = 250
                Case "MtoTotal" : Columna.HeaderText = "Monto" : Columna.DefaultCellStyle.Format = "N2"
                Case Else : Columna.Visible = False
            End Select
        Next
    End Sub

    Sub Elegir()
        If MultiData.CurrentRow IsNot Nothing Then
            NumeroD = MultiData.CurrentRow.Cells("NumeroD").Value.ToString
            BotonPres = MultiData.CurrentRow.Cells("TipoFac").Value.ToString
            Close()
        End If
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            FiltrarDoc()
            MultiData.Focus()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FiltrarDoc()
    End Sub

    Private Sub MultiData_KeyDown(sender As Object, e As KeyEventArgs) Handles MultiData.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Elegir()
        End If
    End Sub

    Private Sub MultiData_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles MultiData.CellDoubleClick
        If e.RowIndex >= 0 Then Elegir()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Elegir()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Close()
    End Sub
End Class
