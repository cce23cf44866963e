''' <summary>
''' Buscador compartido (modal). PreciosUnit.BotonPres elige la lista; la fila escogida vuelve en
''' Maestros.Seleccion con sus campos separados por "|", o "" al cancelar. En "Documentos en
''' Espera" se marcan varias filas y vuelven sus números como lista "n1','n2".
''' </summary>
Public Class Form8
    ''' <summary>
    ''' Column names shown in the grid. Aceptar joins their values into Seleccion in this order, and
    ''' Buscar sets them for each list.
    ''' </summary>
    Dim Campos() As String

    Private Sub Form8_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared first so that closing without Aceptar leaves "".
        Seleccion = ""
        Me.Text = BotonPres
        Label1.Text = "Buscar " & BotonPres
        ' Aceptar checks MultiSelect to choose between the number list and the "|" row format.
        MultiData.MultiSelect = (BotonPres = "Documentos en Espera")
        If BotonPres = "Depositos" Or BotonPres = "Productos" Then TextBox1.Text = FiltroBusq
        Buscar()
    End Sub

    Sub Buscar()
        ' "*" becomes the SQL "%" wildcard, e.g. "AB*C" is sent as "AB%C".
        Dim Filtro As String = Replace(TextBox1.Text, "*", "%")
        Select Case BotonPres
            Case "Usuarios"
                Campos = {"CodUsua", "Descrip"} : MultiData.DataSource = MostrarUsuarios("", Filtro)
            Case "Depositos"
                Campos = {"CodUbic", "Descrip"} : MultiData.DataSource = MostrarDepositos("", Filtro)
            Case "Instancias"
                Campos = {"CodInst", "Descrip"} : MultiData.DataSource = MostrarInstancias("", EsServ, Filtro)
            Case "Productos de Inventario"
                Campos = {"CodItem", "Descrip1", "CodUbic", "CodInst", "Deposito", "Instancia"}
                MultiData.DataSource = MostrarProductosInventario(CodUbic, CodInst, CodItem, Filtro, 0)
            Case "Productos"
                Campos = {"CodItem", "Descrip", "EsEmpaque"}
                MultiData.DataSource = MostrarProductos(False, 0, "", "", "", "", EsServ, "", Filtro)
            Case "Tipos de Operación"
                Campos = {"CodOper", "Descrip"} : MultiData.DataSource = MostrarTiposOperacion("", Filtro)
            Case "Documentos en Espera"
                Campos = {"NumeroD", "Descrip", "DesUsua", "FechaE"}
                ' Only type "R" documents are listed, from the earliest date through today.
                MultiData.DataSource = MostrarSAOPEI("R", Filtro, "", "19000101", Format(Now, "yyyyMMdd"))
        End Select
        For Each Col As DataGridViewColumn In MultiData.Columns
            ' The name match ignores case, so a column named "CODUSUA" still shows.
            Col.Visible = Campos.Contains(Col.Name, StringComparer.OrdinalIgnoreCase)
            ' Codes, NumeroD and EsEmpaque get 80 pixels; every other column gets 200.
            Col.Width = If(Col.Name.StartsWith("Cod") Or Col.Name = "NumeroD" Or Col.Name = "EsEmpaque", 80, 200)
        Next
    End Sub

    Sub Aceptar()
        If MultiData.CurrentRow Is Nothing Then Exit Sub
        If MultiData.MultiSelect Then
            ' Example: selected rows with NumeroD 10 and 12 give "10','12".
            Seleccion = String.Join("','", MultiData.SelectedRows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("NumeroD").Value)))
        Else
            Dim Fila As DataRowView = MultiData.CurrentRow.DataBoundItem
            ' Fields follow Campos, e.g. for "Usuarios" a row gives its CodUsua, then "|", then
            ' its Descrip.
            Seleccion = String.Join("|", Campos.Select(Function(C) Fila(C).ToString))
        End If
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' 13 is Enter. Marking it handled keeps the text box from processing the key itself.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Buscar()
            MultiData.Focus()
        End If
    End Sub

    Private Sub MultiData_KeyDown(sender As Object, e As KeyEventArgs) Handles MultiData.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Aceptar()
        End If
    End Sub

    Private Sub MultiData_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles MultiData.CellDoubleClick
        ' A double click on the header row (index -1) does nothing.
        If e.RowIndex >= 0 Then Aceptar()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Aceptar()
    End Sub
End Class
