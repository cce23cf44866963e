' Lets the user output one stored report to the screen, a chosen PDF file, a printer or an email
' attachment. Every output goes through ImprimirRPT with the same three filter fields, built from
' the shared RepNroUnico, RepNumeroD and RepTipoFac values; only the destination and mode change.
' The email path runs on BackgroundWorker1. ReportCorreo locks the buttons and writes the PDF, and
' RunWorkerCompleted unlocks them and opens ReportesEmail.
Imports System.IO
Public Class ReportesTip1

    Private Sub ReportesTip1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CheckForIllegalCrossThreadCalls = False
        ' Panel2 stays hidden until ReportCorreo shows it during email generation.
        Panel2.Visible = False

    End Sub

    Public Sub ReportPantalla()
        ' Field names, quoted values and operators pair up by comma position; for example, values
        ' 15, A7 and F give "'15','A7','F'" matched with "=,=,=".
        Call ImprimirRPT("0", RepNombre, "Pantalla", "1", "NroUnico,NumeroD,TipoFac", "'" + RepNroUnico + "','" + RepNumeroD + "','" + RepTipoFac + "'", "=,=,=", "Screen")
    End Sub

    Public Sub ReportPdf()

        With SaveFileDialog1
            ' For example, RepNombre "Factura" and RepNumeroD "120" suggest "Factura Nro 120.pdf".
            .FileName = RepNombre + " Nro " + RepNumeroD + ".pdf"
            .Filter = "All files (*.PDF*)|*.PDF*"
        End With

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim ruta As String
            ruta = SaveFileDialog1.FileName
            Call ImprimirRPT("0", RepNombre, ruta, "1", "NroUnico,NumeroD,TipoFac", "'" + RepNroUnico + "','" + RepNumeroD + "','" + RepTipoFac + "'", "=,=,=", "PDF")
            ' Shown only after ImprimirRPT returns, and only when the dialog was confirmed.
            MsgBox("Documento Creado Satisfactoriamente", MsgBoxStyle.Information)
        End If

    End Sub

    Public Sub ReportCorreo()
        ' ReportCorreo runs on the worker thread, so Invoke moves these control changes to the
        ' form's thread and waits for them to finish.
        Me.Invoke(New MethodInvoker(Sub()
                                        Panel2.Visible = True
                                        Btn_Email.Enabled = False
                                        Btn_Pantalla.Enabled = False
                                        Btn_Imprimir.Enabled = False
                                        Btn_Pdf.Enabled = False
                                        PictureBox4.Enabled = False
                                    End Sub))

        ' CreateDirectory does nothing if the folder already exists; old PDFs are then deleted so
        ' the folder holds only this report's file.
        My.Computer.FileSystem.CreateDirectory(RutReportEmail)
        Dim files = IO.Directory.GetFiles(RutReportEmail, "*.pdf")
        For Each _file In files
            File.Delete(_file)
        Next
        ' The path is built by plain concatenation, so RutReportEmail must end with a separator;
        ' RutaPrimerDoc keeps the path for the email step.
        RutaPrimerDoc = RutReportEmail + RepNombre + " Nro " + RepNumeroD + ".pdf"
        Call ImprimirRPT("0", RepNombre, RutaPrimerDoc, "1", "NroUnico,NumeroD,TipoFac", "'" + RepNroUnico + "','" + RepNumeroD + "','" + RepTipoFac + "'", "=,=,=", "PDF")

    End Sub

    Public Sub ReportImprimir()

        With PrintDialog1
            .AllowSomePages = True
            .PrintToFile = True
        End With

        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            NombreImp = PrintDialog1.PrinterSettings.PrinterName
            CantCopia = PrintDialog1.PrinterSettings.Copies
            ' The selected printer name is the destination, and the dialog's copy count is passed
            ' as text.
            Call ImprimirRPT("0", RepNombre, NombreImp, CStr(CantCopia), "NroUnico,NumeroD,TipoFac", "'" + RepNroUnico + "','" + RepNumeroD + "','" + RepTipoFac + "'", "=,=,=", "Printer")
        End If

    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub Btn_Email_Click(sender As Object, e As EventArgs) Handles Btn_Email.Click
        ' Ignores clicks while a previous email run is still working.
        If BackgroundWorker1.IsBusy Then Return
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Btn_Pantalla_Click(sender As Object, e As EventArgs) Handles Btn_Pantalla.Click
        ReportPantalla()
    End Sub

    Private Sub Btn_Imprimir_Click(sender As Object, e As EventArgs) Handles Btn_Imprimir.Click
        ReportImprimir()
    End Sub

    Private Sub Btn_Pdf_Click(sender As Object, e As EventArgs) Handles Btn_Pdf.Click
        ReportPdf()
    End Sub

    Private Sub Btn_Email_MouseLeave(sender As Object, e As EventArgs) Handles Btn_Email.MouseLeave
        Btn_Email.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Btn_Email_MouseMove(sender As Object, e As MouseEventArgs) Handles Btn_Email.MouseMove
        Btn_Email.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Btn_Pantalla_MouseLeave(sender As Object, e As EventArgs) Handles Btn_Pantalla.MouseLeave
        Btn_Pantalla.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Btn_Pantalla_MouseMove(sender As Object, e As MouseEventArgs) Handles Btn_Pantalla.MouseMove
        Btn_Pantalla.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Btn_Imprimir_MouseLeave(sender As Object, e As EventArgs) Handles Btn_Imprimir.MouseLeave
        Btn_Imprimir.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Btn_Imprimir_MouseMove(sender As Object, e As MouseEventArgs) Handles Btn_Imprimir.MouseMove
        Btn_Imprimir.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Btn_Pdf_MouseLeave(sender As Object, e As EventArgs) Handles Btn_Pdf.MouseLeave
        Btn_Pdf.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Btn_Pdf_MouseMove(sender As Object, e As MouseEventArgs) Handles Btn_Pdf.MouseMove
        Btn_Pdf.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ReportCorreo()
    End Sub

    ''' <summary>
    ''' Runs on the form's thread after DoWork ends, so the controls are restored whether or not
    ''' generation failed.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Panel2.Visible = False
        Btn_Email.Enabled = True
        Btn_Pantalla.Enabled = True
        Btn_Imprimir.Enabled = True
        Btn_Pdf.Enabled = True
        PictureBox4.Enabled = True
        MultiCorreo = ""

        ' An exception thrown inside ReportCorreo arrives here; it is reported and the email
        ' dialog is skipped.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            Return
        End If

        ' The email form opens modally with the PDF already written to RutaPrimerDoc.
        ReportesEmail.ShowDialog()
        ReportesEmail.Close()
    End Sub
End Class
