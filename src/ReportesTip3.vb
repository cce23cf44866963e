Imports System.IO
Public Class ReportesTip3
    ''' <summary>
    ''' Det and Con are filled by Config from the two radio buttons; they are concatenated into the
    ''' report values as the text True or False.
    ''' </summary>
    Dim Det, Con As Boolean
    ''' <summary>
    ''' NroD1 and NroD2 are the lower and upper bounds of the document-number range sent to every
    ''' report call.
    ''' </summary>
    Dim NroD1, NroD2 As String
    Private Sub ReportesTip3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        Panel2.Visible = False
        ' The range and labels are prefilled from values left in the shared Reportes and Despacho
        ' members, and both labels start with the same description.
        TextBox1.Text = Reportes.RepNumeroD_D
        TextBox2.Text = Reportes.RepNumeroD_H
        Label1.Text = Despacho.Descripcion
        Label2.Text = Despacho.Descripcion
    End Sub
    ''' <summary>
    ''' Copies the current form state into the fields; every output path calls it just before
    ''' ImprimirRPT, so the report uses what the form shows at that moment.
    ''' </summary>
    Sub Config()
        Det = RadioButton1.Checked
        Con = RadioButton2.Checked
        NroD1 = TextBox1.Text
        NroD2 = TextBox2.Text
    End Sub
    Sub ReportPantalla()
        Config()
        ' The names, quoted values and operators line up by position, five each; NumeroD appears
        ' twice so the range is NroD1 <= NumeroD <= NroD2, e.g. 100 and 105 give values
        ' 'True','False',type,'100','105' with >= and <= on the last two.
        Reportes.ImprimirRPT("0", Reportes.RepNombre, "Pantalla", "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD,NumeroD", "'" & Det & "','" & Con & "','" & Reportes.RepTipoDoc & "','" & NroD1 & "','" & NroD2 & "'", "=,=,=,>=,<=", "Screen")
    End Sub
    Sub ReportPdf()
        Dim NomDoc As String
        Dim nombre As String = ""
        NomDoc = TextBox1.Text
        ' The file name shows one number when both boxes match, e.g. "Nro 100", or a span when
        ' they differ, e.g. "Nro 100_a_105".
        If TextBox1.Text <> TextBox2.Text Then
            NomDoc = TextBox1.Text & "_a_" & TextBox2.Text
        End If
        With SaveFileDialog1
            .FileName = Reportes.RepNombre & " Nro " & NomDoc & ".pdf"
            .Filter = "All files (*.PDF*)|*.PDF*"
        End With
        ' Config runs only after the user confirms, so a cancelled dialog changes no state and
        ' produces no file.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Config()
            nombre = SaveFileDialog1.FileName
            Reportes.ImprimirRPT("0", Reportes.RepNombre, nombre, "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD,NumeroD", "'" & Det & "','" & Con & "','" & Reportes.RepTipoDoc & "','" & NroD1 & "','" & NroD2 & "'", "=,=,=,>=,<=", "PDF")
            ' The success message appears after ImprimirRPT returns.
            MsgBox("Documento Creado Satisfactoriamente", MsgBoxStyle.Information)
        End If
    End Sub
    ''' <summary>
    ''' Runs on the BackgroundWorker thread from DoWork; all control access goes through Me.Invoke,
    ''' which waits for the UI thread to finish each block before continuing.
    ''' </summary>
    Sub ReportCorreo()
        Me.Invoke(New MethodInvoker(Sub()
                                        Panel2.Visible = True
                                        Btn_Email.Enabled = False
                                        Btn_Pantalla.Enabled = False
                                        Btn_Imprimir.Enabled = False
                                        Btn_Pdf.Enabled = False
                                        PictureBox4.Enabled = False
                                    End Sub))

        ' The folder is created if needed and any PDFs already in it are deleted, so the only PDF
        ' left there is the one this run writes.
        My.Computer.FileSystem.CreateDirectory(Reportes.RutReportEmail)
        Dim TxtLogin() As String = IO.Directory.GetFiles(Reportes.RutReportEmail, "*.pdf")
        For Each G As String In TxtLogin
            File.Delete(G)
        Next
        Dim NomDoc As String = ""
        ' Config and the name are built inside Invoke because they read controls; NomDoc is
        ' assigned there and is ready on return because Invoke blocks until the block has run.
        Me.Invoke(New MethodInvoker(Sub()
                                        Config()
                                        NomDoc = TextBox1.Text
                                        If TextBox1.Text <> TextBox2.Text Then
                                            NomDoc = TextBox1.Text & "_a_" & TextBox2.Text
                                        End If
                                    End Sub))
        ' The folder path is joined with no separator, so RutReportEmail must already end with one
        ' for the file to be written inside it; the full path is kept in Reportes.RutaPrimerDoc
        ' for other code to read.
        Reportes.RutaPrimerDoc = Reportes.RutReportEmail & Reportes.RepNombre & " Nro " & NomDoc & ".pdf"
        Reportes.ImprimirRPT("0", Reportes.RepNombre, Reportes.RutaPrimerDoc, "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD,NumeroD", "'" & Det & "','" & Con & "','" & Reportes.RepTipoDoc & "','" & NroD1 & "','" & NroD2 & "'", "=,=,=,>=,<=", "PDF")

    End Sub
    Sub ReportImprimir()
        With PrintDialog1
            .AllowSomePages = True
            .PrintToFile = True
        End With
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            Config()
            ' The chosen printer name and copy count are stored in shared Reportes fields, and the
            ' copy count is passed to ImprimirRPT as text.
            Reportes.NombreImp = PrintDialog1.PrinterSettings.PrinterName
            Reportes.CantCopia = PrintDialog1.PrinterSettings.Copies
            Reportes.ImprimirRPT("0", Reportes.RepNombre, Reportes.NombreImp, CStr(Reportes.CantCopia), ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD,NumeroD", "'" & Det & "','" & Con & "','" & Reportes.RepTipoDoc & "','" & NroD1 & "','" & NroD2 & "'", "=,=,=,>=,<=", "Printer")
        End If
    End Sub
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub Btn_Email_Click(sender As Object, e As EventArgs) Handles Btn_Email.Click
        ' The IsBusy check makes a click during a running export do nothing instead of starting
        ' the worker a second time.
        If BackgroundWorker1.IsBusy Then Exit Sub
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

    ''' <summary>
    ''' The four buttons each show a single border while the mouse is over them and none once it
    ''' leaves.
    ''' </summary>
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
    ''' Runs on the UI thread after ReportCorreo ends; controls are re-enabled whether or not it
    ''' failed, and on error the message is shown and the email form is not opened.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Panel2.Visible = False
        Btn_Email.Enabled = True
        Btn_Pantalla.Enabled = True
        Btn_Imprimir.Enabled = True
        Btn_Pdf.Enabled = True
        PictureBox4.Enabled = True
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' MultiCorreo is cleared before the email form opens.
        Email_Installer.MultiCorreo = ""
        My.Forms.ReportesEmail.ShowDialog()
        My.Forms.ReportesEmail.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The search form reports its choice through ControlZ.NumeroD and Despacho.Descripcion; an
        ' empty NumeroD means nothing was picked and the box is left as it was.
        My.Forms.ReportesBusq.ShowDialog()
        My.Forms.ReportesBusq.Close()
        If ControlZ.NumeroD <> "" Then
            TextBox1.Text = ControlZ.NumeroD
            Label1.Text = Despacho.Descripcion
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        My.Forms.ReportesBusq.ShowDialog()
        My.Forms.ReportesBusq.Close()
        If ControlZ.NumeroD <> "" Then
            TextBox2.Text = ControlZ.NumeroD
            Label2.Text = Despacho.Descripcion
        End If
    End Sub
    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
        Dim strid As String
        ' An asterisk typed by the user becomes the % wildcard, e.g. "12*" is sent as "12%", and
        ' the first matching row replaces the typed text with its full NumeroD and description.
        strid = Replace(TextBox1.Text, "*", "%")
        If TextBox1.Text <> "" Then
            Dim con As DataTable
            Dim TipoR As String = "D"
            con = Despacho.MostrarDespacho(TipoR, "", strid, "", "", "")
            If con.Rows.Count > 0 Then
                TextBox1.Text = con.Rows(0).Item("NumeroD").ToString
                Label1.Text = con.Rows(0).Item("Descrip").ToString
                ' An empty upper bound is filled with the lower one, so a single lookup gives a
                ' one-document range.
                If TextBox2.Text = "" Then
                    TextBox2.Text = TextBox1.Text
                    Label2.Text = Label1.Text
                End If
            Else
                ' A value with no match is cleared along with its label rather than kept.
                TextBox1.Text = ""
                Label1.Text = ""
            End If
        Else
            TextBox1.Text = ""
            Label1.Text = ""
        End If
    End Sub
    Private Sub TextBox2_LostFocus(sender As Object, e As EventArgs) Handles TextBox2.LostFocus
        Dim strid As String
        strid = Replace(TextBox2.Text, "*", "%")
        If TextBox2.Text <> "" Then
            Dim con As DataTable
            Dim TipoR As String = "D"
            con = Despacho.MostrarDespacho(TipoR, "", strid, "", "", "")
            If con.Rows.Count > 0 Then
                TextBox2.Text = con.Rows(0).Item("NumeroD").ToString
                Label2.Text = con.Rows(0).Item("Descrip").ToString
            Else
                TextBox2.Text = ""
                Label2.Text = ""
            End If
        Else
            TextBox2.Text = ""
            Label2.Text = ""
        End If
        ' After its own lookup, an empty upper bound falls back to the lower bound and its label.
        If TextBox2.Text = "" And TextBox1.Text <> "" Then
            TextBox2.Text = TextBox1.Text
            Label2.Text = Label1.Text
        End If
    End Sub
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter is swallowed and moves focus on, which fires LostFocus and so runs the lookup;
        ' from the second box it goes to the screen button.
        If (Asc(e.KeyChar) = Keys.Return) Then
            e.Handled = True
            TextBox2.Focus()
        End If
    End Sub
    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        If (Asc(e.KeyChar) = Keys.Return) Then
            e.Handled = True
            Btn_Pantalla.Focus()
        End If
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Emptying a box also clears its label, so a stale description never stays next to a blank
        ' number.
        If TextBox1.Text = "" Then
            Label1.Text = ""
        End If
    End Sub
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text = "" Then
            Label2.Text = ""
        End If
    End Sub

End Class
