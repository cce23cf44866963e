' Part of the stand-in for Microsoft SQL Server (see the README): the TDS data types, read from
' the TYPE_INFO and values of RPC parameters and written as COLMETADATA, ROW and RETURNVALUE.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Numerics
Imports System.Text

''' <summary>
''' Maps TDS type codes to and from .NET values: Leer and LeerValor decode RPC parameters,
''' DesdeColumna picks a wire type for a result column from its declared type or its values, and
''' EscribirInfo and EscribirValor write it; unlike SQL Server, several types are narrowed on the
''' way out.
''' </summary>
Public Class TipoTds
    Public Const INTN As Byte = &H26, BITN As Byte = &H68, DECIMALN As Byte = &H6A, NUMERICN As Byte = &H6C
    Public Const FLTN As Byte = &H6D, MONEYN As Byte = &H6E, DATETIMN As Byte = &H6F, GUIDN As Byte = &H24
    Public Const FECHA As Byte = &H28, HORA As Byte = &H29, FECHAHORA2 As Byte = &H2A, FECHAHORAOFS As Byte = &H2B
    Public Const BIGVARBIN As Byte = &HA5, BIGVARCHR As Byte = &HA7, BIGBINARY As Byte = &HAD, BIGCHAR As Byte = &HAF
    Public Const NVARCHAR As Byte = &HE7, NCHAR As Byte = &HEF, TEXTO As Byte = &H23, NTEXTO As Byte = &H63, IMAGEN As Byte = &H22

    Public Codigo As Byte       ' the nullable TDS type (fixed types are turned into INTN, FLTN, ...)
    Public Fijo As Boolean      ' the value was sent as a fixed-length type, with no length byte
    Public Longitud As Integer  ' length in bytes; -1 for a MAX type (PLP)
    Public Precision As Byte
    Public Escala As Byte

    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ''' <summary>
    ''' All single-byte text is read and written in code page 1252, whereas SQL Server uses the code
    ''' page of each column's collation.
    ''' </summary>
    Public Shared ReadOnly Ansi As Encoding = CrearAnsi()
    Private Shared ReadOnly Base1900 As New Date(1900, 1, 1)
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Private Shared Function CrearAnsi() As Encoding
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Return Encoding.GetEncoding(1252)
    End Function

    Private Sub New(codigo As Byte, longitud As Integer)
        Me.Codigo = codigo : Me.Longitud = longitud
    End Sub

    ' ---- reading what the client sends ----

    Public Shared Function Leer(r As BinaryReader) As TipoTds
        Dim c = r.ReadByte()
        Select Case c
            Case &H30 : Return New TipoTds(INTN, 1) With {.Fijo = True}
            Case &H34 : Return New TipoTds(INTN, 2) With {.Fijo = True}
            Case &H38 : Return New TipoTds(INTN, 4) With {.Fijo = True}
            Case &H7F : Return New TipoTds(INTN, 8) With {.Fijo = True}
            Case &H32 : Return New TipoTds(BITN, 1) With {.Fijo = True}
            Case &H3B : Return New TipoTds(FLTN, 4) With {.Fijo = True}
            Case &H3E : Return New TipoTds(FLTN, 8) With {.Fijo = True}
            Case &H7A : Return New TipoTds(MONEYN, 4) With {.Fijo = True}
            Case &H3C : Return New TipoTds(MONEYN, 8) With {.Fijo = True}
            Case &H3A : Return New TipoTds(DATETIMN, 4) With {.Fijo = True}
            Case &H3D : Return New TipoTds(DATETIMN, 8) With {.Fijo = True}
            Case &H1F : Return New TipoTds(INTN, 0) With {.Fijo = True}
            Case INTN, BITN, FLTN, MONEYN, DATETIMN, GUIDN : Return New TipoTds(c, r.ReadByte())
            Case DECIMALN, NUMERICN, &H37, &H3F
                Dim t As New TipoTds(If(c = NUMERICN OrElse c = &H3F, NUMERICN, DECIMALN), r.ReadByte())
                t.Precision = r.ReadByte() : t.Escala = r.ReadByte()
                Return t
            Case FECHA : Return New TipoTds(c, 3)
            Case HORA, FECHAHORA2, FECHAHORAOFS : Return New TipoTds(c, 0) With {.Escala = r.ReadByte()}
            Case BIGVARBIN, BIGBINARY, BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR
                Dim n As Integer = r.ReadUInt16()
                Dim t As New TipoTds(c, If(n = &HFFFF, -1, n))
                If c <> BIGVARBIN AndAlso c <> BIGBINARY Then r.ReadBytes(5)
                Return t
            Case TEXTO, NTEXTO, IMAGEN
                Dim t As New TipoTds(c, r.ReadInt32())
                If c <> IMAGEN Then r.ReadBytes(5)
                Return t
        End Select
        ' Any other type token, such as xml, sql_variant, a user-defined type or a table-valued
        ' parameter, throws here, while SQL Server accepts them.
        Throw New NotSupportedException("Tipo TDS no admitido: 0x" & c.ToString("X2"))
    End Function

    Public Function LeerValor(r As BinaryReader) As Object
        Dim b As Byte()
        Select Case Codigo
            Case TEXTO, NTEXTO, IMAGEN
                Dim n = r.ReadInt32()
                If n = -1 Then Return DBNull.Value
                b = r.ReadBytes(n)
            Case BIGVARBIN, BIGBINARY, BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR
                If Longitud = -1 Then
                    b = LeerPlp(r)
                Else
                    Dim n As Integer = r.ReadUInt16()
                    b = If(n = &HFFFF, Nothing, r.ReadBytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
            Case Else
                Dim n As Integer = If(Fijo, Longitud, r.ReadByte())
                If n = 0 Then Return DBNull.Value
                b = r.ReadBytes(n)
        End Select
        Return Decodificar(b)
    End Function

    Private Shared Function LeerPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Exit Do
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function

    Private Function Decodificar(b As Byte()) As Object
        Select Case Codigo
            Case INTN
                Select Case b.Length
                    Case 1 : Return b(0)
                    Case 2 : Return BitConverter.ToInt16(b, 0)
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case BITN : Return b(0) <> 0
            Case FLTN : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case MONEYN
                If b.Length = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case DATETIMN
                If b.Length = 4 Then Return Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
            Case GUIDN : Return New Guid(b)
            Case DECIMALN, NUMERICN
                Dim magnitud(12) As Byte
                Array.Copy(b, 1, magnitud, 0, Math.Min(12, b.Length - 1))
                Dim d As New Decimal(BitConverter.ToInt32(magnitud, 0), BitConverter.ToInt32(magnitud, 4),
                                     BitConverter.ToInt32(magnitud, 8), b(0) = 0, Escala)
                Return d
            Case FECHA : Return Date.MinValue.AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
            Case HORA : Return New TimeSpan(Unidades(b, 0, b.Length))
            Case FECHAHORA2, FECHAHORAOFS
                Dim lh = b.Length - If(Codigo = FECHAHORA2, 3, 5)
                Dim d = Date.MinValue.AddDays(b(lh) Or (CInt(b(lh + 1)) << 8) Or (CInt(b(lh + 2)) << 16)).AddTicks(Unidades(b, 0, lh))
                ' The offset is added to the time and then dropped, so a datetimeoffset parameter
                ' arrives as a plain Date in the sender's clock time, while SQL Server keeps the
                ' offset.
                If Codigo = FECHAHORAOFS Then d = d.AddMinutes(BitConverter.ToInt16(b, lh + 3))
                Return d
            Case BIGVARCHR, BIGCHAR, TEXTO : Return Ansi.GetString(b)
            Case NVARCHAR, NCHAR, NTEXTO : Return Encoding.Unicode.GetString(b)
        End Select
        Return b
    End Function

    ' A time of day in units of 10^-Escala seconds, as 100 ns ticks.
    Private Function Unidades(b As Byte(), desde As Integer, n As Integer) As Long
        Dim v As Long = 0
        For i = n - 1 To 0 Step -1
            v = (v << 8) Or b(desde + i)
        Next
        For i = Escala To 6
            v *= 10
        Next
        Return v
    End Function

    ' The type as a T-SQL declaration, for the parameters of an EXEC.
    Public Function TextoDeclarado() As String
        Dim n = If(Longitud = -1, "max", Longitud.ToString())
        Select Case Codigo
            Case INTN : Return If(Longitud = 1, "tinyint", If(Longitud = 2, "smallint", If(Longitud = 8, "bigint", "int")))
            Case BITN : Return "bit"
            Case DECIMALN, NUMERICN : Return "decimal(" & Precision & "," & Escala & ")"
            Case FLTN : Return If(Longitud = 4, "real", "float")
            Case MONEYN : Return If(Longitud = 4, "smallmoney", "money")
            Case DATETIMN : Return If(Longitud = 4, "smalldatetime", "datetime")
            Case GUIDN : Return "uniqueidentifier"
            Case FECHA : Return "date"
            Case HORA : Return "time"
            Case FECHAHORA2 : Return "datetime2"
            Case FECHAHORAOFS : Return "datetimeoffset"
            Case BIGVARCHR : Return "varchar(" & n & ")"
            Case BIGCHAR : Return "char(" & n & ")"
            Case NVARCHAR : Return "nvarchar(" & If(Longitud = -1, "max", (Longitud \ 2).ToString()) & ")"
            Case NCHAR : Return "nchar(" & Longitud \ 2 & ")"
            Case BIGVARBIN : Return "varbinary(" & n & ")"
            Case BIGBINARY : Return "binary(" & n & ")"
            Case TEXTO : Return "text"
            Case NTEXTO : Return "ntext"
        End Select
        Return "image"
    End Function

    ' ---- the type of a result column ----

    Public Shared Function DesdeColumna(c As ColumnaSql, filas As List(Of Object()), indice As Integer) As TipoTds
        Dim tipo = If(c.Tipo, "").Trim().ToLowerInvariant()
        ' A sql_variant column is sent as the type of its first non-null value, or as int when
        ' every value is null, rather than as sql_variant as SQL Server sends it.
        If tipo = "" OrElse tipo = "sql_variant" Then tipo = TipoDeValores(filas, indice)
        Select Case tipo
            Case "int" : Return New TipoTds(INTN, 4)
            Case "bigint" : Return New TipoTds(INTN, 8)
            Case "smallint" : Return New TipoTds(INTN, 2)
            Case "tinyint" : Return New TipoTds(INTN, 1)
            Case "bit" : Return New TipoTds(BITN, 1)
            Case "money" : Return New TipoTds(MONEYN, 8)
            Case "smallmoney" : Return New TipoTds(MONEYN, 4)
            Case "float" : Return New TipoTds(FLTN, 8)
            Case "real" : Return New TipoTds(FLTN, 4)
            ' datetime2 and datetimeoffset columns go out as 8-byte datetime, losing precision
            ' finer than about 3 ms and any offset, where SQL Server sends them in their own
            ' types.
            Case "datetime", "datetime2", "datetimeoffset" : Return New TipoTds(DATETIMN, 8)
            Case "smalldatetime" : Return New TipoTds(DATETIMN, 4)
            Case "date" : Return New TipoTds(FECHA, 3)
            ' A time column always gets scale 7 here rather than its declared scale.
            Case "time" : Return New TipoTds(HORA, 0) With {.Escala = 7}
            Case "uniqueidentifier" : Return New TipoTds(GUIDN, 16)
            Case "text" : Return New TipoTds(TEXTO, Integer.MaxValue)
            Case "ntext" : Return New TipoTds(NTEXTO, Integer.MaxValue - 1)
            Case "image" : Return New TipoTds(IMAGEN, Integer.MaxValue)
            Case "decimal", "numeric"
                Dim t As New TipoTds(If(tipo = "numeric", NUMERICN, DECIMALN), 17)
                Dim p = c.Precision, s = c.Escala
                If p <= 0 Then
                    p = 38 : s = 0
                    For Each f In filas
                        If TypeOf f(indice) Is Decimal Then s = Math.Max(s, (Decimal.GetBits(CDec(f(indice)))(3) >> 16) And &HFF)
                    Next
                End If
                t.Precision = CByte(Math.Min(38, Math.Max(p, s)))
                t.Escala = CByte(Math.Min(s, 28))
                Return t
        End Select
        ' character and binary types
        Dim unicode = tipo.StartsWith("n")
        ' Types not listed above, such as xml, fall through to a character or binary type here,
        ' unlike SQL Server, which sends them with their own tokens.
        Dim binario = tipo.Contains("binary") OrElse tipo = "timestamp" OrElse tipo = "rowversion"
        Dim fijo = tipo = "char" OrElse tipo = "nchar" OrElse tipo = "binary"
        Dim largo = c.Longitud
        If largo = 0 OrElse largo < -1 Then
            largo = 1
            For Each f In filas
                Dim v = f(indice)
                If TypeOf v Is Byte() Then largo = Math.Max(largo, CType(v, Byte()).Length) Else If Not EsNulo(v) Then largo = Math.Max(largo, ATexto(v).Length)
            Next
        End If
        If largo <> -1 AndAlso unicode Then largo *= 2
        If largo > 8000 Then largo = -1
        If largo = -1 Then fijo = False
        Dim codigo = If(binario, If(fijo, BIGBINARY, BIGVARBIN), If(unicode, If(fijo, NCHAR, NVARCHAR), If(fijo, BIGCHAR, BIGVARCHR)))
        Return New TipoTds(codigo, largo)
    End Function

    Private Shared Function TipoDeValores(filas As List(Of Object()), indice As Integer) As String
        For Each f In filas
            Dim v = f(indice)
            If EsNulo(v) Then Continue For
            If TypeOf v Is Integer Then Return "int"
            If TypeOf v Is Long Then Return "bigint"
            If TypeOf v Is Short Then Return "smallint"
            If TypeOf v Is Byte Then Return "tinyint"
            If TypeOf v Is Boolean Then Return "bit"
            If TypeOf v Is Decimal Then Return "decimal"
            If TypeOf v Is Double Then Return "float"
            If TypeOf v Is Single Then Return "real"
            If TypeOf v Is Date Then Return "datetime"
            If TypeOf v Is Byte() Then Return "varbinary"
            If TypeOf v Is Guid Then Return "uniqueidentifier"
            Return "nvarchar"
        Next
        Return "int"
    End Function

    ' ---- writing ----

    Public Sub EscribirInfo(w As BinaryWriter, conTabla As Boolean)
        w.Write(Codigo)
        Select Case Codigo
            Case INTN, BITN, FLTN, MONEYN, DATETIMN, GUIDN : w.Write(CByte(Longitud))
            ' The length byte of decimal and numeric is always 17, while SQL Server sends the
            ' length that the precision needs.
            Case DECIMALN, NUMERICN : w.Write(CByte(17)) : w.Write(Precision) : w.Write(Escala)
            Case HORA, FECHAHORA2, FECHAHORAOFS : w.Write(Escala)
            Case BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR, BIGVARBIN, BIGBINARY
                w.Write(CUShort(If(Longitud = -1, &HFFFF, Longitud)))
                ' Every character column carries the one fixed collation, whatever the column's
                ' collation would be in SQL Server.
                If Codigo <> BIGVARBIN AndAlso Codigo <> BIGBINARY Then w.Write(Intercalacion)
            Case TEXTO, NTEXTO, IMAGEN
                w.Write(Longitud)
                If Codigo <> IMAGEN Then w.Write(Intercalacion)
                ' A text, ntext or image column names one fixed table, T, instead of the table it
                ' came from as in SQL Server.
                If conTabla Then w.Write(CByte(1)) : w.Write(CUShort(1)) : w.Write(Encoding.Unicode.GetBytes("T"))
        End Select
    End Sub

    Public Sub EscribirValor(w As BinaryWriter, v As Object)
        Dim nulo = EsNulo(v)
        Select Case Codigo
            Case BIGVARCHR, BIGCHAR, NVARCHAR, NCHAR, BIGVARBIN, BIGBINARY, TEXTO, NTEXTO, IMAGEN
                Dim b As Byte() = Nothing
                If Not nulo Then b = Bytes(v)
                If Codigo = TEXTO OrElse Codigo = NTEXTO OrElse Codigo = IMAGEN Then
                    If nulo Then w.Write(CByte(0)) : Return
                    ' The text pointer and timestamp are all zero bytes, whereas SQL Server sends
                    ' real ones.
                    w.Write(CByte(16)) : w.Write(New Byte(23) {}) : w.Write(b.Length) : w.Write(b)
                ElseIf Longitud = -1 Then
                    If nulo Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
                    w.Write(CULng(b.Length))
                    If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                    w.Write(0)
                Else
                    If nulo Then w.Write(CUShort(&HFFFF)) : Return
                    w.Write(CUShort(b.Length)) : w.Write(b)
                End If
                Return
        End Select
        If nulo Then w.Write(CByte(0)) : Return
        Select Case Codigo
            Case INTN
                w.Write(CByte(Longitud))
                Select Case Longitud
                    Case 1 : w.Write(Convert.ToByte(ANumero(v)))
                    Case 2 : w.Write(Convert.ToInt16(ANumero(v)))
                    Case 4 : w.Write(Convert.ToInt32(ANumero(v)))
                    Case 8 : w.Write(Convert.ToInt64(ANumero(v)))
                End Select
            Case BITN : w.Write(CByte(1)) : w.Write(CByte(If(ANumero(v) <> 0, 1, 0)))
            Case FLTN
                w.Write(CByte(Longitud))
                If Longitud = 4 Then w.Write(Convert.ToSingle(ADoble(v))) Else w.Write(ADoble(v))
            Case MONEYN
                Dim x = CLng(Math.Round(ANumero(v) * 10000D))
                w.Write(CByte(Longitud))
                If Longitud = 4 Then w.Write(CInt(x)) Else w.Write(CInt(x >> 32)) : w.Write(CUInt(x And &HFFFFFFFFL))
            Case DATETIMN
                Dim d = AFecha(v)
                Dim dias = (d.Date - Base1900).Days
                w.Write(CByte(Longitud))
                If Longitud = 4 Then
                    Dim minutos = CInt(Math.Round(d.TimeOfDay.TotalMinutes))
                    w.Write(CUShort(dias + minutos \ 1440)) : w.Write(CUShort(minutos Mod 1440))
                Else
                    Dim t = CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0))
                    If t >= 25920000 Then dias += 1 : t = 0
                    w.Write(dias) : w.Write(CUInt(t))
                End If
            Case FECHA : w.Write(CByte(3)) : EscribirDias(w, AFecha(v))
            Case HORA, FECHAHORA2, FECHAHORAOFS
                Dim ticks As Long, d As Date = Date.MinValue
                If TypeOf v Is TimeSpan Then ticks = CType(v, TimeSpan).Ticks Else d = AFecha(v) : ticks = d.TimeOfDay.Ticks
                For i = Escala To 6
                    ticks \= 10
                Next
                Dim lh = If(Escala <= 2, 3, If(Escala <= 4, 4, 5))
                w.Write(CByte(lh + If(Codigo = HORA, 0, If(Codigo = FECHAHORA2, 3, 5))))
                w.Write(BitConverter.GetBytes(ticks), 0, lh)
                If Codigo <> HORA Then EscribirDias(w, d)
                ' The offset is always written as zero, so an output datetimeoffset parameter is
                ' sent as its clock time with a zero offset, unlike SQL Server, which keeps it.
                If Codigo = FECHAHORAOFS Then w.Write(CShort(0))
            Case GUIDN
                w.Write(CByte(16))
                w.Write(If(TypeOf v Is Guid, CType(v, Guid), Guid.Parse(ATexto(v))).ToByteArray())
            Case DECIMALN, NUMERICN
                Dim d = Math.Round(ANumero(v), Math.Min(CInt(Escala), 28), MidpointRounding.AwayFromZero)
                Dim bits = Decimal.GetBits(d)
                Dim m = (New BigInteger(CUInt(bits(2))) << 64) + (New BigInteger(CUInt(bits(1))) << 32) + New BigInteger(CUInt(bits(0)))
                m *= BigInteger.Pow(10, Escala - ((bits(3) >> 16) And &HFF))
                Dim mb = m.ToByteArray()
                Dim usados = mb.Length
                Do While usados > 1 AndAlso mb(usados - 1) = 0
                    usados -= 1
                Loop
                Dim n = If(Precision <= 9, 4, If(Precision <= 19, 8, If(Precision <= 28, 12, 16)))
                Do While n < usados AndAlso n < 16
                    n += 4
                Loop
                Dim salida(n - 1) As Byte
                Array.Copy(mb, salida, Math.Min(n, mb.Length))
                w.Write(CByte(n + 1)) : w.Write(CByte(If(d < 0, 0, 1))) : w.Write(salida)
        End Select
    End Sub

    Private Shared Sub EscribirDias(w As BinaryWriter, d As Date)
        Dim dias = (d.Date - Date.MinValue).Days
        w.Write(CByte(dias And &HFF)) : w.Write(CByte((dias >> 8) And &HFF)) : w.Write(CByte((dias >> 16) And &HFF))
    End Sub

    ' The bytes of a character or binary value, padded for the fixed-length types.
    Private Function Bytes(v As Object) As Byte()
        If Codigo = BIGVARBIN OrElse Codigo = BIGBINARY OrElse Codigo = IMAGEN Then
            Dim b = If(TypeOf v Is Byte(), CType(v, Byte()), If(TypeOf v Is Guid, CType(v, Guid).ToByteArray(), Ansi.GetBytes(ATexto(v))))
            If Codigo = BIGBINARY AndAlso b.Length < Longitud Then ReDim Preserve b(Longitud - 1)
            Return b
        End If
        Dim s = If(TypeOf v Is Byte(), Ansi.GetString(CType(v, Byte())), ATexto(v))
        If Codigo = NCHAR Then s = s.PadRight(Longitud \ 2)
        If Codigo = BIGCHAR Then s = s.PadRight(Longitud)
        Return If(Codigo = NVARCHAR OrElse Codigo = NCHAR OrElse Codigo = NTEXTO, Encoding.Unicode.GetBytes(s), Ansi.GetBytes(s))
    End Function

    Public Shared Function EsNulo(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Private Shared Function ATexto(v As Object) As String
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        Return Convert.ToString(v, Inv)
    End Function

    Private Shared Function ANumero(v As Object) As Decimal
        If TypeOf v Is Boolean Then Return If(CBool(v), 1D, 0D)
        If TypeOf v Is String Then Return Decimal.Parse(CStr(v).Trim(), NumberStyles.Float, Inv)
        Return Convert.ToDecimal(v, Inv)
    End Function

    Private Shared Function ADoble(v As Object) As Double
        If TypeOf v Is Boolean Then Return If(CBool(v), 1.0, 0.0)
        If TypeOf v Is String Then Return Double.Parse(CStr(v).Trim(), NumberStyles.Float, Inv)
        Return Convert.ToDouble(v, Inv)
    End Function

    Private Shared Function AFecha(v As Object) As Date
        If TypeOf v Is Date Then Return CDate(v)
        If TypeOf v Is DateTimeOffset Then Return CType(v, DateTimeOffset).DateTime
        Return Date.Parse(ATexto(v), Inv)
    End Function
End Class
