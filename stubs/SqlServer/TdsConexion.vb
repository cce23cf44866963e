' Part of the stand-in for Microsoft SQL Server (see the README): one client connection over TDS
' 7.x (PRELOGIN, LOGIN7, SQL batches, RPC calls, transaction requests, attention), on its own thread.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Serves one TDS connection on its own thread, reading each whole message, answering it from a
''' TdsSalida and passing SQL to a Sesion; unlike SQL Server, it ignores the client's PRELOGIN
''' options and runs only one request at a time.
''' </summary>
Public Class TdsConexion
    Private Shared ultimoSpid As Integer = 50
    Private ReadOnly cliente As TcpClient
    Private ReadOnly red As NetworkStream
    Private ReadOnly motor As Motor
    Private ReadOnly logins As Dictionary(Of String, String)
    Private ReadOnly spid As Integer
    Private tamPaquete As Integer = 4096
    Private sesion As Sesion
    Private baseInicial As String
    Private baseActual As String
    Private transaccion As Long
    Private ultimaTransaccion As Long

    Public Sub New(c As TcpClient, m As Motor, l As Dictionary(Of String, String))
        cliente = c : red = c.GetStream() : motor = m : logins = l
        spid = Threading.Interlocked.Increment(ultimoSpid)
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo, estado As Byte
                Dim datos = LeerMensaje(tipo, estado)
                If datos Is Nothing Then Exit Do
                ' Either reset bit starts a fresh session and clears the transaction, whereas SQL
                ' Server leaves the transaction alone when only the reset-skipping-transaction bit
                ' 0x10 is set.
                If (estado And &H18) <> 0 AndAlso sesion IsNot Nothing Then Reiniciar()
                Try
                    Select Case tipo
                        Case 18 : Prelogin()
                        Case 16 : If Not Login(datos) Then Exit Do
                        Case 1 : Lote(datos)
                        Case 3 : Rpc(datos)
                        Case 14 : PeticionTransaccion(datos)
                        ' Requests run to completion before the next message is read, so an
                        ' attention cancels nothing here and only gets the attention DONE that SQL
                        ' Server sends after stopping a running request.
                        Case 6
                            Dim s As New TdsSalida
                            s.Done(&HFD, &H20, 0, 0)
                            Enviar(s.Cerrar())
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException AndAlso sesion IsNot Nothing
                    ' a request this endpoint cannot read (an unsupported parameter type, ...)
                    Dim s As New TdsSalida
                    s.Mensaje(True, 50000, 1, 16, ex.Message, 1)
                    Enviar(s.Cerrar())
                End Try
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            Liberar()
            cliente.Close()
        End Try
    End Sub

    ' ---- packets ----

    Private Function LeerExacto(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim leidos = 0
        While leidos < n
            Dim r = red.Read(b, leidos, n - leidos)
            If r = 0 Then Return Nothing
            leidos += r
        End While
        Return b
    End Function

    Private Function LeerMensaje(ByRef tipo As Byte, ByRef estado As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim primero = True
        Do
            Dim cab = LeerExacto(8)
            If cab Is Nothing Then Return Nothing
            If primero Then tipo = cab(0) : estado = cab(1) : primero = False
            Dim largo = cab(2) * 256 + cab(3) - 8
            If largo > 0 Then
                Dim datos = LeerExacto(largo)
                If datos Is Nothing Then Return Nothing
                ms.Write(datos, 0, largo)
            End If
            If (cab(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Enviar(datos As Byte())
        Dim maximo = tamPaquete - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(maximo, datos.Length - pos)
            Dim ultimo = pos + n >= datos.Length
            Dim cab As Byte() = {4, CByte(If(ultimo, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF),
                                 CByte((spid >> 8) And &HFF), CByte(spid And &HFF), CByte(id And &HFF), 0}
            red.Write(cab, 0, 8)
            red.Write(datos, pos, n)
            pos += n : id += 1
            If ultimo Then Exit Do
        Loop
        red.Flush()
    End Sub

    ' ---- login ----

    Private Sub Prelogin()
        ' VERSION, ENCRYPTION (not supported: no TLS), INSTOPT, THREADID, MARS
        Dim datos As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ms As New MemoryStream
        Dim desplazamiento = datos.Length * 5 + 1
        For i = 0 To datos.Length - 1
            ms.WriteByte(CByte(i))
            ms.WriteByte(CByte(desplazamiento >> 8)) : ms.WriteByte(CByte(desplazamiento And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(datos(i).Length))
            desplazamiento += datos(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each d In datos
            ms.Write(d, 0, d.Length)
        Next
        Enviar(ms.ToArray())
    End Sub

    Private Function Login(datos As Byte()) As Boolean
        Dim campo = Function(i As Integer) Encoding.Unicode.GetString(datos, BitConverter.ToUInt16(datos, 36 + i * 4), BitConverter.ToUInt16(datos, 38 + i * 4) * 2)
        Dim version = BitConverter.ToUInt32(datos, 4)
        Dim paquete = BitConverter.ToInt32(datos, 8)
        Dim usuario = campo(1)
        Dim clave = Encoding.Unicode.GetBytes(campo(2))
        For i = 0 To clave.Length - 1
            Dim b = clave(i) Xor &HA5
            clave(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim base = campo(8)
        If base = "" Then base = "master"
        Dim s As New TdsSalida
        Dim esperada As String = Nothing
        If Not logins.TryGetValue(usuario, esperada) OrElse esperada <> Encoding.Unicode.GetString(clave) Then
            s.Mensaje(True, 18456, 1, 14, "Login failed for user '" & usuario & "'.", 1)
            s.Done(&HFD, 2, 0, 0)
            Enviar(s.Cerrar())
            Return False
        End If
        If Not motor.ExisteBaseDatos(base) Then
            s.Mensaje(True, 4060, 1, 11, "Cannot open database """ & base & """ requested by the login. The login failed.", 1)
            s.Mensaje(True, 18456, 1, 14, "Login failed for user '" & usuario & "'.", 1)
            s.Done(&HFD, 2, 0, 0)
            Enviar(s.Cerrar())
            Return False
        End If
        sesion = motor.NuevaSesion(base)
        base = If(sesion.BaseDatos, base)
        baseInicial = base : baseActual = base
        If paquete < 512 OrElse paquete > 32767 Then paquete = 4096
        s.EnvChange(1, base, "master")
        s.Mensaje(False, 5701, 2, 0, "Changed database context to '" & base & "'.", 0)
        s.EnvChange(2, "us_english", "")
        s.Mensaje(False, 5703, 1, 0, "Changed language setting to us_english.", 0)
        s.EnvChange(7, TipoTds.Intercalacion, New Byte() {})
        s.LoginAck(version)
        s.EnvChange(4, paquete.ToString(), "4096")
        s.Done(&HFD, 0, 0, 0)
        Enviar(s.Cerrar())
        tamPaquete = paquete
        Return True
    End Function

    ' sp_reset_connection: a pooled connection starts again as just logged in.
    Private Sub Reiniciar()
        Liberar()
        sesion = motor.NuevaSesion(baseInicial)
        baseActual = baseInicial
        transaccion = 0
    End Sub

    Private Sub Liberar()
        Dim d = TryCast(sesion, IDisposable)
        If d IsNot Nothing Then d.Dispose()
        sesion = Nothing
    End Sub

    ' ---- requests ----

    Private Function Ejecutar(sql As String, parametros As List(Of ParametroSql)) As List(Of Resultado)
        Try
            Return sesion.Ejecutar(sql, parametros)
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            Return New List(Of Resultado) From {New Resultado With {.Tipo = TipoResultado.ErrorSql, .Numero = 50000, .Severidad = 16, .Estado = 1, .Mensaje = ex.Message, .Linea = 1}}
        End Try
    End Function

    ''' <summary>
    ''' Skips the ALL_HEADERS block by its total length, so the transaction descriptor it carries is
    ''' never read, whereas SQL Server uses it to tie the request to a transaction.
    ''' </summary>
    Private Shared Function SaltarCabeceras(datos As Byte()) As Integer
        Return BitConverter.ToInt32(datos, 0)
    End Function

    Private Sub Lote(datos As Byte())
        Dim desde = SaltarCabeceras(datos)
        Dim sql = Encoding.Unicode.GetString(datos, desde, datos.Length - desde)
        Dim s As New TdsSalida
        Escribir(s, Ejecutar(sql, New List(Of ParametroSql)), False)
        Enviar(s.Cerrar())
    End Sub

    ' Writes each result as tokens; in a procedure call the DONEs are DONEINPROC.
    Private Function Escribir(s As TdsSalida, resultados As List(Of Resultado), enProc As Boolean) As Boolean
        Dim token = CByte(If(enProc, &HFF, &HFD))
        Dim huboError = False
        For Each r In resultados
            Select Case r.Tipo
                Case TipoResultado.Filas
                    If r.Columnas Is Nothing OrElse r.Columnas.Count = 0 Then s.Done(token, 0, 0, 0) : Continue For
                    Dim filas = If(r.Filas, New List(Of Object()))
                    Dim tipos(r.Columnas.Count - 1) As TipoTds
                    For i = 0 To tipos.Length - 1
                        tipos(i) = TipoTds.DesdeColumna(r.Columnas(i), filas, i)
                    Next
                    s.Columnas(r.Columnas, tipos)
                    For Each f In filas
                        s.Fila(tipos, f)
                    Next
                    s.Done(token, &H10, &HC1, filas.Count)
                Case TipoResultado.Cuenta
                    s.Done(token, &H10, &HC5, r.FilasAfectadas)
                Case TipoResultado.Fin
                    s.Done(token, 0, 0, 0)
                Case TipoResultado.ErrorSql
                    s.Mensaje(True, r.Numero, If(r.Estado = 0, 1, r.Estado), If(r.Severidad = 0, 16, r.Severidad), r.Mensaje, r.Linea)
                    s.Done(token, 2, 0, 0)
                    huboError = True
                Case TipoResultado.Mensaje
                    s.Mensaje(False, r.Numero, If(r.Estado = 0, 1, r.Estado), r.Severidad, r.Mensaje, r.Linea)
                Case TipoResultado.CambioBaseDatos
                    s.EnvChange(1, r.BaseDatos, baseActual)
                    baseActual = r.BaseDatos
            End Select
        Next
        Return huboError
    End Function

    Private Sub Rpc(datos As Byte())
        Dim r As New BinaryReader(New MemoryStream(datos))
        r.BaseStream.Position = SaltarCabeceras(datos)
        Dim s As New TdsSalida
        Do
            Dim largo = r.ReadUInt16()
            Dim nombre = "", procId = 0
            If largo = &HFFFF Then procId = r.ReadUInt16() Else nombre = Encoding.Unicode.GetString(r.ReadBytes(largo * 2))
            ' The option flags of the call are read and ignored, so a request for no metadata or
            ' for a recompile is not honoured as SQL Server would honour it.
            r.ReadUInt16()
            Dim nombres As New List(Of String), salidas As New List(Of Boolean)
            Dim tipos As New List(Of TipoTds), valores As New List(Of Object)
            While r.BaseStream.Position < datos.Length AndAlso datos(CInt(r.BaseStream.Position)) <> &H80 AndAlso datos(CInt(r.BaseStream.Position)) <> &HFF
                nombres.Add(Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)))
                salidas.Add((r.ReadByte() And 1) <> 0)
                Dim t = TipoTds.Leer(r)
                tipos.Add(t)
                valores.Add(t.LeerValor(r))
            End While
            LlamarProcedimiento(s, nombre, procId, nombres, salidas, tipos, valores)
            If r.BaseStream.Position >= datos.Length Then Exit Do
            r.ReadByte()
        Loop
        Enviar(s.Cerrar())
    End Sub

    Private Sub LlamarProcedimiento(s As TdsSalida, nombre As String, procId As Integer, nombres As List(Of String),
                                    salidas As List(Of Boolean), tipos As List(Of TipoTds), valores As List(Of Object))
        Dim clave = nombre.Replace("[", "").Replace("]", "").ToLowerInvariant()
        If clave.StartsWith("sys.") OrElse clave.StartsWith("dbo.") Then clave = clave.Substring(4)
        ' Only procedure id 10 is recognised; any other id, such as those of sp_prepare or
        ' sp_execute, leaves the name empty and runs as a bare EXEC, while SQL Server serves those
        ' procedures.
        If procId = 10 Then clave = "sp_executesql"
        Dim parametros As New List(Of ParametroSql)
        Dim posiciones As New List(Of Integer)
        Dim sql As String
        If clave = "sp_reset_connection" Then
            Reiniciar()
            s.Done(&HFE, 0, 0, 0)
            Return
        ElseIf clave = "sp_executesql" Then
            sql = Convert.ToString(valores(0))
            Dim declarados As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            If valores.Count > 1 Then
                For Each d In PartirDeclaraciones(Convert.ToString(valores(1)))
                    Dim partes = d.Trim().Split(New Char() {" "c, ChrW(9), ChrW(13), ChrW(10)}, 2, StringSplitOptions.RemoveEmptyEntries)
                    If partes.Length = 2 Then declarados(partes(0)) = partes(1).Trim()
                Next
            End If
            For i = 2 To valores.Count - 1
                Dim p As New ParametroSql With {.Nombre = nombres(i), .Valor = valores(i), .EsSalida = salidas(i), .TipoDeclarado = tipos(i).TextoDeclarado()}
                Dim t As String = Nothing
                If declarados.TryGetValue(p.Nombre, t) Then
                    Dim m = Text.RegularExpressions.Regex.Match(t, "\s+(OUTPUT|OUT)\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If m.Success Then t = t.Substring(0, m.Index) : p.EsSalida = True
                    p.TipoDeclarado = t.Trim()
                End If
                parametros.Add(p) : posiciones.Add(i)
            Next
        Else
            ' a stored procedure called by name: run it as an EXEC with the same parameters
            Dim texto As New StringBuilder("EXEC " & nombre)
            For i = 0 To valores.Count - 1
                Dim n = If(nombres(i) = "", "@P" & (i + 1), nombres(i))
                texto.Append(If(i = 0, " ", ", ")).Append(If(nombres(i) = "", n, n & " = " & n)).Append(If(salidas(i), " OUTPUT", ""))
                parametros.Add(New ParametroSql With {.Nombre = n, .Valor = valores(i), .EsSalida = salidas(i), .TipoDeclarado = tipos(i).TextoDeclarado()})
                posiciones.Add(i)
            Next
            sql = texto.ToString()
        End If
        Dim huboError = Escribir(s, Ejecutar(sql, parametros), True)
        ' The return status is always 0, whereas SQL Server sends the value the procedure
        ' returned.
        s.ReturnStatus(0)
        For k = 0 To parametros.Count - 1
            Dim i = posiciones(k)
            If salidas(i) Then s.ReturnValue(i, parametros(k).Nombre, tipos(i), parametros(k).Valor)
        Next
        s.Done(&HFE, CUShort(If(huboError, 2, 0)), 0, 0)
    End Sub

    ' Splits "@a int, @b decimal(18,4) OUTPUT" on the commas outside parentheses.
    Private Shared Function PartirDeclaraciones(texto As String) As List(Of String)
        Dim partes As New List(Of String)
        Dim nivel = 0, desde = 0
        For i = 0 To texto.Length - 1
            If texto(i) = "("c Then nivel += 1
            If texto(i) = ")"c Then nivel -= 1
            If texto(i) = ","c AndAlso nivel = 0 Then partes.Add(texto.Substring(desde, i - desde)) : desde = i + 1
        Next
        partes.Add(texto.Substring(desde))
        Return partes
    End Function

    ' Transaction manager requests of SqlConnection.BeginTransaction, Commit and Rollback.
    Private Sub PeticionTransaccion(datos As Byte())
        Dim r As New BinaryReader(New MemoryStream(datos))
        r.BaseStream.Position = SaltarCabeceras(datos)
        Dim peticion = r.ReadUInt16()
        Dim nombre = ""
        ' The isolation level byte of a begin request is read and discarded, whereas SQL Server
        ' applies it to the new transaction.
        If peticion = 5 Then r.ReadByte()
        If r.BaseStream.Position < datos.Length Then nombre = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
        Dim conNombre = If(nombre = "", "", " [" & nombre.Replace("]", "]]") & "]")
        Dim s As New TdsSalida
        Dim sql As String
        Select Case peticion
            Case 5 : sql = "BEGIN TRANSACTION" & conNombre
            Case 7 : sql = "COMMIT TRANSACTION"
            Case 8 : sql = "ROLLBACK TRANSACTION" & conNombre
            Case 9 : sql = "SAVE TRANSACTION" & conNombre
            ' Other requests, such as promoting to a distributed transaction, get error 50000
            ' here, whereas SQL Server serves them.
            Case Else
                s.Mensaje(True, 50000, 1, 16, "Transaction request " & peticion & " is not supported.", 1)
                Enviar(s.Cerrar())
                Return
        End Select
        Dim resultados = Ejecutar(sql, New List(Of ParametroSql))
        Dim errores = resultados.FindAll(Function(x) x.Tipo = TipoResultado.ErrorSql)
        If errores.Count > 0 Then
            Escribir(s, errores, False)
        ElseIf peticion = 5 Then
            ultimaTransaccion += 1 : transaccion = ultimaTransaccion
            s.EnvChange(8, BitConverter.GetBytes(transaccion), New Byte() {})
        ElseIf peticion = 7 OrElse (peticion = 8 AndAlso nombre = "") Then
            s.EnvChange(CByte(If(peticion = 7, 9, 10)), New Byte() {}, BitConverter.GetBytes(transaccion))
            transaccion = 0
        End If
        Enviar(s.Cerrar())
    End Sub
End Class
