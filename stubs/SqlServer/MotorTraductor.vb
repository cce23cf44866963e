' Part of the stand-in for Microsoft SQL Server (see the README): translates T-SQL queries and
' expressions (parsed by ScriptDom) into SQLite text, resolving names against the catalog and
' working out the T-SQL type of every expression, so that comparisons, '+', conversions and the
' result columns behave as in SQL Server.
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Translates ScriptDom-parsed T-SQL queries, conditions and scalar expressions into SQLite text,
''' and tracks a T-SQL type for every expression. A Traductor walks the tree. TraducirSelect adds
''' CTEs, TraducirConsulta handles set operators and an outer ORDER BY or OFFSET, and
''' TraducirEspecificacion builds one SELECT. TraducirFuente, TraducirCond and TraducirExpr recurse
''' into FROM, predicates and expressions. Each query level gets an Ambito whose Fuentes list fills
''' as its FROM is translated, before the select list, so columns resolve against sources already
''' added, and Padre links let correlated references reach outer levels. Variable and other runtime
''' values are bound through the shared Params dictionary as $p0, $p1 and so on, in translation
''' order.
''' </summary>
Friend Class ColInfo
    Public Nombre As String
    Public Tipo As TipoSql
End Class

Friend Class Expr
    Public Sql As String
    Public Tipo As TipoSql
    Public EsConstante As Boolean
    Public Valor As Object       ' the SQLite value of a constant
    Public EsNulo As Boolean
    Public Sub New(sql As String, tipo As TipoSql)
        Me.Sql = sql : Me.Tipo = If(tipo, TipoSql.Desconocido)
    End Sub
End Class

Friend Class Fuente
    Public Alias_ As String
    Public SqlAlias As String
    Public Columnas As List(Of ColInfo)
    Public Tabla As ObjetoCat
    Public Bd As String          ' the database of a table
    Public Sql As String         ' the text that stands in FROM
End Class

Friend Class Ambito
    Public Padre As Ambito          ' the outer query, for correlated references
    Public PadreCte As Ambito       ' where to look for CTEs not defined here
    Public Fuentes As New List(Of Fuente)
    Public Ctes As New Dictionary(Of String, List(Of ColInfo))(StringComparer.OrdinalIgnoreCase)
    Public Function BuscarCte(nombre As String) As List(Of ColInfo)
        Dim a = Me
        While a IsNot Nothing
            Dim c As List(Of ColInfo) = Nothing
            If a.Ctes.TryGetValue(nombre, c) Then Return c
            a = If(a.PadreCte, a.Padre)
        End While
        Return Nothing
    End Function
End Class

Friend Class Consulta
    Public Sql As String
    Public Columnas As New List(Of ColInfo)
End Class

Friend Class Traductor
    Public ReadOnly Ses As Sesion
    Public ReadOnly M As Motor
    Public Bd As String
    Public ReadOnly Params As New Dictionary(Of String, Object)
    Public VarsComoFuncion As Boolean

    Public Sub New(ses As Sesion, bd As String)
        Me.Ses = ses : Me.M = ses.Motor : Me.Bd = bd
    End Sub

    Friend Shared Function Q(n As String) As String
        Return Motor.Q(n)
    End Function

    Private Function Param(v As Object) As String
        Dim n = "$p" & Params.Count
        Params(n) = v
        Return n
    End Function

    Public Shared Function Constante(v As Object, t As TipoSql) As Expr
        Return New Expr(LiteralSqlite(v), t) With {.EsConstante = True, .Valor = v, .EsNulo = EsNulo(v)}
    End Function

    Public Shared Function Falla(numero As Integer, mensaje As String) As ErrorTsql
        Return New ErrorTsql(numero, mensaje, True)
    End Function

    ' ---------------------------------------------------------------- conversions and types

    Private Shared Function NecesitaConversion(o As TipoSql, t As TipoSql, estricto As Boolean) As Boolean
        If Not o.EsConocido Then Return True
        If t.EsTexto Then
            If Not o.EsTexto Then Return True
            If t.Nombre = "char" OrElse t.Nombre = "nchar" Then Return o.Nombre <> t.Nombre OrElse o.Longitud <> t.Longitud
            Return t.Longitud > 0 AndAlso (o.Longitud < 0 OrElse o.Longitud > t.Longitud)
        End If
        If t.EsEntero Then Return Not o.EsEntero OrElse (t.Nombre = "bit" AndAlso o.Nombre <> "bit") OrElse (estricto AndAlso o.Precedencia > t.Precedencia)
        If t.EsDecimal Then Return Not (o.EsEntero OrElse (o.EsDecimal AndAlso o.EscalaDec() <= t.EscalaDec()))
        If t.EsFlotante Then Return Not (o.EsNumero)
        If t.EsFecha Then Return Not (o.EsFecha AndAlso (o.Nombre = t.Nombre OrElse t.Nombre = "datetime" OrElse t.Nombre = "datetime2"))
        If t.EsBinario Then Return Not o.EsBinario
        Return o.Nombre <> t.Nombre
    End Function

    ' Converts an expression to type t, at translation time for constants.
    Public Function Conv(e As Expr, t As TipoSql, Optional estricto As Boolean = False, Optional estilo As Integer = -1) As Expr
        If t Is Nothing OrElse Not t.EsConocido Then Return e
        If e.EsNulo Then Return New Expr("NULL", t) With {.EsNulo = True, .EsConstante = True, .Valor = DBNull.Value}
        If e.EsConstante Then
            Try
                Return Constante(Convertir(e.Valor, e.Tipo, t, estilo, Ses.FormatoFecha, estricto), t)
            Catch ex As ErrorTsql
            End Try
        End If
        If estilo < 0 AndAlso Not NecesitaConversion(e.Tipo, t, estricto) Then
            If (t.EsDecimal OrElse t.EsFlotante) AndAlso e.Tipo.EsEntero Then Return New Expr("CAST(" & e.Sql & " AS REAL)", t)
            Return New Expr(e.Sql, t)
        End If
        Return New Expr("tsql_conv(" & e.Sql & ", '" & e.Tipo.ToString() & "', '" & t.ToString() & "', " & estilo & ", '" & Ses.FormatoFecha & "', " & If(estricto, 1, 0) & ")", t)
    End Function

    Private Function ATexto(e As Expr) As Expr
        If e.Tipo.EsTexto Then Return e
        Return Conv(e, TipoSql.Texto(If(e.Tipo.EsFecha, 30, If(e.Tipo.EsNumero, 40, 8000))))
    End Function

    Private Shared Function Mayor(a As TipoSql, b As TipoSql) As TipoSql
        If Not a.EsConocido Then Return b
        If Not b.EsConocido Then Return a
        If a.EsDecimal AndAlso b.EsDecimal OrElse (a.EsDecimal AndAlso b.EsEntero) OrElse (a.EsEntero AndAlso b.EsDecimal) Then
            If a.Nombre = "money" AndAlso b.Nombre = "money" Then Return a
            Dim s = Math.Max(a.EscalaDec(), b.EscalaDec())
            Return TipoSql.Dec(Math.Max(a.PrecisionDec() - a.EscalaDec(), b.PrecisionDec() - b.EscalaDec()) + s, s)
        End If
        If a.EsTexto AndAlso b.EsTexto Then
            Dim l = If(a.Longitud < 0 OrElse b.Longitud < 0, -1, Math.Max(a.Longitud, b.Longitud))
            Return New TipoSql(If(a.EsUnicode OrElse b.EsUnicode, "nvarchar", "varchar"), l)
        End If
        Return If(a.Precedencia >= b.Precedencia, a, b)
    End Function

    ' Makes two expressions comparable: the one of lower precedence is converted to the other's type.
    Private Sub Unificar(ByRef a As Expr, ByRef b As Expr)
        Dim ta = a.Tipo, tb = b.Tipo
        If Not ta.EsConocido OrElse Not tb.EsConocido Then Return
        If (ta.EsTexto AndAlso tb.EsTexto) OrElse (ta.EsNumero AndAlso tb.EsNumero) OrElse (ta.EsFecha AndAlso tb.EsFecha) Then Return
        If ta.Precedencia >= tb.Precedencia Then b = Conv(b, Destino(ta)) Else a = Conv(a, Destino(tb))
    End Sub
    Private Shared Function Destino(t As TipoSql) As TipoSql
        If t.EsTexto Then Return New TipoSql(t.Nombre, -1)
        Return t
    End Function

    Public Function Comparacion(a As Expr, b As Expr, op As String) As String
        Unificar(a, b)
        Return "(" & a.Sql & " " & op & " " & b.Sql & If(a.Tipo.EsTexto AndAlso b.Tipo.EsTexto, " COLLATE TSQL", "") & ")"
    End Function

    ' ---------------------------------------------------------------- names

    Public Shared Function NombreObjeto(n As SchemaObjectName) As String
        Return n.BaseIdentifier.Value
    End Function

    Public Function BdDe(n As SchemaObjectName) As String
        If n.DatabaseIdentifier Is Nothing Then Return Bd
        Dim b = n.DatabaseIdentifier.Value
        If Not M.Bases.ContainsKey(b) Then Throw Falla(208, "Invalid object name '" & TextoNombre(n) & "'.")
        Return M.NombreBase(b)
    End Function

    Public Shared Function TextoNombre(n As SchemaObjectName) As String
        Return String.Join(".", n.Identifiers.Select(Function(i) i.Value))
    End Function

    ' Resolves a table name in FROM (or the target of a statement) into a source.
    Public Function ResolverTabla(n As SchemaObjectName, aliasTexto As String, amb As Ambito) As Fuente
        Dim nombre = n.BaseIdentifier.Value
        Dim f As New Fuente With {.Alias_ = If(aliasTexto, nombre)}
        f.SqlAlias = Q(f.Alias_)
        Dim esquema = n.SchemaIdentifier?.Value
        If n.DatabaseIdentifier Is Nothing AndAlso esquema Is Nothing Then
            Dim cte = amb?.BuscarCte(nombre)
            If cte IsNot Nothing Then
                f.Columnas = cte
                f.Sql = Q(nombre) & " AS " & f.SqlAlias
                Return f
            End If
            Dim pseudo As Fuente = Nothing
            If Ses.PseudoTablas IsNot Nothing AndAlso Ses.PseudoTablas.TryGetValue(nombre, pseudo) Then
                f.Columnas = pseudo.Columnas
                f.Sql = pseudo.SqlAlias & " AS " & f.SqlAlias
                Return f
            End If
        End If
        Dim bd = BdDe(n)
        Dim cols As List(Of ColInfo) = Nothing
        Dim vista = M.VistaSistema(bd, esquema, nombre, cols)
        If vista IsNot Nothing Then
            f.Columnas = cols
            f.Sql = "(WITH __v(" & String.Join(", ", cols.Select(Function(c) Q(c.Nombre))) & ") AS (" & vista & ") SELECT * FROM __v) AS " & f.SqlAlias
            Return f
        End If
        ' User tables and views are found by bare name, because the schema part reaches only
        ' VistaSistema. Two schemas' objects of one name are therefore one object here, whereas
        ' SQL Server keeps them apart.
        Dim o = M.Catalogo(bd).Buscar(nombre)
        If o Is Nothing OrElse (o.Tipo <> "U" AndAlso o.Tipo <> "V") Then Throw Falla(208, "Invalid object name '" & TextoNombre(n) & "'.")
        f.Columnas = o.Columnas.Select(Function(c) New ColInfo With {.Nombre = c.Nombre, .Tipo = c.Tipo}).ToList()
        If o.Tipo = "U" Then
            f.Tabla = o
            f.Bd = bd
            f.Sql = Q(bd) & "." & Q(o.Nombre) & " AS " & f.SqlAlias
        Else
            Dim cv = Ses.DefinicionVista(bd, o)
            Dim bdAntes = Bd, varsAntes = VarsComoFuncion
            Bd = bd : VarsComoFuncion = False
            Dim c As Consulta
            Try
                c = TraducirSelect(cv.SelectStatement, Nothing)
            Finally
                Bd = bdAntes : VarsComoFuncion = varsAntes
            End Try
            Dim sqlVista = c.Sql
            If cv.Columns.Count > 0 Then
                For i = 0 To Math.Min(cv.Columns.Count, c.Columnas.Count) - 1
                    f.Columnas(i).Nombre = cv.Columns(i).Value
                Next
                sqlVista = "WITH __v(" & String.Join(", ", f.Columnas.Select(Function(x) Q(x.Nombre))) & ") AS (" & sqlVista & ") SELECT * FROM __v"
            End If
            f.Columnas = f.Columnas.Select(Function(x, i) New ColInfo With {.Nombre = x.Nombre, .Tipo = If(i < c.Columnas.Count, c.Columnas(i).Tipo, x.Tipo)}).ToList()
            f.Sql = "(" & sqlVista & ") AS " & f.SqlAlias
        End If
        Return f
    End Function

    Private Function ResolverColumna(ids As IList(Of Identifier), amb As Ambito) As Expr
        Dim col = ids(ids.Count - 1).Value
        Dim calif = If(ids.Count >= 2, ids(ids.Count - 2).Value, Nothing)
        Dim a = amb
        While a IsNot Nothing
            Dim hallado As Expr = Nothing
            Dim n = 0, aliasVisto = False
            For Each f In a.Fuentes
                If calif IsNot Nothing AndAlso Not String.Equals(f.Alias_, calif, StringComparison.OrdinalIgnoreCase) Then Continue For
                aliasVisto = True
                For Each c In f.Columnas
                    If String.Equals(c.Nombre, col, StringComparison.OrdinalIgnoreCase) Then
                        hallado = New Expr(f.SqlAlias & "." & Q(c.Nombre), c.Tipo)
                        n += 1
                        Exit For
                    End If
                Next
            Next
            If n > 1 Then Throw Falla(209, "Ambiguous column name '" & col & "'.")
            If n = 1 Then Return hallado
            If aliasVisto Then Throw Falla(207, "Invalid column name '" & col & "'.")
            a = a.Padre
        End While
        If calif IsNot Nothing Then Throw Falla(4104, "The multi-part identifier """ & String.Join(".", ids.Select(Function(i) i.Value)) & """ could not be bound.")
        Throw Falla(207, "Invalid column name '" & col & "'.")
    End Function

    ' ---------------------------------------------------------------- queries

    Public Function TraducirSelect(st As SelectStatement, amb As Ambito) As Consulta
        Dim a = amb
        Dim prefijo = ""
        If st.WithCtesAndXmlNamespaces IsNot Nothing Then
            a = New Ambito With {.Padre = amb}
            prefijo = TraducirCtes(st.WithCtesAndXmlNamespaces, a)
        End If
        Dim c = TraducirConsulta(st.QueryExpression, a)
        c.Sql = prefijo & c.Sql
        Return c
    End Function

    Public Function TraducirCtes(w As WithCtesAndXmlNamespaces, a As Ambito) As String
        Dim partes As New List(Of String)
        For Each cte In w.CommonTableExpressions
            Dim nombre = cte.ExpressionName.Value
            Dim consulta = cte.QueryExpression
            Dim bq = TryCast(consulta, BinaryQueryExpression)
            If bq IsNot Nothing Then
                ' A recursive CTE: its anchor gives the column types before the whole is translated.
                Dim ancla = TraducirConsulta(bq.FirstQueryExpression, a)
                a.Ctes(nombre) = Renombrar(ancla.Columnas, cte.Columns)
            End If
            Dim c = TraducirConsulta(consulta, a)
            Dim cols = Renombrar(c.Columnas, cte.Columns)
            If bq IsNot Nothing Then
                For i = 0 To Math.Min(cols.Count, a.Ctes(nombre).Count) - 1
                    cols(i).Tipo = Mayor(a.Ctes(nombre)(i).Tipo, cols(i).Tipo)
                Next
            End If
            a.Ctes(nombre) = cols
            partes.Add(Q(nombre) & "(" & String.Join(", ", cols.Select(Function(x) Q(x.Nombre))) & ") AS (" & c.Sql & ")")
        Next
        Return "WITH RECURSIVE " & String.Join(", ", partes) & " "
    End Function

    Private Shared Function Renombrar(cols As List(Of ColInfo), nombres As IList(Of Identifier)) As List(Of ColInfo)
        Dim l As New List(Of ColInfo)
        For i = 0 To cols.Count - 1
            l.Add(New ColInfo With {.Nombre = If(nombres IsNot Nothing AndAlso i < nombres.Count, nombres(i).Value, If(cols(i).Nombre = "", "col" & (i + 1), cols(i).Nombre)), .Tipo = cols(i).Tipo})
        Next
        Return l
    End Function

    Public Function TraducirConsulta(q As QueryExpression, amb As Ambito) As Consulta
        Dim c As Consulta
        Select Case True
            Case TypeOf q Is QuerySpecification
                Return TraducirEspecificacion(CType(q, QuerySpecification), amb)
            Case TypeOf q Is QueryParenthesisExpression
                c = TraducirConsulta(CType(q, QueryParenthesisExpression).QueryExpression, amb)
            Case TypeOf q Is BinaryQueryExpression
                Dim b = CType(q, BinaryQueryExpression)
                Dim l = TraducirConsulta(b.FirstQueryExpression, amb)
                Dim r = TraducirConsulta(b.SecondQueryExpression, amb)
                Dim op = If(b.BinaryQueryExpressionType = BinaryQueryExpressionType.Union, "UNION", If(b.BinaryQueryExpressionType = BinaryQueryExpressionType.Except, "EXCEPT", "INTERSECT"))
                c = New Consulta With {.Sql = Parte(l.Sql) & " " & op & If(b.All, " ALL ", " ") & Parte(r.Sql)}
                For i = 0 To l.Columnas.Count - 1
                    c.Columnas.Add(New ColInfo With {.Nombre = l.Columnas(i).Nombre, .Tipo = If(i < r.Columnas.Count, Mayor(l.Columnas(i).Tipo, r.Columnas(i).Tipo), l.Columnas(i).Tipo)})
                Next
            Case Else
                Throw Falla(102, "Incorrect syntax near '" & q.GetType().Name & "'.")
        End Select
        If q.OrderByClause IsNot Nothing OrElse q.OffsetClause IsNot Nothing Then
            Dim orden = q.OrderByClause?.OrderByElements.Select(Function(e) OrdenCompuesto(e, c.Columnas))
            c.Sql = "SELECT * FROM (" & c.Sql & ")" & If(orden Is Nothing, "", " ORDER BY " & String.Join(", ", orden)) & Desplazamiento(q.OffsetClause, amb)
        End If
        Return c
    End Function

    Private Shared Function Parte(sql As String) As String
        If sql.Contains(" ORDER BY ") OrElse sql.Contains(" LIMIT ") OrElse sql.StartsWith("WITH ") Then Return "SELECT * FROM (" & sql & ")"
        Return sql
    End Function

    Private Function OrdenCompuesto(e As ExpressionWithSortOrder, cols As List(Of ColInfo)) As String
        Dim s As String
        Dim cr = TryCast(e.Expression, ColumnReferenceExpression)
        If TypeOf e.Expression Is IntegerLiteral Then
            s = CType(e.Expression, IntegerLiteral).Value
        ElseIf cr IsNot Nothing Then
            Dim n = cr.MultiPartIdentifier.Identifiers.Last().Value
            Dim col = cols.FirstOrDefault(Function(x) String.Equals(x.Nombre, n, StringComparison.OrdinalIgnoreCase))
            s = Q(n) & If(col IsNot Nothing AndAlso col.Tipo.EsTexto, " COLLATE TSQL", "")
        Else
            Throw Falla(104, "ORDER BY items must appear in the select list if the statement contains a UNION, INTERSECT or EXCEPT operator.")
        End If
        Return s & If(e.SortOrder = SortOrder.Descending, " DESC", "")
    End Function

    Private Function Desplazamiento(o As OffsetClause, amb As Ambito) As String
        If o Is Nothing Then Return ""
        Return " LIMIT " & If(o.FetchExpression Is Nothing, "-1", TraducirExpr(o.FetchExpression, amb).Sql) & " OFFSET " & TraducirExpr(o.OffsetExpression, amb).Sql
    End Function

    Public Function TraducirFrom(refs As IList(Of TableReference), a As Ambito) As String
        Return String.Join(", ", refs.Select(Function(t) TraducirFuente(t, a)))
    End Function

    Private Function TraducirEspecificacion(qs As QuerySpecification, amb As Ambito) As Consulta
        Dim a As New Ambito With {.Padre = amb}
        Dim c As New Consulta
        Dim sb As New Text.StringBuilder("SELECT ")
        If qs.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
        Dim desde = If(qs.FromClause Is Nothing, "", " FROM " & TraducirFrom(qs.FromClause.TableReferences, a))
        Dim elementos As New List(Of String)
        For Each el In qs.SelectElements
            Select Case True
                Case TypeOf el Is SelectStarExpression
                    Dim st = CType(el, SelectStarExpression)
                    Dim calif = st.Qualifier?.Identifiers.Last().Value
                    Dim alguno = False
                    For Each f In a.Fuentes
                        If calif IsNot Nothing AndAlso Not String.Equals(f.Alias_, calif, StringComparison.OrdinalIgnoreCase) Then Continue For
                        alguno = True
                        For Each col In f.Columnas
                            elementos.Add(f.SqlAlias & "." & Q(col.Nombre) & " AS " & Q(col.Nombre))
                            c.Columnas.Add(New ColInfo With {.Nombre = col.Nombre, .Tipo = col.Tipo})
                        Next
                    Next
                    If Not alguno Then
                        If calif Is Nothing Then Throw Falla(263, "Must specify table to select from.")
                        Throw Falla(4104, "The multi-part identifier """ & calif & """ could not be bound.")
                    End If
                Case TypeOf el Is SelectScalarExpression
                    Dim se = CType(el, SelectScalarExpression)
                    Dim e = TraducirExpr(se.Expression, a)
                    Dim nombre = ""
                    If se.ColumnName IsNot Nothing Then
                        nombre = If(se.ColumnName.Identifier?.Value, se.ColumnName.Value)
                    Else
                        Dim x = se.Expression
                        While TypeOf x Is ParenthesisExpression
                            x = CType(x, ParenthesisExpression).Expression
                        End While
                        If TypeOf x Is ColumnReferenceExpression AndAlso CType(x, ColumnReferenceExpression).MultiPartIdentifier IsNot Nothing Then nombre = CType(x, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                    End If
                    elementos.Add(e.Sql & " AS " & Q(If(nombre = "", "col" & (c.Columnas.Count + 1), nombre)))
                    c.Columnas.Add(New ColInfo With {.Nombre = nombre, .Tipo = e.Tipo})
                Case TypeOf el Is SelectSetVariable
                    Dim sv = CType(el, SelectSetVariable)
                    Dim v = Ses.BuscarVariable(sv.Variable.Name)
                    Dim e = TraducirExpr(sv.Expression, a)
                    If sv.AssignmentKind <> AssignmentKind.Equals Then e = Aritmetica(New Expr("tsql_var(" & Ses.VarFuncion(v) & ")", v.Tipo), e, OperadorDe(sv.AssignmentKind))
                    elementos.Add("tsql_asignar(" & Ses.VarFuncion(v) & ", " & Conv(e, v.Tipo).Sql & ")")
                    c.Columnas.Add(New ColInfo With {.Nombre = "", .Tipo = v.Tipo})
            End Select
        Next
        sb.Append(String.Join(", ", elementos)).Append(desde)
        If qs.WhereClause IsNot Nothing Then sb.Append(" WHERE ").Append(TraducirCond(qs.WhereClause.SearchCondition, a))
        If qs.GroupByClause IsNot Nothing Then
            ' Each grouping item is cast to a plain expression grouping, so ROLLUP, CUBE or
            ' GROUPING SETS end in a cast exception here, though SQL Server groups by them.
            sb.Append(" GROUP BY ").Append(String.Join(", ", qs.GroupByClause.GroupingSpecifications.Select(Function(g) TraducirExpr(CType(g, ExpressionGroupingSpecification).Expression, a).Sql)))
        End If
        If qs.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(TraducirCond(qs.HavingClause.SearchCondition, a))
        If qs.OrderByClause IsNot Nothing Then
            sb.Append(" ORDER BY ").Append(String.Join(", ", qs.OrderByClause.OrderByElements.Select(Function(e) Orden(e, a, c.Columnas))))
        End If
        ' TOP becomes a plain LIMIT, and its PERCENT and WITH TIES options are never read. SQL
        ' Server returns a share of the rows or includes the tied rows.
        If qs.TopRowFilter IsNot Nothing Then
            sb.Append(" LIMIT ").Append(TraducirExpr(qs.TopRowFilter.Expression, a).Sql)
        ElseIf qs.OffsetClause IsNot Nothing Then
            sb.Append(Desplazamiento(qs.OffsetClause, a))
        End If
        c.Sql = sb.ToString()
        Return c
    End Function

    Private Function Orden(e As ExpressionWithSortOrder, a As Ambito, cols As List(Of ColInfo)) As String
        Dim s As String
        Dim cr = TryCast(e.Expression, ColumnReferenceExpression)
        If TypeOf e.Expression Is IntegerLiteral Then
            s = CType(e.Expression, IntegerLiteral).Value
        ElseIf cr IsNot Nothing AndAlso cr.MultiPartIdentifier.Count = 1 AndAlso cols.Any(Function(x) String.Equals(x.Nombre, cr.MultiPartIdentifier.Identifiers(0).Value, StringComparison.OrdinalIgnoreCase)) Then
            Dim col = cols.First(Function(x) String.Equals(x.Nombre, cr.MultiPartIdentifier.Identifiers(0).Value, StringComparison.OrdinalIgnoreCase))
            s = Q(col.Nombre) & If(col.Tipo.EsTexto, " COLLATE TSQL", "")
        Else
            Dim x = TraducirExpr(e.Expression, a)
            s = x.Sql & If(x.Tipo.EsTexto, " COLLATE TSQL", "")
        End If
        Return s & If(e.SortOrder = SortOrder.Descending, " DESC", "")
    End Function

    Public Function TraducirFuente(t As TableReference, a As Ambito) As String
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = CType(t, NamedTableReference)
                Dim f = ResolverTabla(n.SchemaObject, n.Alias?.Value, a)
                a.Fuentes.Add(f)
                Return f.Sql
            Case TypeOf t Is QualifiedJoin
                Dim j = CType(t, QualifiedJoin)
                Dim l = TraducirFuente(j.FirstTableReference, a)
                Dim r = TraducirFuente(j.SecondTableReference, a)
                Dim tipo = Select_(j.QualifiedJoinType)
                Return l & " " & tipo & " " & r & " ON " & TraducirCond(j.SearchCondition, a)
            Case TypeOf t Is UnqualifiedJoin
                Dim j = CType(t, UnqualifiedJoin)
                ' Only CROSS JOIN is translated. CROSS APPLY and OUTER APPLY, which SQL Server
                ' supports, fail here with error 102.
                If j.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then Throw Falla(102, "APPLY is not supported.")
                Return TraducirFuente(j.FirstTableReference, a) & " CROSS JOIN " & TraducirFuente(j.SecondTableReference, a)
            Case TypeOf t Is JoinParenthesisTableReference
                Return "(" & TraducirFuente(CType(t, JoinParenthesisTableReference).Join, a) & ")"
            Case TypeOf t Is QueryDerivedTable
                Dim d = CType(t, QueryDerivedTable)
                Dim sub_ As New Ambito With {.Padre = a.Padre, .PadreCte = a}
                Dim c = TraducirConsulta(d.QueryExpression, sub_)
                Dim cols = Renombrar(c.Columnas, d.Columns)
                Dim sql = c.Sql
                If d.Columns.Count > 0 Then sql = "WITH __v(" & String.Join(", ", cols.Select(Function(x) Q(x.Nombre))) & ") AS (" & sql & ") SELECT * FROM __v"
                Dim f As New Fuente With {.Alias_ = d.Alias.Value, .SqlAlias = Q(d.Alias.Value), .Columnas = cols}
                a.Fuentes.Add(f)
                Return "(" & sql & ") AS " & f.SqlAlias
            Case TypeOf t Is InlineDerivedTable
                Dim d = CType(t, InlineDerivedTable)
                Dim filas As New List(Of String)
                Dim cols As New List(Of ColInfo)
                For Each rv In d.RowValues
                    Dim vals = rv.ColumnValues.Select(Function(x) TraducirExpr(x, a)).ToList()
                    If cols.Count = 0 Then cols = vals.Select(Function(x, i) New ColInfo With {.Nombre = If(i < d.Columns.Count, d.Columns(i).Value, "col" & (i + 1)), .Tipo = x.Tipo}).ToList()
                    filas.Add("SELECT " & String.Join(", ", vals.Select(Function(x, i) x.Sql & " AS " & Q(cols(i).Nombre))))
                Next
                Dim f As New Fuente With {.Alias_ = d.Alias.Value, .SqlAlias = Q(d.Alias.Value), .Columnas = cols}
                a.Fuentes.Add(f)
                Return "(" & String.Join(" UNION ALL ", filas) & ") AS " & f.SqlAlias
        End Select
        Throw Falla(102, "Incorrect syntax near '" & t.GetType().Name & "'.")
    End Function

    Private Shared Function Select_(t As QualifiedJoinType) As String
        Select Case t
            Case QualifiedJoinType.LeftOuter : Return "LEFT JOIN"
            Case QualifiedJoinType.RightOuter : Return "RIGHT JOIN"
            Case QualifiedJoinType.FullOuter : Return "FULL JOIN"
        End Select
        Return "JOIN"
    End Function

    ' ---------------------------------------------------------------- conditions

    Public Function TraducirCond(b As BooleanExpression, a As Ambito) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = CType(b, BooleanComparisonExpression)
                Dim op As String
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : op = "="
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case Else : op = "<>"
                End Select
                Return Comparacion(TraducirExpr(c.FirstExpression, a), TraducirExpr(c.SecondExpression, a), op)
            Case TypeOf b Is BooleanBinaryExpression
                Dim c = CType(b, BooleanBinaryExpression)
                Return "(" & TraducirCond(c.FirstExpression, a) & If(c.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & TraducirCond(c.SecondExpression, a) & ")"
            Case TypeOf b Is BooleanNotExpression
                Return "(NOT " & TraducirCond(CType(b, BooleanNotExpression).Expression, a) & ")"
            Case TypeOf b Is BooleanParenthesisExpression
                Return "(" & TraducirCond(CType(b, BooleanParenthesisExpression).Expression, a) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim c = CType(b, BooleanIsNullExpression)
                Return "(" & TraducirExpr(c.Expression, a).Sql & If(c.IsNot, " IS NOT NULL)", " IS NULL)")
            Case TypeOf b Is ExistsPredicate
                Return "EXISTS (" & TraducirConsulta(CType(b, ExistsPredicate).Subquery.QueryExpression, a).Sql & ")"
            Case TypeOf b Is InPredicate
                Dim c = CType(b, InPredicate)
                Dim x = TraducirExpr(c.Expression, a)
                Dim lista As String
                If c.Subquery IsNot Nothing Then
                    Dim s = TraducirConsulta(c.Subquery.QueryExpression, a)
                    If s.Columnas.Count > 0 AndAlso x.Tipo.EsTexto <> s.Columnas(0).Tipo.EsTexto AndAlso x.Tipo.EsConocido AndAlso s.Columnas(0).Tipo.EsConocido Then
                        If x.Tipo.Precedencia >= s.Columnas(0).Tipo.Precedencia Then
                            lista = "SELECT " & Conv(New Expr("__s.""c""", s.Columnas(0).Tipo), Destino(x.Tipo)).Sql & " FROM (" & "WITH __w(""c"") AS (" & s.Sql & ") SELECT * FROM __w) AS __s"
                        Else
                            x = Conv(x, Destino(s.Columnas(0).Tipo))
                            lista = s.Sql
                        End If
                    Else
                        lista = s.Sql
                    End If
                Else
                    Dim vals As New List(Of String)
                    For Each v In c.Values
                        Dim e = TraducirExpr(v, a)
                        Dim x2 = x
                        Unificar(x2, e)
                        If x2 IsNot x AndAlso Not x.EsConstante Then x = x2
                        vals.Add(e.Sql)
                    Next
                    lista = String.Join(", ", vals)
                End If
                Return "(" & x.Sql & If(x.Tipo.EsTexto, " COLLATE TSQL", "") & If(c.NotDefined, " NOT IN (", " IN (") & lista & "))"
            Case TypeOf b Is LikePredicate
                Dim c = CType(b, LikePredicate)
                Dim s = "(" & ATexto(TraducirExpr(c.FirstExpression, a)).Sql & If(c.NotDefined, " NOT LIKE ", " LIKE ") & ATexto(TraducirExpr(c.SecondExpression, a)).Sql
                If c.EscapeExpression IsNot Nothing Then s &= " ESCAPE " & TraducirExpr(c.EscapeExpression, a).Sql
                Return s & ")"
            Case TypeOf b Is BooleanTernaryExpression
                Dim c = CType(b, BooleanTernaryExpression)
                Dim x = TraducirExpr(c.FirstExpression, a)
                Dim d1 = TraducirExpr(c.SecondExpression, a), d2 = TraducirExpr(c.ThirdExpression, a)
                Dim x1 = x, x2 = x
                Unificar(x1, d1)
                Unificar(x2, d2)
                If x1 IsNot x Then x = x1
                Dim col = If(x.Tipo.EsTexto AndAlso d1.Tipo.EsTexto, " COLLATE TSQL", "")
                Return "(" & x.Sql & col & If(c.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") & d1.Sql & " AND " & d2.Sql & ")"
        End Select
        Throw Falla(102, "Incorrect syntax near '" & b.GetType().Name & "'.")
    End Function

    ' ---------------------------------------------------------------- expressions

    Private Shared Function OperadorDe(k As AssignmentKind) As BinaryExpressionType
        Select Case k
            Case AssignmentKind.SubtractEquals : Return BinaryExpressionType.Subtract
            Case AssignmentKind.MultiplyEquals : Return BinaryExpressionType.Multiply
            Case AssignmentKind.DivideEquals : Return BinaryExpressionType.Divide
            Case AssignmentKind.ModEquals : Return BinaryExpressionType.Modulo
        End Select
        Return BinaryExpressionType.Add
    End Function

    Public Function ExprVariable(nombre As String) As Expr
        Dim v = Ses.BuscarVariable(nombre)
        If VarsComoFuncion Then Return New Expr("tsql_var(" & Ses.VarFuncion(v) & ")", v.Tipo)
        Return New Expr(Param(ASqlite(v.Valor, v.Tipo)), v.Tipo)
    End Function

    Public Function Aritmetica(x As Expr, y As Expr, op As BinaryExpressionType) As Expr
        Dim tx = x.Tipo, ty = y.Tipo
        If op = BinaryExpressionType.Add AndAlso (tx.EsTexto OrElse x.EsNulo AndAlso Not ty.EsConocido) AndAlso (ty.EsTexto OrElse y.EsNulo) Then
            If x.EsNulo AndAlso Not ty.EsTexto Then Return New Expr("NULL", TipoSql.Desconocido) With {.EsNulo = True}
            Dim l = If(tx.Longitud < 0 OrElse ty.Longitud < 0, -1, Math.Min(8000, Math.Max(tx.Longitud, 0) + Math.Max(ty.Longitud, 0)))
            Return New Expr("(" & x.Sql & " || " & y.Sql & ")", New TipoSql(If(tx.EsUnicode OrElse ty.EsUnicode, "nvarchar", "varchar"), l))
        End If
        If tx.EsFecha AndAlso (op = BinaryExpressionType.Add OrElse op = BinaryExpressionType.Subtract) Then
            If ty.EsFecha Then Return New Expr("tsql_fechamas(" & x.Sql & ", " & y.Sql & ", " & If(op = BinaryExpressionType.Add, 1, -1) & ")", tx)
            Return New Expr("tsql_fechamas(" & x.Sql & ", " & Conv(y, New TipoSql("float")).Sql & ", " & If(op = BinaryExpressionType.Add, 0, -2) & ")", tx)
        End If
        If ty.EsFecha AndAlso op = BinaryExpressionType.Add Then Return New Expr("tsql_fechamas(" & y.Sql & ", " & Conv(x, New TipoSql("float")).Sql & ", 0)", ty)
        ' Numbers: text operands take the other's numeric type.
        If tx.EsTexto AndAlso ty.EsNumero Then x = Conv(x, ty) : tx = ty
        If ty.EsTexto AndAlso tx.EsNumero Then y = Conv(y, tx) : ty = tx
        Dim t As TipoSql
        If tx.EsConocido AndAlso ty.EsConocido AndAlso (tx.EsDecimal OrElse ty.EsDecimal) AndAlso Not (tx.EsFlotante OrElse ty.EsFlotante) Then
            Dim p1 = tx.PrecisionDec(), s1 = tx.EscalaDec(), p2 = ty.PrecisionDec(), s2 = ty.EscalaDec()
            Select Case op
                Case BinaryExpressionType.Multiply : t = TipoSql.Dec(p1 + p2 + 1, s1 + s2)
                Case BinaryExpressionType.Divide
                    Dim s = Math.Max(6, s1 + p2 + 1)
                    t = TipoSql.Dec(p1 - s1 + s2 + s, s)
                Case Else
                    Dim s = Math.Max(s1, s2)
                    t = TipoSql.Dec(Math.Max(p1 - s1, p2 - s2) + s + 1, s)
            End Select
            If tx.Nombre = "money" AndAlso ty.Nombre = "money" AndAlso op <> BinaryExpressionType.Divide Then t = tx
        ElseIf tx.EsEntero AndAlso ty.EsEntero Then
            t = If(tx.Precedencia >= ty.Precedencia, tx, ty)
            If t.Precedencia < TipoSql.Entero.Precedencia Then t = TipoSql.Entero
        Else
            t = Mayor(tx, ty)
            If t.EsTexto OrElse t.EsFecha Then t = TipoSql.Desconocido
        End If
        Dim entera = tx.EsEntero AndAlso ty.EsEntero
        Select Case op
            Case BinaryExpressionType.Add : Return New Expr("(" & x.Sql & " + " & y.Sql & ")", t)
            Case BinaryExpressionType.Subtract : Return New Expr("(" & x.Sql & " - " & y.Sql & ")", t)
            Case BinaryExpressionType.Multiply : Return New Expr("(" & x.Sql & " * " & y.Sql & ")", t)
            Case BinaryExpressionType.Divide : Return New Expr("tsql_div(" & x.Sql & ", " & y.Sql & ", " & If(entera, 1, 0) & ")", t)
            Case BinaryExpressionType.Modulo : Return New Expr("tsql_mod(" & x.Sql & ", " & y.Sql & ")", t)
            Case BinaryExpressionType.BitwiseAnd : Return New Expr("(" & x.Sql & " & " & y.Sql & ")", t)
            Case BinaryExpressionType.BitwiseOr : Return New Expr("(" & x.Sql & " | " & y.Sql & ")", t)
            Case BinaryExpressionType.BitwiseXor : Return New Expr("((" & x.Sql & " | " & y.Sql & ") - (" & x.Sql & " & " & y.Sql & "))", t)
        End Select
        Throw Falla(102, "Incorrect syntax near '" & op.ToString() & "'.")
    End Function

    Public Function TraducirExpr(e As ScalarExpression, a As Ambito) As Expr
        Select Case True
            Case TypeOf e Is IntegerLiteral
                Dim v = Decimal.Parse(CType(e, IntegerLiteral).Value, Inv)
                ' SQL Server types an integer literal past the int range as numeric(p,0). Here it
                ' becomes bigint while it fits a Long, and past that its value is held as a
                ' Double, so digits beyond Double precision are lost.
                If v > Integer.MaxValue Then
                    If v > Long.MaxValue Then Return Constante(CDbl(v), TipoSql.Dec(v.ToString(Inv).Length, 0))
                    Return Constante(CLng(v), New TipoSql("bigint"))
                End If
                Return Constante(CLng(v), TipoSql.Entero)
            Case TypeOf e Is NumericLiteral
                Dim s = CType(e, NumericLiteral).Value
                Dim dig = s.Replace("-", "").Replace("+", "").TrimStart("0"c)
                Dim esc = If(s.Contains("."c), s.Length - s.IndexOf("."c) - 1, 0)
                ' The literal gets an exact decimal(p,s) type, but its value, like a money
                ' literal's below, is held as a Double. Constant folding in Conv then starts from
                ' a binary approximation, while SQL Server keeps such literals exact.
                Return Constante(Double.Parse(s, Inv), TipoSql.Dec(Math.Max(dig.Replace(".", "").Length, esc), esc))
            Case TypeOf e Is RealLiteral
                Return Constante(Double.Parse(CType(e, RealLiteral).Value, Inv), New TipoSql("float"))
            Case TypeOf e Is MoneyLiteral
                Return Constante(Double.Parse(CType(e, MoneyLiteral).Value.TrimStart("$"c), Inv), New TipoSql("money"))
            Case TypeOf e Is StringLiteral
                Dim s = CType(e, StringLiteral)
                Return Constante(s.Value, TipoSql.Texto(Math.Max(s.Value.Length, 1), s.IsNational))
            Case TypeOf e Is NullLiteral
                Return New Expr("NULL", TipoSql.Desconocido) With {.EsNulo = True, .EsConstante = True, .Valor = DBNull.Value}
            Case TypeOf e Is BinaryLiteral
                Dim h = CType(e, BinaryLiteral).Value.Substring(2)
                If h.Length Mod 2 = 1 Then h = "0" & h
                Return Constante(Convert.FromHexString(h), New TipoSql("varbinary", Math.Max(1, h.Length \ 2)))
            Case TypeOf e Is IdentifierLiteral
                Dim s = CType(e, IdentifierLiteral).Value
                Return Constante(s, TipoSql.Texto(Math.Max(s.Length, 1), True))
            Case TypeOf e Is DefaultLiteral
                Throw Falla(102, "Incorrect syntax near the keyword 'DEFAULT'.")
            Case TypeOf e Is VariableReference
                Return ExprVariable(CType(e, VariableReference).Name)
            Case TypeOf e Is GlobalVariableExpression
                Dim nombre = CType(e, GlobalVariableExpression).Name
                Dim t As TipoSql = Nothing
                Dim v = Ses.ValorGlobal(nombre, t)
                Return New Expr(Param(ASqlite(v, t)), t)
            Case TypeOf e Is ColumnReferenceExpression
                Dim cr = CType(e, ColumnReferenceExpression)
                If cr.ColumnType <> ColumnType.Regular OrElse cr.MultiPartIdentifier Is Nothing Then Throw Falla(102, "Incorrect syntax near '*'.")
                Return ResolverColumna(cr.MultiPartIdentifier.Identifiers, a)
            Case TypeOf e Is ParenthesisExpression
                Dim x = TraducirExpr(CType(e, ParenthesisExpression).Expression, a)
                If x.EsConstante Then Return x
                Return New Expr("(" & x.Sql & ")", x.Tipo)
            Case TypeOf e Is UnaryExpression
                Dim u = CType(e, UnaryExpression)
                Dim x = TraducirExpr(u.Expression, a)
                If u.UnaryExpressionType = UnaryExpressionType.Positive Then Return x
                If x.EsConstante AndAlso u.UnaryExpressionType = UnaryExpressionType.Negative Then
                    If TypeOf x.Valor Is Long Then Return Constante(-CLng(x.Valor), x.Tipo)
                    If TypeOf x.Valor Is Double Then Return Constante(-CDbl(x.Valor), x.Tipo)
                End If
                Return New Expr(If(u.UnaryExpressionType = UnaryExpressionType.Negative, "(-", "(~") & x.Sql & ")", x.Tipo)
            Case TypeOf e Is BinaryExpression
                Dim b = CType(e, BinaryExpression)
                Return Aritmetica(TraducirExpr(b.FirstExpression, a), TraducirExpr(b.SecondExpression, a), b.BinaryExpressionType)
            Case TypeOf e Is CastCall
                Dim c = CType(e, CastCall)
                Return Conv(TraducirExpr(c.Parameter, a), TipoSql.DeScriptDom(c.DataType, True))
            Case TypeOf e Is ConvertCall
                Dim c = CType(e, ConvertCall)
                Dim estilo = -1
                If c.Style IsNot Nothing Then estilo = CInt(TraducirExpr(c.Style, a).Valor)
                Return Conv(TraducirExpr(c.Parameter, a), TipoSql.DeScriptDom(c.DataType, True), False, estilo)
            Case TypeOf e Is TryCastCall
                Dim c = CType(e, TryCastCall)
                Dim t = TipoSql.DeScriptDom(c.DataType, True)
                Return New Expr("tsql_tryconv(" & TraducirExpr(c.Parameter, a).Sql & ", '" & TraducirExpr(c.Parameter, a).Tipo.ToString() & "', '" & t.ToString() & "', '" & Ses.FormatoFecha & "')", t)
            Case TypeOf e Is IIfCall
                Dim c = CType(e, IIfCall)
                Return Caso({TraducirCond(c.Predicate, a)}, {TraducirExpr(c.ThenExpression, a)}, TraducirExpr(c.ElseExpression, a))
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Return Caso(c.WhenClauses.Select(Function(w) TraducirCond(w.WhenExpression, a)).ToArray(), c.WhenClauses.Select(Function(w) TraducirExpr(w.ThenExpression, a)).ToArray(),
                            If(c.ElseExpression Is Nothing, Nothing, TraducirExpr(c.ElseExpression, a)))
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Dim conds = c.WhenClauses.Select(Function(w) Comparacion(TraducirExpr(c.InputExpression, a), TraducirExpr(w.WhenExpression, a), "=")).ToArray()
                Return Caso(conds, c.WhenClauses.Select(Function(w) TraducirExpr(w.ThenExpression, a)).ToArray(), If(c.ElseExpression Is Nothing, Nothing, TraducirExpr(c.ElseExpression, a)))
            Case TypeOf e Is CoalesceExpression
                Dim xs = CType(e, CoalesceExpression).Expressions.Select(Function(x) TraducirExpr(x, a)).ToList()
                Dim t = TipoSql.Desconocido
                For Each x In xs
                    t = Mayor(t, x.Tipo)
                Next
                Return New Expr("coalesce(" & String.Join(", ", xs.Select(Function(x) Conv(x, t).Sql)) & ")", t)
            Case TypeOf e Is NullIfExpression
                Dim c = CType(e, NullIfExpression)
                Dim x = TraducirExpr(c.FirstExpression, a), y = TraducirExpr(c.SecondExpression, a)
                Dim x0 = x
                Unificar(x, y)
                Return New Expr("nullif(" & x.Sql & ", " & y.Sql & ")", x0.Tipo)
            Case TypeOf e Is ScalarSubquery
                Dim c = TraducirConsulta(CType(e, ScalarSubquery).QueryExpression, a)
                Return New Expr("(" & c.Sql & ")", If(c.Columnas.Count > 0, c.Columnas(0).Tipo, TipoSql.Desconocido))
            Case TypeOf e Is LeftFunctionCall
                Dim p = CType(e, LeftFunctionCall).Parameters
                Dim x = ATexto(TraducirExpr(p(0), a)), n = TraducirExpr(p(1), a)
                Return New Expr("substr(" & x.Sql & ", 1, max(" & n.Sql & ", 0))", TipoSql.Texto(If(n.EsConstante, CInt(n.Valor), x.Tipo.Longitud), x.Tipo.EsUnicode))
            Case TypeOf e Is RightFunctionCall
                Dim p = CType(e, RightFunctionCall).Parameters
                Dim x = ATexto(TraducirExpr(p(0), a)), n = TraducirExpr(p(1), a)
                Return New Expr("tsql_right(" & x.Sql & ", " & n.Sql & ")", TipoSql.Texto(If(n.EsConstante, CInt(n.Valor), x.Tipo.Longitud), x.Tipo.EsUnicode))
            Case TypeOf e Is ParameterlessCall
                Select Case CType(e, ParameterlessCall).ParameterlessCallType
                    Case ParameterlessCallType.CurrentTimestamp : Return New Expr("tsql_getdate()", TipoSql.Fecha)
                    Case ParameterlessCallType.CurrentDate : Return New Expr("substr(tsql_getdate(), 1, 10) || ' 00:00:00.000'", New TipoSql("date"))
                End Select
                ' Every other parameterless call, such as CURRENT_USER, SESSION_USER or
                ' SYSTEM_USER, gives the constant dbo here, whereas SQL Server's SYSTEM_USER
                ' returns the login name.
                Return Constante("dbo", TipoSql.Texto(128, True))
            Case TypeOf e Is FunctionCall
                Return Funcion(CType(e, FunctionCall), a)
        End Select
        Throw Falla(102, "Incorrect syntax near '" & e.GetType().Name & "'.")
    End Function

    Private Function Caso(conds As String(), valores As Expr(), otro As Expr) As Expr
        Dim t = TipoSql.Desconocido
        For Each v In valores
            t = Mayor(t, v.Tipo)
        Next
        If otro IsNot Nothing Then t = Mayor(t, otro.Tipo)
        Dim sb As New Text.StringBuilder("CASE")
        For i = 0 To conds.Length - 1
            sb.Append(" WHEN ").Append(conds(i)).Append(" THEN ").Append(ConvCaso(valores(i), t).Sql)
        Next
        If otro IsNot Nothing Then sb.Append(" ELSE ").Append(ConvCaso(otro, t).Sql)
        Return New Expr(sb.Append(" END").ToString(), t)
    End Function
    Private Function ConvCaso(e As Expr, t As TipoSql) As Expr
        If e.Tipo.EsTexto AndAlso t.EsTexto Then Return e
        Return Conv(e, t)
    End Function

    Private Shared Function Parte_(e As ScalarExpression) As String
        Dim s = TryCast(e, StringLiteral)
        If s IsNot Nothing Then Return s.Value.ToLowerInvariant()
        Return Sesion.TextoDe(e).Trim().Trim("["c, "]"c, """"c).ToLowerInvariant()
    End Function

    Private Function Over(o As OverClause, a As Ambito) As String
        If o Is Nothing Then Return ""
        Dim partes As New List(Of String)
        If o.Partitions.Count > 0 Then partes.Add("PARTITION BY " & String.Join(", ", o.Partitions.Select(Function(p) TraducirExpr(p, a).Sql)))
        If o.OrderByClause IsNot Nothing Then partes.Add("ORDER BY " & String.Join(", ", o.OrderByClause.OrderByElements.Select(Function(x) Orden(x, a, New List(Of ColInfo)))))
        Return " OVER (" & String.Join(" ", partes) & ")"
    End Function

    Private Function Funcion(f As FunctionCall, a As Ambito) As Expr
        Dim nombre = f.FunctionName.Value.ToUpperInvariant()
        Dim ps = f.Parameters
        Dim P = Function(i As Integer) TraducirExpr(ps(i), a)
        Dim Lista = Function(desde As Integer) String.Join(", ", Enumerable.Range(desde, ps.Count - desde).Select(Function(i) P(i).Sql))
        Dim Txt = TipoSql.Texto(8000)
        If nombre.StartsWith("OBJECT_") OrElse nombre = "IDENT_CURRENT" Then M.Catalogo(Bd)
        Select Case nombre
            Case "ISNULL"
                Dim x = P(0), y = P(1)
                Dim t = If(x.Tipo.EsConocido, x.Tipo, y.Tipo)
                Return New Expr("coalesce(" & x.Sql & ", " & Conv(y, t).Sql & ")", t)
            Case "LEN"
                Return New Expr("tsql_len(" & ATexto(P(0)).Sql & ")", TipoSql.Entero)
            Case "DATALENGTH"
                ' Counts the bytes of the value cast to a SQLite blob. Unicode text is therefore
                ' not counted at two bytes a character, as SQL Server counts nvarchar.
                Return New Expr("length(CAST(" & P(0).Sql & " AS BLOB))", TipoSql.Entero)
            Case "LTRIM", "RTRIM", "TRIM"
                Dim x = ATexto(P(0))
                Return New Expr(nombre.ToLowerInvariant() & "(" & x.Sql & ", ' ')", x.Tipo)
            Case "UPPER", "LOWER"
                Dim x = ATexto(P(0))
                Return New Expr("tsql_" & nombre.ToLowerInvariant() & "(" & x.Sql & ")", x.Tipo)
            Case "SUBSTRING"
                Dim x = ATexto(P(0)), l = P(2)
                Return New Expr("substr(" & x.Sql & ", " & P(1).Sql & ", max(" & l.Sql & ", 0))", TipoSql.Texto(If(l.EsConstante, CInt(l.Valor), x.Tipo.Longitud), x.Tipo.EsUnicode))
            Case "REPLACE"
                Dim x = ATexto(P(0))
                Return New Expr("tsql_replace(" & x.Sql & ", " & ATexto(P(1)).Sql & ", " & ATexto(P(2)).Sql & ")", TipoSql.Texto(If(x.Tipo.Longitud < 0, -1, 8000), x.Tipo.EsUnicode))
            Case "REPLICATE"
                Dim x = ATexto(P(0))
                Return New Expr("tsql_replicate(" & x.Sql & ", " & P(1).Sql & ")", TipoSql.Texto(If(x.Tipo.Longitud < 0, -1, 8000), x.Tipo.EsUnicode))
            Case "SPACE"
                Return New Expr("tsql_replicate(' ', " & P(0).Sql & ")", Txt)
            Case "REVERSE"
                Dim x = ATexto(P(0))
                Return New Expr("tsql_reverse(" & x.Sql & ")", x.Tipo)
            Case "CHARINDEX"
                Return New Expr("tsql_charindex(" & ATexto(P(0)).Sql & ", " & ATexto(P(1)).Sql & If(ps.Count > 2, ", " & P(2).Sql, ", 1") & ")", TipoSql.Entero)
            Case "PATINDEX"
                Return New Expr("tsql_patindex(" & ATexto(P(0)).Sql & ", " & ATexto(P(1)).Sql & ")", TipoSql.Entero)
            Case "CONCAT"
                Dim xs = Enumerable.Range(0, ps.Count).Select(Function(i) ATexto(P(i))).ToList()
                Dim l = If(xs.Any(Function(x) x.Tipo.Longitud < 0), -1, Math.Min(8000, xs.Sum(Function(x) x.Tipo.Longitud)))
                Return New Expr("tsql_concat(" & String.Join(", ", xs.Select(Function(x) x.Sql)) & ")", New TipoSql(If(xs.Any(Function(x) x.Tipo.EsUnicode), "nvarchar", "varchar"), l))
            Case "STR"
                Return New Expr("tsql_str(" & P(0).Sql & If(ps.Count > 1, ", " & P(1).Sql, ", 10") & If(ps.Count > 2, ", " & P(2).Sql, ", 0") & ")", TipoSql.Texto(If(ps.Count > 1 AndAlso P(1).EsConstante, CInt(P(1).Valor), 10)))
            Case "QUOTENAME"
                ' The optional quote-character argument is ignored, and brackets are always used.
                ' SQL Server accepts other quote characters and returns NULL for input longer than
                ' 128 characters.
                Return New Expr("('[' || replace(" & ATexto(P(0)).Sql & ", ']', ']]') || ']')", TipoSql.Texto(258, True))
            Case "CHAR", "NCHAR"
                Return New Expr("char(" & P(0).Sql & ")", TipoSql.Texto(1))
            Case "ASCII", "UNICODE"
                Return New Expr("unicode(" & ATexto(P(0)).Sql & ")", TipoSql.Entero)
            Case "ROUND"
                Dim x = P(0)
                Return New Expr("tsql_round(" & x.Sql & ", " & P(1).Sql & If(ps.Count > 2, ", " & P(2).Sql, ", 0") & ")", If(x.Tipo.EsConocido, x.Tipo, TipoSql.Dec(38, 6)))
            Case "FLOOR", "CEILING"
                Dim x = P(0)
                Dim t = If(x.Tipo.EsDecimal, TipoSql.Dec(x.Tipo.PrecisionDec(), 0), x.Tipo)
                Return New Expr("tsql_" & nombre.ToLowerInvariant() & "(" & x.Sql & ")", t)
            Case "ABS"
                Return New Expr("abs(" & P(0).Sql & ")", P(0).Tipo)
            Case "SIGN"
                Return New Expr("sign(" & P(0).Sql & ")", P(0).Tipo)
            Case "POWER"
                ' SQL Server returns POWER in the type of its first argument, so decimal or bigint
                ' inputs keep their type. Here any integer type gives int and anything else gives
                ' float.
                Return New Expr("tsql_power(" & P(0).Sql & ", " & P(1).Sql & ")", If(P(0).Tipo.EsEntero, TipoSql.Entero, New TipoSql("float")))
            Case "SQRT"
                Return New Expr("tsql_power(" & P(0).Sql & ", 0.5)", New TipoSql("float"))
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE", "SYSUTCDATETIME", "CURRENT_TIMESTAMP"
                Return New Expr("tsql_getdate(" & If(nombre.Contains("UTC"), "1", "0") & ")", TipoSql.Fecha)
            Case "DATEADD"
                Dim d = P(2)
                Dim t = If(d.Tipo.EsFecha, d.Tipo, TipoSql.Fecha)
                Return New Expr("tsql_dateadd('" & Parte_(ps(0)) & "', " & P(1).Sql & ", " & Conv(d, t).Sql & ")", t)
            Case "DATEDIFF"
                Return New Expr("tsql_datediff('" & Parte_(ps(0)) & "', " & Conv(P(1), TipoSql.Fecha).Sql & ", " & Conv(P(2), TipoSql.Fecha).Sql & ")", TipoSql.Entero)
            Case "DATEPART"
                Return New Expr("tsql_datepart('" & Parte_(ps(0)) & "', " & Conv(P(1), TipoSql.Fecha).Sql & ")", TipoSql.Entero)
            Case "DATENAME"
                Return New Expr("tsql_datename('" & Parte_(ps(0)) & "', " & Conv(P(1), TipoSql.Fecha).Sql & ")", TipoSql.Texto(30, True))
            Case "YEAR", "MONTH", "DAY"
                Return New Expr("tsql_datepart('" & nombre.ToLowerInvariant() & "', " & Conv(P(0), TipoSql.Fecha).Sql & ")", TipoSql.Entero)
            Case "EOMONTH"
                ' The optional month-offset argument of EOMONTH is ignored. SQL Server adds that
                ' many months before taking the month's last day.
                Return New Expr("tsql_dateadd('day', -1, tsql_dateadd('month', 1, substr(" & Conv(P(0), TipoSql.Fecha).Sql & ", 1, 8) || '01 00:00:00.000'))", New TipoSql("date"))
            Case "ISNUMERIC"
                Return New Expr("tsql_isnumeric(" & P(0).Sql & ")", TipoSql.Entero)
            Case "ISDATE"
                Return New Expr("tsql_isdate(" & P(0).Sql & ", '" & Ses.FormatoFecha & "')", TipoSql.Entero)
            Case "NEWID"
                Return New Expr("tsql_newid()", New TipoSql("uniqueidentifier"))
            Case "FORMAT"
                Dim x = P(0)
                ' Without a culture argument this passes en-US, whereas SQL Server then uses the
                ' language of the current session.
                Return New Expr("tsql_format(" & x.Sql & ", " & P(1).Sql & ", " & If(ps.Count > 2, P(2).Sql, "'en-US'") & ", '" & x.Tipo.ToString() & "')", TipoSql.Texto(4000, True))
            Case "OBJECT_ID"
                Return New Expr("tsql_object_id(" & P(0).Sql & ", " & If(ps.Count > 1, P(1).Sql, "NULL") & ", " & LiteralSqlite(Bd) & ")", TipoSql.Entero)
            Case "OBJECT_NAME"
                Return New Expr("tsql_object_name(" & P(0).Sql & ", " & LiteralSqlite(Bd) & ")", TipoSql.Texto(128, True))
            Case "IDENT_CURRENT"
                Return New Expr("tsql_ident_current(" & P(0).Sql & ", " & LiteralSqlite(Bd) & ")", TipoSql.Dec(38, 0))
            Case "SCOPE_IDENTITY"
                Return New Expr(Param(ASqlite(Ses.UltimaIdentidad, Nothing)), TipoSql.Dec(38, 0))
            ' DB_NAME and DB_ID ignore any argument. The name is always that of the current
            ' database and the id is always 5, while SQL Server looks up the database given and
            ' reports each database's own id.
            Case "DB_NAME"
                Return Constante(Bd, TipoSql.Texto(128, True))
            Case "DB_ID"
                Return Constante(5L, TipoSql.Entero)
            Case "SERVERPROPERTY"
                Dim prop = If(P(0).Valor, "").ToString().ToLowerInvariant()
                Dim v As Object = DBNull.Value
                ' Besides the machine name, only fixed strings come back for version, edition and
                ' collation, and every other property gives NULL. SQL Server reports the running
                ' instance's own values for a much wider set of properties.
                Select Case prop
                    Case "machinename", "servername", "computernamephysicalnetbios" : v = Environment.MachineName
                    Case "productversion" : v = "16.0.1000.6"
                    Case "edition" : v = "Express Edition (64-bit)"
                    Case "collation" : v = "SQL_Latin1_General_CP1_CI_AS"
                End Select
                Return Constante(v, TipoSql.Texto(128, True))
            Case "HOST_NAME"
                Return Constante(Environment.MachineName, TipoSql.Texto(128, True))
            Case "SUSER_SNAME", "SUSER_NAME", "USER_NAME", "SYSTEM_USER", "ORIGINAL_LOGIN"
                ' Arguments are ignored here. USER_NAME always gives dbo, and the login functions
                ' give the session's user or sa, whereas SQL Server maps a given id or sid to its
                ' own name.
                Return Constante(If(nombre.StartsWith("USER"), "dbo", If(Ses.Usuario, "sa")), TipoSql.Texto(128, True))
            Case "COUNT", "COUNT_BIG"
                Dim t = If(nombre = "COUNT", TipoSql.Entero, New TipoSql("bigint"))
                Dim cr = If(ps.Count = 1, TryCast(ps(0), ColumnReferenceExpression), Nothing)
                If cr IsNot Nothing AndAlso cr.ColumnType = ColumnType.Wildcard Then Return New Expr("count(*)" & Over(f.OverClause, a), t)
                Return New Expr("count(" & If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & P(0).Sql & ")" & Over(f.OverClause, a), t)
            Case "SUM", "AVG", "MIN", "MAX"
                Dim x = P(0)
                Dim t = x.Tipo
                If nombre = "SUM" AndAlso t.EsDecimal AndAlso t.Nombre <> "money" Then t = TipoSql.Dec(38, t.EscalaDec())
                If nombre = "AVG" AndAlso t.EsDecimal AndAlso t.Nombre <> "money" Then t = TipoSql.Dec(38, Math.Max(6, t.EscalaDec()))
                ' SUM and AVG of bit are typed int here, whereas SQL Server rejects a bit operand
                ' to those aggregates.
                If (nombre = "SUM" OrElse nombre = "AVG") AndAlso (t.Nombre = "tinyint" OrElse t.Nombre = "smallint" OrElse t.Nombre = "bit") Then t = TipoSql.Entero
                Dim s = nombre.ToLowerInvariant() & "(" & If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & x.Sql & If((nombre = "MIN" OrElse nombre = "MAX") AndAlso t.EsTexto, " COLLATE TSQL", "") & ")" & Over(f.OverClause, a)
                If nombre = "AVG" AndAlso t.EsEntero Then s = "CAST(" & s & " AS INTEGER)"
                Return New Expr(s, t)
            Case "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE"
                Return New Expr(nombre.ToLowerInvariant() & "(" & If(ps.Count > 0, Lista(0), "") & ")" & Over(f.OverClause, a), New TipoSql("bigint"))
        End Select
        ' Any name not listed above ends here with error 195, including a schema-qualified
        ' user-defined function, since the call target is never consulted. SQL Server would
        ' resolve such a function from the catalog.
        Throw Falla(195, "'" & f.FunctionName.Value & "' is not a recognized built-in function name.")
    End Function
End Class
