' Stand-in for Microsoft SQL Server (see the README): the contract between the TDS endpoint
' (Tds*.vb) and the T-SQL engine (Motor*.vb). The endpoint turns what the client sends into calls
' of Sesion.Ejecutar and writes each Resultado back as TDS tokens, in order.
Imports System.Collections.Generic

Public Enum TipoResultado
    Filas          ' a result set: Columnas and Filas (then a DONE with the row count)
    Cuenta         ' a statement that changed rows: FilasAfectadas (DONE with COUNT)
    Fin            ' a statement that returns nothing and counts nothing (DONE)
    ErrorSql       ' an ERROR token: Numero, Severidad, Estado, Mensaje, Linea
    Mensaje        ' an INFO token (PRINT, "Changed database context to ...")
    CambioBaseDatos ' an ENVCHANGE of the database: BaseDatos
End Enum

' A column as the result set declares it. Tipo is the SQL Server type name in lower case:
' int, bigint, smallint, tinyint, bit, decimal, numeric, money, float, real, datetime, date,
' smalldatetime, char, varchar, nchar, nvarchar, text, ntext, image, varbinary, binary,
' uniqueidentifier. Longitud is the declared length (-1 for MAX); Precision and Escala for decimal.
Public Class ColumnaSql
    Public Nombre As String
    Public Tipo As String
    Public Longitud As Integer
    Public Precision As Integer
    Public Escala As Integer
    Public AceptaNulos As Boolean = True
End Class

Public Class Resultado
    Public Tipo As TipoResultado
    Public Columnas As List(Of ColumnaSql)
    ' Each value is Nothing or DBNull for NULL, else Integer/Long/Short/Byte, Boolean, Decimal,
    ' Double, Single, Date, String, Byte() or Guid, as the column's type calls for.
    Public Filas As List(Of Object())
    Public FilasAfectadas As Integer
    Public Numero As Integer
    Public Severidad As Integer
    Public Estado As Integer
    Public Mensaje As String
    Public Linea As Integer
    Public BaseDatos As String
End Class

' A parameter of an RPC call (sp_executesql): Nombre with its "@", the declared type text as in
' the @params list ("nvarchar(4000)", "decimal(18,4)", "int", ...), and its value. For an OUTPUT
' parameter Ejecutar leaves the final value in Valor.
Public Class ParametroSql
    Public Nombre As String
    Public TipoDeclarado As String
    Public Valor As Object
    Public EsSalida As Boolean
End Class
