Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' La conexión de una empresa (Form2, Form3), su instalación, el supervisor (Form80), la
''' configuración y las partes DGII contra su sustituto (stubs/DGII).
''' </summary>
Public Class ConexionPruebas
    Inherits PruebaUI

    Private Shared Function Instancia() As String
        Return Servidor().Split(";"c)(0).Split("="c)(1)
    End Function

    ''' <summary>
    ''' Fills Form2's connection fields with the stub instance, the EMPRESADEMO catalog, the sa
    ''' login and a fixed channel CANAL01. The password, company name and country are set by each
    ''' test.
    ''' </summary>
    Private Shared Sub Llenar(F As Form2, Pass As String, Empresa As String, Pais As String)
        F.TextBox1.Text = Instancia()
        F.TextBox2.Text = "EMPRESADEMO"
        F.TextBox3.Text = "sa"
        F.TextBox4.Text = Pass
        F.TextBox5.Text = Empresa
        F.ComboBox1.Text = Pais
        F.TextBox6.Text = "CANAL01"
    End Sub

    ''' <summary>
    ''' Calls a private handler by name with the (sender, e) pair that event handlers take.
    ''' GetMethod returns Nothing for an unknown name, so a typo shows up as a
    ''' NullReferenceException.
    ''' </summary>
    Friend Shared Sub Ejecutar(Objeto As Object, Metodo As String)
        Objeto.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Objeto, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Form2ReportaLaClaveErradaYSeDetieneEnElCanalRechazado()
        ' CrearDirectorioConexiones runs before the snapshot so the connections file exists. The
        ' final assertion then proves that neither click added a line to it.
        Servidor()
        Conex.CrearDirectorioConexiones()
        Dim Antes As String = File.ReadAllText(Conex.Dir_ConexApp)
        ' AlAbrir must be registered before ShowDialog, because ShowDialog blocks the UI thread.
        ' The timer in Vigilar runs this action once Form2 is visible, and answers each message
        ' box with its default button while Respuesta is None.
        AlAbrir(Of Form2)(Sub(F)
                              Llenar(F, "MALA", "DEMO", "Venezuela")
                              F.Button2.PerformClick()
                              F.TextBox4.Text = Clave
                              F.Button2.PerformClick()
                              F.Close()
                          End Sub)
        Dim Textos = Mensajes(Sub() Formas.Form2.ShowDialog())
        ' Mensajes returns the message box texts in the order they appeared. The first one
        ' therefore comes from the click made with the wrong password.
        Assert.Contains("Login failed", Textos(0))
        Assert.Contains(Textos, Function(T) T.StartsWith("Canal no validado"))
        Assert.DoesNotContain(Textos, Function(T) T.Contains("instalada"))
        Assert.Equal(Antes, File.ReadAllText(Conex.Dir_ConexApp))
    End Sub

    <Fact>
    Public Sub InstalarConForm2AbiertoRegistraLaEmpresaYForm1LaMuestra()
        Servidor()
        ' Deleting the file and clearing ConxSQL makes Form2 start with no company connected. The
        ' new registration is then row 0 of MostrarConexionesAPP.
        If File.Exists(Conex.Dir_ConexApp) Then File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        Conex.ConxSQL = ""
        AlAbrir(Of Form2)(Sub(F)
                              Llenar(F, Clave, "EMPRESA DEMO", "Venezuela")
                              F.Instalar()
                              F.Close()
                          End Sub)
        Dim Textos = Mensajes(Sub() Formas.Form2.ShowDialog())
        Assert.Contains("Empresa EMPRESA DEMO instalada", Textos)
        Assert.DoesNotContain(Textos, Function(T) T.Contains("Error Instalando"))
        Dim Conexiones As DataTable = Conex.MostrarConexionesAPP()
        Assert.Equal({"EMPRESA DEMO", "1"}, {Conexiones.Rows(0)("Descrip"), Conexiones.Rows(0)("Status")})
        ' The install must leave exactly one TALNORIOInstal row for this station and one
        ' configuration row.
        Assert.Equal(1, Consultar("SELECT * FROM TALNORIO.dbo.TALNORIOInstal WHERE Estacion='" & Conex.Estacion & "'").Rows.Count)
        Assert.Equal(1, Consultar("SELECT * FROM TALNORIOConfig").Rows.Count)

        Dim Vistos As Object() = Nothing
        ' Form1 is shown, read and disposed inside one EnUI call. Its controls are only touched on
        ' the UI thread that created them.
        EnUI(Sub()
                 Dim F1 = Formas.Form1
                 F1.Show()
                 Vistos = {F1.Label2.Text, F1.TextBox1.Visible, F1.TextBox2.Visible}
                 F1.Dispose()
             End Sub)
        Assert.Equal({"EMPRESA DEMO", True, True}, Vistos)
    End Sub

    <Fact>
    Public Sub Form3BorraLasConexionesSeleccionadas()
        ' No server is needed here, because Form3 works only on the connections text file written
        ' by GuardarTablaEnTxT.
        If File.Exists(Conex.Dir_ConexApp) Then File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        Dim DT As DataTable = Conex.MostrarConexiones()
        DT.Rows.Add("UNO", "s1", "B1", "u", "p", "Data Source=s1", "Venezuela", "TALNORIO", "1")
        DT.Rows.Add("DOS", "s2", "B2", "u", "p", "Data Source=s2", "Venezuela", "TALNORIO", "0")
        Conex.GuardarTablaEnTxT(DT)
        ' Contestacion returns Respuesta whenever the box offers it, so each delete confirmation
        ' is answered Yes.
        Respuesta = DialogResult.Yes
        Dim Quedan As String = ""
        AlAbrir(Of Form3)(Sub(F)
                              F.Conexiones.ClearSelection()
                              F.Conexiones.Rows(0).Selected = True
                              F.Button1.PerformClick()
                              ' After the first delete, this concatenates the first remaining
                              ' description with the row count. Only "DOS" should remain, giving
                              ' "DOS" & 1 = "DOS1".
                              Quedan = F.Conexiones.Rows(0).Cells("Descrip").Value & F.Conexiones.Rows.Count
                              F.Conexiones.Rows(0).Selected = True
                              F.Button1.PerformClick()
                              F.Close()
                          End Sub)
        ' The Finally clears Respuesta even when the dialog fails. Otherwise later message boxes
        ' in this test would still be answered Yes.
        Try
            Mensajes(Sub() Formas.Form3.ShowDialog())
        Finally
            Respuesta = DialogResult.None
        End Try
        Assert.Equal("DOS1", Quedan)
        Assert.Equal(0, Conex.MostrarConexionesAPP().Rows.Count)
    End Sub

    <Fact>
    Public Sub Form80AceptaAlSupervisorYRechazaLaClaveErrada()
        Instalado()
        ' ConAcceso starts at "1" so a rejection is visible as a change. Two rejections append "0"
        ' twice, giving "00".
        Usuarios.ConAcceso = "1"
        Dim Rechazo As String = ""
        ' The action never closes Form80. ShowDialog therefore returns only if the accepted
        ' ADMIN/ADMIN login closes it; otherwise EnUI times out after two minutes.
        AlAbrir(Of Form80)(Sub(F)
                               F.TextBox1.Text = "ADMIN"
                               F.TextBox2.Text = "MALA"
                               F.Button1.PerformClick()
                               Rechazo = Usuarios.ConAcceso
                               F.TextBox1.Text = "NADIE"
                               F.Button1.PerformClick()
                               F.TextBox2.Text = "ADMIN"
                               F.Button1.PerformClick()
                               Rechazo &= Usuarios.ConAcceso
                               F.TextBox1.Text = "ADMIN"
                               F.TextBox2.Text = "ADMIN"
                               F.Button1.PerformClick()
                           End Sub)
        Dim Textos = Mensajes(Sub() Formas.Form80.ShowDialog())
        Assert.Equal({"Contraseña Invalida", "Usuario No Existe", "Usuario No Existe"}, Textos)
        Assert.Equal({"00", "1", "1"}, {Rechazo, Usuarios.ConAcceso, Usuarios.CodNivl})
    End Sub

    <Fact>
    Public Sub LaConfiguracionDelComplementoSeGuardaDesdeForm2()
        Instalado()
        Dim Habilitada As Boolean
        AlAbrir(Of Form2)(Sub(F)
                              ' GroupBox1.Enabled is read before any change, to check that the
                              ' configuration group is enabled once the company is installed.
                              Habilitada = F.GroupBox1.Enabled
                              F.CheckBox1.Checked = True
                              F.CheckBox2.Checked = True
                              F.CheckBox3.Checked = True
                              F.RadioButton2.Checked = True
                              F.CheckBox4.Checked = True
                              F.CheckBox5.Checked = False
                              F.Button4.PerformClick()
                              F.Close()
                          End Sub)
        Dim Textos = Mensajes(Sub() Formas.Form2.ShowDialog())
        Assert.True(Habilitada)
        Assert.Equal({"Configuración guardada"}, Textos)
        Dim R As DataRow = Consultar("SELECT * FROM TALNORIOConfig WHERE IdConf=1").Rows(0)
        ' The stored flags must match the controls set above, with RadioButton2 giving ReportDet =
        ' 0. Each value goes through CInt so the comparison does not depend on the column's SQL
        ' type.
        Assert.Equal({1, 1, 1, 0, 1, 1, 0}, {R("EsFact"), R("EsNotaE"), R("EsServ"), R("ReportDet"), R("ReportCon"), R("EsCorrelS"), R("EsCorrelG")}.Select(Function(V) CInt(V)))
        ' The expected value joins A and C with ',' between them.
        Assert.Equal("A','C", Configuracion.TipoFac_Conf)
    End Sub

    <Fact>
    Public Sub Form2SinEmpresaConectadaNoDiceQueGuardoLaLlaveDGII()
        Servidor()
        ' Clearing ConxSQL makes Form2 behave as if no company is connected.
        Conex.ConxSQL = ""
        AlAbrir(Of Form2)(Sub(F)
                              F.ComboBox1.Text = "República Dominicana"
                              F.TextBox7.Text = "LLAVE-PRUEBA"
                              F.Button5.PerformClick()
                              F.Close()
                          End Sub)
        Dim T = Mensajes(Sub() Formas.Form2.ShowDialog())
        ' Calling Servidor() again restores ConxSQL and the report connection strings for the
        ' tests that follow.
        Servidor()
        Assert.Equal("Sin conexión a base de datos", T(0))
        Assert.DoesNotContain("Llave DGII guardada", T)
    End Sub

    ' --- DGII ---

    Private Shared PuertoDGII As Integer

    ''' <summary>
    ''' Takes a free loopback port the same way PuertoLibre does. It then starts the DGII stub with
    ''' the key LLAVE-PRUEBA and the given quota, and points both RNC settings at it.
    ''' </summary>
    Private Shared Sub SustitutoDGII(Cuota As Integer)
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        PuertoDGII = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
        Dim P As Process = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" --puerto {1} --llave LLAVE-PRUEBA --cuota {2}",
            Path.Combine(Raiz, "stubs", "DGII", "bin", "Debug", "net10.0", "DGII.dll"), PuertoDGII, Cuota)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' The stub is killed when the test process exits or its domain unloads, so it does not
        ' outlive the run.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not P.HasExited Then P.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not P.HasExited Then P.Kill()
        ' Reading the first output line blocks until the stub prints something, which is taken as
        ' the sign that it is listening. The content of the line is not checked.
        P.StandardOutput.ReadLine()
        TALNORIO.My.MySettings.Default("UrlConsultaRNC") = "http://127.0.0.1:" & PuertoDGII & "/api/rnc/rnc?rnc="
        TALNORIO.My.MySettings.Default("UrlArchivoRNC") = "http://127.0.0.1:" & PuertoDGII & "/app/WebApps/Consultas/RNC/DGII_RNC.zip"
    End Sub

    ''' <summary>
    ''' CheckBox6 chooses between the online and the local lookup before Button6 runs the query.
    ''' </summary>
    Private Shared Sub ConsultarRNC(F As Form2, Rnc As String, Local As Boolean)
        F.TextBox8.Text = Rnc
        F.CheckBox6.Checked = Local
        F.Button6.PerformClick()
    End Sub

    <Fact>
    Public Sub LasPartesDGIIDeForm2TrabajanContraElSustituto()
        Instalado()
        SustitutoDGII(2)
        TALNORIO.My.MySettings.Default.PaisAct = "República Dominicana"
        ' ActualizarCampoLlaveRNC runs through Mensajes so it happens on the UI thread, and any
        ' message box it raises is answered.
        Mensajes(Sub() ApiDGII.ActualizarCampoLlaveRNC())
        ' Deleting the RNC file makes the final local lookup depend on the download done through
        ' Form42 in this same test.
        If File.Exists(ApiDGII.RutaArchRNC) Then File.Delete(ApiDGII.RutaArchRNC)
        Dim Visible As Boolean
        Dim Descarga As String = ""
        AlAbrir(Of Form2)(Sub(F)
                              F.ComboBox1.Text = "República Dominicana"
                              Visible = F.GroupBox2.Visible
                              F.TextBox7.Text = "OTRA"
                              F.Button5.PerformClick()
                              ConsultarRNC(F, "101-00001-1", False)
                              F.TextBox7.Text = "LLAVE-PRUEBA"
                              F.Button5.PerformClick()
                              ConsultarRNC(F, "101-00001-1", False)
                              ConsultarRNC(F, "999999999", False)
                              ConsultarRNC(F, "101000022", False)
                              ' This is registered from inside Form2's action. Button7's dialog
                              ' runs a nested message loop where the timer keeps ticking, so
                              ' Vigilar can still drive Form42 while PerformClick waits.
                              AlAbrir(Of Form42)(Sub(D)
                                                     D.Button1.PerformClick()
                                                     Descarga = D.TEXTO1.Text
                                                     D.Close()
                                                 End Sub)
                              F.Button7.PerformClick()
                              ConsultarRNC(F, "130000033", True)
                              F.Close()
                          End Sub)
        Dim T = Mensajes(Sub() Formas.Form2.ShowDialog())
        Assert.True(Visible)
        Assert.Equal("Llave DGII guardada", T(0))
        ' T(1) comes from the lookup made while the stored key was "OTRA". T(2) comes from saving
        ' the correct key.
        Assert.Contains("Llave DGII invalida", T(1))
        Assert.Equal("Llave DGII guardada", T(2))
        ' The key is stored encrypted in SACONF. Decrypting it must give the last key saved, not
        ' "OTRA".
        Assert.Equal("LLAVE-PRUEBA", Encriptacion.Desencriptar(Consultar("SELECT LlaveRNC FROM SACONF").Rows(0)(0)))
        ' Each lookup message lists its fields on separate lines. The dashed input "101-00001-1"
        ' must come back as "101000011", with the source "Online".
        Assert.Equal({"101000011", "FERRETERIA LA ECONOMICA SRL", "ACTIVO", "success", "Online"}, T(3).Split({vbCrLf}, StringSplitOptions.None).Take(5))
        Assert.Contains("No se encontraron datos", T(4))
        ' The third lookup made with the valid key must report the quota message, because the stub
        ' was started with a quota of 2.
        Assert.Contains("Cuota excedida", T(5))
        Assert.Contains("Tarea finalizada con éxito", Descarga)
        ' The local lookup reads the downloaded file, so its source is "Local" and its fourth line
        ' is empty.
        Assert.Equal({"130000033", "TRANSPORTE NORTE SUR SRL", "SUSPENDIDO", "", "Local"}, T(6).Split({vbCrLf}, StringSplitOptions.None).Take(5))
    End Sub

End Class
