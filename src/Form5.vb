''' <summary>
''' Baremos (cinco tramos) de una zona, un chofer o un transporte. Quien lo abre fija Tipo
''' ("Zonas", "Chofer" o "Transporte") y Codigo antes de ShowDialog; los módulos Maestro_* leen
''' Label1-5 (Desde), TextBox1-5 (Hasta) y TextBox6-10 (Monto) al guardar.
''' </summary>
Public Class Form5
    ''' <summary>
    ''' Tipo selects the load and save routines. Any value other than "Chofer" or "Transporte",
    ''' including an empty one, falls to the zone routines.
    ''' </summary>
    Public Tipo, Codigo As String

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Dt As DataTable
        Select Case Tipo
            Case "Chofer" : Dt = MostrarBaremosChofer(Codigo)
            Case "Transporte" : Dt = MostrarBaremosTransportes(Codigo)
            Case Else : Dt = MostrarBaremosZonas(Codigo)
        End Select
        Label6.Text = "Baremos " & Tipo & ": " & Codigo
        ' Setting TextBox1-4 here also fires Hasta_TextChanged, so Label2-5 become "0" as well.
        ' Label1 keeps its designer text until a row 1 arrives.
        For N As Integer = 1 To 10
            Controls("TextBox" & N).Text = "0"
        Next
        If Dt Is Nothing Then Exit Sub
        For Each R As DataRow In Dt.Rows
            Dim N As Integer = R("NroLinea")
            ' Only NroLinea 1 to 5 have controls; any other row is skipped.
            If N >= 1 And N <= 5 Then
                Controls("Label" & N).Text = Format(R("Desde"), "0.##")
                ' Writing Hasta fires Hasta_TextChanged, which copies it into Label N+1 until row
                ' N+1, if present, writes its own Desde there.
                Controls("TextBox" & N).Text = Format(R("Hasta"), "0.##")
                ' Concatenation binds looser than +, so N=2 gives "TextBox7", the amount box of
                ' the same tramo.
                Controls("TextBox" & N + 5).Text = Format(R("Monto"), "0.##")
                ' Each row sets the box again, so the last row in range decides it.
                CheckBox1.Checked = R("EsPorc").ToString = "1"
            End If
        Next
    End Sub

    ' El "Desde" de cada tramo sigue al "Hasta" del anterior.
    Private Sub Hasta_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged
        ' Mid from the eighth character strips "TextBox", e.g. "TextBox3" gives 3, and Label4
        ' follows it.
        Dim N As Integer = Mid(sender.Name, 8)
        Controls("Label" & N + 1).Text = If(IsNumeric(sender.Text), sender.Text, "0")
    End Sub

    Private Sub Cajas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress,
            TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, TextBox10.KeyPress
        Dim N As Integer = Mid(sender.Name, 8)
        ' The control passed goes from a Hasta box to its amount box and from an amount box to the
        ' next Hasta box: TextBox2 gives TextBox7, TextBox7 gives TextBox3, and TextBox10 gives
        ' Button1.
        KeyPres(sender, e, If(N <= 5, Controls("TextBox" & N + 5), If(N < 10, Controls("TextBox" & N - 4), Button1)), 1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Msj As String
        Select Case Tipo
            Case "Chofer" : Msj = GuardarBaremosChofer(Codigo, CheckBox1.Checked)
            Case "Transporte" : Msj = GuardarBaremosTransporte(Codigo, CheckBox1.Checked)
            Case Else : Msj = GuardarBaremosZonas(Codigo, CheckBox1.Checked)
        End Select
        ' An empty message means the save went through; only then does the form close.
        If Msj <> "" Then
            MessageBox.Show(Msj, "Baremos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
