Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Lo que las pruebas comparten: un solo hilo de interfaz donde corre todo lo que toca
''' formularios, las cajas de mensaje contestadas y anotadas, los formularios atendidos al abrirse,
''' el sustituto de SQL Server con la empresa de demostración y el servidor SMTP local.
''' </summary>
Friend Module Ayudantes

    Public Const Clave As String = "Demo2026"
    Public Respuesta As DialogResult = DialogResult.None

    Private Ancla As Control
    Private ErrorUI As Exception
    Private ReadOnly Textos As New List(Of String)
    Private ReadOnly Pendientes As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private Cadena As String
    Private Instalada As Boolean
    Private CarpetaCorreo As String

    Public ReadOnly Property Formas As TALNORIO.My.MyProject.MyForms
        Get
            Return TALNORIO.My.MyProject.Forms
        End Get
    End Property

    Public ReadOnly Property Raiz As String
        Get
            Dim D As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until Directory.Exists(Path.Combine(D.FullName, "stubs"))
                D = D.Parent
            Loop
            Return D.FullName
        End Get
    End Property

    Private Sub Arrancar()
        If Ancla IsNot Nothing Then Exit Sub
        Dim Listo As New ManualResetEvent(False)
        Dim UI As New Thread(
            Sub()
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                AddHandler Application.ThreadException, Sub(s, e) If ErrorUI Is Nothing Then ErrorUI = e.Exception
                Configuracion_Regional_Personalizado()
                Dim Control As New Control()
                Control.CreateControl()
                Dim Reloj As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler Reloj.Tick, AddressOf Vigilar
                Reloj.Start()
                Ancla = Control
                Listo.Set()
                Application.Run()
            End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.IsBackground = True
        UI.Start()
        Listo.WaitOne()
    End Sub

    Private Sub Vigilar(sender As Object, e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            If F.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                If F.DialogResult <> DialogResult.None Then Continue For
                SyncLock Textos
                    Textos.Add(CStr(Campo(F, "msgbox_text")))
                End SyncLock
                F.DialogResult = Contestacion(CType(Campo(F, "msgbox_buttons"), MessageBoxButtons),
                                              CType(Campo(F, "msgbox_default"), MessageBoxDefaultButton))
            ElseIf F.Visible Then
                Dim Accion = Pendientes.FirstOrDefault(Function(P) P.Key.IsInstanceOfType(F))
                If Accion.Key IsNot Nothing Then
                    Pendientes.Remove(Accion)
                    F.BeginInvoke(New Action(Sub()
                                                 Try
                                                     Accion.Value.Invoke(F)
                                                 Catch ex As Exception
                                                     If ErrorUI Is Nothing Then ErrorUI = ex
                                                 End Try
                                             End Sub))
                End If
            End If
        Next
    End Sub

    Private Function Campo(Objeto As Object, Nombre As String) As Object
        Return Objeto.GetType().GetField(Nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Objeto)
    End Function

    Private Function Contestacion(Botones As MessageBoxButtons, PorDefecto As MessageBoxDefaultButton) As DialogResult
        Dim Opciones As DialogResult()
        Select Case Botones
            Case MessageBoxButtons.OKCancel : Opciones = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : Opciones = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel : Opciones = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : Opciones = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel : Opciones = {DialogResult.Retry, DialogResult.Cancel}
            Case Else : Opciones = {DialogResult.OK}
        End Select
        If Opciones.Contains(Respuesta) Then Return Respuesta
        Return Opciones(Math.Min(CInt(PorDefecto) \ 256, Opciones.Length - 1))
    End Function

    ''' <summary>
    ''' Corre el código en el hilo de interfaz y devuelve el error que dejó allí. Si a los dos minutos
    ''' sigue esperando (un diálogo que nadie atiende), cierra los formularios abiertos y falla.
    ''' </summary>
    Public Sub EnUI(Accion As Action)
        Arrancar()
        Configuracion_Regional_Personalizado()
        ErrorUI = Nothing
        Dim Hecho As IAsyncResult = Ancla.BeginInvoke(
            Sub()
                Try
                    Configuracion_Regional_Personalizado()
                    Accion()
                Catch ex As Exception
                    If ErrorUI Is Nothing Then ErrorUI = ex
                End Try
            End Sub)
        If Not Hecho.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)) Then
            Dim Abiertos As String = ""
            Ancla.Invoke(Sub()
                             For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 Abiertos &= F.Name & " "
                                 F.Close()
                             Next
                         End Sub)
            Hecho.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(30))
            Throw New TimeoutException("La interfaz quedó esperando en: " & Abiertos, ErrorUI)
        End If
        If ErrorUI IsNot Nothing Then Throw New Exception("Error en la interfaz", ErrorUI)
    End Sub

    ''' <summary>Corre el código en el hilo de interfaz y devuelve el texto de cada caja de mensaje.</summary>
    Public Function Mensajes(Accion As Action) As List(Of String)
        SyncLock Textos
            Textos.Clear()
        End SyncLock
        EnUI(Accion)
        SyncLock Textos
            Return Textos.ToList()
        End SyncLock
    End Function

    ''' <summary>Cuando se muestre un formulario del tipo T, corre la acción sobre él (una vez).</summary>
    Public Sub AlAbrir(Of T As Form)(Accion As Action(Of T))
        Pendientes.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(F) Accion(CType(F, T))))
    End Sub

    Private Function PuertoLibre() As Integer
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        PuertoLibre = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
    End Function

    Private Function Lanzar(Programa As String, Argumentos As String, Listo As String) As Process
        Dim P As Process = Process.Start(New ProcessStartInfo(Programa, Argumentos) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not P.HasExited Then P.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not P.HasExited Then P.Kill()
        If Listo <> "" Then
            Do
                Dim Linea As String = P.StandardOutput.ReadLine()
                If Linea Is Nothing Then Throw New Exception(Programa & " terminó: " & P.StandardError.ReadToEnd())
                If Linea.Contains(Listo) Then Exit Do
            Loop
        End If
        Return P
    End Function

    ''' <summary>
    ''' Arranca una vez el sustituto de SQL Server con una carpeta de datos nueva y la empresa
    ''' EMPRESADEMO, y deja su cadena de conexión como la conexión activa del programa.
    ''' </summary>
    Public Function Servidor() As String
        If Cadena Is Nothing Then
            Dim Datos As String = Path.GetFullPath("datos_sql")
            Dim Puerto As Integer = PuertoLibre()
            Dim Stub As String = Path.Combine(Raiz, "stubs", "SqlServer")
            Lanzar("dotnet", String.Format("""{0}"" --puerto {1} --datos ""{2}"" --login sa={3} --cargar EMPRESADEMO=""{4}""",
                                           Path.Combine(Stub, "bin", "Debug", "net10.0", "SqlServer.dll"), Puerto, Datos, Clave,
                                           Path.Combine(Stub, "host.sql")), "Escuchando")
            Cadena = String.Format("Data Source=127.0.0.1,{0}; initial catalog = EMPRESADEMO; user id =sa; password ={1}", Puerto, Clave)
        End If
        Conex.ConxSQL = Cadena
        TALNORIO.My.MySettings.Default.ConxSQL = Cadena
        Reportes.CNX_Report1 = "Provider= Sqlncli11.1;" & Cadena
        Reportes.CNX_Report2 = Split(Split(Cadena, ";")(0), "=")(1) & ";EMPRESADEMO;sa;" & Clave & ";Yes"
        Return Cadena
    End Function

    ''' <summary>Instala el complemento en la empresa de demostración una vez, como tras la conexión.</summary>
    Public Sub Instalado()
        Servidor()
        If Instalada Then Exit Sub
        ' La instalación copia PrnReports.dll de la carpeta del programa, donde la deja su compilación.
        File.Copy(GetType(PrnReports.VisorReporte).Assembly.Location, Path.Combine(Application.StartupPath, "PrnReports.dll"), True)
        Dim Errores = Mensajes(Sub() Instalacion.Programar(New ProgressBar(), New Label(), New Panel()))
        If Errores.Count > 0 Then Throw New Exception("La instalación mostró: " & String.Join(" | ", Errores))
        Instalada = True
    End Sub

    Public Function Consultar(Sql As String) As DataTable
        Consultar = New DataTable()
        Using Cn As New SqlConnection(Servidor())
            Dim Ad As New SqlDataAdapter(Sql, Cn)
            Ad.Fill(Consultar)
        End Using
    End Function

    ''' <summary>
    ''' Arranca una vez el servidor SMTP local (aiosmtpd) y devuelve su puerto; cada mensaje que
    ''' recibe queda como un archivo en CarpetaCorreos.
    ''' </summary>
    Public Function Correo() As Integer
        Static Puerto As Integer
        If Puerto = 0 Then
            Puerto = PuertoLibre()
            CarpetaCorreo = Path.GetFullPath("correo")
            Lanzar("/usr/bin/python3", String.Format("-m aiosmtpd -n -l 127.0.0.1:{0} -c aiosmtpd.handlers.Mailbox ""{1}""", Puerto, CarpetaCorreo), "")
            Dim Fin As Date = Now.AddSeconds(20)
            Do Until Conecta(Puerto) Or Now > Fin
                Thread.Sleep(100)
            Loop
        End If
        Return Puerto
    End Function

    Public ReadOnly Property CarpetaCorreos As String
        Get
            Return Path.Combine(CarpetaCorreo, "new")
        End Get
    End Property

    Private Function Conecta(Puerto As Integer) As Boolean
        Try
            Using C As New TcpClient("127.0.0.1", Puerto)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

End Module

''' <summary>
''' Base de las clases de prueba: todas corren en una carpeta de trabajo nueva (TALNORIO_TRABAJO, la de
''' pruebas.sh, donde quedan las rutas C:\... del programa y los datos del sustituto), y al terminar
''' cada prueba se descartan los formularios que dejó abiertos.
''' </summary>
Public MustInherit Class PruebaUI
    Implements IDisposable

    Shared Sub New()
        Dim Trabajo As String = Environment.GetEnvironmentVariable("TALNORIO_TRABAJO")
        If String.IsNullOrEmpty(Trabajo) Then Trabajo = Path.Combine(Path.GetTempPath(), "talnorio_" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Trabajo)
        Environment.CurrentDirectory = Trabajo
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Respuesta = DialogResult.None
        EnUI(Sub()
                 For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                     F.Dispose()
                 Next
             End Sub)
    End Sub

End Class
