''' <summary>
''' Loads the lines of one document into the MultiData grid. It shows eight columns with captions,
''' formats and widths, then shades rows by flag columns that stay hidden in the grid. Dragging
''' Label1 moves the window, and clicking PictureBox4 closes it.
''' </summary>
Public Class Form12
    ''' <summary>
    ''' ex and ey hold the cursor offset inside Label1 at mouse-down. Arrastre is true only between
    ''' mouse-down and mouse-up, and the MouseMove handler checks it.
    ''' </summary>
    Dim ex, ey As Integer
    Dim Arrastre As Boolean
    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every column named below, visible or not, must exist in this result, because indexing a
        ' missing column name throws.
        MultiData.DataSource = DocVentas.MostrarSAITEMFAC(
            ControlZ.TipoFac, ControlZ.NumeroD, ProdServ.CodItem, PreciosUnit.NroLinea, ProdServ.VerItemsC, 0, Configuracion.VerServ)

        MultiData.Columns("CodItem").HeaderText = "Codigo"
        MultiData.Columns("Descrip").HeaderText = "Descripción"
        MultiData.Columns("CodUbic").HeaderText = "Deposito"
        MultiData.Columns("PuestoI").HeaderText = "Ubicación"
        MultiData.Columns("Unidad").HeaderText = "Unidad"
        MultiData.Columns("Cantidad").HeaderText = "Cantidad Facturada"
        MultiData.Columns("CantEnt").HeaderText = "Cantidad Entregada"
        MultiData.Columns("Saldo").HeaderText = "Pendiente"

        ' This pattern always shows one integer digit and up to four decimals, so 2.5 shows as
        ' "2.5" and 3 shows as "3".
        MultiData.Columns("Cantidad").DefaultCellStyle.Format = "####0.####"
        MultiData.Columns("CantEnt").DefaultCellStyle.Format = "####0.####"
        MultiData.Columns("Saldo").DefaultCellStyle.Format = "####0.####"

        MultiData.ColumnHeadersDefaultCellStyle.Font = New Font(MultiData.ColumnHeadersDefaultCellStyle.Font.Name, 7,
                                                FontStyle.Regular)

        ' All other columns are hidden, not removed, so ActStyleDataG can still read EsUnid,
        ' DEsLote, DEsComp, DEsSeri and NroLineaC.
        For Each Columna As DataGridViewColumn In MultiData.Columns
            If Columna.Name.ToString = "CodItem" Or Columna.Name.ToString = "Descrip" Or Columna.Name.ToString = "CodUbic" _
                Or Columna.Name.ToString = "PuestoI" Or Columna.Name.ToString = "Unidad" _
                Or Columna.Name.ToString = "Cantidad" Or Columna.Name.ToString = "CantEnt" Or Columna.Name.ToString = "Saldo" Then
                Columna.Visible = True
            Else
                Columna.Visible = False
            End If
        Next

        MultiData.Columns("CodItem").Width = 80
        MultiData.Columns("Descrip").Width = 200
        MultiData.Columns("CodUbic").Width = 70
        MultiData.Columns("PuestoI").Width = 60
        MultiData.Columns("Unidad").Width = 50
        MultiData.Columns("Cantidad").Width = 70
        MultiData.Columns("CantEnt").Width = 70
        MultiData.Columns("Saldo").Width = 70

        ' This runs after binding because it styles the rows that already exist.
        ActStyleDataG(MultiData)

    End Sub

    Sub ActStyleDataG(DataGridView As DataGridView)
        If DataGridView.Rows.Count > 0 Then
            For Each item As DataGridViewRow In DataGridView.Rows

                ' Later checks overwrite this color. A row with EsUnid "1" and NroLineaC 2 ends up
                ' in the darker 64,64,64 gray, not DimGray.
                If item.Cells("EsUnid").FormattedValue = "1" Then
                    item.DefaultCellStyle.ForeColor = Color.DimGray
                End If

                ' Only the first true flag among lot, component and DEsSeri applies, and only lot
                ' and component rows also wrap text.
                If item.Cells("DEsLote").FormattedValue = "1" Then
                    item.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)
                    item.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ElseIf item.Cells("DEsComp").FormattedValue = "1" Then
                    item.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)
                    item.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ElseIf item.Cells("DEsSeri").Value > 0 Then
                    item.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)
                End If

                If item.Cells("NroLineaC").Value > 0 Then
                    item.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)
                End If

            Next
        End If
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub

    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre Then
            ' The client point is turned back into screen coordinates by PointToScreen. With the
            ' cursor at (500,300), the form at (400,250) and a press offset of (20,10), the client
            ' point is (80,40). The form then lands at that point shifted by the client-area
            ' origin.
            Me.Location = Me.PointToScreen(New Point(MousePosition.X - Me.Location.X - ex, MousePosition.Y - Me.Location.Y - ey))
        End If
    End Sub
End Class
