Imports System.Reflection

''' <summary>
''' Entrega parcial (Form7) y sus diálogos (Form13, Form14, Form32, Form12, Form17) sobre la empresa
''' de demostración, con el usuario ADMIN (nivel 1). Las pruebas que no usan los documentos de la
''' empresa trabajan sobre copias propias de la factura A 00000001.
''' </summary>
Public Class DespachoPruebas
    Inherits PruebaUI

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test case, so this runs before each test.
    ''' It puts the session in the ADMIN user with level 1 and applies the configuration through
    ''' EnUI, as every form access in these tests does.
    ''' </summary>
    Sub New()
        Instalado()
        With TALNORIO.My.MySettings.Default
            .CodUsua = "ADMIN" : .CodNivl = "1"
        End With
        EnUI(Sub() Configuracion.ModificarConfig(1, 1, 0, 1, 0))
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row of the query. It assumes at least one row: a query
    ''' that matches nothing throws from Rows(0) instead of returning Nothing.
    ''' </summary>
    Private Function Valor(Sql As String) As Object
        Return Consultar(Sql).Rows(0)(0)
    End Function

    ''' <summary>Copia la factura A 00000001 (cuatro líneas, nada entregado) como el documento dado.</summary>
    Private Sub Copiar(Tipo As String, Numero As String)
        ' Both inserts run in one batch and read from the source invoice A 00000001. Only the
        ' listed columns are copied, and FechaE takes the current date. The copy's status and
        ' delivered quantities are left to their column defaults. Tipo and Numero are pasted
        ' straight into the SQL text.
        Consultar("INSERT INTO SAFACT (TipoFac,NumeroD,CodClie,Descrip,Telef,CodVend,CodUsua,CodOper,CodUbic,FechaE,FechaV,MtoTotal,MtoTax,TGravable,Credito,TotalPrd)
                   SELECT '" & Tipo & "','" & Numero & "',CodClie,Descrip,Telef,CodVend,CodUsua,CodOper,CodUbic,GETDATE(),FechaV,MtoTotal,MtoTax,TGravable,Credito,TotalPrd
                   FROM SAFACT WHERE TipoFac='A' AND NumeroD='00000001'
                   INSERT INTO SAITEMFAC (TipoFac,NumeroD,NroLinea,CodItem,CodUbic,CodVend,Descrip1,Refere,Cantidad,EsUnid,Costo,Precio,PriceO,MtoTax,TotalItem,FechaE)
                   SELECT '" & Tipo & "','" & Numero & "',NroLinea,CodItem,CodUbic,CodVend,Descrip1,Refere,Cantidad,EsUnid,Costo,Precio,PriceO,MtoTax,TotalItem,GETDATE()
                   FROM SAITEMFAC WHERE TipoFac='A' AND NumeroD='00000001'")
    End Sub

    ''' <summary>Abre la entrega y carga el documento como Enter (o, con el tipo, como la búsqueda).</summary>
    Private Function Abrir(Numero As String, Optional Tipo As String = "") As Form7
        ' F is declared outside the lambda so the action can assign it and the function can return
        ' it after Mensajes has run.
        Dim F As Form7 = Nothing
        ' Mensajes runs the action and returns the texts of the messages shown during it.
        ' Assert.Empty therefore fails the test if opening or loading the document shows any
        ' message.
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form7
                                  F.Show()
                                  F.TextBox1.Text = Numero
                                  F.FiltrarDoc(Tipo)
                              End Sub))
        Return F
    End Function

    Private Sub Cerrar(F As Form)
        ' Disposing goes through EnUI like every other form access. The tests call this from
        ' Finally blocks, so a failed assertion does not leave the form open for the next test.
        EnUI(Sub() F.Dispose())
    End Sub

    Private Function Lineas(F As Form7) As DataTable
        ' The tests read and write the bound DataTable, not the grid cells, so they see the values
        ' the form keeps. The cast throws if the grid is bound to something other than a
        ' DataTable.
        Return CType(F.DataItem.DataSource, DataTable)
    End Function

    ''' <summary>Corre el manejador privado de un evento, como lo hace el evento.</summary>
    Private Sub Disparar(Objeto As Object, Metodo As String, Argumento As Object)
        ' The handler is looked up by its exact name among non-public instance methods, and Objeto
        ' itself is passed as the sender. If the name does not match, GetMethod returns Nothing
        ' and the Invoke call fails with a NullReferenceException.
        Objeto.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Objeto, {Objeto, Argumento})
    End Sub

    ''' <summary>Escribe una cantidad en la celda Cant de la fila, como en la grilla.</summary>
    Private Sub Teclear(F As Form7, Fila As Integer, Cantidad As String)
        ' The Cant cell must be current before BeginEdit, because BeginEdit opens the editor on
        ' the current cell. EditingControl exists only while that edit is open. EndEdit then
        ' commits the text through the grid's own parsing and validation, the same path as real
        ' typing.
        F.DataItem.CurrentCell = F.DataItem.Item("Cant", Fila)
        F.DataItem.BeginEdit(True)
        F.DataItem.EditingControl.Text = Cantidad
        F.DataItem.EndEdit()
    End Sub

    Private Sub Escanear(F As Form7, Codigo As String)
        F.TextBox2.Text = Codigo
        ' ChrW(13) is the Enter character, which a scanner sends after the code. The KeyPress
        ' handler receives it as if the key had been pressed in TextBox2.
        Disparar(F, "TextBox2_KeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>Pulsa Guardar; el diálogo Form13 se llena con la acción dada y se acepta.</summary>
    Private Function Guardar(F As Form7, Optional Dialogo As Action(Of Form13) = Nothing) As List(Of String)
        ' The handler is registered before the click because the click opens the dialog and waits
        ' on it. The optional action fills the dialog first, then Button1 accepts it.
        AlAbrir(Of Form13)(Sub(D)
                               If Dialogo IsNot Nothing Then Dialogo(D)
                               D.Button1.PerformClick()
                           End Sub)
        ' Callers assert either an empty list or the exact error text.
        Return Mensajes(Sub() F.Button1.PerformClick())
    End Function

    <Theory>
    <InlineData("C", "", "Nota de Entrega Nro")>
    <InlineData("A", "A", "Factura Nro")>
    Public Sub UnDocumentoSeEntregaEnDosPartes(Tipo As String, Elegido As String, Titulo As String)
        ' La factura A y la nota C de la empresa comparten el número 00000001: Enter carga la nota,
        ' la más reciente, y la búsqueda la del tipo elegido.
        Const Numero As String = "00000001"
        ' Donde selects the chosen document. Otro selects rows of the other type whose invoice
        ' number is the same, so the test can show that saving one document leaves the other
        ' alone.
        Dim Donde As String = " WHERE TipoFac='" & Tipo & "' AND NumeroD='" & Numero & "'"
        Dim Otro As String = " WHERE TipoFac<>'" & Tipo & "' AND NumeroF='" & Numero & "'"
        ' The baseline for the audit table. Two successful saves must add exactly two rows.
        Dim Auditoria As Integer = Valor("SELECT COUNT(*) FROM TALNORIOAudi")
        Dim DelOtro As Integer = Valor("SELECT COUNT(*) FROM TALNORIODespaFac" & Otro)
        Dim F = Abrir(Numero, Elegido)
        Try
            EnUI(Sub()
                     Assert.Equal(Titulo, F.Label12.Text)
                     ' Only the loaded document appears in the header grid, even though both types
                     ' share the number.
                     Assert.Equal(1, F.DataFac.Rows.Count)
                     ' Only one unit on the first line, so the first save is a partial delivery.
                     Teclear(F, 0, "1")
                 End Sub)
            Assert.Empty(Guardar(F))
            Assert.Equal("EP", Valor("SELECT StatusDesp FROM SAFACT" & Donde))
            Assert.Equal(1D, CDec(Valor("SELECT CantEnt FROM SAITEMFAC" & Donde & " AND NroLinea=1")))
            ' ControlZ.NumeroD holds the number of the delivery just saved. Exactly one delivery
            ' item is expected, because only one line had a quantity.
            Dim Primera As String = ControlZ.NumeroD
            Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM TALNORIODespaFacItem WHERE TipoDoc='E' AND NumeroD='" & Primera & "'")))

            EnUI(Sub()
                     ' A successful save empties the item grid, so the document is loaded again
                     ' and Button6 fills every remaining pending line.
                     Assert.Equal(0, F.DataItem.Rows.Count)
                     F.TextBox1.Text = Numero
                     F.FiltrarDoc(Elegido)
                     F.Button6.PerformClick()
                 End Sub)
            Assert.Empty(Guardar(F))
            Assert.Equal("ET", Valor("SELECT StatusDesp FROM SAFACT" & Donde))
            ' After the second save, no non-service line may still have CantEnt different from
            ' Cantidad or lack the complete flag.
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM SAITEMFAC" & Donde & " AND EsServ=0 AND (CantEnt<>Cantidad OR EntrCompleta<>1)")))
            ' Each save takes its own delivery number.
            Assert.NotEqual(Primera, ControlZ.NumeroD)
            Assert.Equal(Auditoria + 2, CInt(Valor("SELECT COUNT(*) FROM TALNORIOAudi")))
            Assert.Equal(DelOtro, CInt(Valor("SELECT COUNT(*) FROM TALNORIODespaFac" & Otro)))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub LaBusquedaListaLosPendientesYCargaElTipoElegido()
        ' Both types get the same number. The handler must pick the A row, and the test checks
        ' that Form7 loads that type and not the other one.
        Copiar("A", "PRU-BUSCA")
        Copiar("C", "PRU-BUSCA")
        Dim F As Form7 = Nothing
        Dim Estados As New List(Of String)
        ' The handler records the StatusDesp of every listed row, selects only the A copy and
        ' makes it current, then accepts with Button2.
        AlAbrir(Of Form14)(Sub(B)
                               For Each R As DataGridViewRow In B.MultiData.Rows
                                   Estados.Add(R.Cells("StatusDesp").Value.ToString)
                                   R.Selected = R.Cells("NumeroD").Value = "PRU-BUSCA" And R.Cells("TipoFac").Value = "A"
                                   If R.Selected Then B.MultiData.CurrentCell = R.Cells("NumeroD")
                               Next
                               B.Button2.PerformClick()
                           End Sub)
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form7
                                  F.Show()
                                  F.Button3.PerformClick()
                              End Sub))
        Try
            Assert.NotEmpty(Estados)
            ' The list must contain only documents with an empty status or a partial one.
            Assert.All(Estados, Sub(S) Assert.Contains(S, {"", "EP"}))
            EnUI(Sub()
                     Assert.Equal("PRU-BUSCA", F.Label5.Text)
                     Assert.Equal("Factura Nro", F.Label12.Text)
                     ' The copy has four lines, and all of them are loaded.
                     Assert.Equal(4, F.DataItem.Rows.Count)
                 End Sub)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub ElEscaneoSumaUnoHastaElPendiente()
        Copiar("A", "PRU-ESCANEO")
        Dim F = Abrir("PRU-ESCANEO")
        Try
            EnUI(Sub()
                     ' The first scan is expected to raise B002 to 1 and show an image in
                     ' PictureBox2.
                     Escanear(F, "7460000000022")
                     Assert.Equal(1D, CDec(Lineas(F).Select("CodItem='B002'")(0)("Cant")))
                     Assert.NotNull(F.PictureBox2.Image)
                     ' B002 has only one unit pending, so a second scan must leave Cant at 1 and
                     ' Saldo at 0.
                     Escanear(F, "7460000000022")
                     Assert.Equal(1D, CDec(Lineas(F).Select("CodItem='B002'")(0)("Cant")))
                     Assert.Equal(0D, CDec(Lineas(F).Select("CodItem='B002'")(0)("Saldo")))
                     ' Both ARZ5 and A001 are expected to land on the A001 line: 2 of its 10
                     ' pending, leaving Saldo 8 and CantEnt 2.
                     Escanear(F, "ARZ5")
                     Escanear(F, "A001")
                     Assert.Equal(2D, CDec(Lineas(F).Select("CodItem='A001'")(0)("Cant")))
                     Assert.Equal(8D, CDec(Lineas(F).Select("CodItem='A001'")(0)("Saldo")))
                     Assert.Equal(2D, CDec(Lineas(F).Select("CodItem='A001'")(0)("CantEnt")))
                     ' An unknown code changes nothing, so the total stays at 1 + 2 = 3.
                     Escanear(F, "NOEXISTE")
                     Assert.Equal(3D, Lineas(F).Rows.Cast(Of DataRow)().Sum(Function(R) CDec(R("Cant"))))
                 End Sub)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub LaCantidadTecleadaRespetaElPendienteUnSeparadorYLaDescripcion()
        Copiar("A", "PRU-TECLEO")
        ' Marking the first line as lot-tracked makes the form append the lot number to the line's
        ' description.
        Consultar("UPDATE SAITEMFAC SET DEsLote=1, NroLote='L-77' WHERE NumeroD='PRU-TECLEO' AND NroLinea=1")
        Dim F = Abrir("PRU-TECLEO")
        Try
            EnUI(Sub()
                     Dim Descrip As String = Lineas(F).Rows(0)("Descrip")
                     Assert.EndsWith("Nro de Lote: L-77", Descrip)
                     ' 11 is above the 10 pending, so the entry is rejected: Cant returns to 0 and
                     ' Saldo stays at 10.
                     Teclear(F, 0, "11")
                     Assert.Equal(0D, CDec(Lineas(F).Rows(0)("Cant")))
                     Assert.Equal(10D, CDec(Lineas(F).Rows(0)("Saldo")))
                     ' 4 is accepted: Saldo becomes 10 − 4 = 6, CantEnt becomes 4, and the
                     ' description is not rebuilt.
                     Teclear(F, 0, "4")
                     Assert.Equal(6D, CDec(Lineas(F).Rows(0)("Saldo")))
                     Assert.Equal(4D, CDec(Lineas(F).Rows(0)("CantEnt")))
                     Assert.Equal(Descrip, Lineas(F).Rows(0)("Descrip"))

                     ' ExDecimal = 1 lets this line take decimals, which is the case the key check
                     ' handles.
                     Lineas(F).Rows(0)("ExDecimal") = 1
                     F.DataItem.CurrentCell = F.DataItem.Item("Cant", 0)
                     F.DataItem.BeginEdit(True)
                     Dim Caja As TextBox = F.DataItem.EditingControl
                     Caja.Text = "1,5"
                     Dim Tecla As New KeyPressEventArgs("."c)
                     ' The editing text box is passed as the sender, because the handler works on
                     ' the text of the box that raised the key. With "1,5" already holding a
                     ' separator, a second one is swallowed (Handled becomes True).
                     F.GetType().GetMethod("Validar_Keypress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {Caja, Tecla})
                     Assert.True(Tecla.Handled)
                     ' With no separator yet, the dot is let through but rewritten to a comma, the
                     ' decimal separator the tests expect.
                     Caja.Text = "1"
                     Tecla = New KeyPressEventArgs("."c)
                     F.GetType().GetMethod("Validar_Keypress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {Caja, Tecla})
                     Assert.False(Tecla.Handled)
                     Assert.Equal(","c, Tecla.KeyChar)
                     ' CancelEdit discards the half-typed text so closing the form does not commit
                     ' it.
                     F.DataItem.CancelEdit()
                 End Sub)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub ValidarTodoLlenaLasLineasSinCantidad()
        Copiar("A", "PRU-TODO")
        Dim F = Abrir("PRU-TODO")
        Try
            EnUI(Sub()
                     ' The first line gets 3 of its 10, so it has to keep that value when the rest
                     ' is filled.
                     Teclear(F, 0, "3")
                     ' Button6 fills only the lines without a quantity, each with its full pending
                     ' amount. That gives Cant {3,1,2,1}, and only the first line keeps a balance
                     ' (10 − 3 = 7).
                     F.Button6.PerformClick()
                     Assert.Equal({3D, 1D, 2D, 1D}, Lineas(F).Rows.Cast(Of DataRow)().Select(Function(R) CDec(R("Cant"))).ToArray())
                     Assert.Equal({7D, 0D, 0D, 0D}, Lineas(F).Rows.Cast(Of DataRow)().Select(Function(R) CDec(R("Saldo"))).ToArray())
                     ' After filling, the current row is the last line, index 3.
                     Assert.Equal(3, F.DataItem.CurrentRow.Index)
                 End Sub)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub LosComentariosYLaFechaDelDialogoSeGuardanConLaEntrega()
        Copiar("A", "PRU-COMENT")
        Dim F = Abrir("PRU-COMENT")
        Try
            ' The first handler serves the first double-click: it writes FRAGIL and accepts with
            ' Button1.
            AlAbrir(Of Form32)(Sub(C)
                                   C.TextBox1.Text = "FRAGIL"
                                   C.Button1.PerformClick()
                               End Sub)
            ' DataGridViewCellEventArgs takes the column first, so this is column 2 of the first
            ' row.
            EnUI(Sub() Disparar(F, "DataItem_CellDoubleClick", New DataGridViewCellEventArgs(2, 0)))
            ' The second handler types OTRO but leaves through PictureBox1. The line's comment
            ' must stay FRAGIL, so that exit must not save.
            AlAbrir(Of Form32)(Sub(C)
                                   C.TextBox1.Text = "OTRO"
                                   Disparar(C, "PictureBox1_Click", EventArgs.Empty)
                               End Sub)
            EnUI(Sub()
                     Disparar(F, "DataItem_CellDoubleClick", New DataGridViewCellEventArgs(2, 0))
                     Assert.Equal("FRAGIL", Lineas(F).Rows(0)("Coment"))
                     Teclear(F, 0, "2")
                 End Sub)
            ' The dialog's date, operator and comment must end up in the delivery header. The line
            ' comment goes to its delivery item.
            Assert.Empty(Guardar(F, Sub(D)
                                        D.DateTimePicker1.Value = New Date(2031, 5, 20, 9, 30, 0)
                                        D.ComboBox1.SelectedValue = "INVENT"
                                        D.TextBox1.Text = "ENTREGA EN PORTON"
                                    End Sub))
            Dim Desp As DataRow = Consultar("SELECT * FROM TALNORIODespa WHERE TipoDoc='E' AND NumeroD='" & ControlZ.NumeroD & "'").Rows(0)
            Assert.Equal("ENTREGA EN PORTON", Desp("Coment"))
            Assert.Equal("INVENT", Desp("CodOper"))
            Assert.Equal(New Date(2031, 5, 20, 9, 30, 0), Desp("FechaD"))
            Assert.Equal("FRAGIL", Valor("SELECT Coment FROM TALNORIODespaFacItem WHERE NumeroF='PRU-COMENT'"))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub CadaFacturaDeLaEntregaGuardaSusLineasYSuEstado()
        ' Dos facturas en la cabecera: las líneas y el estado de la primera no van a la última.
        Copiar("A", "PRU-FAC1")
        Copiar("A", "PRU-FAC2")
        Dim F = Abrir("PRU-FAC1")
        Try
            EnUI(Sub()
                     ' The second copy is added to the header grid's table by importing its row,
                     ' so one delivery covers two invoices. Button6 then fills the lines of both.
                     CType(F.DataFac.DataSource, DataTable).ImportRow(MostrarSAFACT("", "A", "PRU-FAC2", "", "", "", "", "", "").Rows(0))
                     F.Button6.PerformClick()
                 End Sub)
            Assert.Empty(Guardar(F))
            ' The items of PRU-FAC1 must point to the header row of PRU-FAC1, not to the last
            ' invoice added. That row's status must be ET.
            Assert.Equal("PRU-FAC1", Valor("SELECT NumeroF FROM TALNORIODespaFac WHERE IdDespFac=(SELECT TOP 1 IdDespFac FROM TALNORIODespaFacItem WHERE NumeroF='PRU-FAC1')"))
            Assert.Equal("ET", Valor("SELECT StatusDesp FROM TALNORIODespaFac WHERE NumeroF='PRU-FAC1'"))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub ElDialogoDeGuardarTomaLosParametrosDeLoQueNoPuedeCambiar()
        ' Las preguntas nuevas nacen permitidas: se crean y luego se niegan con su parámetro.
        MostrarCampoPregMod("Resp", "18", 7)
        ' Question 8 is then given a printer name as its parameter and question 7 a copy count,
        ' and both are denied with Resp = 0.
        MostrarCampoPregMod("Resp", "18", 8)
        Consultar("UPDATE TALNORIOPreMod SET Resp=0, Parametro='IMPRESORA-FIJA' WHERE CodMod='18' AND CodPre='8'
                   UPDATE TALNORIOPreMod SET Resp=0, Parametro='2' WHERE CodMod='18' AND CodPre='7'")
        Try
            Dim Habilitada As Boolean = True
            AlAbrir(Of Form13)(Sub(D)
                                   ' The handler records whether either the printer choice or the
                                   ' copy count was editable. Both are expected to be disabled
                                   ' while their questions are denied.
                                   Habilitada = D.ComboBox2.Enabled Or D.NumericUpDown1.Enabled
                                   D.CheckBox2.Checked = True
                                   D.Button1.PerformClick()
                               End Sub)
            ' The dialog is opened by itself, and the test then reads the shared values it sets on
            ' closing.
            EnUI(Sub() Formas.Form13.ShowDialog())
            Assert.False(Habilitada)
            Assert.Equal("SI", BotonPres)
            ' The printer and the copy count come from the two parameters, not from the dialog's
            ' controls.
            Assert.Equal("IMPRESORA-FIJA", NombreImp)
            Assert.Equal(2, CantCopia)
            Assert.Equal(1, VerPantalla)
            Assert.Equal(0, EnvEmail)
            ' FechaD is a text of eight digits, a space and a time with seconds.
            Assert.Matches("^\d{8} \d{2}:\d{2}:\d{2}$", FechaD)

            ' Closing with Button2 must leave BotonPres empty, which is how a cancelled dialog
            ' shows up.
            AlAbrir(Of Form13)(Sub(D) D.Button2.PerformClick())
            EnUI(Sub() Formas.Form13.ShowDialog())
            Assert.Equal("", BotonPres)
        Finally
            ' Restores the questions and the shared values, so later tests open the dialog with
            ' everything allowed.
            Consultar("UPDATE TALNORIOPreMod SET Resp=1, Parametro='' WHERE CodMod='18' AND CodPre IN ('7','8')")
            NombreImp = "" : CantCopia = 0 : VerPantalla = 0
        End Try
    End Sub

    <Fact>
    Public Sub LaEntregaSaleAPantallaCorreoEImpresoraComoLoEligioElDialogo()
        Copiar("A", "PRU-SALIDAS")
        Dim Cola As String = Path.Combine(Path.GetTempPath(), "PrnReports", "IMPRESORA-PRUEBA")
        ' The queue folder is cleared first, so the single-file check counts only this run's
        ' output.
        If Directory.Exists(Cola) Then Directory.Delete(Cola, True)
        ' Visor and Para start at values the handlers never produce, so a dialog that never opens
        ' fails the asserts.
        Dim Visor As Integer = -1
        Dim Para As String = Nothing
        Dim Adjunto As Boolean = False
        Dim F = Abrir("PRU-SALIDAS")
        Try
            EnUI(Sub() Teclear(F, 0, "1"))
            ' The mail handler records the recipient and whether the first document's file already
            ' exists, then leaves with Button2.
            AlAbrir(Of ReportesEmail)(Sub(C)
                                          Para = C.TextBox1.Text
                                          Adjunto = File.Exists(RutaPrimerDoc)
                                          C.Button2.PerformClick()
                                      End Sub)
            AlAbrir(Of PrnReports.VisorReporte)(Sub(V)
                                                     Visor = V.Grilla.Rows.Count
                                                     V.Close()
                                                 End Sub)
            ' Checking both boxes and naming a printer with 2 copies asks for screen, mail and
            ' printer output together.
            Assert.Empty(Guardar(F, Sub(D)
                                        D.CheckBox1.Checked = True
                                        D.CheckBox2.Checked = True
                                        D.ComboBox2.Text = "IMPRESORA-PRUEBA"
                                        D.NumericUpDown1.Value = 2
                                    End Sub))
            Assert.Equal("colmado@clientes.local", Para)
            Assert.True(Adjunto)
            Assert.Equal(1, Visor)
            ' One PDF is expected in the printer's queue folder.
            Assert.Single(Directory.GetFiles(Cola, "Entrega Parcial*.pdf"))
            ' Both values are back to 0 after the output, so they do not carry over to the next
            ' save.
            Assert.Equal({0, 0}, {VerPantalla, CantCopia})
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub VerPartesMuestraLosComponentesDeLaLinea()
        Copiar("A", "PRU-PARTES")
        Consultar("UPDATE SAITEMFAC SET DEsComp=1 WHERE NumeroD='PRU-PARTES' AND NroLinea=1
                   INSERT INTO SAITEMFAC (TipoFac,NumeroD,NroLinea,NroLineaC,CodItem,CodUbic,Descrip1,Cantidad,CantMayor,FechaE)
                   VALUES ('A','PRU-PARTES',1,1,'B001','01','AGUA PURIFICADA 20 L',2,1,GETDATE())
                   INSERT INTO SAITEMFAC (TipoFac,NumeroD,NroLinea,NroLineaC,CodItem,CodUbic,Descrip1,Cantidad,CantMayor,FechaE)
                   VALUES ('A','PRU-PARTES',1,2,'B002','01','REFRESCO DE COLA 2 L',1,1,GETDATE())")
        Dim F = Abrir("PRU-PARTES")
        Dim Partes As New List(Of String)
        Try
            AlAbrir(Of Form12)(Sub(P)
                                   For Each R As DataGridViewRow In P.MultiData.Rows
                                       Partes.Add(R.Cells("CodItem").Value.ToString)
                                   Next
                                   P.Close()
                               End Sub)
            EnUI(Sub()
                     ' The component rows do not appear as lines of their own: the grid still
                     ' shows four.
                     Assert.Equal(4, F.DataItem.Rows.Count)
                     F.DataItem.CurrentCell = F.DataItem.Item("Cant", 0)
                     ' Button2 is visible on a line with components, and it opens Form12 listing
                     ' them in NroLineaC order.
                     Assert.True(F.Button2.Visible)
                     F.Button2.PerformClick()
                 End Sub)
            Assert.Equal({"B001", "B002"}, Partes)
            ' PreciosUnit.NroLinea is left empty after the parts window closes.
            Assert.Equal("", PreciosUnit.NroLinea)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub ElHistorialMuestraSoloLasEntregasDelDocumento()
        Copiar("A", "PRU-HIST")
        Dim F = Abrir("PRU-HIST")
        Try
            EnUI(Sub()
                     ' Two units of the first line and one of the second are delivered, so the
                     ' history must show A001=2 and A002=1.
                     Teclear(F, 0, "2")
                     Teclear(F, 1, "1")
                 End Sub)
            Assert.Empty(Guardar(F))
            ' Una entrega de otro tipo de documento con el mismo número no es de esta factura.
            Consultar("INSERT INTO TALNORIODespaHist (IdDesp,IdDespFac,IdDespFacItem,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,Descrip,NroLinea,NroLineaC,CantFac,CantEnt,Saldo)
                       VALUES (0,0,0,'E','X','C','PRU-HIST','A001','OTRA',1,0,1,1,0)")
            Dim Filas As New List(Of String)
            Dim Impresas As Integer = -1
            ' The handler collects "CodItem=CantEnt" from each history row and registers a handler
            ' for the viewer the print button opens.
            AlAbrir(Of Form17)(Sub(H)
                                   For Each R As DataGridViewRow In H.MultiData.Rows
                                       Filas.Add(R.Cells("CodItem").Value & "=" & CDec(R.Cells("CantEnt").Value).ToString("0"))
                                   Next
                                   AlAbrir(Of PrnReports.VisorReporte)(Sub(V)
                                                                           Impresas = V.Grilla.Rows.Count
                                                                           V.Close()
                                                                       End Sub)
                                   ' Fuera del aviso que corre esta acción, para que el visor también se atienda.
                                   H.BeginInvoke(Sub()
                                                     H.Button1.PerformClick()
                                                     H.Close()
                                                 End Sub)
                               End Sub)
            ' The save emptied the form, so the invoice is reloaded before the history button is
            ' pressed.
            EnUI(Sub()
                     F.TextBox1.Text = "PRU-HIST"
                     F.FiltrarDoc()
                     F.Button4.PerformClick()
                 End Sub)
            ' The C row inserted above must not appear, because the history is filtered by the
            ' document's type as well as its number.
            Assert.Equal({"A001=2", "A002=1"}, Filas)
            Assert.Equal(2, Impresas)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnaEntregaFallidaNoSeAuditaNiLimpiaLaPantalla()
        Copiar("A", "PRU-FALLA")
        ' El número que tomará la entrega ya existe: el lote se deshace con el error 1004.
        Dim Proximo As String = Format(Valor("SELECT ValueInt FROM SACORRELSIS WHERE FieldName='PrxDespacho'"), "00000000")
        Consultar("INSERT INTO TALNORIODespa (TipoDoc,NumeroD) VALUES ('E','" & Proximo & "')")
        Dim Auditoria As Integer = Valor("SELECT COUNT(*) FROM TALNORIOAudi")
        Dim F = Abrir("PRU-FALLA")
        Try
            EnUI(Sub() Teclear(F, 0, "1"))
            ' The failed save must show only the error message.
            Assert.Equal({"Error insertando registros revise e intente nuevamente"}, Guardar(F))
            ' Nothing from the failed batch may remain: no audit row and no status on the invoice.
            Assert.Equal(Auditoria, CInt(Valor("SELECT COUNT(*) FROM TALNORIOAudi")))
            Assert.Equal("", Valor("SELECT ISNULL(StatusDesp,'') FROM SAFACT WHERE NumeroD='PRU-FALLA'"))
            EnUI(Sub()
                     ' The form keeps the document and the typed quantity, so the user can retry.
                     Assert.Equal("PRU-FALLA", F.Label5.Text)
                     Assert.Equal(1D, CDec(Lineas(F).Rows(0)("Cant")))
                 End Sub)
        Finally
            ' The cleanup matches CodUsua IS NULL, so it removes only the bare row this test
            ' inserted under that number.
            Consultar("DELETE FROM TALNORIODespa WHERE TipoDoc='E' AND NumeroD='" & Proximo & "' AND CodUsua IS NULL")
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub CerrarLaEntregaVuelveAlMenu()
        Dim Menu As Form11 = Nothing
        ' The messages are not checked here. The test only needs a visible Form11 after Form7
        ' closes.
        Mensajes(Sub()
                     Formas.Form7.Show()
                     Formas.Form7.Close()
                     ' Only a visible menu counts, because a hidden instance may still be open.
                     Menu = Application.OpenForms.OfType(Of Form11).FirstOrDefault(Function(M) M.Visible)
                 End Sub)
        Assert.NotNull(Menu)
        ' Assert.NotNull fails first when no menu appeared, so Cerrar never gets Nothing.
        Cerrar(Menu)
    End Sub

End Class
