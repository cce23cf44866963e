' Stand-in for the PrnReports.dll report engine, a renderer that can't be had here. It is not the
' maker's engine: it reads a format by name from the catalogue table SAREPORTES (Titulo, Hoja,
' Consulta, Orden), runs its Consulta with the caller's filters ANDed on its columns and the ":"
' names set as @parameters, and draws the rows as a plain table: a modal window ("Screen"), a PDF
' file ("PDF"), or a PDF job in the spool folder of the printer ("Printer"): %TEMP%\PrnReports\<printer>.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms

Namespace PrnReports

    Public Class Reporte
        Public Titulo As String
        Public Filtro As String
        Public Hoja As String
        Public Datos As DataTable

        ' Conexion: an OLE DB style string ("Provider=...;Data Source=...;..."); the provider is dropped.
        Public Shared Sub Imprimir(Conexion As String, Nombre As String, Destino As String, Copias As Integer,
                                   Campos As String, Valores As String, Operadores As String, Salida As String)
            Dim R As Reporte = Cargar(Conexion, Nombre, Campos, Valores, Operadores)
            Select Case Salida
                Case "Screen"
                    Using V As New VisorReporte(R)
                        V.ShowDialog()
                    End Using
                Case "PDF"
                    DocumentoPdf.Escribir(Destino, R, 1)
                Case "Printer"
                    Dim Cola As String = Path.Combine(Path.GetTempPath(), "PrnReports", Limpio(Destino))
                    Directory.CreateDirectory(Cola)
                    DocumentoPdf.Escribir(Path.Combine(Cola, Limpio(Nombre) & " " & Now.ToString("yyyyMMddHHmmssfff") & ".pdf"), R, Math.Max(Copias, 1))
                Case Else
                    Throw New ArgumentException("Salida de reporte desconocida: " & Salida)
            End Select
        End Sub

        Public Shared Function Cargar(Conexion As String, Nombre As String, Campos As String, Valores As String, Operadores As String) As Reporte
            Dim B As New DbConnectionStringBuilder With {.ConnectionString = Conexion}
            B.Remove("Provider")
            Dim R As New Reporte With {.Datos = New DataTable(), .Filtro = ""}
            Using Cn As New SqlConnection(B.ConnectionString)
                Cn.Open()
                Dim Formato As New SqlCommand("SELECT Titulo, Hoja, Consulta, Orden FROM SAREPORTES WHERE Nombre = @Nombre", Cn)
                Formato.Parameters.AddWithValue("@Nombre", Nombre)
                Dim Consulta, Orden As String
                Using Dr = Formato.ExecuteReader()
                    If Not Dr.Read() Then Throw New ArgumentException("No existe el reporte """ & Nombre & """")
                    R.Titulo = Dr("Titulo").ToString : R.Hoja = Dr("Hoja").ToString
                    Consulta = Dr("Consulta").ToString : Orden = Dr("Orden").ToString
                End Using
                Dim Cmd As New SqlCommand With {.Connection = Cn}
                Dim Donde As New List(Of String)
                Dim C() As String = Campos.Split(","c), V() As String = Valores.Split(","c), O() As String = Operadores.Split(","c)
                For i = 0 To C.Length - 1
                    Dim Campo As String = C(i).Trim(), Valor As String = V(i).Trim().Trim("'"c)
                    If Campo = "" Then Continue For
                    If Campo.StartsWith(":") Then
                        Cmd.Parameters.AddWithValue("@" & Campo.Substring(1), Valor)
                    Else
                        Donde.Add("R.[" & Campo & "] " & O(i).Trim() & " @f" & i)
                        Cmd.Parameters.AddWithValue("@f" & i, Valor)
                    End If
                    R.Filtro &= If(R.Filtro = "", "", "   ") & Campo.TrimStart(":"c) & " " & O(i).Trim() & " " & Valor
                Next
                Cmd.CommandText = "SELECT * FROM (" & Consulta & ") AS R" &
                    If(Donde.Count > 0, " WHERE " & String.Join(" AND ", Donde), "") &
                    If(Orden <> "", " ORDER BY " & Orden, "")
                Call New SqlDataAdapter(Cmd).Fill(R.Datos)
            End Using
            Return R
        End Function

        ' The text of a cell as the report draws it.
        Public Shared Function Texto(Valor As Object) As String
            If TypeOf Valor Is Date Then
                Dim F As Date = Valor
                Return If(F.TimeOfDay.Ticks = 0, F.ToString("dd/MM/yyyy"), F.ToString("dd/MM/yyyy HH:mm"))
            ElseIf TypeOf Valor Is Decimal OrElse TypeOf Valor Is Double Then
                Return CDec(Valor).ToString("#,##0.####")
            End If
            Return Convert.ToString(Valor).Trim()
        End Function

        Private Shared Function Limpio(Nombre As String) As String
            For Each Ch In Path.GetInvalidFileNameChars()
                Nombre = Nombre.Replace(Ch, "_"c)
            Next
            Return Nombre
        End Function
    End Class

    Public Class VisorReporte
        Inherits Form
        Public ReadOnly Grilla As New DataGridView

        Public Sub New(R As Reporte)
            Text = R.Titulo
            Width = 900 : Height = 600
            StartPosition = FormStartPosition.CenterScreen
            Dim Cabecera As New Label With {.Dock = DockStyle.Top, .Height = 40, .Text = R.Titulo & vbCrLf & R.Filtro,
                .Font = New Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Bold)}
            With Grilla
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AutoGenerateColumns = False
            End With
            For Each Col As DataColumn In R.Datos.Columns
                Grilla.Columns.Add(Col.ColumnName, Col.ColumnName)
            Next
            For Each Fila As DataRow In R.Datos.Rows
                Grilla.Rows.Add(Array.ConvertAll(Fila.ItemArray, AddressOf Reporte.Texto))
            Next
            Grilla.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            Controls.Add(Grilla)
            Controls.Add(Cabecera)
        End Sub
    End Class

End Namespace
