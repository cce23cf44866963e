' Part of the PrnReports stand-in (see Reporte.vb): a small PDF writer for a report's table, with the
' two standard Helvetica fonts, WinAnsi text and uncompressed page contents.
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text

Namespace PrnReports

    Friend Class DocumentoPdf
        Private Const Margen As Single = 36

        Public Shared Sub Escribir(Ruta As String, R As Reporte, Copias As Integer)
            Dim Ancho As Single = 612, Alto As Single = If(R.Hoja = "Media Carta", 396, 792)
            Dim Cols As Integer = R.Datos.Columns.Count
            ' Column widths in characters: the longest text of each column, at most 40.
            Dim Largo(Cols - 1) As Integer
            Dim Filas As New List(Of String())
            For c = 0 To Cols - 1
                Largo(c) = Math.Min(40, R.Datos.Columns(c).ColumnName.Length) + 2
            Next
            For Each Fila As DataRow In R.Datos.Rows
                Dim T() As String = Array.ConvertAll(Fila.ItemArray, AddressOf Reporte.Texto)
                For c = 0 To Cols - 1
                    Largo(c) = Math.Max(Largo(c), Math.Min(40, T(c).Length) + 2)
                Next
                Filas.Add(T)
            Next
            Dim Total As Integer = Math.Max(1, Largo.Sum())
            Dim Letra As Single = Math.Max(5, Math.Min(9, (Ancho - 2 * Margen) / (Total * 0.55F)))
            Dim Paso As Single = (Ancho - 2 * Margen) / Total
            Dim Renglon As Single = Letra * 1.4F
            Dim PorPagina As Integer = Math.Max(1, CInt(Math.Floor((Alto - 2 * Margen - 50) / Renglon)))
            Dim Paginas As Integer = Math.Max(1, CInt(Math.Ceiling(Filas.Count / PorPagina)))

            Dim Contenidos As New List(Of String)
            For Copia = 1 To Copias
                For p = 0 To Paginas - 1
                    Dim S As New StringBuilder
                    Dim y As Single = Alto - Margen - 12
                    Texto(S, "F2", 12, Margen, y, R.Titulo)
                    y -= 14 : Texto(S, "F1", 8, Margen, y, R.Filtro)
                    Texto(S, "F1", 8, Ancho - Margen - 60, Margen - 14, "Página " & (p + 1) & " de " & Paginas)
                    y -= Renglon + 6
                    Dim x As Single = Margen
                    For c = 0 To Cols - 1
                        Texto(S, "F2", Letra, x, y, Corto(R.Datos.Columns(c).ColumnName, Largo(c) - 1, Letra, Paso))
                        x += Largo(c) * Paso
                    Next
                    S.AppendFormat(CultureInfo.InvariantCulture, "{0:0.##} {1:0.##} m {2:0.##} {1:0.##} l S" & vbLf, Margen, y - 3, Ancho - Margen)
                    For f = p * PorPagina To Math.Min(Filas.Count, (p + 1) * PorPagina) - 1
                        y -= Renglon : x = Margen
                        For c = 0 To Cols - 1
                            Texto(S, "F1", Letra, x, y, Corto(Filas(f)(c), Largo(c) - 1, Letra, Paso))
                            x += Largo(c) * Paso
                        Next
                    Next
                    Contenidos.Add(S.ToString)
                Next
            Next

            ' Objects: 1 catalog, 2 pages, 3-4 fonts, then a page and its contents for each page.
            Dim Win As Encoding = Encoding.GetEncoding(1252)
            Using Sal As New MemoryStream
                Dim Posiciones As New List(Of Long)
                Dim Poner = Sub(Txt As String)
                                Dim B() As Byte = Win.GetBytes(Txt)
                                Sal.Write(B, 0, B.Length)
                            End Sub
                Dim Objeto = Sub(Txt As String)
                                 Posiciones.Add(Sal.Position)
                                 Poner(Posiciones.Count & " 0 obj" & vbLf & Txt & vbLf & "endobj" & vbLf)
                             End Sub
                Poner("%PDF-1.4" & vbLf)
                Objeto("<< /Type /Catalog /Pages 2 0 R >>")
                Dim Hijos As New StringBuilder
                For i = 0 To Contenidos.Count - 1
                    Hijos.Append(5 + 2 * i & " 0 R ")
                Next
                Objeto("<< /Type /Pages /Kids [" & Hijos.ToString & "] /Count " & Contenidos.Count & " >>")
                Objeto("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
                Objeto("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>")
                For i = 0 To Contenidos.Count - 1
                    Objeto("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & Ancho & " " & Alto & "] /Resources << /Font << /F1 3 0 R /F2 4 0 R >> >> /Contents " & 6 + 2 * i & " 0 R >>")
                    Objeto("<< /Length " & Win.GetByteCount(Contenidos(i)) & " >>" & vbLf & "stream" & vbLf & Contenidos(i) & "endstream")
                Next
                Dim Xref As Long = Sal.Position
                Dim Tabla As New StringBuilder("xref" & vbLf & "0 " & Posiciones.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
                For Each P In Posiciones
                    Tabla.Append(P.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                Poner(Tabla.ToString & "trailer" & vbLf & "<< /Size " & Posiciones.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & Xref & vbLf & "%%EOF" & vbLf)
                File.WriteAllBytes(Ruta, Sal.ToArray())
            End Using
        End Sub

        Private Shared Function Corto(Txt As String, Caracteres As Integer, Letra As Single, Paso As Single) As String
            ' Fits the text in its column at about 0.55 of the font size a character.
            Dim Cabe As Integer = Math.Max(1, CInt(Math.Floor(Caracteres * Paso / (Letra * 0.55F))))
            Return If(Txt.Length > Cabe, Txt.Substring(0, Cabe), Txt)
        End Function

        Private Shared Sub Texto(S As StringBuilder, Fuente As String, Letra As Single, x As Single, y As Single, Txt As String)
            Txt = Txt.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbCr, " ").Replace(vbLf, " ")
            S.AppendFormat(CultureInfo.InvariantCulture, "BT /{0} {1:0.##} Tf {2:0.##} {3:0.##} Td ({4}) Tj ET" & vbLf, Fuente, Letra, x, y, Txt)
        End Sub
    End Class

End Namespace
