' Builds and records an audit text for a product or service edited on this form. ResultadoAudi
' compares each form control against a snapshot held in the *_A fields and writes one line per
' field, choosing a creation, deletion or modification layout from NuevoItem. RegistroAudi passes
' a finished text to Auditoria.InsertarRegAudi together with the user code from settings, the
' snapshot item code and the code now in TextBox32, then resets NuevoItem to 0. Because that reset
' changes which layout ResultadoAudi picks, the text has to be built before RegistroAudi runs. The
' tax code and flag strings computed in ResultadoAudi are stored in the *2_A fields rather than in
' locals.
Partial Public Class Form15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the audit text with every line ending in a newline. It also sets the *2_A fields, so
    ''' calling it has side effects beyond the returned string.
    ''' </summary>
    Private Function ResultadoAudi() As String

        Dim CodTaxs() As String
        ' Split always yields at least one element, so index 0 exists even when Label22 is empty.
        ' Only the text before the first space is kept: "A1 General" gives "A1".
        CodTaxs = Split(Label22.Text, " ")

        ' A checked CheckBox1 replaces whatever tax code the label shows with the word Exento. The
        ' result is compared with CodTaxs1_A in the creation and modification layouts; the
        ' deletion layout ignores it.
        CodTaxs2_A = If(CheckBox1.Checked = False, CodTaxs(0), "Exento")
        ' CheckBox2 and CheckBox3 change meaning with the item kind. For Productos they record
        ' decimal use and packaging; for any other ComboBox1 text they record whether the item
        ' applies to sales or purchases. The exact wording matters, because these strings are
        ' compared with the *1_A snapshot strings and any spelling difference is reported as a
        ' change.
        EsDecim2_A = If(ComboBox1.Text = "Productos", If(CheckBox2.Checked = True, "Usa Decimales", "No Usa Decimales"), If(CheckBox2.Checked = True, "Aplica a Ventas", "No Aplica a Ventas"))
        EsEmpaq2_A = If(ComboBox1.Text = "Productos", If(CheckBox3.Checked = True, "Usa Empaque", "No Usa Empaque"), If(CheckBox3.Checked = True, "Aplica a Compras", "No Aplica a Compras"))
        UsaBalan2_A = If(CheckBox4.Checked = True, "Usa Balanza", "No Usa balanza")
        EsActivo2_A = If(CheckBox5.Checked = True, "Activo", "Inactivo")

        Dim Item As String
        Dim Result_Audi As String = ""

        ' Any ComboBox1 text other than Productos, including an empty one, is labelled Servicio.
        Item = If(ComboBox1.Text = "Productos", "Producto", "Servicio")

        ' NuevoItem selects the layout. A value of 1 lists only the fields that differ from the
        ' snapshot, and 3 lists every field. Any other value, including the 0 left by
        ' RegistroAudi, produces the old-to-new modification report.
        If NuevoItem = 1 Then
            Result_Audi = "Nuevo " & Item & " creado:." & ControlChars.NewLine
            ' For a new item only the new value is written. A field still equal to its snapshot
            ' value is left out, so fields never edited after the form was filled do not appear.
            If TextBox32.Text <> CodItem_A Then Result_Audi = Result_Audi & "Codigo: " & TextBox32.Text & ControlChars.NewLine
            If TextBox14.Text <> Descrip1_A Then Result_Audi = Result_Audi & "Descripción 1: " & TextBox14.Text & ControlChars.NewLine
            If TextBox40.Text <> Descrip2_A Then Result_Audi = Result_Audi & "Descripción 2: " & TextBox40.Text & ControlChars.NewLine
            If TextBox41.Text <> Descrip3_A Then Result_Audi = Result_Audi & "Descripción 3: " & TextBox41.Text & ControlChars.NewLine
            If TextBox39.Text <> FactorC Then Result_Audi = Result_Audi & "Factor: " & TextBox39.Text & ControlChars.NewLine
            If CodTaxs1_A <> CodTaxs2_A Then Result_Audi = Result_Audi & "Cod Imp.: " & CodTaxs2_A & ControlChars.NewLine
            ' Flag lines carry no label of their own; the flag string itself, such as Usa
            ' Decimales, is the whole line.
            If EsDecim1_A <> EsDecim2_A Then Result_Audi = Result_Audi & EsDecim2_A & ControlChars.NewLine
            If EsEmpaq1_A <> EsEmpaq2_A Then Result_Audi = Result_Audi & EsEmpaq2_A & ControlChars.NewLine
            If UsaBalan1_A <> UsaBalan2_A Then Result_Audi = Result_Audi & UsaBalan2_A & ControlChars.NewLine
            ' The active flag is labelled Producto even when the item is a service.
            If EsActivo1_A <> EsActivo2_A Then Result_Audi = Result_Audi & "Producto: " & EsActivo2_A & ControlChars.NewLine
            If TextBox30.Text <> CantEmpaq_A Then Result_Audi = Result_Audi & "Cant Empaq.: " & TextBox30.Text & ControlChars.NewLine
            If TextBox2.Text <> CostAct_A Then Result_Audi = Result_Audi & "Costo Act.: " & TextBox2.Text & ControlChars.NewLine
            If TextBox3.Text <> CostPro_A Then Result_Audi = Result_Audi & "Costo Pro.: " & TextBox3.Text & ControlChars.NewLine
            If TextBox4.Text <> CostAnt_A Then Result_Audi = Result_Audi & "Costo Ant.: " & TextBox4.Text & ControlChars.NewLine

            ' The reference-currency costs and prices live in separate controls from the base ones
            ' and are compared against their own I-suffixed snapshots.
            If TextBox48.Text <> CostActI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Act.: " & TextBox48.Text & ControlChars.NewLine
            If TextBox49.Text <> CostProI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Pro.: " & TextBox49.Text & ControlChars.NewLine
            If TextBox50.Text <> CostAntI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Ant.: " & TextBox50.Text & ControlChars.NewLine

            If TextBox5.Text <> Precio1_A Then Result_Audi = Result_Audi & "Precio1.: " & TextBox5.Text & ControlChars.NewLine
            If TextBox6.Text <> Precio2_A Then Result_Audi = Result_Audi & "Precio2.: " & TextBox6.Text & ControlChars.NewLine
            If TextBox7.Text <> Precio3_A Then Result_Audi = Result_Audi & "Precio3.: " & TextBox7.Text & ControlChars.NewLine

            If TextBox33.Text <> PrecioI1_A Then Result_Audi = Result_Audi & "Moneda1 Ref.: " & TextBox33.Text & ControlChars.NewLine
            If TextBox34.Text <> PrecioI2_A Then Result_Audi = Result_Audi & "Moneda2 Ref.: " & TextBox34.Text & ControlChars.NewLine
            If TextBox35.Text <> PrecioI3_A Then Result_Audi = Result_Audi & "Moneda3 Ref.: " & TextBox35.Text & ControlChars.NewLine

            If TextBox21.Text <> PrecioU1_A Then Result_Audi = Result_Audi & "Precio Det1.: " & TextBox21.Text & ControlChars.NewLine
            If TextBox22.Text <> PrecioU2_A Then Result_Audi = Result_Audi & "Precio Det2.: " & TextBox22.Text & ControlChars.NewLine
            If TextBox23.Text <> PrecioU3_A Then Result_Audi = Result_Audi & "Precio Det3.: " & TextBox23.Text & ControlChars.NewLine

            If TextBox36.Text <> PrecioIU1_A Then Result_Audi = Result_Audi & "Moneda1 Ref. Det.: " & TextBox36.Text & ControlChars.NewLine
            If TextBox37.Text <> PrecioIU2_A Then Result_Audi = Result_Audi & "Moneda2 Ref. Det.: " & TextBox37.Text & ControlChars.NewLine
            If TextBox38.Text <> PrecioIU3_A Then Result_Audi = Result_Audi & "Moneda3 Ref. Det.: " & TextBox38.Text & ControlChars.NewLine

            If TextBox16.Text <> Existen_A Then Result_Audi = Result_Audi & "Existencia: " & TextBox16.Text & ControlChars.NewLine
            If TextBox20.Text <> ExUnidad_A Then Result_Audi = Result_Audi & "Existencia Det.: " & TextBox20.Text & ControlChars.NewLine
            If TextBox19.Text <> Referencia_A Then Result_Audi = Result_Audi & "Referencia.: " & TextBox19.Text & ControlChars.NewLine
            If TextBox15.Text <> Marca_A Then Result_Audi = Result_Audi & "Marca.: " & TextBox15.Text & ControlChars.NewLine

            If TextBox18.Text <> PuestoI_A Then Result_Audi = Result_Audi & "Puesto.: " & TextBox18.Text & ControlChars.NewLine
            If TextBox44.Text <> Peso_A Then Result_Audi = Result_Audi & "Peso.: " & TextBox44.Text & ControlChars.NewLine
            If TextBox45.Text <> Tara_A Then Result_Audi = Result_Audi & "Tara.: " & TextBox45.Text & ControlChars.NewLine
            If TextBox46.Text <> Volumen_A Then Result_Audi = Result_Audi & "Volumen.: " & TextBox46.Text & ControlChars.NewLine
            If TextBox47.Text <> UND_V_A Then Result_Audi = Result_Audi & "Und Volumen.: " & TextBox47.Text & ControlChars.NewLine
            If TextBox17.Text <> UND_A Then Result_Audi = Result_Audi & "Unidad.: " & TextBox17.Text & ControlChars.NewLine
            If TextBox31.Text <> UND_U_A Then Result_Audi = Result_Audi & "Unidad Empq.: " & TextBox31.Text & ControlChars.NewLine

        ElseIf NuevoItem = 3 Then
            ' Deletion reports the whole record unconditionally, since there is no new value to
            ' compare against. Text fields are read from the controls as they stand at the moment
            ' of deletion.
            Result_Audi = "Se elimino un " & Item & " con las siguientes caracteristicas:." & ControlChars.NewLine
            Result_Audi = Result_Audi & "Codigo: " & TextBox32.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Descripción 1: " & TextBox14.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Descripción 2: " & TextBox40.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Descripción 3: " & TextBox41.Text & ControlChars.NewLine
            ' Tax code and flags use the *1_A snapshot values rather than the *2_A values computed
            ' above, so checkbox states at deletion time do not affect these lines.
            Result_Audi = Result_Audi & "Impuesto: " & CodTaxs1_A & ControlChars.NewLine
            Result_Audi = Result_Audi & "Producto: " & EsActivo1_A & ControlChars.NewLine
            Result_Audi = Result_Audi & EsDecim1_A & ControlChars.NewLine
            Result_Audi = Result_Audi & EsEmpaq1_A & ControlChars.NewLine
            Result_Audi = Result_Audi & UsaBalan1_A & ControlChars.NewLine
            Result_Audi = Result_Audi & "Cant Empaq.: " & TextBox30.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Costo Act.: " & TextBox2.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Costo Pro.: " & TextBox3.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Costo Ant.: " & TextBox4.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Costo Moneda Ref. Act.: " & TextBox48.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Costo Moneda Ref. Pro.: " & TextBox49.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Costo Moneda Ref. Ant.: " & TextBox50.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Precio1.: " & TextBox5.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Precio2.: " & TextBox6.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Precio3.: " & TextBox7.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Moneda1 Ref.: " & TextBox33.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Moneda2 Ref.: " & TextBox34.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Moneda3 Ref.: " & TextBox35.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Precio Det1.: " & TextBox21.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Precio Det2.: " & TextBox22.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Precio Det3.: " & TextBox23.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Moneda1 Ref. Det.: " & TextBox36.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Moneda2 Ref. Det.: " & TextBox37.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Moneda3 Ref. Det.: " & TextBox38.Text & ControlChars.NewLine

            Result_Audi = Result_Audi & "Existencia: " & TextBox16.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Existencia Det.: " & TextBox20.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Referencia.: " & TextBox19.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Marca.: " & TextBox15.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Puesto.: " & TextBox18.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Peso.: " & TextBox44.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Tara.: " & TextBox45.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Volumen.: " & TextBox46.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Und Volumen.: " & TextBox47.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Unidad.: " & TextBox17.Text & ControlChars.NewLine
            Result_Audi = Result_Audi & "Unidad Empq.: " & TextBox31.Text & ControlChars.NewLine

        Else

            ' Every NuevoItem value other than 1 and 3 lands here. The heading uses the current
            ' code in TextBox32, so after a code edit the heading already shows the new code and
            ' the next line shows old and new.
            Result_Audi = "Se modifico un " & Item & " cod. " & TextBox32.Text & "  con las siguientes caracteristicas:." & ControlChars.NewLine
            ' Each changed field is written as the old value, two spaces, "a", two spaces, then
            ' the new value. A code changed from A10 to A11 gives "Codigo: A10  a  A11".
            If TextBox32.Text <> CodItem_A Then Result_Audi = Result_Audi & "Codigo: " & CodItem_A & "  a  " & TextBox32.Text & ControlChars.NewLine
            If TextBox14.Text <> Descrip1_A Then Result_Audi = Result_Audi & "Descripción 1: " & Descrip1_A & "  a  " & TextBox14.Text & ControlChars.NewLine
            If TextBox40.Text <> Descrip2_A Then Result_Audi = Result_Audi & "Descripción 2: " & Descrip2_A & "  a  " & TextBox40.Text & ControlChars.NewLine
            If TextBox41.Text <> Descrip3_A Then Result_Audi = Result_Audi & "Descripción 3: " & Descrip3_A & "  a  " & TextBox41.Text & ControlChars.NewLine
            If TextBox39.Text <> FactorC Then Result_Audi = Result_Audi & "Factor: " & FactorC & "  a  " & TextBox39.Text & ControlChars.NewLine
            If CodTaxs1_A <> CodTaxs2_A Then Result_Audi = Result_Audi & "Cod Imp.: " & CodTaxs1_A & "  a  " & CodTaxs2_A & ControlChars.NewLine
            ' In this layout the active-flag line comes before the decimal, packaging and scale
            ' flags, whereas the creation layout writes it after them.
            If EsActivo1_A <> EsActivo2_A Then Result_Audi = Result_Audi & "Producto: " & EsActivo1_A & "  a  " & EsActivo2_A & ControlChars.NewLine
            If EsDecim1_A <> EsDecim2_A Then Result_Audi = Result_Audi & EsDecim1_A & "  a  " & EsDecim2_A & ControlChars.NewLine
            If EsEmpaq1_A <> EsEmpaq2_A Then Result_Audi = Result_Audi & EsEmpaq1_A & "  a  " & EsEmpaq2_A & ControlChars.NewLine
            If UsaBalan1_A <> UsaBalan2_A Then Result_Audi = Result_Audi & UsaBalan1_A & "  a  " & UsaBalan2_A & ControlChars.NewLine
            If TextBox30.Text <> CantEmpaq_A Then Result_Audi = Result_Audi & "Cant Empaq.: " & CantEmpaq_A & "  a  " & TextBox30.Text & ControlChars.NewLine
            If TextBox2.Text <> CostAct_A Then Result_Audi = Result_Audi & "Costo Act.: " & CostAct_A & "  a  " & TextBox2.Text & ControlChars.NewLine
            ' This layout labels the field Costo Prom., while the creation and deletion layouts
            ' write Costo Pro.
            If TextBox3.Text <> CostPro_A Then Result_Audi = Result_Audi & "Costo Prom.: " & CostPro_A & "  a  " & TextBox3.Text & ControlChars.NewLine
            If TextBox4.Text <> CostAnt_A Then Result_Audi = Result_Audi & "Costo Ant.: " & CostAnt_A & "  a  " & TextBox4.Text & ControlChars.NewLine


            If TextBox48.Text <> CostActI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Act.: " & CostActI_A & "  a  " & TextBox48.Text & ControlChars.NewLine
            If TextBox49.Text <> CostProI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Pro.: " & CostProI_A & "  a  " & TextBox49.Text & ControlChars.NewLine
            If TextBox50.Text <> CostAntI_A Then Result_Audi = Result_Audi & "Costo Moneda Ref. Ant.: " & CostAntI_A & "  a  " & TextBox50.Text & ControlChars.NewLine


            ' Example: Precio1 snapshot 5 and TextBox5 showing 6 produce "Precio1.: 5  a  6"; if
            ' both show 5 the line is omitted.
            If TextBox5.Text <> Precio1_A Then Result_Audi = Result_Audi & "Precio1.: " & Precio1_A & "  a  " & TextBox5.Text & ControlChars.NewLine
            If TextBox6.Text <> Precio2_A Then Result_Audi = Result_Audi & "Precio2.: " & Precio2_A & "  a  " & TextBox6.Text & ControlChars.NewLine
            If TextBox7.Text <> Precio3_A Then Result_Audi = Result_Audi & "Precio3.: " & Precio3_A & "  a  " & TextBox7.Text & ControlChars.NewLine

            If TextBox33.Text <> PrecioI1_A Then Result_Audi = Result_Audi & "Moneda1 Ref.: " & PrecioI1_A & "  a  " & TextBox33.Text & ControlChars.NewLine
            If TextBox34.Text <> PrecioI2_A Then Result_Audi = Result_Audi & "Moneda2 Ref.: " & PrecioI2_A & "  a  " & TextBox34.Text & ControlChars.NewLine
            If TextBox35.Text <> PrecioI3_A Then Result_Audi = Result_Audi & "Moneda3 Ref.: " & PrecioI3_A & "  a  " & TextBox35.Text & ControlChars.NewLine

            If TextBox21.Text <> PrecioU1_A Then Result_Audi = Result_Audi & "Precio Det1.: " & PrecioU1_A & "  a  " & TextBox21.Text & ControlChars.NewLine
            If TextBox22.Text <> PrecioU2_A Then Result_Audi = Result_Audi & "Precio Det2.: " & PrecioU2_A & "  a  " & TextBox22.Text & ControlChars.NewLine
            If TextBox23.Text <> PrecioU3_A Then Result_Audi = Result_Audi & "Precio Det3.: " & PrecioU3_A & "  a  " & TextBox23.Text & ControlChars.NewLine

            If TextBox36.Text <> PrecioIU1_A Then Result_Audi = Result_Audi & "Moneda1 Ref. Det.: " & PrecioIU1_A & "  a  " & TextBox36.Text & ControlChars.NewLine
            If TextBox37.Text <> PrecioIU2_A Then Result_Audi = Result_Audi & "Moneda2 Ref. Det.: " & PrecioIU2_A & "  a  " & TextBox37.Text & ControlChars.NewLine
            If TextBox38.Text <> PrecioIU3_A Then Result_Audi = Result_Audi & "Moneda3 Ref. Det.: " & PrecioIU3_A & "  a  " & TextBox38.Text & ControlChars.NewLine

            If TextBox16.Text <> Existen_A Then Result_Audi = Result_Audi & "Existencia: " & Existen_A & "  a  " & TextBox16.Text & ControlChars.NewLine
            If TextBox20.Text <> ExUnidad_A Then Result_Audi = Result_Audi & "Existencia Det.: " & ExUnidad_A & "  a  " & TextBox20.Text & ControlChars.NewLine
            If TextBox19.Text <> Referencia_A Then Result_Audi = Result_Audi & "Referencia.: " & Referencia_A & "  a  " & TextBox19.Text & ControlChars.NewLine
            If TextBox15.Text <> Marca_A Then Result_Audi = Result_Audi & "Marca.: " & Marca_A & "  a  " & TextBox15.Text & ControlChars.NewLine
            If TextBox18.Text <> PuestoI_A Then Result_Audi = Result_Audi & "Puesto.: " & PuestoI_A & "  a  " & TextBox18.Text & ControlChars.NewLine
            If TextBox44.Text <> Peso_A Then Result_Audi = Result_Audi & "Peso.: " & Peso_A & "  a  " & TextBox44.Text & ControlChars.NewLine
            If TextBox45.Text <> Tara_A Then Result_Audi = Result_Audi & "Tara.: " & Tara_A & "  a  " & TextBox45.Text & ControlChars.NewLine
            If TextBox46.Text <> Volumen_A Then Result_Audi = Result_Audi & "Volumen.: " & Volumen_A & "  a  " & TextBox46.Text & ControlChars.NewLine
            If TextBox47.Text <> UND_V_A Then Result_Audi = Result_Audi & "Und Volumen.: " & UND_V_A & "  a  " & TextBox47.Text & ControlChars.NewLine
            If TextBox17.Text <> UND_A Then Result_Audi = Result_Audi & "Unidad.: " & UND_A & "  a  " & TextBox17.Text & ControlChars.NewLine
            If TextBox31.Text <> UND_U_A Then Result_Audi = Result_Audi & "Unidad Empq.: " & UND_U_A & "  a  " & TextBox31.Text & ControlChars.NewLine


        End If


        ' When no field differs, the creation and modification texts consist of the heading line
        ' alone, so the returned string is never empty.
        Return Result_Audi

    End Function
    ''' <summary>
    ''' Writes the given audit text to the audit log through Auditoria.InsertarRegAudi. Result_F is
    ''' declared ByRef but only read here, and only the local copy is passed on.
    ''' </summary>
    Public Sub RegistroAudi(ByRef Result_F As String)

        Dim CodItem, CodDesp, Result_F1 As String
        ' The comment stored with the record is always Precios Unitarios, whatever the kind of
        ' change.
        Dim Coment_A As String = "Precios Unitarios"

        ' The user code comes from the application settings rather than a parameter, so it is
        ' whatever is saved in My.Settings.CodUsua at call time.
        Dim Usua_A As String = My.Settings.CodUsua
        ' CodItem is the snapshot code from before editing and CodDesp is the code now in the
        ' form. After a code change they differ, for example A10 and A11, so both the old and the
        ' new code are recorded.
        CodItem = CodItem_A
        CodDesp = TextBox32.Text
        Result_F1 = Result_F
        Call Auditoria.InsertarRegAudi(Usua_A, Result_F1, CodItem, CodDesp, Coment_A)

        ' Resetting NuevoItem to 0 makes the next ResultadoAudi call produce a modification report
        ' unless the caller sets 1 or 3 again. This is why the text for a creation or deletion
        ' must be built before this method is called.
        NuevoItem = 0

    End Sub
End Class
