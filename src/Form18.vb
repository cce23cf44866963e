''' <summary>
''' Guías de carga (módulo 8). Ofrece cada parte cuyo permiso de módulo es "1": Logística (12,
''' preguntas del módulo 19 Crear Rutas), Carga (13, del 20 Cargar Transporte), Confirmación (14,
''' del 21 Confirmación Despacho) y los maestros Zonas (15), Choferes (16) y Transportes (17).
''' Una ruta nace "PC" (por cargar), pasa a "ER" al cargarse y a "RC" al confirmarse.
''' </summary>
Public Class Form18
    ''' <summary>
    ''' Modo holds the current view as a permission-module number: 12 creates routes, 13 loads
    ''' transport and 14 confirms dispatch. It stays 0 until CambiarModo first runs, and
    ''' DataDoc_CurrentCellChanged checks for that, so grid events raised while the form is still
    ''' loading do not call MostrarRuta.
    ''' </summary>
    Dim Modo As Integer

    Private Sub Form18_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()
        TipoFac_Conf = VerDocDespacho()
        VerServ = VerCampoTalnorioConfig("EsServ")
        Dim Botones() As Button = {Button1, Button2, Button3, Button4, Button5, Button6}
        For I As Integer = 0 To 5
            ' Buttons 1 to 6 map in order to permission modules 12 to 17. For example, Button4 at
            ' index 3 shows only when module 15 answers "1".
            Botones(I).Visible = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 12 + I) = "1"
        Next
        For Each Impresora As String In Printing.PrinterSettings.InstalledPrinters
            ComboBox5.Items.Add(Impresora)
        Next
        CargarCombos()
        Panel3.Visible = False
        ' Opens the first working view the user may see. If none of Button1 to Button3 is visible,
        ' Modo stays 0 and Panel3 stays hidden.
        For I As Integer = 0 To 2
            If Botones(I).Visible Then
                CambiarModo(12 + I)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps each combo's choice across a reload. The selected codes are read before Llenar drops
    ''' the old tables, then reapplied. A code missing from the new table leaves that combo with no
    ''' selection.
    ''' </summary>
    Sub CargarCombos()
        Dim Combos() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4}
        Dim Previos() As String = Combos.Select(Function(C) Valor(C)).ToArray
        Llenar(ComboBox1, MostrarZonas("", ""), "CodZona")
        Llenar(ComboBox2, MostrarTransportes("", ""), "CodTran")
        Llenar(ComboBox3, MostrarChoferes("", ""), "CodMeca")
        Llenar(ComboBox4, MostrarTiposOperacion("", ""), "CodOper")
        For I As Integer = 0 To 3
            Fijar(Combos(I), Previos(I))
        Next
    End Sub

    Sub Llenar(Combo As ComboBox, Dt As DataTable, Campo As String)
        ' The data source is cleared first, so the new DisplayMember and ValueMember are not
        ' applied to the old table, which may lack those columns.
        Combo.DataSource = Nothing
        Combo.DisplayMember = "Descrip"
        Combo.ValueMember = Campo
        Combo.DataSource = Dt
    End Sub

    Sub Fijar(Combo As ComboBox, Codigo As Object)
        ' Clearing the selection first means an empty code, or one not in the list, leaves the
        ' combo blank instead of keeping the previous choice.
        Combo.SelectedIndex = -1
        If If(Codigo, "").ToString <> "" Then Combo.SelectedValue = Codigo.ToString
    End Sub

    Function Valor(Combo As ComboBox) As String
        ' Gives "" when nothing is selected, so callers detect a missing choice by comparing with
        ' "".
        Return If(Combo.SelectedValue, "").ToString
    End Function

    ''' <summary>Pregunta CodPre del módulo en curso (19, 20 o 21), como Form7.</summary>
    Function Permitido(CodPre As Integer) As Boolean
        ' Only the first "|" field of the answer counts. "SI" allows, "" denies silently, and any
        ' other text is shown as a warning and denies.
        Dim Respuesta() As String = Split(RespPreMod(CodMod_Form, CodPre), "|")
        If Respuesta(0) <> "SI" And Respuesta(0) <> "" Then MsgBox(Respuesta(0), vbExclamation)
        Return Respuesta(0) = "SI"
    End Function

    Sub CambiarModo(M As Integer)
        Modo = M
        ' The module is always seven above the mode (12→19, 13→20, 14→21). CodMod_Form is the
        ' shared value that Permitido and every question lookup below read.
        CodMod_Form = M + 7
        Panel3.Visible = True
        ' These arrays are indexed with M - 12, so M must be 12, 13 or 14; Form18_Load and
        ' Modo_Click only pass those.
        Me.Text = "Guias de carga - " & {"Crear Rutas", "Cargar Transporte", "Confirmación Despacho"}(M - 12)
        Label10.Text = {"Rutas", "Rutas por cargar", "Rutas en camino"}(M - 12)
        Label11.Text = If(M = 12, "Facturas pendientes", "Facturas de la ruta")
        Button8.Text = {"Generar Ruta", "Guardar Carga", "Guardar Confirmación"}(M - 12)
        Button9.Visible = M = 12
        Button10.Visible = M = 13
        Button11.Visible = M = 13
        TextBox3.Visible = M = 12
        ' Las preguntas 4 a 13 son las mismas en los módulos 19, 20 y 21.
        Dim Ctl() As Control = {ComboBox2, ComboBox3, ComboBox1, ComboBox4, DateTimePicker1, NumericUpDown1, ComboBox5, CheckBox1, CheckBox2, TextBox2}
        For N As Integer = 4 To 13
            ' Question N enables Ctl(N - 4). For example, question 4 controls ComboBox2
            ' (transport) and question 13 controls TextBox2 (comment). A reply of "0" disables the
            ' control.
            Ctl(N - 4).Enabled = MostrarCampoPregMod("Resp", CodMod_Form, N) <> "0"
        Next
        ' The product grid is always visible when loading or confirming; when creating routes it
        ' depends on question 1. The route search box is locked only in confirmation.
        DataItem.Visible = M <> 12 OrElse MostrarCampoPregMod("Resp", CodMod_Form, 1) <> "0"
        TextBox1.Enabled = M <> 14 OrElse MostrarCampoPregMod("Resp", CodMod_Form, 1) <> "0"
        ' Defaults go in before FiltrarRutas, because MostrarRuta then overwrites the header with
        ' the selected route's values in modes 13 and 14.
        Limpiar()
        FiltrarRutas()
    End Sub

    Sub Limpiar()
        ' Defaults come from the "Parametro" of questions 4 to 7, 9 and 10, matching the enable
        ' loop in CambiarModo. The date (question 8) always starts at Today, and Val turns a blank
        ' copy count into 0.
        Fijar(ComboBox2, MostrarCampoPregMod("Parametro", CodMod_Form, 4))
        Fijar(ComboBox3, MostrarCampoPregMod("Parametro", CodMod_Form, 5))
        Fijar(ComboBox1, MostrarCampoPregMod("Parametro", CodMod_Form, 6))
        Fijar(ComboBox4, MostrarCampoPregMod("Parametro", CodMod_Form, 7))
        DateTimePicker1.Value = Today
        TextBox2.Text = ""
        NumericUpDown1.Value = Val(MostrarCampoPregMod("Parametro", CodMod_Form, 9))
        ComboBox5.Text = MostrarCampoPregMod("Parametro", CodMod_Form, 10)
        CheckBox1.Checked = False
        CheckBox2.Checked = False
    End Sub

    ''' <summary>Muestra solo las columnas de la lista "Nombre|Título,..." y en ese orden.</summary>
    Sub Columnas(Grid As DataGridView, Lista As String)
        ' Every column is hidden and locked first, so only the listed ones show. A name the grid
        ' lacks is skipped without using up a position: with "A|x,B|y" and no A, B lands at index
        ' 0. Each entry needs a "|" followed by a title.
        For Each C As DataGridViewColumn In Grid.Columns
            C.Visible = False
            C.ReadOnly = True
        Next
        Dim I As Integer = 0
        For Each Par As String In Lista.Split(","c)
            Dim P() As String = Par.Split("|"c)
            If Grid.Columns.Contains(P(0)) Then
                Grid.Columns(P(0)).Visible = True
                Grid.Columns(P(0)).HeaderText = P(1)
                Grid.Columns(P(0)).DisplayIndex = I
                I += 1
            End If
        Next
    End Sub

    Sub Marca(Nombre As String, Valor As Boolean)
        ' An unbound check-box column is placed at the far left and set to Valor in every current
        ' row. It is added after Columnas, so it stays editable. Because it is not part of the
        ' data source, callers add it again after each reload.
        Dim Col As New DataGridViewCheckBoxColumn
        Col.Name = Nombre
        Col.HeaderText = Nombre
        DataFac.Columns.Add(Col)
        Col.DisplayIndex = 0
        For Each F As DataGridViewRow In DataFac.Rows
            F.Cells(Nombre).Value = Valor
        Next
    End Sub

    Sub FiltrarRutas()
        ' The status filter depends on the mode: 12 passes "" (all routes), 13 passes "PC" and 14
        ' passes "ER". TextBox1 supplies the search text.
        DataDoc.DataSource = MostrarDespacho("D", "", TextBox1.Text, {"", "PC", "ER"}(Modo - 12), "", "")
        Columnas(DataDoc, "NumeroD|Ruta,Descrip|Descripción,DesZona|Zona,DesTran|Transporte,DesChof|Chofer,FechaD|Fecha,StatusDesp|Estatus,TPeso|Peso,TMtoTotal|Total")
        ' When creating routes, the lower grid lists unassigned invoices rather than a route's
        ' invoices, so it is refreshed here. MostrarRuta then only fills the products.
        If Modo = 12 Then FiltrarPendientes()
        MostrarRuta()
    End Sub

    Sub FiltrarPendientes()
        ' Clearing both the source and the columns keeps old columns, including the unbound Sel
        ' column, out of the new listing. TextBox3 filters the invoices.
        DataFac.DataSource = Nothing
        DataFac.Columns.Clear()
        DataFac.DataSource = MostrarSAFACT("", TipoFac_Conf, "", TextBox3.Text, "", "", "'',EP", "", "")
        Columnas(DataFac, "NumeroD|Factura,TipoFac|Tipo,CodClie|Cliente,Descrip|Nombre,DesZona|Zona,FechaE|Fecha,Peso|Peso,MtoTotal|Total")
        Marca("Sel", False)
    End Sub

    ''' <summary>Facturas (salvo al crear rutas) y productos de la ruta elegida; en carga y
    ''' confirmación la cabecera toma los datos de la ruta.</summary>
    Sub MostrarRuta()
        Dim R As DataGridViewRow = DataDoc.CurrentRow
        ' With no current route the number is "", and every grid below is left empty.
        Dim NroD As String = If(R Is Nothing, "", R.Cells("NumeroD").Value.ToString)
        If Modo <> 12 Then
            DataFac.DataSource = Nothing
            DataFac.Columns.Clear()
            If NroD <> "" Then DataFac.DataSource = MostrarDespachoFac("D", NroD, "", "")
            Columnas(DataFac, "NumeroF|Factura,TipoFac|Tipo,CodClie|Cliente,Descrip|Nombre,Direc1|Dirección,TPeso|Peso,TMtoTotal|Total,StatusDesp|Estatus")
            ' In confirmation every invoice starts ticked as delivered, so the user unticks only
            ' the ones that were not delivered.
            If Modo = 14 Then Marca("Entregada", True)
        End If
        DataItem.DataSource = Nothing
        If NroD <> "" Then DataItem.DataSource = MostrarDespachoFacItem("D", NroD, "", "")
        ' The editable Cant column appears only when loading ("A cargar") or confirming
        ' ("Devuelve"). In creation mode the product grid is view-only.
        Columnas(DataItem, "NumeroF|Factura,CodItem|Código,Descrip|Descripción,Unidad|Unidad,CantFac|Facturado,CantEntF|Entregado,Pend|Pendiente,CantDev|Devuelto" &
                 If(Modo = 13, ",Cant|A cargar", If(Modo = 14, ",Cant|Devuelve", "")))
        ' Cant has to be unlocked after Columnas, because Columnas set every column to read-only.
        If Modo <> 12 And DataItem.Columns.Contains("Cant") Then DataItem.Columns("Cant").ReadOnly = False
        If R IsNot Nothing And Modo <> 12 Then
            ' The header takes the route's own zone, transport, driver, operation, date and
            ' comment. Any edits made afterwards are what FijarGlobales passes on.
            Fijar(ComboBox1, R.Cells("CodZona").Value)
            Fijar(ComboBox2, R.Cells("CodTran").Value)
            Fijar(ComboBox3, R.Cells("CodChof").Value)
            Fijar(ComboBox4, R.Cells("CodOper").Value)
            If IsDate(R.Cells("FechaD").Value) Then DateTimePicker1.Value = R.Cells("FechaD").Value
            TextBox2.Text = R.Cells("Coment").Value.ToString
        End If
    End Sub

    ''' <summary>Los globales que leen las rutinas de Despacho y la impresión de la guía.</summary>
    Sub FijarGlobales()
        CodZona = Valor(ComboBox1)
        DesZona = ComboBox1.Text
        CodTran = Valor(ComboBox2)
        DesTran = ComboBox2.Text
        CodChof = Valor(ComboBox3)
        DesChof = ComboBox3.Text
        CodOper = Valor(ComboBox4)
        DesOper = ComboBox4.Text
        ' The date is sent as eight-digit year-month-day text, and the two check boxes become 1/0
        ' flags.
        FechaD = Format(DateTimePicker1.Value, "yyyyMMdd")
        ComentIdDesp = TextBox2.Text
        CantCopia = NumericUpDown1.Value
        NombreImp = ComboBox5.Text
        EnvEmail = If(CheckBox1.Checked, 1, 0)
        VerPantalla = If(CheckBox2.Checked, 1, 0)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' EndEdit commits a cell still being edited, such as a box just ticked or a quantity just
        ' typed. This runs the CellEndEdit range check, and the loops below then see the committed
        ' value.
        DataFac.EndEdit()
        DataItem.EndEdit()
        ' Question 3 of the current module controls saving in all three modes. Afterwards
        ' FiltrarRutas reloads, so a route whose status changed drops out of the filtered list.
        If Not Permitido(3) Then Exit Sub
        If Modo = 12 Then
            GenerarRuta()
        ElseIf DataDoc.CurrentRow IsNot Nothing Then
            FijarGlobales()
            If Modo = 13 Then Carga() Else Confirmacion()
        End If
        FiltrarRutas()
    End Sub

    ''' <summary>Las facturas marcadas, con las columnas que lee GuardarRutaDespacho.</summary>
    Sub GenerarRuta()
        ' Builds the table that GuardarRutaDespacho reads. Text columns are copied as they are.
        ' Amounts are "target|source" pairs: "TPeso|Peso" copies grid column Peso into TPeso, and
        ' a DBNull amount becomes 0.
        Dim T As New DataTable
        Dim Textos() As String = {"TipoFac", "NumeroF", "Descrip", "CodOper", "CodUsua", "CodVend", "CodClie", "Direc1", "Direc2", "Telef"}
        Dim Montos() As String = {"TPeso|Peso", "TMtoTotal|MtoTotal", "TMtoTax|MtoTax", "TFletes|Fletes", "TGravable|TGravable", "TExento|TExento",
            "TDescto|TDescto", "TContado|Contado", "TCredito|Credito", "TotalPrd|TotalPrd", "TotalSrv|TotalSrv"}
        For Each C As String In Textos
            T.Columns.Add(C)
        Next
        T.Columns.Add("CodResp")
        T.Columns.Add("NroLineaF", GetType(Integer))
        For Each M As String In Montos
            T.Columns.Add(Split(M, "|")(0), GetType(Decimal))
        Next
        T.Columns.Add("FechaF", GetType(Date))
        For Each R As DataGridViewRow In DataFac.Rows
            ' Only ticked rows are taken. NroLineaF numbers them 1, 2, 3 in grid order, because
            ' Rows.Count is read before Add.
            If R.Cells("Sel").Value = True Then
                Dim F As DataRow = T.NewRow
                For Each C As String In Textos
                    F(C) = R.Cells(C).Value.ToString
                Next
                F("CodResp") = My.Settings.CodUsua
                F("NroLineaF") = T.Rows.Count + 1
                For Each M As String In Montos
                    Dim V As Object = R.Cells(Split(M, "|")(1)).Value
                    F(Split(M, "|")(0)) = If(IsDBNull(V), 0D, V)
                Next
                F("FechaF") = R.Cells("FechaE").Value
                T.Rows.Add(F)
            End If
        Next
        ' Checked after building, so nothing is saved without at least one invoice plus a zone,
        ' transport and driver. The operation type is not required.
        If T.Rows.Count = 0 Or Valor(ComboBox1) = "" Or Valor(ComboBox2) = "" Or Valor(ComboBox3) = "" Then
            MsgBox("Marque las facturas e indique zona, transporte y chofer de la ruta", vbExclamation)
            Exit Sub
        End If
        DataRuta.DataSource = T
        FijarGlobales()
        GuardarRutaDespacho(DataRuta, "D", "PC", Panel2, ProgressBar1, Etiq1, Etiq2, Etiq3, Btn1, Btn2)
    End Sub

    ''' <summary>Lo cargado se da por entregado (SAITEMFAC.CantEnt) y la ruta pasa a "ER".</summary>
    Sub Carga()
        ' At least one positive quantity is required. Then delivered = earlier delivered + loaded
        ' and pending = invoiced − delivered: invoiced 10, delivered 4, loaded 3 gives CantEnt 7
        ' and Pend 3. Lines with 0 are recomputed and keep their values.
        If Not DataItem.Rows.Cast(Of DataGridViewRow).Any(Function(R) R.Cells("Cant").Value > 0) Then
            MsgBox("Indique las cantidades a cargar", vbExclamation)
            Exit Sub
        End If
        For Each R As DataGridViewRow In DataItem.Rows
            R.Cells("CantEnt").Value = R.Cells("CantEntF").Value + R.Cells("Cant").Value
            R.Cells("Pend").Value = R.Cells("CantFac").Value - R.Cells("CantEnt").Value
        Next
        InsertarHistorico("ER", DataItem, DataFac, Panel2, ProgressBar1, Etiq1, Etiq2, Etiq3, Btn1, Btn2)
    End Sub

    ''' <summary>Cada factura marcada queda entregada en la fecha de la cabecera; lo devuelto se
    ''' descuenta de lo entregado. Una factura sin marcar deja la ruta "ER".</summary>
    Sub Confirmacion()
        Dim Fecha As Date = DateTimePicker1.Value.Date
        ' Each invoice's lines, matched on number and type, get the header date. The return is
        ' added to CantDev and taken off delivered: CantEntF 7, Cant 2, CantDev 0 gives CantDev 2
        ' and CantEnt 5. Lines are stamped whether or not the invoice is ticked.
        For Each F As DataGridViewRow In DataFac.Rows
            Dim Devuelve As Boolean = False
            For Each R As DataGridViewRow In DataItem.Rows
                If R.Cells("NumeroF").Value = F.Cells("NumeroF").Value And R.Cells("TipoFac").Value = F.Cells("TipoFac").Value Then
                    R.Cells("FechaE").Value = Fecha
                    R.Cells("FechaR").Value = Fecha
                    R.Cells("CantDev").Value = R.Cells("CantDev").Value + R.Cells("Cant").Value
                    R.Cells("CantEnt").Value = R.Cells("CantEntF").Value - R.Cells("Cant").Value
                    R.Cells("Pend").Value = R.Cells("CantFac").Value - R.Cells("CantEnt").Value
                    Devuelve = Devuelve Or R.Cells("Cant").Value > 0
                End If
            Next
            ' FechaE is set only for ticked invoices. FechaR is set only when the invoice is
            ' ticked and one of its lines returned something; otherwise both hold DBNull.
            Dim Entregada As Boolean = F.Cells("Entregada").Value = True
            F.Cells("FechaE").Value = If(Entregada, CObj(Fecha), DBNull.Value)
            F.Cells("FechaR").Value = If(Entregada And Devuelve, CObj(Fecha), DBNull.Value)
        Next
        InsertarHistorico("RC", DataItem, DataFac, Panel2, ProgressBar1, Etiq1, Etiq2, Etiq3, Btn1, Btn2)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim R As DataGridViewRow = DataDoc.CurrentRow
        If R Is Nothing Then Exit Sub
        If MsgBox("¿Borrar la ruta " & R.Cells("NumeroD").Value.ToString & "?", vbYesNo + vbQuestion) = vbYes Then
            ' Deletion goes by IdDesp, not the displayed route number. Button9 is visible only in
            ' creation mode.
            BorrarGuiaCarga(R.Cells("IdDesp").Value.ToString)
            FiltrarRutas()
        End If
    End Sub

    ' Validar Documento (pregunta 1 del módulo 20) y Validar Todo (pregunta 2): cargar lo pendiente.
    Private Sub Validar_Click(sender As Object, e As EventArgs) Handles Button10.Click, Button11.Click
        ' Button10 asks question 1 and copies Pend into Cant for lines of the current invoice,
        ' matched on number only. Button11 asks question 2 and does the same for every line. Pend
        ' is the CellEndEdit upper bound in loading, so these values fit it.
        If Not Permitido(If(sender Is Button10, 1, 2)) Then Exit Sub
        For Each R As DataGridViewRow In DataItem.Rows
            If sender Is Button11 OrElse (DataFac.CurrentRow IsNot Nothing AndAlso R.Cells("NumeroF").Value = DataFac.CurrentRow.Cells("NumeroF").Value) Then
                R.Cells("Cant").Value = R.Cells("Pend").Value
            End If
        Next
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' Loading mode prints without asking; the other modes need question 2. The report range
        ' starts and ends at the same number, so only one route prints, and "" is passed when none
        ' is selected.
        If Modo <> 13 AndAlso Not Permitido(2) Then Exit Sub
        Dim R As DataGridViewRow = DataDoc.CurrentRow
        Reportes.RepNombre = "Guia de carga"
        Reportes.RepTipoDoc = "D"
        Reportes.RepNumeroD_D = If(R Is Nothing, "", R.Cells("NumeroD").Value.ToString)
        Reportes.RepNumeroD_H = Reportes.RepNumeroD_D
        Despacho.Descripcion = If(R Is Nothing, "", R.Cells("Descrip").Value.ToString)
        ReportesTip3.ShowDialog()
        ReportesTip3.Close()
    End Sub

    Private Sub DataItem_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataItem.CellEndEdit
        Dim R As DataGridViewRow = DataItem.Rows(e.RowIndex)
        ' The upper bound is Pend when loading and CantEntF when confirming, since more than was
        ' delivered cannot be returned. For example, Pend 3 and an entry of 5 gives a warning and
        ' resets Cant to 0.
        Dim Tope As Decimal = If(Modo = 13, R.Cells("Pend").Value, R.Cells("CantEntF").Value)
        If R.Cells("Cant").Value < 0 Or R.Cells("Cant").Value > Tope Then
            MsgBox("La cantidad debe estar entre 0 y " & Format(Tope, "####0.####"), vbExclamation)
            R.Cells("Cant").Value = 0
        End If
    End Sub

    Private Sub DataDoc_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataDoc.CurrentCellChanged
        ' Skipped while Modo is 0, before any view has been chosen.
        If Modo > 0 Then MostrarRuta()
    End Sub

    Private Sub Modo_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click
        CambiarModo(If(sender Is Button1, 12, If(sender Is Button2, 13, 14)))
    End Sub

    Private Sub Maestro_Click(sender As Object, e As EventArgs) Handles Button4.Click, Button5.Click, Button6.Click
        ' Button4 opens Form29, Button5 opens Form27 and Button6 opens Form28. The combos are
        ' reloaded afterwards so that changed master records appear, while the current choices are
        ' kept.
        Dim F As Form = If(sender Is Button4, CType(Form29, Form), If(sender Is Button5, Form27, Form28))
        F.ShowDialog()
        F.Close()
        CargarCombos()
    End Sub

    Private Sub Btn_Click(sender As Object, e As EventArgs) Handles Btn1.Click, Btn2.Click
        ' Panel2 and both buttons are handed to the save routines along with the progress bar.
        ' Either button hides the panel again.
        Panel2.Visible = False
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Me.Close()
    End Sub

    Private Sub Form18_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Form11 reappears however this form is closed, including through Button7.
        Form11.Show()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter (code 13) runs the route search. Handled keeps the text box from processing the
        ' Enter character itself.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            FiltrarRutas()
        End If
    End Sub

    Private Sub TextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox3.KeyPress
        ' Enter reloads the pending invoices with the text of TextBox3. This box is visible only
        ' in creation mode.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            FiltrarPendientes()
        End If
    End Sub
End Class
