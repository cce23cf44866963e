' Part of the stand-in for Microsoft SQL Server (see the README): the T-SQL built-in functions,
' the T-SQL collation and LIKE, registered in SQLite for the translated queries.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Partial Public Class Motor
    Friend Identidades As New List(Of ColumnaCat)   ' identity columns used by tsql_ident

    Private Sub F(nombre As String, fn As Func(Of Object(), Object), Optional deterministica As Boolean = True)
        Cn.CreateFunction(Of Object)(nombre,
            Function(args As Object())
                Dim antes = EnFuncion
                EnFuncion = True
                Try
                    Dim r = fn(args)
                    Return If(r, DBNull.Value)
                Catch ex As ErrorTsql
                    ErrorPendiente = ex
                    Throw
                Catch ex As ArgumentOutOfRangeException
                    ErrorPendiente = New ErrorTsql(517, "Adding a value to a 'datetime' column caused an overflow.")
                    Throw
                Catch ex As OverflowException
                    ErrorPendiente = New ErrorTsql(8115, "Arithmetic overflow error converting expression to data type numeric.")
                    Throw
                Finally
                    EnFuncion = antes
                End Try
            End Function, deterministica)
    End Sub

    Private Shared Function N(v As Object) As Boolean
        Return EsNulo(v)
    End Function
    Private Shared Function S(v As Object) As String
        Return ATexto(v, Nothing)
    End Function
    Private Shared Function Fch(v As Object) As DateTime
        Return AFecha(v, "ymd")
    End Function

    Private Sub RegistrarFunciones()
        Cn.CreateCollation("TSQL", Function(a As String, b As String) CompararTexto(a, b))
        Cn.CreateFunction(Of Object, Object, Object)("like", Function(p, t) Como(p, t, Nothing), True)
        Cn.CreateFunction(Of Object, Object, Object, Object)("like", Function(p, t, e) Como(p, t, e), True)
        F("tsql_conv", Function(a) Convertir(a(0), TipoSql.Parsear(CStr(a(1))), TipoSql.Parsear(CStr(a(2))), CInt(a(3)), CStr(a(4)), CLng(a(5)) <> 0))
        F("tsql_tryconv", Function(a)
                              Try
                                  Return Convertir(a(0), TipoSql.Parsear(CStr(a(1))), TipoSql.Parsear(CStr(a(2))), -1, CStr(a(3)), False)
                              Catch ex As ErrorTsql
                                  Return Nothing
                              End Try
                          End Function)
        F("tsql_div", Function(a)
                          If N(a(0)) OrElse N(a(1)) Then Return Nothing
                          If ADoble(a(1)) = 0 Then Throw New ErrorTsql(8134, "Divide by zero error encountered.")
                          If CLng(a(2)) = 1 Then Return ANumeroLargo(a(0)) \ ANumeroLargo(a(1))
                          Return ADoble(a(0)) / ADoble(a(1))
                      End Function)
        F("tsql_mod", Function(a)
                          If N(a(0)) OrElse N(a(1)) Then Return Nothing
                          If ADoble(a(1)) = 0 Then Throw New ErrorTsql(8134, "Divide by zero error encountered.")
                          If TypeOf a(0) Is Long AndAlso TypeOf a(1) Is Long Then Return CLng(a(0)) Mod CLng(a(1))
                          Dim x = ADoble(a(0)), y = ADoble(a(1))
                          Return x - Math.Truncate(x / y) * y
                      End Function)
        F("tsql_len", Function(a) If(N(a(0)), Nothing, CObj(CLng(S(a(0)).TrimEnd(" "c).Length))))
        F("tsql_right", Function(a)
                            If N(a(0)) OrElse N(a(1)) Then Return Nothing
                            ' A negative length is clamped to 0 here, so RIGHT returns an empty
                            ' string. SQL Server's RIGHT raises an invalid length error for a
                            ' negative length instead.
                            Dim t = S(a(0)), k = CInt(Math.Max(0, ANumeroLargo(a(1))))
                            Return If(k >= t.Length, t, t.Substring(t.Length - k))
                        End Function)
        F("tsql_upper", Function(a) If(N(a(0)), Nothing, S(a(0)).ToUpperInvariant()))
        F("tsql_lower", Function(a) If(N(a(0)), Nothing, S(a(0)).ToLowerInvariant()))
        F("tsql_reverse", Function(a) If(N(a(0)), Nothing, New String(S(a(0)).Reverse().ToArray())))
        F("tsql_replace", Function(a)
                              If N(a(0)) OrElse N(a(1)) OrElse N(a(2)) Then Return Nothing
                              Dim buscar = S(a(1))
                              If buscar = "" Then Return S(a(0))
                              Return S(a(0)).Replace(buscar, S(a(2)), StringComparison.OrdinalIgnoreCase)
                          End Function)
        F("tsql_replicate", Function(a)
                                If N(a(0)) OrElse N(a(1)) Then Return Nothing
                                Dim k = ANumeroLargo(a(1))
                                If k < 0 Then Return Nothing
                                ' The repeated text is never cut short in this stub. SQL Server
                                ' truncates REPLICATE of a string that is not a max type at 8000
                                ' bytes.
                                Return New StringBuilder().Insert(0, S(a(0)), CInt(k)).ToString()
                            End Function)
        F("tsql_charindex", Function(a)
                                If N(a(0)) OrElse N(a(1)) Then Return Nothing
                                Dim inicio = If(N(a(2)), 1, Math.Max(1, CInt(ANumeroLargo(a(2)))))
                                Dim t = S(a(1))
                                If inicio > t.Length Then Return 0L
                                Return CLng(t.IndexOf(S(a(0)), inicio - 1, StringComparison.OrdinalIgnoreCase) + 1)
                            End Function)
        F("tsql_patindex", Function(a)
                               If N(a(0)) OrElse N(a(1)) Then Return Nothing
                               Dim m = PatronLike(S(a(0)), Nothing, False).Match(S(a(1)))
                               Return If(m.Success, CLng(m.Index + 1), 0L)
                           End Function)
        F("tsql_concat", Function(a) String.Concat(a.Select(Function(x) If(N(x), "", S(x)))))
        F("tsql_str", Function(a)
                          If N(a(0)) Then Return Nothing
                          Dim largo = CInt(ANumeroLargo(a(1))), dec = CInt(Math.Min(16, ANumeroLargo(a(2))))
                          Dim t = Math.Round(ADecimal(a(0)), dec, MidpointRounding.AwayFromZero).ToString("F" & dec, Inv)
                          If t.Length > largo AndAlso dec > 0 Then
                              Dim cabe = Math.Max(0, dec - (t.Length - largo))
                              t = Math.Round(ADecimal(a(0)), cabe, MidpointRounding.AwayFromZero).ToString("F" & cabe, Inv)
                          End If
                          Return If(t.Length > largo, New String("*"c, largo), t.PadLeft(largo))
                      End Function)
        F("tsql_round", Function(a)
                            If N(a(0)) OrElse N(a(1)) Then Return Nothing
                            Dim k = CInt(ANumeroLargo(a(1)))
                            Dim trunc = Not N(a(2)) AndAlso ANumeroLargo(a(2)) <> 0
                            Dim d = ADecimal(a(0))
                            Dim f = CDec(Math.Pow(10, Math.Abs(k)))
                            Dim r As Decimal
                            If k >= 0 Then
                                r = If(trunc, Math.Truncate(d * f) / f, Math.Round(d, Math.Min(k, 28), MidpointRounding.AwayFromZero))
                            Else
                                r = If(trunc, Math.Truncate(d / f), Math.Round(d / f, MidpointRounding.AwayFromZero)) * f
                            End If
                            If TypeOf a(0) Is Long Then Return CLng(r)
                            Return CDbl(r)
                        End Function)
        F("tsql_floor", Function(a) If(N(a(0)), Nothing, If(TypeOf a(0) Is Long, a(0), CObj(Math.Floor(ADoble(a(0)))))))
        F("tsql_ceiling", Function(a) If(N(a(0)), Nothing, If(TypeOf a(0) Is Long, a(0), CObj(Math.Ceiling(ADoble(a(0)))))))
        F("tsql_power", Function(a)
                            If N(a(0)) OrElse N(a(1)) Then Return Nothing
                            Dim r = Math.Pow(ADoble(a(0)), ADoble(a(1)))
                            If TypeOf a(0) Is Long AndAlso TypeOf a(1) Is Long Then Return CLng(Math.Truncate(r))
                            Return r
                        End Function)
        F("tsql_getdate", Function(a) TextoFecha(If(a.Length > 0 AndAlso Not N(a(0)) AndAlso ANumeroLargo(a(0)) = 1, DateTime.UtcNow, DateTime.Now)), False)
        F("tsql_dateadd", Function(a)
                              If N(a(1)) OrElse N(a(2)) Then Return Nothing
                              Return TextoFecha(SumarFecha(CStr(a(0)), Fch(a(2)), ADoble(a(1))))
                          End Function)
        F("tsql_datediff", Function(a)
                               If N(a(1)) OrElse N(a(2)) Then Return Nothing
                               Return DiferenciaFechas(CStr(a(0)), Fch(a(1)), Fch(a(2)))
                           End Function)
        F("tsql_datepart", Function(a) If(N(a(1)), Nothing, CObj(ParteFecha(CStr(a(0)), Fch(a(1))))))
        F("tsql_datename", Function(a)
                               If N(a(1)) Then Return Nothing
                               Dim p = CStr(a(0)), d = Fch(a(1))
                               ' Month and weekday names always come out in English from the
                               ' invariant culture here. SQL Server's DATENAME follows the session
                               ' language.
                               If p = "month" OrElse p = "mm" OrElse p = "m" Then Return d.ToString("MMMM", Inv)
                               If p = "weekday" OrElse p = "dw" Then Return d.ToString("dddd", Inv)
                               Return ParteFecha(p, d).ToString(Inv)
                           End Function)
        F("tsql_fechamas", Function(a)
                               If N(a(0)) OrElse N(a(1)) Then Return Nothing
                               Dim d = Fch(a(0))
                               Select Case CLng(a(2))
                                   Case 1 : Return TextoFecha(d + (Fch(a(1)) - FechaBase))
                                   Case -1 : Return TextoFecha(FechaBase + (d - Fch(a(1))))
                                   Case -2 : Return TextoFecha(d.AddDays(-ADoble(a(1))))
                               End Select
                               Return TextoFecha(d.AddDays(ADoble(a(1))))
                           End Function)
        F("tsql_isnumeric", Function(a)
                                If N(a(0)) Then Return 0L
                                If TypeOf a(0) Is Long OrElse TypeOf a(0) Is Double Then Return 1L
                                Dim t = S(a(0)).Trim()
                                Dim d As Double
                                ' Only a leading $ is stripped, and a lone sign fails TryParse, so
                                ' text such as '-', '+' or '£1' gives 0 here. SQL Server's
                                ' ISNUMERIC returns 1 for a lone plus or minus and for other valid
                                ' currency symbols.
                                Return If(t <> "" AndAlso t <> "." AndAlso Double.TryParse(t.TrimStart("$"c), NumberStyles.Float Or NumberStyles.AllowThousands, Inv, d), 1L, 0L)
                            End Function)
        F("tsql_isdate", Function(a) If(Not N(a(0)) AndAlso TypeOf a(0) Is String AndAlso S(a(0)).Trim() <> "" AndAlso ParsearFecha(S(a(0)), CStr(a(1))).HasValue, 1L, 0L))
        F("tsql_newid", Function(a) Guid.NewGuid().ToString().ToUpperInvariant(), False)
        F("tsql_format", Function(a)
                             If N(a(0)) OrElse N(a(1)) Then Return Nothing
                             Dim cultura As CultureInfo
                             Try
                                 cultura = CultureInfo.GetCultureInfo(If(N(a(2)), "en-US", S(a(2))))
                             Catch
                                 Return Nothing
                             End Try
                             Dim t = TipoSql.Parsear(CStr(a(3)))
                             Try
                                 If t.EsFecha Then Return Fch(a(0)).ToString(S(a(1)), cultura)
                                 If TypeOf a(0) Is Long Then Return CLng(a(0)).ToString(S(a(1)), cultura)
                                 If t.EsDecimal Then Return ADecimal(a(0)).ToString(S(a(1)), cultura)
                                 Return ADoble(a(0)).ToString(S(a(1)), cultura)
                             Catch ex As FormatException
                                 Return Nothing
                             End Try
                         End Function)
        F("tsql_object_id", Function(a)
                                If N(a(0)) Then Return Nothing
                                Dim o = BuscarPorNombre(S(a(0)), CStr(a(2)))
                                If o Is Nothing Then Return Nothing
                                If Not N(a(1)) AndAlso Not String.Equals(o.Tipo, S(a(1)).Trim(), StringComparison.OrdinalIgnoreCase) Then Return Nothing
                                Return CLng(o.Id)
                            End Function, False)
        F("tsql_object_name", Function(a)
                                  If N(a(0)) Then Return Nothing
                                  Dim id = ANumeroLargo(a(0))
                                  Return Catalogo(CStr(a(1))).Objetos.Values.FirstOrDefault(Function(o) o.Id = id)?.Nombre
                              End Function, False)
        F("tsql_ident_current", Function(a)
                                    If N(a(0)) Then Return Nothing
                                    Dim o = BuscarPorNombre(S(a(0)), CStr(a(1)))
                                    Dim c = o?.ColumnaIdentidad()
                                    If c Is Nothing Then Return Nothing
                                    Return CDbl(If(c.Actual, c.Semilla))
                                End Function, False)
        F("tsql_ident", Function(a)
                            Dim c = Identidades(CInt(a(0)))
                            c.Actual = If(c.Actual.HasValue, c.Actual.Value + c.Incremento, c.Semilla)
                            Return c.Actual.Value
                        End Function, False)
        F("tsql_var", Function(a)
                          Dim v = SesionActual.VarsFuncion(CInt(a(0)))
                          Return ASqlite(v.Valor, v.Tipo)
                      End Function, False)
        F("tsql_asignar", Function(a)
                              Dim v = SesionActual.VarsFuncion(CInt(a(0)))
                              v.Valor = DeSqlite(a(1), v.Tipo)
                              Return a(1)
                          End Function, False)
    End Sub

    ' An object named 'name', 'dbo.name' or 'db.dbo.name', as OBJECT_ID reads it.
    Friend Function BuscarPorNombre(nombre As String, bd As String) As ObjetoCat
        Dim partes = nombre.Split("."c).Select(Function(x) x.Trim().Trim("["c, "]"c)).ToArray()
        If partes.Length >= 3 AndAlso partes(0) <> "" Then bd = partes(0)
        If Not Bases.ContainsKey(bd) Then Return Nothing
        Return Catalogo(bd).Buscar(partes.Last())
    End Function

    Private Shared ReadOnly Patrones As New Dictionary(Of String, Regex)

    Private Shared Function PatronLike(p As String, escape As String, anclado As Boolean) As Regex
        Dim clave = If(anclado, "^", "") & If(escape, "") & ChrW(0) & p
        Dim r As Regex = Nothing
        SyncLock Patrones
            If Patrones.TryGetValue(clave, r) Then Return r
        End SyncLock
        Dim sb As New StringBuilder(If(anclado, "^", ""))
        Dim i = 0
        While i < p.Length
            Dim c = p(i)
            If escape IsNot Nothing AndAlso escape.Length > 0 AndAlso c = escape(0) AndAlso i + 1 < p.Length Then
                sb.Append(Regex.Escape(p(i + 1).ToString()))
                i += 2
                Continue While
            End If
            Select Case c
                Case "%"c : sb.Append(".*")
                Case "_"c : sb.Append(".")
                Case "["c
                    Dim fin = p.IndexOf("]"c, i + 1)
                    If fin < 0 Then
                        sb.Append("\[")
                    Else
                        Dim dentro = p.Substring(i + 1, fin - i - 1)
                        Dim neg = dentro.StartsWith("^")
                        If neg Then dentro = dentro.Substring(1)
                        sb.Append("[").Append(If(neg, "^", "")).Append(dentro.Replace("\", "\\").Replace("[", "\[")).Append("]")
                        i = fin
                    End If
                Case Else : sb.Append(Regex.Escape(c.ToString()))
            End Select
            i += 1
        End While
        If anclado Then sb.Append("$")
        r = New Regex(sb.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
        SyncLock Patrones
            If Patrones.Count > 2000 Then Patrones.Clear()
            Patrones(clave) = r
        End SyncLock
        Return r
    End Function

    ' T-SQL LIKE: %, _, [a-z], [^a], case-insensitive, trailing spaces of the value ignored.
    Private Shared Function Como(p As Object, t As Object, e As Object) As Object
        If N(p) OrElse N(t) Then Return DBNull.Value
        Dim patron = S(p)
        Dim valor = S(t)
        If Not patron.EndsWith(" ") Then valor = valor.TrimEnd(" "c)
        Return If(PatronLike(patron, If(N(e), Nothing, S(e)), True).IsMatch(valor), 1L, 0L)
    End Function

    Private Shared Function Parte(p As String) As String
        Select Case p
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "dayofyear", "dy", "y" : Return "dayofyear"
            Case "day", "dd", "d" : Return "day"
            Case "week", "wk", "ww" : Return "week"
            Case "weekday", "dw", "w" : Return "weekday"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
            Case "millisecond", "ms" : Return "millisecond"
        End Select
        ' SQL Server's DATEPART also accepts iso_week, microsecond, nanosecond and tzoffset and
        ' their abbreviations. In this stub they reach this line and fail with error 155.
        Throw New ErrorTsql(155, "'" & p & "' is not a recognized datepart option.")
    End Function

    Private Shared Function SumarFecha(p As String, d As DateTime, n As Double) As DateTime
        Dim k = CInt(Math.Truncate(n))
        Select Case Parte(p)
            Case "year" : Return d.AddYears(k)
            Case "quarter" : Return d.AddMonths(3 * k)
            Case "month" : Return d.AddMonths(k)
            Case "week" : Return d.AddDays(7 * k)
            Case "hour" : Return d.AddHours(k)
            Case "minute" : Return d.AddMinutes(k)
            Case "second" : Return d.AddSeconds(k)
            Case "millisecond" : Return d.AddMilliseconds(k)
        End Select
        Return d.AddDays(k)
    End Function

    Private Shared Function DiferenciaFechas(p As String, a As DateTime, b As DateTime) As Long
        Select Case Parte(p)
            Case "year" : Return b.Year - a.Year
            Case "quarter" : Return (b.Year - a.Year) * 4 + (b.Month - 1) \ 3 - (a.Month - 1) \ 3
            Case "month" : Return (b.Year - a.Year) * 12 + b.Month - a.Month
            Case "week" : Return CLng((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays) \ 7
            Case "hour" : Return CLng((Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)).TotalHours)
            Case "minute" : Return CLng((Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)).TotalMinutes)
            Case "second" : Return CLng((Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)).TotalSeconds)
            Case "millisecond" : Return CLng((b - a).TotalMilliseconds)
        End Select
        Return CLng((b.Date - a.Date).TotalDays)
    End Function
    Private Shared Function Trunc(d As DateTime, ticks As Long) As DateTime
        Return New DateTime(d.Ticks - d.Ticks Mod ticks)
    End Function

    Private Shared Function ParteFecha(p As String, d As DateTime) As Long
        Select Case Parte(p)
            Case "year" : Return d.Year
            Case "quarter" : Return (d.Month - 1) \ 3 + 1
            Case "month" : Return d.Month
            Case "dayofyear" : Return d.DayOfYear
            ' Weeks and weekdays are always counted from Sunday here, since DayOfWeek gives Sunday
            ' as 0. SQL Server's DATEPART week and weekday follow SET DATEFIRST, so the two agree
            ' only while DATEFIRST is 7, the us_english default.
            Case "week" : Return (d.DayOfYear + CInt(New DateTime(d.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1
            Case "weekday" : Return CInt(d.DayOfWeek) + 1
            Case "hour" : Return d.Hour
            Case "minute" : Return d.Minute
            Case "second" : Return d.Second
            Case "millisecond" : Return d.Millisecond
        End Select
        Return d.Day
    End Function
End Class
