' Stand-in for the two public DGII web services that TALNORIO calls (see the README):
'  - any path ending in .zip: the RNC file, a zip holding DGII_RNC.TXT built from the data file;
'  - /api/rnc/rnc?rnc=N: the RNC lookup over the same data. It asks for the key given with --llave in
'    the x-access-token header (403 otherwise) and counts a daily quota of --cuota lookups, told in
'    the X-Quota-Limit and X-Quota-Remaining headers (429 once spent).
' Use: dotnet DGII.dll --puerto N [--llave K] [--cuota N] [--datos DGII_RNC.TXT]
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Text.Json

Module Servidor
    Dim Datos As String
    Dim Llave As String = "LLAVE-DEMO"
    Dim Cuota As Integer = 100
    Dim Restantes As Integer

    Sub Main(Args As String())
        Dim Puerto As Integer = 8085
        Datos = Path.Combine(AppContext.BaseDirectory, "DGII_RNC.TXT")
        For i As Integer = 0 To Args.Length - 2
            Select Case Args(i)
                Case "--puerto" : Puerto = CInt(Args(i + 1))
                Case "--llave" : Llave = Args(i + 1)
                Case "--cuota" : Cuota = CInt(Args(i + 1))
                Case "--datos" : Datos = Args(i + 1)
            End Select
        Next
        Restantes = Cuota
        Dim Oyente As New HttpListener()
        Oyente.Prefixes.Add("http://127.0.0.1:" & Puerto & "/")
        Oyente.Start()
        Console.WriteLine("Escuchando en 127.0.0.1:" & Puerto)
        Do
            Dim Ctx As HttpListenerContext = Oyente.GetContext()
            Try
                Atender(Ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
            Ctx.Response.Close()
        Loop
    End Sub

    Sub Atender(Ctx As HttpListenerContext)
        Dim Ruta As String = Ctx.Request.Url.AbsolutePath
        Console.WriteLine(Ctx.Request.HttpMethod & " " & Ruta)
        If Ruta.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) Then
            Dim Zip As New MemoryStream()
            Using Archivo As New ZipArchive(Zip, ZipArchiveMode.Create, True)
                Using Entrada As Stream = Archivo.CreateEntry("TMP/DGII_RNC.TXT").Open()
                    Dim Bytes As Byte() = File.ReadAllBytes(Datos)
                    Entrada.Write(Bytes, 0, Bytes.Length)
                End Using
            End Using
            Ctx.Response.ContentType = "application/zip"
            Escribir(Ctx, Zip.ToArray())
        ElseIf Ruta.TrimEnd("/"c).EndsWith("/api/rnc/rnc", StringComparison.OrdinalIgnoreCase) Then
            If Ctx.Request.Headers("x-access-token") <> Llave Then
                Ctx.Response.StatusCode = 403
                Escribir(Ctx, Encoding.UTF8.GetBytes("{""status"":""error"",""message"":""Invalid access token""}"))
                Exit Sub
            End If
            Ctx.Response.AddHeader("X-Quota-Limit", Cuota.ToString())
            If Restantes <= 0 Then
                Ctx.Response.AddHeader("X-Quota-Remaining", "0")
                Ctx.Response.StatusCode = 429
                Escribir(Ctx, Encoding.UTF8.GetBytes("{""status"":""error"",""message"":""Quota exceeded""}"))
                Exit Sub
            End If
            Restantes -= 1
            Ctx.Response.AddHeader("X-Quota-Remaining", Restantes.ToString())
            Dim Encontrados As New List(Of Object)
            Dim Rnc As String = If(Ctx.Request.QueryString("rnc"), "")
            For Each Linea As String In File.ReadLines(Datos)
                Dim C As String() = Linea.Split("|"c)
                If C.Length = 11 AndAlso C(0).Trim() = Rnc Then
                    Encontrados.Add(New Dictionary(Of String, String) From {
                        {"rnc", C(0).Trim()}, {"business_name", C(1).Trim()}, {"commercial_name", C(2).Trim()},
                        {"category", C(3).Trim()}, {"registration_date", C(8).Trim()}, {"state", C(9).Trim()},
                        {"payment_regime", C(10).Trim()}})
                End If
            Next
            Dim Cuerpo As New Dictionary(Of String, Object) From {{"status", "success"}, {"data", Encontrados}}
            Ctx.Response.ContentType = "application/json"
            Escribir(Ctx, Encoding.UTF8.GetBytes(JsonSerializer.Serialize(Cuerpo)))
        Else
            Ctx.Response.StatusCode = 404
        End If
    End Sub

    Sub Escribir(Ctx As HttpListenerContext, Bytes As Byte())
        Ctx.Response.ContentLength64 = Bytes.Length
        Ctx.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
    End Sub
End Module
