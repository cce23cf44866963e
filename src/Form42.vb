' Downloads a zip archive from a URL held in application settings, extracts the text entry whose
' name matches the DGII_RNC pattern to the path in ApiDGII.RutaArchRNC, and then deletes the
' archive. Button1 starts CargarWebTXT_RNC, which copies the response in chunks while updating
' TEXTO1, the progress bar and PictureBox1. When it finishes, that method reports success only if
' the target file exists. ActualizarArchivoDGII_RNC does the same download and extraction without
' any UI feedback. The form can be dragged by Label1 using the cursor offset saved on mouse-down,
' and PictureBox4 closes it.
Imports System.IO
Imports System.IO.Compression
Imports System.Net

Public Class Form42
    ''' <summary>
    ''' Cursor offset inside Label1 at mouse-down, used to keep the grab point under the cursor
    ''' while dragging.
    ''' </summary>
    Dim ex As Integer
    Dim ey As Integer
    Dim Arrastre As Boolean
    ''' <summary>
    ''' The progress bar and picture box stay hidden until a download starts, and CargarWebTXT_RNC
    ''' hides them again on completion or error.
    ''' </summary>
    Private Sub Form42_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ProgressBar1.Visible = False
        PictureBox1.Visible = False
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click


        CargarWebTXT_RNC(ProgressBar1, TEXTO1)

    End Sub


    Sub ActualizarArchivoDGII_RNC()
        ' Sets the protocol for the whole process, so it also applies to any later
        ' ServicePointManager connection.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        My.Computer.FileSystem.CreateDirectory(Conex.Directorio)

        Dim Archivo As String = "C:\SOLDANEX\DGII_RNC.zip"
        Dim ArchivoDestino As String = ApiDGII.RutaArchRNC

        ' A leftover archive is removed first because DownloadFile without the overwrite argument
        ' fails when the file already exists.
        If System.IO.File.Exists(Archivo) Then System.IO.File.Delete(Archivo)

        My.Computer.Network.DownloadFile(My.Settings.UrlArchivoRNC, Archivo)

        Using MiZip As ZipArchive = ZipFile.OpenRead(Archivo)
            For Each Entrada As ZipArchiveEntry In MiZip.Entries

                ' Every matching entry is extracted with no early exit, so when several entries
                ' match, the last one replaces the earlier ones.
                If UCase(Entrada.Name) Like "*DGII_RNC*.TXT*" Then
                    ' ExtractToFile without the overwrite flag fails on an existing file, so the
                    ' old copy is deleted first.
                    If System.IO.File.Exists(ArchivoDestino) Then System.IO.File.Delete(ArchivoDestino)
                    Entrada.ExtractToFile(ArchivoDestino)
                End If

            Next
        End Using

        ' This step runs only if extraction did not throw; otherwise the zip stays on disk.
        If System.IO.File.Exists(Archivo) Then System.IO.File.Delete(Archivo)
    End Sub

    Sub CargarWebTXT_RNC(ByRef ProgressBar As ProgressBar, TEXTO1 As Label)
        Try
            Button1.Visible = False
            ProgressBar.Visible = True
            PictureBox1.Visible = True

            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            Dim url As New Uri(My.Settings.UrlArchivoRNC)
            Dim Archivo As String = "C:\SOLDANEX\DGII_RNC.zip"
            Dim ArchivoDestino As String = ApiDGII.RutaArchRNC

            ' Total sets both the buffer size and the progress scale, and the maximum is 5 above
            ' it, so the bar stops just short of full.
            Dim Total As Integer = 6000
            ProgressBar.Maximum = Total + 5
            ProgressBar.Minimum = 0
            Dim Req As WebRequest = WebRequest.Create(url)
            Req.Method = "GET"

            If System.IO.File.Exists(Archivo) Then System.IO.File.Delete(Archivo)
            My.Computer.FileSystem.CreateDirectory("C:\DMX")

            Using Resp As HttpWebResponse = Req.GetResponse()
                Using FlujoEntrada As Stream = Resp.GetResponseStream()
                    Using FlujoSalida As New FileStream(Archivo, FileMode.Create)

                        ' VB array bounds are inclusive, so this holds 6001 bytes.
                        Dim buff As Byte() = New Byte(Total) {}
                        Dim c As Integer = 0
                        Dim Leido As Long = 0
                        Do
                            ' The loop runs on the UI thread, so explicit Refresh calls are the
                            ' only repaint. Because the text is set after the refresh, the visible
                            ' byte count lags by one chunk.
                            PictureBox1.Refresh()
                            TEXTO1.Refresh()
                            TEXTO1.Text = Leido & "Byte  Descargando archivo espere un momento por favor. . ."
                            ' Read returns 0 at end of stream, so the last pass writes nothing and
                            ' the loop condition ends it.
                            c = FlujoEntrada.Read(buff, 0, buff.Length)
                            FlujoSalida.Write(buff, 0, c)
                            Leido += c

                            ' The bar shows the running total scaled to Total when the server
                            ' reports the length; it is set to Total once the copy ends.
                            If Resp.ContentLength > 0 Then
                                ' For example, with ContentLength 12000000 and Leido 3000000, the
                                ' value is 3000000*6000\12000000 = 1500. Leido is a Long, so the
                                ' product cannot overflow an Integer.
                                ProgressBar.Value = CInt(Math.Min(Leido * Total \ Resp.ContentLength, Total))
                            End If
                        Loop While c <> 0

                        FlujoEntrada.Close()
                        FlujoSalida.Flush()
                        FlujoSalida.Close()
                        TEXTO1.Refresh()
                        TEXTO1.Text = "100% de descarga Completada. . ."
                        ProgressBar.Value = Total
                    End Using
                    FlujoEntrada.Close()
                End Using
                Resp.Close()
            End Using


            TEXTO1.Refresh()
            TEXTO1.Text &= vbNewLine & "Abriendo archivo descargado. . ."
            Using MiZip As ZipArchive = ZipFile.OpenRead(Archivo)
                For Each Entrada As ZipArchiveEntry In MiZip.Entries
                    Dim Nombre As String = Entrada.Name

                    ' UCase makes the match case-insensitive, so "dgii_rnc.txt" matches. Exit For
                    ' then limits extraction to the first matching entry.
                    If UCase(Nombre) Like "*DGII_RNC*.TXT*" Then
                        If System.IO.File.Exists(ArchivoDestino) Then System.IO.File.Delete(ArchivoDestino)

                        Entrada.ExtractToFile(ArchivoDestino)

                        TEXTO1.Refresh()
                        TEXTO1.Text &= vbNewLine & "Copiando archivo. . ." & Nombre

                        Exit For
                    End If

                Next
            End Using

            ' Success is judged only by whether the target file exists at this point.
            If System.IO.File.Exists(ArchivoDestino) Then
                TEXTO1.Refresh()
                TEXTO1.Text &= vbNewLine & "Tarea finalizada con éxito. . ."
            Else
                TEXTO1.Refresh()
                TEXTO1.Text &= vbNewLine & "La tarea no se pudo completar intente de nuevo. . ."
            End If

            If System.IO.File.Exists(Archivo) Then System.IO.File.Delete(Archivo)

            Button1.Visible = True
            ProgressBar.Visible = False
            PictureBox1.Visible = False

        Catch ex As Exception
            TEXTO1.Text = "Error descargando archivo DGII. . ." & vbNewLine & ex.Message
            Button1.Visible = True
            ProgressBar1.Visible = False
            PictureBox1.Visible = False
        End Try
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub

    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre = True Then
            ' The screen cursor position minus the form location and the press offset is passed to
            ' PointToScreen, which adds the client area's screen origin.
            Location = Me.PointToScreen(New Point(MousePosition.X - Location.X - ex, MousePosition.Y - Location.Y - ey))
        End If
    End Sub
End Class
