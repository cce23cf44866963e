' Part of the stand-in for Microsoft SQL Server (see the README): the T-SQL engine. One SQLite
' file per database in the data folder (master included), all attached to one SQLite connection;
' engine work is serialised with one lock. Sesion (MotorSesion.vb) runs the batches.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports Microsoft.Data.Sqlite

Partial Public Class Motor
    Friend ReadOnly Cerrojo As New Object
    Friend ReadOnly Cn As SqliteConnection
    Friend ReadOnly Carpeta As String
    Friend ReadOnly Bases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly Catalogos As New Dictionary(Of String, CatalogoBD)(StringComparer.OrdinalIgnoreCase)
    Friend SesionActual As Sesion
    Friend ErrorPendiente As ErrorTsql
    Private numero As Integer

    Public Sub New(carpetaDatos As String)
        Carpeta = Path.GetFullPath(carpetaDatos)
        Directory.CreateDirectory(Carpeta)
        Cn = New SqliteConnection("Data Source=:memory:")
        Cn.Open()
        RegistrarFunciones()
        For Each archivo In Directory.GetFiles(Carpeta, "*.sqlite")
            Dim n = Path.GetFileNameWithoutExtension(archivo)
            Bases(n) = n
        Next
        If Not Bases.ContainsKey("master") Then CrearBase("master")
    End Sub

    Public Function NuevaSesion(baseDatos As String) As Sesion
        SyncLock Cerrojo
            numero += 1
            Dim bd = If(String.IsNullOrEmpty(baseDatos), "master", baseDatos)
            If Not Bases.ContainsKey(bd) Then Throw New ArgumentException("Cannot open database """ & bd & """ requested by the login. The login failed.")
            Return New Sesion(Me, NombreBase(bd), 50 + numero)
        End SyncLock
    End Function

    Public Function ExisteBaseDatos(nombre As String) As Boolean
        SyncLock Cerrojo
            Return Bases.ContainsKey(If(String.IsNullOrEmpty(nombre), "master", nombre))
        End SyncLock
    End Function

    Friend Function NombreBase(bd As String) As String
        Dim n As String = Nothing
        Return If(Bases.TryGetValue(bd, n), n, bd)
    End Function

    ' SQLite attaches at most 10 files at once: the least recently used one makes room.
    Private ReadOnly Adjuntadas As New List(Of String)

    Friend EnFuncion As Boolean   ' inside a registered function: SQLite is mid-statement

    Friend Function Adjuntada(bd As String) As Boolean
        Return Adjuntadas.Any(Function(x) x.Equals(NombreBase(bd), StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Sub Asegurar(bd As String)
        Dim nombre = NombreBase(bd)
        Dim i = Adjuntadas.FindIndex(Function(x) x.Equals(nombre, StringComparison.OrdinalIgnoreCase))
        If i >= 0 Then
            Adjuntadas.RemoveAt(i)
            Adjuntadas.Add(nombre)
            Return
        End If
        If Not Bases.ContainsKey(nombre) Then Return
        If Adjuntadas.Count >= 10 Then
            ' When an eleventh database file is needed while a transaction is open, this stub
            ' fails with error 50000. SQL Server has no such cap on how many databases one
            ' transaction may touch.
            If EnTransaccion() Then Throw New ErrorTsql(50000, "Too many databases in use within one transaction.")
            Ejecutar("DETACH DATABASE " & Q(Adjuntadas(0)))
            Adjuntadas.RemoveAt(0)
        End If
        Adjuntar(nombre)
    End Sub

    Private Sub Adjuntar(nombre As String)
        Adjuntadas.Add(nombre)
        Using cmd = Cn.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE $f AS " & Q(nombre)
            cmd.Parameters.AddWithValue("$f", Path.Combine(Carpeta, nombre & ".sqlite"))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.CommandText = "PRAGMA " & Q(nombre) & ".journal_mode = WAL; PRAGMA " & Q(nombre) & ".synchronous = NORMAL; " & String.Format(TablasCatalogo, Q(nombre))
            cmd.ExecuteNonQuery()
        End Using
        Bases(nombre) = nombre
    End Sub

    Friend Sub CrearBase(nombre As String)
        Bases(nombre) = nombre
        Asegurar(nombre)
    End Sub

    Friend Function EnTransaccion() As Boolean
        Return SQLitePCL.raw.sqlite3_get_autocommit(Cn.Handle) = 0
    End Function

    Friend Function NuevoNumero() As Integer
        numero += 1
        Return numero
    End Function

    Friend Sub RecargarCatalogos()
        Catalogos.Clear()
        Identidades.Clear()
    End Sub

    Private Function Comando(sql As String, ps As IEnumerable(Of KeyValuePair(Of String, Object))) As SqliteCommand
        Dim cmd = Cn.CreateCommand()
        cmd.CommandText = sql
        If ps IsNot Nothing Then
            For Each kv In ps
                cmd.Parameters.AddWithValue(kv.Key, If(kv.Value, DBNull.Value))
            Next
        End If
        Return cmd
    End Function

    Private Shared Function Posicionales(valores() As Object) As IEnumerable(Of KeyValuePair(Of String, Object))
        Return valores.Select(Function(v, i) New KeyValuePair(Of String, Object)("$" & (i + 1), If(v, DBNull.Value)))
    End Function

    ' Runs SQLite text; errors come back as T-SQL errors.
    Friend Function Cambiar(sql As String, Optional ps As IEnumerable(Of KeyValuePair(Of String, Object)) = Nothing) As Integer
        ErrorPendiente = Nothing
        Try
            Using cmd = Comando(sql, ps)
                Return cmd.ExecuteNonQuery()
            End Using
        Catch ex As SqliteException
            Throw Traducir(ex)
        End Try
    End Function

    Friend Sub Ejecutar(sql As String, ParamArray valores() As Object)
        Cambiar(sql, Posicionales(valores))
    End Sub

    Friend Function Escalar(sql As String, ParamArray valores() As Object) As Object
        Dim filas = Leer(sql, Posicionales(valores))
        Return If(filas.Count = 0, DBNull.Value, filas(0)(0))
    End Function

    Friend Function Leer(sql As String, Optional ps As IEnumerable(Of KeyValuePair(Of String, Object)) = Nothing) As List(Of Object())
        ErrorPendiente = Nothing
        Dim filas As New List(Of Object())
        Try
            Using cmd = Comando(sql, ps)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim fila(r.FieldCount - 1) As Object
                        r.GetValues(fila)
                        filas.Add(fila)
                    End While
                End Using
            End Using
        Catch ex As SqliteException
            Throw Traducir(ex)
        End Try
        Return filas
    End Function

    ' A SQLite error as SQL Server would have reported it.
    Private Function Traducir(ex As SqliteException) As ErrorTsql
        If ErrorPendiente IsNot Nothing Then
            Dim e = ErrorPendiente
            ErrorPendiente = Nothing
            Return e
        End If
        Dim msg = ex.Message
        Dim i = msg.IndexOf("constraint failed: ", StringComparison.Ordinal)
        If i >= 0 Then
            Dim detalle = msg.Substring(i + 19).TrimEnd("'"c, "."c)
            Dim cols = detalle.Split(","c).Select(Function(x) x.Trim()).ToList()
            Dim tabla = If(cols(0).Contains("."c), cols(0).Substring(0, cols(0).IndexOf("."c)), cols(0))
            Dim nombresCol = cols.Select(Function(x) x.Substring(x.IndexOf("."c) + 1)).ToList()
            Dim bd = If(SesionActual?.BdActual, "master")
            Dim obj = Catalogos.Values.Select(Function(c) c.Buscar(tabla)).FirstOrDefault(Function(o) o IsNot Nothing)
            If msg.Contains("NOT NULL") Then
                Return New ErrorTsql(515, "Cannot insert the value NULL into column '" & nombresCol(0) & "', table '" & bd & ".dbo." & tabla & "'; column does not allow nulls. " & If(SesionActual?.OperacionActual, "INSERT") & " fails.")
            End If
            If msg.Contains("UNIQUE") Then
                Dim r = obj?.Restricciones.FirstOrDefault(Function(x) x.Columnas.Count = nombresCol.Count AndAlso x.Columnas.All(Function(c) nombresCol.Contains(c, StringComparer.OrdinalIgnoreCase)))
                If r IsNot Nothing AndAlso r.Tipo.StartsWith("U"c) AndAlso r.Tipo = "UX" Then
                    Return New ErrorTsql(2601, "Cannot insert duplicate key row in object 'dbo." & tabla & "' with unique index '" & r.Nombre & "'.", False, 14)
                End If
                Dim tipo = If(r IsNot Nothing AndAlso r.Tipo = "UQ", "UNIQUE KEY", "PRIMARY KEY")
                Return New ErrorTsql(2627, "Violation of " & tipo & " constraint '" & If(r?.Nombre, "PK_" & tabla) & "'. Cannot insert duplicate key in object 'dbo." & tabla & "'.", False, 14)
            End If
        End If
        If msg.Contains("no such table") Then Return New ErrorTsql(208, "Invalid object name '" & msg.Substring(msg.LastIndexOf(":"c) + 1).Trim().TrimEnd("'"c, "."c) & "'.", True)
        If msg.Contains("no such column") Then Return New ErrorTsql(207, "Invalid column name '" & msg.Substring(msg.LastIndexOf(":"c) + 1).Trim().TrimEnd("'"c, "."c) & "'.", True)
        ' Any SQLite error not mapped above comes back as number 50000, the number SQL Server
        ' gives ad hoc RAISERROR messages. SQL Server itself would report that failure under its
        ' own specific error number.
        Return New ErrorTsql(50000, msg)
    End Function
End Class
