''' <summary>
''' Issue 6: el ingreso (Form1), el menú (Form11) tras su control de licencia, y el
''' licenciamiento (Form4), con la empresa de demostración guardada como conexión activa.
''' </summary>
Public Class LoginPruebas
    Inherits PruebaUI

    ''' <summary>
    ''' Text of the last message box once a user and password pass the checks on this demo database.
    ''' Two tests compare against it word for word, so this constant must change whenever the form's
    ''' wording does.
    ''' </summary>
    Private Const SinSerial As String = "Se ha detectado que esta base de datos no posee licencia Saint verifique e intente de nuevo"

    ''' <summary>La empresa de demostración instalada y guardada como la conexión activa de la estación.</summary>
    Private Shared Sub EmpresaGuardada()
        ' Set before Instalado runs. The DMXPARAM update at the end of this method stores 149, and
        ' the reset test below expects to find 148 there afterwards.
        Conex.IdVersion = "1.4.9"
        Instalado()
        ' Deleted first so that connections saved by an earlier test are not read back into the
        ' table alongside the demo row.
        If File.Exists(Conex.Dir_ConexApp) Then File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        Dim DT As DataTable = Conex.MostrarConexiones()
        ' The column order must match the table that MostrarConexiones returns. The second value
        ' is the text after the first '=' in the first ';' part of the connection string, so
        ' "Server=HOST;..." gives "HOST".
        DT.Rows.Add("EMPRESA DEMO", Servidor().Split(";"c)(0).Split("="c)(1), "EMPRESADEMO", "sa", Clave, Servidor(), "Venezuela", "TALNORIO", "1")
        Conex.GuardarTablaEnTxT(DT)
        ' Clears the saved login of every station, so Form1 shows the user and password fields
        ' unless a test fills a station's row itself, as the third test does.
        Consultar("UPDATE TALNORIOPerLog SET CodUsua='', Resp=0; UPDATE DMXPARAM SET IdVersion=149")
    End Sub

    <Fact>
    Public Sub Form1RechazaClaveYUsuarioYSeDetieneSinSerialSaint()
        EmpresaGuardada()
        Dim Sesion As String = ""
        ' Mensajes returns the message texts in the order they appeared. The four attempts run on
        ' one form, giving the four texts compared below.
        Dim T = Mensajes(Sub()
                             Dim F = Formas.Form1
                             F.Show()
                             ' Each entry is user|password. "|admin" splits into an empty user and
                             ' "admin", which the form answers the same way as an unknown user.
                             For Each Par In {"ADMIN|MALA", "NADIE|X", "|admin", "ADMIN|ADMIN"}
                                 F.TextBox1.Text = Par.Split("|"c)(0)
                                 F.TextBox2.Text = Par.Split("|"c)(1)
                                 F.Acceder()
                             Next
                             ' Read after the last attempt. The assertion shows that the session
                             ' already holds the user, level code and level name, even though the
                             ' license message stopped the entry.
                             Sesion = String.Join("|", TALNORIO.My.MySettings.Default.CodUsua, TALNORIO.My.MySettings.Default.CodNivl, TALNORIO.My.MySettings.Default.DesNivl)
                             F.Dispose()
                         End Sub)
        Assert.Equal({"Contraseña Invalida", "Usuario No Existe", "Usuario No Existe", SinSerial}, T)
        Assert.Equal("ADMIN|1|Directiva", Sesion)
    End Sub

    <Fact>
    Public Sub ElUsuarioPropioDelComplementoEsDeNivel1YNoEntraSinClave()
        EmpresaGuardada()
        Dim Fila As DataRow = Nothing
        Dim Resp As Integer
        Dim T = Mensajes(Sub()
                             ' Rows(0) throws when the user is absent, so the test also requires
                             ' the user to exist. ConsultarUsuario with an empty password must
                             ' return 0 without showing any message.
                             Fila = Usuarios.MostrarUsuarios("SOLDANEX", "").Rows(0)
                             Resp = Usuarios.ConsultarUsuario("SOLDANEX", "")
                         End Sub)
        Assert.Equal({"1", "Directiva"}, {Fila("CodNivl").ToString(), Fila("DesNivl").ToString()})
        Assert.Equal(0, Resp)
        Assert.Empty(T)
    End Sub

    <Fact>
    Public Sub ElIngresoGuardadoDeLaEstacionEntraSinClaveYResetLoBorra()
        EmpresaGuardada()
        ' Only this station gets a saved login; EmpresaGuardada has already cleared every row.
        Consultar("UPDATE TALNORIOPerLog SET CodUsua='ADMIN', Resp=1 WHERE Estacion='" & Conex.Estacion & "'")
        Dim Visto As String = ""
        Try
            Dim T = Mensajes(Sub()
                                 Dim F = Formas.Form1
                                 F.Show()
                                 ' Captured right after Show: with a saved login the button reads
                                 ' Ingresar, the user box is hidden, PictureBox1 is shown, and the
                                 ' saved user is already in the settings.
                                 Visto = F.BtnNuevaConex.ButtonText & "|" & F.TextBox1.Visible & "|" & F.PictureBox1.Visible & "|" & TALNORIO.My.MySettings.Default.CodUsua
                                 F.BtnNuevaConex.PerformClick()
                                 ' Ejecutar runs the form's private click handler. After it, the
                                 ' saved connection string is empty, the station's Resp is 0 and
                                 ' DMXPARAM holds 148.
                                 ConexionPruebas.Ejecutar(F, "PictureBox1_Click")
                             End Sub)
            Assert.Equal("Ingresar|False|True|ADMIN", Visto)
            Assert.Equal({SinSerial}, T)
            Assert.Equal("", TALNORIO.My.MySettings.Default.ConxSQL)
            Assert.Equal(0, CInt(Consultar("SELECT Resp FROM TALNORIOPerLog WHERE Estacion='" & Conex.Estacion & "'").Rows(0)(0)))
            Assert.Equal(148, CInt(Consultar("SELECT IdVersion FROM DMXPARAM").Rows(0)(0)))
        Finally
            ' Runs even when an assertion fails, so later tests find 149 again. Servidor() is
            ' called first, since the reset has emptied ConxSQL.
            Servidor()
            Consultar("UPDATE DMXPARAM SET IdVersion=149")
        End Try
    End Sub

    <Fact>
    Public Sub ElDobleClicEnElLogoPideUnSupervisorDeNivel1YMuestraQueLasLicenciasNoResponden()
        EmpresaGuardada()
        ' Queues an answer for the next Form80 that opens. It types the given name as both user
        ' and password and accepts, so SUPER is tried as SUPER/SUPER.
        Dim Supervisor = Sub(Usuario As String)
                             AlAbrir(Of Form80)(Sub(D)
                                                    D.TextBox1.Text = Usuario
                                                    D.TextBox2.Text = Usuario
                                                    D.Button1.PerformClick()
                                                End Sub)
                         End Sub
        ' Declared outside both lambdas so that the second double-click reaches the same Form1 the
        ' first one used.
        Dim F As Form1 = Nothing
        Supervisor("SUPER")
        Dim Nivel2 = Mensajes(Sub()
                                  F = Formas.Form1
                                  F.Show()
                                  ConexionPruebas.Ejecutar(F, "PictureBox2_DoubleClick")
                              End Sub)
        ' With ADMIN, the last message carries the license data and reports both license services
        ' unavailable; the three checks below look for all of this in that one text.
        Supervisor("ADMIN")
        Dim T = Mensajes(Sub()
                             ConexionPruebas.Ejecutar(F, "PictureBox2_DoubleClick")
                             F.Dispose()
                         End Sub)
        Assert.Empty(Nivel2)
        Assert.StartsWith("Datos licencia SAINT", T.Last())
        Assert.Contains("Servicio de licencias Saint no disponible", T.Last())
        Assert.Contains("Plataforma de licencias TALNORIO no disponible", T.Last())
    End Sub

    ''' <summary>
    ''' Sets only the user and the level code, without going through Form1; DesNivl keeps whatever
    ''' an earlier step left in it.
    ''' </summary>
    Private Shared Sub Sesion(Usuario As String, Nivel As String)
        TALNORIO.My.MySettings.Default.CodUsua = Usuario
        TALNORIO.My.MySettings.Default.CodNivl = Nivel
    End Sub

    <Fact>
    Public Sub Form11SeBloqueaPorLicenciaYMuestraSoloLasFilasPermitidas()
        EmpresaGuardada()
        Sesion("ADMIN", "1")
        ' With this call in place, Panel4 is the one panel missing from the expected list. The
        ' Finally makes the same call with "1".
        Permisologia.ModificarPerMod("0", "", "1", "4")
        Dim Visibles As String = ""
        Dim Estado As String = ""
        Try
            Dim T = Mensajes(Sub()
                                 Dim F = Formas.Form11
                                 F.Show()
                                 Visibles = String.Join(",", From P In {F.Panel1, F.Panel2, F.Panel3, F.Panel4, F.Panel5, F.Panel6, F.Panel7, F.Panel8, F.Panel9} Where P.Visible Select P.Name)
                                 ' Button3 opens Form15 and Button13 opens Form4, as the next
                                 ' test's map shows. Under the license message, the product screen
                                 ' is locked while the license screen stays reachable.
                                 Estado = F.Button3.Enabled & "|" & F.Button13.Enabled
                                 F.Dispose()
                             End Sub)
            Assert.Equal({"Licencia TALNORIO Vencida Llame a su representante Saint para su activación!!!"}, T)
            Assert.Equal("Panel1,Panel2,Panel3,Panel5,Panel6,Panel7,Panel8,Panel9", Visibles)
            Assert.Equal("False|True", Estado)
        Finally
            Permisologia.ModificarPerMod("1", "", "1", "4")
        End Try
    End Sub

    <Fact>
    Public Sub CadaBotonDelMenuAbreSuPantalla()
        EmpresaGuardada()
        Sesion("ADMIN", "1")
        Dim Destinos As New Dictionary(Of String, Type) From {
            {"Button3", GetType(Form15)}, {"Button4", GetType(Form15)}, {"Button17", GetType(Form10)}, {"Button18", GetType(Form10)},
            {"Button9", GetType(PerFormPpal)}, {"Button10", GetType(PerFormPpal)}, {"Button11", GetType(Form2)}, {"Button12", GetType(Form2)},
            {"Button15", GetType(Form9)}, {"Button16", GetType(Form9)}, {"Button13", GetType(Form4)}, {"Button14", GetType(Form4)},
            {"Button1", GetType(Form7)}, {"Button2", GetType(Form7)}, {"Button5", GetType(Form18)}, {"Button6", GetType(Form18)},
            {"Button7", GetType(ReportesTip2)}, {"Button8", GetType(ReportesTip2)}}
        Dim Abiertos As New List(Of String)
        Mensajes(Sub()
                     Dim F = Formas.Form11
                     F.Show()
                     ' Called before the clicks. The final assertion needs every mapped button to
                     ' open its screen, including Button3, which the previous test finds disabled
                     ' right after Show.
                     F.Activar()
                     For Each D In Destinos
                         Dim Modal As Boolean = False
                         ' ReportesTip2 is answered by a queued handler that sets Modal and closes
                         ' the form. It is therefore counted even though it has left OpenForms by
                         ' the time PerformClick returns.
                         If D.Value Is GetType(ReportesTip2) Then AlAbrir(Of ReportesTip2)(Sub(R)
                                                                                               Modal = True
                                                                                               R.Close()
                                                                                           End Sub)
                         CType(F.Controls.Find(D.Key, True)(0), Button).PerformClick()
                         Dim Abierto As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(X) X.GetType() Is D.Value AndAlso X.Visible)
                         If Modal Or Abierto IsNot Nothing Then Abiertos.Add(D.Key)
                         If Abierto IsNot Nothing Then Abierto.Close()
                         ' Shown again before the next button, in case the screen just closed left
                         ' the menu hidden.
                         F.Show()
                     Next
                     F.Dispose()
                 End Sub)
        ' Compared as sequences, so the opened keys must also come in the order the loop visited
        ' them.
        Assert.Equal(Destinos.Keys, Abiertos)
    End Sub

    <Fact>
    Public Sub Form4MuestraElEstadoYSuValidacionEsRechazada()
        EmpresaGuardada()
        Dim Estado As String = ""
        Dim Cerrado As Boolean
        Dim T = Mensajes(Sub()
                             Dim F = Formas.Form4
                             F.Show()
                             Estado = F.Label3.Text & "|" & F.Label4.Text
                             F.Button1.PerformClick()
                             F.Button2.PerformClick()
                             ' True only when Form4 is hidden and a visible Form11 exists, meaning
                             ' Button2 returned to the menu.
                             Cerrado = Not F.Visible And Application.OpenForms.OfType(Of Form11).Any(Function(M) M.Visible)
                             ' Drops the menu instance held by Formas so that later tests do not
                             ' reuse the one Button2 showed.
                             Formas.Form11 = Nothing
                         End Sub)
        Assert.Equal("Días de licencia TALNORIO: 0|Días sin validar: 0", Estado)
        Assert.Contains("La plataforma de licencias no validó la licencia" & vbCr & "Llame a su representante Saint", T)
        Assert.True(Cerrado)
        ' A rejected validation must leave the registration table empty.
        Assert.Equal(0, Consultar("SELECT * FROM TALNORIOReg").Rows.Count)
    End Sub

End Class
