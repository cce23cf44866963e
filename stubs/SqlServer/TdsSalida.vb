' Part of the stand-in for Microsoft SQL Server (see the README): the token stream of one response
' (COLMETADATA, ROW, DONE, ERROR, INFO, ENVCHANGE, LOGINACK, RETURNSTATUS, RETURNVALUE).
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

''' <summary>
''' Collects one response as a token stream in memory; unlike SQL Server, every ERROR and INFO token
''' carries an empty procedure name, even for a message raised inside a procedure.
''' </summary>
Public Class TdsSalida
    Private ReadOnly ms As New MemoryStream
    Private ReadOnly w As New BinaryWriter(ms, Encoding.Unicode)
    Private ultimoDone As Long = -1
    Private huboError As Boolean
    Private Shared ReadOnly Servidor As String = Environment.MachineName

    ' Every DONE is written with MORE; Cerrar clears it on the last one.
    Public Sub Done(token As Byte, estado As UShort, comando As UShort, filas As Long)
        ultimoDone = ms.Position
        w.Write(token) : w.Write(CUShort(estado Or 1US)) : w.Write(comando) : w.Write(CULng(filas))
    End Sub

    Public Function Cerrar() As Byte()
        If ultimoDone >= 0 AndAlso ultimoDone + 13 = ms.Length Then
            Dim b = ms.GetBuffer()
            b(CInt(ultimoDone) + 1) = CByte(b(CInt(ultimoDone) + 1) And &HFE)
        Else
            Done(&HFD, CUShort(If(huboError, 2, 0)), 0, 0)
            ms.GetBuffer()(CInt(ultimoDone) + 1) = CByte(If(huboError, 2, 0))
        End If
        Return ms.ToArray()
    End Function

    Private Sub BVarchar(s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ' An ERROR (esError) or INFO token.
    Public Sub Mensaje(esError As Boolean, numero As Integer, estado As Integer, clase As Integer, texto As String, linea As Integer)
        texto = If(texto, "")
        If esError Then huboError = True
        w.Write(CByte(If(esError, &HAA, &HAB)))
        w.Write(CUShort(4 + 1 + 1 + 2 + texto.Length * 2 + 1 + Servidor.Length * 2 + 1 + 4))
        w.Write(numero) : w.Write(CByte(estado)) : w.Write(CByte(clase))
        w.Write(CUShort(texto.Length)) : w.Write(Encoding.Unicode.GetBytes(texto))
        BVarchar(Servidor) : BVarchar("")
        w.Write(linea)
    End Sub

    Public Sub EnvChange(tipo As Byte, nuevo As String, viejo As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + (nuevo.Length + viejo.Length) * 2))
        w.Write(tipo) : BVarchar(nuevo) : BVarchar(viejo)
    End Sub

    Public Sub EnvChange(tipo As Byte, nuevo As Byte(), viejo As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + nuevo.Length + viejo.Length))
        w.Write(tipo) : w.Write(CByte(nuevo.Length)) : w.Write(nuevo) : w.Write(CByte(viejo.Length)) : w.Write(viejo)
    End Sub

    Public Sub LoginAck(version As UInteger)
        Const programa = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + programa.Length * 2 + 4))
        w.Write(CByte(1))
        w.Write(CByte(version >> 24)) : w.Write(CByte((version >> 16) And &HFF)) : w.Write(CByte((version >> 8) And &HFF)) : w.Write(CByte(version And &HFF))
        BVarchar(programa)
        w.Write(New Byte() {15, 0, 7, &HD0})
    End Sub

    Public Sub Columnas(columnas As List(Of ColumnaSql), tipos As TipoTds())
        w.Write(CByte(&H81)) : w.Write(CUShort(tipos.Length))
        For i = 0 To tipos.Length - 1
            w.Write(0) : w.Write(CUShort(If(columnas(i).AceptaNulos, 1, 0) Or 8))
            tipos(i).EscribirInfo(w, True)
            BVarchar(If(columnas(i).Nombre, ""))
        Next
    End Sub

    Public Sub Fila(tipos As TipoTds(), valores As Object())
        w.Write(CByte(&HD1))
        For i = 0 To tipos.Length - 1
            tipos(i).EscribirValor(w, If(i < valores.Length, valores(i), Nothing))
        Next
    End Sub

    Public Sub ReturnStatus(valor As Integer)
        w.Write(CByte(&H79)) : w.Write(valor)
    End Sub

    Public Sub ReturnValue(ordinal As Integer, nombre As String, tipo As TipoTds, valor As Object)
        w.Write(CByte(&HAC)) : w.Write(CUShort(ordinal)) : BVarchar(nombre)
        w.Write(CByte(1)) : w.Write(0) : w.Write(CUShort(1))
        tipo.EscribirInfo(w, False)
        tipo.EscribirValor(w, valor)
    End Sub
End Class
