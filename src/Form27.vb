''' <summary>
''' Maestro de choferes (módulo 16): SAMECA con Clase CHOFER, sus datos adicionales, foto y
''' baremos (Form5). Maestro_Chofer.GuardarChofer lee los controles de este formulario.
''' </summary>
Public Class Form27
    ''' <summary>
    ''' Entry N-1 feeds TextBox N, for example TextBox3 shows ID3 and TextBox10 shows IdFiscal. The
    ''' order must match the textboxes.
    ''' </summary>
    ReadOnly Campos() As String = {"CodMeca", "Descrip", "ID3", "Direc1", "Direc2", "Telef", "Movil", "Email", "DesEmp", "IdFiscal"}

    Private Sub Form27_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The es-ES culture is set before the custom regional settings are applied on top of it.
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        Limpiar()
        Filtrar()
    End Sub

    Sub Filtrar()
        MultiData.DataSource = MostrarChoferes("", TextBox11.Text)
        For Each C As DataGridViewColumn In MultiData.Columns
            ' Only four columns are shown. The hidden ones stay in the row, and the selection
            ' handler copies them into the controls.
            C.Visible = C.Name = "CodMeca" Or C.Name = "Descrip" Or C.Name = "ID3" Or C.Name = "Movil"
        Next
    End Sub

    Sub Limpiar()
        ' The textboxes are found by name in the form's own Controls collection, so they must sit
        ' directly on the form.
        For N As Integer = 1 To 10
            Controls("TextBox" & N).Text = ""
        Next
        RichTextBox1.Text = ""
        DateTimePicker1.Value = Today
        DateTimePicker2.Value = Today
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        ' A new driver starts as active.
        CheckBox3.Checked = True
        PictureBox1.Image = Nothing
        ' The code can be typed only for a new record. Loading a row locks it and enables delete
        ' and scales.
        TextBox1.ReadOnly = False
        Button3.Enabled = False
        Button4.Enabled = False
    End Sub

    ''' <summary>La imagen guardada en una columna IMAGE, o Nothing.</summary>
    Friend Shared Function Imagen(Valor As Object) As Image
        ' A DBNull or any non-byte value gives Nothing. The picture is copied into a new Bitmap
        ' because the stream is closed when the Using block ends.
        If TypeOf Valor Is Byte() Then
            Using MS As New IO.MemoryStream(CType(Valor, Byte()))
                Return New Bitmap(Image.FromStream(MS))
            End Using
        End If
        Return Nothing
    End Function

    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        ' The event also fires while the grid is rebound or emptied, when there is no current row.
        If MultiData.CurrentRow Is Nothing Then Exit Sub
        Dim R As DataRowView = MultiData.CurrentRow.DataBoundItem
        For N As Integer = 1 To 10
            Controls("TextBox" & N).Text = R(Campos(N - 1)).ToString
        Next
        RichTextBox1.Text = R("Observa").ToString
        ' IsDate guards against null dates. With no date, the picker keeps the previous record's
        ' value.
        If IsDate(R("FechaN")) Then DateTimePicker1.Value = R("FechaN")
        If IsDate(R("FechaV")) Then DateTimePicker2.Value = R("FechaV")
        ' The flags are compared as text, so only "1" checks a box.
        CheckBox1.Checked = R("PoseeLic").ToString = "1"
        CheckBox2.Checked = R("EsEmple").ToString = "1"
        CheckBox3.Checked = R("Activo").ToString = "1"
        PictureBox1.Image = Imagen(R("Imagen"))
        TextBox1.ReadOnly = True
        Button3.Enabled = True
        Button4.Enabled = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            MsgBox("Indique el código y el nombre del chofer", vbExclamation)
            Exit Sub
        End If
        ' The code is kept before the grid is rebuilt, so the saved driver can be reselected by
        ' CodMeca.
        Dim Cod As String = TextBox1.Text
        GuardarChofer(Cod)
        Filtrar()
        PosicionarFilaDG_1("CodMeca", Cod, MultiData)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If MsgBox("¿Borrar el chofer " & TextBox1.Text & "?", vbYesNo + vbQuestion) = vbYes Then
            ' After deleting, the form is cleared and the list reloaded, which disables delete and
            ' scales again.
            BorrarChofer(TextBox1.Text)
            Limpiar()
            Filtrar()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Form5 reads Tipo and Codigo, so both must be set before it is shown.
        Form5.Tipo = "Chofer"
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

    Private Sub TextBox11_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox11.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            ' Enter in the search box runs the same filter as Button7.
            Filtrar()
        End If
    End Sub
End Class
