''' <summary>
''' Edits the shared Comentarios text, read-only when module 18 question 11 answers "0". Only the
''' accept button writes it back, and closing through the picture discards the edits.
''' </summary>
Public Class Form32

    Private Sub Form32_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = Comentarios
        ' Module 18 question 11, "¿Modifica Comentarios?".
        TextBox1.ReadOnly = MostrarCampoPregMod("Resp", "18", 11) = "0"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Comentarios = TextBox1.Text
        Close()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Close()
    End Sub
End Class
