' Runs a delivery screen for a sales document. Pressing Enter on the number in TextBox1 loads the
' document header into DataFac and the labels, and its lines into DataItem. Quantities to hand
' over go into the "Cant" column, which can be typed, raised by one per code scanned in TextBox2,
' or filled with the whole balance by Button6. Button1 then saves them through InsertarDespachoFac
' and writes an audit entry. The form passes data to the other forms and routines through shared
' variables such as TipoFac, NumeroF, NumeroD, CodClie, BotonPres and Comentarios, so each one
' must be set before the dialog or routine that reads it is opened.
Imports System.ComponentModel
Public Class Form7

    ''' <summary>
    ''' False by default, so "Cant" stays editable unless ActualizarPermi turns it off; FiltrarDoc
    ''' applies it to the column each time a document loads.
    ''' </summary>
    Dim ModCantGrilla As Boolean
    ''' <summary>
    ''' Cached by DataItem_CellFormatting so that a new Font is not built on every formatting event.
    ''' </summary>
    Dim FuenteItem, FuenteCant As Font

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The es-ES culture makes the Format and Decimal conversions in this form use a comma as
        ' the decimal separator, which Validar_Keypress relies on.
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        Configuracion_Regional_Personalizado()

        ' Must be set before ActualizarPermi, which reads CodMod_Form for the permission lookup.
        CodMod_Form = 18
        ActualizarPermi()

        TipoFac_Conf = VerDocDespacho()
        VerServ = VerCampoTalnorioConfig("EsServ")

        MostrarImagenEmpresa()
        PictureBox1.Image = ImagEmp

        CargarCampoImagen()
        ' Double-clicking the document number label passes the hidden header grid DataFac to
        ' ReporteDocVenta.
        AddHandler Label5.DoubleClick, Sub() ReporteDocVenta(DataFac)

        ' The form opens with no document loaded and the shared dispatch fields reset.
        Limpiar()

    End Sub

    Sub ActualizarPermi()
        Dim Respuesta As Double
        ' An answer of 0 for this module's setting locks the "Cant" column, so quantities can then
        ' only come from scanning or Button6.
        Respuesta = MostrarCampoPregMod("Resp", CodMod_Form, 12)

        '//////////PERMISOLOGIA/////////////////////////
        If Respuesta = 0 Then 'DESAHABILITADO
            ModCantGrilla = True
        End If
        '//////////////////////////////////////////////
    End Sub

    ''' <summary>
    ''' Adds an unbound image column named "Tipo" at display position 0. It is created once at load,
    ''' before DataItem is first bound.
    ''' </summary>
    Sub CargarCampoImagen()

        Dim ImgCol As New DataGridViewImageColumn
        DataItem.Columns.Add(ImgCol)
        ImgCol.Name = "Tipo"
        ImgCol.Width = 40
        ImgCol.DisplayIndex = 0
        ImgCol.Frozen = False
        ImgCol.Image = Nothing
        ImgCol.ImageLayout = DataGridViewImageCellLayout.Zoom

    End Sub

    ''' <summary>
    ''' TipoElegido comes from the search dialog and, when given, takes the place of the configured
    ''' document type TipoFac_Conf; with no match, or with an empty TextBox1, the form is cleared
    ''' instead.
    ''' </summary>
    Sub FiltrarDoc(Optional TipoElegido As String = "")
        Dim Filtro, TipoD As String
        Dim DtFac As DataTable
        Dim nrodoc As String = Replace(TextBox1.Text, "*", "%", 1)

        If TextBox1.Text <> "" Then
            Filtro = ""
            DtFac = MostrarSAFACT(Filtro, If(TipoElegido <> "", TipoElegido, TipoFac_Conf), TextBox1.Text, "", "", "", "", "", "")

            If DtFac.Rows.Count > 0 Then
                ' An invoice and a delivery note may share the number: only the first one is delivered.
                For Each Otro As DataRow In DtFac.Select("TipoFac<>'" & DtFac.Rows(0).Item("TipoFac").ToString & "'")
                    ' DataTable.Select returns an array, so taking rows out of the table inside
                    ' this loop does not disturb the enumeration.
                    DtFac.Rows.Remove(Otro)
                Next
                DataFac.DataSource = DtFac 'En el DATAGRID Select * from... solo traigo una pocos CAMPOS

                TipoD = ""

                ' These shared values feed later steps: NumeroF becomes NumeroN when Button1
                ' saves, and CodClie is used to look up the client's email.
                TipoFac = DtFac.Rows(0).Item("TipoFac").ToString
                NumeroF = DtFac.Rows(0).Item("NumeroF").ToString
                CodClie = DtFac.Rows(0).Item("CodClie").ToString

                ' Only type "A" is labelled as an invoice; every other type is shown as a delivery
                ' note.
                If TipoFac = "A" Then
                    TipoD = "Factura Nro"
                Else
                    TipoD = "Nota de Entrega Nro"
                End If

                Label1.Text = DtFac.Rows(0).Item("CodClie").ToString
                Label2.Text = DtFac.Rows(0).Item("Descrip").ToString
                Label3.Text = DtFac.Rows(0).Item("Telef").ToString
                Label4.Text = DtFac.Rows(0).Item("Direc1").ToString
                Label5.Text = DtFac.Rows(0).Item("NumeroD").ToString
                Label6.Text = DtFac.Rows(0).Item("FechaE").ToString

                Label12.Text = TipoD

                DataItem.DataSource = MostrarSAITEMFAC(TipoFac, NumeroF, "", "", 0, 0, VerServ)
                DataItem.Columns.Item("CodItem").HeaderText = "Codigo"
                DataItem.Columns.Item("Refere").HeaderText = "Referencia"
                DataItem.Columns.Item("Descrip").HeaderText = "Descripción"
                DataItem.Columns.Item("CodUbic").HeaderText = "Deposito"
                DataItem.Columns.Item("PuestoI").HeaderText = "Ubicación"
                DataItem.Columns.Item("Unidad").HeaderText = "Unidad"
                DataItem.Columns.Item("Cantidad").HeaderText = "Cantidad Facturada"
                DataItem.Columns.Item("CantEntF").HeaderText = "Cantidad Entregada"
                DataItem.Columns.Item("Cant").HeaderText = "Cant a Entregar"
                DataItem.Columns.Item("Saldo").HeaderText = "Pendiente"

                DataItem.Columns.Item("Cantidad").DefaultCellStyle.Format = "####0.####"
                DataItem.Columns.Item("CantEntF").DefaultCellStyle.Format = "####0.####"
                DataItem.Columns.Item("Cant").DefaultCellStyle.Format = "####0.####"
                DataItem.Columns.Item("Saldo").DefaultCellStyle.Format = "####0.####"

                ' Every column except the ten listed is hidden, but hidden columns such as
                ' DEsComp, ExDecimal, NroLinea, CantEnt and Coment stay in the row and are read by
                ' the other handlers.
                For Each columna As DataGridViewColumn In DataItem.Columns
                    If columna.Name.ToString = "CodItem" Or
                        columna.Name.ToString = "Refere" Or
                    columna.Name.ToString = "Descrip" Or
                        columna.Name.ToString = "CodUbic" Or
                    columna.Name.ToString = "PuestoI" Or
                    columna.Name.ToString = "Unidad" Or
                        columna.Name.ToString = "Cantidad" Or
                        columna.Name.ToString = "CantEntF" Or
                        columna.Name.ToString = "Cant" Or
                        columna.Name.ToString = "Saldo" Then

                        columna.Visible = True
                        columna.ReadOnly = True
                    Else
                        columna.Visible = False

                    End If
                Next

                ' The loop above made all ten columns read-only, so this line must come after it;
                ' "Cant" becomes editable only when ModCantGrilla is False.
                DataItem.Columns.Item("Cant").ReadOnly = ModCantGrilla

                DataItem.Columns.Item("CodItem").Width = 100
                DataItem.Columns.Item("Refere").Width = 100
                DataItem.Columns.Item("Descrip").Width = 300
                DataItem.Columns.Item("CodUbic").Width = 80
                DataItem.Columns.Item("PuestoI").Width = 60
                DataItem.Columns.Item("Unidad").Width = 50
                DataItem.Columns.Item("Cantidad").Width = 60
                DataItem.Columns.Item("CantEntF").Width = 60
                DataItem.Columns.Item("Cant").Width = 60
                DataItem.Columns.Item("Saldo").Width = 60

                ActStyleDataG(DataItem)

                If DataItem.Rows.Count > 0 Then
                    ' Places the cursor on the quantity of the first line, ready for typing.
                    DataItem.CurrentCell = DataItem.Item("Cant", 0)
                End If

                ' Clearing the scan box also clears the result image through TextBox2_TextChanged.
                TextBox2.Text = ""
            Else
                Limpiar()
            End If
        Else
            Limpiar()
        End If

    End Sub

    ''' <summary>
    ''' Called from TextBox1_TextChanged, so any edit of the document number drops the loaded
    ''' document until Enter is pressed again.
    ''' </summary>
    Sub Limpiar()
        Dim DtFac As DataTable

        DataFac.Visible = False

        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""

        TextBox2.Text = ""

        ' Resets the shared dispatch header data (date, transport, driver, operator, zone and
        ' comments) so values from an earlier delivery are not carried into the next one.
        FechaD = Now()
        CodTran = ""
        DesTran = ""
        CodChof = ""
        DesChof = ""
        CodOper = ""
        DesOper = ""
        CodZona = ""
        DesZona = ""

        ComentIdDesp = ""
        Comentarios = ""

        DtFac = Nothing
        ' Binding to Nothing unbinds both grids and removes the previous document's rows.
        DataFac.DataSource = DtFac

        DataItem.DataSource = Nothing

    End Sub

    Private Sub DataItem_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataItem.CellFormatting
        ' The font name is taken from the first cell formatted; every cell then gets 7 pt regular
        ' text, and "Cant" cells get 9 pt bold so the quantity to deliver stands out.
        If FuenteItem Is Nothing Then FuenteItem = New Font(e.CellStyle.Font.Name, 7, FontStyle.Regular)
        e.CellStyle.Font = FuenteItem

        If DataItem.Columns(e.ColumnIndex).Name.ToString = "Cant" Then
            If FuenteCant Is Nothing Then FuenteCant = New Font(e.CellStyle.Font.Name, 9, FontStyle.Bold)
            e.CellStyle.Font = FuenteCant
        End If

    End Sub

    Private Sub DataItem_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataItem.CurrentCellChanged

        Dim R As DataGridViewRow
        R = DataItem.CurrentRow

        If R IsNot Nothing Then

            ' Button2 opens the parts dialog, so it is shown only while the current line has
            ' DEsComp equal to 1.
            If CStr(R.Cells("DEsComp").FormattedValue) = 1 Then 'Manejo de Producto con o sin Partes
                Button2.Visible = True
            Else
                Button2.Visible = False
            End If

            'Revertir el color de la celda, luego de haber traido o seleccionado una nueva cantidad
            Dim St As New DataGridViewCellStyle
            St.SelectionForeColor = Color.Black
            St.SelectionBackColor = Color.White
            St.ForeColor = Color.Black
            R.Cells("Cant").Style = St
        End If
    End Sub

    Private Sub DataItem_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataItem.CellMouseMove
        'Cambio de Color de la Fila
        If e.RowIndex >= 0 Then
            ' Row index -1 is the header row and is skipped; the highlight is removed on leave by
            ' restoring the grid's default row back color.
            Me.DataItem.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Gainsboro
        End If
    End Sub

    Private Sub DataItem_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataItem.CellMouseLeave
        If e.RowIndex >= 0 Then
            Me.DataItem.Rows(e.RowIndex).DefaultCellStyle.BackColor = Me.DataItem.RowsDefaultCellStyle.BackColor
        End If
    End Sub

    Private Sub DataItem_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataItem.CellDoubleClick
        Dim R As DataGridViewRow
        R = DataItem.CurrentRow

        ' Comentarios carries the line's comment into the modal Form32 and brings back whatever it
        ' holds once the dialog closes, so the cell is overwritten even if nothing was changed.
        Comentarios = R.Cells("Coment").FormattedValue
        Form32.ShowDialog()
        Form32.Close()
        R.Cells("Coment").Value = Comentarios
    End Sub

    Private Sub DataItem_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataItem.EditingControlShowing
        Dim Txt_Cant As TextBox = e.Control

        ' The handler is attached to the grid's editing text box; Validar_Keypress itself limits
        ' the filtering to "Cant" cells.
        AddHandler Txt_Cant.KeyPress, AddressOf Validar_Keypress

    End Sub

    Private Sub Validar_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Col As Integer
        Col = DataItem.CurrentCell.ColumnIndex
        Dim NomCol As String = DataItem.Columns(Col).Name.ToString
        Dim Condic As String = DataItem.CurrentRow.Cells("ExDecimal").FormattedValue

        ' Filtering applies only to "Cant" on lines whose ExDecimal is "1"; other cells and lines
        ' accept any key.
        If NomCol = "Cant" AndAlso Condic = "1" Then
            Dim key As Char
            Dim txtNum As TextBox
            Dim cont As Integer


            key = e.KeyChar
            txtNum = sender
            If e.KeyChar = "." Or e.KeyChar = "," Then
                ' A typed dot is turned into a comma, the separator of the es-ES culture set at
                ' load.
                e.KeyChar = ","
            End If

            ' key holds the character as typed, so a dot or a comma is accepted only while the
            ' text has no comma yet; digits and backspace (8) are always accepted.
            If Char.IsNumber(key) Or key = ChrW(8) Or (key = "." And Not txtNum.Text.Contains(",")) Then
                e.Handled = False
            ElseIf Char.IsNumber(key) Or key = ChrW(8) Or (key = "," And Not txtNum.Text.Contains(",")) Then
                e.Handled = False 'Hay que permitir que teclee la coma
            Else
                e.Handled = True 'el resto de teclas pulsadas se desactivan
            End If

            Dim index As Integer
            Dim y As Integer

            y = 0
            index = InStr(1, txtNum.Text, ",")

            If index > 0 Then
                ' y counts from the comma to the end of the text, comma included: for "12,345" the
                ' reversed text is "543,21", so y = 4, meaning three decimals.
                y = InStrRev(StrReverse(txtNum.Text), ",")
            End If

            txtNum.MaxLength = 15

            ' KeyPress runs before the new character is added, so a fourth decimal gets through,
            ' and the next key then empties the text: "12,3456" gives y = 5.
            If y > 4 Then 'PARA CONTROLAR LA CANTIDAD DE DECIMALES SOMETIDOS
                txtNum.Text = ""
            End If
        End If

    End Sub

    Private Sub DataItem_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataItem.CellEndEdit
        Dim Row As Integer = e.RowIndex
        Dim Col As Integer = e.ColumnIndex
        Dim NomCol As String = DataItem.Columns(Col).Name.ToString
        Dim DecCant, DecCantEF, DecResto, SaldoF, CantidadF As Decimal

        SaldoF = 0
        ' The invoiced and already delivered quantities are cut to at most four decimals by going
        ' through a formatted string, which is then converted back to Decimal under the current
        ' culture.
        CantidadF = Format(DataItem.Rows(Row).Cells("Cantidad").Value, "####0.####")
        DecCantEF = Format(DataItem.Rows(Row).Cells("CantEntF").Value, "####0.####")

        If NomCol = "Cant" Then
            If DataItem.Rows(Row).Cells("Cant").FormattedValue = "" Then
                ' An emptied quantity is treated as zero so the arithmetic below has a value.
                DataItem.Rows(Row).Cells("Cant").Value = "0"
            End If

            DecCant = DataItem.Rows(Row).Cells("Cant").Value

            '----------valida segun cantidades disponibles para el cliente---------
            DecResto = CantidadF - DecCantEF

            ' A quantity above what is still owed is reset to 0. Example: Cantidad 10, CantEntF 4
            ' gives DecResto 6; entering 7 resets to 0 (Saldo 6, CantEnt 4), and entering 5 gives
            ' Saldo 1, CantEnt 9.
            If DecCant > DecResto Then
                DataItem.Rows(Row).Cells("Cant").Value = "0"
            End If
            '-------------------------------------------------------

            DataItem.Rows(Row).Cells("Saldo").Value = DecResto - DataItem.Rows(Row).Cells("Cant").Value
            ' CantEnt holds the total delivered once this delivery is saved.
            DataItem.Rows(Row).Cells("CantEnt").Value = DecCantEF + DataItem.Rows(Row).Cells("Cant").Value
        End If

        ' Restyling rebuilds the descriptions from their loaded values, so the edit does not add
        ' lot or serial text twice.
        ActStyleDataG(DataItem)

    End Sub

    ''' <summary>
    ''' Handles a scanned or typed code: each document line whose CodItem matches gets one more unit
    ''' in "Cant", up to its balance, and the result is shown through PictureBox2 and a sound.
    ''' </summary>
    Sub ActualizarAutomatic(ByRef TextBox As TextBox)

        If DataItem.Rows.Count > 0 Then
            If TextBox.Text <> "" Then
                Dim CodItem, Linea, Linea2, DescripC As String
                Dim Can, CanEnt, DecSaldo, DecResto, CanF As Decimal
                Dim R As DataGridViewRow
                Dim TxtBusq As String

                CodItem = ""
                Linea = ""
                DescripC = ""

                ' ProdServ.BuscarItems turns the entered text into the item code that is matched
                ' against CodItem.
                TxtBusq = ProdServ.BuscarItems(TextBox.Text)

                Linea2 = ""

                Can = 0
                CanEnt = 0
                CanF = 0

                ' Single quotes are doubled so the code cannot break the Select filter expression;
                ' a code that appears on several lines matches each of them, and each of those
                ' lines is incremented.
                Dim Res() As DataRow = DataItem.DataSource.Select("CodItem ='" & Replace(TxtBusq, "'", "''") & "'")
                For Each result In Res

                    CanF = result.Item("Cantidad").ToString
                    CanEnt = result.Item("CantEntF").ToString
                    CanF = Format(CanF, "####0.####")
                    CanEnt = Format(CanEnt, "####0.####")

                    CodItem = result.Item("CodItem").ToString
                    Linea2 = result.Item("NroLinea").ToString

                    PosicionarFilaDG_2("CodItem", "NroLinea", CodItem, Linea2, DataItem)
                    ' The row updated is whatever CurrentRow holds after PosicionarFilaDG_2 is
                    ' called with this line's code and line number.
                    R = DataItem.CurrentRow

                    If R IsNot Nothing Then
                        R.Cells("Saldo").Value = CanF - CanEnt
                        DecResto = R.Cells("Saldo").Value - R.Cells("Cant").Value
                        ' DecResto is the balance left before this scan. Example: Cantidad 3,
                        ' CantEntF 1, Cant 1 gives Saldo 2 and DecResto 1; Cant becomes 2, Saldo
                        ' 0, CantEnt 3. On the next scan DecResto is 0 and Cant stays at 2.
                        R.Cells("Cant").Value += If(R.Cells("Cant").Value >= CanF - CanEnt, 0, 1)

                        Can = Format(R.Cells("Cant").Value, "####0.####")
                        DecSaldo = Format(R.Cells("Saldo").Value, "####0.####")

                        R.Cells("Saldo").Value = DecSaldo - Can
                        R.Cells("CantEnt").Value = CanEnt + Can
                    End If
                Next

                ' CodItem is filled only when at least one line matched; an unknown code shows XP
                ' and plays RECH1.
                If CodItem <> "" Then
                    PictureBox2.Image = My.Resources.CheckP

                    ' DecResto comes from the last matched line; 0 means that line was already
                    ' complete before this scan, so the stop image is shown instead of the check
                    ' mark.
                    If DecResto = 0 Then
                        PictureBox2.Image = My.Resources.StopHand
                        My.Computer.Audio.Play(My.Resources.Aprob1, AudioPlayMode.Background)
                    Else
                        My.Computer.Audio.Play(My.Resources.Aprob2, AudioPlayMode.Background)
                    End If

                Else
                    PictureBox2.Image = My.Resources.XP
                    My.Computer.Audio.Play(My.Resources.RECH1, AudioPlayMode.Background)
                End If

                ' Selecting the text lets the next scan replace it.
                TextBox.SelectAll()
            End If
        End If

    End Sub

    Private Sub Form7_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Closing this form shows Form11 again.
        Form11.Show()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress

        ' Only Enter (13) loads the document; Label1 holds the client code, so a non-empty value
        ' means a document was found and scanning can start.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            FiltrarDoc()
            If Label1.Text <> "" Then
                TextBox2.Focus()
            Else
                TextBox1.SelectAll()
            End If
        End If

    End Sub

    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress

        If Asc(e.KeyChar) = 13 Then
            e.Handled = True

            'Validar el documeto
            ActualizarAutomatic(TextBox2)
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim NroLinea, Desc As String
        Dim R As DataGridViewRow

        If DataItem.Rows.Count > 0 Then
            R = DataItem.CurrentRow
            Desc = R.Cells("CodItem").FormattedValue
            NroLinea = R.Cells("NroLinea").FormattedValue
            ' Shared values read by Form12: NumeroD takes the line's NumeroF, and VerItemsC = 1
            ' together with PreciosUnit.NroLinea select the component line; all of them are reset
            ' after the dialog closes.
            NumeroD = R.Cells("NumeroF").FormattedValue
            TipoFac = R.Cells("TipoFac").FormattedValue

            CodItem = ""
            VerItemsC = 1

            PreciosUnit.NroLinea = NroLinea

            Form12.ShowDialog()
            Form12.Close()

            CodItem = ""
            VerItemsC = 0

            PreciosUnit.NroLinea = ""
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If DataItem.Rows.Count > 0 Then
            Dim Respuesta() As String
            Dim CodMod As String
            CodMod = 18 'Filtrar Inventario  

            ' The answer is a "|"-separated string; "SI" in its first field grants the action, and
            ' any other non-empty text is shown as the refusal message.
            Respuesta = Split(RespPreMod(CodMod, 4), "|") 'La longitud de respuesta, son la cantidad de campos que tiene la permisologia en total
            If Respuesta(0) = "SI" Then

                Dim NumDt As Integer
                NumDt = 0

                For Each R As DataGridViewRow In DataItem.Rows
                    ' The loop stops at the first line with a quantity above zero; if no line has
                    ' one, nothing is saved and no message is shown.
                    If R.Cells("Cant").Value > 0 Then
                        NumDt = NumDt + 1
                        Exit For
                    End If
                Next

                If NumDt > 0 Then

                    ' FiltroBusq passes the client's email to Form13, and BotonPres = "SI"
                    ' afterwards means the user confirmed.
                    FiltroBusq = VerCampoCliente(CodClie, "Email")
                    Form13.ShowDialog()
                    Form13.Close()

                    If BotonPres = "SI" Then
                        ' NumeroN is read by RegistroAudi for the audit entry.
                        NumeroN = NumeroF
                        Dim codEntre As String = "RC"

                        ' Panel5, the progress bar, the labels and Btn1 and Btn2 are handed to
                        ' InsertarDespachoFac along with both grids; the audit entry and the reset
                        ' happen only when it returns True.
                        If InsertarDespachoFac(codEntre, "E", DataItem, DataFac, Panel5, ProgressBar1, Etiq1, Etiq2, Etiq3, Btn1, Btn2) Then

                            Resultado = "Actualización de entregas de productos "
                            RegistroAudi()

                            ' Clearing the number leaves the text empty, so FiltrarDoc clears the
                            ' form for the next document.
                            TextBox1.Text = ""
                            FiltrarDoc()
                            TextBox1.Focus()
                        End If
                    Else
                        Exit Sub
                    End If

                End If

            Else
                If Respuesta(0) <> "" Then
                    MsgBox(Respuesta(0), vbExclamation)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Limpiar()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'BUSCAR DOCUMENTO
        Dim Respuesta() As String
        Dim CodMod As String
        CodMod = 18 'Filtrar Inventario  

        Respuesta = Split(RespPreMod(CodMod, 1), "|") 'La longitud de respuesta, son la cantidad de campos que tiene la permisologia en total
        If Respuesta(0) = "SI" Then
            ' Cleared first, so a non-empty BotonPres afterwards is the type of the document chosen
            ' in Form14.
            BotonPres = ""
            Form14.ShowDialog()
            Form14.Close()
            If BotonPres <> "" Then
                ' Setting the text clears the form through TextBox1_TextChanged before FiltrarDoc
                ' loads the chosen document with the type returned in BotonPres.
                TextBox1.Text = NumeroD
                TextBox2.Text = ""
                FiltrarDoc(BotonPres)
                TextBox2.Focus()
            End If
        Else
            If Respuesta(0) <> "" Then
                MsgBox(Respuesta(0), vbExclamation)
                Exit Sub
            End If
        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim Respuesta() As String
        Dim CodMod As String
        CodMod = 18 'Filtrar Inventario  

        If DataItem.Rows.Count > 0 Then
            Respuesta = Split(RespPreMod(CodMod, 3), "|") 'La longitud de respuesta, son la cantidad de campos que tiene la permisologia en total
            If Respuesta(0) = "SI" Then
                ' TipoDoc and NumeroD are cleared so Form17 starts with no document selected.
                TipoDoc = ""
                NumeroD = ""
                Form17.ShowDialog()
                Form17.Close()
            Else
                If Respuesta(0) <> "" Then
                    MsgBox(Respuesta(0), vbExclamation)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        FiltrarDoc()

    End Sub

    Sub ActStyleDataG(ByVal DataGridView As DataGridView)
        'Me condiciona a tomar en cuenta siempre la fila con el estilo inicial
        'Refresca el DataGrid con los datos originales, pero colocando en color 
        Dim DtSeriales As DataTable
        If DataGridView.Rows.Count > 0 Then
            For Each R As DataGridViewRow In DataGridView.Rows
                ' Each restyle starts from the loaded description, so the text below is added once.
                R.Cells("Descrip").Value = CType(R.DataBoundItem, DataRowView).Row("Descrip", DataRowVersion.Original)
                ' A line is greyed when EsUnid or NroLineaC marks it; the second check further
                ' down can grey it even when this one does not.
                If R.Cells("EsUnid").FormattedValue = "1" Then
                    R.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)
                End If

                ' Only one extra text is added per line, in this order: lot number, then "with
                ' parts", then serials.
                If R.Cells("DEsLote").FormattedValue = "1" Then
                    R.Cells("Descrip").Value = R.Cells("Descrip").Value & vbCrLf & "Nro de Lote: " & CStr(R.Cells("NroLote").Value)
                    R.DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                ElseIf R.Cells("DEsComp").FormattedValue = "1" Then
                    R.Cells("Descrip").Value = R.Cells("Descrip").Value & vbCrLf & "Producto con Partes"
                    R.DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                ElseIf R.Cells("DEsSeri").Value > 0 Then
                    Dim TipoD, NumD, NroLin, NroLinC, CodI As String
                    TipoD = R.Cells("TipoFac").FormattedValue
                    NumD = R.Cells("NumeroD").FormattedValue
                    NroLin = R.Cells("NroLinea").FormattedValue
                    NroLinC = R.Cells("NroLineaC").FormattedValue
                    CodI = R.Cells("CodItem").FormattedValue

                    ' The serials are looked up with the line's own type, number, code and line
                    ' numbers.
                    DtSeriales = MostrarSerialesFac(TipoD, NumD, CodI, NroLin, NroLinC)

                    Dim Seriales As String
                    Seriales = ""
                    For Each I As DataRow In DtSeriales.Rows
                        Seriales += "Serial: " + I("NroSerial").ToString + vbCrLf
                    Next

                    If Seriales <> "" Then
                        ' Trim removes only spaces, so dropping the last two characters removes
                        ' the final vbCrLf: "Serial: A" + vbCrLf becomes "Serial: A".
                        Seriales = Mid(Trim(Seriales), 1, Len(Trim(Seriales)) - 2)
                    End If

                    R.Cells("Descrip").Value = R.Cells("Descrip").Value & vbCrLf & Seriales
                    R.DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
                End If

                If R.Cells("NroLineaC").Value > 0 Then

                    R.DefaultCellStyle.ForeColor = Color.FromArgb(64, 64, 64)

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes the audit entry for a saved delivery, tagged "Ent:." and followed by the text in
    ''' Resultado, against NumeroD and NumeroN in the "Despacho" table for the configured user.
    ''' </summary>
    Sub RegistroAudi()
        Dim Resul, Tabla, NumD, NumN As String
        Dim Usuario As String

        Tabla = "Despacho"
        Usuario = My.Settings.CodUsua

        NumD = NumeroD
        NumN = NumeroN

        TipoReg = "Ent:."
        Resul = TipoReg & " " & Resultado
        InsertarRegAudi(Usuario, Resul, NumD, NumN, Tabla)

    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click
        ' Clearing the number also clears the form through TextBox1_TextChanged; Btn2 hides the
        ' panel but keeps the document loaded.
        TextBox1.Text = ""
        Panel5.Visible = False
        Prender()
    End Sub

    Private Sub Btn2_Click(sender As Object, e As EventArgs) Handles Btn2.Click
        Panel5.Visible = False
        Prender()
    End Sub

    ''' <summary>
    ''' Disables the grid, the buttons and both text boxes so that nothing is changed while a
    ''' process runs; Prender restores them.
    ''' </summary>
    Sub Apagar()
        DataFac.Visible = False
        DataItem.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        TextBox1.Enabled = False
        TextBox2.Enabled = False
    End Sub

    Sub Prender()
        DataFac.Visible = False
        DataItem.Enabled = True
        Button1.Enabled = True
        Button2.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        Button5.Enabled = True
        TextBox1.Enabled = True
        TextBox2.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills every line whose "Cant" is 0 with its whole balance; lines that already have a
    ''' quantity are left as they are.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If DataItem.Rows.Count > 0 Then

            Dim Respuesta() As String
            Dim CodMod As String
            CodMod = 18 '18 filtrar inventario   
            Respuesta = Split(RespPreMod(CodMod, 2), "|") 'La longitud de respuesta, son la cantidad de campos que tiene la permisologia en total

            'PERMISOLOGIA
            If Respuesta(0) = "SI" Then
                Dim CodP, Linea As String
                Dim Cant, CantEnt As Decimal

                CodP = ""
                Linea = ""

                For Each R As DataGridViewRow In DataItem.Rows
                    'Condicion de la Cantidad=0
                    If R.Cells("Cant").Value = 0 Then
                        CodP = R.Cells("CodItem").FormattedValue
                        Linea = R.Cells("NroLinea").FormattedValue

                        Cant = R.Cells("Cantidad").Value
                        CantEnt = R.Cells("CantEntF").Value
                        Cant = Format(Cant, "####0.####")
                        CantEnt = Format(CantEnt, "####0.####")

                        R.Cells("Saldo").Value = Cant - CantEnt
                        ' Example: Cantidad 10, CantEntF 4 gives Cant 6, Saldo 0 and CantEnt 10.
                        R.Cells("Cant").Value = Cant - CantEnt

                        Dim Can As Decimal
                        Dim DecSaldo As Decimal
                        Can = Format(R.Cells("Cant").Value, "####0.####")
                        DecSaldo = Format(R.Cells("Saldo").Value, "####0.####")

                        R.Cells("Saldo").Value = DecSaldo - Can
                        R.Cells("CantEnt").Value = CantEnt + Can


                        ' The cursor is moved to each line filled, so it ends on the last one.
                        PosicionarFilaDG_2("CodItem", "NroLinea", CodP, Linea, DataItem) 'Llevar el cursos a la línea del UltItem 
                    End If
                Next

            Else
                If Respuesta(0) <> "" Then
                    MsgBox(Respuesta(0), vbExclamation)
                    Exit Sub

                End If

            End If

        End If
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        ' Any change to the scan box clears the result image of the previous scan.
        PictureBox2.Image = Nothing
    End Sub
End Class
