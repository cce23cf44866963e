''' <summary>
''' Búsqueda de una guía de carga para ReportesTip3: al aceptar deja su número en
''' ControlZ.NumeroD y su descripción en Despacho.Descripcion; al cancelar, NumeroD queda "".
''' </summary>
Public Class ReportesBusq

    ''' <summary>
    ''' Clearing NumeroD before anything else lets the caller tell a choice from a cancel. Only
    ''' Button2 or a double-click sets it again, so Button3, closing the window or accepting on an
    ''' empty grid all leave it "".
    ''' </summary>
    Private Sub ReportesBusq_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ControlZ.NumeroD = ""
        Filtrar()
    End Sub

    Sub Filtrar()
        ' The grid is reloaded on every search, passing Reportes.RepTipoDoc and TextBox1's text to
        ' MostrarDespacho. After that, only the columns NumeroD, Descrip, FechaD and StatusDesp
        ' stay visible; every other returned column is hidden.
        MultiData.DataSource = MostrarDespacho(Reportes.RepTipoDoc, "", TextBox1.Text, "", "", "")
        For Each C As DataGridViewColumn In MultiData.Columns
            C.Visible = C.Name = "NumeroD" Or C.Name = "Descrip" Or C.Name = "FechaD" Or C.Name = "StatusDesp"
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click, MultiData.CellDoubleClick
        If MultiData.CurrentRow IsNot Nothing Then
            ' The window closes whether or not a row was current.
            ControlZ.NumeroD = MultiData.CurrentRow.Cells("NumeroD").Value.ToString
            Despacho.Descripcion = MultiData.CurrentRow.Cells("Descrip").Value.ToString
        End If
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Filtrar()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter (13) runs the search, and marking it handled keeps the text box from processing
        ' the key itself.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Filtrar()
        End If
    End Sub
End Class
