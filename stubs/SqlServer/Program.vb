' Part of the stand-in for Microsoft SQL Server (see the README): the console program.
'   --puerto N                  port on 127.0.0.1 (1433)
'   --datos carpeta             data folder, one SQLite file per database (created if missing)
'   --login usuario=clave       a login it accepts (repeatable)
'   --cargar basedatos=script   creates the database and runs the script (batches split on GO) when
'                               the database does not exist yet (repeatable)
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    Sub Main(args As String())
        Dim puerto = 1433, datos = "datos"
        Dim logins As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim cargas As New List(Of String())
        For i = 0 To args.Length - 2 Step 2
            Dim valor = args(i + 1)
            Select Case args(i)
                Case "--puerto" : puerto = CInt(valor)
                Case "--datos" : datos = valor
                Case "--login" : logins(valor.Split("="c)(0)) = valor.Substring(valor.IndexOf("="c) + 1)
                Case "--cargar" : cargas.Add(valor.Split(New Char() {"="c}, 2))
            End Select
        Next
        Directory.CreateDirectory(datos)
        Dim motor As New Motor(datos)
        For Each c In cargas
            If Not motor.ExisteBaseDatos(c(0)) Then Cargar(motor, c(0), c(1))
        Next
        Dim escucha As New TcpListener(IPAddress.Loopback, puerto)
        escucha.Start()
        Console.WriteLine("Escuchando en 127.0.0.1:" & puerto)
        Do
            Dim conexion As New TdsConexion(escucha.AcceptTcpClient(), motor, logins)
            Dim hilo As New Thread(AddressOf conexion.Atender) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub

    Private Sub Cargar(motor As Motor, base As String, script As String)
        Informar(script, motor.NuevaSesion("master").Ejecutar("CREATE DATABASE [" & base & "]", New List(Of ParametroSql)))
        Dim sesion = motor.NuevaSesion(base)
        Dim lote As New StringBuilder
        Dim lineas = File.ReadAllLines(script).Concat({"GO"}).ToArray()
        Dim inicio = 0
        For i = 0 To lineas.Length - 1
            If lineas(i).Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                If lote.ToString().Trim() <> "" Then Informar(script, sesion.Ejecutar(lote.ToString(), New List(Of ParametroSql)), inicio)
                lote.Clear()
                inicio = i + 1
            Else
                lote.AppendLine(lineas(i))
            End If
        Next
    End Sub

    Private Sub Informar(script As String, resultados As List(Of Resultado), Optional inicio As Integer = 0)
        For Each r In resultados
            If r.Tipo = TipoResultado.ErrorSql Then Console.Error.WriteLine(script & ":" & (inicio + r.Linea) & ": error " & r.Numero & ": " & r.Mensaje)
        Next
    End Sub
End Module
