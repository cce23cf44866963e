''' <summary>
''' Toma de inventario físico (Form10), plantillas (Form37, Form38, Form8) y reportes de inventario
''' (ReportesTip2) sobre la empresa de demostración, con el usuario ADMIN (nivel 1).
''' </summary>
Public Class InventarioPruebas
    Inherits PruebaUI

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this runs before each one and restores the
    ''' ADMIN user, level 1 and branch 00000, which the supervisor-key test replaces with a level 3
    ''' user in the shared settings.
    ''' </summary>
    Sub New()
        Instalado()
        With TALNORIO.My.MySettings.Default
            .CodUsua = "ADMIN" : .CodNivl = "1" : .CodSucu = "00000"
        End With
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row. A query with no rows throws, and a NULL result such
    ''' as SUM over no rows fails in CDec.
    ''' </summary>
    Private Function Valor(Sql As String) As Decimal
        Return CDec(Consultar(Sql).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Stock of one product in one location, read from SAEXIS. The codes are joined straight into
    ''' the SQL text.
    ''' </summary>
    Private Function Existencia(CodProd As String, CodUbic As String) As Decimal
        Return Valor("SELECT Existen FROM SAEXIS WHERE CodProd='" & CodProd & "' AND CodUbic='" & CodUbic & "'")
    End Function

    ''' <summary>Abre la toma como lo hace el menú, corre la acción y la descarta sin volver al menú.</summary>
    Private Function EnConteo(Accion As Action(Of TALNORIO.Form10)) As List(Of String)
        ' Mensajes runs the action and returns the message texts raised meanwhile, which the tests
        ' count and match.
        Try
            Return Mensajes(Sub()
                                Formas.Form10.Show()
                                Accion(Formas.Form10)
                            End Sub)
        Finally
            ' Runs in Finally so the form is dropped even when an assertion inside fails, and the
            ' next test starts with a new Formas.Form10.
            EnUI(Sub() Formas.Form10 = Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Writes the count into the DataTable behind DataItem, matching on product and location, with
    ''' the count given as text as a user would type it. Select(...)(0) throws when that row is not
    ''' loaded, so Button6, Button7 or Button8 must run first.
    ''' </summary>
    Private Sub Contar(F As TALNORIO.Form10, CodProd As String, CodUbic As String, Cantidad As String)
        CType(F.DataItem.DataSource, DataTable).Select("CodItem='" & CodProd & "' AND CodUbic='" & CodUbic & "'")(0)("Cantidad") = Cantidad
    End Sub

    ''' <summary>
    ''' Calls a control's non-public event method, such as OnKeyPress with Enter or OnClick, by
    ''' reflection. A wrong name makes GetMethod return Nothing and the call throw.
    ''' </summary>
    Private Sub Invocar(C As Control, Metodo As String, Argumento As EventArgs)
        C.GetType().GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {Argumento})
    End Sub

    <Fact>
    Public Sub UnConteoDePlantillaQuedaEnEsperaSeRecargaYSeGuardaComoAjuste()
        ' Template CONTEO for location 01 gets its item list reset to exactly A001 and B001, so
        ' rows from earlier runs do not count.
        InventFisico.InsertarPlantillaInv("CONTEO", "CONTEO DE PASILLO", 0, "01", "")
        Consultar("DELETE FROM TALNORIOPlantInvItem WHERE CodPlan='CONTEO'
                   INSERT INTO TALNORIOPlantInvItem (CodPlan,CodItem,CodUbic,EsServ) VALUES ('CONTEO','A001','01',0)
                   INSERT INTO TALNORIOPlantInvItem (CodPlan,CodItem,CodUbic,EsServ) VALUES ('CONTEO','B001','01',0)")
        ' B001 is loaded but never counted, and with a Q adjustment it must keep this stock.
        Dim B001 As Decimal = Existencia("B001", "01")
        Dim Espera As String = ""
        Dim Textos = EnConteo(
            Sub(F)
                ' Registered before Button7 so it runs when the template list opens: it selects
                ' CONTEO and confirms with Button4, which loads the two rows checked next.
                AlAbrir(Of TALNORIO.Form37)(Sub(L)
                                                PosicionarFilaDG_1("CodPlan", "CONTEO", L.MultiData)
                                                L.Button4.PerformClick()
                                            End Sub)
                F.Button7.PerformClick()
                Assert.Equal(2, F.DataItem.Rows.Count)
                Contar(F, "A001", "01", "97")
                ' Button12 puts the count on hold. ControlZ.NumeroD then gives the held number,
                ' and the grid is emptied.
                F.Button12.PerformClick()
                Espera = ControlZ.NumeroD
                Assert.Equal(0, F.DataItem.Rows.Count)

                ' Button8 opens this list of held documents, and the handler selects only the row
                ' with the held number.
                AlAbrir(Of TALNORIO.Form8)(Sub(P)
                                               For Each R As DataGridViewRow In P.MultiData.Rows
                                                   R.Selected = (R.Cells("NumeroD").Value = Espera)
                                               Next
                                               P.Button1.PerformClick()
                                           End Sub)
                F.Button8.PerformClick()
                ' The reloaded line keeps the 97 typed before the hold. Saving it as type Q gives
                ' the second confirmation.
                Assert.Equal("97", CType(F.DataItem.DataSource, DataTable).Select("CodItem='A001'")(0)("Cantidad"))
                F.ComboBox1.SelectedValue = "Q"
                F.Button13.PerformClick()
            End Sub)

        Assert.Equal(2, Textos.Count)
        Assert.All(Textos, Sub(T) Assert.StartsWith("Documento guardado con el Nro", T))
        ' The adjustment sets stock to the count instead of adding to it: A001 ends at 97 whatever
        ' it held, B001 stays as read, and the SAPROD total equals the sum over locations.
        Assert.Equal(97D, Existencia("A001", "01"))
        Assert.Equal(B001, Existencia("B001", "01"))
        Assert.Equal(Valor("SELECT SUM(Existen) FROM SAEXIS WHERE CodProd='A001'"), Valor("SELECT Existen FROM SAPROD WHERE CodProd='A001'"))
        ' Saving the reloaded count removes the held R document, header and lines.
        ' ControlZ.NumeroD now refers to the new Q document.
        Assert.Equal(0, Consultar("SELECT * FROM SAOPEI WHERE TipoOpI='R' AND NumeroD='" & Espera & "'").Rows.Count)
        Assert.Equal(0, Consultar("SELECT * FROM SAITEMOPI WHERE TipoOpI='R' AND NumeroD='" & Espera & "'").Rows.Count)
        Assert.Equal(97D, Valor("SELECT Cantidad FROM SAITEMOPI WHERE TipoOpI='Q' AND NumeroD='" & ControlZ.NumeroD & "' AND CodItem='A001'"))
    End Sub

    <Fact>
    Public Sub UnTrasladoLeidoYEscritoPasaExistenciaEntreLosDosDepositos()
        ' Stock is read first because other tests move it, so the checks compare differences.
        Dim A01 = Existencia("A001", "01"), A02 = Existencia("A001", "02"), B01 = Existencia("B001", "01"), B02 = Existencia("B001", "02")
        Dim Textos = EnConteo(
            Sub(F)
                ' Transfer from 01 to 02. The code in TextBox7 is entered three times by simulated
                ' Enter, and the check below expects A001 to move by exactly three.
                F.TextBox1.Text = "01" : F.TextBox2.Text = "02"
                F.TextBox7.Text = "7460000000015"
                For i As Integer = 1 To 3
                    Invocar(F.TextBox7, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                Next
                ' Button6 brings in the rows Contar needs while the three scans stay, and B001 is
                ' counted by hand as 5.
                F.Button6.PerformClick()
                Contar(F, "B001", "01", "5")
                F.ComboBox1.SelectedValue = "N"
                F.Button13.PerformClick()
            End Sub)

        Assert.Single(Textos)
        ' Type N takes each counted quantity out of the first location and adds it to the second.
        Assert.Equal({A01 - 3, A02 + 3, B01 - 5, B02 + 5},
                     {Existencia("A001", "01"), Existencia("A001", "02"), Existencia("B001", "01"), Existencia("B001", "02")})
        Dim Doc As DataTable = Consultar("SELECT CodUbic, CodUbic2 FROM SAOPEI WHERE TipoOpI='N' AND NumeroD='" & ControlZ.NumeroD & "'")
        Assert.Equal({"01", "02"}, {Doc.Rows(0)("CodUbic"), Doc.Rows(0)("CodUbic2")})
    End Sub

    <Fact>
    Public Sub UnCargoSumaSinCambiarElCostoPromedioYUnDescargoResta()
        Dim Antes = Existencia("B001", "01"), Costo = Valor("SELECT CostPro FROM SAPROD WHERE CodProd='B001'")
        EnConteo(Sub(F)
                     F.TextBox1.Text = "01"
                     ' Button6 runs again so B001 is back in the grid after the first save.
                     F.Button6.PerformClick() : Contar(F, "B001", "01", "10")
                     F.ComboBox1.SelectedValue = "O" : F.Button13.PerformClick()
                     F.Button6.PerformClick() : Contar(F, "B001", "01", "4")
                     F.ComboBox1.SelectedValue = "P" : F.Button13.PerformClick()
                 End Sub)
        ' A cargo O of 10 and a descargo P of 4 leave stock 6 higher, and neither changes CostPro.
        Assert.Equal(Antes + 6, Existencia("B001", "01"))
        Assert.Equal(Costo, Valor("SELECT CostPro FROM SAPROD WHERE CodProd='B001'"))
    End Sub

    <Fact>
    Public Sub LlevarACeroAjustaTambienLoNoContadoConSusUnidades()
        EnConteo(Sub(F)
                     F.TextBox1.Text = "02"
                     F.Button6.PerformClick()
                     Contar(F, "B001", "02", "40")
                     ' Button11 is the zeroing step in the test name: A002, never counted in 02,
                     ' ends with zero stock and zero ExUnidad, while B001 takes its count of 40.
                     F.Button11.PerformClick()
                     F.ComboBox1.SelectedValue = "Q" : F.Button13.PerformClick()
                 End Sub)
        Assert.Equal(40D, Existencia("B001", "02"))
        Assert.Equal({0D, 0D}, {Existencia("A002", "02"), Valor("SELECT ExUnidad FROM SAEXIS WHERE CodProd='A002' AND CodUbic='02'")})
    End Sub

    <Fact>
    Public Sub UnNumeroDeAjusteRepetidoNoCambiaNadaYMuestraElError()
        ' Next adjustment number from the PrxAjust counter, padded to eight digits: a counter of
        ' 42 gives 00000042.
        Dim Siguiente As String = CInt(Valor("SELECT ValueInt FROM SACORRELSIS WHERE FieldName='PrxAjust'")).ToString("D8")
        ' A bare Q header with that number is planted so the save collides with it.
        Consultar("INSERT INTO SAOPEI (CodSucu,TipoOpI,NumeroD) VALUES ('00000','Q','" & Siguiente & "')")
        Dim Antes = Existencia("A001", "01")
        Try
            EnConteo(Sub(F)
                         F.TextBox1.Text = "01"
                         F.Button6.PerformClick() : Contar(F, "A001", "01", "1")
                         F.ComboBox1.SelectedValue = "Q" : F.Button13.PerformClick()
                         ' The collision is reported in Panel5 with Btn1, and Etiq3 shows the
                         ' repeated number.
                         Assert.True(F.Panel5.Visible And F.Btn1.Visible)
                         Assert.Contains("Ya existe un documento con este Nro. " & Siguiente, F.Etiq3.Text)
                     End Sub)
        Finally
            ' Only the planted header lacks CodUbic, since the insert set just three columns, so
            ' this removes it alone.
            Consultar("DELETE FROM SAOPEI WHERE TipoOpI='Q' AND NumeroD='" & Siguiente & "' AND CodUbic IS NULL")
        End Try
        Assert.Equal(Antes, Existencia("A001", "01"))
    End Sub

    <Fact>
    Public Sub UnaPlantillaModificadaGuardaSoloLosProductosQueQuedan()
        InventFisico.InsertarPlantillaInv("PASILLO2", "PASILLO DOS", 0, "01", "")
        Consultar("DELETE FROM TALNORIOPlantInvItem WHERE CodPlan='PASILLO2'
                   INSERT INTO TALNORIOPlantInvItem (CodPlan,CodItem,CodUbic,EsServ) VALUES ('PASILLO2','A001','01',0)
                   INSERT INTO TALNORIOPlantInvItem (CodPlan,CodItem,CodUbic,EsServ) VALUES ('PASILLO2','A002','01',0)")
        Try
            Mensajes(Sub()
                         Formas.Form37.Show()
                         ' Form38 is opened by Form37.Button2 below. Button7 removes the selected
                         ' A002 line.
                         AlAbrir(Of TALNORIO.Form38)(Sub(E)
                                                         For Each R As DataGridViewRow In E.DataItem.Rows
                                                             R.Selected = CStr(R.Cells("CodItem").Value) = "A002"
                                                         Next
                                                         E.Button7.PerformClick()
                                                         ' Registered before Button5 runs, so it picks B001
                                                         ' when that click opens Form8.
                                                         AlAbrir(Of TALNORIO.Form8)(Sub(P)
                                                                                        PosicionarFilaDG_1("CodItem", "B001", P.MultiData)
                                                                                        P.Button1.PerformClick()
                                                                                    End Sub)
                                                         ' BeginInvoke posts Button5 and then Button4 to the
                                                         ' message loop, so they run after this handler
                                                         ' returns instead of inside the editor's opening.
                                                         E.BeginInvoke(Sub()
                                                                           E.Button5.PerformClick()
                                                                           E.Button4.PerformClick()
                                                                       End Sub)
                                                     End Sub)
                         PosicionarFilaDG_1("CodPlan", "PASILLO2", Formas.Form37.MultiData)
                         Formas.Form37.Button2.PerformClick()
                     End Sub)
        Finally
            EnUI(Sub() Formas.Form37 = Nothing)
        End Try
        ' A002 was removed and B001 added, so exactly A001 and B001 remain.
        Assert.Equal({"A001", "B001"}, Consultar("SELECT CodItem FROM TALNORIOPlantInvItem WHERE CodPlan='PASILLO2' ORDER BY CodItem").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))))
    End Sub

    <Fact>
    Public Sub UnaPlantillaSeCreaSeModificaYSeBorra()
        ' Each call queries again, joining the header description with its items. No rows means
        ' the template is gone.
        Dim Plantilla = Function() Consultar("SELECT A.Descrip, B.CodItem FROM TALNORIOPlantInv A JOIN TALNORIOPlantInvItem B ON B.CodPlan=A.CodPlan WHERE A.CodPlan='PASILLO1'")
        Try
            Mensajes(Sub()
                         Formas.Form37.Show()
                         AlAbrir(Of TALNORIO.Form38)(Sub(E)
                                                         ' New template PASILLO1 for location 02, opened by
                                                         ' Form37.Button1, with B001 added through Form8.
                                                         E.TextBox1.Text = "PASILLO1" : E.TextBox2.Text = "PASILLO UNO" : E.TextBox4.Text = "02"
                                                         AlAbrir(Of TALNORIO.Form8)(Sub(P)
                                                                                        PosicionarFilaDG_1("CodItem", "B001", P.MultiData)
                                                                                        P.Button1.PerformClick()
                                                                                    End Sub)
                                                         E.BeginInvoke(Sub()
                                                                           E.Button5.PerformClick()
                                                                           E.Button4.PerformClick()
                                                                       End Sub)
                                                     End Sub)
                         Formas.Form37.Button1.PerformClick()
                     End Sub)
            Assert.Equal({"PASILLO UNO", "B001"}, {Plantilla().Rows(0)(0), Plantilla().Rows(0)(1)})

            ' Form37 stays open from the first block, so Button2 reopens the editor on PASILLO1.
            Mensajes(Sub()
                         AlAbrir(Of TALNORIO.Form38)(Sub(E)
                                                         E.TextBox2.Text = "PASILLO NORTE"
                                                         ' Button6 fills the template with its location's
                                                         ' products: the item count then equals the view's
                                                         ' rows for location 02.
                                                         E.Button6.PerformClick()
                                                         E.Button4.PerformClick()
                                                     End Sub)
                         PosicionarFilaDG_1("CodPlan", "PASILLO1", Formas.Form37.MultiData)
                         Formas.Form37.Button2.PerformClick()
                     End Sub)
            Assert.Equal(Valor("SELECT COUNT(*) FROM VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO WHERE CodUbic='02'"), CDec(Plantilla().Rows.Count))
            Assert.Equal("PASILLO NORTE", Plantilla().Rows(0)(0))

            Mensajes(Sub()
                         PosicionarFilaDG_1("CodPlan", "PASILLO1", Formas.Form37.MultiData)
                         ' Button3 deletes the selected template, and the list refreshes without
                         ' it.
                         Formas.Form37.Button3.PerformClick()
                         Assert.DoesNotContain(Formas.Form37.MultiData.Rows.Cast(Of DataGridViewRow), Function(R) CStr(R.Cells("CodPlan").Value) = "PASILLO1")
                     End Sub)
            Assert.Equal(0, Plantilla().Rows.Count)
        Finally
            ' Drops the list form even when an assertion fails.
            EnUI(Sub() Formas.Form37 = Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub UnaLineaBorradaNoQuedaEnElDocumentoEnEsperaNiEnElGuardado()
        Dim Antes = Existencia("A001", "01")
        ' The same edit runs twice: R puts the count on hold, and Q saves it as an adjustment.
        For Each Tipo In {"R", "Q"}
            EnConteo(Sub(F)
                         F.TextBox1.Text = "01"
                         F.Button6.PerformClick() : Contar(F, "A001", "01", "7") : Contar(F, "B001", "01", "60")
                         For Each R As DataGridViewRow In F.DataItem.Rows
                             R.Selected = CStr(R.Cells("CodItem").Value) = "A001"
                         Next
                         ' Button10 removes the selected A001 line, so only B001 should reach
                         ' either document, and A001 stock stays unchanged.
                         F.Button10.PerformClick()
                         If Tipo = "R" Then
                             F.Button12.PerformClick()
                         Else
                             F.ComboBox1.SelectedValue = "Q" : F.Button13.PerformClick()
                         End If
                     End Sub)
            Assert.Equal({"B001"}, Consultar("SELECT CodItem FROM SAITEMOPI WHERE TipoOpI='" & Tipo & "' AND NumeroD='" & ControlZ.NumeroD & "'").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))))
        Next
        Assert.Equal(Antes, Existencia("A001", "01"))
    End Sub

    <Fact>
    Public Sub UnConteoGuardadoLlegaPorCorreoALosDestinatariosDeLaEmpresaConSuPdf()
        ' Mail goes to a local receiver on the port Correo gives. Recibido finds the message by
        ' subject text and returns the attachment text through Pdf.
        Consultar("UPDATE SACONF SET SMTPHost='127.0.0.1', SMTPPuerto=" & Correo())
        EnConteo(Sub(F)
                     F.TextBox1.Text = "02"
                     F.Button6.PerformClick() : Contar(F, "B002", "02", "15")
                     F.ComboBox1.SelectedValue = "Q" : F.Button13.PerformClick()
                 End Sub)
        Dim Pdf As String = Nothing
        Dim Mensaje As String = ReportesPruebas.Recibido("Inventario Fisico al", Pdf)
        ' The first recipient shows in To, and the envelope lists both of the company's addresses.
        Assert.Contains("To: inventario@empresademo.local", Mensaje)
        Assert.Contains("X-RcptTo: inventario@empresademo.local, gerencia@empresademo.local", Mensaje)
        ' The attachment name carries the adjustment number. The parentheses match how a PDF
        ' writes text strings.
        Assert.Contains("filename=""Ajuste de inventario TALNORIO Nro " & ControlZ.NumeroD & ".pdf""", Mensaje)
        Assert.Contains("(REFRESCO DE COLA 2 L)", Pdf)
    End Sub

    <Fact>
    Public Sub ElReporteListaLosDocumentosConSuComentarioYBorraElQueEstaEnEspera()
        Dim Espera As String = ""
        EnConteo(Sub(F)
                     F.TextBox1.Text = "01"
                     ' TextBox6 holds the comment the report must show as Descrip, next to Doc
                     ' ESP.
                     F.TextBox6.Text = "CONTEO DE PASILLO 3"
                     F.Button6.PerformClick() : Contar(F, "B001", "01", "4")
                     F.Button12.PerformClick()
                     Espera = ControlZ.NumeroD
                 End Sub)
        Try
            Dim Textos = Mensajes(
                Sub()
                    Dim R = Formas.ReportesTip2
                    R.Show()
                    Assert.Contains(R.MultiData.Rows.Cast(Of DataGridViewRow), Function(X) CStr(X.Cells("NumeroD").Value) = Espera And CStr(X.Cells("Doc").Value) = "ESP" And CStr(X.Cells("Descrip").Value) = "CONTEO DE PASILLO 3")
                    ' Filtering by type R and the held number must leave exactly one row.
                    R.ComboBox1.SelectedValue = "R" : R.TextBox1.Text = Espera : R.BuscarFiltro()
                    Assert.Equal(1, R.MultiData.Rows.Count)
                    R.MultiData.Rows(0).Selected = True
                    ' ADMIN at level 1 deletes with no message, and the row leaves the grid.
                    Invocar(R.Btn_Borrar, "OnClick", EventArgs.Empty)
                    Assert.Equal(0, R.MultiData.Rows.Count)
                End Sub)
            Assert.Empty(Textos)
        Finally
            EnUI(Sub() Formas.ReportesTip2 = Nothing)
        End Try
        Assert.Equal(0, Consultar("SELECT * FROM SAOPEI WHERE TipoOpI='R' AND NumeroD='" & Espera & "'").Rows.Count)
        Assert.Equal(0, Consultar("SELECT * FROM SAITEMOPI WHERE TipoOpI='R' AND NumeroD='" & Espera & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub UnNivelSinPermisoBorraElDocumentoEnEsperaSoloConLaClaveDeUnSupervisor()
        Dim Espera As String = ""
        EnConteo(Sub(F)
                     F.TextBox1.Text = "02"
                     F.Button6.PerformClick() : Contar(F, "A001", "02", "2")
                     F.Button12.PerformClick()
                     Espera = ControlZ.NumeroD
                 End Sub)
        ' Switches to a level 3 user after the hold. The next test's constructor restores ADMIN.
        TALNORIO.My.MySettings.Default.CodUsua = "VENTAS" : TALNORIO.My.MySettings.Default.CodNivl = "3"
        Dim Quedan = Function() Consultar("SELECT * FROM SAOPEI WHERE TipoOpI='R' AND NumeroD='" & Espera & "'").Rows.Count
        Try
            ' Each call reopens the report, filters to the held number, registers Aprobar for the
            ' Form80 prompt that the delete opens, and returns the messages.
            Dim Borrar = Function(Aprobar As Action(Of TALNORIO.Form80)) Mensajes(
                Sub()
                    Dim R = Formas.ReportesTip2
                    R.Show()
                    R.ComboBox1.SelectedValue = "R" : R.TextBox1.Text = Espera : R.BuscarFiltro()
                    R.MultiData.Rows(0).Selected = True
                    AlAbrir(Of TALNORIO.Form80)(Aprobar)
                    Invocar(R.Btn_Borrar, "OnClick", EventArgs.Empty)
                End Sub)
            ' Closing the prompt denies access with one message, and the document stays.
            Assert.Equal({"Usted no tiene acceso a eliminar documentos!!!"}, Borrar(Sub(A) A.Close()))
            Assert.Equal(1, Quedan())
            ' Supervisor SUPER's credentials let the level 3 user delete with no message.
            Assert.Empty(Borrar(Sub(A)
                                    A.TextBox1.Text = "SUPER" : A.TextBox2.Text = "super"
                                    A.Button1.PerformClick()
                                End Sub))
            Assert.Equal(0, Quedan())
        Finally
            EnUI(Sub() Formas.ReportesTip2 = Nothing)
        End Try
    End Sub

End Class
