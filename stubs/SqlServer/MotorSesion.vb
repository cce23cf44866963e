' Part of the stand-in for Microsoft SQL Server (see the README): a connection's session. It parses
' each batch with ScriptDom and interprets it statement by statement: variables, control flow,
' cursors, transactions, procedures, dynamic SQL, and each query statement translated to SQLite.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Interprets each batch for one connection. Ejecutar binds any sp_executesql parameters into a
''' fresh Marco of variables, and EjecutarTexto parses the text, caching parsed scripts by their
''' text. EjecutarSentencia then handles control flow and hands every other statement to
''' EjecutarSimple. Conditions and expressions are translated by a Traductor and read back as one
''' row from Motor. Data changes run inside a SAVEPOINT and pick their rows by rowid into temp
''' tables, which also serve as INSERTED and DELETED for triggers. Results, messages and errors
''' collect in Resultados, which Ejecutar returns when the batch ends.
''' </summary>
Friend Class Variable
    Public Nombre As String
    Public Tipo As TipoSql
    Public Valor As Object = DBNull.Value
End Class

Friend Class CursorSql
    Public Consulta As SelectStatement
    Public Filas As List(Of Object())
    Public Columnas As List(Of ColInfo)
    Public Posicion As Integer
End Class

Friend Class Marco
    Public Variables As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public Retorno As Integer
End Class

Friend Enum Flujo
    Normal
    Romper
    Continuar
    Retornar
End Enum

Friend Class AbortoLote
    Inherits Exception
End Class

Partial Public Class Sesion
    Friend ReadOnly Motor As Motor
    Friend ReadOnly Id As Integer
    Private bdSesion As String
    Friend BdActual As String
    Friend Usuario As String
    Friend Marco As New Marco
    Friend ReadOnly Cursores As New Dictionary(Of String, CursorSql)(StringComparer.OrdinalIgnoreCase)
    Friend UltimoError As Integer
    Friend FilasAfectadas As Long
    Friend EstadoFetch As Integer = -1
    Friend UltimaIdentidad As Object = DBNull.Value
    Friend NivelTran As Integer
    Friend FormatoFecha As String = "mdy"
    Friend NoCount As Boolean
    Friend IdentidadInsert As String
    Friend PseudoTablas As Dictionary(Of String, Fuente)
    Friend ReadOnly VarsFuncion As New List(Of Variable)
    Friend OperacionActual As String = "INSERT"
    Private Resultados As New List(Of Resultado)
    Private ReadOnly TriggersEnCurso As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly CacheLotes As New Dictionary(Of String, TSqlScript)

    Friend Sub New(m As Motor, bd As String, id As Integer)
        Motor = m : bdSesion = bd : BdActual = bd : Me.Id = id
    End Sub

    Public ReadOnly Property BaseDatos As String
        Get
            Return bdSesion
        End Get
    End Property

    ' Runs one batch (or the statement of an sp_executesql call with its parameters).
    Public Function Ejecutar(sql As String, parametros As List(Of ParametroSql)) As List(Of Resultado)
        SyncLock Motor.Cerrojo
            Motor.SesionActual = Me
            Resultados = New List(Of Resultado)
            Dim m As New Marco
            If parametros IsNot Nothing Then
                For Each p In parametros
                    Dim t = TipoSql.Parsear(p.TipoDeclarado)
                    If Not t.EsConocido Then t = TipoDeValor(p.Valor)
                    Dim v As New Variable With {.Nombre = If(p.Nombre.StartsWith("@"), p.Nombre, "@" & p.Nombre), .Tipo = t}
                    v.Valor = DeSqlite(ASqlite(p.Valor, t), t)
                    m.Variables(v.Nombre) = v
                Next
            End If
            BdActual = bdSesion
            Try
                EjecutarTexto(sql, m, False)
            Catch ex As AbortoLote
            Catch ex As Exception
                Agregar(New Resultado With {.Tipo = TipoResultado.ErrorSql, .Numero = 50000, .Severidad = 16, .Estado = 1, .Mensaje = ex.Message})
            End Try
            If parametros IsNot Nothing Then
                For Each p In parametros.Where(Function(x) x.EsSalida)
                    Dim v As Variable = Nothing
                    If m.Variables.TryGetValue(If(p.Nombre.StartsWith("@"), p.Nombre, "@" & p.Nombre), v) Then p.Valor = v.Valor
                Next
            End If
            ' A transaction left open ends here: SQL Server keeps it until the pooled connection is
            ' reset, which rolls it back; the program never carries one across batches.
            If Motor.EnTransaccion() Then
                Try
                    Motor.Ejecutar(If(NivelTran > 0, "ROLLBACK", "COMMIT"))
                Catch
                End Try
                If NivelTran > 0 Then Motor.RecargarCatalogos()
            End If
            NivelTran = 0
            Return Resultados
        End SyncLock
    End Function

    Private Shared Function TipoDeValor(v As Object) As TipoSql
        Select Case True
            Case TypeOf v Is Integer, TypeOf v Is Short, TypeOf v Is Byte : Return TipoSql.Entero
            Case TypeOf v Is Long : Return New TipoSql("bigint")
            Case TypeOf v Is Boolean : Return New TipoSql("bit")
            Case TypeOf v Is Decimal : Return TipoSql.Dec(38, 10)
            Case TypeOf v Is Double, TypeOf v Is Single : Return New TipoSql("float")
            Case TypeOf v Is DateTime : Return TipoSql.Fecha
            Case TypeOf v Is Byte() : Return New TipoSql("varbinary", -1)
            Case TypeOf v Is Guid : Return New TipoSql("uniqueidentifier")
        End Select
        Return New TipoSql("nvarchar", -1)
    End Function

    Private Sub Agregar(r As Resultado)
        Resultados.Add(r)
    End Sub

    Private Sub RegistrarError(ex As ErrorTsql, st As TSqlFragment)
        UltimoError = ex.Numero
        Agregar(New Resultado With {.Tipo = TipoResultado.ErrorSql, .Numero = ex.Numero, .Severidad = ex.Severidad, .Estado = ex.Estado, .Mensaje = ex.Message, .Linea = If(st Is Nothing, 1, st.StartLine)})
    End Sub

    Friend Shared Function Analizar(sql As String, ByRef errores As IList(Of ParseError)) As TSqlScript
        SyncLock CacheLotes
            Dim s As TSqlScript = Nothing
            If CacheLotes.TryGetValue(sql, s) Then errores = New List(Of ParseError) : Return s
        End SyncLock
        Dim p As New TSql160Parser(True)
        Dim frag = CType(p.Parse(New StringReader(sql), errores), TSqlScript)
        If errores.Count = 0 Then
            SyncLock CacheLotes
                If CacheLotes.Count > 3000 Then CacheLotes.Clear()
                CacheLotes(sql) = frag
            End SyncLock
        End If
        Return frag
    End Function

    ' Parses and runs a text in a new variable scope (a batch, EXEC(...) or sp_executesql).
    Private Sub EjecutarTexto(sql As String, m As Marco, dinamico As Boolean)
        Dim errores As IList(Of ParseError) = Nothing
        Dim script = Analizar(sql, errores)
        If errores.Count > 0 Then
            Dim e = errores(0)
            ' Every parse error is reported as number 102 here, and only the first is kept. SQL
            ' Server uses other numbers for some syntax errors, such as 156 for incorrect syntax
            ' near a keyword.
            UltimoError = 102
            Agregar(New Resultado With {.Tipo = TipoResultado.ErrorSql, .Numero = 102, .Severidad = 15, .Estado = 1, .Mensaje = e.Message, .Linea = e.Line})
            Return
        End If
        Dim anterior = Marco, bdAntes = BdActual, bdSesAntes = bdSesion
        Marco = m
        Try
            For Each lote In script.Batches
                Try
                    EjecutarLista(lote.Statements)
                Catch ex As AbortoLote
                    If dinamico Then Exit For
                    Throw
                End Try
            Next
        Finally
            Marco = anterior
            If dinamico Then BdActual = bdAntes : bdSesion = bdSesAntes
        End Try
    End Sub

    Friend Function EjecutarLista(sts As IList(Of TSqlStatement)) As Flujo
        For Each st In sts
            Dim f = EjecutarSentencia(st)
            If f <> Flujo.Normal Then Return f
        Next
        Return Flujo.Normal
    End Function

    Private Function EjecutarSentencia(st As TSqlStatement) As Flujo
        Try
            Select Case True
                Case TypeOf st Is BeginEndBlockStatement
                    Return EjecutarLista(CType(st, BeginEndBlockStatement).StatementList.Statements)
                Case TypeOf st Is IfStatement
                    Dim i = CType(st, IfStatement)
                    Dim c = Condicion(i.Predicate)
                    UltimoError = 0
                    If c Then Return EjecutarSentencia(i.ThenStatement)
                    If i.ElseStatement IsNot Nothing Then Return EjecutarSentencia(i.ElseStatement)
                    Return Flujo.Normal
                Case TypeOf st Is WhileStatement
                    Dim w = CType(st, WhileStatement)
                    While Condicion(w.Predicate)
                        UltimoError = 0
                        Dim f = EjecutarSentencia(w.Statement)
                        If f = Flujo.Romper Then Exit While
                        If f = Flujo.Retornar Then Return f
                    End While
                    Return Flujo.Normal
                Case TypeOf st Is BreakStatement
                    Return Flujo.Romper
                Case TypeOf st Is ContinueStatement
                    Return Flujo.Continuar
                Case TypeOf st Is ReturnStatement
                    Dim r = CType(st, ReturnStatement)
                    If r.Expression IsNot Nothing Then
                        Dim v = Evaluar(r.Expression, TipoSql.Entero)
                        Marco.Retorno = If(EsNulo(v), 0, CInt(v))
                    End If
                    Return Flujo.Retornar
                Case TypeOf st Is ExecuteStatement
                    EjecutarExec(CType(st, ExecuteStatement).ExecuteSpecification)
                Case Else
                    EjecutarSimple(st)
                    UltimoError = 0
            End Select
        Catch ex As ErrorTsql
            RegistrarError(ex, st)
            If ex.AbortaLote Then Throw New AbortoLote()
        End Try
        Return Flujo.Normal
    End Function

    Private Function NuevoTraductor() As Traductor
        VarsFuncion.Clear()
        Return New Traductor(Me, BdActual)
    End Function

    Friend Function BuscarVariable(nombre As String) As Variable
        Dim v As Variable = Nothing
        If Marco.Variables.TryGetValue(nombre, v) Then Return v
        Throw New ErrorTsql(137, "Must declare the scalar variable """ & nombre & """.", True, 15)
    End Function

    Friend Function VarFuncion(v As Variable) As Integer
        Dim i = VarsFuncion.IndexOf(v)
        If i >= 0 Then Return i
        VarsFuncion.Add(v)
        Return VarsFuncion.Count - 1
    End Function

    Friend Function ValorGlobal(nombre As String, ByRef t As TipoSql) As Object
        t = TipoSql.Entero
        Select Case nombre.ToUpperInvariant()
            Case "@@ERROR" : Return UltimoError
            Case "@@ROWCOUNT" : Return FilasAfectadas
            Case "@@FETCH_STATUS" : Return EstadoFetch
            Case "@@TRANCOUNT" : Return NivelTran
            Case "@@SPID" : Return Id
            ' @@DATEFIRST is fixed at 7 and SET DATEFIRST has no effect here. SQL Server returns
            ' the session's current setting, which is 7 by default for us_english.
            Case "@@DATEFIRST" : Return 7
            Case "@@IDENTITY"
                t = TipoSql.Dec(38, 0)
                Return UltimaIdentidad
            Case "@@VERSION"
                t = TipoSql.Texto(300, True)
                Return "Microsoft SQL Server 2022 (stand-in on SQLite)"
            ' Both names give the machine name here. In SQL Server, @@SERVERNAME includes the
            ' instance name for a named instance, and @@SERVICENAME gives the instance's service
            ' name, such as MSSQLSERVER for a default instance.
            Case "@@SERVERNAME", "@@SERVICENAME"
                t = TipoSql.Texto(128, True)
                Return Environment.MachineName
            Case "@@LANGUAGE"
                t = TipoSql.Texto(128, True)
                Return "us_english"
        End Select
        Throw New ErrorTsql(137, "Must declare the scalar variable """ & nombre & """.", True, 15)
    End Function

    ' ---------------------------------------------------------------- evaluation

    Private Function Condicion(b As BooleanExpression) As Boolean
        Dim t = NuevoTraductor()
        Dim sql = "SELECT CASE WHEN " & t.TraducirCond(b, New Ambito) & " THEN 1 ELSE 0 END"
        Return CLng(Motor.Leer(sql, t.Params)(0)(0)) = 1
    End Function

    ' Evaluates an expression into a .NET value of type tipo (or of its own type when Nothing).
    Friend Function Evaluar(e As ScalarExpression, tipo As TipoSql, Optional ByRef tipoOrigen As TipoSql = Nothing) As Object
        Dim t = NuevoTraductor()
        Dim x = t.TraducirExpr(e, New Ambito)
        tipoOrigen = x.Tipo
        If tipo IsNot Nothing Then x = t.Conv(x, tipo)
        Dim v = If(x.EsConstante, x.Valor, Motor.Leer("SELECT " & x.Sql, t.Params)(0)(0))
        Return DeSqlite(v, If(tipo, x.Tipo))
    End Function

    Private Sub Asignar(v As Variable, e As ScalarExpression, tipoAsig As AssignmentKind)
        If tipoAsig <> AssignmentKind.Equals Then
            Dim t = NuevoTraductor()
            Dim x = t.Aritmetica(t.ExprVariable(v.Nombre), t.TraducirExpr(e, New Ambito), If(tipoAsig = AssignmentKind.SubtractEquals, BinaryExpressionType.Subtract, If(tipoAsig = AssignmentKind.MultiplyEquals, BinaryExpressionType.Multiply, BinaryExpressionType.Add)))
            x = t.Conv(x, v.Tipo)
            v.Valor = DeSqlite(Motor.Leer("SELECT " & x.Sql, t.Params)(0)(0), v.Tipo)
        Else
            v.Valor = Evaluar(e, v.Tipo)
        End If
    End Sub

    ' ---------------------------------------------------------------- statements

    Private Sub ConPuntoGuardado(accion As Action)
        If Not Motor.EnTransaccion() Then Motor.Asegurar(BdActual)
        Dim n = "sp" & Motor.NuevoNumero()
        Motor.Ejecutar("SAVEPOINT " & n)
        Try
            accion()
            Motor.Ejecutar("RELEASE " & n)
        Catch
            Try
                Motor.Ejecutar("ROLLBACK TO " & n)
                Motor.Ejecutar("RELEASE " & n)
            Catch
            End Try
            Motor.RecargarCatalogos()
            Throw
        End Try
    End Sub

    Private Sub EjecutarSimple(st As TSqlStatement)
        Select Case True
            Case TypeOf st Is SelectStatement
                EjecutarSelect(CType(st, SelectStatement))
            Case TypeOf st Is InsertStatement
                OperacionActual = "INSERT"
                ConPuntoGuardado(Sub() EjecutarInsert(CType(st, InsertStatement).InsertSpecification))
            Case TypeOf st Is UpdateStatement
                OperacionActual = "UPDATE"
                ConPuntoGuardado(Sub() EjecutarUpdate(CType(st, UpdateStatement).UpdateSpecification))
            Case TypeOf st Is DeleteStatement
                OperacionActual = "DELETE"
                ConPuntoGuardado(Sub() EjecutarDelete(CType(st, DeleteStatement).DeleteSpecification))
            Case TypeOf st Is MergeStatement
                OperacionActual = "MERGE"
                ConPuntoGuardado(Sub() EjecutarMerge(CType(st, MergeStatement).MergeSpecification))
            Case TypeOf st Is DeclareVariableStatement
                For Each d In CType(st, DeclareVariableStatement).Declarations
                    ' Declaring a table variable fails here with error 102, whereas SQL Server
                    ' supports DECLARE @t TABLE (...).
                    If d.DataType Is Nothing Then Throw New ErrorTsql(102, "Table variables are not supported.", True)
                    Dim v As Variable = Nothing
                    If Not Marco.Variables.TryGetValue(d.VariableName.Value, v) Then
                        v = New Variable With {.Nombre = d.VariableName.Value, .Tipo = TipoSql.DeScriptDom(d.DataType)}
                        Marco.Variables(v.Nombre) = v
                    End If
                    If d.Value IsNot Nothing Then v.Valor = Evaluar(d.Value, v.Tipo)
                Next
            Case TypeOf st Is SetVariableStatement
                Dim s = CType(st, SetVariableStatement)
                If s.Expression Is Nothing Then Throw New ErrorTsql(102, "Cursor variables are not supported.")
                Asignar(BuscarVariable(s.Variable.Name), s.Expression, s.AssignmentKind)
                FilasAfectadas = 1
            Case TypeOf st Is DeclareCursorStatement
                Dim d = CType(st, DeclareCursorStatement)
                If Cursores.ContainsKey(d.Name.Value) Then Throw New ErrorTsql(16915, "A cursor with the name '" & d.Name.Value & "' already exists.")
                Cursores(d.Name.Value) = New CursorSql With {.Consulta = d.CursorDefinition.Select}
            Case TypeOf st Is OpenCursorStatement
                Dim c = BuscarCursor(CType(st, OpenCursorStatement).Cursor)
                If c.Filas IsNot Nothing Then Throw New ErrorTsql(16905, "The cursor is already open.")
                Dim t = NuevoTraductor()
                Dim q = t.TraducirSelect(c.Consulta, Nothing)
                ' OPEN reads all rows at once, so every cursor behaves as STATIC whatever its
                ' declared options. SQL Server's default cursors are dynamic and can see later
                ' changes to the underlying rows.
                c.Filas = Motor.Leer(q.Sql, t.Params)
                c.Columnas = q.Columnas
                c.Posicion = 0
            Case TypeOf st Is FetchCursorStatement
                EjecutarFetch(CType(st, FetchCursorStatement))
            Case TypeOf st Is CloseCursorStatement
                Dim c = BuscarCursor(CType(st, CloseCursorStatement).Cursor)
                If c.Filas Is Nothing Then Throw New ErrorTsql(16917, "Cursor is not open.")
                c.Filas = Nothing
            Case TypeOf st Is DeallocateCursorStatement
                Dim id = CType(st, DeallocateCursorStatement).Cursor
                BuscarCursor(id)
                Cursores.Remove(id.Name.Value)
            Case TypeOf st Is BeginTransactionStatement
                If NivelTran = 0 AndAlso Not Motor.EnTransaccion() Then Motor.Ejecutar("BEGIN")
                NivelTran += 1
            Case TypeOf st Is CommitTransactionStatement
                If NivelTran = 0 Then Throw New ErrorTsql(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                NivelTran -= 1
                If NivelTran = 0 AndAlso Motor.EnTransaccion() Then Motor.Ejecutar("COMMIT")
            Case TypeOf st Is RollbackTransactionStatement
                If NivelTran = 0 Then Throw New ErrorTsql(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                ' ROLLBACK here always undoes the whole transaction and ignores any savepoint
                ' name. In SQL Server, ROLLBACK TRANSACTION with a savepoint name undoes only the
                ' work after that savepoint and leaves @@TRANCOUNT unchanged.
                NivelTran = 0
                If Motor.EnTransaccion() Then Motor.Ejecutar("ROLLBACK")
                Motor.RecargarCatalogos()
            ' SAVE TRANSACTION and SET TRANSACTION ISOLATION LEVEL are accepted and ignored here:
            ' no savepoint is made and the isolation level does not change, unlike SQL Server.
            Case TypeOf st Is SaveTransactionStatement, TypeOf st Is SetTransactionIsolationLevelStatement
            Case TypeOf st Is SetCommandStatement
                ' Only SET DATEFORMAT takes effect among these commands. Others, such as SET
                ' LANGUAGE or SET DATEFIRST, pass without effect here, while SQL Server applies
                ' them.
                For Each c In CType(st, SetCommandStatement).Commands
                    Dim g = TryCast(c, GeneralSetCommand)
                    If g IsNot Nothing AndAlso g.CommandType = GeneralSetCommandType.DateFormat Then
                        Dim f = CStr(If(TypeOf g.Parameter Is Literal, CType(g.Parameter, Literal).Value, Evaluar(g.Parameter, TipoSql.Texto(10)))).ToLowerInvariant()
                        If Not {"mdy", "dmy", "ymd", "ydm", "myd", "dym"}.Contains(f) Then Throw New ErrorTsql(2741, "SET DATEFORMAT date order '" & f & "' is invalid.")
                        FormatoFecha = f
                    End If
                Next
            Case TypeOf st Is PredicateSetStatement
                Dim p = CType(st, PredicateSetStatement)
                ' Of the on/off options only NOCOUNT is kept. XACT_ABORT, for one, is ignored, so
                ' turning it on does not make every error abort the batch and roll back the
                ' transaction as it does in SQL Server.
                If p.Options.HasFlag(SetOptions.NoCount) Then NoCount = p.IsOn
            Case TypeOf st Is SetIdentityInsertStatement
                Dim s = CType(st, SetIdentityInsertStatement)
                Dim t = NuevoTraductor()
                Dim bd = t.BdDe(s.Table)
                Dim o = Motor.Catalogo(bd).Buscar(s.Table.BaseIdentifier.Value)
                If o Is Nothing OrElse o.Tipo <> "U" Then Throw New ErrorTsql(208, "Invalid object name '" & Traductor.TextoNombre(s.Table) & "'.", True)
                If o.ColumnaIdentidad() Is Nothing Then Throw New ErrorTsql(8106, "Table '" & o.Nombre & "' does not have the identity property. Cannot perform SET operation.")
                IdentidadInsert = If(s.IsOn, bd & "." & o.Nombre, Nothing)
            Case TypeOf st Is UseStatement
                Dim n = CType(st, UseStatement).DatabaseName.Value
                If Not Motor.Bases.ContainsKey(n) Then Throw New ErrorTsql(911, "Database '" & n & "' does not exist. Make sure that the name is entered correctly.", True)
                bdSesion = Motor.NombreBase(n) : BdActual = bdSesion
                Motor.Catalogo(bdSesion)
                Agregar(New Resultado With {.Tipo = TipoResultado.CambioBaseDatos, .BaseDatos = bdSesion})
                Agregar(New Resultado With {.Tipo = TipoResultado.Mensaje, .Numero = 5701, .Severidad = 0, .Estado = 2, .Mensaje = "Changed database context to '" & bdSesion & "'."})
            Case TypeOf st Is CreateDatabaseStatement
                Dim n = CType(st, CreateDatabaseStatement).DatabaseName.Value
                If Motor.Bases.ContainsKey(n) Then Throw New ErrorTsql(1801, "Database '" & n & "' already exists. Choose a different database name.")
                If NivelTran > 0 OrElse Motor.EnTransaccion() Then Throw New ErrorTsql(226, "CREATE DATABASE statement not allowed within multi-statement transaction.")
                Motor.CrearBase(n)
            Case TypeOf st Is PrintStatement
                Dim v = Evaluar(CType(st, PrintStatement).Expression, TipoSql.Texto(8000))
                Agregar(New Resultado With {.Tipo = TipoResultado.Mensaje, .Numero = 0, .Severidad = 0, .Estado = 1, .Mensaje = If(EsNulo(v), "", CStr(v)), .Linea = st.StartLine})
            Case TypeOf st Is RaiseErrorStatement
                Dim r = CType(st, RaiseErrorStatement)
                Dim msg = CStr(Evaluar(r.FirstParameter, TipoSql.Texto(2047)))
                Dim args = r.OptionalParameters.Select(Function(x) Evaluar(x, Nothing)).ToArray()
                ' Each % specification takes the next argument as formatted by Convert.ToString,
                ' dropping width, precision and flags and ignoring the type letter. For example,
                ' RAISERROR('%x', 16, 1, 255) gives 255 here but ff in SQL Server. While arguments
                ' remain, %% is not read as a literal percent sign.
                For Each a In args
                    Dim i = msg.IndexOf("%"c)
                    If i < 0 Then Exit For
                    Dim j = i + 1
                    While j < msg.Length AndAlso Not Char.IsLetter(msg(j))
                        j += 1
                    End While
                    msg = msg.Substring(0, i) & Convert.ToString(a, Inv) & msg.Substring(Math.Min(j + 1, msg.Length))
                Next
                Dim sev = CInt(Evaluar(r.SecondParameter, TipoSql.Entero))
                If sev <= 10 Then
                    Agregar(New Resultado With {.Tipo = TipoResultado.Mensaje, .Numero = 50000, .Severidad = sev, .Estado = 1, .Mensaje = msg, .Linea = st.StartLine})
                Else
                    Throw New ErrorTsql(50000, msg, False, sev) With {.Estado = CInt(Evaluar(r.ThirdParameter, TipoSql.Entero))}
                End If
            Case TypeOf st Is ThrowStatement
                Dim r = CType(st, ThrowStatement)
                ' The state argument of THROW is never evaluated here, while SQL Server reports it
                ' with the error.
                Throw New ErrorTsql(CInt(Evaluar(r.ErrorNumber, TipoSql.Entero)), CStr(Evaluar(r.Message, TipoSql.Texto(2048))), True)
            Case Else
                ConPuntoGuardado(Sub() EjecutarDdl(st))
        End Select
    End Sub

    Private Function BuscarCursor(id As CursorId) As CursorSql
        Dim c As CursorSql = Nothing
        If Not Cursores.TryGetValue(id.Name.Value, c) Then Throw New ErrorTsql(16916, "A cursor with the name '" & id.Name.Value & "' does not exist.")
        Return c
    End Function

    Private Sub EjecutarFetch(st As FetchCursorStatement)
        Dim c = BuscarCursor(st.Cursor)
        If c.Filas Is Nothing Then Throw New ErrorTsql(16917, "Cursor is not open.")
        ' ABSOLUTE and RELATIVE fall through and act like NEXT here, whereas SQL Server moves to
        ' the given row of a scrollable cursor. Cursor options are not checked, so FIRST and PRIOR
        ' also work on cursors SQL Server treats as forward-only.
        Dim orient = If(st.FetchType Is Nothing, FetchOrientation.Next, st.FetchType.Orientation)
        Select Case orient
            Case FetchOrientation.First : c.Posicion = 0
            Case FetchOrientation.Last : c.Posicion = c.Filas.Count - 1
            Case FetchOrientation.Prior : c.Posicion -= 2
        End Select
        If c.Posicion < 0 OrElse c.Posicion >= c.Filas.Count Then
            EstadoFetch = -1
            If c.Posicion >= c.Filas.Count Then c.Posicion = c.Filas.Count
            Return
        End If
        Dim fila = c.Filas(c.Posicion)
        c.Posicion += 1
        EstadoFetch = 0
        If st.IntoVariables.Count = 0 Then
            Agregar(ResultadoFilas(c.Columnas, New List(Of Object()) From {fila}))
            Return
        End If
        If st.IntoVariables.Count <> fila.Length Then Throw New ErrorTsql(16924, "Cursorfetch: The number of variables declared in the INTO list must match that of selected columns.")
        For i = 0 To fila.Length - 1
            Dim v = BuscarVariable(st.IntoVariables(i).Name)
            v.Valor = DeSqlite(Convertir(fila(i), c.Columnas(i).Tipo, v.Tipo, -1, FormatoFecha, False), v.Tipo)
        Next
    End Sub

    ' ---------------------------------------------------------------- SELECT

    Private Sub EjecutarSelect(st As SelectStatement)
        ' SELECT ... INTO fails here, whereas SQL Server creates the new table from the query's
        ' result.
        If st.Into IsNot Nothing Then Throw New ErrorTsql(102, "SELECT INTO is not supported by this server.")
        Dim qs = TryCast(st.QueryExpression, QuerySpecification)
        Dim asigna = qs IsNot Nothing AndAlso qs.SelectElements.Any(Function(e) TypeOf e Is SelectSetVariable)
        Dim t = NuevoTraductor()
        t.VarsComoFuncion = asigna
        Dim c = t.TraducirSelect(st, Nothing)
        Dim filas = Motor.Leer(c.Sql, t.Params)
        FilasAfectadas = filas.Count
        If Not asigna Then Agregar(ResultadoFilas(c.Columnas, filas))
    End Sub

    Private Shared Function InferirTipo(filas As List(Of Object()), i As Integer) As TipoSql
        For Each f In filas
            Dim v = f(i)
            If EsNulo(v) Then Continue For
            If TypeOf v Is Long Then Return If(CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue, New TipoSql("bigint"), TipoSql.Entero)
            If TypeOf v Is Double Then Return New TipoSql("float")
            If TypeOf v Is Byte() Then Return New TipoSql("varbinary", -1)
            Return TipoSql.Texto(8000)
        Next
        Return TipoSql.Texto(1)
    End Function

    Private Function ResultadoFilas(cols As List(Of ColInfo), filas As List(Of Object())) As Resultado
        Dim r As New Resultado With {.Tipo = TipoResultado.Filas, .Columnas = New List(Of ColumnaSql), .Filas = New List(Of Object()), .FilasAfectadas = filas.Count}
        Dim tipos As New List(Of TipoSql)
        For i = 0 To cols.Count - 1
            Dim t = cols(i).Tipo
            If Not t.EsConocido Then t = InferirTipo(filas, i)
            If t.Nombre = "datetime2" OrElse t.Nombre = "time" Then t = TipoSql.Fecha
            If t.Nombre = "timestamp" Then t = New TipoSql("binary", 8)
            tipos.Add(t)
            Dim c As New ColumnaSql With {.Nombre = cols(i).Nombre, .Tipo = t.Nombre, .Longitud = t.Longitud}
            If t.EsDecimal Then c.Precision = t.PrecisionDec() : c.Escala = t.EscalaDec()
            If (t.EsTexto OrElse t.EsBinario) AndAlso c.Longitud = 0 Then c.Longitud = 1
            r.Columnas.Add(c)
        Next
        For Each f In filas
            Dim fila(cols.Count - 1) As Object
            For i = 0 To cols.Count - 1
                fila(i) = DeSqlite(f(i), tipos(i))
            Next
            r.Filas.Add(fila)
        Next
        Return r
    End Function

    Private Sub Contar(n As Integer)
        FilasAfectadas = n
        Agregar(New Resultado With {.Tipo = If(NoCount, TipoResultado.Fin, TipoResultado.Cuenta), .FilasAfectadas = n})
    End Sub

    ' ---------------------------------------------------------------- data changes

    Private Function TablaObjetivo(t As Traductor, tr As TableReference, amb As Ambito, aliasTexto As String) As Fuente
        Dim n = TryCast(tr, NamedTableReference)
        If n Is Nothing Then Throw New ErrorTsql(102, "Only tables can be changed by this server.")
        Dim f = t.ResolverTabla(n.SchemaObject, If(aliasTexto, n.Alias?.Value), amb)
        ' Any view as a target fails here, whereas SQL Server lets INSERT, UPDATE and DELETE go
        ' through a view that changes a single base table.
        If f.Tabla Is Nothing Then Throw New ErrorTsql(4405, "View or function '" & Traductor.TextoNombre(n.SchemaObject) & "' is not updatable.")
        Return f
    End Function

    ' The target of UPDATE/DELETE ... FROM: one of the FROM sources, or the table joined to them.
    Private Function ObjetivoConFrom(t As Traductor, spec As UpdateDeleteSpecificationBase, amb As Ambito, ByRef desde As String) As Fuente
        Dim n = TryCast(spec.Target, NamedTableReference)
        If n Is Nothing Then Throw New ErrorTsql(102, "Only tables can be changed by this server.")
        If spec.FromClause Is Nothing Then
            Dim f = TablaObjetivo(t, spec.Target, amb, Nothing)
            desde = " FROM " & Traductor.Q(f.Bd) & "." & Traductor.Q(f.Tabla.Nombre) & " AS " & f.SqlAlias
            amb.Fuentes.Add(f)
            Return f
        End If
        desde = " FROM " & t.TraducirFrom(spec.FromClause.TableReferences, amb)
        Dim nombre = n.SchemaObject.BaseIdentifier.Value
        Dim hallada = amb.Fuentes.FirstOrDefault(Function(x) x.Tabla IsNot Nothing AndAlso String.Equals(x.Alias_, nombre, StringComparison.OrdinalIgnoreCase))
        If hallada Is Nothing AndAlso n.SchemaObject.Count = 1 Then
            Dim porNombre = amb.Fuentes.Where(Function(x) x.Tabla IsNot Nothing AndAlso String.Equals(x.Tabla.Nombre, nombre, StringComparison.OrdinalIgnoreCase)).ToList()
            If porNombre.Count = 1 Then hallada = porNombre(0)
        End If
        If hallada Is Nothing Then
            Dim f = TablaObjetivo(t, spec.Target, amb, Nothing)
            desde &= ", " & Traductor.Q(f.Bd) & "." & Traductor.Q(f.Tabla.Nombre) & " AS " & f.SqlAlias
            amb.Fuentes.Add(f)
            Return f
        End If
        Return hallada
    End Function

    Private Function Temporal() As String
        Return "temp.""__t" & Motor.NuevoNumero() & """"
    End Function

    Private Sub Soltar(ParamArray tablas() As String)
        For Each x In tablas
            If x IsNot Nothing Then Motor.Ejecutar("DROP TABLE IF EXISTS " & x)
        Next
    End Sub

    Private Function TieneTriggers(bd As String, o As ObjetoCat, evento As TriggerActionType) As Boolean
        Return Motor.Catalogo(bd).Triggers(o.Nombre).Any(Function(tr) DefinicionTrigger(bd, tr).TriggerActions.Any(Function(a) a.TriggerActionType = evento))
    End Function

    Private Sub EjecutarInsert(spec As InsertSpecification)
        Dim t = NuevoTraductor()
        Dim amb As New Ambito
        Dim f = TablaObjetivo(t, spec.Target, amb, Nothing)
        Dim o = f.Tabla
        Dim cols As New List(Of ColumnaCat)
        If spec.Columns.Count > 0 Then
            For Each c In spec.Columns
                Dim nom = c.MultiPartIdentifier.Identifiers.Last().Value
                Dim col = o.Columna(nom)
                If col Is Nothing Then Throw New ErrorTsql(207, "Invalid column name '" & nom & "'.", True)
                cols.Add(col)
            Next
        Else
            cols.AddRange(o.Columnas.Where(Function(c) Not c.Identidad))
        End If
        Dim consulta As String
        Dim tipos As New List(Of TipoSql)
        Select Case True
            Case TypeOf spec.InsertSource Is ValuesInsertSource
                Dim vs = CType(spec.InsertSource, ValuesInsertSource)
                If vs.IsDefaultValues Then
                    consulta = "SELECT 1" : cols.Clear()
                Else
                    Dim filas As New List(Of String)
                    For Each rv In vs.RowValues
                        If rv.ColumnValues.Count <> cols.Count Then Throw New ErrorTsql(If(rv.ColumnValues.Count > cols.Count, 110, 109), "There are " & If(rv.ColumnValues.Count > cols.Count, "fewer", "more") & " columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.", True)
                        Dim vals As New List(Of String)
                        For i = 0 To cols.Count - 1
                            If TypeOf rv.ColumnValues(i) Is DefaultLiteral Then
                                vals.Add(ValorDefecto(t, cols(i)).Sql)
                            Else
                                vals.Add(t.Conv(t.TraducirExpr(rv.ColumnValues(i), amb), cols(i).Tipo, True).Sql)
                            End If
                            If tipos.Count < cols.Count Then tipos.Add(cols(i).Tipo)
                        Next
                        filas.Add("(" & String.Join(", ", vals) & ")")
                    Next
                    consulta = "VALUES " & String.Join(", ", filas)
                End If
            Case TypeOf spec.InsertSource Is SelectInsertSource
                Dim c = t.TraducirConsulta(CType(spec.InsertSource, SelectInsertSource).Select, amb)
                If c.Columnas.Count <> cols.Count Then Throw New ErrorTsql(120, "The select list for the INSERT statement contains " & If(c.Columnas.Count < cols.Count, "fewer", "more") & " items than the insert list. The number of SELECT values must match the number of INSERT columns.", True)
                Dim nombres = Enumerable.Range(1, cols.Count).Select(Function(i) """c" & i & """").ToList()
                consulta = "WITH __s(" & String.Join(", ", nombres) & ") AS (" & c.Sql & ") SELECT " &
                    String.Join(", ", cols.Select(Function(col, i) t.Conv(New Expr("__s.""c" & (i + 1) & """", c.Columnas(i).Tipo), col.Tipo, True).Sql)) & " FROM __s"
            Case Else
                ' INSERT ... EXEC fails here, whereas SQL Server inserts the result set returned
                ' by the procedure or the dynamic SQL.
                Throw New ErrorTsql(102, "INSERT ... EXEC is not supported by this server.")
        End Select
        Dim n = InsertarFilas(t, f.Bd, o, cols, consulta)
        Contar(n)
    End Sub

    Private Function ValorDefecto(t As Traductor, c As ColumnaCat) As Expr
        If c.Defecto Is Nothing Then Return New Expr("NULL", c.Tipo)
        Dim errores As IList(Of ParseError) = Nothing
        Dim s = Analizar("SELECT " & c.Defecto, errores)
        Dim e = CType(CType(CType(s.Batches(0).Statements(0), SelectStatement).QueryExpression, QuerySpecification).SelectElements(0), SelectScalarExpression).Expression
        Return t.Conv(t.TraducirExpr(e, New Ambito), c.Tipo, True)
    End Function

    ' Inserts the rows of consulta (VALUES or SELECT giving the columns cols) into table o, filling
    ' identity and defaults, and fires the insert triggers.
    Private Function InsertarFilas(t As Traductor, bd As String, o As ObjetoCat, cols As List(Of ColumnaCat), consulta As String) As Integer
        Dim ident = o.ColumnaIdentidad()
        Dim conInsert = String.Equals(IdentidadInsert, bd & "." & o.Nombre, StringComparison.OrdinalIgnoreCase)
        If ident IsNot Nothing AndAlso cols.Contains(ident) AndAlso Not conInsert Then
            Throw New ErrorTsql(544, "Cannot insert explicit value for identity column in table '" & o.Nombre & "' when IDENTITY_INSERT is set to OFF.")
        End If
        If ident IsNot Nothing AndAlso conInsert AndAlso Not cols.Contains(ident) Then
            Throw New ErrorTsql(545, "Explicit value must be specified for identity column in table '" & o.Nombre & "' either when IDENTITY_INSERT is set to ON or when a replication user is inserting into a NOT FOR REPLICATION identity column.")
        End If
        Dim extra = o.Columnas.Where(Function(c) Not cols.Contains(c) AndAlso (c.Defecto IsNot Nothing OrElse c.Identidad)).ToList()
        Dim nombres = cols.Concat(extra).Select(Function(c) Traductor.Q(c.Nombre)).ToList()
        Dim sql As String
        Dim tabla = Traductor.Q(bd) & "." & Traductor.Q(o.Nombre)
        If nombres.Count = 0 Then
            sql = "INSERT INTO " & tabla & " DEFAULT VALUES"
        Else
            Dim valores As New List(Of String)
            For i = 1 To cols.Count
                valores.Add("__f.""column" & i & """")
            Next
            For Each c In extra
                If c.Identidad Then
                    Dim k = Motor.Identidades.IndexOf(c)
                    If k < 0 Then Motor.Identidades.Add(c) : k = Motor.Identidades.Count - 1
                    valores.Add("tsql_ident(" & k & ")")
                Else
                    valores.Add(ValorDefecto(t, c).Sql)
                End If
            Next
            If consulta.StartsWith("VALUES ") OrElse cols.Count = 0 Then
                sql = "INSERT INTO " & tabla & " (" & String.Join(", ", nombres) & ") SELECT " & String.Join(", ", valores) & " FROM (" & consulta & ") AS __f WHERE 1"
            Else
                sql = "WITH __g(" & String.Join(", ", Enumerable.Range(1, cols.Count).Select(Function(i) """column" & i & """")) & ") AS (" & consulta & ") " &
                      "INSERT INTO " & tabla & " (" & String.Join(", ", nombres) & ") SELECT " & String.Join(", ", valores) & " FROM __g AS __f WHERE 1"
            End If
        End If
        Dim triggers = TieneTriggers(bd, o, TriggerActionType.Insert)
        Dim antes As Long = 0
        If triggers Then antes = CLng(Motor.Escalar("SELECT coalesce(max(rowid), 0) FROM " & tabla))
        Dim n = Motor.Cambiar(sql, t.Params)
        If ident IsNot Nothing Then
            If conInsert AndAlso n > 0 Then
                Dim mx = Motor.Escalar("SELECT max(" & Traductor.Q(ident.Nombre) & ") FROM " & tabla)
                If Not EsNulo(mx) AndAlso (Not ident.Actual.HasValue OrElse CLng(mx) > ident.Actual.Value) Then ident.Actual = CLng(mx)
            End If
            Motor.GuardarIdentidad(bd, o.Nombre, ident)
            If n > 0 AndAlso Not conInsert Then UltimaIdentidad = CDec(ident.Actual.Value)
        End If
        If triggers Then
            Dim ins = Temporal()
            Motor.Ejecutar("CREATE TABLE " & ins & " AS SELECT * FROM " & tabla & " WHERE rowid > " & antes)
            Try
                Disparar(bd, o, TriggerActionType.Insert, ins, Nothing)
            Finally
                Soltar(ins)
            End Try
        End If
        Return n
    End Function

    ' Updates the rows picked by "SELECT rowid, new values FROM ... WHERE ..." of target f.
    Private Function ActualizarFilas(t As Traductor, f As Fuente, desdeDonde As String, sets As List(Of Tuple(Of ColumnaCat, Expr)), asignaciones As List(Of String)) As Integer
        Dim o = f.Tabla
        Dim tabla = Traductor.Q(f.Bd) & "." & Traductor.Q(o.Nombre)
        Dim tmp = Temporal()
        Dim cols As New List(Of String) From {f.SqlAlias & ".rowid AS __rid"}
        For i = 0 To sets.Count - 1
            cols.Add(sets(i).Item2.Sql & " AS __c" & i)
        Next
        cols.AddRange(asignaciones)
        Dim del As String = Nothing, ins As String = Nothing
        Try
            Motor.Cambiar("CREATE TABLE " & tmp & " AS SELECT " & String.Join(", ", cols) & desdeDonde, t.Params)
            Dim triggers = TieneTriggers(f.Bd, o, TriggerActionType.Update)
            If triggers Then
                del = Temporal()
                Motor.Ejecutar("CREATE TABLE " & del & " AS SELECT * FROM " & tabla & " WHERE rowid IN (SELECT __rid FROM " & tmp & ")")
            End If
            Dim n As Integer
            If sets.Count = 0 Then
                n = CInt(Motor.Escalar("SELECT count(DISTINCT __rid) FROM " & tmp))
            Else
                n = Motor.Cambiar("UPDATE " & tabla & " AS __o SET " & String.Join(", ", sets.Select(Function(s, i) Traductor.Q(s.Item1.Nombre) & " = __u.__c" & i)) &
                                  " FROM " & tmp & " AS __u WHERE __o.rowid = __u.__rid")
            End If
            If triggers Then
                ins = Temporal()
                Motor.Ejecutar("CREATE TABLE " & ins & " AS SELECT * FROM " & tabla & " WHERE rowid IN (SELECT __rid FROM " & tmp & ")")
                Disparar(f.Bd, o, TriggerActionType.Update, ins, del)
            End If
            Return n
        Finally
            Soltar(tmp, del, ins)
        End Try
    End Function

    Private Function BorrarFilas(t As Traductor, f As Fuente, desdeDonde As String) As Integer
        Dim o = f.Tabla
        Dim tabla = Traductor.Q(f.Bd) & "." & Traductor.Q(o.Nombre)
        Dim tmp = Temporal()
        Dim del As String = Nothing
        Try
            Motor.Cambiar("CREATE TABLE " & tmp & " AS SELECT " & f.SqlAlias & ".rowid AS __rid" & desdeDonde, t.Params)
            Dim triggers = TieneTriggers(f.Bd, o, TriggerActionType.Delete)
            If triggers Then
                del = Temporal()
                Motor.Ejecutar("CREATE TABLE " & del & " AS SELECT * FROM " & tabla & " WHERE rowid IN (SELECT __rid FROM " & tmp & ")")
            End If
            Dim n = Motor.Cambiar("DELETE FROM " & tabla & " WHERE rowid IN (SELECT __rid FROM " & tmp & ")")
            If triggers Then Disparar(f.Bd, o, TriggerActionType.Delete, Nothing, del)
            Return n
        Finally
            Soltar(tmp, del)
        End Try
    End Function

    Private Sub Sets(t As Traductor, f As Fuente, clausulas As IList(Of SetClause), amb As Ambito, sets As List(Of Tuple(Of ColumnaCat, Expr)), asignaciones As List(Of String))
        For Each sc In clausulas
            Dim a = TryCast(sc, AssignmentSetClause)
            If a Is Nothing Then Throw New ErrorTsql(102, "Unsupported SET clause.")
            If a.Column IsNot Nothing Then
                Dim nom = a.Column.MultiPartIdentifier.Identifiers.Last().Value
                Dim col = f.Tabla.Columna(nom)
                If col Is Nothing Then Throw New ErrorTsql(207, "Invalid column name '" & nom & "'.", True)
                If col.Identidad Then Throw New ErrorTsql(8102, "Cannot update identity column '" & col.Nombre & "'.")
                Dim e = t.TraducirExpr(a.NewValue, amb)
                If a.AssignmentKind <> AssignmentKind.Equals Then
                    Dim op = If(a.AssignmentKind = AssignmentKind.SubtractEquals, BinaryExpressionType.Subtract, If(a.AssignmentKind = AssignmentKind.MultiplyEquals, BinaryExpressionType.Multiply, BinaryExpressionType.Add))
                    e = t.Aritmetica(New Expr(f.SqlAlias & "." & Traductor.Q(col.Nombre), col.Tipo), e, op)
                End If
                e = t.Conv(e, col.Tipo, True)
                sets.Add(Tuple.Create(col, e))
                If a.Variable IsNot Nothing Then
                    Dim v = BuscarVariable(a.Variable.Name)
                    asignaciones.Add("tsql_asignar(" & VarFuncion(v) & ", " & t.Conv(e, v.Tipo).Sql & ")")
                End If
            Else
                Dim v = BuscarVariable(a.Variable.Name)
                asignaciones.Add("tsql_asignar(" & VarFuncion(v) & ", " & t.Conv(t.TraducirExpr(a.NewValue, amb), v.Tipo).Sql & ")")
            End If
        Next
    End Sub

    Private Sub EjecutarUpdate(spec As UpdateSpecification)
        Dim t = NuevoTraductor()
        t.VarsComoFuncion = spec.SetClauses.Any(Function(s) TypeOf s Is AssignmentSetClause AndAlso CType(s, AssignmentSetClause).Variable IsNot Nothing)
        Dim amb As New Ambito
        Dim desde As String = Nothing
        Dim f = ObjetivoConFrom(t, spec, amb, desde)
        Dim sets As New List(Of Tuple(Of ColumnaCat, Expr)), asig As New List(Of String)
        Me.Sets(t, f, spec.SetClauses, amb, sets, asig)
        If spec.WhereClause IsNot Nothing Then desde &= " WHERE " & t.TraducirCond(spec.WhereClause.SearchCondition, amb)
        If spec.TopRowFilter IsNot Nothing Then desde &= " LIMIT " & t.TraducirExpr(spec.TopRowFilter.Expression, amb).Sql
        Contar(ActualizarFilas(t, f, desde, sets, asig))
    End Sub

    Private Sub EjecutarDelete(spec As DeleteSpecification)
        Dim t = NuevoTraductor()
        Dim amb As New Ambito
        Dim desde As String = Nothing
        Dim f = ObjetivoConFrom(t, spec, amb, desde)
        If spec.WhereClause IsNot Nothing Then desde &= " WHERE " & t.TraducirCond(spec.WhereClause.SearchCondition, amb)
        If spec.TopRowFilter IsNot Nothing Then desde &= " LIMIT " & t.TraducirExpr(spec.TopRowFilter.Expression, amb).Sql
        Contar(BorrarFilas(t, f, desde))
    End Sub

    Private Sub EjecutarMerge(spec As MergeSpecification)
        Dim t = NuevoTraductor()
        Dim ambO As New Ambito
        Dim objetivo = TablaObjetivo(t, spec.Target, ambO, spec.TableAlias?.Value)
        Dim tabla = Traductor.Q(objetivo.Bd) & "." & Traductor.Q(objetivo.Tabla.Nombre)
        Dim ambS As New Ambito
        Dim fuenteSql = t.TraducirFuente(spec.TableReference, ambS)
        Dim fuente = ambS.Fuentes.Last()
        Dim src = Temporal(), pares = Temporal()
        Try
            Motor.Cambiar("CREATE TABLE " & src & " AS SELECT * FROM " & fuenteSql, t.Params)
            Dim fs As New Fuente With {.Alias_ = fuente.Alias_, .SqlAlias = fuente.SqlAlias, .Columnas = fuente.Columnas}
            Dim amb As New Ambito
            amb.Fuentes.Add(objetivo)
            amb.Fuentes.Add(fs)
            Dim t2 = NuevoTraductor()
            Dim cond = t2.TraducirCond(spec.SearchCondition, amb)
            Motor.Cambiar("CREATE TABLE " & pares & " AS SELECT " & objetivo.SqlAlias & ".rowid AS __rid, " & fs.SqlAlias & ".rowid AS __sid FROM " & tabla & " AS " & objetivo.SqlAlias & " JOIN " & src & " AS " & fs.SqlAlias & " ON " & cond, t2.Params)
            Dim total = 0
            Dim insertar As MergeActionClause = Nothing
            For Each ac In spec.ActionClauses
                Dim t3 = NuevoTraductor()
                Dim extra = If(ac.SearchCondition Is Nothing, "", " AND " & t3.TraducirCond(ac.SearchCondition, amb))
                Select Case ac.Condition
                    Case MergeCondition.Matched
                        Dim desde = " FROM " & tabla & " AS " & objetivo.SqlAlias & " JOIN " & pares & " AS __p ON __p.__rid = " & objetivo.SqlAlias & ".rowid JOIN " & src & " AS " & fs.SqlAlias & " ON " & fs.SqlAlias & ".rowid = __p.__sid WHERE 1" & extra
                        total += AccionMerge(t3, ac, objetivo, desde, amb)
                    Case MergeCondition.NotMatchedBySource
                        Dim desde = " FROM " & tabla & " AS " & objetivo.SqlAlias & " WHERE " & objetivo.SqlAlias & ".rowid NOT IN (SELECT __rid FROM " & pares & ")" & extra
                        total += AccionMerge(t3, ac, objetivo, desde, New Ambito With {.Fuentes = New List(Of Fuente) From {objetivo}})
                    Case Else
                        insertar = ac
                End Select
            Next
            If insertar IsNot Nothing Then
                Dim t4 = NuevoTraductor()
                Dim ambI As New Ambito
                ambI.Fuentes.Add(fs)
                Dim ia = CType(insertar.Action, InsertMergeAction)
                Dim cols As New List(Of ColumnaCat)
                If ia.Columns.Count > 0 Then
                    For Each c In ia.Columns
                        Dim nom = c.MultiPartIdentifier.Identifiers.Last().Value
                        Dim col = objetivo.Tabla.Columna(nom)
                        If col Is Nothing Then Throw New ErrorTsql(207, "Invalid column name '" & nom & "'.", True)
                        cols.Add(col)
                    Next
                Else
                    cols.AddRange(objetivo.Tabla.Columnas.Where(Function(c) Not c.Identidad))
                End If
                Dim valores = ia.Source.RowValues(0).ColumnValues
                If valores.Count <> cols.Count Then Throw New ErrorTsql(109, "There are more columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.", True)
                Dim sel = "SELECT " & String.Join(", ", cols.Select(Function(c, i) t4.Conv(t4.TraducirExpr(valores(i), ambI), c.Tipo, True).Sql)) &
                          " FROM " & src & " AS " & fs.SqlAlias & " WHERE " & fs.SqlAlias & ".rowid NOT IN (SELECT __sid FROM " & pares & ")" &
                          If(insertar.SearchCondition Is Nothing, "", " AND " & t4.TraducirCond(insertar.SearchCondition, ambI))
                total += InsertarFilas(t4, objetivo.Bd, objetivo.Tabla, cols, sel)
            End If
            Contar(total)
        Finally
            Soltar(src, pares)
        End Try
    End Sub

    Private Function AccionMerge(t As Traductor, ac As MergeActionClause, objetivo As Fuente, desde As String, amb As Ambito) As Integer
        If TypeOf ac.Action Is DeleteMergeAction Then Return BorrarFilas(t, objetivo, desde)
        Dim sets As New List(Of Tuple(Of ColumnaCat, Expr)), asig As New List(Of String)
        Me.Sets(t, objetivo, CType(ac.Action, UpdateMergeAction).SetClauses, amb, sets, asig)
        Return ActualizarFilas(t, objetivo, desde, sets, asig)
    End Function

    ' Runs the AFTER triggers of table o for one statement, with INSERTED and DELETED.
    Private Sub Disparar(bd As String, o As ObjetoCat, evento As TriggerActionType, ins As String, del As String)
        For Each tr In Motor.Catalogo(bd).Triggers(o.Nombre)
            Dim def = DefinicionTrigger(bd, tr)
            If Not def.TriggerActions.Any(Function(a) a.TriggerActionType = evento) Then Continue For
            ' A trigger that is already running anywhere on the current call chain is skipped,
            ' which also stops indirect recursion. With its default nested triggers setting, SQL
            ' Server lets a trigger fire again through another table's trigger, up to 32 nesting
            ' levels.
            If TriggersEnCurso.Contains(bd & "." & tr.Nombre) Then Continue For
            Dim pseudo As New Dictionary(Of String, Fuente)(StringComparer.OrdinalIgnoreCase)
            Dim cols = o.Columnas.Select(Function(c) New ColInfo With {.Nombre = c.Nombre, .Tipo = c.Tipo}).ToList()
            Dim vacia As String = Nothing
            If ins Is Nothing OrElse del Is Nothing Then
                vacia = Temporal()
                Motor.Ejecutar("CREATE TABLE " & vacia & " AS SELECT * FROM " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre) & " WHERE 0")
            End If
            pseudo("INSERTED") = New Fuente With {.SqlAlias = If(ins, vacia), .Columnas = cols}
            pseudo("DELETED") = New Fuente With {.SqlAlias = If(del, vacia), .Columnas = cols}
            Dim antes = (PseudoTablas, Marco, BdActual, FilasAfectadas, OperacionActual, FormatoFecha, NoCount)
            PseudoTablas = pseudo : Marco = New Marco : BdActual = bd
            TriggersEnCurso.Add(bd & "." & tr.Nombre)
            Try
                EjecutarLista(def.StatementList.Statements)
            Finally
                TriggersEnCurso.Remove(bd & "." & tr.Nombre)
                PseudoTablas = antes.Item1 : Marco = antes.Item2 : BdActual = antes.Item3 : FilasAfectadas = antes.Item4 : OperacionActual = antes.Item5 : FormatoFecha = antes.Item6 : NoCount = antes.Item7
                Soltar(vacia)
            End Try
            If UltimoError <> 0 AndAlso Resultados.Count > 0 AndAlso Resultados.Last().Tipo = TipoResultado.ErrorSql Then
                Throw New ErrorTsql(UltimoError, Resultados.Last().Mensaje) With {.Severidad = Resultados.Last().Severidad}
            End If
        Next
    End Sub

    ' ---------------------------------------------------------------- definitions kept as text

    Friend Shared Function TextoDe(f As TSqlFragment) As String
        Dim sb As New Text.StringBuilder
        For i = f.FirstTokenIndex To f.LastTokenIndex
            sb.Append(f.ScriptTokenStream(i).Text)
        Next
        Return sb.ToString()
    End Function

    Private Function Definicion(o As ObjetoCat) As TSqlStatement
        If o.Analizado Is Nothing Then
            Dim errores As IList(Of ParseError) = Nothing
            Dim s = Analizar(o.Definicion, errores)
            If errores.Count > 0 Then Throw New ErrorTsql(102, errores(0).Message, True)
            o.Analizado = s.Batches(0).Statements(0)
        End If
        Return o.Analizado
    End Function

    Friend Function DefinicionVista(bd As String, o As ObjetoCat) As ViewStatementBody
        Return CType(Definicion(o), ViewStatementBody)
    End Function
    Private Function DefinicionTrigger(bd As String, o As ObjetoCat) As TriggerStatementBody
        Return CType(Definicion(o), TriggerStatementBody)
    End Function
End Class
