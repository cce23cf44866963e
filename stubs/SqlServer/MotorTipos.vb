' Part of the stand-in for Microsoft SQL Server (see the README): T-SQL data types, the values
' the engine keeps in SQLite for each of them, and the conversions between them.
' In SQLite: whole numbers and bit are INTEGER, decimal/money/float are REAL (rounded to their scale
' when stored or converted), datetime is TEXT 'yyyy-MM-dd HH:mm:ss.fff', text is TEXT, binary is BLOB.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Describes T-SQL types by name, length, precision and scale, and converts values between .NET,
''' the SQLite storage forms and those types, raising ErrorTsql with SQL Server error numbers when a
''' conversion fails. Parsear, Construir and DeScriptDom build a TipoSql from type text or a parsed
''' type reference. ASqlite and DeSqlite move values into and out of storage. Convertir carries out
''' casts through ATexto, ANumeroLargo, ADoble, ADecimal and AFecha.
''' </summary>
Friend Class ErrorTsql
    Inherits Exception
    Public Numero As Integer
    Public Severidad As Integer = 16
    Public Estado As Integer = 1
    Public AbortaLote As Boolean
    Public Sub New(numero As Integer, mensaje As String, Optional abortaLote As Boolean = False, Optional severidad As Integer = 16)
        MyBase.New(mensaje)
        Me.Numero = numero : Me.AbortaLote = abortaLote : Me.Severidad = severidad
    End Sub
End Class

Friend Class TipoSql
    Public Nombre As String = ""
    Public Longitud As Integer
    Public Precision As Integer
    Public Escala As Integer

    Public Sub New(nombre As String, Optional longitud As Integer = 0, Optional precision As Integer = 0, Optional escala As Integer = 0)
        Me.Nombre = nombre : Me.Longitud = longitud : Me.Precision = precision : Me.Escala = escala
    End Sub

    Public Shared ReadOnly Desconocido As New TipoSql("")
    Public Shared ReadOnly Entero As New TipoSql("int")
    Public Shared ReadOnly Fecha As New TipoSql("datetime")

    Public Shared Function Texto(n As Integer, Optional unicode As Boolean = False) As TipoSql
        If n > 8000 OrElse (unicode AndAlso n > 4000) Then n = -1
        If n = 0 Then n = 1
        Return New TipoSql(If(unicode, "nvarchar", "varchar"), n)
    End Function

    Public Shared Function Dec(p As Integer, s As Integer) As TipoSql
        If p > 38 Then s = Math.Max(Math.Min(s, 6), s - (p - 38)) : p = 38
        If s > p Then s = p
        Return New TipoSql("decimal", 0, Math.Max(p, 1), Math.Max(s, 0))
    End Function

    Public ReadOnly Property EsTexto As Boolean
        Get
            Select Case Nombre
                Case "char", "varchar", "nchar", "nvarchar", "text", "ntext" : Return True
            End Select
            Return False
        End Get
    End Property
    Public ReadOnly Property EsUnicode As Boolean
        Get
            Return Nombre = "nchar" OrElse Nombre = "nvarchar" OrElse Nombre = "ntext"
        End Get
    End Property
    Public ReadOnly Property EsEntero As Boolean
        Get
            Return Nombre = "int" OrElse Nombre = "bigint" OrElse Nombre = "smallint" OrElse Nombre = "tinyint" OrElse Nombre = "bit"
        End Get
    End Property
    Public ReadOnly Property EsDecimal As Boolean
        Get
            Return Nombre = "decimal" OrElse Nombre = "numeric" OrElse Nombre = "money" OrElse Nombre = "smallmoney"
        End Get
    End Property
    Public ReadOnly Property EsFlotante As Boolean
        Get
            Return Nombre = "float" OrElse Nombre = "real"
        End Get
    End Property
    Public ReadOnly Property EsNumero As Boolean
        Get
            Return EsEntero OrElse EsDecimal OrElse EsFlotante
        End Get
    End Property
    Public ReadOnly Property EsFecha As Boolean
        Get
            Return Nombre = "datetime" OrElse Nombre = "date" OrElse Nombre = "smalldatetime" OrElse Nombre = "datetime2" OrElse Nombre = "time"
        End Get
    End Property
    Public ReadOnly Property EsBinario As Boolean
        Get
            Return Nombre = "image" OrElse Nombre = "varbinary" OrElse Nombre = "binary" OrElse Nombre = "timestamp"
        End Get
    End Property
    Public ReadOnly Property EsConocido As Boolean
        Get
            Return Nombre <> ""
        End Get
    End Property

    ' SQL Server's data type precedence: the higher wins in an expression.
    Public ReadOnly Property Precedencia As Integer
        Get
            Select Case Nombre
                Case "datetime2" : Return 27
                Case "datetime" : Return 26
                Case "smalldatetime" : Return 25
                Case "date" : Return 24
                Case "time" : Return 23
                Case "float" : Return 22
                Case "real" : Return 21
                Case "decimal", "numeric" : Return 20
                Case "money" : Return 19
                Case "smallmoney" : Return 18
                Case "bigint" : Return 17
                Case "int" : Return 16
                Case "smallint" : Return 15
                Case "tinyint" : Return 14
                Case "bit" : Return 13
                Case "ntext" : Return 12
                Case "text" : Return 11
                Case "image" : Return 10
                Case "uniqueidentifier" : Return 9
                Case "nvarchar" : Return 8
                Case "nchar" : Return 7
                Case "varchar" : Return 6
                Case "char" : Return 5
                Case "varbinary" : Return 4
                Case "binary" : Return 3
            End Select
            ' Several names fall through to 0 and rank below binary: timestamp, xml, sql_variant,
            ' datetimeoffset and any other name not listed. SQL Server instead ranks timestamp
            ' just above uniqueidentifier, and places datetimeoffset, xml and sql_variant above
            ' datetime2.
            Return 0
        End Get
    End Property

    ' Precision and scale as a decimal sees them (whole numbers count as decimal(p,0)).
    Public Function PrecisionDec() As Integer
        Select Case Nombre
            Case "bigint" : Return 19
            Case "int" : Return 10
            Case "smallint" : Return 5
            Case "tinyint", "bit" : Return 3
            Case "money" : Return 19
            Case "smallmoney" : Return 10
        End Select
        Return If(Precision > 0, Precision, 18)
    End Function
    Public Function EscalaDec() As Integer
        If EsEntero Then Return 0
        If Nombre = "money" OrElse Nombre = "smallmoney" Then Return 4
        Return Escala
    End Function

    Public Overrides Function ToString() As String
        Select Case Nombre
            Case "char", "varchar", "nchar", "nvarchar", "varbinary", "binary"
                Return Nombre & "(" & If(Longitud < 0, "max", Longitud.ToString()) & ")"
            Case "decimal", "numeric"
                Return Nombre & "(" & Precision & "," & Escala & ")"
        End Select
        Return Nombre
    End Function

    Private Shared ReadOnly CacheTexto As New Dictionary(Of String, TipoSql)(StringComparer.OrdinalIgnoreCase)

    ' Reads a type as written in text: "decimal(18,4)", "nvarchar(max)", "int", "sysname".
    Public Shared Function Parsear(s As String) As TipoSql
        If String.IsNullOrWhiteSpace(s) Then Return Desconocido
        Dim t As TipoSql = Nothing
        SyncLock CacheTexto
            If CacheTexto.TryGetValue(s, t) Then Return t
        End SyncLock
        Dim m = Regex.Match(s.Trim(), "^\[?(\w+)\]?\s*(?:\(\s*(\w+)\s*(?:,\s*(\d+)\s*)?\))?", RegexOptions.IgnoreCase)
        Dim nombre = m.Groups(1).Value.ToLowerInvariant()
        Dim a = m.Groups(2).Value, b = m.Groups(3).Value
        Dim n1 As Integer = If(a = "", -2, If(a.ToLowerInvariant() = "max", -1, CInt(a)))
        t = Construir(nombre, n1, If(b = "", -2, CInt(b)), False)
        SyncLock CacheTexto
            CacheTexto(s) = t
        End SyncLock
        Return t
    End Function

    ' Builds a type from its name and the numbers written after it (-2 = not written).
    Public Shared Function Construir(nombre As String, n1 As Integer, n2 As Integer, enCast As Boolean) As TipoSql
        Select Case nombre
            Case "sysname" : Return New TipoSql("nvarchar", 128)
            Case "integer" : nombre = "int"
            Case "character" : nombre = "char"
            Case "dec" : nombre = "decimal"
            Case "double" : nombre = "float"
            Case "rowversion" : nombre = "timestamp"
        End Select
        Select Case nombre
            Case "char", "varchar", "nchar", "nvarchar", "binary", "varbinary"
                Return New TipoSql(nombre, If(n1 = -2, If(enCast, 30, 1), n1))
            Case "decimal", "numeric"
                Return New TipoSql(nombre, 0, If(n1 < 0, 18, n1), If(n2 < 0, 0, n2))
            Case "float"
                Return New TipoSql(If(n1 > 0 AndAlso n1 <= 24, "real", "float"))
            Case "text", "ntext", "image"
                Return New TipoSql(nombre, -1)
        End Select
        Return New TipoSql(nombre)
    End Function

    Public Shared Function DeScriptDom(dt As DataTypeReference, Optional enCast As Boolean = False) As TipoSql
        If dt Is Nothing Then Return Desconocido
        Dim nombre = dt.Name.BaseIdentifier.Value.ToLowerInvariant()
        Dim n1 = -2, n2 = -2
        Dim p = TryCast(dt, ParameterizedDataTypeReference)
        If p IsNot Nothing Then
            For i = 0 To p.Parameters.Count - 1
                Dim v = If(TypeOf p.Parameters(i) Is MaxLiteral, -1, CInt(p.Parameters(i).Value))
                If i = 0 Then n1 = v Else n2 = v
            Next
        End If
        Return Construir(nombre, n1, n2, enCast)
    End Function

    ' The column type SQLite is given for this type.
    Public Function TipoSqlite() As String
        If EsTexto Then Return "TEXT COLLATE TSQL"
        If EsEntero Then Return "INT"
        If EsDecimal OrElse EsFlotante Then Return "REAL"
        If EsFecha Then Return "TEXT"
        If EsBinario Then Return "BLOB"
        If Nombre = "uniqueidentifier" Then Return "TEXT COLLATE NOCASE"
        Return ""
    End Function
End Class

' Conversions between the values of each type, as SQLite keeps them and as .NET hands them over.
Friend Module Valores
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const FormatoFecha As String = "yyyy-MM-dd HH:mm:ss.fff"
    Public ReadOnly FechaBase As New DateTime(1900, 1, 1)

    Public Function EsNulo(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Public Function TextoFecha(d As DateTime) As String
        Return d.ToString(FormatoFecha, Inv)
    End Function

    ' A .NET value (a parameter, a variable) as SQLite keeps it for type t.
    Public Function ASqlite(v As Object, t As TipoSql) As Object
        If EsNulo(v) Then Return DBNull.Value
        If t IsNot Nothing AndAlso t.EsConocido AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Byte() Then
            If t.EsFecha AndAlso TypeOf v Is DateTime Then Return TextoFecha(CDate(v))
        End If
        Select Case True
            Case TypeOf v Is Boolean : Return If(CBool(v), 1L, 0L)
            Case TypeOf v Is Integer, TypeOf v Is Long, TypeOf v Is Short, TypeOf v Is Byte, TypeOf v Is SByte, TypeOf v Is UShort, TypeOf v Is UInteger
                Return Convert.ToInt64(v)
            Case TypeOf v Is ULong : Return CDbl(v)
            Case TypeOf v Is Decimal, TypeOf v Is Double, TypeOf v Is Single : Return Convert.ToDouble(v)
            Case TypeOf v Is DateTime : Return TextoFecha(CDate(v))
            Case TypeOf v Is DateTimeOffset : Return TextoFecha(CType(v, DateTimeOffset).DateTime)
            Case TypeOf v Is TimeSpan : Return TextoFecha(FechaBase + CType(v, TimeSpan))
            Case TypeOf v Is Guid : Return v.ToString().ToUpperInvariant()
            Case TypeOf v Is Char : Return v.ToString()
        End Select
        Return v
    End Function

    ' A value read from SQLite (Long, Double, String, Byte() or DBNull) as .NET hands it for type t.
    Public Function DeSqlite(v As Object, t As TipoSql) As Object
        If EsNulo(v) Then Return DBNull.Value
        If t Is Nothing OrElse Not t.EsConocido Then Return v
        Try
            Select Case t.Nombre
                Case "int" : Return CInt(ANumeroLargo(v, t))
                Case "bigint" : Return ANumeroLargo(v, t)
                Case "smallint" : Return CShort(ANumeroLargo(v, t))
                Case "tinyint" : Return CByte(ANumeroLargo(v, t))
                Case "bit" : Return ANumeroLargo(v, t) <> 0
                Case "decimal", "numeric", "money", "smallmoney"
                    ' A .NET Decimal holds at most 28 digits after the point. Scales from 29 to
                    ' 38, which SQL Server accepts, are therefore cut to 28 here.
                    Dim esc = Math.Min(t.EscalaDec(), 28)
                    Return Decimal.Parse(Math.Round(ADecimal(v), esc, MidpointRounding.AwayFromZero).ToString("F" & esc, Inv), Inv)
                Case "float" : Return ADoble(v)
                Case "real" : Return CSng(ADoble(v))
                Case "datetime", "smalldatetime", "datetime2" : Return AFecha(v, "ymd")
                Case "date" : Return AFecha(v, "ymd").Date
                Case "time" : Return AFecha(v, "ymd").TimeOfDay
                Case "uniqueidentifier" : Return Guid.Parse(v.ToString())
                Case "image", "varbinary", "binary", "timestamp"
                    If TypeOf v Is Byte() Then Return v
                    Return Encoding.UTF8.GetBytes(v.ToString())
            End Select
            If t.EsTexto Then Return ATexto(v, Nothing)
        Catch ex As ErrorTsql
            Throw
        Catch
        End Try
        Return v
    End Function

    Public Function ANumeroLargo(v As Object, Optional origen As TipoSql = Nothing) As Long
        If TypeOf v Is Long Then Return CLng(v)
        If TypeOf v Is Double Then Return CLng(Math.Truncate(CDbl(v)))
        If TypeOf v Is Byte() Then Return 0
        Dim s = v.ToString().Trim()
        If s = "" Then Return 0
        Dim r As Long
        If Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, r) Then Return r
        Throw New ErrorTsql(245, "Conversion failed when converting the varchar value '" & v.ToString() & "' to data type int.")
    End Function

    Public Function ADoble(v As Object) As Double
        If TypeOf v Is Double Then Return CDbl(v)
        If TypeOf v Is Long Then Return CDbl(CLng(v))
        Dim s = v.ToString().Trim()
        If s = "" Then Return 0
        Dim r As Double
        If Double.TryParse(s, NumberStyles.Float, Inv, r) Then Return r
        Throw New ErrorTsql(8114, "Error converting data type varchar to numeric.")
    End Function

    Public Function ADecimal(v As Object) As Decimal
        If TypeOf v Is Long Then Return CDec(CLng(v))
        If TypeOf v Is Double Then
            Dim d = CDbl(v)
            If Double.IsNaN(d) OrElse Math.Abs(d) > 7.9E+28 Then Throw New ErrorTsql(8115, "Arithmetic overflow error converting float to data type numeric.")
            Return CDec(d)
        End If
        Dim s = v.ToString().Trim()
        Dim r As Decimal
        If Decimal.TryParse(s, NumberStyles.Float, Inv, r) Then Return r
        Throw New ErrorTsql(8114, "Error converting data type varchar to numeric.")
    End Function

    Public Function AFecha(v As Object, formato As String) As DateTime
        If TypeOf v Is Long OrElse TypeOf v Is Double Then
            Dim dias = CDbl(v)
            If dias < -53690 OrElse dias > 2958463 Then Throw New ErrorTsql(8115, "Arithmetic overflow error converting expression to data type datetime.")
            Return FechaBase.AddDays(dias)
        End If
        Dim d = ParsearFecha(v.ToString(), formato)
        If d.HasValue Then Return d.Value
        Throw New ErrorTsql(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    Private ReadOnly ReFecha As New Regex("^\s*(\d{1,4})\s*([-/.])\s*(\d{1,2})\s*\2\s*(\d{1,4})(?:(?:\s+|T)(.*))?$", RegexOptions.Compiled)
    Private ReadOnly ReCompacta As New Regex("^\s*(\d{4})(\d{2})(\d{2})(?:\s+(.*))?$", RegexOptions.Compiled)
    Private ReadOnly ReHora As New Regex("^\s*(\d{1,2})(?::(\d{1,2}))?(?::(\d{1,2}))?(?:[.:](\d{1,7}))?\s*([AaPp][Mm])?\s*$", RegexOptions.Compiled)

    ' Reads a date string the way SQL Server does under SET DATEFORMAT formato (mdy, dmy, ymd, ...).
    Public Function ParsearFecha(s As String, formato As String) As DateTime?
        If s Is Nothing Then Return Nothing
        s = s.Trim()
        If s = "" Then Return FechaBase
        If formato = "" OrElse formato Is Nothing Then formato = "mdy"
        Dim y, mo, d As Integer
        Dim resto As String = Nothing
        Dim m = ReCompacta.Match(s)
        If m.Success Then
            y = CInt(m.Groups(1).Value) : mo = CInt(m.Groups(2).Value) : d = CInt(m.Groups(3).Value) : resto = m.Groups(4).Value
        Else
            m = ReFecha.Match(s)
            If m.Success Then
                Dim p1 = m.Groups(1).Value, p2 = CInt(m.Groups(3).Value), p3 = m.Groups(4).Value
                resto = m.Groups(5).Value
                If p1.Length = 4 Then
                    y = CInt(p1)
                    If formato = "ydm" OrElse formato = "dmy" And Not s.Contains("T"c) Then d = p2 : mo = CInt(p3) Else mo = p2 : d = CInt(p3)
                Else
                    Dim a = CInt(p1), c = CInt(p3)
                    Select Case formato
                        Case "dmy" : d = a : mo = p2 : y = c
                        Case "ymd" : y = a : mo = p2 : d = c
                        Case "ydm" : y = a : d = p2 : mo = c
                        Case "myd" : mo = a : y = p2 : d = c
                        Case "dym" : d = a : y = p2 : mo = c
                        Case Else : mo = a : d = p2 : y = c
                    End Select
                    If y < 100 Then y += If(y < 50, 2000, 1900)
                End If
            Else
                m = ReHora.Match(s)
                If m.Success AndAlso s.Contains(":"c) Then
                    y = 1900 : mo = 1 : d = 1 : resto = s
                Else
                    Dim r As DateTime
                    If DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.AllowWhiteSpaces, r) Then Return r
                    Return Nothing
                End If
            End If
        End If
        ' Years from 1 to 1752 pass this check, so a string with such a year becomes a datetime
        ' here. SQL Server's datetime rejects years before 1753 with an out-of-range error.
        If mo < 1 OrElse mo > 12 OrElse d < 1 OrElse y < 1 OrElse y > 9999 OrElse d > DateTime.DaysInMonth(y, mo) Then Return Nothing
        Dim f As New DateTime(y, mo, d)
        If Not String.IsNullOrWhiteSpace(resto) Then
            Dim h = ReHora.Match(resto.Replace("Z", ""))
            If Not h.Success Then Return Nothing
            Dim hh = CInt(h.Groups(1).Value)
            Dim mi = If(h.Groups(2).Success, CInt(h.Groups(2).Value), 0)
            Dim ss = If(h.Groups(3).Success, CInt(h.Groups(3).Value), 0)
            ' Only the first three fraction digits are kept. datetime2 and time therefore lose the
            ' digits past the millisecond that SQL Server keeps to seven places. datetime keeps
            ' whole milliseconds here, not SQL Server's steps of .000, .003 and .007 seconds.
            Dim ms = If(h.Groups(4).Success, CInt((h.Groups(4).Value & "000").Substring(0, 3)), 0)
            If h.Groups(5).Success Then
                Dim pm = h.Groups(5).Value.ToUpperInvariant() = "PM"
                If hh = 12 Then hh = 0
                If pm Then hh += 12
            End If
            If hh > 23 OrElse mi > 59 OrElse ss > 59 Then Return Nothing
            f = f.AddHours(hh).AddMinutes(mi).AddSeconds(ss).AddMilliseconds(ms)
        End If
        Return f
    End Function

    ' A date as CONVERT(varchar, d, estilo) writes it.
    Public Function FechaATexto(d As DateTime, estilo As Integer) As String
        Dim f As String = Nothing
        Select Case estilo
            Case 1 : f = "MM/dd/yy"
            Case 101 : f = "MM/dd/yyyy"
            Case 2 : f = "yy.MM.dd"
            Case 102 : f = "yyyy.MM.dd"
            Case 3 : f = "dd/MM/yy"
            Case 103 : f = "dd/MM/yyyy"
            Case 4 : f = "dd.MM.yy"
            Case 104 : f = "dd.MM.yyyy"
            Case 5 : f = "dd-MM-yy"
            Case 105 : f = "dd-MM-yyyy"
            Case 8, 108, 24 : f = "HH:mm:ss"
            Case 10 : f = "MM-dd-yy"
            Case 110 : f = "MM-dd-yyyy"
            Case 11 : f = "yy/MM/dd"
            Case 111 : f = "yyyy/MM/dd"
            Case 12 : f = "yyMMdd"
            Case 112 : f = "yyyyMMdd"
            Case 20, 120 : f = "yyyy-MM-dd HH:mm:ss"
            Case 21, 121, 25 : f = FormatoFecha
            Case 23 : f = "yyyy-MM-dd"
            ' Styles 126 and 127 always write the .fff fraction here. SQL Server leaves the
            ' fraction out when the milliseconds are zero.
            Case 126, 127 : f = "yyyy-MM-ddTHH:mm:ss.fff"
        End Select
        ' Any style not listed, such as 9, 13, 14, 109, 113 or 114, falls through to the style 0
        ' layout below. SQL Server gives each of these styles its own layout.
        If f IsNot Nothing Then Return d.ToString(f, Inv)
        Dim h = d.Hour Mod 12
        If h = 0 Then h = 12
        Return d.ToString("MMM", Inv) & " " & d.Day.ToString().PadLeft(2) & " " & d.Year & " " & h.ToString().PadLeft(2) & ":" & d.ToString("mm", Inv) & If(d.Hour < 12, "AM", "PM")
    End Function

    ' Any value as text, the way CAST(v AS varchar) writes it for a value of type origen.
    Public Function ATexto(v As Object, origen As TipoSql, Optional estilo As Integer = -1) As String
        If TypeOf v Is String Then
            If origen IsNot Nothing AndAlso origen.EsFecha Then
                Dim d = ParsearFecha(CStr(v), "ymd")
                If d.HasValue Then
                    If origen.Nombre = "date" AndAlso estilo < 0 Then Return d.Value.ToString("yyyy-MM-dd", Inv)
                    Return FechaATexto(d.Value, estilo)
                End If
            End If
            Return CStr(v)
        End If
        If TypeOf v Is Long Then Return CLng(v).ToString(Inv)
        If TypeOf v Is Double Then
            Dim d = CDbl(v)
            If origen IsNot Nothing AndAlso origen.EsDecimal Then
                Dim s = origen.EscalaDec()
                Return Math.Round(CDec(d), s, MidpointRounding.AwayFromZero).ToString("F" & s, Inv)
            End If
            If origen IsNot Nothing AndAlso origen.EsEntero Then Return CLng(d).ToString(Inv)
            Return d.ToString("0.##############", Inv)
        End If
        If TypeOf v Is Byte() Then Return Encoding.Latin1.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    ' Converts a SQLite value of type origen into the SQLite value of type destino (CAST/CONVERT and
    ' the implicit conversions). estricto: storing into a column, where a too-long string fails.
    Public Function Convertir(v As Object, origen As TipoSql, destino As TipoSql, estilo As Integer, formatoFecha As String, estricto As Boolean) As Object
        If EsNulo(v) Then Return DBNull.Value
        If destino Is Nothing OrElse Not destino.EsConocido Then Return v
        If origen Is Nothing Then origen = TipoSql.Desconocido
        If destino.EsTexto Then
            Dim s = ATexto(v, origen, estilo)
            ' Here a whole-number source that is too long throws 8115, and decimal, money or float
            ' sources become asterisks. SQL Server does the reverse for char and varchar targets:
            ' it writes '*' for int, smallint and tinyint, and raises an overflow error for
            ' decimal, money, float and real.
            If origen.EsNumero AndAlso destino.Longitud > 0 AndAlso s.Length > destino.Longitud Then
                If origen.EsEntero Then Throw New ErrorTsql(8115, "Arithmetic overflow error converting expression to data type " & destino.Nombre & ".")
                Return New String("*"c, destino.Longitud)
            End If
            If destino.Longitud > 0 Then
                If destino.Nombre = "char" OrElse destino.Nombre = "nchar" Then s = s.PadRight(destino.Longitud)
                If s.Length > destino.Longitud Then
                    If estricto AndAlso s.TrimEnd(" "c).Length > destino.Longitud Then Throw New ErrorTsql(8152, "String or binary data would be truncated.")
                    s = s.Substring(0, destino.Longitud)
                End If
            End If
            Return s
        End If
        If destino.EsEntero Then
            Dim n As Long
            If TypeOf v Is String AndAlso origen.EsFecha Then
                n = CLng(Math.Round((AFecha(v, "ymd") - FechaBase).TotalDays))
            ElseIf TypeOf v Is String AndAlso destino.Nombre = "bit" Then
                Dim s = CStr(v).Trim()
                If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return 1L
                If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return 0L
                n = CLng(Math.Truncate(ADoble(v)))
            ElseIf TypeOf v Is String Then
                Dim r As Long
                Dim s = CStr(v).Trim()
                If s = "" Then Return 0L
                If Not Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, r) Then
                    Throw New ErrorTsql(245, "Conversion failed when converting the " & If(origen.EsConocido, origen.Nombre, "varchar") & " value '" & CStr(v) & "' to data type " & destino.Nombre & ".")
                End If
                n = r
            ElseIf TypeOf v Is Byte() Then
                n = 0
                For Each b In CType(v, Byte())
                    n = n * 256 + b
                Next
            Else
                n = ANumeroLargo(v)
            End If
            If destino.Nombre = "bit" Then Return If(n <> 0, 1L, 0L)
            If destino.Nombre = "int" AndAlso (n > Integer.MaxValue OrElse n < Integer.MinValue) Then Throw New ErrorTsql(8115, "Arithmetic overflow error converting expression to data type int.")
            If destino.Nombre = "smallint" AndAlso (n > Short.MaxValue OrElse n < Short.MinValue) Then Throw New ErrorTsql(220, "Arithmetic overflow error for data type smallint, value = " & n & ".")
            If destino.Nombre = "tinyint" AndAlso (n > 255 OrElse n < 0) Then Throw New ErrorTsql(220, "Arithmetic overflow error for data type tinyint, value = " & n & ".")
            Return n
        End If
        If destino.EsDecimal Then
            Dim d As Decimal
            If TypeOf v Is String AndAlso origen.EsFecha Then
                d = CDec((AFecha(v, "ymd") - FechaBase).TotalDays)
            Else
                d = ADecimal(v)
            End If
            ' The result goes back to storage as a Double, so digits beyond a double's roughly 15
            ' to 17 significant digits are lost. SQL Server keeps decimal and money values exact.
            Return CDbl(Math.Round(d, Math.Min(destino.EscalaDec(), 28), MidpointRounding.AwayFromZero))
        End If
        If destino.EsFlotante Then
            If TypeOf v Is String AndAlso origen.EsFecha Then Return (AFecha(v, "ymd") - FechaBase).TotalDays
            Return ADoble(v)
        End If
        If destino.EsFecha Then
            Dim f As DateTime
            If TypeOf v Is String AndAlso origen.EsFecha Then
                f = AFecha(v, "ymd")
            ElseIf TypeOf v Is String AndAlso estilo > 0 Then
                f = FechaConEstilo(CStr(v), estilo, formatoFecha)
            Else
                f = AFecha(v, formatoFecha)
            End If
            If destino.Nombre = "date" Then f = f.Date
            If destino.Nombre = "smalldatetime" Then f = f.AddSeconds(If(f.Second >= 30, 60 - f.Second, -f.Second)).AddMilliseconds(-f.Millisecond)
            Return TextoFecha(f)
        End If
        If destino.EsBinario Then
            If TypeOf v Is Byte() Then Return v
            If TypeOf v Is Long Then
                ' Every whole-number value becomes 4 big-endian bytes, whatever its source type.
                ' SQL Server gives 8 bytes for bigint, 2 for smallint and 1 for tinyint, and a
                ' bigint outside the int range overflows in CInt here.
                Dim b = BitConverter.GetBytes(CInt(CLng(v)))
                Array.Reverse(b)
                Return b
            End If
            ' Text is turned into Latin1 bytes, one byte per character. SQL Server turns nchar and
            ' nvarchar into two bytes per character in UTF-16 little-endian order.
            Return Encoding.Latin1.GetBytes(ATexto(v, origen))
        End If
        If destino.Nombre = "uniqueidentifier" Then
            Dim g As Guid
            If Not Guid.TryParse(v.ToString(), g) Then Throw New ErrorTsql(8169, "Conversion failed when converting from a character string to uniqueidentifier.")
            Return g.ToString().ToUpperInvariant()
        End If
        Return v
    End Function

    Private Function FechaConEstilo(s As String, estilo As Integer, formatoFecha As String) As DateTime
        Select Case estilo Mod 100
            Case 1, 10 : formatoFecha = "mdy"
            Case 3, 4, 5 : formatoFecha = "dmy"
            Case 2, 11, 12, 20, 21, 23, 26, 27 : formatoFecha = "ymd"
        End Select
        Return AFecha(s, formatoFecha)
    End Function

    ' The SQL text of a constant SQLite value.
    Public Function LiteralSqlite(v As Object) As String
        If EsNulo(v) Then Return "NULL"
        If TypeOf v Is Long Then Return CLng(v).ToString(Inv)
        If TypeOf v Is Double Then
            Dim s = CDbl(v).ToString("R", Inv)
            If Not s.Contains("."c) AndAlso Not s.Contains("E"c) Then s &= ".0"
            Return s
        End If
        If TypeOf v Is Byte() Then Return "X'" & Convert.ToHexString(CType(v, Byte())) & "'"
        Return "'" & v.ToString().Replace("'", "''") & "'"
    End Function

    ' T-SQL's collation: case-insensitive, accent-sensitive, trailing spaces ignored.
    Public Function CompararTexto(a As String, b As String) As Integer
        Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), Inv, CompareOptions.IgnoreCase Or CompareOptions.IgnoreWidth Or CompareOptions.IgnoreKanaType)
    End Function
End Module
