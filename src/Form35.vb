Imports System.Drawing.Imaging
Public Class Form35

    Private Sub Form35_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Switches the application's current culture to Spanish (Spain) before any data is loaded,
        ' so later number and date formatting follows that culture.
        System.Windows.Forms.Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")

        FiltroMultiData()
    End Sub
    Sub FiltroMultiData()
        Dim Condic As String

        ' Every asterisk the user types becomes a percent sign before the text is passed on as the
        ' filter condition.
        Condic = Replace(TextBox1.Text, "*", "%")


        If PreciosUnit.BotonPres = "Seriales" Then
            ' The grid is only rebound in serial mode; otherwise it keeps its previous source, but
            ' column setup and the box reset below still run.
            MultiData.DataSource = Maestro_Seriales.MostrarSerialesProd(ProdServ.CodItem, Maestro_Depositos.CodUbic, Condic)

        End If

        CargarMultiData()
        TextBox1.Focus()
        ' The box is cleared after each search, so the grid keeps the last filter's results while
        ' the text box starts empty.
        TextBox1.Text = ""

    End Sub
    Sub CargarMultiData()
        'Ocultando columnas
        If PreciosUnit.BotonPres = "Seriales" Then
            For Each column As DataGridViewColumn In MultiData.Columns
                If column.Name.ToString = "NroSerial" Then
                    column.Visible = True
                Else
                    column.Visible = False
                End If
            Next
            ' Every column except NroSerial is hidden above, so this one column is widened to fill
            ' the grid.
            MultiData.Columns("NroSerial").Width = 490
        End If
    End Sub
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            FiltroMultiData()
        End If
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        FiltroMultiData()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim Serial As String

        Do
            Serial = InputBox("Ingrese nuevo serial", "")
            ' The prompt repeats until the text is 40 characters or fewer; Cancel returns an empty
            ' string, which ends the loop and skips the insert.
            If Len(Serial) > 40 Then
                MsgBox("Permitido 40 caracteres maximo!")
            End If
        Loop While Len(Serial) > 40

        Dim Resp As String
        If Serial <> "" Then
            PreciosUnit.CodSerial = Serial

            Resp = ""
            ' The duplicate check sees only the rows currently loaded in the grid.
            For Each row As DataGridViewRow In MultiData.Rows
                If CStr(row.Cells("NroSerial").Value) = Serial Then
                    Resp = "SI"
                End If
            Next

            If Resp = "SI" Then
                MsgBox("Este serial ya Existe", MsgBoxStyle.Exclamation)
            Else
                Maestro_Seriales.InsertarSeriales(ProdServ.CodItem, Maestro_Depositos.CodUbic, PreciosUnit.CodSerial)
                FiltroMultiData()
                ' Reloading replaces the grid's rows, so the new serial is located again by value
                ' and selected.
                Utilitarios.PosicionarFilaDG_1("NroSerial", PreciosUnit.CodSerial, MultiData)
            End If

        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        If MultiData.Rows.Count > 0 Then
            Dim dvr As DataGridViewRow = MultiData.CurrentRow
            ' CurrentRow can be Nothing even when rows exist, so this guards the cell reads.
            If dvr IsNot Nothing Then
                Dim CodProd As String = CStr(dvr.Cells("CodProd").Value)
                Dim CodUbic As String = CStr(dvr.Cells("CodUbic").Value)
                Dim NroSerial As String = CStr(dvr.Cells("NroSerial").Value)

                Maestro_Seriales.BorrarSeriales(CodProd, CodUbic, NroSerial)
                FiltroMultiData()
            End If
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Offset of the cursor inside Label1 at mouse-down, used to keep the grabbed point under the
    ''' cursor while dragging.
    ''' </summary>
    Dim ex, ey As Integer
    Dim Arrastre As Boolean

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre Then
            ' Example for a borderless form at (100,100) grabbed at (10,5): the cursor at screen
            ' (300,200) gives PointToScreen(190,95) = (290,195).
            Me.Location =
                Me.PointToScreen(New System.Drawing.Point(Control.MousePosition.X - Me.Location.X - ex,
                Control.MousePosition.Y - Me.Location.Y - ey))
        End If
    End Sub


    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub


    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub

End Class
