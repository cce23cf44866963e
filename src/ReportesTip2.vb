Imports System.Globalization
''' <summary>
''' Lists inventory operation documents filtered by type, description and date range. Selecting a
''' grid row fills shared Reportes and ControlZ fields, and the output methods read those fields to
''' send the chosen document to screen, printer, PDF or email.
''' </summary>
Public Class ReportesTip2
    ''' <summary>
    ''' Cursor offset inside Label1 captured on MouseDown; while Arrastre is True, MouseMove uses it
    ''' to drag the form.
    ''' </summary>
    Dim ex, ey As Integer
    Dim Arrastre As Boolean
    ''' <summary>
    ''' Report layout names for each operation type, resolved once at load; CurrentCellChanged
    ''' copies one of them into Reportes.RepNombre according to the row's TipoOpi code.
    ''' </summary>
    Dim NomFormatoAJU As String
    Dim NomFormatoCAR As String
    Dim NomFormatoDES As String
    Dim NomFormatoTRA As String

    ''' <summary>
    ''' Unlike the other four names, this one is fixed here instead of looked up through
    ''' Reportes.VerNombRepAsig.
    ''' </summary>
    Dim NomFormatoESP As String


    ''' <summary>
    ''' Permission result kept as text: "0" routes deletion through the Form80 dialog and a level
    ''' check, "1" deletes directly, and any other value makes the delete button do nothing.
    ''' </summary>
    Dim PuedeBorrar As String
    ''' <summary>
    ''' Built on the first CellFormatting call and reused for every later cell, so no new Font is
    ''' created per cell.
    ''' </summary>
    Dim FuenteCelda As Font

    Private Sub ReportesTip2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Utilitarios.Configuracion_Regional_Personalizado()
        Control.CheckForIllegalCrossThreadCalls = False
        ' Format fixes the day to 01, giving the first day of the current month; the string is
        ' turned back into a Date under the culture set just above, where the day comes first.
        DateTimePicker1.Value = Format(Now(), "01/MM/yyyy")
        PuedeBorrar = Permisologia.VerPermisoModuloSaint("Borrar documentos en espera", My.Settings.CodNivl)
        NomFormatoAJU = Reportes.VerNombRepAsig("Ajuste de inventario")
        NomFormatoCAR = Reportes.VerNombRepAsig("Cargo de inventario")
        NomFormatoDES = Reportes.VerNombRepAsig("Descargo de inventario")
        NomFormatoTRA = Reportes.VerNombRepAsig("Traslado de inventario")
        NomFormatoESP = "Doc Inventario Espera TALNORIO"

        ' Must run before BuscarFiltro, which reads ComboBox1.SelectedValue and would fail with no
        ' data source bound.
        CargarComboTipoFac()
        BuscarFiltro()
    End Sub

    Public Sub BuscarFiltro()
        ' Only the date part is used, as yyyyMMdd text; for example, 5 March of a year becomes
        ' that year followed by 0305.
        Dim FDesde As String = DateTimePicker1.Value.Date.ToString("yyyyMMdd")
        Dim FHasta As String = DateTimePicker2.Value.Date.ToString("yyyyMMdd")
        ControlZ.TipoOpi = ComboBox1.SelectedValue.ToString
        ' Lets users type * as a wildcard; "tor*ni" is passed on as "tor%ni".
        Dim Descrip As String = Replace(TextBox1.Text, "*", "%")

        MultiData.DataSource = OperInventario.MostrarSAOPEI(ControlZ.TipoOpi, Descrip, "", FDesde, FHasta)

        ' Runs after every rebind because replacing the DataSource regenerates the columns and
        ' drops earlier headers, widths and visibility.
        CargarMultiData()
    End Sub
    Public Sub CargarComboTipoFac()
        Dim dt As New DataTable
        dt.Columns.Add("TipoOpi")
        dt.Columns.Add("Descrip")

        Dim Row As DataRow
        Row = dt.NewRow()
        ' Quote-comma separators are embedded so that, inside one outer pair of single quotes, the
        ' value forms the list 'O','P','Q','R','N'; every other row holds a single code.
        Row("TipoOpi") = "O','P','Q','R','N"
        Row("Descrip") = "TODOS"
        dt.Rows.Add(Row)

        Row = dt.NewRow()
        Row("TipoOpi") = "O"
        Row("Descrip") = "Cargos"
        dt.Rows.Add(Row)

        Row = dt.NewRow()
        Row("TipoOpi") = "P"
        Row("Descrip") = "Descargos"
        dt.Rows.Add(Row)

        Row = dt.NewRow()
        Row("TipoOpi") = "Q"
        Row("Descrip") = "Ajustes"
        dt.Rows.Add(Row)

        Row = dt.NewRow()
        Row("TipoOpi") = "N"
        Row("Descrip") = "Traslados"
        dt.Rows.Add(Row)

        Row = dt.NewRow()
        Row("TipoOpi") = "R"
        Row("Descrip") = "Documentos en espera"
        dt.Rows.Add(Row)


        ComboBox1.DataSource = dt
        ComboBox1.ValueMember = "TipoOpi"
        ComboBox1.DisplayMember = "Descrip"
        ComboBox1.Text = "TODOS"

    End Sub
    Public Sub CargarMultiData()
        ' Assumes the result set has these columns by name; a missing one throws here.
        MultiData.Columns("Doc").HeaderText = "Tipo"
        MultiData.Columns("NumeroD").HeaderText = "Nro Documento"
        MultiData.Columns("Descrip").HeaderText = "Descripción"
        MultiData.Columns("DesUsua").HeaderText = "Usuario"
        MultiData.Columns("FechaE").HeaderText = "Emisión"

        ' Hides everything except the five listed columns, but hidden columns such as TipoOpi and
        ' NroUnico stay in the grid because the delete and selection handlers read them.
        For Each columns As DataGridViewColumn In MultiData.Columns
            Select Case columns.Name.ToString
                Case "Doc", "NumeroD", "Descrip", "FechaE", "DesUsua"
                    columns.Visible = True
                Case Else
                    columns.Visible = False
            End Select
        Next
        MultiData.Columns("Doc").Width = 50
        MultiData.Columns("NumeroD").Width = 80
        MultiData.Columns("Descrip").Width = 350
        MultiData.Columns("DesUsua").Width = 260
        MultiData.Columns("FechaE").Width = 120

    End Sub
    Private Sub MultiData_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles MultiData.CellFormatting
        ' Keeps the first cell's font family and forces size 8 regular for all cells.
        If FuenteCelda Is Nothing Then FuenteCelda = New Font(e.CellStyle.Font.Name, 8, FontStyle.Regular)
        e.CellStyle.Font = FuenteCelda

    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Character 13 is Enter; marking it handled stops the default key behaviour before
        ' searching.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            BuscarFiltro()
        End If
    End Sub


    Private Sub DateTimePicker1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateTimePicker1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            ' Moves to the end date first, so pressing Enter steps from start date to end date
            ' while refreshing the list.
            DateTimePicker2.Focus()
            BuscarFiltro()
        End If
    End Sub

    Private Sub DateTimePicker2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateTimePicker2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            BuscarFiltro()
        End If
    End Sub


    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    Private Sub Btn_Borrar_Click(sender As Object, e As EventArgs) Handles Btn_Borrar.Click
        If MultiData.Rows.Count > 0 Then
            Dim Numero, Tipo As String
            Numero = "" : Tipo = ""
            ' On the "0" path, Form80 is shown modally and the check then reads Usuarios.CodNivl
            ' and ConAcceso as they stand after the dialog closes; only level 1 or 2 with
            ' ConAcceso 1 may delete.
            If PuedeBorrar = "0" Then

                Form80.ShowDialog()
                Form80.Close()
                If (Usuarios.CodNivl = 1 Or Usuarios.CodNivl = 2) And Usuarios.ConAcceso = 1 Then
                    ' Only selected rows whose TipoOpi is "R" are deleted; rows of any other type
                    ' are skipped without a message.
                    For i As Integer = 0 To MultiData.SelectedRows.Count - 1
                        Dim fila As DataGridViewRow = MultiData.SelectedRows(i)
                        Numero = fila.Cells("NumeroD").FormattedValue
                        Tipo = fila.Cells("TipoOpi").FormattedValue
                        If Tipo = "R" Then
                            InventFisico.BorrarSAOPEI(Tipo, Numero)

                        End If

                    Next
                    ' Reloads the grid so deleted documents disappear from the list.
                    BuscarFiltro()
                Else
                    MsgBox("Usted no tiene acceso a eliminar documentos!!!", MsgBoxStyle.Exclamation)
                End If

            Else

                ' The "1" path deletes with no dialog or level check.
                If PuedeBorrar = "1" Then
                    For i As Integer = 0 To MultiData.SelectedRows.Count - 1
                        Dim fila As DataGridViewRow = MultiData.SelectedRows(i)
                        Numero = fila.Cells("NumeroD").FormattedValue
                        Tipo = fila.Cells("TipoOpi").FormattedValue
                        If Tipo = "R" Then


                            InventFisico.BorrarSAOPEI(Tipo, Numero)

                        End If

                    Next
                    BuscarFiltro()
                End If

            End If

        End If
    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ' Visibility is set after BuscarFiltro, so the filter choice overrides whatever the
        ' rebinding set through CurrentCellChanged: the button shows only when the filter is
        ' exactly "R".
        ControlZ.TipoOpi = ComboBox1.SelectedValue.ToString
        BuscarFiltro()
        If ControlZ.TipoOpi = "R" Then
            Btn_Borrar.Visible = True
        Else
            Btn_Borrar.Visible = False
        End If
        TextBox1.Text = ""
        TextBox1.Focus()
    End Sub

    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        If MultiData.Rows.Count > 0 Then

            Dim CurrentRow As DataGridViewRow = MultiData.CurrentRow
            If CurrentRow IsNot Nothing Then

                ' These shared values drive ReportPantalla, ReportPdf, ReportImprimir and
                ' ReportCorreo. A TipoOpi outside O, P, Q, N and R leaves RepNombre as it was.
                Reportes.RepNroUnico = CurrentRow.Cells("NroUnico").FormattedValue
                Reportes.RepNumeroD = CurrentRow.Cells("NumeroD").FormattedValue
                ControlZ.TipoDoc = CurrentRow.Cells("TipoOpi").FormattedValue


                If ControlZ.TipoDoc = "O" Then
                    Reportes.RepNombre = NomFormatoCAR

                ElseIf ControlZ.TipoDoc = "P" Then

                    Reportes.RepNombre = NomFormatoDES
                ElseIf ControlZ.TipoDoc = "Q" Then

                    Reportes.RepNombre = NomFormatoAJU
                ElseIf ControlZ.TipoDoc = "N" Then

                    Reportes.RepNombre = NomFormatoTRA
                ElseIf ControlZ.TipoDoc = "R" Then

                    Reportes.RepNombre = NomFormatoESP
                End If

                If ControlZ.TipoDoc = "R" Then
                    Btn_Borrar.Visible = True
                Else
                    Btn_Borrar.Visible = False
                End If

            
            End If
        End If

    End Sub
    Public Sub ReportPantalla()

        ' Field list, value list and operator list match by position: with NroUnico 57 and NumeroD
        ' 000123 the values read '57','000123', each compared with =.
        Reportes.ImprimirRPT("0", Reportes.RepNombre, "Pantalla", "1", "NroUnico,NumeroD", "'" & Reportes.RepNroUnico & "','" & Reportes.RepNumeroD & "'", "=,=", "Screen")


    End Sub
    Public Sub ReportPdf()

        With SaveFileDialog1
            ' Suggests a name built from the report name and number, for example "<RepNombre> Nro
            ' 000123.pdf".
            .FileName = Reportes.RepNombre & " Nro " & Reportes.RepNumeroD & ".pdf"
            .Filter = "All files (*.PDF*)|*.PDF*"
        End With

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim Ruta = SaveFileDialog1.FileName
            Reportes.ImprimirRPT("0", Reportes.RepNombre, Ruta, "1", "NroUnico,NumeroD", "'" & Reportes.RepNroUnico & "','" & Reportes.RepNumeroD & "'", "=,=", "PDF")

            ' Shown once ImprimirRPT returns; no result from that call is checked here.
            MsgBox("Documento Creado Satisfactoriamente", MsgBoxStyle.Information)

        End If

    End Sub
    Public Sub ReportCorreo()
        ' ReportCorreo runs on the BackgroundWorker thread from DoWork, so control changes are
        ' marshalled to the UI thread through Invoke; RunWorkerCompleted enables them again.
        Me.Invoke(New MethodInvoker(Sub()
                                        Btn_Email.Enabled = False
                                        Btn_Pantalla.Enabled = False
                                        Btn_Imprimir.Enabled = False
                                        Btn_Pdf.Enabled = False
                                        PictureBox4.Enabled = False
                                        Btn_Borrar.Enabled = False
                                        MultiData.Enabled = False
                                        PictureBox1.Enabled = False
                                        ComboBox1.Enabled = False
                                        TextBox1.Enabled = False
                                        DateTimePicker1.Enabled = False
                                        DateTimePicker2.Enabled = False
                                        Label1.Enabled = False
                                    End Sub))

        ' CreateDirectory does not fail when the folder already exists; every PDF in it is then
        ' deleted so only the document generated below is left there.
        My.Computer.FileSystem.CreateDirectory(Reportes.RutReportEmail)

        Dim Archivos As String() = System.IO.Directory.GetFiles(Reportes.RutReportEmail, "*.pdf")

        For i As Integer = 0 To Archivos.Length - 1
            System.IO.File.Delete(Archivos(i))   'elimina los contenidos 
        Next

        ' The folder path is joined by plain concatenation, so RutReportEmail must already end
        ' with a path separator.
        Reportes.RutaPrimerDoc = Reportes.RutReportEmail & Reportes.RepNombre & " Nro " & Reportes.RepNumeroD & ".pdf"
        Reportes.ImprimirRPT("0", Reportes.RepNombre, Reportes.RutaPrimerDoc, "1", "NroUnico,NumeroD", "'" & Reportes.RepNroUnico & "','" & Reportes.RepNumeroD & "'", "=,=", "PDF")

    End Sub

    Public Sub ReportImprimir()

        With PrintDialog1
            .AllowSomePages = True
            .PrintToFile = True
        End With

        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Reportes.NombreImp = PrintDialog1.PrinterSettings.PrinterName
            ' The printer name and copy count come from the dialog and are also stored in the
            ' shared Reportes fields.
            Reportes.CantCopia = PrintDialog1.PrinterSettings.Copies
            Reportes.ImprimirRPT("0", Reportes.RepNombre, Reportes.NombreImp, Reportes.CantCopia, "NroUnico,NumeroD", "'" & Reportes.RepNroUnico & "','" & Reportes.RepNumeroD & "'", "=,=", "Printer")
        End If

    End Sub
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        BuscarFiltro()
    End Sub
    Private Sub Btn_Email_Click(sender As Object, e As EventArgs) Handles Btn_Email.Click
        ' RunWorkerAsync throws if the worker is still running, so a repeated click is ignored
        ' instead.
        If BackgroundWorker1.IsBusy Then Exit Sub
        If MultiData.Rows.Count > 0 Then
            Panel2.Visible = True
            ' Refresh paints the progress panel before the worker starts.
            Panel2.Refresh()
            BackgroundWorker1.RunWorkerAsync()
        End If

    End Sub


    Private Sub Btn_Pantalla_Click(sender As Object, e As EventArgs) Handles Btn_Pantalla.Click

        If MultiData.Rows.Count > 0 Then
            ReportPantalla()
        End If

    End Sub

    Private Sub Btn_Imprimir_Click(sender As Object, e As EventArgs) Handles Btn_Imprimir.Click

        If MultiData.Rows.Count > 0 Then
            ReportImprimir()
        End If

    End Sub

    Private Sub Btn_Pdf_Click(sender As Object, e As EventArgs) Handles Btn_Pdf.Click
        If MultiData.Rows.Count > 0 Then
            ReportPdf()
        End If
    End Sub

    ''' <summary>
    ''' The MouseLeave/MouseMove pairs below give each button a single border only while the pointer
    ''' is over it.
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

    Private Sub Btn_Borrar_MouseLeave(sender As Object, e As EventArgs) Handles Btn_Borrar.MouseLeave
        Btn_Borrar.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Btn_Borrar_MouseMove(sender As Object, e As MouseEventArgs) Handles Btn_Borrar.MouseMove
        Btn_Borrar.BorderStyle = BorderStyle.FixedSingle
    End Sub
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ReportCorreo()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Controls are enabled again before the error check, so the form stays
    ''' usable after a failure. On success, ReportesEmail opens modally with MultiCorreo preset to
    ''' the user's address, and MultiCorreo is cleared afterwards.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Panel2.Visible = False
        Btn_Email.Enabled = True
        Btn_Pantalla.Enabled = True
        Btn_Imprimir.Enabled = True
        Btn_Pdf.Enabled = True
        Btn_Borrar.Enabled = True
        PictureBox4.Enabled = True
        MultiData.Enabled = True
        PictureBox1.Enabled = True
        ComboBox1.Enabled = True
        TextBox1.Enabled = True
        DateTimePicker1.Enabled = True
        DateTimePicker2.Enabled = True
        Label1.Enabled = True
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            Exit Sub
        End If
        Email_Installer.MultiCorreo = My.Settings.EmailUsua
        ReportesEmail.ShowDialog()
        ReportesEmail.Close()
        Email_Installer.MultiCorreo = ""

    End Sub

    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        ' Drag starts on Label1 and stops on MouseUp.
        Arrastre = True
    End Sub

    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre Then
            ' With the form and its client area at (100,100), the cursor at (250,130) and ex, ey
            ' at (20,10), the point is (130,20). PointToScreen turns it into (230,120), keeping
            ' the grabbed spot under the cursor.
            Me.Location = Me.PointToScreen(New System.Drawing.Point(Control.MousePosition.X - Location.X - ex, Control.MousePosition.Y - Location.Y - ey))
        End If
    End Sub
End Class
