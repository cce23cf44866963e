''' <summary>
''' Guías de carga (Form18): rutas, carga, confirmación y borrado; sus maestros de zonas, choferes
''' y transportes (Form29, Form27, Form28) con sus baremos (Form5); el reporte por rango
''' (ReportesTip3, ReportesBusq). Usuario ADMIN (nivel 1), sobre copias propias de la factura
''' A 00000001.
''' </summary>
Public Class GuiasPruebas
    Inherits PruebaUI
    ''' <summary>
    ''' Shared, because xUnit creates a new instance for every test. The counter keeps numbering
    ''' across all tests of the run.
    ''' </summary>
    Shared Copias As Integer
    ''' <summary>
    ''' Read once when the class is first used. Numbers from different runs therefore differ unless
    ''' two runs start in the same second.
    ''' </summary>
    Shared ReadOnly Corrida As String = Now.ToString("MMddHHmmss")

    Sub New()
        Instalado()
        With TALNORIO.My.MySettings.Default
            .CodUsua = "ADMIN" : .CodNivl = "1"
        End With
        EnUI(Sub() Configuracion.ModificarConfig(1, 1, 0, 1, 0))
    End Sub

    Private Function Valor(Sql As String) As Object
        Return Consultar(Sql).Rows(0)(0)
    End Function

    ''' <summary>Una copia pendiente de la factura A 00000001 (cuatro líneas); devuelve su número.</summary>
    Private Function Factura() As String
        ' The counter is raised before use, so the first copy ends in "-1", the second in "-2",
        ' and so on. The SQL is the same copy as in the delivery tests, with type A fixed.
        Copias += 1
        Dim Numero As String = "G" & Corrida & "-" & Copias
        Consultar("INSERT INTO SAFACT (TipoFac,NumeroD,CodClie,Descrip,Telef,CodVend,CodUsua,CodOper,CodUbic,FechaE,FechaV,MtoTotal,MtoTax,TGravable,Credito,TotalPrd)
                   SELECT 'A','" & Numero & "',CodClie,Descrip,Telef,CodVend,CodUsua,CodOper,CodUbic,GETDATE(),FechaV,MtoTotal,MtoTax,TGravable,Credito,TotalPrd
                   FROM SAFACT WHERE TipoFac='A' AND NumeroD='00000001'
                   INSERT INTO SAITEMFAC (TipoFac,NumeroD,NroLinea,CodItem,CodUbic,CodVend,Descrip1,Refere,Cantidad,EsUnid,Costo,Precio,PriceO,MtoTax,TotalItem,FechaE)
                   SELECT 'A','" & Numero & "',NroLinea,CodItem,CodUbic,CodVend,Descrip1,Refere,Cantidad,EsUnid,Costo,Precio,PriceO,MtoTax,TotalItem,GETDATE()
                   FROM SAITEMFAC WHERE TipoFac='A' AND NumeroD='00000001'")
        Return Numero
    End Function

    Private Function Abrir() As Form18
        Dim F As Form18 = Nothing
        ' Opening Form18 must show no message.
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form18
                                  F.Show()
                              End Sub))
        Return F
    End Function

    Private Sub Cerrar(F As Form)
        EnUI(Sub() F.Dispose())
    End Sub

    Private Sub Elegir(Grid As DataGridView, Columna As String, Texto As String)
        ' First throws when no row has that text, so a missing code fails here. Making the cell
        ' current also moves the current row, which is what the tests then expect the form to
        ' load.
        Grid.CurrentCell = Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells(Columna).Value.ToString = Texto).Cells(Columna)
    End Sub

    Private Sub Teclear(Grid As DataGridView, Fila As Integer, Cantidad As String)
        ' Same steps as typing in the grid: select Cant, open the editor, replace the text, and
        ' commit through the grid's validation.
        Grid.CurrentCell = Grid.Item("Cant", Fila)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Cantidad
        Grid.EndEdit()
    End Sub

    ''' <summary>En Crear Rutas, marca las facturas y fija zona NORTE, transporte T01 y chofer CH01.</summary>
    Private Sub Marcar(F As Form18, ParamArray Facturas() As String)
        ' Button1 switches to route creation before the rows are marked. Only invoices named in
        ' Facturas get Sel = True; the rest keep their mark.
        F.Button1.PerformClick()
        For Each R As DataGridViewRow In F.DataFac.Rows
            If Facturas.Contains(R.Cells("NumeroD").Value.ToString) Then R.Cells("Sel").Value = True
        Next
        F.ComboBox1.SelectedValue = "NORTE"
        F.ComboBox2.SelectedValue = "T01"
        F.ComboBox3.SelectedValue = "CH01"
    End Sub

    ''' <summary>Crea la ruta de las facturas con Generar Ruta; devuelve su número.</summary>
    Private Function Ruta(F As Form18, ParamArray Facturas() As String) As String
        ' Marking and Generar Ruta run inside Mensajes, and a successful creation must show no
        ' message.
        Assert.Empty(Mensajes(Sub()
                                  Marcar(F, Facturas)
                                  F.Button8.PerformClick()
                              End Sub))
        ' The route number is read back from the first invoice's route row. This assumes the
        ' invoice belongs to only one route.
        Return Valor("SELECT NumeroD FROM TALNORIODespaFac WHERE NumeroF='" & Facturas(0) & "'")
    End Function

    ''' <summary>En Carga, valida todo lo pendiente de la ruta y guarda.</summary>
    Private Sub Cargar(F As Form18, Nro As String)
        Assert.Empty(Mensajes(Sub()
                                  ' Button2 switches to Carga, and the route is chosen before
                                  ' Button11 fills every pending quantity. Button8 then saves.
                                  F.Button2.PerformClick()
                                  Elegir(F.DataDoc, "NumeroD", Nro)
                                  F.Button11.PerformClick()
                                  F.Button8.PerformClick()
                              End Sub))
    End Sub

    <Fact>
    Public Sub UnaRutaSeCreaConDosFacturasPendientes()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A, B)
            Dim Desp As DataRow = Consultar("SELECT * FROM TALNORIODespa WHERE TipoDoc='D' AND NumeroD='" & Nro & "'").Rows(0)
            ' A new route starts in status PC, with the zone, transport and driver fixed by
            ' Marcar.
            Assert.Equal("PC", Desp("StatusDesp"))
            Assert.Equal("NORTE", Desp("CodZona"))
            Assert.Equal("T01", Desp("CodTran"))
            Assert.Equal("CH01", Desp("CodChof"))
            ' Both invoices are copies of the same source, so the expected total is twice its
            ' MtoTotal.
            Assert.Equal(11564D, CDec(Desp("TMtoTotal")))
            Assert.Equal(2, Valor("SELECT COUNT(*) FROM TALNORIODespaFac WHERE NumeroD='" & Nro & "'"))
            ' 2 invoices × 4 lines gives 8 route items.
            Assert.Equal(8, Valor("SELECT COUNT(*) FROM TALNORIODespaFacItem WHERE NumeroD='" & Nro & "'"))
            Assert.Equal(2, Valor("SELECT COUNT(*) FROM SAFACT WHERE StatusDesp='PC' AND NumeroD IN ('" & A & "','" & B & "')"))
            EnUI(Sub()
                     ' An invoice placed on a route leaves the pending list. Choosing the route
                     ' loads its 8 items.
                     Assert.False(F.DataFac.Rows.Cast(Of DataGridViewRow).Any(Function(R) R.Cells("NumeroD").Value = A))
                     Elegir(F.DataDoc, "NumeroD", Nro)
                     Assert.Equal(8, F.DataItem.Rows.Count)
                 End Sub)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnaRutaSinTransporteNoSeCrea()
        Dim A As String = Factura()
        Dim F = Abrir()
        Try
            Dim Rutas As Integer = Valor("SELECT COUNT(*) FROM TALNORIODespa")
            Dim M = Mensajes(Sub()
                                 Marcar(F, A)
                                 ' Clearing the transport after Marcar leaves the route
                                 ' incomplete.
                                 F.ComboBox2.SelectedIndex = -1
                                 F.Button8.PerformClick()
                             End Sub)
            Assert.Equal({"Marque las facturas e indique zona, transporte y chofer de la ruta"}, M)
            ' The rejected route must add no header row.
            Assert.Equal(Rutas, Valor("SELECT COUNT(*) FROM TALNORIODespa"))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnNumeroDeRutaRepetidoNoSeGuardaNiSeDaPorGuardado()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A)
            ' Lowering the counter by one makes the next route take the number just used.
            Consultar("UPDATE SACORRELSIS SET ValueInt=ValueInt-1 WHERE FieldName='PrxDespacho'")
            Dim M = Mensajes(Sub()
                                 Marcar(F, B)
                                 F.Button8.PerformClick()
                                 ' The status label must not claim success for the duplicate.
                                 Assert.NotEqual("Información guardada con exito", F.Etiq3.Text)
                             End Sub)
            Assert.Equal({"Ya existe una ruta con este Nro. " & Nro}, M)
            ' B must keep an empty status, because the duplicate route was never saved.
            Assert.Equal("", Valor("SELECT ISNULL(StatusDesp,'') FROM SAFACT WHERE NumeroD='" & B & "'"))
        Finally
            ' The counter is raised again even when the test fails, so later routes get fresh
            ' numbers.
            Consultar("UPDATE SACORRELSIS SET ValueInt=ValueInt+1 WHERE FieldName='PrxDespacho'")
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub LaCargaEntregaLoPendienteYLaRutaQuedaEnCamino()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A, B)
            Cargar(F, Nro)
            ' After loading everything, the route is in status ER and both invoices are ET.
            Assert.Equal("ER", Valor("SELECT StatusDesp FROM TALNORIODespa WHERE NumeroD='" & Nro & "'"))
            Assert.Equal(2, Valor("SELECT COUNT(*) FROM SAFACT WHERE StatusDesp='ET' AND NumeroD IN ('" & A & "','" & B & "')"))
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM SAITEMFAC WHERE NumeroD IN ('" & A & "','" & B & "') AND (CantEnt<>Cantidad OR EntrCompleta<>1)"))
            ' Each of the 8 lines gets one history row in status ER with everything loaded.
            Assert.Equal(8, Valor("SELECT COUNT(*) FROM TALNORIODespaHist WHERE StatusDesp='ER' AND NumeroD='" & Nro & "' AND CantEnt=CantFac"))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub NoSeCargaMasDeLoPendiente()
        Dim A As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A)
            Dim M = Mensajes(Sub()
                                 F.Button2.PerformClick()
                                 Elegir(F.DataDoc, "NumeroD", Nro)
                                 ' The first line has 10 pending, so 11 is refused with the range
                                 ' message and the cell goes back to 0.
                                 Teclear(F.DataItem, 0, "11")
                                 Assert.Equal(0D, CDec(F.DataItem.Item("Cant", 0).Value))
                             End Sub)
            Assert.Equal({"La cantidad debe estar entre 0 y 10"}, M)
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub LaConfirmacionConUnaDevolucionDejaLaFacturaParcial()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A, B)
            Cargar(F, Nro)
            Assert.Empty(Mensajes(Sub()
                                      ' Button3 opens confirmation. The quantity typed on A's A001
                                      ' line is the amount returned.
                                      F.Button3.PerformClick()
                                      Elegir(F.DataDoc, "NumeroD", Nro)
                                      Dim Fila As Integer = F.DataItem.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("NumeroF").Value = A And R.Cells("CodItem").Value = "A001").Index
                                      Teclear(F.DataItem, Fila, "3")
                                      F.Button8.PerformClick()
                                  End Sub))
            Assert.Equal("RC", Valor("SELECT StatusDesp FROM TALNORIODespa WHERE NumeroD='" & Nro & "'"))
            ' With 3 of 10 returned, A drops back to partial while B stays fully delivered.
            Assert.Equal("EP", Valor("SELECT StatusDesp FROM SAFACT WHERE NumeroD='" & A & "'"))
            Assert.Equal("ET", Valor("SELECT StatusDesp FROM SAFACT WHERE NumeroD='" & B & "'"))
            ' CantEnt becomes 10 − 3 = 7, and the route item records 3 returned and 3 still
            ' pending.
            Assert.Equal(7D, CDec(Valor("SELECT CantEnt FROM SAITEMFAC WHERE NumeroD='" & A & "' AND NroLinea=1")))
            Dim Item As DataRow = Consultar("SELECT * FROM TALNORIODespaFacItem WHERE NumeroF='" & A & "' AND NroLinea=1").Rows(0)
            Assert.Equal(3D, CDec(Item("CantDev")))
            Assert.Equal(3D, CDec(Item("Saldo")))
            Assert.Equal(3D, CDec(Valor("SELECT CantDev FROM TALNORIODespaHist WHERE StatusDesp='RC' AND NumeroF='" & A & "'")))
            ' B gets a delivery date. A gets FechaR, the date tied to the return.
            Assert.False(IsDBNull(Valor("SELECT FechaE FROM TALNORIODespaFac WHERE NumeroF='" & B & "'")))
            Assert.False(IsDBNull(Valor("SELECT FechaR FROM TALNORIODespaFac WHERE NumeroF='" & A & "'")))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnaFacturaSinConfirmarDejaLaRutaEnCamino()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A, B)
            Cargar(F, Nro)
            Assert.Empty(Mensajes(Sub()
                                      F.Button3.PerformClick()
                                      Elegir(F.DataDoc, "NumeroD", Nro)
                                      Elegir(F.DataFac, "NumeroF", B)
                                      ' Unchecking Entregada on B leaves that invoice unconfirmed,
                                      ' so the route must stay ER.
                                      F.DataFac.CurrentRow.Cells("Entregada").Value = False
                                      F.Button8.PerformClick()
                                  End Sub))
            Assert.Equal("ER", Valor("SELECT StatusDesp FROM TALNORIODespa WHERE NumeroD='" & Nro & "'"))
            Assert.True(IsDBNull(Valor("SELECT FechaE FROM TALNORIODespaFac WHERE NumeroF='" & B & "'")))
            Assert.False(IsDBNull(Valor("SELECT FechaE FROM TALNORIODespaFac WHERE NumeroF='" & A & "'")))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnaRutaBorradaDevuelveSusFacturasAPendientes()
        Dim A As String = Factura()
        Dim F = Abrir()
        Try
            Dim Nro As String = Ruta(F, A)
            ' Respuesta is the answer given to the confirmation question. It is reset right after
            ' the call and again in Finally, so other tests are not answered Yes.
            Respuesta = DialogResult.Yes
            Dim M = Mensajes(Sub()
                                 Elegir(F.DataDoc, "NumeroD", Nro)
                                 F.Button9.PerformClick()
                             End Sub)
            Respuesta = DialogResult.None
            ' The only message is the confirmation question with the route number.
            Assert.Equal({"¿Borrar la ruta " & Nro & "?"}, M)
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM TALNORIODespa WHERE TipoDoc='D' AND NumeroD='" & Nro & "'"))
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM TALNORIODespaFacItem WHERE NumeroD='" & Nro & "'"))
            ' The invoice goes back with status EP and reappears in the pending list.
            Assert.Equal("EP", Valor("SELECT StatusDesp FROM SAFACT WHERE NumeroD='" & A & "'"))
            EnUI(Sub() Assert.True(F.DataFac.Rows.Cast(Of DataGridViewRow).Any(Function(R) R.Cells("NumeroD").Value = A)))
        Finally
            Respuesta = DialogResult.None
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub SoloSeOfrecenLasPartesPermitidas()
        ' Denies modules 12 and 16 for level 1 before the form opens, because the buttons are set
        ' up when it opens.
        Consultar("UPDATE TALNORIOPerMod SET Resp=0 WHERE CodMod IN (12,16) AND CodNivl=1")
        Dim F As Form18 = Nothing
        Try
            F = Abrir()
            EnUI(Sub()
                     ' With those modules denied, the test expects the Crear Rutas button and
                     ' Button5 hidden, loading still available, and the save button labelled for
                     ' loading.
                     Assert.False(F.Button1.Visible)
                     Assert.True(F.Button2.Visible)
                     Assert.False(F.Button5.Visible)
                     Assert.Equal("Guardar Carga", F.Button8.Text)
                 End Sub)
        Finally
            ' Restores the permissions even if opening failed. F is checked because Abrir may have
            ' thrown before assigning it.
            Consultar("UPDATE TALNORIOPerMod SET Resp=1 WHERE CodMod IN (12,16) AND CodNivl=1")
            If F IsNot Nothing Then Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub AlCerrarVuelveAlMenu()
        Dim F = Abrir()
        Dim Menu As Boolean = False
        ' The menu handler only records that Form11 opened and disposes it.
        AlAbrir(Of Form11)(Sub(M)
                               Menu = True
                               M.Dispose()
                           End Sub)
        Mensajes(Sub()
                     ' Button7 closes the form, and DoEvents lets the close finish inside the same
                     ' action.
                     F.Button7.PerformClick()
                     Application.DoEvents()
                 End Sub)
        EnUI(Sub() Assert.True(F.IsDisposed))
        ' The menu may appear only after later messages are processed, so the UI queue is pumped
        ' for up to five seconds before the flag is checked.
        Dim Fin As Date = Now.AddSeconds(5)
        Do Until Menu Or Now > Fin
            EnUI(Sub() Application.DoEvents())
        Loop
        Assert.True(Menu)
    End Sub

    <Fact>
    Public Sub ElReporteSaleParaUnRangoElegido()
        Dim A As String = Factura(), B As String = Factura()
        Dim F = Abrir()
        Try
            Dim Primera As String = Ruta(F, A)
            Dim Segunda As String = Ruta(F, B)
            Dim Rutas As New List(Of String)
            ' Handlers are nested in the order the windows open: the report dialog, then the
            ' search it opens from Button1, then the viewer shown by the screen button.
            AlAbrir(Of ReportesTip3)(
                Sub(T)
                    AlAbrir(Of ReportesBusq)(Sub(Busq)
                                                 ' The search picks the first route as one end of the
                                                 ' range.
                                                 Elegir(Busq.MultiData, "NumeroD", Primera)
                                                 Busq.Button2.PerformClick()
                                             End Sub)
                    T.Button1.PerformClick()
                    AlAbrir(Of PrnReports.VisorReporte)(Sub(V)
                                                            For Each R As DataGridViewRow In V.Grilla.Rows
                                                                Rutas.Add(R.Cells("NumeroD").Value.ToString)
                                                            Next
                                                            V.Close()
                                                        End Sub)
                    ' The private screen button handler is called directly, with the dialog as the
                    ' sender.
                    T.GetType().GetMethod("Btn_Pantalla_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(T, {T, EventArgs.Empty})
                    T.Close()
                End Sub)
            Assert.Empty(Mensajes(Sub()
                                      ' The second route is chosen in Form18 before the report
                                      ' button, so it is expected to be the other end of the
                                      ' range.
                                      Elegir(F.DataDoc, "NumeroD", Segunda)
                                      F.Button12.PerformClick()
                                  End Sub))
            ' ControlZ.NumeroD still holds the route the search returned.
            Assert.Equal(Primera, ControlZ.NumeroD)
            Assert.Contains(Primera, Rutas)
            Assert.Contains(Segunda, Rutas)
            ' Every listed route must fall between the two chosen numbers. Assert.InRange compares
            ' them as strings.
            Assert.All(Rutas, Sub(N) Assert.InRange(N, Primera, Segunda))
        Finally
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnaZonaSeCreaConBaremosSeModificaYSeBorra()
        Dim F As Form29 = Nothing
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form29
                                  F.Show()
                                  ' Button1 starts a new zone and Button2 saves it. The code must
                                  ' remain in TextBox1 afterwards.
                                  F.Button1.PerformClick()
                                  F.TextBox1.Text = "ESTE"
                                  F.TextBox2.Text = "ZONA ESTE"
                                  F.TextBox3.Text = "JOSE LUNA"
                                  F.Button2.PerformClick()
                                  Assert.Equal("ESTE", F.TextBox1.Text)
                              End Sub))
        Try
            Assert.Equal("ZONA ESTE", Valor("SELECT Descrip FROM SAZONA WHERE CodZona='ESTE'"))
            AlAbrir(Of Form5)(Sub(B)
                                  ' "TextBox" & N + 5 adds first, so each pass sets TextBox N to
                                  ' N×10 and TextBox N+5 to "N,5". For N = 3 that is TextBox3 = 30
                                  ' and TextBox8 = "3,5".
                                  For N As Integer = 1 To 5
                                      B.Controls("TextBox" & N).Text = CStr(N * 10)
                                      B.Controls("TextBox" & N + 5).Text = N & ",5"
                                  Next
                                  B.CheckBox1.Checked = True
                                  B.Button1.PerformClick()
                              End Sub)
            ' Button4 opens the bands dialog. Band 3 must run from the previous limit, 20
            ' (TextBox2), to 30, with amount 3.5 and the percentage flag from CheckBox1.
            Assert.Empty(Mensajes(Sub() F.Button4.PerformClick()))
            Dim Banda As DataRow = Consultar("SELECT * FROM TALNORIOBarZona WHERE CodZona='ESTE' AND NroLinea=3").Rows(0)
            Assert.Equal(20D, CDec(Banda("Desde")))
            Assert.Equal(30D, CDec(Banda("Hasta")))
            Assert.Equal(3.5D, CDec(Banda("Monto")))
            Assert.Equal(1, CInt(Banda("EsPorc")))
            Assert.Empty(Mensajes(Sub()
                                      F.TextBox2.Text = "ZONA ESTE II"
                                      F.Button2.PerformClick()
                                  End Sub))
            Assert.Equal("ZONA ESTE II", Valor("SELECT Descrip FROM SAZONA WHERE CodZona='ESTE'"))
            Respuesta = DialogResult.Yes
            ' With Respuesta Yes, deleting the zone must also remove its bands.
            Mensajes(Sub() F.Button3.PerformClick())
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM SAZONA WHERE CodZona='ESTE'"))
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM TALNORIOBarZona WHERE CodZona='ESTE'"))
        Finally
            Respuesta = DialogResult.None
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnChoferSeCreaConFotoYBaremosYSeBorra()
        Dim F As Form27 = Nothing
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form27
                                  F.Show()
                                  F.Button1.PerformClick()
                                  F.TextBox1.Text = "CH09"
                                  F.TextBox2.Text = "MARIO SOSA"
                                  F.TextBox9.Text = "TRANSPORTES SOSA"
                                  F.CheckBox1.Checked = True
                                  ' Any non-empty bitmap is enough, because the test checks only
                                  ' that the stored image has some length.
                                  F.PictureBox1.Image = New Bitmap(16, 16)
                                  F.Button2.PerformClick()
                              End Sub))
        Try
            Dim Chofer As DataRow = Consultar("SELECT Clase, DATALENGTH(Imagen) Foto FROM SAMECA WHERE CodMeca='CH09'").Rows(0)
            Assert.Equal("CHOFER", Chofer("Clase"))
            Assert.True(CInt(Chofer("Foto")) > 0)
            ' The extra fields live in an additional table whose name is looked up by table and
            ' group.
            Dim Adic As String = Adicional("SAMECA", "Datos de Chofer")
            Assert.Equal("TRANSPORTES SOSA", Valor("SELECT DesEmp FROM " & Adic & " WHERE CodMeca='CH09'"))
            EnUI(Sub()
                     ' Button7 lists the drivers. Choosing CH09 must bring back its name, flag and
                     ' photo.
                     F.Button7.PerformClick()
                     Elegir(F.MultiData, "CodMeca", "CH09")
                     Assert.Equal("MARIO SOSA", F.TextBox2.Text)
                     Assert.True(F.CheckBox1.Checked)
                     Assert.NotNull(F.PictureBox1.Image)
                 End Sub)
            AlAbrir(Of Form5)(Sub(B)
                                  B.TextBox1.Text = "100"
                                  B.TextBox6.Text = "250"
                                  B.Button1.PerformClick()
                              End Sub)
            Assert.Empty(Mensajes(Sub() F.Button4.PerformClick()))
            Assert.Equal(250D, CDec(Valor("SELECT Monto FROM TALNORIOBarChofer WHERE CodMeca='CH09' AND NroLinea=1")))
            Assert.Equal(100D, CDec(Valor("SELECT Desde FROM TALNORIOBarChofer WHERE CodMeca='CH09' AND NroLinea=2")))
            Respuesta = DialogResult.Yes
            ' Deleting the driver must also remove its bands.
            Mensajes(Sub() F.Button3.PerformClick())
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM SAMECA WHERE CodMeca='CH09'"))
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM TALNORIOBarChofer WHERE CodMeca='CH09'"))
        Finally
            Respuesta = DialogResult.None
            Cerrar(F)
        End Try
    End Sub

    <Fact>
    Public Sub UnTransporteSeCreaConFotoYBaremosYSeBorra()
        Dim F As Form28 = Nothing
        Assert.Empty(Mensajes(Sub()
                                  F = Formas.Form28
                                  F.Show()
                                  F.Button1.PerformClick()
                                  F.TextBox1.Text = "T09"
                                  F.TextBox2.Text = "CAMIONETA"
                                  ' TextBox3 takes the driver code, and after saving the form is
                                  ' expected to show that driver's name in Label30.
                                  F.TextBox3.Text = "CH01"
                                  F.TextBox4.Text = "SUR"
                                  F.TextBox5.Text = "G000009"
                                  ' The comma is the decimal separator, so the stored weight is
                                  ' 1500.5.
                                  F.TextBox10.Text = "1500,5"
                                  F.PictureBox1.Image = New Bitmap(16, 16)
                                  F.Button2.PerformClick()
                                  Assert.Equal("JUAN PEREZ", F.Label30.Text)
                              End Sub))
        Try
            Dim Tran As DataRow = Consultar("SELECT Identidad, CodZona, DATALENGTH(Imagen) Foto FROM SATRAN WHERE CodTran='T09'").Rows(0)
            Assert.Equal("G000009", Tran("Identidad"))
            Assert.Equal("SUR", Tran("CodZona"))
            Assert.True(CInt(Tran("Foto")) > 0)
            Dim Adic As String = Adicional("SATRAN", "Datos Adicionales")
            Assert.Equal(1500.5D, CDec(Valor("SELECT Peso FROM " & Adic & " WHERE CodTran='T09'")))
            AlAbrir(Of Form5)(Sub(B)
                                  B.TextBox10.Text = "75"
                                  B.Button1.PerformClick()
                              End Sub)
            Assert.Empty(Mensajes(Sub() F.Button4.PerformClick()))
            Assert.Equal(75D, CDec(Valor("SELECT Monto FROM TALNORIOBarTrans WHERE CodTran='T09' AND NroLinea=5")))
            Respuesta = DialogResult.Yes
            Mensajes(Sub() F.Button3.PerformClick())
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM SATRAN WHERE CodTran='T09'"))
            Assert.Equal(0, Valor("SELECT COUNT(*) FROM TALNORIOBarTrans WHERE CodTran='T09'"))
        Finally
            Respuesta = DialogResult.None
            Cerrar(F)
        End Try
    End Sub

    Private Function Adicional(Tabla As String, Grupo As String) As String
        Dim Nombre As String = ""
        ' The lookup runs on the UI thread, and the name is copied out through the captured
        ' variable.
        EnUI(Sub() Nombre = VerTablaAdic(Tabla, Grupo))
        Return Nombre
    End Function

End Class
