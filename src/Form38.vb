''' <summary>
''' Edits one inventory template: a header (code, description, deposit, instance), a grid of items
''' and an optional grid of assigned users, each grid bound to a DataTable that is changed directly.
''' On load, the shared CodPlan value picks the template to show, and the module-11 question
''' settings then fill defaults and lock fields. The search buttons share state with Form8 through
''' globals: BotonPres, FiltroBusq, CodUbic, CodInst and EsServ go in, and a pipe-delimited
''' Seleccion comes back and is cleared after each use. Saving writes the header, then the items,
''' then either writes or deletes the users, and closes the form.
''' </summary>
Public Class Form38
    Private Sub Form38_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' CodMod_Form must be set before ActualizarPermi, because every permission lookup there is
        ' keyed on module 11.
        Call Configuracion_Regional_Personalizado()
        CodMod_Form = 11
        Call Cargarplantilla()
        Call ActualizarPermi()
    End Sub
    Sub Cargarplantilla()
        Dim DT As DataTable
        ' The two grids are bound before VerDataItem and VerDataUsua run, since those methods look
        ' up columns by name and the columns only exist once a DataTable is attached.
        DT = MostrarPlantInventario(CodPlan)
        DataItem.DataSource = MostrarPlantInventItem(CodPlan)
        DataUser.DataSource = MostrarPlantInventUser(CodPlan)
        Call VerDataItem()
        Call VerDataUsua()
        ' An existing template keeps its code, so the code box is locked whenever CodPlan is not
        ' empty.
        If CodPlan <> "" Then TextBox1.Enabled = False
        If EsUsua = 1 Then
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
        ' Setting Checked also raises CheckBox1_CheckedChanged, which sets the panel's visibility
        ' a second time to the same value.
        CheckBox1.Checked = EsUsua
        ' For a new template the header table is empty, so the boxes stay blank and
        ' ActualizarPermi fills the defaults.
        If DT.Rows.Count > 0 Then
            TextBox1.Text = DT.Rows(0)("CodPlan").ToString
            TextBox2.Text = DT.Rows(0)("Descrip").ToString
            TextBox4.Text = DT.Rows(0)("CodUbic").ToString
            TextBox5.Text = DT.Rows(0)("CodInst").ToString
            Label5.Text = VerCampoDepositos(TextBox4.Text, "Descrip")
            Label6.Text = VerCampoInstancia(TextBox5.Text, "Descrip")
        End If
    End Sub
    Sub ActualizarPermi()
        ' These defaults apply only to a new template, so a loaded template's own deposit and
        ' instance are never overwritten.
        If CodPlan = "" Then TextBox4.Text = MostrarCampoPregMod("Parametro", CodMod_Form, 4)
        If CodPlan = "" Then TextBox5.Text = MostrarCampoPregMod("Parametro", CodMod_Form, 5)
        If CodPlan = "" Then Label5.Text = VerCampoDepositos(TextBox4.Text, "Descrip")
        If CodPlan = "" Then Label6.Text = VerCampoInstancia(TextBox5.Text, "Descrip")

        ' A field is locked when its Clave setting is 1 or its Resp setting is 0, so either rule
        ' alone is enough to disable it.
        If MostrarCampoPregMod("Clave", CodMod_Form, 4) = 1 Then TextBox4.Enabled = False
        If MostrarCampoPregMod("Clave", CodMod_Form, 5) = 1 Then TextBox5.Enabled = False
        If MostrarCampoPregMod("Resp", CodMod_Form, 4) = 0 Then TextBox4.Enabled = False
        If MostrarCampoPregMod("Resp", CodMod_Form, 5) = 0 Then TextBox5.Enabled = False
        ' In a single-line If, every statement after Then runs only when the test is true, so the
        ' checkbox and the panel are disabled together.
        If MostrarCampoPregMod("Resp", CodMod_Form, 6) = 0 Then CheckBox1.Enabled = False : Panel1.Enabled = False
    End Sub
    Sub Generar()
        Dim DT As DataTable
        ' Generar does nothing unless a deposit or an instance is given, so an empty filter can
        ' never fetch the whole product list.
        If TextBox4.Text <> "" Or TextBox5.Text <> "" Then
            CodInst = ""
            If TextBox5.Text <> "" Then
                Dim StrF As String = VerInstanciasPadresHijos(TextBox5.Text)
                ' Only the first pipe field of the instance hierarchy is used, with dots turned
                ' into commas; for example, 12.15 becomes 12,15.
                CodInst = Replace(Split(StrF, "|")(0), ".", ",")
            End If
            ' The item table is cleared before the new rows are fetched, so Generar replaces the
            ' current items instead of adding to them.
            TryCast(DataItem.DataSource, DataTable).Rows.Clear()
            DT = MostrarProductosInventario(TextBox4.Text, CodInst, "", "", 0)
            If DT.Rows.Count > 0 Then
                For Each row As DataRow In DT.Rows
                    Dim CodPlan As String = TextBox1.Text
                    Dim CodItem As String = row("CodItem").ToString
                    Dim CodUbic As String = row("CodUbic").ToString
                    Dim Descrip1 As String = row("Descrip1").ToString
                    Dim Deposito As String = row("Deposito").ToString
                    Dim Instancia As String = row("Instancia").ToString
                    ' Rows are kept unique by item code plus location, for example A1 with 02
                    ' gives the key A1-02, so the same item can appear once for each location.
                    If Not DataItem.Rows.Cast(Of DataGridViewRow).Any(Function(X) (X.Cells("CodItem").Value & "-" & X.Cells("CodUbic").Value) = (CodItem & "-" & CodUbic)) Then
                        ' The values must follow the column order of the table from
                        ' MostrarPlantInventItem: plan, item, location, a zero, description,
                        ' deposit and instance.
                        TryCast(DataItem.DataSource, DataTable).Rows.Add(CodPlan, CodItem, CodUbic, 0, Descrip1, Deposito, Instancia)
                    End If
                Next
            End If
            Call VerDataItem()
        End If
    End Sub
    Sub VerDataItem()
        DataItem.Columns("CodItem").HeaderText = "Codigo"
        DataItem.Columns("Descrip1").HeaderText = "Descripción"
        DataItem.Columns("Deposito").HeaderText = "Deposito"
        DataItem.Columns("Instancia").HeaderText = "Instancia"
        Dim col As DataGridViewColumn
        ' Every column except the four named ones is hidden, so any extra column the query returns
        ' stays out of view.
        For Each col In DataItem.Columns
            Dim colu As String = col.Name.ToString
            Select Case colu
                Case "CodItem", "Descrip1", "Deposito", "Instancia"
                    col.Visible = True
                Case Else
                    col.Visible = False
            End Select
        Next
        DataItem.Columns("CodItem").Width = 80
        DataItem.Columns("Descrip1").Width = 265
        DataItem.Columns("Deposito").Width = 150
        DataItem.Columns("Instancia").Width = 230
    End Sub
    Sub VerDataUsua()
        DataUser.Columns("CodUsua").HeaderText = "Codigo"
        DataUser.Columns("Descrip").HeaderText = "Descripción"
        Dim col As DataGridViewColumn
        For Each col In DataUser.Columns
            Dim colu As String = col.Name.ToString
            Select Case colu
                Case "Descrip", "CodUsua"
                    col.Visible = True
                Case Else
                    col.Visible = False
            End Select
        Next
        DataUser.Columns("CodUsua").Width = 80
        DataUser.Columns("Descrip").Width = 220
    End Sub
    Private Sub DataUser_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataUser.CellFormatting
        ' A fixed 6-point font keeps user rows small; the Font is built once and reused for every cell.
        Dim s As Integer = 6
        If FuenteUser Is Nothing Then FuenteUser = New Drawing.Font(e.CellStyle.Font.Name, s, FontStyle.Regular)
        e.CellStyle.Font = FuenteUser
    End Sub
    Private FuenteUser As Drawing.Font
    ''' <summary>
    ''' The cached font from the CellFormatting handler is disposed here, together with the form.
    ''' </summary>
    Private Sub Form38_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        If FuenteUser IsNot Nothing Then FuenteUser.Dispose() : FuenteUser = Nothing
    End Sub
    Private Sub Label5_SizeChanged(sender As Object, e As EventArgs) Handles Label5.SizeChanged
        ' Label6 is kept the same width as Label5, placed 22 pixels below it, and allowed to grow
        ' to at most 50 pixels high.
        Dim W As Integer = Label5.Size.Width
        Dim H As Integer = Label5.Size.Height
        Dim X, Y As Integer
        X = Label5.Location.X
        Y = Label5.Location.Y
        Label6.Size = New Size(W, H)
        Label6.MinimumSize = New Size(W, H)
        Label6.MaximumSize = New Size(W, 50)
        Label6.Location = New Point(X, Y + 22)
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
    End Sub

    'Eventos KeyPress-----------------------------
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Each handler passes the following control to KeyPres, which gives the order TextBox1,
        ' TextBox2, TextBox4, TextBox5 and then Button6.
        KeyPres(TextBox1, e, TextBox2, 0)
    End Sub
    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        KeyPres(TextBox2, e, TextBox4, 0)
    End Sub
    Private Sub TextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox3.KeyPress
        ' Only Enter (character 13) starts the user lookup, and it is marked handled so the key
        ' goes no further.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            If TextBox3.Text <> "" Then
                ' If the user is found, the name is shown in Label4 and added to the grid once; a
                ' failed lookup clears Label4, which Button3 needs to be filled before it will add
                ' anyone.
                Dim DT As DataTable = MostrarUsuarios(TextBox3.Text, "")
                If DT.Rows.Count > 0 Then
                    Label4.Text = DT.Rows(0)("Descrip").ToString
                    If Not DataUser.Rows.Cast(Of DataGridViewRow).Any(Function(X) CStr(X.Cells("CodUsua").Value) = TextBox3.Text) Then
                        ' The values follow the user table's order: plan, user code, name.
                        TryCast(DataUser.DataSource, DataTable).Rows.Add(TextBox1.Text, TextBox3.Text, Label4.Text)
                    End If
                    TextBox3.SelectAll()
                Else
                    TextBox3.SelectAll()
                    Label4.Text = ""
                End If
            Else
                Label4.Text = ""
            End If
        End If
    End Sub
    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        KeyPres(TextBox4, e, TextBox5, 0)
    End Sub
    Private Sub TextBox5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox5.KeyPress
        KeyPres(TextBox5, e, Button6, 0)
    End Sub

    'Eventos LostFocus----------------------------
    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
        If TextBox1.Text <> "" Then
            ' The new code is checked against the rows already listed in Form37's grid, and a
            ' clash clears the box.
            If Form37.MultiData.Rows.Cast(Of DataGridViewRow).Any(Function(X) CStr(X.Cells("CodPlan").Value) = TextBox1.Text) Then
                MsgBox("Este codigo ya existe en otra plantilla!!!", vbExclamation)
                TextBox1.Text = ""
            End If
        End If
    End Sub
    Private Sub TextBox4_LostFocus(sender As Object, e As EventArgs) Handles TextBox4.LostFocus
        If TextBox4.Text <> "" Then
            ' An unknown deposit code clears both the box and its label, so only existing deposits
            ' stay entered.
            Dim DT As DataTable = MostrarDepositos(TextBox4.Text, "")
            If DT.Rows.Count > 0 Then
                Label5.Text = DT.Rows(0)("Descrip").ToString
            Else
                TextBox4.Text = ""
                Label5.Text = ""
            End If
        Else
            Label5.Text = ""
        End If
    End Sub
    Private Sub TextBox5_LostFocus(sender As Object, e As EventArgs) Handles TextBox5.LostFocus
        If TextBox5.Text <> "" Then
            Dim DT As DataTable = MostrarInstancias(TextBox5.Text, "0", "")
            If DT.Rows.Count > 0 Then
                Dim Str As String = VerInstanciasPadresHijos(TextBox5.Text)
                Dim St() As String = Split(Str, "|")
                ' The label joins the instance description with the second pipe field of its
                ' hierarchy, then trims spaces and any trailing slashes; for example, Sala with
                ' Piso/ gives Sala Piso, and Sala with an empty path gives Sala.
                Label6.Text = Trim(DT.Rows(0)("Descrip").ToString + " " + St(1)).TrimEnd("/"c)
            Else
                TextBox5.Text = ""
                Label6.Text = ""
            End If
        Else
            Label6.Text = ""
        End If
    End Sub

    'Click----------------------------------------
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataUser.Rows.Count > 0 Then
            ' Se quita de la DataTable, que es lo que se guarda (bajo Mono quitarla del grid no basta).
            For Each furow As DataGridViewRow In DataUser.SelectedRows
                TryCast(DataUser.DataSource, DataTable).Rows.Remove(CType(furow.DataBoundItem, DataRowView).Row)
            Next
            DataUser.Focus()
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' BotonPres tells Form8 what to list, and the chosen user returns in Seleccion as
        ' code|name.
        BotonPres = "Usuarios"
        Call Form8.ShowDialog()
        Call Form8.Close()

        If Seleccion <> "" Then
            Dim Sel() As String = Split(Seleccion, "|")
            ' A user already in the grid is skipped, so each user code appears only once.
            If Not DataUser.Rows.Cast(Of DataGridViewRow).Any(Function(X) CStr(X.Cells("CodUsua").Value) = Sel(0)) Then
                Dim A As DataTable = TryCast(DataUser.DataSource, DataTable)
                Dim B As DataRow = A.NewRow
                B("CodPlan") = TextBox1.Text
                B("CodUsua") = Sel(0)
                B("Descrip") = Sel(1)
                A.Rows.Add(B)
            End If
        End If
        ' Seleccion is cleared even when nothing was chosen, so a later dialog cannot pick up an
        ' old selection.
        Seleccion = ""
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The user is added only after a successful Enter lookup has filled Label4, and the fields
        ' are cleared only when the user was really added.
        If TextBox3.Text <> "" And Label4.Text <> "" Then
            If Not DataUser.Rows.Cast(Of DataGridViewRow).Any(Function(X) CStr(X.Cells("CodUsua").Value) = TextBox3.Text) Then
                TryCast(DataUser.DataSource, DataTable).Rows.Add(TextBox1.Text, TextBox3.Text, Label4.Text)
                TextBox3.Text = ""
                Label4.Text = ""
            End If
        End If
        TextBox3.Focus()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' The checks run in order (code, description, at least one item, and users when the
        ' checkbox is set), and the first failure moves focus to its field and stops the save.
        If TextBox1.Text = "" Then
            MsgBox("Debe Indicar un Codigo Valido!!!", vbExclamation)
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text = "" Then
            MsgBox("Debe Indicar una Descripción Valida!!!", vbExclamation)
            TextBox2.Focus()
            Exit Sub
        End If
        If DataItem.Rows.Count = 0 Then
            MsgBox("No puede guardar registro sin Items!!!", vbExclamation)
            DataItem.Focus()
            Exit Sub
        End If
        If CheckBox1.Checked = True And DataUser.Rows.Count = 0 Then
            MsgBox("No puede guardar registro sin asignar usuarios!!!", vbExclamation)
            DataUser.Focus()
            Exit Sub
        End If

        Dim CodPlan As String = TextBox1.Text
        Dim Descrip As String = TextBox2.Text
        Dim CodUbic As String = TextBox4.Text
        Dim CodInst As String = TextBox5.Text
        ' EsUsua holds the text 1 or 0; the comparison below converts it back to a number.
        Dim EsUsua As String = If(CheckBox1.Checked, 1, 0)

        Call InsertarPlantillaInv(CodPlan, Descrip, EsUsua, CodUbic, CodInst)
        Call InsertarPlantillaInvItem(CodPlan, DataItem)
        ' When user assignment is turned off, any stored users for this plan are deleted rather
        ' than left behind.
        If EsUsua = 1 Then
            Call InsertarPlantillaInvUser(CodPlan, DataUser)
        Else
            Call BorrarPlantillaInvUser(CodPlan)
        End If
        ' InventFisico receives the saved code before the form closes.
        InventFisico.CodPlan = TextBox1.Text
        Me.Close()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        BotonPres = "Productos de Inventario"
        ' These shared values are the filters Form8 uses to list products, and CodItem is emptied
        ' so that no item filter is carried over.
        CodUbic = TextBox4.Text : CodInst = TextBox5.Text : CodItem = ""
        If CodInst <> "" Then
            Dim InsStr As String = VerInstanciasPadresHijos(CodInst)
            ' The instance is converted the same way as in Generar, to the first hierarchy field
            ' with commas.
            CodInst = Replace(Split(InsStr, "|")(0), ".", ",")
        End If
        Call Form8.ShowDialog()
        Call Form8.Close()

        If Seleccion <> "" Then
            Dim Sel() As String = Split(Seleccion, "|")
            ' In the returned fields, 0 is the item, 1 the description, 2 the location, 4 the
            ' deposit and 5 the instance; field 3 is not read, and the duplicate key matches the
            ' one in Generar.
            If Not DataItem.Rows.Cast(Of DataGridViewRow).Any(Function(X) (X.Cells("CodItem").Value & "-" & X.Cells("CodUbic").Value) = (Sel(0) & "-" & Sel(2))) Then
                Dim CodPlan As String = TextBox1.Text
                Dim CodItem As String = Sel(0)
                Dim Descrip1 As String = Sel(1)
                Dim CodUbic As String = Sel(2)
                Dim Deposito As String = Sel(4)
                Dim Instancia As String = Sel(5)
                TryCast(DataItem.DataSource, DataTable).Rows.Add(CodPlan, CodItem, CodUbic, 0, Descrip1, Deposito, Instancia)
            End If
        End If
        Seleccion = ""
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Call Generar()
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If DataItem.Rows.Count > 0 Then
            For Each furow As DataGridViewRow In DataItem.SelectedRows
                ' Each selected row is removed from the bound DataTable through its DataRowView,
                ' the same way as for users in Button1_Click.
                TryCast(DataItem.DataSource, DataTable).Rows.Remove(CType(furow.DataBoundItem, DataRowView).Row)
            Next
            DataItem.Focus()
        End If
    End Sub
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' The search opens only when the first pipe field of RespPreMod for question 4 is SI; any
        ' other non-empty answer is shown as the reason for refusing.
        Dim B() As String = Split(RespPreMod(CodMod_Form, 4), "|")
        If B(0) <> "SI" Then
            If B(0) <> "" Then
                MsgBox(B(0), vbExclamation)
            End If
            Exit Sub
        End If
        BotonPres = "Depositos"
        ' The current deposit text is passed as the starting search filter.
        FiltroBusq = TextBox4.Text
        Call Form8.ShowDialog()
        Call Form8.Close()

        If Seleccion <> "" Then
            Dim Sel() As String = Split(Seleccion, "|")
            TextBox4.Text = Sel(0)
            Label5.Text = Sel(1)
        End If
        Seleccion = ""
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Uses the same permission gate as Button8_Click, here with question 5.
        Dim B() As String = Split(RespPreMod(CodMod_Form, 5), "|")
        If B(0) <> "SI" Then
            If B(0) <> "" Then
                MsgBox(B(0), vbExclamation)
            End If
            Exit Sub
        End If
        BotonPres = "Instancias"
        FiltroBusq = ""
        ' The instance search runs with no filter and with EsServ set to 0, matching the 0 that
        ' TextBox5_LostFocus passes to MostrarInstancias.
        EsServ = "0"
        Call Form8.ShowDialog()
        Call Form8.Close()

        If Seleccion <> "" Then
            Dim Sel() As String = Split(Seleccion, "|")
            Dim Str As String = VerInstanciasPadresHijos(Sel(0))
            Dim St() As String = Split(Str, "|")
            TextBox5.Text = Sel(0)
            ' The label is built the same way as in TextBox5_LostFocus, from the name Form8
            ' returned.
            Label6.Text = Trim(Sel(1) + " " + St(1)).TrimEnd("/"c)
        End If
        Seleccion = ""
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If DataItem.Rows.Count > 0 Then
            TryCast(DataItem.DataSource, DataTable).Rows.Clear()
        End If
    End Sub
    Private Sub Form38_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' On every close, whether saved or not, the shared CodPlan is left holding the code shown
        ' in the form.
        CodPlan = TextBox1.Text
    End Sub
End Class
