Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Sockets

Module Email_Installer
#Region "Variables de correo"
    ' The host's mail account (SACONF.SMTP*), loaded by MostrarConfEmailSaint.
    Public Class ConfEmail
        Public Email As String = ""
        Public Password As String = ""
        Public Puerto As String = ""
        Public Host As String = ""
        Public Titulo As String = ""
        Public Ssl As Boolean
    End Class
    Public EmailSaint As New ConfEmail
    Public MultiCorreo As String = ""
    Public Destinatario, CC1, CC2, CO1, CO2, CUERPO As String
    Public RespCorreo As String = ""
#End Region

    Public Function MiIp() As String
        Try
            For Each Ip In Dns.GetHostAddresses(Dns.GetHostName())
                If Ip.AddressFamily = AddressFamily.InterNetwork Then Return Ip.ToString
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' The addresses that receive the inventory documents (TALNORIOEmail, one row).
    Public Sub CrearTablaEmail()
        Conexion()
        Dim Sql As String = "IF OBJECT_ID (N'dbo.TALNORIOEmail', N'U') IS NULL
                 CREATE TABLE TALNORIOEmail(
                 IdEmail INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
                 Email   VARCHAR(60) DEFAULT('') NOT NULL,
                 CC1     VARCHAR(60) DEFAULT('') NOT NULL,
                 CC2     VARCHAR(60) DEFAULT('') NOT NULL,
                 CO1     VARCHAR(60) DEFAULT('') NOT NULL,
                 CO2     VARCHAR(60) DEFAULT('') NOT NULL)"
        Dim consulta As New SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Function MostrarEmail() As DataTable
        Dim dt As New DataTable
        Try
            Conexion()
            Dim da As New SqlDataAdapter("SELECT TOP 1 Email,CC1,CC2,CO1,CO2 FROM TALNORIOEmail ORDER BY IdEmail", cnn)
            da.Fill(dt)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
        Return dt
    End Function

    Public Sub MostrarConfEmailSaint()
        EmailSaint = New ConfEmail
        Try
            Conexion()
            Dim cmd As New SqlCommand("SELECT TOP 1 SMTPUsuario,SMTPClave,SMTPPuerto,SMTPHost,SMTPTitulo,SMTPSSL FROM SACONF", cnn)
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                EmailSaint.Email = dr("SMTPUsuario").ToString.Trim
                EmailSaint.Password = dr("SMTPClave").ToString
                EmailSaint.Puerto = dr("SMTPPuerto").ToString.Trim
                EmailSaint.Host = dr("SMTPHost").ToString.Trim
                EmailSaint.Titulo = dr("SMTPTitulo").ToString.Trim
                EmailSaint.Ssl = dr("SMTPSSL").ToString = "1"
            End If
            dr.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Configuración de Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ' "1" when Correo is one valid address, else the reason.
    Public Function ValidarCampo_Mail(ByVal Correo As String) As String
        If Correo Like "*?@?*.?*" AndAlso Not Correo Like "*[ ;,]*" AndAlso Not Correo Like "*@*@*" Then Return "1"
        Return "La dirección de correo """ & Correo & """ no es válida"
    End Function

    ''' <summary>
    ''' Sends a message through the host's mail account (EmailSaint). Para, CC and CCO may hold
    ''' several addresses separated by ";" or ","; empty parts are skipped. RespCorreo is "1" when
    ''' the message was sent, else the error.
    ''' </summary>
    Public Sub Enviar_Correo(ByVal Para As String, ByVal CC As String, ByVal CCO As String, ByVal Asunto As String,
                             ByVal Cuerpo As String, ByVal RutaAdjunto As String)
        Try
            Using Mensaje As New MailMessage
                Mensaje.From = New MailAddress(EmailSaint.Email, EmailSaint.Titulo)
                For Each Direc In Split(Replace(Para, ",", ";"), ";")
                    If Direc.Trim <> "" Then Mensaje.To.Add(Direc.Trim)
                Next
                For Each Direc In Split(Replace(CC, ",", ";"), ";")
                    If Direc.Trim <> "" Then Mensaje.CC.Add(Direc.Trim)
                Next
                For Each Direc In Split(Replace(CCO, ",", ";"), ";")
                    If Direc.Trim <> "" Then Mensaje.Bcc.Add(Direc.Trim)
                Next
                Mensaje.Subject = Asunto
                Mensaje.Body = Cuerpo
                If RutaAdjunto <> "" Then Mensaje.Attachments.Add(New Attachment(RutaAdjunto) With {.Name = IO.Path.GetFileName(Replace(RutaAdjunto, "\", "/"))})
                Using Cliente As New SmtpClient(EmailSaint.Host, CInt(EmailSaint.Puerto))
                    Cliente.EnableSsl = EmailSaint.Ssl
                    Cliente.Credentials = New NetworkCredential(EmailSaint.Email, EmailSaint.Password)
                    Cliente.Send(Mensaje)
                End Using
            End Using
            RespCorreo = "1"
        Catch ex As Exception
            RespCorreo = ex.Message
        End Try
    End Sub

    ' Tells the licensed company (Api_Email, from ConsultarApiSaint) of this station's installation.
    Public Sub Enviar_Correo_Installer()
        MostrarConfEmailSaint()
        If EmailSaint.Host = "" Or ValidarCampo_Mail(Api_Email) <> "1" Then Exit Sub
        Enviar_Correo(Api_Email, "", "", "Instalación de TALNORIO " & IdVersion,
                      "TALNORIO " & IdVersion & " quedó instalado el " & Format(Now, "dd/MM/yyyy HH:mm") & vbCrLf &
                      "Empresa: " & My.Settings.EmpAct & " (" & Api_DescripEmp & ", " & Api_Rif & ")" & vbCrLf &
                      "Estación: " & Estacion & "  IP: " & MiIp(), "")
    End Sub
End Module
