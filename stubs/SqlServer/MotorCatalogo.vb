' Part of the stand-in for Microsoft SQL Server (see the README): the catalog of each database
' (tables with their declared column types, views, procedures, triggers), kept in three tables
' inside each SQLite file and mirrored in memory, and the system views built on it.
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Friend Class ColumnaCat
    Public Nombre As String
    Public Tipo As TipoSql
    Public Nulos As Boolean = True
    Public Identidad As Boolean
    Public Semilla As Long = 1
    Public Incremento As Long = 1
    Public Actual As Long?
    Public Defecto As String   ' T-SQL text of the DEFAULT, or Nothing
End Class

Friend Class RestriccionCat
    Public Nombre As String
    Public Tipo As String      ' PK, UQ (constraints) or IX, UX (indexes)
    Public Columnas As New List(Of String)
End Class

Friend Class ObjetoCat
    Public Id As Integer
    Public Nombre As String
    Public Tipo As String      ' U table, V view, P procedure, TR trigger
    Public Padre As String     ' the table of a trigger
    Public Definicion As String
    Public Creado As DateTime = DateTime.Now
    Public Columnas As New List(Of ColumnaCat)
    Public Restricciones As New List(Of RestriccionCat)
    Public Analizado As TSqlStatement   ' the parsed definition, cached

    Public Function Columna(nombre As String) As ColumnaCat
        For Each c In Columnas
            If String.Equals(c.Nombre, nombre, StringComparison.OrdinalIgnoreCase) Then Return c
        Next
        Return Nothing
    End Function
    Public Function ColumnaIdentidad() As ColumnaCat
        Return Columnas.FirstOrDefault(Function(c) c.Identidad)
    End Function
End Class

Friend Class CatalogoBD
    Public Nombre As String
    Public Objetos As New Dictionary(Of String, ObjetoCat)(StringComparer.OrdinalIgnoreCase)

    Public Function Buscar(nombre As String) As ObjetoCat
        Dim o As ObjetoCat = Nothing
        Objetos.TryGetValue(nombre, o)
        Return o
    End Function
    Public Function Triggers(tabla As String) As IEnumerable(Of ObjetoCat)
        Return Objetos.Values.Where(Function(o) o.Tipo = "TR" AndAlso String.Equals(o.Padre, tabla, StringComparison.OrdinalIgnoreCase)).OrderBy(Function(o) o.Id).ToList()
    End Function
End Class

Partial Public Class Motor
    Friend Shared Function Q(nombre As String) As String
        Return """" & nombre.Replace("""", """""") & """"
    End Function

    Friend Const TablasCatalogo As String =
        "CREATE TABLE IF NOT EXISTS {0}.__tsql_obj(id INTEGER PRIMARY KEY, nombre TEXT COLLATE TSQL, tipo TEXT, padre TEXT COLLATE TSQL, definicion TEXT, creado TEXT);" &
        "CREATE TABLE IF NOT EXISTS {0}.__tsql_col(tabla TEXT COLLATE TSQL, orden INT, nombre TEXT COLLATE TSQL, tipo TEXT, nulos INT, identidad INT, semilla INT, incremento INT, actual INT, defecto TEXT);" &
        "CREATE TABLE IF NOT EXISTS {0}.__tsql_res(tabla TEXT COLLATE TSQL, nombre TEXT, tipo TEXT, columnas TEXT);"

    Friend Function Catalogo(bd As String) As CatalogoBD
        Dim c As CatalogoBD = Nothing
        If Not Bases.ContainsKey(bd) Then Return Nothing
        If Not EnFuncion Then Asegurar(bd)
        If Catalogos.TryGetValue(bd, c) Then Return c
        If Not Adjuntada(bd) Then Return New CatalogoBD With {.Nombre = NombreBase(bd)}
        c = New CatalogoBD With {.Nombre = NombreBase(bd)}
        Dim s = Q(c.Nombre)
        Using cmd = Cn.CreateCommand()
            cmd.CommandText = "SELECT id, nombre, tipo, padre, definicion, creado FROM " & s & ".__tsql_obj ORDER BY id"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim o As New ObjetoCat With {.Id = r.GetInt32(0), .Nombre = r.GetString(1), .Tipo = r.GetString(2),
                        .Padre = If(r.IsDBNull(3), Nothing, r.GetString(3)), .Definicion = If(r.IsDBNull(4), Nothing, r.GetString(4))}
                    If Not r.IsDBNull(5) Then o.Creado = DateTime.Parse(r.GetString(5), Inv)
                    c.Objetos(o.Nombre) = o
                End While
            End Using
            cmd.CommandText = "SELECT tabla, nombre, tipo, nulos, identidad, semilla, incremento, actual, defecto FROM " & s & ".__tsql_col ORDER BY tabla, orden"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim o = c.Buscar(r.GetString(0))
                    If o Is Nothing Then Continue While
                    o.Columnas.Add(New ColumnaCat With {.Nombre = r.GetString(1), .Tipo = TipoSql.Parsear(r.GetString(2)), .Nulos = r.GetInt32(3) <> 0,
                        .Identidad = r.GetInt32(4) <> 0, .Semilla = r.GetInt64(5), .Incremento = r.GetInt64(6),
                        .Actual = If(r.IsDBNull(7), CType(Nothing, Long?), r.GetInt64(7)), .Defecto = If(r.IsDBNull(8), Nothing, r.GetString(8))})
                End While
            End Using
            cmd.CommandText = "SELECT tabla, nombre, tipo, columnas FROM " & s & ".__tsql_res"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim o = c.Buscar(r.GetString(0))
                    If o Is Nothing Then Continue While
                    Dim rc As New RestriccionCat With {.Nombre = r.GetString(1), .Tipo = r.GetString(2)}
                    rc.Columnas.AddRange(r.GetString(3).Split(","c))
                    o.Restricciones.Add(rc)
                End While
            End Using
        End Using
        Catalogos(bd) = c
        Return c
    End Function

    ' Writes an object (and its columns and constraints) back to its database's catalog tables.
    Friend Sub GuardarObjeto(bd As String, o As ObjetoCat)
        Dim s = Q(NombreBase(bd))
        If o.Id = 0 Then o.Id = CInt(Escalar("SELECT coalesce(max(id), 1000000) + 17 FROM " & s & ".__tsql_obj"))
        BorrarFilasObjeto(bd, o.Nombre)
        Ejecutar("INSERT INTO " & s & ".__tsql_obj(id, nombre, tipo, padre, definicion, creado) VALUES ($1, $2, $3, $4, $5, $6)",
                 o.Id, o.Nombre, o.Tipo, o.Padre, o.Definicion, TextoFecha(o.Creado))
        For i = 0 To o.Columnas.Count - 1
            Dim c = o.Columnas(i)
            Ejecutar("INSERT INTO " & s & ".__tsql_col VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9, $10)",
                     o.Nombre, i + 1, c.Nombre, c.Tipo.ToString(), If(c.Nulos, 1, 0), If(c.Identidad, 1, 0), c.Semilla, c.Incremento,
                     If(c.Actual.HasValue, CObj(c.Actual.Value), Nothing), c.Defecto)
        Next
        For Each r In o.Restricciones
            Ejecutar("INSERT INTO " & s & ".__tsql_res VALUES ($1, $2, $3, $4)", o.Nombre, r.Nombre, r.Tipo, String.Join(",", r.Columnas))
        Next
        Catalogo(bd).Objetos(o.Nombre) = o
    End Sub

    Friend Sub BorrarFilasObjeto(bd As String, nombre As String)
        Dim s = Q(NombreBase(bd))
        Ejecutar("DELETE FROM " & s & ".__tsql_obj WHERE nombre = $1", nombre)
        Ejecutar("DELETE FROM " & s & ".__tsql_col WHERE tabla = $1", nombre)
        Ejecutar("DELETE FROM " & s & ".__tsql_res WHERE tabla = $1", nombre)
    End Sub

    Friend Sub BorrarObjeto(bd As String, nombre As String)
        BorrarFilasObjeto(bd, nombre)
        Catalogo(bd).Objetos.Remove(nombre)
    End Sub

    Friend Sub GuardarIdentidad(bd As String, tabla As String, c As ColumnaCat)
        Ejecutar("UPDATE " & Q(NombreBase(bd)) & ".__tsql_col SET actual = $1 WHERE tabla = $2 AND nombre = $3",
                 If(c.Actual.HasValue, CObj(c.Actual.Value), Nothing), tabla, c.Nombre)
    End Sub

    ' The CREATE TABLE text SQLite gets for a table of the catalog.
    Friend Shared Function DefinicionSqlite(bd As String, t As ObjetoCat, nombreSqlite As String) As String
        Dim partes As New List(Of String)
        Dim pk = t.Restricciones.FirstOrDefault(Function(r) r.Tipo = "PK")
        For Each c In t.Columnas
            Dim enPk = pk IsNot Nothing AndAlso pk.Columnas.Contains(c.Nombre, StringComparer.OrdinalIgnoreCase)
            partes.Add(Q(c.Nombre) & " " & c.Tipo.TipoSqlite() & If(c.Nulos AndAlso Not enPk, "", " NOT NULL"))
        Next
        For Each r In t.Restricciones.Where(Function(x) x.Tipo = "PK" OrElse x.Tipo = "UQ")
            partes.Add(If(r.Tipo = "PK", "PRIMARY KEY(", "UNIQUE(") & String.Join(", ", r.Columnas.Select(AddressOf Q)) & ")")
        Next
        Return "CREATE TABLE " & Q(bd) & "." & Q(nombreSqlite) & " (" & String.Join(", ", partes) & ")"
    End Function

    Friend Shared Function NombreIndiceSqlite(tabla As String, indice As String) As String
        Return Q(tabla & "$" & indice)
    End Function

    Private Shared Function Cols(ParamArray nombresYTipos() As String) As List(Of ColInfo)
        Dim l As New List(Of ColInfo)
        For i = 0 To nombresYTipos.Length - 1 Step 2
            l.Add(New ColInfo With {.Nombre = nombresYTipos(i), .Tipo = TipoSql.Parsear(nombresYTipos(i + 1))})
        Next
        Return l
    End Function

    ' The system views the program reads, as SQLite text over the catalog of database bd.
    Friend Function VistaSistema(bd As String, esquema As String, nombre As String, ByRef columnas As List(Of ColInfo)) As String
        Asegurar(bd)
        Dim s = Q(bd)
        Dim lit = LiteralSqlite(bd)
        Dim n = nombre.ToLowerInvariant()
        Dim esq = If(esquema, "").ToLowerInvariant()
        Const TipoDato As String = "lower(CASE WHEN instr(c.tipo,'(') > 0 THEN substr(c.tipo, 1, instr(c.tipo,'(') - 1) ELSE c.tipo END)"
        If esq = "information_schema" Then
            Select Case n
                Case "columns"
                    ' TABLE_SCHEMA is always dbo here. NUMERIC_PRECISION and NUMERIC_SCALE are
                    ' filled only for decimal, numeric and int, and CHARACTER_MAXIMUM_LENGTH only
                    ' for the char and binary families. SQL Server also fills them for other
                    ' types: bigint gives 19 and 0, money 19 and 4, and text a length of
                    ' 2147483647.
                    columnas = Cols("TABLE_CATALOG", "nvarchar(128)", "TABLE_SCHEMA", "nvarchar(128)", "TABLE_NAME", "nvarchar(128)", "COLUMN_NAME", "nvarchar(128)",
                                    "ORDINAL_POSITION", "int", "COLUMN_DEFAULT", "nvarchar(4000)", "IS_NULLABLE", "varchar(3)", "DATA_TYPE", "nvarchar(128)",
                                    "CHARACTER_MAXIMUM_LENGTH", "int", "NUMERIC_PRECISION", "tinyint", "NUMERIC_SCALE", "int")
                    Return "SELECT " & lit & ", 'dbo', c.tabla, c.nombre, c.orden, c.defecto, CASE WHEN c.nulos THEN 'YES' ELSE 'NO' END, " & TipoDato &
                        ", CASE WHEN c.tipo LIKE '%char(max)' OR c.tipo LIKE 'varbinary(max)' THEN -1 WHEN c.tipo LIKE '%char(%' OR c.tipo LIKE '%binary(%' THEN CAST(substr(c.tipo, instr(c.tipo,'(') + 1) AS INTEGER) END" &
                        ", CASE WHEN c.tipo LIKE 'decimal(%' OR c.tipo LIKE 'numeric(%' THEN CAST(substr(c.tipo, instr(c.tipo,'(') + 1) AS INTEGER) WHEN c.tipo = 'int' THEN 10 END" &
                        ", CASE WHEN c.tipo LIKE 'decimal(%' OR c.tipo LIKE 'numeric(%' THEN CAST(substr(c.tipo, instr(c.tipo,',') + 1) AS INTEGER) WHEN c.tipo = 'int' THEN 0 END" &
                        " FROM " & s & ".__tsql_col c JOIN " & s & ".__tsql_obj o ON o.nombre = c.tabla WHERE o.tipo IN ('U','V')"
                Case "tables"
                    columnas = Cols("TABLE_CATALOG", "nvarchar(128)", "TABLE_SCHEMA", "nvarchar(128)", "TABLE_NAME", "nvarchar(128)", "TABLE_TYPE", "varchar(10)")
                    Return "SELECT " & lit & ", 'dbo', nombre, CASE tipo WHEN 'U' THEN 'BASE TABLE' ELSE 'VIEW' END FROM " & s & ".__tsql_obj WHERE tipo IN ('U','V')"
            End Select
            ' Only COLUMNS and TABLES are served; any other INFORMATION_SCHEMA view gives Nothing.
            ' SQL Server also has views such as VIEWS and ROUTINES.
            Return Nothing
        End If
        Select Case If(esq = "sys", "sys.", "") & n
            Case "sysobjects", "sys.sysobjects"
                ' This view and the sys.objects family below list only the catalog's tables,
                ' views, procedures and triggers, always under dbo (uid and schema_id 1). SQL
                ' Server also lists PRIMARY KEY and UNIQUE constraints there, as objects of types
                ' PK and UQ.
                columnas = Cols("name", "nvarchar(128)", "id", "int", "xtype", "char(2)", "type", "char(2)", "parent_obj", "int", "crdate", "datetime", "uid", "smallint")
                Return "SELECT o.nombre, o.id, o.tipo, o.tipo, coalesce((SELECT p.id FROM " & s & ".__tsql_obj p WHERE p.nombre = o.padre), 0), o.creado, 1 FROM " & s & ".__tsql_obj o"
            Case "sys.objects", "sys.tables", "sys.views", "sys.procedures", "sys.triggers"
                columnas = Cols("name", "nvarchar(128)", "object_id", "int", "type", "char(2)", "type_desc", "nvarchar(60)", "parent_object_id", "int", "schema_id", "int", "create_date", "datetime")
                Dim filtro = ""
                Select Case n
                    Case "tables" : filtro = " WHERE o.tipo = 'U'"
                    Case "views" : filtro = " WHERE o.tipo = 'V'"
                    Case "procedures" : filtro = " WHERE o.tipo = 'P'"
                    Case "triggers" : filtro = " WHERE o.tipo = 'TR'"
                End Select
                Return "SELECT o.nombre, o.id, o.tipo, CASE o.tipo WHEN 'U' THEN 'USER_TABLE' WHEN 'V' THEN 'VIEW' WHEN 'P' THEN 'SQL_STORED_PROCEDURE' ELSE 'SQL_TRIGGER' END, coalesce((SELECT p.id FROM " & s & ".__tsql_obj p WHERE p.nombre = o.padre), 0), 1, o.creado FROM " & s & ".__tsql_obj o" & filtro
            Case "sys.columns", "syscolumns", "sys.syscolumns"
                columnas = Cols("object_id", "int", "id", "int", "name", "nvarchar(128)", "column_id", "int", "colid", "smallint", "is_nullable", "bit", "is_identity", "bit")
                Return "SELECT o.id, o.id, c.nombre, c.orden, c.orden, c.nulos, c.identidad FROM " & s & ".__tsql_col c JOIN " & s & ".__tsql_obj o ON o.nombre = c.tabla"
            Case "sysdatabases", "sys.sysdatabases", "sys.databases"
                columnas = Cols("name", "nvarchar(128)", "dbid", "smallint", "database_id", "int")
                Dim partes As New List(Of String)
                Dim i = 1
                ' Only the databases with a file in the data folder are listed. master is numbered
                ' 1 and the rest get 5, 6 and so on in name order. SQL Server also lists tempdb,
                ' model and msdb, as 2 to 4.
                For Each b In Bases.Keys.OrderBy(Function(x) If(x.Equals("master", StringComparison.OrdinalIgnoreCase), "", x))
                    partes.Add("SELECT " & LiteralSqlite(NombreBase(b)) & " COLLATE TSQL, " & i & ", " & i)
                    i += If(i = 1, 4, 1)
                Next
                Return String.Join(" UNION ALL ", partes)
        End Select
        Return Nothing
    End Function
End Class
