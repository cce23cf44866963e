Imports System.Reflection

''' <summary>Productos y servicios (Form15) y sus diálogos, sobre la empresa de demostración.</summary>
Public Class ProductosPruebas
    Inherits PruebaUI

    Private Function Abrir() As Form15
        ' Every test starts here: a fresh install, the program's regional settings, an ADMIN
        ' session at level 1, and a Form15 that must open without any message.
        Instalado()
        ' Las llamadas a la interfaz corren con la cultura de este hilo: la del programa.
        Configuracion_Regional_Personalizado()
        TALNORIO.My.MySettings.Default.CodUsua = "ADMIN"
        TALNORIO.My.MySettings.Default.CodNivl = "1"
        Dim F As Form15 = Nothing
        Assert.Empty(Mensajes(Sub()
                                  ' Una prueba fallida puede dejar abierta la forma anterior.
                                  For Each V In Application.OpenForms.OfType(Of Form15)().ToList()
                                      V.Dispose()
                                  Next
                                  F = Formas.Form15
                                  F.Show()
                              End Sub))
        Return F
    End Function

    Private Sub Cerrar(F As Form)
        ' Disposed through EnUI, the same way these tests touch the form's controls.
        EnUI(Sub() F.Dispose())
    End Sub

    ''' <summary>Corre el manejador privado de un evento, como lo hace el evento.</summary>
    Private Sub Disparar(F As Form, Metodo As String)
        ' Passes the form as sender and EventArgs.Empty, so it fits only handlers with that
        ' signature. A misspelled name leaves GetMethod returning Nothing, and the Invoke call
        ' then fails.
        F.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {F, EventArgs.Empty})
    End Sub

    Private Sub Buscar(F As Form15, Texto As String)
        F.TextBox1.Text = Texto
        ' Button13 runs the search. A trailing "*" filters by prefix, while an exact code or
        ' barcode loads that item into the fields.
        F.Button13.PerformClick()
    End Sub

    Private Function Valor(Sql As String) As Object
        ' Returns the first column of the first row; a query with no rows throws.
        Return Consultar(Sql).Rows(0)(0)
    End Function

    ''' <summary>Crea desde la ficha un producto con el código y la descripción dados.</summary>
    Private Sub Crear(F As Form15, Cod As String, Descrip As String)
        ' Created products go into the lowest instance of type 0, which is read here before the UI
        ' work.
        Dim Inst As String = Valor("SELECT MIN(CodInst) FROM SAINSTA WHERE TipoIns=0").ToString
        Assert.Empty(Mensajes(Sub()
                                  F.ComboBox2.SelectedValue = Inst
                                  F.Button1.PerformClick()
                                  ' An empty Cod keeps the code the form proposes, which the
                                  ' correlative test relies on.
                                  If Cod <> "" Then F.TextBox32.Text = Cod
                                  F.TextBox14.Text = Descrip
                                  ' Button2 saves, and the surrounding Assert.Empty requires that
                                  ' creating an item shows no message.
                                  F.Button2.PerformClick()
                              End Sub))
    End Sub

    <Fact>
    Public Sub LaListaFiltraPaginaYMuestraElItem()
        Dim F = Abrir()
        ' Counts goods only (EsServ=0); this count is used to check the paging.
        Dim Total As Integer = Valor("SELECT COUNT(*) FROM VW_ADM_PRODSERV_DMX_TALNORIO WHERE EsServ=0")
        ' Descending order on CodAlte puts products with a barcode ahead of the NULLs, so a
        ' barcode is used whenever any product has one.
        Dim Prod As DataRow = Consultar("SELECT TOP 1 A.CodProd,A.Descrip,B.CodAlte FROM SAPROD A LEFT JOIN SACODBAR B ON B.CodProd=A.CodProd ORDER BY B.CodAlte DESC").Rows(0)
        Dim Serv As String = Valor("SELECT MIN(CodServ) FROM SASERV")
        EnUI(Sub()
                 ' The grid holds one page of at most 50 rows, and Label35 holds the page count.
                 ' For 120 goods that is 50 rows and Ceiling(2.4) = "3".
                 Assert.Equal(Math.Min(Total, 50), F.ServProd.Rows.Count)
                 Assert.Equal(CStr(Math.Ceiling(Total / 50)), F.Label35.Text)
                 Buscar(F, Prod("Descrip").ToString.Substring(0, 3) & "*")
                 Assert.All(F.ServProd.Rows.Cast(Of DataGridViewRow), Sub(R) Assert.StartsWith(Prod("Descrip").ToString.Substring(0, 3), R.Cells("Descrip").Value.ToString))
                 ' Searching by the barcode, or by the code when there is no barcode, must load
                 ' that product's code and description.
                 Buscar(F, If(IsDBNull(Prod("CodAlte")), Prod("CodProd"), Prod("CodAlte")).ToString)
                 Assert.Equal(Prod("CodProd").ToString, F.TextBox32.Text)
                 Assert.Equal(Prod("Descrip").ToString, F.TextBox14.Text)
                 F.TextBox1.Text = ""
                 ' Setting ComboBox1 to "1" switches the list to services. The lowest service code
                 ' loads, and Panel6 hides.
                 F.ComboBox1.SelectedValue = "1"
                 Assert.Equal(Serv, F.TextBox32.Text)
                 Assert.False(F.Panel6.Visible)
             End Sub)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub ElCalculadorDaPrecioImpuestoYMonedaDeReferencia()
        Dim F = Abrir()
        Dim Tasa As Decimal = Valor("SELECT MtoTax FROM SATAXES A INNER JOIN SACONF B ON B.CodTaxs=A.CodTaxs")
        EnUI(Sub()
                 F.CheckBox1.Checked = False
                 ' A cost of 80,00 with 20 in TextBox8 gives a price of 80 / (1 − 0.20) = 100,00.
                 ' TextBox11 adds the default tax rate to that price.
                 F.TextBox3.Text = "80,00"
                 F.TextBox8.Text = "20"
                 Disparar(F, "TextBox8_LostFocus")
                 Assert.Equal("100,00", F.TextBox5.Text)
                 Assert.Equal(Format(100 * (1 + Tasa / 100), "####0.00##"), F.TextBox11.Text)
                 F.TextBox39.Text = "40"
                 ' Once RadioButton2 is chosen, TextBox39 divides the price into the reference
                 ' currency: 100 / 40 = 2,50.
                 F.RadioButton2.Checked = True
                 Disparar(F, "TextBox5_LostFocus")
                 Assert.Equal("2,50", F.TextBox33.Text)
                 ' Un precio de miles pasa a la moneda de referencia y vuelve sin separador de miles.
                 F.TextBox39.Text = "1"
                 F.TextBox5.Text = "5000"
                 Disparar(F, "TextBox5_LostFocus")
                 Assert.Equal("5000,00", F.TextBox33.Text)
                 Disparar(F, "TextBox33_LostFocus")
                 Assert.Equal("5000,00", F.TextBox5.Text)
                 ' With the cost still at 80, the value recomputed from a price of 5000 is (5000 −
                 ' 80) / 5000 = 98,40 %.
                 Assert.Equal("98,40", F.TextBox8.Text)
             End Sub)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub ElCostoDeReferenciaVaciadoVuelveAlSuyo()
        Dim F = Abrir()
        Crear(F, "PRBREF", "PRODUCTO CON COSTO DE REFERENCIA")
        ' CostActI = 2 is the stored value the cleared field falls back to. With TextBox39 at 10,
        ' TextBox2 becomes 2 × 10 = 20,00.
        Consultar("UPDATE SAPROD SET CostAct=100, CostActI=2 WHERE CodProd='PRBREF'")
        EnUI(Sub()
                 Buscar(F, "PRBREF")
                 F.TextBox39.Text = "10"
                 F.TextBox48.Text = ""
                 Disparar(F, "TextBox48_LostFocus")
                 Assert.Equal({"2,00", "20,00"}, {F.TextBox48.Text, F.TextBox2.Text})
             End Sub)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub UnaReferenciaRepetidaSeAvisa()
        Instalado()
        EnUI(Sub() MostrarCampoPregMod("Resp", "22", "14"))
        ' Question 14 of module 22 is 0 while Abrir opens the form. The update right after Abrir
        ' puts every module 22 question back to 1.
        Consultar("UPDATE TALNORIOPreMod SET Resp=0 WHERE CodMod='22' AND CodPre='14'")
        Dim F = Abrir()
        Consultar("UPDATE TALNORIOPreMod SET Resp=1 WHERE CodMod='22'")
        ' Otro is another product that already has a non-empty reference. Propio is the lowest
        ' code that differs from it, so the reference typed below is a repeat.
        Dim Otro As DataRow = Consultar("SELECT TOP 1 CodProd,Refere FROM SAPROD WHERE ISNULL(Refere,'')<>''").Rows(0)
        Dim Propio As String = Valor("SELECT MIN(CodProd) FROM SAPROD WHERE CodProd<>'" & Otro("CodProd").ToString & "'")
        Dim M = Mensajes(Sub()
                             Buscar(F, Propio)
                             F.TextBox19.Text = Otro("Refere").ToString
                             Disparar(F, "TextBox19_LostFocus")
                         End Sub)
        ' There must be exactly one message, and it must name the product that already has the
        ' reference.
        Assert.Contains(Otro("CodProd").ToString, Assert.Single(M))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub UnItemNuevoTomaElCodigoPropuestoYQuedaAuditado()
        Instalado()
        ' Prefix NV, next number 7 and length 4 make the proposed code NV0007. After saving, the
        ' counter must read 8.
        Consultar("UPDATE TALNORIOConfig SET EsCorrelS=1, EsCorrelG=1; UPDATE SACORRELSIS SET Prefijo='NV', ValueInt=7, LenCorrel=4 WHERE FieldName='PrxCodProd'")
        TALNORIO.My.MySettings.Default.CodSucu = Valor("SELECT CodSucu FROM SACONF").ToString
        Dim F = Abrir()
        Try
            Crear(F, "", "PRODUCTO NUEVO DE PRUEBA")
        Finally
            ' Turned off even when creation fails.
            Consultar("UPDATE TALNORIOConfig SET EsCorrelS=0")
        End Try
        Dim Fila As DataRow = Consultar("SELECT * FROM SAPROD WHERE CodProd='NV0007'").Rows(0)
        Assert.Equal("PRODUCTO NUEVO DE PRUEBA", Fila("Descrip"))
        Assert.Equal(8, CInt(Valor("SELECT ValueInt FROM SACORRELSIS WHERE FieldName='PrxCodProd'")))
        Assert.StartsWith("Nuevo Producto creado", CStr(Valor("SELECT TOP 1 Caso FROM TALNORIOAudi WHERE NroDocAfect='NV0007'")))
        EnUI(Sub() Assert.Equal("NV0007", F.TextBox32.Text))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub ModificarUnItemLoGuardaYAuditaElCambio()
        Dim F = Abrir()
        Crear(F, "PRBMOD", "PRODUCTO A MODIFICAR")
        Assert.Empty(Mensajes(Sub()
                                  Buscar(F, "PRBMOD")
                                  F.TextBox15.Text = "MARCA NUEVA"
                                  ' Uses a decimal comma under the program's regional settings, so
                                  ' "12,50" is saved as 12.5.
                                  F.TextBox5.Text = "12,50"
                                  F.Button2.PerformClick()
                              End Sub))
        Dim Fila As DataRow = Consultar("SELECT Marca,Precio1 FROM SAPROD WHERE CodProd='PRBMOD'").Rows(0)
        Assert.Equal("MARCA NUEVA", Fila("Marca"))
        Assert.Equal(12.5D, CDec(Fila("Precio1")))
        Dim Nota As String = Valor("SELECT TOP 1 Caso FROM TALNORIOAudi WHERE NroDocAfect='PRBMOD' ORDER BY NroCaso DESC")
        ' The audit note records each changed field as old value, "a", new value. Marca had no
        ' value, hence the blank before "a".
        Assert.Contains("Marca.:   a  MARCA NUEVA", Nota)
        Assert.Contains("Precio1.: 0,00  a  12,50", Nota)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub CambiarLaExistenciaAjustaLaDelDeposito()
        Dim F = Abrir()
        Dim Exis As DataRow = Consultar("SELECT TOP 1 CodProd,CodUbic,Existen FROM SAEXIS ORDER BY CodProd,CodUbic").Rows(0)
        ' Adds a second row for the same product in branch 00001, deposit 09, with 7 units that
        ' the form never touches.
        Consultar("INSERT INTO SAEXIS (CodSucu,CodProd,CodUbic,Existen) VALUES ('00001','" & Exis("CodProd").ToString & "','09',7)")
        Assert.Empty(Mensajes(Sub()
                                  ' The deposit is chosen before the search, so the existence
                                  ' shown and saved is that deposit's. For example, 10,00 is
                                  ' raised to 15,00.
                                  F.ComboBox3.SelectedValue = Exis("CodUbic").ToString
                                  Buscar(F, Exis("CodProd").ToString)
                                  F.TextBox16.Text = Format(CDec(Exis("Existen")) + 5, "0.00")
                                  F.Button2.PerformClick()
                              End Sub))
        Assert.Equal(CDec(Exis("Existen")) + 5, CDec(Valor("SELECT Existen FROM SAEXIS WHERE CodProd='" & Exis("CodProd").ToString & "' AND CodUbic='" & Exis("CodUbic").ToString & "'")))
        ' La existencia del producto suma la de todas las sucursales, también la que no se movió.
        Assert.Equal(CDec(Valor("SELECT SUM(Existen) FROM SAEXIS WHERE CodProd='" & Exis("CodProd").ToString & "'")),
                     CDec(Valor("SELECT Existen FROM SAPROD WHERE CodProd='" & Exis("CodProd").ToString & "'")))
        ' Deletes by branch, which removes the row inserted above.
        Consultar("DELETE FROM SAEXIS WHERE CodSucu='00001'")
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub BorrarUnItemLoQuitaYAudita()
        Dim F = Abrir()
        Crear(F, "PRBBOR", "PRODUCTO A BORRAR")
        Dim M = Mensajes(Sub()
                             Buscar(F, "PRBBOR")
                             F.Button3.PerformClick()
                         End Sub)
        ' The only message names the deleted code.
        Assert.Contains("PRBBOR", Assert.Single(M))
        Assert.Equal(0, Consultar("SELECT * FROM SAPROD WHERE CodProd='PRBBOR'").Rows.Count)
        Assert.StartsWith("Se elimino un Producto", CStr(Valor("SELECT TOP 1 Caso FROM TALNORIOAudi WHERE NroDocAfect='PRBBOR' ORDER BY NroCaso DESC")))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub SinPermisoNoSeCreaNiSeBorra()
        Dim F = Abrir()
        EnUI(Sub()
                 MostrarCampoPregMod("Resp", "22", "1")
                 MostrarCampoPregMod("Resp", "22", "3")
             End Sub)
        ' Questions 1 and 3 of module 22 are denied, so Button1 and Button3 each show the same
        ' refusal.
        Consultar("UPDATE TALNORIOPreMod SET Resp=0 WHERE CodMod='22' AND CodPre IN('1','3')")
        Try
            Dim M = Mensajes(Sub()
                                 F.Button1.PerformClick()
                                 F.Button3.PerformClick()
                             End Sub)
            Assert.Equal({"No tiene permiso para esta opción!!!", "No tiene permiso para esta opción!!!"}, M)
        Finally
            Consultar("UPDATE TALNORIOPreMod SET Resp=1 WHERE CodMod='22'")
        End Try
        EnUI(Sub() Assert.False(F.TextBox32.Enabled))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LaImagenDelItemSeGuardaYSeQuita()
        Dim F = Abrir()
        Crear(F, "PRBIMG", "PRODUCTO CON IMAGEN")
        Dim Ruta As String = Path.Combine(Path.GetTempPath(), "talnorio_imagen.png")
        ' A blank 4 × 4 PNG in the temp folder is enough to store an image row.
        Using B As New Bitmap(4, 4)
            B.Save(Ruta, Imaging.ImageFormat.Png)
        End Using
        EnUI(Sub() F.CambiarImagen(Ruta))
        Assert.Equal(1, Consultar("SELECT * FROM SAIPRD WHERE CodProd='PRBIMG'").Rows.Count)
        EnUI(Sub() Assert.NotNull(F.PictureBox1.Image))
        ' Button10 removes the image without showing any message.
        Assert.Empty(Mensajes(Sub() F.Button10.PerformClick()))
        Assert.Equal(0, Consultar("SELECT * FROM SAIPRD WHERE CodProd='PRBIMG'").Rows.Count)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LasConsultasWebSeAbrenEnElNavegador()
        Dim Carpeta As String = Path.Combine(Path.GetTempPath(), "talnorio_navegador")
        Directory.CreateDirectory(Carpeta)
        Dim Registro As String = Path.Combine(Carpeta, "abiertas.txt")
        ' A shell script named xdg-open is placed first on PATH. It appends its first argument to
        ' abiertas.txt, so the URLs the form hands to xdg-open are recorded rather than opened.
        File.WriteAllText(Path.Combine(Carpeta, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Registro & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Carpeta, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Carpeta & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' The old log is removed so that the wait below counts only this run's lines.
        If File.Exists(Registro) Then File.Delete(Registro)
        Dim F = Abrir()
        TALNORIO.My.MySettings.Default.Buscar1 = "https://productos.example/"
        TALNORIO.My.MySettings.Default.Buscar2 = "https://tasa.example/"
        Assert.Empty(Mensajes(Sub()
                                  F.TextBox14.Text = "ARROZ BLANCO"
                                  ' Button4 opens Buscar1 followed by the description, with spaces
                                  ' turned into hyphens. Button8 opens Buscar2 unchanged.
                                  F.Button4.PerformClick()
                                  F.Button8.PerformClick()
                              End Sub))
        Dim Fin As Date = Now.AddSeconds(10)
        ' The launches run outside the test, so it waits up to 10 seconds for two lines. The lines
        ' are then sorted, since they may arrive in either order.
        Do Until (File.Exists(Registro) AndAlso File.ReadAllLines(Registro).Length = 2) Or Now > Fin
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal({"https://productos.example/ARROZ-BLANCO", "https://tasa.example/"}, File.ReadAllLines(Registro).OrderBy(Function(L) L))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub CambiarElCodigoLoCambiaDondeSeUse()
        Dim F = Abrir()
        Crear(F, "PRBCODA", "PRODUCTO QUE CAMBIA DE CODIGO")
        ' A barcode row that must follow the product to its new code.
        Consultar("INSERT INTO SACODBAR (CodProd,CodAlte) VALUES ('PRBCODA','PRBBARRA')")
        ' Una tabla con las dos columnas de código, CodProd y CodItem, las cambia ambas.
        Consultar("CREATE TABLE PRBMOVIM (CodProd VARCHAR(15), CodItem VARCHAR(15)) INSERT INTO PRBMOVIM VALUES ('PRBCODA','PRBCODA')")
        Assert.Empty(Mensajes(Sub()
                                  Buscar(F, "PRBCODA")
                                  ' Button11 unlocks the code field, and Button2 saves the new
                                  ' code.
                                  F.Button11.PerformClick()
                                  F.TextBox32.Text = "PRBCODB"
                                  F.Button2.PerformClick()
                              End Sub))
        Assert.Equal(0, Consultar("SELECT * FROM SAPROD WHERE CodProd='PRBCODA'").Rows.Count)
        Assert.Equal("PRODUCTO QUE CAMBIA DE CODIGO", Valor("SELECT Descrip FROM SAPROD WHERE CodProd='PRBCODB'"))
        Assert.Equal("PRBCODB", Valor("SELECT CodProd FROM SACODBAR WHERE CodAlte='PRBBARRA'"))
        ' Both code columns of the extra table must now hold the new code.
        Assert.Equal(1, Consultar("SELECT * FROM PRBMOVIM WHERE CodProd='PRBCODB' AND CodItem='PRBCODB'").Rows.Count)
        Consultar("DROP TABLE PRBMOVIM")
        Assert.Contains("Codigo: PRBCODA  a  PRBCODB", CStr(Valor("SELECT TOP 1 Caso FROM TALNORIOAudi WHERE NroDocAfect='PRBCODB' ORDER BY NroCaso DESC")))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LosPreciosGuardadosHoySeListanPorDocumento()
        Instalado()
        ' Inserts a row dated today for module PRB and document PRBZ0001 with EsServ 0.
        ' MostrarNroDControlZ("PRB", "0") must list it, and MostrarControlZ must return it alone.
        Consultar("INSERT INTO TALNORIOControlZ (CodMod,CodProd,NumeroD,EsServ,FechaE) SELECT TOP 1 'PRB',CodProd,'PRBZ0001',0,CONVERT(DATE,GETDATE()) FROM SAPROD")
        Dim Numeros As DataTable = Nothing, Filas As DataTable = Nothing
        Assert.Empty(Mensajes(Sub()
                                  Numeros = MostrarNroDControlZ("PRB", "0")
                                  Filas = MostrarControlZ("PRBZ0001")
                              End Sub))
        Assert.Equal("PRBZ0001", Numeros.Rows(0)(0))
        Assert.Equal(1, Filas.Rows.Count)
    End Sub

    <Fact>
    Public Sub LasPartesDanElCostoDelCompuesto()
        Dim F = Abrir()
        Crear(F, "PRBCOMP", "PRODUCTO COMPUESTO")
        ' The first product with a positive cost serves as the part.
        Dim Parte As DataRow = Consultar("SELECT TOP 1 CodProd,CostPro FROM SAPROD WHERE CostPro>0 ORDER BY CodProd").Rows(0)
        ' Queued for the Form16 that Button12 opens. It adds a new line with the part, quantity
        ' 2,00 and RadioButton1 through Button4, then finishes through PictureBox1's private click
        ' handler.
        AlAbrir(Of Form16)(Sub(P)
                               P.Button1.PerformClick()
                               P.TextBox1.Text = Parte("CodProd").ToString
                               P.TextBox2.Text = "2,00"
                               P.RadioButton1.Checked = True
                               P.Button4.PerformClick()
                               Disparar(P, "PictureBox1_Click")
                           End Sub)
        Assert.Empty(Mensajes(Sub()
                                  Buscar(F, "PRBCOMP")
                                  F.Button12.PerformClick()
                              End Sub))
        Assert.Equal(1, Consultar("SELECT * FROM SAPART WHERE CodProd='PRBCOMP' AND CodAlte='" & Parte("CodProd").ToString & "'").Rows.Count)
        EnUI(Sub()
                 ' The composite's cost is quantity times the part's cost, so a part at 12,50
                 ' reads 25,00.
                 Assert.Equal(Format(2 * CDec(Parte("CostPro")), "####0.00##"), F.TextBox3.Text)
                 Assert.Equal("0", ProdServ.EsServ)
             End Sub)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LosSerialesDelProductoSeListanYSeBorran()
        Dim F = Abrir()
        Dim Exis As DataRow = Consultar("SELECT TOP 1 CodProd,CodUbic FROM SAEXIS ORDER BY CodProd").Rows(0)
        ' Adds one serial on the first existence row. Form35 must list just that one serial, and
        ' its Button2 deletes it.
        Consultar("INSERT INTO SASERI (CodProd,CodUbic,NroSerial) VALUES ('" & Exis("CodProd").ToString & "','" & Exis("CodUbic").ToString & "','SERIAL-PRUEBA')")
        Dim Listados As Integer
        AlAbrir(Of Form35)(Sub(S)
                               Listados = S.MultiData.Rows.Count
                               S.Button2.PerformClick()
                               S.Close()
                           End Sub)
        Assert.Empty(Mensajes(Sub()
                                  ' The deposit is set before the product, so Button20 opens
                                  ' Form35 for that product in that deposit.
                                  F.ComboBox3.SelectedValue = Exis("CodUbic").ToString
                                  Buscar(F, Exis("CodProd").ToString)
                                  F.Button20.PerformClick()
                              End Sub))
        Assert.Equal(1, Listados)
        Assert.Equal(0, Consultar("SELECT * FROM SASERI WHERE NroSerial='SERIAL-PRUEBA'").Rows.Count)
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LosCodigosDeBarraSeAgreganYBorran()
        Dim F = Abrir()
        Crear(F, "PRBBAR", "PRODUCTO CON BARRAS")
        AlAbrir(Of Form24)(Sub(B)
                               B.TextBox1.Text = "7591234567890"
                               B.Button1.PerformClick()
                               B.Close()
                           End Sub)
        Assert.Empty(Mensajes(Sub()
                                  Buscar(F, "PRBBAR")
                                  F.Button21.PerformClick()
                              End Sub))
        ' BuscarItems resolves the barcode to its product code, and returns "" once the barcode is
        ' gone.
        Assert.Equal("PRBBAR", BuscarItems("7591234567890"))
        ' A second Form24 handler serves the second press of Button21 and deletes the selected
        ' first row.
        AlAbrir(Of Form24)(Sub(B)
                               B.MultiData.Rows(0).Selected = True
                               B.Button2.PerformClick()
                               B.Close()
                           End Sub)
        Assert.Empty(Mensajes(Sub() F.Button21.PerformClick()))
        Assert.Equal("", BuscarItems("7591234567890"))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub LosCorrelativosDeLasInstanciasSeGuardan()
        Dim F = Abrir()
        Dim Inst As String = ""
        AlAbrir(Of Form43)(Sub(C)
                               Dim R As DataGridViewRow = C.MultiData.Rows(0)
                               Inst = R.Cells("CodInst").Value.ToString
                               R.Cells("Prefijo").Value = "ZQ"
                               R.Cells("ValueInt").Value = 41
                               R.Cells("LenCorrel").Value = 5
                               C.Button1.PerformClick()
                           End Sub)
        Assert.Empty(Mensajes(Sub() F.Button22.PerformClick()))
        Dim Fila As DataRow = Consultar("SELECT Prefijo,ValueInt,LenCorrel FROM SAINSTA WHERE CodInst=" & Inst).Rows(0)
        Assert.Equal({"ZQ", "41", "5"}, {Fila(0).ToString, Fila(1).ToString, Fila(2).ToString})
        ' The number is zero-padded to the given length after the prefix, so 41 at length 5 gives
        ' ZQ00041.
        Assert.Equal("ZQ00041", CadeCorrel("ZQ", "41", "5"))
        Cerrar(F)
    End Sub

    <Fact>
    Public Sub ElCodigoDisponibleSaltaLosUsados()
        Instalado()
        Dim Inst As String = Valor("SELECT MIN(CodInst) FROM SAINSTA WHERE TipoIns=0")
        For Each Cod In {"ZX01", "ZX02"}
            ' IF NOT EXISTS lets the test run again without hitting duplicate keys.
            Consultar("IF NOT EXISTS(SELECT * FROM SAPROD WHERE CodProd='" & Cod & "') INSERT INTO SAPROD (CodProd,Descrip,CodInst) VALUES ('" & Cod & "','OCUPADO'," & Inst & ")")
        Next
        EnUI(Sub()
                 ' CadeCorrel gives ZX01. With ZX01 and ZX02 taken, the next free code is ZX03,
                 ' and 4 is the counter after it. With "1" as the first argument, the given code
                 ' comes back unchanged and the counter goes from 1 to 2.
                 Assert.Equal("ZX03|4", VerCodigoDispon("0", CadeCorrel("ZX", "1", "2"), "ZX", "1", "2"))
                 Assert.Equal("ZX01|2", VerCodigoDispon("1", "ZX01", "ZX", "1", "2"))
             End Sub)
    End Sub

    <Fact>
    Public Sub LosImpuestosSeFiltranYElDeOmisionSeLee()
        Instalado()
        Dim Omision As DataRow = Consultar("SELECT A.CodTaxs,A.MtoTax FROM SATAXES A INNER JOIN SACONF B ON B.CodTaxs=A.CodTaxs").Rows(0)
        EnUI(Sub()
                 ' Filtering with "1" as the second argument returns exactly one tax, the default;
                 ' filtering by its code also returns one row.
                 Assert.Equal(Omision("CodTaxs").ToString, Assert.Single(MostrarImpuestos("", "1", "").Rows)("CodTaxs"))
                 Assert.Equal(1, MostrarImpuestos(Omision("CodTaxs").ToString, "", "").Rows.Count)
                 ' VerImpuestoXDefecto returns the code and the rate separated by a space.
                 Dim Partes() As String = Split(VerImpuestoXDefecto(), " ")
                 Assert.Equal(Omision("CodTaxs").ToString, Partes(0))
                 Assert.Equal(CDec(Omision("MtoTax")), CDec(Partes(1)))
             End Sub)
    End Sub

    <Fact>
    Public Sub CerrarVuelveAlMenu()
        Dim F = Abrir()
        Dim Menu As Boolean
        ' Queued for the menu that closing the form opens. The handler sets the flag and disposes
        ' the menu at once.
        AlAbrir(Of Form11)(Sub(M)
                               Menu = True
                               M.Dispose()
                           End Sub)
        Mensajes(Sub() F.Button7.PerformClick())
        Dim Fin As Date = Now.AddSeconds(10)
        ' Waits up to 10 seconds for the menu to appear. Afterwards the product form must be
        ' either disposed or hidden.
        Do Until Menu Or Now > Fin
            Threading.Thread.Sleep(100)
        Loop
        Assert.True(Menu)
        Assert.True(F.IsDisposed Or Not F.Visible)
    End Sub
End Class
