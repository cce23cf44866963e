''' <summary>
''' Maestro de transportes (módulo 17): SATRAN, sus datos adicionales, foto y baremos (Form5).
''' Maestro_Transporte.GuardarTransporte lee los controles de este formulario.
''' </summary>
Public Class Form28
    ''' <summary>
    ''' The index is the textbox number. Entry 0 is unused, and entry 20 is empty because TextBox20
    ''' is the search box. For example, Campos(3)="CodMeca" feeds TextBox3.
    ''' </summary>
    ReadOnly Campos() As String = {"", "CodTran", "Descrip", "CodMeca", "CodZona", "Identidad", "Modelo", "Marca", "Anio", "Color", "Peso",
        "CantEjes", "CantLlan", "SeriChasis", "SeriCarroc", "ANombre", "IDFiscal", "Direc1", "Direc2", "Telefonos", "", "PesoMax"}

    Private Sub Form28_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        Limpiar()
        Filtrar()
    End Sub

    Sub Filtrar()
        MultiData.DataSource = MostrarTransportes("", TextBox20.Text)
        For Each C As DataGridViewColumn In MultiData.Columns
            C.Visible = C.Name = "CodTran" Or C.Name = "Descrip" Or C.Name = "Identidad" Or C.Name = "Modelo"
        Next
    End Sub

    Sub Limpiar()
        ' Empty entries are skipped, so the search text in TextBox20 survives clearing.
        For N As Integer = 1 To 21
            If Campos(N) <> "" Then Controls("TextBox" & N).Text = ""
        Next
        ' The numeric fields Anio, Peso, CantEjes, CantLlan and PesoMax (TextBox8, 10, 11, 12 and
        ' 21) reset to "0" instead of blank.
        For Each N As Integer In {8, 10, 11, 12, 21}
            Controls("TextBox" & N).Text = "0"
        Next
        RichTextBox1.Text = ""
        ' These labels show the names of the driver and zone whose codes are in TextBox3 and
        ' TextBox4.
        Label30.Text = ""
        Label31.Text = ""
        CheckBox1.Checked = True
        CheckBox2.Checked = False
        PictureBox1.Image = Nothing
        TextBox1.ReadOnly = False
        Button3.Enabled = False
        Button4.Enabled = False
    End Sub

    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        If MultiData.CurrentRow Is Nothing Then Exit Sub
        Dim R As DataRowView = MultiData.CurrentRow.DataBoundItem
        For N As Integer = 1 To 21
            ' Decimal columns show up to two decimals and drop trailing zeros, so 12.00 shows as
            ' 12 and 12.50 as 12.5. Other values are shown as plain text.
            If Campos(N) <> "" Then Controls("TextBox" & N).Text = If(TypeOf R(Campos(N)) Is Decimal, Format(R(Campos(N)), "0.##"), R(Campos(N)).ToString)
        Next
        RichTextBox1.Text = R("Observa").ToString
        ' The driver and zone names come from the row itself, so no lookup is needed on selection.
        Label30.Text = R("DesMeca").ToString
        Label31.Text = R("DesZona").ToString
        CheckBox1.Checked = R("Activo").ToString = "1"
        CheckBox2.Checked = R("EsInterno").ToString = "1"
        ' The shared decoder from Form27 is reused for the IMAGE column.
        PictureBox1.Image = Form27.Imagen(R("Imagen"))
        TextBox1.ReadOnly = True
        Button3.Enabled = True
        Button4.Enabled = True
    End Sub

    Private Sub TextBox3_Validated(sender As Object, e As EventArgs) Handles TextBox3.Validated
        ' When focus leaves the driver code, the label shows that driver's Descrip from
        ' VerCampoChoferes.
        Label30.Text = VerCampoChoferes(TextBox3.Text, "Descrip")
    End Sub

    Private Sub TextBox4_Validated(sender As Object, e As EventArgs) Handles TextBox4.Validated
        ' The zone code gets the same lookup, using VerCampoZonas.
        Label31.Text = VerCampoZonas(TextBox4.Text, "Descrip")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            MsgBox("Indique el código y la descripción del transporte", vbExclamation)
            Exit Sub
        End If
        ' The code is kept so the saved transport can be reselected by CodTran after Filtrar
        ' rebinds the grid.
        Dim Cod As String = TextBox1.Text
        GuardarTransporte(Cod)
        Filtrar()
        PosicionarFilaDG_1("CodTran", Cod, MultiData)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If MsgBox("¿Borrar el transporte " & TextBox1.Text & "?", vbYesNo + vbQuestion) = vbYes Then
            ' After deleting, the form is cleared and the list reloaded, which disables delete and
            ' scales again.
            BorrarTransporte(TextBox1.Text)
            Limpiar()
            Filtrar()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Form5 is told the record type and code before it opens modally.
        Form5.Tipo = "Transporte"
        Form5.Codigo = TextBox1.Text
        Form5.ShowDialog()
        Form5.Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The file image is copied into a new Bitmap and disposed, so the file is not held
            ' open.
            Using Img As Image = Image.FromFile(OpenFileDialog1.FileName)
                PictureBox1.Image = New Bitmap(Img)
            End Using
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        PictureBox1.Image = Nothing
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Filtrar()
    End Sub

    Private Sub TextBox20_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox20.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Filtrar()
        End If
    End Sub
End Class
