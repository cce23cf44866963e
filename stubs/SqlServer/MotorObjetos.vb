' Part of the stand-in for Microsoft SQL Server (see the README): the session's statements that
' create, change and drop objects (tables, views, procedures, triggers, indexes), and EXEC of
' procedures, of dynamic SQL, sp_executesql and sp_rename.
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Partial Public Class Sesion

    Private Function CatalogoDe(n As SchemaObjectName, ByRef bd As String) As CatalogoBD
        bd = New Traductor(Me, BdActual).BdDe(n)
        Return Motor.Catalogo(bd)
    End Function

    Private Shared Function NombreRestriccion(prefijo As String, tabla As String) As String
        Return prefijo & "__" & If(tabla.Length > 8, tabla.Substring(0, 8), tabla) & "__" & Guid.NewGuid().ToString("N").Substring(0, 16).ToUpperInvariant()
    End Function

    Private Function ColumnaDe(cd As ColumnDefinition, o As ObjetoCat) As ColumnaCat
        If cd.ComputedColumnExpression IsNot Nothing Then Throw New ErrorTsql(102, "Computed columns are not supported by this server.")
        Dim c As New ColumnaCat With {.Nombre = cd.ColumnIdentifier.Value, .Tipo = TipoSql.DeScriptDom(cd.DataType)}
        If cd.IdentityOptions IsNot Nothing Then
            c.Identidad = True : c.Nulos = False
            If cd.IdentityOptions.IdentitySeed IsNot Nothing Then c.Semilla = CLng(Evaluar(cd.IdentityOptions.IdentitySeed, New TipoSql("bigint")))
            If cd.IdentityOptions.IdentityIncrement IsNot Nothing Then c.Incremento = CLng(Evaluar(cd.IdentityOptions.IdentityIncrement, New TipoSql("bigint")))
        End If
        If cd.DefaultConstraint IsNot Nothing Then c.Defecto = TextoDe(cd.DefaultConstraint.Expression)
        For Each k In cd.Constraints
            Select Case True
                Case TypeOf k Is NullableConstraintDefinition
                    c.Nulos = CType(k, NullableConstraintDefinition).Nullable AndAlso Not c.Identidad
                Case TypeOf k Is UniqueConstraintDefinition
                    Dim u = CType(k, UniqueConstraintDefinition)
                    Dim r As New RestriccionCat With {.Tipo = If(u.IsPrimaryKey, "PK", "UQ"), .Nombre = If(u.ConstraintIdentifier?.Value, NombreRestriccion(If(u.IsPrimaryKey, "PK", "UQ"), o.Nombre))}
                    r.Columnas.Add(c.Nombre)
                    o.Restricciones.Add(r)
                    If u.IsPrimaryKey Then c.Nulos = False
                Case TypeOf k Is DefaultConstraintDefinition
                    c.Defecto = TextoDe(CType(k, DefaultConstraintDefinition).Expression)
            End Select
        Next
        Return c
    End Function

    Private Sub Restricciones(o As ObjetoCat, defs As IList(Of ConstraintDefinition))
        For Each k In defs
            Dim u = TryCast(k, UniqueConstraintDefinition)
            If u IsNot Nothing Then
                Dim r As New RestriccionCat With {.Tipo = If(u.IsPrimaryKey, "PK", "UQ"), .Nombre = If(u.ConstraintIdentifier?.Value, NombreRestriccion(If(u.IsPrimaryKey, "PK", "UQ"), o.Nombre))}
                For Each cs In u.Columns
                    Dim nom = cs.Column.MultiPartIdentifier.Identifiers.Last().Value
                    Dim col = o.Columna(nom)
                    If col Is Nothing Then Throw New ErrorTsql(1911, "Column name '" & nom & "' does not exist in the target table or view.")
                    r.Columnas.Add(col.Nombre)
                    If u.IsPrimaryKey Then col.Nulos = False
                Next
                o.Restricciones.Add(r)
            End If
            Dim d = TryCast(k, DefaultConstraintDefinition)
            If d IsNot Nothing AndAlso d.Column IsNot Nothing Then o.Columna(d.Column.Value).Defecto = TextoDe(d.Expression)
        Next
    End Sub

    Private Sub ExisteYa(cat As CatalogoBD, nombre As String)
        If cat.Buscar(nombre) IsNot Nothing Then Throw New ErrorTsql(2714, "There is already an object named '" & nombre & "' in the database.")
    End Sub

    Private Sub EjecutarDdl(st As TSqlStatement)
        Dim bd As String = Nothing
        Select Case True
            Case TypeOf st Is CreateTableStatement
                Dim c = CType(st, CreateTableStatement)
                If c.SchemaObjectName.BaseIdentifier.Value.StartsWith("#") Then Throw New ErrorTsql(102, "Temporary tables are not supported by this server.")
                Dim cat = CatalogoDe(c.SchemaObjectName, bd)
                Dim nombre = c.SchemaObjectName.BaseIdentifier.Value
                ExisteYa(cat, nombre)
                Dim o As New ObjetoCat With {.Nombre = nombre, .Tipo = "U"}
                For Each cd In c.Definition.ColumnDefinitions
                    If o.Columna(cd.ColumnIdentifier.Value) IsNot Nothing Then Throw New ErrorTsql(2705, "Column names in each table must be unique. Column name '" & cd.ColumnIdentifier.Value & "' in table '" & nombre & "' is specified more than once.")
                    o.Columnas.Add(ColumnaDe(cd, o))
                Next
                Restricciones(o, c.Definition.TableConstraints)
                If o.Restricciones.Where(Function(r) r.Tipo = "PK").Count > 1 Then Throw New ErrorTsql(8110, "Cannot add multiple PRIMARY KEY constraints to table '" & nombre & "'.")
                Motor.Ejecutar(Motor.DefinicionSqlite(bd, o, nombre))
                Motor.GuardarObjeto(bd, o)
            Case TypeOf st Is AlterTableAddTableElementStatement
                Dim c = CType(st, AlterTableAddTableElementStatement)
                Dim cat = CatalogoDe(c.SchemaObjectName, bd)
                Dim o = cat.Buscar(c.SchemaObjectName.BaseIdentifier.Value)
                If o Is Nothing OrElse o.Tipo <> "U" Then Throw New ErrorTsql(4902, "Cannot find the object """ & Traductor.TextoNombre(c.SchemaObjectName) & """ because it does not exist or you do not have permissions.")
                Dim tabla = Traductor.Q(bd) & "." & Traductor.Q(o.Nombre)
                For Each cd In c.Definition.ColumnDefinitions
                    If o.Columna(cd.ColumnIdentifier.Value) IsNot Nothing Then Throw New ErrorTsql(2705, "Column names in each table must be unique. Column name '" & cd.ColumnIdentifier.Value & "' in table '" & o.Nombre & "' is specified more than once.")
                    Dim col = ColumnaDe(cd, o)
                    Dim sql = "ALTER TABLE " & tabla & " ADD COLUMN " & Traductor.Q(col.Nombre) & " " & col.Tipo.TipoSqlite()
                    If Not col.Nulos Then
                        Dim v As Object = Nothing
                        If col.Defecto IsNot Nothing Then
                            v = ASqlite(EvaluarDefecto(col), col.Tipo)
                        ElseIf col.Identidad Then
                            v = 0L
                        ElseIf CLng(Motor.Escalar("SELECT count(*) FROM " & tabla)) = 0 Then
                            v = If(col.Tipo.EsTexto OrElse col.Tipo.EsFecha, CObj(""), CObj(0L))
                        Else
                            Throw New ErrorTsql(4901, "ALTER TABLE only allows columns to be added that can contain nulls, or have a DEFAULT definition specified, or the column being added is an identity or timestamp column, or alternatively if none of the previous conditions are satisfied the table must be empty to allow addition of this column. Column '" & col.Nombre & "' cannot be added to non-empty table '" & o.Nombre & "' because it does not satisfy these conditions.")
                        End If
                        sql &= " NOT NULL DEFAULT " & LiteralSqlite(v)
                    End If
                    Motor.Ejecutar(sql)
                    If cd.DefaultConstraint IsNot Nothing AndAlso cd.DefaultConstraint.WithValues AndAlso col.Nulos Then
                        Motor.Ejecutar("UPDATE " & tabla & " SET " & Traductor.Q(col.Nombre) & " = $1", ASqlite(EvaluarDefecto(col), col.Tipo))
                    End If
                    o.Columnas.Add(col)
                    If o.Restricciones.Any(Function(r) r.Columnas.Contains(col.Nombre)) Then Throw New ErrorTsql(102, "Adding a key column with ALTER TABLE is not supported by this server.")
                Next
                If c.Definition.TableConstraints.Count > 0 Then
                    Restricciones(o, c.Definition.TableConstraints)
                    Reconstruir(bd, o)
                End If
                Motor.GuardarObjeto(bd, o)
            Case TypeOf st Is DropTableStatement
                Dim d = CType(st, DropTableStatement)
                For Each n In d.Objects
                    Dim cat = CatalogoDe(n, bd)
                    Dim o = cat.Buscar(n.BaseIdentifier.Value)
                    If o Is Nothing OrElse o.Tipo <> "U" Then
                        If d.IsIfExists Then Continue For
                        Throw New ErrorTsql(3701, "Cannot drop the table '" & Traductor.TextoNombre(n) & "', because it does not exist or you do not have permission.")
                    End If
                    Motor.Ejecutar("DROP TABLE " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre))
                    For Each tr In cat.Triggers(o.Nombre)
                        Motor.BorrarObjeto(bd, tr.Nombre)
                    Next
                    Motor.BorrarObjeto(bd, o.Nombre)
                Next
            Case TypeOf st Is TruncateTableStatement
                Dim n = CType(st, TruncateTableStatement).TableName
                Dim o = CatalogoDe(n, bd).Buscar(n.BaseIdentifier.Value)
                If o Is Nothing OrElse o.Tipo <> "U" Then Throw New ErrorTsql(4701, "Cannot find the object """ & Traductor.TextoNombre(n) & """ because it does not exist or you do not have permissions.")
                Motor.Ejecutar("DELETE FROM " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre))
                Dim ident = o.ColumnaIdentidad()
                If ident IsNot Nothing Then
                    ident.Actual = Nothing
                    Motor.GuardarIdentidad(bd, o.Nombre, ident)
                End If
            Case TypeOf st Is ViewStatementBody
                Dim v = CType(st, ViewStatementBody)
                Dim cat = CatalogoDe(v.SchemaObjectName, bd)
                Dim nombre = v.SchemaObjectName.BaseIdentifier.Value
                Dim previo = cat.Buscar(nombre)
                If TypeOf st Is AlterViewStatement Then
                    If previo Is Nothing OrElse previo.Tipo <> "V" Then Throw New ErrorTsql(208, "Invalid object name '" & nombre & "'.")
                Else
                    ExisteYa(cat, nombre)
                End If
                Dim t As New Traductor(Me, bd)
                Dim c = t.TraducirSelect(v.SelectStatement, Nothing)
                Dim o As New ObjetoCat With {.Nombre = nombre, .Tipo = "V", .Definicion = TextoDe(st), .Id = If(previo?.Id, 0)}
                For i = 0 To c.Columnas.Count - 1
                    o.Columnas.Add(New ColumnaCat With {.Nombre = If(i < v.Columns.Count, v.Columns(i).Value, c.Columnas(i).Nombre), .Tipo = c.Columnas(i).Tipo})
                Next
                ' Only an empty column name is rejected here, so two view columns with the same
                ' name are stored. SQL Server refuses such a view with error 4506.
                If o.Columnas.Any(Function(x) x.Nombre = "") Then Throw New ErrorTsql(4511, "Create View or Function failed because no column name was specified for column " & (o.Columnas.FindIndex(Function(x) x.Nombre = "") + 1) & ".")
                Motor.GuardarObjeto(bd, o)
            Case TypeOf st Is ProcedureStatementBody
                Dim p = CType(st, ProcedureStatementBody)
                Dim n = p.ProcedureReference.Name
                Dim cat = CatalogoDe(n, bd)
                Dim previo = cat.Buscar(n.BaseIdentifier.Value)
                If TypeOf st Is CreateProcedureStatement Then
                    ExisteYa(cat, n.BaseIdentifier.Value)
                ElseIf TypeOf st Is AlterProcedureStatement AndAlso (previo Is Nothing OrElse previo.Tipo <> "P") Then
                    Throw New ErrorTsql(208, "Invalid object name '" & n.BaseIdentifier.Value & "'.")
                End If
                Motor.GuardarObjeto(bd, New ObjetoCat With {.Nombre = n.BaseIdentifier.Value, .Tipo = "P", .Definicion = TextoDe(st), .Id = If(previo?.Id, 0)})
            Case TypeOf st Is TriggerStatementBody
                Dim tr = CType(st, TriggerStatementBody)
                Dim cat = CatalogoDe(tr.Name, bd)
                Dim tabla = cat.Buscar(tr.TriggerObject.Name.BaseIdentifier.Value)
                If tabla Is Nothing OrElse tabla.Tipo <> "U" Then Throw New ErrorTsql(8197, "The object '" & Traductor.TextoNombre(tr.TriggerObject.Name) & "' does not exist or is invalid for this operation.")
                If tr.TriggerType = TriggerType.InsteadOf Then Throw New ErrorTsql(102, "INSTEAD OF triggers are not supported by this server.")
                Dim previo = cat.Buscar(tr.Name.BaseIdentifier.Value)
                ' Only CREATE TRIGGER checks the name. ALTER TRIGGER for a trigger that does not
                ' exist is saved here as a new trigger, while SQL Server fails because the trigger
                ' is missing.
                If TypeOf st Is CreateTriggerStatement Then ExisteYa(cat, tr.Name.BaseIdentifier.Value)
                Motor.GuardarObjeto(bd, New ObjetoCat With {.Nombre = tr.Name.BaseIdentifier.Value, .Tipo = "TR", .Padre = tabla.Nombre, .Definicion = TextoDe(st), .Id = If(previo?.Id, 0)})
            Case TypeOf st Is DropViewStatement, TypeOf st Is DropProcedureStatement, TypeOf st Is DropTriggerStatement
                Dim d = CType(st, DropObjectsStatement)
                Dim tipo = If(TypeOf st Is DropViewStatement, "V", If(TypeOf st Is DropProcedureStatement, "P", "TR"))
                Dim palabra = If(tipo = "V", "view", If(tipo = "P", "procedure", "trigger"))
                For Each n In d.Objects
                    Dim cat = CatalogoDe(n, bd)
                    Dim o = cat.Buscar(n.BaseIdentifier.Value)
                    If o Is Nothing OrElse o.Tipo <> tipo Then
                        If d.IsIfExists Then Continue For
                        Throw New ErrorTsql(3701, "Cannot drop the " & palabra & " '" & Traductor.TextoNombre(n) & "', because it does not exist or you do not have permission.")
                    End If
                    Motor.BorrarObjeto(bd, o.Nombre)
                Next
            Case TypeOf st Is CreateIndexStatement
                Dim c = CType(st, CreateIndexStatement)
                Dim cat = CatalogoDe(c.OnName, bd)
                Dim o = cat.Buscar(c.OnName.BaseIdentifier.Value)
                If o Is Nothing OrElse o.Tipo <> "U" Then Throw New ErrorTsql(1088, "Cannot find the object """ & Traductor.TextoNombre(c.OnName) & """ because it does not exist or you do not have permissions.")
                If o.Restricciones.Any(Function(x) String.Equals(x.Nombre, c.Name.Value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New ErrorTsql(1913, "The operation failed because an index or statistics with name '" & c.Name.Value & "' already exists on table 'dbo." & o.Nombre & "'.")
                End If
                ' Only the name, uniqueness and key columns are kept. INCLUDE columns, a WHERE
                ' filter and CLUSTERED or NONCLUSTERED are not applied here, though SQL Server
                ' honours them.
                Dim r As New RestriccionCat With {.Nombre = c.Name.Value, .Tipo = If(c.Unique, "UX", "IX")}
                For Each cs In c.Columns
                    ' For a column the table lacks, o.Columna returns Nothing, as the check in
                    ' Restricciones shows. Reading .Nombre on it then throws a
                    ' NullReferenceException instead of SQL Server's error 1911.
                    r.Columnas.Add(o.Columna(cs.Column.MultiPartIdentifier.Identifiers.Last().Value).Nombre)
                Next
                Motor.Ejecutar("CREATE " & If(c.Unique, "UNIQUE ", "") & "INDEX " & Traductor.Q(bd) & "." & Motor.NombreIndiceSqlite(o.Nombre, r.Nombre) & " ON " & Traductor.Q(o.Nombre) & " (" & String.Join(", ", r.Columnas.Select(AddressOf Traductor.Q)) & ")")
                o.Restricciones.Add(r)
                Motor.GuardarObjeto(bd, o)
            Case TypeOf st Is DropIndexStatement
                For Each cl In CType(st, DropIndexStatement).DropIndexClauses
                    Dim d = TryCast(cl, DropIndexClause)
                    ' Clauses that are not a DropIndexClause, such as the older table.index form,
                    ' are skipped here with no error and the index stays. SQL Server accepts that
                    ' form and drops the index.
                    If d Is Nothing Then Continue For
                    Dim o = CatalogoDe(d.Object, bd).Buscar(d.Object.BaseIdentifier.Value)
                    Dim r = o?.Restricciones.FirstOrDefault(Function(x) String.Equals(x.Nombre, d.Index.Value, StringComparison.OrdinalIgnoreCase) AndAlso x.Tipo.EndsWith("X"))
                    If r Is Nothing Then Throw New ErrorTsql(3701, "Cannot drop the index '" & d.Index.Value & "', because it does not exist or you do not have permission.")
                    Motor.Ejecutar("DROP INDEX " & Traductor.Q(bd) & "." & Motor.NombreIndiceSqlite(o.Nombre, r.Nombre))
                    o.Restricciones.Remove(r)
                    Motor.GuardarObjeto(bd, o)
                Next
            Case Else
                Throw New ErrorTsql(102, "Incorrect syntax near '" & TextoDe(st).Split(" "c)(0) & "'. This statement is not supported by this server.")
        End Select
    End Sub

    Private Function EvaluarDefecto(col As ColumnaCat) As Object
        Dim t = NuevoTraductor()
        Dim errores As IList(Of ParseError) = Nothing
        Dim s = Analizar("SELECT " & col.Defecto, errores)
        Dim e = CType(CType(CType(s.Batches(0).Statements(0), SelectStatement).QueryExpression, QuerySpecification).SelectElements(0), SelectScalarExpression).Expression
        Return Evaluar(e, col.Tipo)
    End Function

    ' Makes SQLite's table again from the catalog (for changes SQLite's ALTER TABLE can't do).
    Private Sub Reconstruir(bd As String, o As ObjetoCat)
        Dim tmp = "__nuevo_" & o.Nombre
        Dim cols = String.Join(", ", o.Columnas.Select(Function(c) Traductor.Q(c.Nombre)))
        Motor.Ejecutar(Motor.DefinicionSqlite(bd, o, tmp))
        Motor.Ejecutar("INSERT INTO " & Traductor.Q(bd) & "." & Traductor.Q(tmp) & " (" & cols & ") SELECT " & cols & " FROM " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre))
        Motor.Ejecutar("DROP TABLE " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre))
        Motor.Ejecutar("ALTER TABLE " & Traductor.Q(bd) & "." & Traductor.Q(tmp) & " RENAME TO " & Traductor.Q(o.Nombre))
        For Each r In o.Restricciones.Where(Function(x) x.Tipo.EndsWith("X"))
            Motor.Ejecutar("CREATE " & If(r.Tipo = "UX", "UNIQUE ", "") & "INDEX " & Traductor.Q(bd) & "." & Motor.NombreIndiceSqlite(o.Nombre, r.Nombre) & " ON " & Traductor.Q(o.Nombre) & " (" & String.Join(", ", r.Columnas.Select(AddressOf Traductor.Q)) & ")")
        Next
    End Sub

    ' ---------------------------------------------------------------- EXEC

    Private Function ValorParametro(p As ExecuteParameter) As Tuple(Of Object, TipoSql)
        Dim cr = TryCast(p.ParameterValue, ColumnReferenceExpression)
        If cr IsNot Nothing AndAlso cr.MultiPartIdentifier?.Count = 1 Then Return Tuple.Create(CObj(cr.MultiPartIdentifier.Identifiers(0).Value), TipoSql.Texto(128, True))
        If TypeOf p.ParameterValue Is DefaultLiteral Then Return Nothing
        Dim t As TipoSql = Nothing
        Dim v = Evaluar(p.ParameterValue, Nothing, t)
        Return Tuple.Create(v, t)
    End Function

    Private Sub EjecutarExec(es As ExecuteSpecification)
        Dim e = es.ExecutableEntity
        If TypeOf e Is ExecutableStringList Then
            Dim sb As New Text.StringBuilder
            For Each s In CType(e, ExecutableStringList).Strings
                Dim v = Evaluar(s, TipoSql.Texto(-1))
                If Not EsNulo(v) Then sb.Append(CStr(v))
            Next
            EjecutarTexto(sb.ToString(), New Marco, True)
            Return
        End If
        Dim pr = CType(e, ExecutableProcedureReference)
        Dim n As SchemaObjectName = pr.ProcedureReference.ProcedureReference?.Name
        Dim nombre As String
        If n Is Nothing Then
            nombre = CStr(Evaluar(pr.ProcedureReference.ProcedureVariable, TipoSql.Texto(-1)))
            Dim errores As IList(Of ParseError) = Nothing
            n = CType(CType(Analizar("EXEC " & nombre, errores).Batches(0).Statements(0), ExecuteStatement).ExecuteSpecification.ExecutableEntity, ExecutableProcedureReference).ProcedureReference.ProcedureReference.Name
        End If
        nombre = n.BaseIdentifier.Value
        Dim pars = pr.Parameters
        Select Case nombre.ToLowerInvariant()
            Case "sp_executesql"
                SpExecutesql(pars)
                Return
            Case "sp_rename"
                SpRename(pars)
                UltimoError = 0
                Return
        End Select
        Dim bd As String = Nothing
        Dim cat = CatalogoDe(n, bd)
        Dim o = cat.Buscar(nombre)
        If o Is Nothing AndAlso n.DatabaseIdentifier Is Nothing AndAlso nombre.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then
            bd = "master" : o = Motor.Catalogo(bd).Buscar(nombre)
        End If
        If o Is Nothing OrElse o.Tipo <> "P" Then Throw New ErrorTsql(2812, "Could not find stored procedure '" & nombre & "'.")
        Dim r = EjecutarProcedimiento(bd, o, pars)
        If es.Variable IsNot Nothing Then BuscarVariable(es.Variable.Name).Valor = r
    End Sub

    Private Function EjecutarProcedimiento(bd As String, o As ObjetoCat, pars As IList(Of ExecuteParameter)) As Integer
        Dim def = CType(Definicion(o), ProcedureStatementBody)
        Dim m As New Marco
        Dim salidas As New List(Of Tuple(Of Variable, Variable))
        Dim primerNombrado = pars.ToList().FindIndex(Function(x) x.Variable IsNot Nothing)
        If primerNombrado < 0 Then primerNombrado = pars.Count
        If primerNombrado > def.Parameters.Count Then Throw New ErrorTsql(8144, "Procedure or function " & o.Nombre & " has too many arguments specified.")
        For i = 0 To def.Parameters.Count - 1
            Dim p = def.Parameters(i)
            Dim v As New Variable With {.Nombre = p.VariableName.Value, .Tipo = TipoSql.DeScriptDom(p.DataType)}
            Dim arg As ExecuteParameter = Nothing
            If i < primerNombrado Then
                arg = pars(i)
            Else
                ' A named argument that matches no parameter is ignored here, and so is a
                ' positional argument after a named one. SQL Server rejects the call: error 8145
                ' for an unknown parameter name, and error 119 for positional arguments after
                ' named ones.
                arg = pars.FirstOrDefault(Function(x) x.Variable IsNot Nothing AndAlso String.Equals(x.Variable.Name, v.Nombre, StringComparison.OrdinalIgnoreCase))
            End If
            Dim valor = If(arg Is Nothing, Nothing, ValorParametro(arg))
            If valor IsNot Nothing Then
                v.Valor = DeSqlite(Convertir(ASqlite(valor.Item1, valor.Item2), valor.Item2, v.Tipo, -1, FormatoFecha, False), v.Tipo)
            ElseIf p.Value IsNot Nothing Then
                v.Valor = Evaluar(p.Value, v.Tipo)
            Else
                Throw New ErrorTsql(201, "Procedure or function '" & o.Nombre & "' expects parameter '" & v.Nombre & "', which was not supplied.")
            End If
            ' An argument marked OUTPUT whose parameter is not declared OUTPUT is simply passed in
            ' as input here. SQL Server raises error 8162 for that call.
            If arg IsNot Nothing AndAlso arg.IsOutput AndAlso p.Modifier = ParameterModifier.Output AndAlso TypeOf arg.ParameterValue Is VariableReference Then
                salidas.Add(Tuple.Create(v, BuscarVariable(CType(arg.ParameterValue, VariableReference).Name)))
            End If
            m.Variables(v.Nombre) = v
        Next
        Dim antes = (Marco, BdActual, FormatoFecha, NoCount)
        Marco = m : BdActual = bd
        Try
            EjecutarLista(def.StatementList.Statements)
        Catch ex As AbortoLote
        Finally
            Marco = antes.Item1 : BdActual = antes.Item2 : FormatoFecha = antes.Item3 : NoCount = antes.Item4
        End Try
        For Each s In salidas
            s.Item2.Valor = DeSqlite(Convertir(ASqlite(s.Item1.Valor, s.Item1.Tipo), s.Item1.Tipo, s.Item2.Tipo, -1, FormatoFecha, False), s.Item2.Tipo)
        Next
        Return m.Retorno
    End Function

    Private Sub SpExecutesql(pars As IList(Of ExecuteParameter))
        If pars.Count = 0 Then Throw New ErrorTsql(201, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.")
        Dim texto = CStr(Evaluar(pars(0).ParameterValue, TipoSql.Texto(-1, True)))
        Dim m As New Marco
        Dim salidas As New List(Of Tuple(Of Variable, Variable))
        If pars.Count > 1 Then
            Dim defs = CStr(Evaluar(pars(1).ParameterValue, TipoSql.Texto(-1, True)))
            Dim esSalida As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim limpio = Text.RegularExpressions.Regex.Replace(defs, "(@\w+)([^,@]*?)\s+(OUTPUT|OUT)\b", Function(x)
                                                                                                       esSalida.Add(x.Groups(1).Value)
                                                                                                       Return x.Groups(1).Value & x.Groups(2).Value
                                                                                                   End Function, Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim errores As IList(Of ParseError) = Nothing
            Dim d = Analizar("DECLARE " & limpio, errores)
            If errores.Count > 0 Then Throw New ErrorTsql(102, errores(0).Message)
            Dim decls = CType(d.Batches(0).Statements(0), DeclareVariableStatement).Declarations
            Dim args = pars.Skip(2).ToList()
            Dim primerNombrado = args.FindIndex(Function(x) x.Variable IsNot Nothing)
            If primerNombrado < 0 Then primerNombrado = args.Count
            For i = 0 To decls.Count - 1
                Dim v As New Variable With {.Nombre = decls(i).VariableName.Value, .Tipo = TipoSql.DeScriptDom(decls(i).DataType)}
                Dim arg = If(i < primerNombrado, If(i < args.Count, args(i), Nothing), args.FirstOrDefault(Function(x) x.Variable IsNot Nothing AndAlso String.Equals(x.Variable.Name, v.Nombre, StringComparison.OrdinalIgnoreCase)))
                If arg Is Nothing Then Throw New ErrorTsql(8178, "The parameterized query '(" & defs & ")' expects the parameter '" & v.Nombre & "', which was not supplied.")
                Dim valor = ValorParametro(arg)
                If valor IsNot Nothing Then v.Valor = DeSqlite(Convertir(ASqlite(valor.Item1, valor.Item2), valor.Item2, v.Tipo, -1, FormatoFecha, False), v.Tipo)
                If arg.IsOutput AndAlso esSalida.Contains(v.Nombre) AndAlso TypeOf arg.ParameterValue Is VariableReference Then
                    salidas.Add(Tuple.Create(v, BuscarVariable(CType(arg.ParameterValue, VariableReference).Name)))
                End If
                m.Variables(v.Nombre) = v
            Next
        End If
        EjecutarTexto(texto, m, True)
        For Each s In salidas
            s.Item2.Valor = DeSqlite(Convertir(ASqlite(s.Item1.Valor, s.Item1.Tipo), s.Item1.Tipo, s.Item2.Tipo, -1, FormatoFecha, False), s.Item2.Tipo)
        Next
    End Sub

    Private Sub SpRename(pars As IList(Of ExecuteParameter))
        Dim vals = pars.Select(Function(p) CStr(ValorParametro(p).Item1)).ToList()
        If vals.Count < 2 Then Throw New ErrorTsql(201, "Procedure or function 'sp_rename' expects parameter '@newname', which was not supplied.")
        Dim partes = vals(0).Split("."c).Select(Function(x) x.Trim("["c, "]"c)).ToList()
        Dim tipo = If(vals.Count > 2 AndAlso vals(2) IsNot Nothing, vals(2).ToUpperInvariant(), "")
        Dim bd = BdActual
        Dim cat = Motor.Catalogo(bd)
        ConPuntoGuardado(
            Sub()
                ' Any @objtype other than COLUMN, including INDEX, takes the object branch below.
                ' An index is therefore never renamed as an index, the way SQL Server's sp_rename
                ' does with @objtype INDEX.
                If tipo = "COLUMN" Then
                    Dim o = cat.Buscar(partes(partes.Count - 2))
                    Dim c = o?.Columna(partes.Last())
                    If c Is Nothing Then Throw New ErrorTsql(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (COLUMN) is wrong.")
                    Motor.Ejecutar("ALTER TABLE " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre) & " RENAME COLUMN " & Traductor.Q(c.Nombre) & " TO " & Traductor.Q(vals(1)))
                    For Each r In o.Restricciones
                        For i = 0 To r.Columnas.Count - 1
                            If String.Equals(r.Columnas(i), c.Nombre, StringComparison.OrdinalIgnoreCase) Then r.Columnas(i) = vals(1)
                        Next
                    Next
                    c.Nombre = vals(1)
                    Motor.GuardarObjeto(bd, o)
                Else
                    Dim o = cat.Buscar(partes.Last())
                    If o Is Nothing Then Throw New ErrorTsql(15248, "Either the parameter @objname is ambiguous or the claimed @objtype (OBJECT) is wrong.")
                    ExisteYa(cat, vals(1))
                    If o.Tipo = "U" Then Motor.Ejecutar("ALTER TABLE " & Traductor.Q(bd) & "." & Traductor.Q(o.Nombre) & " RENAME TO " & Traductor.Q(vals(1)))
                    Motor.BorrarObjeto(bd, o.Nombre)
                    For Each tr In cat.Triggers(o.Nombre)
                        tr.Padre = vals(1)
                        Motor.GuardarObjeto(bd, tr)
                    Next
                    o.Nombre = vals(1)
                    Motor.GuardarObjeto(bd, o)
                End If
            End Sub)
        Agregar(New Resultado With {.Tipo = TipoResultado.Mensaje, .Numero = 15477, .Severidad = 10, .Estado = 1, .Mensaje = "Caution: Changing any part of an object name could break scripts and stored procedures."})
    End Sub
End Class
