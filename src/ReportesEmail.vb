Imports System.IO
''' <summary>
''' Sends the document just written (Reportes.RutaPrimerDoc) by e-mail through the host's mail
''' account, to the addresses proposed in Email_Installer.MultiCorreo.
''' </summary>
Public Class ReportesEmail

    Private Sub ReportesEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' MultiCorreo is only a proposal that the user can edit before sending. TextBox4 and the
        ' attachment label come from the same path: "ReportEmail\Factura 12.pdf" gives "Factura
        ' 12" and "Adjunto: Factura 12.pdf".
        TextBox1.Text = MultiCorreo
        ' Las rutas del programa usan "\", que fuera de Windows no es separador para Path.
        TextBox4.Text = Path.GetFileNameWithoutExtension(Replace(RutaPrimerDoc, "\", "/"))
        Label6.Text = "Adjunto: " & Path.GetFileName(Replace(RutaPrimerDoc, "\", "/"))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The checks run in order and the first failure stops the send: company mail account
        ' (loaded into EmailSaint), recipient in TextBox1, then every address.
        MostrarConfEmailSaint()
        If EmailSaint.Email = "" Or EmailSaint.Host = "" Or EmailSaint.Puerto = "" Then
            MessageBox.Show("La empresa no tiene configurada una cuenta de correo", "Enviar Correo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            MessageBox.Show("Indique el destinatario", "Enviar Correo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox1.Focus()
            Exit Sub
        End If
        ' All three boxes are joined and commas become semicolons, so either separator works.
        ' Empty pieces from blank boxes or trailing separators are skipped. ValidarCampo_Mail
        ' returns "1" for a good address, otherwise the message to show. The boxes' raw text, not
        ' the split list, is what Enviar_Correo receives.
        For Each Direc In Split(Replace(TextBox1.Text & ";" & TextBox2.Text & ";" & TextBox3.Text, ",", ";"), ";")
            If Direc.Trim <> "" AndAlso ValidarCampo_Mail(Direc.Trim) <> "1" Then
                MessageBox.Show(ValidarCampo_Mail(Direc.Trim), "Enviar Correo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Next
        Cursor = Cursors.WaitCursor
        Enviar_Correo(TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, RutaPrimerDoc)
        Cursor = Cursors.Default
        ' RespCorreo holds "1" on success, otherwise the error text. On failure the form stays
        ' open so the user can correct the data and retry.
        If RespCorreo = "1" Then
            MessageBox.Show("Correo enviado", "Enviar Correo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close()
        Else
            MessageBox.Show(RespCorreo, "Error al enviar correo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
