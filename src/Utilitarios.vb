Imports System.Globalization
Imports System.IO

Module Utilitarios

    Public SerJson As New System.Web.Script.Serialization.JavaScriptSerializer()

    ''' <summary>
    ''' Formato regional del programa: coma decimal, punto de miles y fechas dd/MM/yyyy, también
    ''' para los hilos de fondo.
    ''' </summary>
    Public Sub Configuracion_Regional_Personalizado()
        ' es-ES is only the base; the separators are set explicitly, so 1234.5 formatted with "N2"
        ' shows as "1.234,50".
        Dim Regional As New CultureInfo("es-ES")
        Regional.NumberFormat.NumberDecimalSeparator = ","
        Regional.NumberFormat.NumberGroupSeparator = "."
        Regional.NumberFormat.CurrencyDecimalSeparator = ","
        Regional.NumberFormat.CurrencyGroupSeparator = "."
        Regional.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Regional.DateTimeFormat.DateSeparator = "/"
        ' The current thread covers the code running now, and DefaultThreadCurrentCulture covers
        ' threads that start later without their own culture.
        Threading.Thread.CurrentThread.CurrentCulture = Regional
        CultureInfo.DefaultThreadCurrentCulture = Regional
    End Sub

    Public Function FormActivo(Formulario As Form) As String
        ' The check is by reference: a closed instance, or a different open instance of the same
        ' form class, counts as "Inactivo".
        Return If(Application.OpenForms.Cast(Of Form).Contains(Formulario), "Activo", "Inactivo")
    End Function

    Public Function DevolverImagenesSQL(Imagen As Image) As Byte()
        Using MS As New MemoryStream()
            ' Whatever format the source image had, the bytes are always re-encoded as JPEG.
            Imagen.Save(MS, Imaging.ImageFormat.Jpeg)
            Return MS.ToArray()
        End Using
    End Function

    Public Sub PosicionarFilaDG_1(Col1 As String, Val1 As String, Grid As DataGridView)
        ' Appending "" turns a Nothing cell into "", so an empty cell matches Val1 = "".
        PosicionarFilaDG(Grid, Function(R) CStr(R.Cells(Col1).Value & "") = Val1)
    End Sub

    Public Sub PosicionarFilaDG_2(Col1 As String, Col2 As String, Val1 As String, Val2 As String, Grid As DataGridView)
        PosicionarFilaDG(Grid, Function(R) CStr(R.Cells(Col1).Value & "") = Val1 And CStr(R.Cells(Col2).Value & "") = Val2)
    End Sub

    ''' <summary>
    ''' The first matching row wins, and its first visible cell becomes current. This matters
    ''' because DataGridView refuses a hidden cell as CurrentCell. A match with no visible cell is
    ''' passed over for the next one. With no match at all, the current cell stays where it was.
    ''' </summary>
    Private Sub PosicionarFilaDG(Grid As DataGridView, Coincide As Func(Of DataGridViewRow, Boolean))
        For Each R As DataGridViewRow In Grid.Rows
            If Not R.IsNewRow AndAlso Coincide(R) Then
                For Each C As DataGridViewCell In R.Cells
                    If C.Visible Then
                        Grid.CurrentCell = C
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enter pasa al control siguiente. Modo 1 es un campo numérico: dígitos, retroceso y una sola
    ''' coma decimal (el punto se vuelve coma).
    ''' </summary>
    Public Sub KeyPres(Caja As TextBox, e As KeyPressEventArgs, Siguiente As Control, Modo As Integer)
        ' With any Modo other than 1, every key except Enter passes through untouched.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Siguiente.Focus()
        ElseIf Modo = 1 Then
            If e.KeyChar = "." Then e.KeyChar = ","c
            If e.KeyChar = "," Then
                ' The selection is removed before the check, so typing a comma over a selection
                ' that contains the existing one is allowed. For example, "12,5" with "2,5"
                ' selected leaves "1", and the comma is accepted.
                e.Handled = Caja.Text.Replace(Caja.SelectedText, "").Contains(",")
            ElseIf Not Char.IsDigit(e.KeyChar) And Asc(e.KeyChar) <> 8 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>Un valor para ir entre comillas simples en T-SQL.</summary>
    Public Function CadSQL(Valor As String) As String
        ' Nothing becomes "" and each quote is doubled ("it's" turns into "it''s"). The caller
        ' still adds the surrounding quotes.
        Return Replace(If(Valor, ""), "'", "''")
    End Function

End Module
