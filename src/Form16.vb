''' <summary>
''' Edit window for the parts list of the composite item in the shared CodItem. The grid shows the
''' saved parts, the controls below it edit one part at a time, and CalcularCostoProd adds up the
''' cost of the item from the grid rows.
''' </summary>
Public Class Form16
    ''' <summary>
    ''' Pointer offset inside Label3, stored on MouseDown and used in Label3_MouseMove to drag the
    ''' form.
    ''' </summary>
    Dim ex As Integer
    Dim ey As Integer
    ''' <summary>
    ''' True from MouseDown to MouseUp on Label3; MouseMove drags the form only while it is set.
    ''' </summary>
    Dim Arrastre As Boolean
    ''' <summary>
    ''' NroUnico of the part being edited. Button2 fills it; Button1 and a type change clear it to
    ''' "". It goes to InsertarModPartes, which tells an update from a new insert.
    ''' </summary>
    Dim NroU As String
    Private Sub Form16_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With es-ES the decimal separator is a comma. That matches the "1,00" and "0,00" literals
        ' in this form and the comma-to-dot Replace in Button4_Click.
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        ' The combo is bound before the grid. Binding the grid can raise CurrentCellChanged, and
        ' that handler sets ComboBox1.SelectedValue.
        CargarComboTipoProdServ()
        FiltroMultiData()
        CargarMultiData()
        MultidataCero()
    End Sub
    Sub FiltroMultiData()
        ' Binds the grid to the parts of the composite CodItem. Button3 and Button4 call this
        ' again after they change a part, so the grid shows the stored state.
        MultiData.DataSource = MostrarPartesCompuesto(CodItem)
    End Sub
    Sub CargarMultiData()
        MultiData.Columns("CodParte").HeaderText = "Parte"
        MultiData.Columns("Descrip").HeaderText = "Descripción"
        MultiData.Columns("Unidad").HeaderText = "Unidad"
        MultiData.Columns("Cantidad").HeaderText = "Cantidad"
        MultiData.Columns("TipoCosto").HeaderText = "Tipo Costo"

        ' Shows at least two decimals and at most three, with a thousands separator.
        MultiData.Columns("Cantidad").DefaultCellStyle.Format = "#,##0.00#"

        '//FILTRO DE COLUMNAS//
        For Each c As DataGridViewColumn In MultiData.Columns
            ' Only these five columns are shown. NroUnico, EsServ, EsUnid, EsEmpaque, CantEmpaq,
            ' CostPro and the price columns stay hidden, but the handlers and CalcularCostoProd
            ' still read them.
            Select Case c.Name.ToString
                Case "CodParte", "Descrip", "Unidad", "Cantidad", "TipoCosto"
                    c.Visible = True
                Case Else
                    c.Visible = False
            End Select
        Next

        '//CAMBIAR EL ANCHO DE LAS COLUMNAS
        MultiData.Columns("CodParte").Width = 100
        MultiData.Columns("Descrip").Width = 400
        MultiData.Columns("Unidad").Width = 50
        MultiData.Columns("Cantidad").Width = 80
        MultiData.Columns("TipoCosto").Width = 80

    End Sub

    ''' <summary>
    ''' Copies the current row into the edit controls, then calls Apagar. Moving to another row
    ''' therefore ends any edit that was in progress without saving it.
    ''' </summary>
    Private Sub MultiData_CurrentCellChanged(sender As Object, e As EventArgs) Handles MultiData.CurrentCellChanged
        If MultiData.Rows.Count > 0 Then
            Dim row As DataGridViewRow = MultiData.CurrentRow

            If row IsNot Nothing Then
                TextBox1.Text = row.Cells("CodParte").FormattedValue
                Label3.Text = row.Cells("Descrip").FormattedValue
                Label3.Text = row.Cells("Descrip").FormattedValue
                ' No thousands separator here, so TextBox2 holds a plain value such as "2,50" that
                ' Button4 can turn into "2.50".
                TextBox2.Text = Format(row.Cells("Cantidad").Value, "###0.00#")

                CheckBox1.Checked = CBool(CStr(row.Cells("EsUnid").FormattedValue))
                ' Selects Productos for "0" or Servicios for "1" through the combo's ValueMember.
                ComboBox1.SelectedValue = CStr(row.Cells("EsServ").FormattedValue)


                ' The per-unit checkbox is shown only for parts whose EsEmpaque is 1.
                If CStr(row.Cells("EsEmpaque").FormattedValue) = 1 Then
                    CheckBox1.Visible = True
                Else
                    CheckBox1.Visible = False
                End If

                ' Each radio button is set on its own. A TipoCosto value that is none of the four
                ' leaves all of them unchecked.
                If row.Cells("TipoCosto").FormattedValue = "Costo" Then
                    RadioButton1.Checked = True
                Else
                    RadioButton1.Checked = False
                End If
                If row.Cells("TipoCosto").FormattedValue = "Precio1" Then
                    RadioButton2.Checked = True
                Else
                    RadioButton2.Checked = False
                End If
                If row.Cells("TipoCosto").FormattedValue = "Precio2" Then
                    RadioButton3.Checked = True
                Else
                    RadioButton3.Checked = False
                End If
                If row.Cells("TipoCosto").FormattedValue = "Precio3" Then
                    RadioButton4.Checked = True
                Else
                    RadioButton4.Checked = False
                End If


                Apagar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' View mode shows the add, edit and delete buttons, hides save (Button4) and disables the
    ''' inputs. Prender is its exact mirror.
    ''' </summary>
    Sub Apagar()
        Button1.Visible = True
        Button2.Visible = True
        Button3.Visible = True
        Button4.Visible = False
        Button5.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
        ComboBox1.Enabled = False
        CheckBox1.Enabled = False
        Label3.Enabled = False
        GroupBox1.Enabled = False
    End Sub
    ''' <summary>
    ''' Edit mode, entered from Button1 (new part) or Button2 (edit part).
    ''' </summary>
    Sub Prender()
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Button4.Visible = True
        Button5.Enabled = True
        TextBox1.Enabled = True
        TextBox2.Enabled = True
        ComboBox1.Enabled = True
        CheckBox1.Enabled = True
        Label3.Enabled = True
        GroupBox1.Enabled = True
    End Sub
    ''' <summary>
    ''' Builds a fixed two-row table: "0" for Productos and "1" for Servicios. Its values match the
    ''' EsServ column of the grid rows.
    ''' </summary>
    Sub CargarComboTipoProdServ()
        Dim CmbTabla As DataTable = New DataTable()
        CmbTabla.Columns.Add("EsServ")
        CmbTabla.Columns.Add("Descrip")

        Dim newRow As DataRow = CmbTabla.NewRow()
        newRow("EsServ") = "0"
        newRow("Descrip") = "Productos"
        CmbTabla.Rows.Add(newRow)
        newRow = CmbTabla.NewRow()
        newRow("EsServ") = "1"
        newRow("Descrip") = "Servicios"
        CmbTabla.Rows.Add(newRow)

        ComboBox1.DataSource = CmbTabla
        ComboBox1.ValueMember = "EsServ"
        ComboBox1.DisplayMember = "Descrip"
        ' Sets the shared EsServ to the first entry, "0".
        EsServ = ComboBox1.SelectedValue.ToString()

    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ' While SelectedValue still returns the row object and not the value member, the handler
        ' does nothing.
        If ComboBox1.SelectedValue.ToString() = "System.Data.DataRowView" Then

        Else
            ' Codes belong to one type, so changing the type clears the part that was chosen and
            ' resets the quantity to 1.
            EsServ = ComboBox1.SelectedValue.ToString()
            NroU = ""
            TextBox1.Text = ""
            Label3.Text = ""
            TextBox2.Text = "1,00"
            CheckBox1.Checked = False
            ' Services can't be per-unit, so the checkbox is cleared and locked.
            If EsServ = 1 Then
                CheckBox1.Checked = False
                CheckBox1.Enabled = False
            Else
                ' TextBox1 is enabled only in edit mode. Checking it keeps the checkbox disabled
                ' after Apagar.
                If TextBox1.Enabled = True Then CheckBox1.Enabled = True
            End If
            TextBox1.Focus()
        End If
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress
        KeyPres(TextBox1, e, TextBox2, 0)
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        KeyPres(TextBox2, e, Button4, 1)
    End Sub
    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
        Dim CodBusq As String
        ' Lets the user type "*" as a wildcard. For example, "12*" is sent as "12%" to
        ' MostrarProductos.
        CodBusq = Replace(TextBox1.Text, "*", "%")
        Dim CmbTabla As DataTable
        If TextBox1.Text <> "" Then
            EsServ = ComboBox1.SelectedValue.ToString()
            Dim Searching As Boolean = False
            CmbTabla = MostrarProductos(Searching, 0, "", "", "", "", EsServ, "", CodBusq)
            If CmbTabla.Rows.Count > 0 Then
                ' Only the first match is kept, and the typed text is replaced by that product's
                ' full code.
                TextBox1.Text = CmbTabla.Rows(0).Item("CodItem").ToString
                Label3.Text = CmbTabla.Rows(0).Item("Descrip").ToString
                If CmbTabla.Rows(0).Item("EsEmpaque").ToString = 1 Then
                    CheckBox1.Visible = True
                Else
                    CheckBox1.Visible = False
                End If

                ' A part that has just been picked gets a default quantity of 1.
                If TextBox2.Text = "0,00" Then
                    TextBox2.Text = "1,00"
                End If
            Else
                ' When nothing matches, the code is cleared, so Button4 will refuse to save.
                TextBox1.Text = ""
                Label3.Text = ""
                CheckBox1.Visible = False
            End If
        Else
            TextBox1.Text = ""
            Label3.Text = ""
            CheckBox1.Visible = False
        End If
    End Sub
    Private Sub TextBox2_LostFocus(sender As Object, e As EventArgs) Handles TextBox2.LostFocus
        If TextBox2.Text = "" Then
            ' A blank quantity becomes zero, in the comma format this form uses.
            TextBox2.Text = "0,00"
        End If
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Recomputes the total and sets EsCompuesto to 1 before closing, so both are in the shared
        ' state when the form closes.
        CalcularCostoProd()
        EsCompuesto = 1
        Me.Close()
    End Sub
    Sub MultidataCero()
        ' CurrentCellChanged doesn't reach Apagar when there are no rows, so the controls are
        ' reset and locked here.
        If MultiData.Rows.Count <= 0 Then
            Apagar()
            TextBox1.Text = ""
            TextBox2.Text = "0,00"
            Label3.Text = ""
            CheckBox1.Checked = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty NroU marks the save as a new part, not an update.
        NroU = ""
        TextBox1.Text = ""
        Label3.Text = ""
        TextBox2.Text = "1,00"
        CheckBox1.Checked = False
        ' Setting the Text selects the Productos row through DisplayMember, and EsServ is then
        ' read back from it.
        ComboBox1.Text = "Productos"
        EsServ = ComboBox1.SelectedValue.ToString()
        Prender()
        If EsServ = 1 Then
            CheckBox1.Checked = False
            CheckBox1.Enabled = False
        End If
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If MultiData.Rows.Count > 0 Then
            Dim row As DataGridViewRow = MultiData.CurrentRow
            ' The row's NroUnico is kept so that Button4 updates this part. The other fields were
            ' already filled by CurrentCellChanged.
            NroU = row.Cells("NroUnico").FormattedValue
            EsServ = CStr(row.Cells("EsServ").FormattedValue)
            Prender()
            If EsServ = 1 Then
                CheckBox1.Checked = False
                CheckBox1.Enabled = False
            End If
            TextBox1.Focus()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If MultiData.Rows.Count > 0 Then
            Dim row As DataGridViewRow = MultiData.CurrentRow
            If row IsNot Nothing Then
                ' Deletes by NroUnico and then rebinds. MultidataCero resets the controls if the
                ' list is now empty.
                BorrarPartes(CStr(row.Cells("NroUnico").FormattedValue))
                FiltroMultiData()
            End If
        End If
        MultidataCero()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If TextBox1.Text = "" Then
            MsgBox("Debe colocar un producto valido!!!", MsgBoxStyle.Exclamation)
            TextBox1.Focus()
            Exit Sub
        End If
        ' Stays "" if no radio button is checked.
        Dim TipoCosto As String = ""
        If RadioButton1.Checked = True Then TipoCosto = "Costo"
        If RadioButton2.Checked = True Then TipoCosto = "Precio1"
        If RadioButton3.Checked = True Then TipoCosto = "Precio2"
        If RadioButton4.Checked = True Then TipoCosto = "Precio3"

        Dim CantidadP As String
        ' Turns the es-ES text into a dot-decimal string. For example, "2,50" becomes "2.50".
        CantidadP = Replace(TextBox2.Text, ",", ".")

        If CheckBox1.Checked = True Then
            EsEmpaque = 1
        Else
            EsEmpaque = 0
        End If
        ' A hidden checkbox always counts as 0, even if it was left checked from an earlier part.
        If CheckBox1.Visible = False Then
            EsEmpaque = 0
        End If

        ' The part and parent codes are captured before the rebind so that PosicionarFilaDG_2 can
        ' select the saved row in the new data.
        Dim CodP As String
        CodP = TextBox1.Text
        Dim CodC As String
        CodC = CodItem
        InsertarModPartes(CodItem, NroU, TextBox1.Text, CantidadP, EsServ, EsEmpaque, TipoCosto)
        ' Order matters here: rebind, move to the saved row (which also runs CurrentCellChanged),
        ' lock the form, then recompute the total from the refreshed rows.
        FiltroMultiData()
        PosicionarFilaDG_2("CodParte", "CodProd", CodP, CodC, MultiData)
        Apagar()
        Button1.Focus()
        CalcularCostoProd()
    End Sub

    ''' <summary>
    ''' Opens the search dialog Form8. It passes the shared BotonPres, FiltroBusq, EsCompuesto and
    ''' EsServ, and reads the choice back from Seleccion.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        BotonPres = "Productos"
        FiltroBusq = TextBox1.Text
        EsCompuesto = ""
        EsServ = ComboBox1.SelectedValue.ToString
        Form8.ShowDialog()
        Form8.Close()
        If Seleccion <> "" Then
            ' Seleccion holds fields separated by "|": code, description and EsEmpaque. For
            ' example, "P01|Box|1" fills the code, the label and shows the checkbox.
            Dim SelecionTemp = Split(Seleccion, "|")

            TextBox1.Text = SelecionTemp(0)
            Label3.Text = SelecionTemp(1)
            If SelecionTemp(2) = 1 Then
                CheckBox1.Visible = True
            Else
                CheckBox1.Visible = False
            End If

        End If
        TextBox2.Focus()
        TextBox2.SelectAll()
        ' Cleared so that the next search doesn't pick up a stale choice.
        Seleccion = ""
    End Sub

    ''' <summary>
    ''' Sums each part's cost into TotalCostoProdComp. With EsUnid "0", the chosen column is
    ''' multiplied by Cantidad. With EsUnid and EsEmpaque both "1", Costo is split by pack size:
    ''' CostPro 120, CantEmpaq 12, Cantidad 3 gives 30. The prices use the per-unit columns with no
    ''' division. Any other mix adds 0. With no rows, the total is 0.
    ''' </summary>
    Sub CalcularCostoProd()
        TotalCostoProdComp = 0
        If MultiData.Rows.Count > 0 Then
            For Each row As DataGridViewRow In MultiData.Rows
                Dim Total As Decimal = 0.0
                Dim PrecioU As Decimal
                Dim PrecioU2 As Decimal
                Dim PrecioU3 As Decimal
                Dim CostPro As Decimal
                Dim PrecioP As Decimal
                Dim PrecioP2 As Decimal
                Dim PrecioP3 As Decimal

                Dim TipoCosto As String = row.Cells("TipoCosto").FormattedValue
                Dim VariosE As String = row.Cells("EsEmpaque").FormattedValue
                Dim EsUnid As String = row.Cells("EsUnid").FormattedValue
                Dim CantEmpaq As Decimal = row.Cells("CantEmpaq").Value
                Dim Cantidad As Decimal = row.Cells("Cantidad").Value
                ' A pack size of 0 is treated as 1, so the per-unit cost division never divides by
                ' zero.
                If CantEmpaq = 0 Then
                    CantEmpaq = 1
                End If
                If TipoCosto = "Costo" And EsUnid = "0" Then
                    Total = row.Cells("CostPro").Value * Cantidad
                End If
                If TipoCosto = "Precio1" And EsUnid = "0" Then
                    Total = row.Cells("Precio1").Value * Cantidad
                End If
                If TipoCosto = "Precio2" And EsUnid = "0" Then
                    Total = row.Cells("Precio2").Value * Cantidad
                End If
                If TipoCosto = "Precio3" And EsUnid = "0" Then
                    Total = row.Cells("Precio3").Value * Cantidad
                End If

                If TipoCosto = "Costo" And EsUnid = "1" And VariosE = "1" Then
                    Total = (row.Cells("CostPro").Value / CantEmpaq) * Cantidad
                End If
                If TipoCosto = "Precio1" And EsUnid = "1" And VariosE = "1" Then
                    Total = row.Cells("PrecioU").Value * Cantidad
                End If
                If TipoCosto = "Precio2" And EsUnid = "1" And VariosE = "1" Then
                    Total = row.Cells("PrecioU2").Value * Cantidad
                End If
                If TipoCosto = "Precio3" And EsUnid = "1" And VariosE = "1" Then
                    Total = row.Cells("PrecioU3").Value * Cantidad
                End If

                TotalCostoProdComp = TotalCostoProdComp + Total
            Next
            ' Runs the total through a format with two to four decimals. For example, 30.123456
            ' becomes 30.1235.
            TotalCostoProdComp = Format(TotalCostoProdComp, "####.00##")
        End If
    End Sub


    Private Sub Label3_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub
    Private Sub Label3_MouseUp(sender As Object, e As MouseEventArgs) Handles Label3.MouseUp
        Arrastre = False
    End Sub

    Private Sub Label3_MouseMove(sender As Object, e As MouseEventArgs) Handles Label3.MouseMove
        If Arrastre Then
            ' While the drag flag is set, moves the form with the pointer, taking away the grab
            ' offset recorded on MouseDown.
            Location = PointToScreen(New Point(MousePosition.X - Location.X - ex, MousePosition.Y - Location.Y - ey))
        End If
    End Sub

End Class
