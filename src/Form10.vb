''' <summary>
''' Toma de inventario físico (módulo 2; sus opciones son las preguntas del módulo 9). Cuenta los
''' productos de un depósito e instancia, de una plantilla o de documentos en espera, y guarda lo
''' contado como ajuste, cargo, descargo o traslado, o lo deja en espera (R).
''' </summary>
Public Class Form10

    Private Sub Form10_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        CodMod_Form = 9
        Dim Tipos As New DataTable
        Tipos.Columns.Add("TipoOpi") : Tipos.Columns.Add("Descrip")
        Tipos.Rows.Add("Q", "Ajuste") : Tipos.Rows.Add("O", "Cargo") : Tipos.Rows.Add("P", "Descargo") : Tipos.Rows.Add("N", "Traslado")
        ComboBox1.DataSource = Tipos
        ComboBox1.ValueMember = "TipoOpi"
        ComboBox1.DisplayMember = "Descrip"
        ' Valores por defecto y bloqueo de cada campo según su pregunta (Clave 1 o Resp 0 lo bloquea).
        TextBox1.Text = MostrarCampoPregMod("Parametro", 9, 1)
        TextBox3.Text = MostrarCampoPregMod("Parametro", 9, 2)
        TextBox4.Text = MostrarCampoPregMod("Parametro", 9, 10)
        TextBox5.Text = MostrarCampoPregMod("Parametro", 9, 11)
        Dim Campos() As Control = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, DateTimePicker1, TextBox6}
        Dim Preguntas() As Integer = {1, 1, 2, 10, 11, 12, 13}
        For i As Integer = 0 To Campos.Length - 1
            If MostrarCampoPregMod("Clave", 9, Preguntas(i)) = "1" Or MostrarCampoPregMod("Resp", 9, Preguntas(i)) = "0" Then Campos(i).Enabled = False
        Next
        Describir()
        Limpiar()
    End Sub

    Sub Limpiar()
        DataItem.DataSource = MostrarProductosInventario("", "", "", "", 1)
        NUMERODAJU = ""
        TextBox6.Text = ""
        Dim Titulos As New Dictionary(Of String, String) From {{"CodItem", "Codigo"}, {"Descrip1", "Descripción"}, {"Unidad", "Unidad"},
            {"Existen", "Existencia"}, {"Cantidad", "Contado"}, {"UndEmpaq", "Und Empaque"}, {"CantidadU", "Contado Und"}, {"Deposito", "Deposito"}}
        For Each Col As DataGridViewColumn In DataItem.Columns
            Col.Visible = Titulos.ContainsKey(Col.Name)
            If Col.Visible Then Col.HeaderText = Titulos(Col.Name)
            Col.Width = If(Col.Name = "Descrip1" Or Col.Name = "Deposito", 250, 80)
            Col.ReadOnly = Col.Name <> "Cantidad" And Col.Name <> "CantidadU"
        Next
    End Sub

    Sub Describir()
        Label3.Text = VerCampoDepositos(TextBox1.Text, "Descrip")
        Label5.Text = VerCampoDepositos(TextBox2.Text, "Descrip")
        Label7.Text = VerCampoInstancia(TextBox3.Text, "Descrip")
        Dim DT As DataTable = If(TextBox4.Text = "", Nothing, MostrarUsuarios(TextBox4.Text, ""))
        Label9.Text = If(DT IsNot Nothing AndAlso DT.Rows.Count > 0, DT.Rows(0)("Descrip").ToString, "")
        Label11.Text = VerCampoTipoOper(TextBox5.Text, "Descrip")
    End Sub

    Function Puede(CodPre As Integer) As Boolean
        Dim R() As String = Split(RespPreMod(9, CodPre), "|")
        If R(0) <> "SI" And R(0) <> "" Then MsgBox(R(0), vbExclamation)
        Return R(0) = "SI"
    End Function

    Function Num(Valor As Object) As Decimal
        Return If(Valor.ToString = "", 0D, CDec(Valor))
    End Function

    Function Sumar(Valor1 As Object, Valor2 As Object) As String
        Return (Num(Valor1) + Num(Valor2)).ToString("0.####")
    End Function

    ''' <summary>Instancia escogida y sus descendientes, como lista "1,2,3" ("" sin instancia).</summary>
    Function ListaInstancias() As String
        If TextBox3.Text = "" Then Return ""
        Return Replace(Split(VerInstanciasPadresHijos(TextBox3.Text), "|")(0), ".", ",")
    End Function

    ''' <summary>
    ''' Añade a la grilla los productos que aún no están (mismo producto y depósito). Con DeDocumento, la
    ''' cantidad guardada en el documento (CantOrg, CantUOrg) se suma a la contada. Devuelve la última fila.
    ''' </summary>
    Function AgregarFilas(Filas As IEnumerable, DeDocumento As Boolean) As DataRow
        Dim Tabla As DataTable = DataItem.DataSource
        Dim Fila As DataRow = Nothing
        For Each Origen As DataRow In If(Filas, {})
            Dim Existe() As DataRow = Tabla.Select("CodItem='" & CadSQL(Origen("CodItem")) & "' AND CodUbic='" & CadSQL(Origen("CodUbic")) & "'")
            If Existe.Length = 0 Then
                Tabla.ImportRow(Origen)
                Fila = Tabla.Rows(Tabla.Rows.Count - 1)
            Else
                Fila = Existe(0)
            End If
            If DeDocumento Then
                Fila("Cantidad") = Sumar(Fila("Cantidad"), Origen("CantOrg"))
                Fila("CantidadU") = Sumar(Fila("CantidadU"), Origen("CantUOrg"))
            End If
        Next
        Return Fila
    End Function

    Sub Buscar(CodPre As Integer, Modo As String, Caja As TextBox)
        If Not Puede(CodPre) Then Exit Sub
        BotonPres = Modo : FiltroBusq = Caja.Text : EsServ = "0"
        Form8.ShowDialog()
        Form8.Close()
        If Seleccion <> "" Then Caja.Text = Split(Seleccion, "|")(0)
        Seleccion = ""
        Describir()
    End Sub

    ''' <summary>
    ''' Guarda las filas contadas. Las que no tienen cantidad quedan fuera (Llevar a cero las pone en
    ''' 0). Los documentos en espera que se cargaron se borran una vez guardado.
    ''' </summary>
    Sub Guardar(TipoOpi As String)
        DataItem.EndEdit()
        Dim Tabla As DataTable = DataItem.DataSource
        Dim DTI As DataTable = Tabla.Clone()
        For Each Fila As DataRow In Tabla.Rows
            If Fila("Cantidad").ToString <> "" Or Fila("CantidadU").ToString <> "" Then DTI.ImportRow(Fila)
        Next
        If DTI.Rows.Count = 0 Then
            MsgBox("No hay cantidades contadas para guardar!!!", vbExclamation)
            Exit Sub
        End If
        If TipoOpi = "N" And (TextBox2.Text = "" Or TextBox2.Text = TextBox1.Text) Then
            MsgBox("Debe indicar un deposito destino distinto al de origen!!!", vbExclamation)
            Exit Sub
        End If
        For i As Integer = 0 To DTI.Rows.Count - 1
            Dim R As DataRow = DTI.Rows(i)
            R("Cantidad") = Num(R("Cantidad")).ToString
            R("CantidadU") = Num(R("CantidadU")).ToString
            R("TotalItem") = Num(R("Cantidad")) * Num(R("Costo")) + Num(R("CantidadU")) * Num(R("CostoU"))
            R("NroLinea") = i + 1
            R("CodUbic2") = If(TipoOpi = "N", TextBox2.Text, "")
        Next
        Maestro_Depositos.CodUbic = If(TextBox1.Text <> "", TextBox1.Text, DTI.Rows(0)("CodUbic").ToString)
        Maestro_Depositos.CodUbic2 = If(TipoOpi = "N", TextBox2.Text, "")
        Despacho.CodOper = TextBox5.Text
        Despacho.FechaE = DateTimePicker1.Value.ToString("yyyyMMdd")
        Responsable1 = TextBox4.Text : Responsable2 = My.Settings.CodUsua : UsoMat = TextBox6.Text
        Btn1.Visible = False
        If GuardarSOPEI(DTI, TipoOpi, Panel5, ProgressBar1, Etiq1, Etiq2, Etiq3, Btn1) = "" Then
            If NUMERODAJU <> "" Then BorrarSAOPEI("R", NUMERODAJU)
            MsgBox("Documento guardado con el Nro " & NumeroD, vbInformation)
            Limpiar()
        End If
    End Sub

    Private Sub Form10_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Form11.Show()
    End Sub

    Private Sub Cajas_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus, TextBox2.LostFocus, TextBox3.LostFocus, TextBox4.LostFocus, TextBox5.LostFocus
        Describir()
    End Sub

    ''' <summary>Lectura de un código (o código de barras): suma 1 a lo contado de ese producto.</summary>
    Private Sub TextBox7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox7.KeyPress
        If Asc(e.KeyChar) <> 13 Or TextBox7.Text = "" Then Exit Sub
        e.Handled = True
        Dim DT As DataTable = MostrarProductosInventario(TextBox1.Text, "", "", TextBox7.Text, 0)
        If DT Is Nothing OrElse DT.Rows.Count = 0 Then
            MsgBox("Producto no encontrado!!!", vbExclamation)
        Else
            Dim Exacto() As DataRow = DT.Select("CodItem='" & CadSQL(TextBox7.Text) & "' OR Refere='" & CadSQL(TextBox7.Text) & "'")
            Dim Fila As DataRow = AgregarFilas({If(Exacto.Length > 0, Exacto(0), DT.Rows(0))}, False)
            Fila("Cantidad") = Sumar(Fila("Cantidad"), 1)
            PosicionarFilaDG_2("CodItem", "CodUbic", Fila("CodItem"), Fila("CodUbic"), DataItem)
        End If
        TextBox7.SelectAll()
    End Sub

    Private Sub DataItem_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataItem.EditingControlShowing
        RemoveHandler e.Control.KeyPress, AddressOf Cantidad_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Cantidad_KeyPress
    End Sub

    Private Sub Cantidad_KeyPress(sender As Object, e As KeyPressEventArgs)
        KeyPres(sender, e, DataItem, 1)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Buscar(1, "Depositos", TextBox1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Buscar(1, "Depositos", TextBox2)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Buscar(2, "Instancias", TextBox3)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Buscar(10, "Usuarios", TextBox4)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Buscar(11, "Tipos de Operación", TextBox5)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If Puede(3) Then AgregarFilas(MostrarProductosInventario(TextBox1.Text, ListaInstancias(), "", "", 0)?.Rows, False)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If Not Puede(4) Then Exit Sub
        Form37.ShowDialog()
        Form37.Close()
        CodMod_Form = 9
        If Seleccion <> "" Then AgregarFilas(MostrarInventarioPlantilla(Seleccion)?.Rows, False)
        Seleccion = ""
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If Not Puede(5) Then Exit Sub
        BotonPres = "Documentos en Espera"
        Form8.ShowDialog()
        Form8.Close()
        If Seleccion <> "" Then
            AgregarFilas(MostrarInv_Fisico_SAITEMOPI("R", Seleccion)?.Rows, True)
            NUMERODAJU = If(NUMERODAJU = "", "", NUMERODAJU & "','") & Seleccion
        End If
        Seleccion = ""
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If Not Puede(6) Then Exit Sub
        BotonPres = "Productos de Inventario"
        CodUbic = TextBox1.Text : CodInst = ListaInstancias() : CodItem = ""
        Form8.ShowDialog()
        Form8.Close()
        If Seleccion <> "" Then
            Dim Sel() As String = Split(Seleccion, "|")
            AgregarFilas(MostrarProductosInventario(Sel(2), "", Sel(0), "", 0)?.Rows, False)
        End If
        Seleccion = ""
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If DataItem.SelectedRows.Count > 0 AndAlso Puede(7) Then
            For Each Fila As DataGridViewRow In DataItem.SelectedRows
                CType(DataItem.DataSource, DataTable).Rows.Remove(CType(Fila.DataBoundItem, DataRowView).Row)
            Next
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If Not Puede(8) Then Exit Sub
        For Each Fila As DataRow In CType(DataItem.DataSource, DataTable).Rows
            If Fila("Cantidad").ToString = "" Then Fila("Cantidad") = "0"
            If Fila("CantidadU").ToString = "" Then Fila("CantidadU") = "0"
        Next
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        If Puede(9) Then Guardar("R")
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        If Puede(9) Then Guardar(ComboBox1.SelectedValue.ToString)
    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click
        Panel5.Visible = False
    End Sub
End Class
