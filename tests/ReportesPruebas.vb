Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Exercises the add-on's report outputs end to end against the demo company. Tests seed dispatches
''' and an inventory adjustment with SQL, open the report forms, answer their dialogs automatically,
''' and read back what each output produced. Screen output comes from the viewer grid, PDFs are read
''' as Windows-1252 text so literal strings can be matched, and print jobs are found under the temp
''' PrnReports folder. Mail is checked through the files in CarpetaCorreos. Every test starts with
''' Preparar, and form handlers are registered with AlAbrir before the action that opens the form
''' runs.
''' </summary>
Public Class ReportesPruebas
    Inherits PruebaUI

    ' The add-on installed on the demo company (Servidor sets the report engine's connection, as Form1
    ' does) and the host's mail account on the local SMTP server.
    Private Shared Sub Preparar()
        Instalado()
        ' Preparar also runs in the Finally of the mail-dialog test, so it restores the SMTP host
        ' and port that test breaks.
        Consultar("UPDATE SACONF SET SMTPHost='127.0.0.1', SMTPPuerto=" & Correo())
    End Sub

    ' A dispatch (TipoDoc E: partial delivery, D: load guide) of two lines of invoice 00000001.
    Private Shared Function Despachar(NumeroD As String, Optional TipoDoc As String = "E") As String
        ' The IF NOT EXISTS guard makes the seed repeatable: a second call with the same NumeroD
        ' inserts nothing but still returns NumeroD. IDENT_CURRENT ties the invoice and item rows
        ' to the header just inserted. The first item has 10 invoiced, 4 delivered and 6 pending
        ' (10 − 4 = 6); the second has 1 of 1 delivered and 0 pending.
        Consultar("IF NOT EXISTS (SELECT * FROM TALNORIODespa WHERE NumeroD='" & NumeroD & "')
            BEGIN
            INSERT INTO TALNORIODespa (TipoDoc,NumeroD,Descrip,FechaD) VALUES ('" & TipoDoc & "','" & NumeroD & "','Entrega de productos',GETDATE())
            INSERT INTO TALNORIODespaFac (IdDesp,TipoDoc,NumeroD,TipoFac,NumeroF,Descrip) VALUES (IDENT_CURRENT('TALNORIODespa'),'" & TipoDoc & "','" & NumeroD & "','A','00000001','COLMADO LA ESQUINA')
            INSERT INTO TALNORIODespaFacItem (IdDesp,IdDespFac,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,NroLinea,CantFac,CantEnt,Saldo)
                VALUES (IDENT_CURRENT('TALNORIODespa'),IDENT_CURRENT('TALNORIODespaFac'),'" & TipoDoc & "','" & NumeroD & "','A','00000001','A001',1,10,4,6)
            INSERT INTO TALNORIODespaFacItem (IdDesp,IdDespFac,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,NroLinea,CantFac,CantEnt,Saldo)
                VALUES (IDENT_CURRENT('TALNORIODespa'),IDENT_CURRENT('TALNORIODespaFac'),'" & TipoDoc & "','" & NumeroD & "','A','00000001','B002',4,1,1,0)
            END")
        Return NumeroD
    End Function

    ' The text of a PDF the engine wrote (its page contents are not compressed).
    Private Shared Function TextoPdf(Bytes As Byte()) As String
        ' Code page 1252 turns each byte into one character, so the binary parts of the file don't
        ' stop the text from being read and literal strings stay searchable.
        Return Encoding.GetEncoding(1252).GetString(Bytes)
    End Function

    ' The newest message received for Asunto and the text of its PDF attachment.
    Friend Shared Function Recibido(Asunto As String, ByRef Pdf As String) As String
        ' Files are tried newest first by write time, so when several messages share a subject the
        ' latest one wins.
        For Each Archivo In Directory.GetFiles(CarpetaCorreos).OrderByDescending(Function(A) File.GetLastWriteTime(A))
            Dim Texto As String = File.ReadAllText(Archivo)
            ' The subject is escaped so dots match literally, and a partial match is enough, which
            ' lets callers pass a prefix such as "Inventario Fisico al".
            If Not Regex.IsMatch(Texto, "Subject: " & Regex.Escape(Asunto)) Then Continue For
            ' This takes the base64 block after the blank line that follows a filename= header.
            ' Line breaks are in the character class so a wrapped body is captured whole, and
            ' FromBase64String skips that whitespace.
            Dim Adjunto = Regex.Match(Texto, "filename=[^\r\n]*\r?\n\r?\n([A-Za-z0-9+/=\r\n]+)")
            ' With no attachment, Pdf becomes empty rather than throwing, so the caller's PDF
            ' assert is what fails.
            Pdf = If(Adjunto.Success, TextoPdf(Convert.FromBase64String(Adjunto.Groups(1).Value)), "")
            Return Texto
        Next
        Throw New Exception("No llegó el correo " & Asunto)
    End Function

    ' Answers the next file or print dialog of Mono (a CommonDialog form titled Titulo) with Save/OK.
    Private Shared Sub Aceptar(Titulo As String)
        ' This is a WinForms timer, so Tick runs on the UI thread while the modal dialog's message
        ' loop pumps. It polls every 100 ms because the dialog only appears once the next report
        ' call opens it.
        Dim Reloj As New Timer With {.Interval = 100}
        Dim Mirar As EventHandler =
            Sub(S, E)
                ' ToList copies OpenForms first, because clicking a button can close a form while
                ' the loop is running.
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If F.Text <> Titulo OrElse Not F.Visible Then Continue For
                    ' Stopping the timer at the first visible form with this title means each
                    ' Aceptar call answers one dialog.
                    Reloj.Stop()
                    ' The search is depth first with an explicit stack, because the Save button
                    ' may be nested inside panels.
                    Dim Pila As New Stack(Of Control)(F.Controls.Cast(Of Control))
                    Do While Pila.Count > 0
                        Dim C = Pila.Pop()
                        ' Ampersands are removed so a mnemonic caption such as "&Save" still
                        ' matches.
                        If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = "Save" Then CType(C, Button).PerformClick() : Exit Sub
                        For Each H As Control In C.Controls : Pila.Push(H) : Next
                    Loop
                    ' Dialogs without a Save button, such as Print, are ended by setting
                    ' DialogResult to OK.
                    F.DialogResult = DialogResult.OK
                Next
            End Sub
        AddHandler Reloj.Tick, Mirar
        Reloj.Start()
    End Sub

    ' The newest print job the engine spooled since Desde.
    Private Shared Function Impreso(Desde As Date) As String
        ' PDFs are searched in every subfolder of the spool folder.
        Dim Cola As String = Path.Combine(Path.GetTempPath(), "PrnReports")
        ' Only files written at or after Desde count, and after ordering by write time the last
        ' one is the newest. CuatroSalidas sets Desde one second before it starts, so a job
        ' written in that same second still qualifies.
        Dim Trabajo = Directory.GetFiles(Cola, "*.pdf", SearchOption.AllDirectories).Select(Function(A) New FileInfo(A)) _
            .Where(Function(A) A.LastWriteTime >= Desde).OrderBy(Function(A) A.LastWriteTime).LastOrDefault()
        ' A null here means nothing was spooled in that window.
        Assert.NotNull(Trabajo)
        Return TextoPdf(File.ReadAllBytes(Trabajo.FullName))
    End Function


    ' An inventory adjustment (Q) of one product, as the host keeps it.
    Private Shared Sub Ajuste()
        ' This is guarded like Despachar, so it inserts once. The line records a count of 95
        ' against 100 in stock before.
        Consultar("IF NOT EXISTS (SELECT * FROM SAOPEI WHERE TipoOpI='Q' AND NumeroD='AJ000001')
            BEGIN
            INSERT INTO SAOPEI (CodSucu,TipoOpI,NumeroD,CodUsua,CodUbic,UsoMat,FechaE) VALUES ('00000','Q','AJ000001','ADMIN','01','CONTEO',GETDATE())
            INSERT INTO SAITEMOPI (CodSucu,TipoOpI,NumeroD,NroLinea,CodItem,CodUbic,Descrip1,Cantidad,ExistAnt)
                VALUES ('00000','Q','AJ000001',1,'A001','01','ARROZ SELECTO 5 LB',95,100)
            END")
    End Sub

    ' Once an output box of type T opens from Abrir: screen, PDF (saved as Archivo where the file
    ' dialog is), printer, and e-mail to Para (started by Correo); each must carry Texto.
    Private Shared Sub CuatroSalidas(Of T As Form)(Abrir As Action, Antes As Action(Of T), Correo As Action(Of T), Archivo As String, Para As String, Texto As String)
        Dim Desde As Date = Now.AddSeconds(-1)
        Dim Pantalla As New List(Of String)
        Dim Caja As T = Nothing
        Dim Guardado As String = ""
        ' The viewer handler flattens every cell of every row into Pantalla, so Texto may appear
        ' in any column, and then closes the viewer.
        AlAbrir(Of PrnReports.VisorReporte)(Sub(V)
                                                 For Each R As DataGridViewRow In V.Grilla.Rows
                                                     Pantalla.AddRange(R.Cells.Cast(Of DataGridViewCell).Select(Function(C) CStr(C.Value)))
                                                 Next
                                                 V.Close()
                                             End Sub)
        ' The outputs run in a fixed order. Aceptar is armed before each call that opens a dialog
        ' (Save As for the PDF, Print for the printer), because that dialog blocks the call that
        ' opened it. The chosen path is read afterwards, by reflection, from the non-public
        ' SaveFileDialog1 property.
        AlAbrir(Of T)(Sub(F)
                          Caja = F
                          If Antes IsNot Nothing Then Antes(F)
                          ' CObj makes these calls late-bound, so T only needs members with these
                          ' names.
                          CObj(F).ReportPantalla()
                          Aceptar("Save As")
                          CObj(F).ReportPdf()
                          Guardado = CType(GetType(T).GetProperty("SaveFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F), SaveFileDialog).FileName
                          Aceptar("Print")
                          CObj(F).ReportImprimir()
                          Correo(F)
                      End Sub)
        ' The mail form gets the recipient and sends, and then the output box captured in Caja is
        ' closed.
        AlAbrir(Of ReportesEmail)(Sub(F)
                                      F.TextBox1.Text = Para
                                      F.Button1.PerformClick()
                                      Caja.Close()
                                  End Sub)
        ' Avisos is what Mensajes returns for the Abrir run, and it must hold both the creation
        ' notice and the sent notice.
        Dim Avisos = Mensajes(Abrir)
        Assert.Contains("Documento Creado Satisfactoriamente", Avisos)
        Assert.Contains("Correo enviado", Avisos)
        Assert.Contains(Texto, Pantalla)
        Assert.Equal(Archivo, Path.GetFileName(Guardado))
        ' In PDF content, strings are written inside parentheses, so matching "(" & Texto & ")"
        ' looks for the drawn text itself.
        Assert.Contains("(" & Texto & ")", TextoPdf(File.ReadAllBytes(Guardado)))
        Assert.Contains("(" & Texto & ")", Impreso(Desde))
        Dim Pdf As String = Nothing
        ' The subject searched is the file name without its extension: "Factura Nro 00000002.pdf"
        ' gives "Factura Nro 00000002".
        Assert.Contains("To: " & Para, Recibido(Path.GetFileNameWithoutExtension(Archivo), Pdf))
        Assert.Contains("(" & Texto & ")", Pdf)
    End Sub

    ''' <summary>
    ''' Shows a partial delivery on screen, then mails it, and checks the recipients and the PDF
    ''' contents.
    ''' </summary>
    <Fact>
    Public Sub LaEntregaParcialSeVeEnPantallaYSeEnviaPorCorreoConSuPdf()
        Preparar()
        Dim Nro As String = Despachar("PR000001")
        Dim Lbl As Label = Nothing
        Dim Filas As New List(Of String)
        ' Filas collects only the Codigo column, expecting the two items Despachar seeded.
        AlAbrir(Of PrnReports.VisorReporte)(Sub(V)
                                                 Filas.AddRange(V.Grilla.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("Codigo").Value)))
                                                 V.Close()
                                             End Sub)
        EnUI(Sub()
                 Lbl = New Label
                 Despacho.VerPantalla = 1
                 Despacho.Ver_Report_Pantalla_Despacho("Entrega Parcial", Nro, "E", Lbl)
             End Sub)
        Assert.Equal({"A001", "B002"}, Filas)
        Assert.Equal("Reporte Cerrado...", Lbl.Text)

        ' The third address typed into TextBox3 must show up in the message, while the To address
        ' is expected to be the one for customer C001.
        AlAbrir(Of ReportesEmail)(Sub(F)
                                      F.TextBox3.Text = "archivo@empresademo.local"
                                      F.Button1.PerformClick()
                                  End Sub)
        Dim Avisos = Mensajes(Sub()
                                  Clientes.CodClie = "C001"
                                  Despacho.EnvEmail = 1
                                  Despacho.EnviarCorreo_Despacho("Entrega Parcial", Nro, "E", Lbl)
                              End Sub)
        Assert.Equal({"Correo enviado"}, Avisos)
        Dim Pdf As String = Nothing
        Dim Mensaje As String = Recibido("Entrega Parcial Nro " & Nro, Pdf)
        Assert.Contains("To: colmado@clientes.local", Mensaje)
        Assert.Contains("filename=""Entrega Parcial Nro " & Nro & ".pdf""", Mensaje)
        Assert.Contains("archivo@empresademo.local", Mensaje)
        Assert.StartsWith("%PDF", Pdf)
        Assert.Contains("(ARROZ SELECTO 5 LB)", Pdf)
        Assert.Contains("(REFRESCO DE COLA 2 L)", Pdf)
    End Sub

    <Fact>
    Public Sub LaFacturaCargadaEnForm7SaleALasCuatroSalidas()
        Preparar()
        ' OnDoubleClick is protected, so it is invoked by reflection on Label5 to stand in for the
        ' double-click that opens ReportesTip1 for invoice 00000002.
        CuatroSalidas(Of ReportesTip1)(Sub()
                                           Formas.Form7.Show()
                                           Formas.Form7.TextBox1.Text = "00000002"
                                           Formas.Form7.FiltrarDoc()
                                           GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                               .Invoke(Formas.Form7.Label5, {EventArgs.Empty})
                                           Formas.Form7.Dispose()
                                       End Sub, Nothing,
                                       Sub(T) T.BackgroundWorker1.RunWorkerAsync(),
                                       "Factura Nro 00000002.pdf", "compras@elsol.local", "AGUA PURIFICADA 20 L")
    End Sub

    <Fact>
    Public Sub UnAjusteDeInventarioSaleALasCuatroSalidas()
        Preparar()
        Ajuste()
        ' Antes selects the AJ000001 row in MultiData before any output runs; First throws if the
        ' seeded adjustment is not listed.
        CuatroSalidas(Of ReportesTip2)(Sub() Formas.ReportesTip2.ShowDialog(),
                                       Sub(T) T.MultiData.CurrentCell = T.MultiData.Rows.Cast(Of DataGridViewRow) _
                                               .First(Function(R) CStr(R.Cells("NumeroD").Value) = "AJ000001").Cells("NumeroD"),
                                       Sub(T) T.BackgroundWorker1.RunWorkerAsync(),
                                       "Ajuste de Inventario Nro AJ000001.pdf", "almacen@empresademo.local", "ARROZ SELECTO 5 LB")
    End Sub

    <Fact>
    Public Sub UnRangoDeDespachosConsolidadoSaleALasCuatroSalidas()
        Preparar()
        ' Report settings are shared fields set before the form opens. The range runs from
        ' GC000001 to GC000002, which gives the file name "Guia de carga Nro
        ' GC000001_a_GC000002.pdf". RadioButton2 is checked, and the text expected is Consolidado.
        Reportes.RepNombre = "Guia de carga"
        Reportes.RepTipoDoc = "D"
        Reportes.RepNumeroD_D = Despachar("GC000001", "D")
        Reportes.RepNumeroD_H = Despachar("GC000002", "D")
        CuatroSalidas(Of ReportesTip3)(Sub() Formas.ReportesTip3.ShowDialog(),
                                       Sub(T) T.RadioButton2.Checked = True,
                                       Sub(T) T.BackgroundWorker1.RunWorkerAsync(),
                                       "Guia de carga Nro GC000001_a_GC000002.pdf", "chofer@empresademo.local", "Consolidado")
    End Sub

    <Fact>
    Public Sub LosOchoFormatosInstaladosCorrenYLaEntregaDetallaOConsolida()
        Preparar()
        Dim Nro As String = Despachar("PR000003")
        Dim Salida As String = Path.Combine(Path.GetTempPath(), "formato.pdf")
        ' All eight formats write to the same Salida path, and each is checked only for a PDF
        ' header.
        For Each Nombre In {"Entrega Parcial", "Entrega Parcial Carta", "Guia de carga", "Historico de Entregas", "Historico de Entregas Carta",
                            "Ajuste de inventario TALNORIO", "Doc Inventario Espera TALNORIO", "Toma de Inventario TALNORIO"}
            ' Parameters go in as parallel comma-separated lists of names, quoted values and
            ' operators; here both flags are True.
            Reportes.ImprimirRPT("0", Nombre, Salida, "1", ":SiDetalle,:SiConsolidado", "'True','True'", "=,=", "PDF")
            Assert.StartsWith("%PDF", TextoPdf(File.ReadAllBytes(Salida)))
        Next
        ' Filas runs Entrega Parcial for this dispatch and returns every parenthesized 00000001 or
        ' Consolidado in the output, in order.
        Dim Filas = Function(Det As Boolean, Con As Boolean) As String()
                        Reportes.ImprimirRPT("0", "Entrega Parcial", Salida, "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD",
                                             "'" & Det & "','" & Con & "','E','" & Nro & "'", "=,=,=,=", "PDF")
                        Return Regex.Matches(TextoPdf(File.ReadAllBytes(Salida)), "\((00000001|Consolidado)\)").Cast(Of Match).Select(Function(M) M.Groups(1).Value).ToArray()
                    End Function
        ' With no detail and no consolidation, the invoice number appears twice. With
        ' consolidation, Consolidado appears twice instead. With both flags set there are four
        ' hits in all.
        Assert.Equal({"00000001", "00000001"}, Filas(False, False))
        Assert.Equal({"Consolidado", "Consolidado"}, Filas(False, True))
        Assert.Equal(4, Filas(True, True).Length)
        Assert.Equal(4, Consultar("SELECT * FROM SAREPTABLAS WHERE Tabla LIKE 'TALNORIODespa%'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ElAjusteDeInventarioSeEnviaALosCorreosDeLaEmpresa()
        Preparar()
        Ajuste()
        ' Setting CO1 adds a third address, which must appear last in X-RcptTo after the two
        ' already configured.
        Consultar("UPDATE TALNORIOEmail SET CO1='auditoria@empresademo.local'")
        Dim Lbl As Label = Nothing
        Dim Resultado As String = Nothing
        EnUI(Sub()
                 Lbl = New Label
                 Resultado = InventFisico.EnviarCorreoInventario("Ajuste de inventario TALNORIO", "AJ000001", "Q", Lbl)
             End Sub)
        ' An empty return together with the success label is how the send reports that it worked.
        Assert.Equal("", Resultado)
        Assert.Equal("Email Enviado Con exito . . .", Lbl.Text)
        Dim Pdf As String = Nothing
        Dim Mensaje As String = Recibido("Inventario Fisico al", Pdf)
        Assert.Contains("To: inventario@empresademo.local", Mensaje)
        Assert.Contains("X-RcptTo: inventario@empresademo.local, gerencia@empresademo.local, auditoria@empresademo.local", Mensaje)
        Assert.Contains("(ARROZ SELECTO 5 LB)", Pdf)
    End Sub

    <Fact>
    Public Sub LaInstalacionAvisaALaEmpresaLicenciada()
        Preparar()
        ' A valid address sets RespCorreo to "1". The later address has no @, and RespCorreo is
        ' reset first so that an unchanged "" shows nothing was sent.
        ApiSaintWeb.Api_Email = "licencias@cliente.local"
        Email_Installer.Enviar_Correo_Installer()
        Assert.Equal("1", RespCorreo)
        ApiSaintWeb.Api_Email = "sin-arroba"
        RespCorreo = ""
        Email_Installer.Enviar_Correo_Installer()
        Assert.Equal("", RespCorreo)
        ' The last mail file that mentions licencias@ must be addressed to it, which confirms the
        ' first send arrived.
        Assert.Contains("To: licencias@cliente.local", File.ReadAllText(Directory.GetFiles(CarpetaCorreos).Last(Function(A) File.ReadAllText(A).Contains("licencias@"))))
    End Sub

    <Fact>
    Public Sub ElDialogoDeCorreoPideCuentaYDireccionesValidasYMuestraElFalloDelServidor()
        Preparar()
        Assert.Equal("1", ValidarCampo_Mail("ana.diaz@empresa.com.do"))
        ' The invalid cases are empty, no @, no dot in the domain, a space, two addresses and two
        ' @ signs.
        For Each Mala In {"", "ana", "ana@empresa", "ana diaz@empresa.com", "a@b.com;c@d.com", "a@b@c.com"}
            Assert.NotEqual("1", ValidarCampo_Mail(Mala))
        Next
        ' A small file at RutaPrimerDoc gives the mail dialog an attachment to send.
        Reportes.RutaPrimerDoc = Path.Combine(Path.GetTempPath(), "adjunto.pdf")
        File.WriteAllText(Reportes.RutaPrimerDoc, "%PDF-1.4")
        ' Enviar fills To and CC and clicks send, then closes the dialog if validation left it
        ' open, so ShowDialog returns and the notices can be checked.
        Dim Enviar = Function(Para As String, CC As String) As List(Of String)
                         AlAbrir(Of ReportesEmail)(Sub(F)
                                                       F.TextBox1.Text = Para
                                                       F.TextBox2.Text = CC
                                                       F.Button1.PerformClick()
                                                       If F.Visible Then F.Close()
                                                   End Sub)
                         Return Mensajes(Sub() Formas.ReportesEmail.ShowDialog())
                     End Function
        Assert.Equal({"La dirección de correo ""mal"" no es válida"}, Enviar("ana@empresa.com", "mal"))
        Assert.Equal({"Indique el destinatario"}, Enviar(" ", ""))
        ' Finally runs Preparar to restore the SMTP settings even when an assert fails.
        Try
            ' Port 1 makes the send fail, so exactly one notice must come back and it must not be
            ' the success one.
            Consultar("UPDATE SACONF SET SMTPPuerto=1")
            Dim Fallo = Enviar("ana@empresa.com", "")
            Assert.Equal(1, Fallo.Count)
            Assert.NotEqual("Correo enviado", Fallo(0))
            Assert.NotEqual("1", RespCorreo)
            ' With an empty host, the dialog must report that no mail account is configured.
            Consultar("UPDATE SACONF SET SMTPHost=''")
            Assert.Equal({"La empresa no tiene configurada una cuenta de correo"}, Enviar("ana@empresa.com", ""))
        Finally
            Preparar()
        End Try
    End Sub

End Class
