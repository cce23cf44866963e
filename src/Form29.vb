''' <summary>
''' Maestro de zonas (módulo 15): lista y búsqueda, alta, modificación, borrado y baremos (Form5).
''' Maestro_Zonas.GuardarZona lee TextBox1-3 y CheckBox1.
''' </summary>
Public Class Form29

    Private Sub Form29_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        Limpiar()
        Filtrar()
    End Sub

    Sub Filtrar()
        ' The search text in TextBox4 filters the list. The first argument is left empty.
        MultiData.DataSource = MostrarZonas("", TextBox4.Text)
        For Each C As DataGridViewColumn In MultiData.Columns
            ' Activo is hidden but stays in the grid, and the selection handler still reads it
            ' from the cells.
            C.Visible = C.Name = "CodZona" Or C.Name = "Descrip" Or C.Name = "Represent"
        Next
    End Sub

    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        ' A new zone starts as active, with the code editable and delete and scales disabled.
        CheckBox1.Checked = True
        TextBox1.ReadOnly = False
        Button3.Enabled = False
        Button4.Enabled = False
    End Sub

    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        ' The values are read from the grid cells by column name, so every name used below must
        ' exist in MostrarZonas' result.
        Dim R As DataGridViewRow = MultiData.CurrentRow
        If R Is Nothing Then Exit Sub
        ' A DBNull cell becomes an empty string through ToString.
        TextBox1.Text = R.Cells("CodZona").Value.ToString
        TextBox2.Text = R.Cells("Descrip").Value.ToString
        TextBox3.Text = R.Cells("Represent").Value.ToString
        ' Only the text "1" marks the zone as active.
        CheckBox1.Checked = R.Cells("Activo").Value.ToString = "1"
        TextBox1.ReadOnly = True
        Button3.Enabled = True
        Button4.Enabled = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If TextBox1.Text = "" Then
            MsgBox("Indique el código de la zona", vbExclamation)
            Exit Sub
        End If
        ' The code is kept so the saved zone can be reselected after the list is rebuilt.
        Dim Cod As String = TextBox1.Text
        GuardarZona(Cod)
        Filtrar()
        PosicionarFilaDG_1("CodZona", Cod, MultiData)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If MsgBox("¿Borrar la zona " & TextBox1.Text & "?", vbYesNo + vbQuestion) = vbYes Then
            ' After deleting, the form is cleared and the list reloaded, which locks delete and
            ' scales.
            BorrarZona(TextBox1.Text)
            Limpiar()
            Filtrar()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Form5 needs Tipo and Codigo set before ShowDialog. "Zonas" selects zone scales.
        Form5.Tipo = "Zonas"
        Form5.Codigo = TextBox1.Text
        Form5.ShowDialog()
        Form5.Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Filtrar()
    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            ' Enter in the search box refilters without a beep.
            Filtrar()
        End If
    End Sub
End Class
