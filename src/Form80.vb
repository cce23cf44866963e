''' <summary>
''' Pide usuario y clave de un supervisor. Deja Usuarios.ConAcceso en "1" y Usuarios.CodNivl con su
''' nivel cuando son válidos; si no, ConAcceso "0". La sesión (My.Settings) no cambia.
''' </summary>
Public Class Form80
    Private Sub Form80_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConAcceso = "0"
        CodNivl = "0"
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Dt As DataTable = If(TextBox1.Text = "", Nothing, MostrarUsuarios(TextBox1.Text, ""))
        Select Case VerificarClave(Dt, TextBox2.Text)
            Case 1
                ConAcceso = "1"
                CodNivl = Dt.Rows(0)("CodNivl").ToString
                Close()
            Case 0
                MsgBox("Contraseña Invalida", MsgBoxStyle.Critical)
                TextBox2.Text = ""
                TextBox2.Focus()
            Case Else
                MsgBox("Usuario No Existe", MsgBoxStyle.Critical)
                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox1.Focus()
        End Select
    End Sub
End Class
