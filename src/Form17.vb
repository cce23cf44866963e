''' <summary>
''' Shows the delivery history for the document identified by the shared ControlZ values in the
''' MultiData grid, with an added "Tipo" image column holding a status icon per row. On load, the
''' culture is set to es-ES and the image column is added before FiltrarDoc binds the data, because
''' ActStyleDataG writes icons into "Tipo". CargarMultiData runs after binding since it relabels,
''' hides and sizes the bound columns by name. Pressing Enter in TextBox1 or clicking Button2
''' re-runs FiltrarDoc, and a header click re-runs the icon pass. The label acts as a drag handle
''' for moving the window.
''' </summary>
Public Class Form17
    Private Sub Form17_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The es-ES culture also governs number display, so the grid's quantity formats use a
        ' decimal comma.
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")

        Dim column2 As New DataGridViewImageColumn()

        Me.MultiData.Columns.Add(column2)
        column2.Name = "Tipo"
        column2.Width = 40
        column2.DisplayIndex = 0
        column2.Frozen = False
        column2.Image = Nothing
        column2.ImageLayout = DataGridViewImageCellLayout.Zoom
        FiltrarDoc()
        CargarMultiData()
    End Sub
    Public Sub FiltrarDoc()
        Dim filt As String
        ' Each asterisk the user types becomes a percent sign before it is passed on, e.g. "TOR*"
        ' becomes "TOR%".
        filt = Replace(TextBox1.Text, "*", "%")
        MultiData.DataSource = Despacho.MostrarHistoricos(ControlZ.TipoDoc, ControlZ.NumeroD, ControlZ.TipoFac, ControlZ.NumeroF, filt)
        ' Rebinding replaces the rows, so the icons are assigned again after every filter.
        ActStyleDataG(MultiData)
    End Sub
    Public Sub CargarMultiData()
        MultiData.Columns("CodItem").HeaderText = "Codigo"
        MultiData.Columns("Descrip").HeaderText = "Descripción"
        MultiData.Columns("Unidad").HeaderText = "Unidad"
        MultiData.Columns("CantFac").HeaderText = "Cantidad Facturada"
        MultiData.Columns("CantEnt").HeaderText = "Cantidad Entregada"
        MultiData.Columns("CantDev").HeaderText = "Cantidad Devuelta"
        MultiData.Columns("Saldo").HeaderText = "Saldo"
        MultiData.Columns("FechaE").HeaderText = "Fecha"
        MultiData.Columns("NumeroD").HeaderText = "Doc Entrega"
        MultiData.Columns("DesResp").HeaderText = "Responsable"

        ' This pattern shows up to three decimals and drops trailing zeros, e.g. 12.5000 displays
        ' as "12,5" and 0 as "0".
        MultiData.Columns("CantFac").DefaultCellStyle.Format = "####0.###"
        MultiData.Columns("CantEnt").DefaultCellStyle.Format = "####0.###"
        MultiData.Columns("CantDev").DefaultCellStyle.Format = "####0.###"
        MultiData.Columns("Saldo").DefaultCellStyle.Format = "####0.###"

        ' Only the eleven listed columns stay visible; TipoDoc and StatusDesp are hidden here but
        ' ActStyleDataG still reads them.
        For Each columnas As DataGridViewColumn In MultiData.Columns
            If columnas.Name.ToString = "CodItem" Or columnas.Name.ToString = "Descrip" Or columnas.Name.ToString = "Unidad" Or columnas.Name.ToString = "CantFac" _
                Or columnas.Name.ToString = "CantEnt" Or columnas.Name.ToString = "CantDev" Or columnas.Name.ToString = "Saldo" Or columnas.Name.ToString = "FechaE" Or columnas.Name.ToString = "NumeroD" _
                Or columnas.Name.ToString = "DesResp" Or columnas.Name.ToString = "Tipo" Then
                columnas.Visible = True
            Else
                columnas.Visible = False
            End If
        Next

        MultiData.Columns("Tipo").Width = 40
        MultiData.Columns("CodItem").Width = 100
        MultiData.Columns("Descrip").Width = 330
        MultiData.Columns("Unidad").Width = 50
        MultiData.Columns("CantFac").Width = 70
        MultiData.Columns("CantEnt").Width = 70
        MultiData.Columns("CantDev").Width = 70
        MultiData.Columns("Saldo").Width = 70
        MultiData.Columns("FechaE").Width = 130
        MultiData.Columns("NumeroD").Width = 100
        MultiData.Columns("DesResp").Width = 250
    End Sub
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Only Enter (code 13) is acted on: the key is marked handled, the grid is refiltered, and
        ' the text is selected so that new typing replaces it.
        Select Case Asc(e.KeyChar)
            Case 13
                e.Handled = True
                Call FiltrarDoc()
                TextBox1.SelectAll()
                Exit Select
        End Select
    End Sub
    Public Sub ActStyleDataG(ByVal DataGrid As DataGridView)

        If DataGrid.Rows.Count > 0 Then
            For Each dr1 As DataGridViewRow In DataGrid.Rows

                ' The comparisons below use the displayed text of these hidden cells.
                Dim TDoc As String = dr1.Cells("TipoDoc").FormattedValue
                Dim SDoc As String = dr1.Cells("StatusDesp").FormattedValue

                ' "D" rows get an icon that depends on the status, either "ER" or "RC"; every "E"
                ' row gets one icon whatever its status; rows matching none of these are left
                ' unchanged.
                If TDoc = "D" And SDoc = "ER" Then
                    dr1.Cells("Tipo").Value = My.Resources.CarSpeed_2
                ElseIf TDoc = "D" And SDoc = "RC" Then
                    dr1.Cells("Tipo").Value = My.Resources.Carga1
                ElseIf TDoc = "E" Then
                    dr1.Cells("Tipo").Value = My.Resources.Proveedores
                End If
            Next
        End If
    End Sub
    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        Dim fr As DataGridViewRow = MultiData.CurrentRow
        If Not fr Is Nothing Then
            ' Giving the current row's icon cell a white selection background keeps the image on a
            ' plain background while the row is selected.
            Dim style As New DataGridViewCellStyle
            style.SelectionBackColor = Color.White
            style.ForeColor = Color.Black
            fr.Cells("Tipo").Style = style
        End If
    End Sub

    Dim Arrastre As Boolean
    Dim ex, ey As Integer
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the click offset inside the label; MouseMove uses it until MouseUp clears the flag.
    ''' </summary>
    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub

    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub
    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre = True Then
            ' PointToScreen adds the form's client origin back, so the form moves to roughly the
            ' cursor position minus the stored offset (ex, ey).
            Me.Location = Me.PointToScreen(New Point(MousePosition.X - Me.Location.X - ex, MousePosition.Y - Me.Location.Y - ey))
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If MultiData.Rows.Count > 0 Then
            ' Runs only if the grid has rows, and filters by NumeroF and TipoFac, each quoted and
            ' paired with "=", e.g. NumeroF 123 and TipoFac A give "'123','A'".
            Reportes.ImprimirRPT("0", "Historico de Entregas", "Pantalla", "1", "NumeroF,TipoFac", "'" & ControlZ.NumeroF & "','" & ControlZ.TipoFac & "'", "=,=", "Screen")
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call FiltrarDoc()
    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    ''' <summary>
    ''' Clicking a header sorts the grid, so the icon pass is run again after the rows are
    ''' reordered.
    ''' </summary>
    Private Sub MultiData_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MultiData.ColumnHeaderMouseClick
        Call ActStyleDataG(MultiData)
    End Sub
End Class
