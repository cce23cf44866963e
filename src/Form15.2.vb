Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Deployment.Internal.CodeSigning

Partial Public Class Form15
    Inherits System.Windows.Forms.Form

    Private Sub Form15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The culture is set first so every later string-to-Decimal conversion and Format call
        ' uses the comma as the decimal separator.
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")

        Utilitarios.Configuracion_Regional_Personalizado()

        CodMod = "1"
        CodMod_Form = 22
        ' Binding this list raises ComboBox1.SelectedIndexChanged, which sets EsServ and loads the
        ' dependent lists before permissions are applied.
        CargarComboTipoProdServ()
        Me.Text = My.Settings.EmpAct
        IMAG1 = Image.FromFile(My.Settings.RutaImag1)
        IMAG2 = Image.FromFile(My.Settings.RutaImag2)
        Button4.BackgroundImage = IMAG1
        Button8.BackgroundImage = IMAG2
        ' VerImpuestoXDefecto is expected to return code, rate and description separated by
        ' spaces. Fewer than three parts throws here, and the whole description after the second
        ' space is kept.
        Dim Rto() As String = Split(VerImpuestoXDefecto(), " ", 3)
        CODTAXxDEF = Rto(0)
        MTOTAXxDEF = Rto(1)
        DESTAXxDEF = Rto(2)
        If My.Settings.EsExento = 0 Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
            RadioButton2.Checked = False
        End If

        CargarComboInstrumentos()
        ActualizarPermi()
    End Sub
    Sub CargarConfigCorrel(ByRef EsServ_F As String, ByVal CodInst_F As String)
        ' A code is proposed only when NuevoItem is 1. Otherwise TextBox32 and TipoCorrel are left
        ' as they are.
        If NuevoItem = 1 Then
            ConfS = If(VerCampoTalnorioConfig("EsCorrelS") = "1", True, False)
            ConfG = If(VerCampoTalnorioConfig("EsCorrelG") = "1", True, False)
            ' EsServ "0" uses the product counter and any other value uses the service counter.
            Dim PxCorrel As String = If(EsServ_F = "0", "PrxCodProd", "PrxCodServ")
            Dim Prefij As String = ""
            Dim ValI As String = ""
            Dim LenC As String = ""
            Dim Corre As String = ""
            Dim CodDisp As String = ""
            ' TipoCorrel stays "0" unless a counter row is found below.
            TipoCorrel = 0
            If ConfS = True Then
                ' The code box is locked while automatic numbering is on, and unlocked otherwise.
                TextBox32.Enabled = False
                If ConfG = True Then
                    Dim DT = MostrarSACORRELSIS(PxCorrel)
                    If DT.Rows.Count > 0 Then
                        Prefij = DT.Rows(0)("Prefijo").ToString
                        ValI = DT.Rows(0)("ValueInt").ToString
                        LenC = DT.Rows(0)("LenCorrel").ToString
                        Corre = CadeCorrel(Prefij, ValI, LenC)
                        CodDisp = VerCodigoDispon(EsServ_F, Corre, Prefij, ValI, LenC)

                        Dim arrDetalle() As String = Split(CodDisp, "|")
                        CodDisp = arrDetalle(0)

                        ' The format is "1|<second part of the reply>|<counter>|". The
                        ' per-instance branch uses "2|...|<counter>|<CodInst>".
                        TipoCorrel = "1" & "|" & arrDetalle(1) & "|" & PxCorrel & "|"
                    End If
                    TextBox32.Text = CodDisp

                Else
                    ' With per-instance numbering and no instance chosen, no code can be proposed,
                    ' so the box is cleared.
                    If CodInst_F = "" Then
                        CodDisp = ""
                    Else
                        Dim DT = MostrarInstancias(CodInst_F, EsServ_F, "")
                        If DT.Rows.Count > 0 Then
                            Prefij = DT.Rows(0)("Prefijo").ToString
                            ValI = DT.Rows(0)("ValueInt").ToString
                            LenC = DT.Rows(0)("LenCorrel").ToString
                            Corre = CadeCorrel(Prefij, ValI, LenC)
                            CodDisp = VerCodigoDispon(EsServ_F, Corre, Prefij, ValI, LenC)

                            Dim arrDetalle() As String = Split(CodDisp, "|")
                            CodDisp = arrDetalle(0)

                            TipoCorrel = "2" & "|" & arrDetalle(1) & "|" & PxCorrel & "|" & CodInst_F
                        End If

                    End If
                    TextBox32.Text = CodDisp
                End If
            Else
                TextBox32.Enabled = True
            End If
        End If
    End Sub

    Sub ActualizarPermi()
        If MostrarCampoPregMod("Resp", CodMod_Form, 6) = 0 Then
            Panel2.Enabled = False
            Panel3.Enabled = False
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 5) = 0 Then
            TextBox39.Enabled = False
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 10) = 0 Then
            ComboBox1.Enabled = False
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 11) = 0 Then
            ComboBox2.Enabled = False
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 12) = 0 Then
            ComboBox3.Enabled = False
        End If

        ' These flags are only ever set to True here, never back to False.
        If MostrarCampoPregMod("Resp", CodMod_Form, 13) = 1 Then
            ModExisten = True
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 14) = 1 Then
            DuplicaRef = True
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 15) = 1 Then
            ModItemProd = True
        End If

        If MostrarCampoPregMod("Resp", CodMod_Form, 16) = 1 Then
            ModItemServ = True
        End If

        ConfS = If(VerCampoTalnorioConfig("EsCorrelS") = "1", True, False)
        ConfG = If(VerCampoTalnorioConfig("EsCorrelG") = "1", True, False)

        Dim Val As String = ""

        ' ComboBox1 is preset first because changing it reloads the instance and warehouse lists,
        ' which would wipe the presets made below.
        Val = MostrarCampoPregMod("Parametro", CodMod_Form, 10)
        If Val <> "" Then ComboBox1.SelectedValue = Val

        Val = MostrarCampoPregMod("Parametro", CodMod_Form, 11)
        If Val <> "" Then ComboBox2.SelectedValue = Val

        ' A default warehouse is applied only to products, because services hide the warehouse
        ' list.
        If ProdServ.EsServ = "0" Then
            Val = MostrarCampoPregMod("Parametro", CodMod_Form, 12)
            If Val <> "" Then ComboBox3.SelectedValue = Val
        End If

        If My.Settings.VerSaint >= 9000400 Then
            ComboBox4.Visible = True
        Else
            ComboBox4.Visible = False
        End If

        ' The list is filtered only after the defaults are applied, so the first page already
        ' reflects them.
        FiltrarProdServ()
    End Sub

    Public Sub CargarComboTipoProdServ()
        Dim DTTS As New DataTable
        DTTS.Columns.Add("EsServ")
        DTTS.Columns.Add("Descrip")
        Dim nRe = DTTS.NewRow
        nRe("EsServ") = "0"
        nRe("Descrip") = "Productos"
        DTTS.Rows.Add(nRe)

        nRe = DTTS.NewRow
        nRe("EsServ") = "1"
        nRe("Descrip") = "Servicios"
        DTTS.Rows.Add(nRe)

        ComboBox1.ValueMember = "EsServ"
        ComboBox1.DisplayMember = "Descrip"
        ComboBox1.DataSource = DTTS

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Binding a DataSource before ValueMember is set raises this event while SelectedValue is
        ' still the whole DataRowView, so that pass is skipped until a real EsServ value is
        ' available.
        If ComboBox1.SelectedValue.ToString = "System.Data.DataRowView" Then Exit Sub
        ProdServ.EsServ = ComboBox1.SelectedValue.ToString
        ' The page resets to 0 whenever the filter changes, because the page count changes with
        ' it.
        Pag = 0
        CargarComboInstancias()
        CargarComboDepositos()
        FiltrarProdServ()
        OcultarCotrolServ()
    End Sub

    ''' <summary>
    ''' CheckBox4 is made visible only in the product branch and is not hidden for services; only
    ''' its caption changes there.
    ''' </summary>
    Sub OcultarCotrolServ()
        If ProdServ.EsServ = 1 Then
            Button12.Visible = False
            Button20.Visible = False
            Panel6.Visible = False
            CheckBox2.Text = "Es Venta"
            CheckBox3.Text = "Es Compra"
            CheckBox4.Text = "Usa Servidor"
            ComboBox3.Visible = False
            CheckBox6.Visible = False
            Label44.Visible = False
        Else
            CheckBox2.Text = "Usa Decimales"
            CheckBox3.Text = "Es Empaque"
            CheckBox4.Text = "Usa Balanza"
            Button12.Visible = True
            Button20.Visible = True
            Panel6.Visible = True
            CheckBox4.Visible = True
            CheckBox6.Visible = True
            ComboBox3.Visible = True
            Label44.Visible = True
        End If

    End Sub

    Sub CargarComboInstancias()
        ProdServ.CodInst = ""
        ComboBox2.DataSource = Nothing
        ComboBox2.DataSource = MostrarInstancias("", ProdServ.EsServ, "")
        ComboBox2.ValueMember = "CodInst"
        ComboBox2.DisplayMember = "Descrip"

        ' The extra "TODAS" row carries CodInst 0, which FiltrarProdServ reads as "no instance
        ' filter".
        CType(ComboBox2.DataSource, DataTable).Rows.Add(0, "TODAS")

        ComboBox2.Text = "TODAS"


    End Sub

    Public Sub CargarComboDepositos()
        Maestro_Depositos.CodUbic = ""

        ComboBox3.DataSource = Nothing
        ComboBox3.DataSource = MostrarDepositos("", "")
        ComboBox3.ValueMember = "CodUbic"
        ComboBox3.DisplayMember = "Descrip"

        CType(ComboBox3.DataSource, DataTable).Rows.Add("", "TODOS")

        ComboBox3.Text = "TODOS"

    End Sub

    Public Sub CargarComboInstrumentos()
        Maestro_SATARJ.CodTarj = ""
        Dim DT As DataTable
        DT = MostrarInstrumentos("", "")

        If DT.Rows.Count > 0 Then
            ComboBox4.DataSource = Nothing
            ComboBox4.DataSource = DT
            ComboBox4.ValueMember = "CodTarj"
            ComboBox4.DisplayMember = "Descrip"
            Maestro_SATARJ.CodTarj = ComboBox4.SelectedValue.ToString

            ' When no instrument has been saved yet, the first one in the list becomes the stored
            ' default.
            If My.Settings.CodTarj = "" Then
                My.Settings.CodTarj = Maestro_SATARJ.CodTarj
            End If

            ComboBox4.SelectedValue = My.Settings.CodTarj
        End If

        ' Format returns text that is converted back to Decimal, so the factor keeps two to four
        ' decimals; for example 36.123456 becomes "36,1235" and then 36.1235.
        FactorC = Format(Convert.ToDecimal(Conex.VerCampoSaconf("Factor")), "###0.00##")
        TextBox39.Text = FactorC
    End Sub

    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox2.SelectionChangeCommitted
        Pag = 0
        FiltrarProdServ()
    End Sub

    Private Sub ComboBox3_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox3.SelectionChangeCommitted
        Pag = 0
        FiltrarProdServ()
    End Sub

    Private Sub ComboBox4_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox4.SelectionChangeCommitted
        ' The chosen instrument is saved so that later sessions start with it selected.
        My.Settings.CodTarj = ComboBox4.SelectedValue.ToString
        My.Settings.Save()

    End Sub

    Sub FiltrarProdServ()
        Try
            ' Users type * as a wildcard, and it is passed on as %.
            Dim Descrip As String = Replace(TextBox1.Text, "*", "%")
            Dim CodInst As String = ComboBox2.SelectedValue.ToString
            Dim CodUbic As String = ComboBox3.SelectedValue.ToString
            Label45.Text = ""

            If CodInst = "0" Then
                CodInst = ""
            Else
                Dim arrDetalle() As String = Split(VerInstanciasPadresHijos(CodInst), "|")
                ' The first part of the reply has its dots turned into commas before being used as
                ' the instance filter. The second part is shown with trailing slashes removed.
                CodInst = Replace(arrDetalle(0), ".", ",")
                Label45.Text = arrDetalle(1).TrimEnd("/"c)
            End If

            Dim BusIt As String
            BusIt = BuscarItems(Descrip)
            ' When BuscarItems finds nothing, the raw search text is used instead.
            BusIt = If(BusIt = "", Descrip, BusIt)

            ' Pages hold 50 rows, so the offset is Pag * 50; for example Pag 3 skips the first 150
            ' rows.
            ServProd.DataSource = MostrarProductos(True, Pag * 50, "", CodInst, CodUbic, "", ProdServ.EsServ, "", BusIt)
            CantPag = MostrarCantPaginas(CodInst, CodUbic, ProdServ.EsServ, BusIt)

            CargarServProd()

            Label34.Text = Pag
            Label35.Text = CantPag

            ' An empty result clears the detail fields so they don't keep showing the previous
            ' item.
            If ServProd.Rows.Count = 0 Then
                Limpiar()
            End If
            TextBox1.Focus()
            TextBox1.SelectAll()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Sub CargarServProd()
        ServProd.Columns("CodItem").HeaderText = "Codigo"
        ServProd.Columns("Descrip").HeaderText = "Descripción"
        ServProd.Columns("Existen").HeaderText = "Existencia"
        ServProd.Columns("ExUnidad").HeaderText = "Existencia Det"
        ServProd.Columns("CodUbic").HeaderText = "Deposito"

        ServProd.Columns("Existen").DefaultCellStyle.Format = "#,##0.00#"
        ServProd.Columns("ExUnidad").DefaultCellStyle.Format = "#,##0.00#"

        For Each col As DataGridViewColumn In ServProd.Columns
            Dim NomCol As String = col.Name
            ' Products show five columns and services show two; every other column is hidden.
            If (NomCol = "CodItem" Or NomCol = "Descrip" Or NomCol = "Existen" Or NomCol = "ExUnidad" Or NomCol = "CodUbic") And ProdServ.EsServ = 0 Then
                col.Visible = True
                ServProd.Columns("CodItem").Width = 80
                ServProd.Columns("Descrip").Width = 293
                ServProd.Columns("Existen").Width = 80
                ServProd.Columns("ExUnidad").Width = 80
                ServProd.Columns("CodUbic").Width = 80
            ElseIf (NomCol = "CodItem" Or NomCol = "Descrip") And ProdServ.EsServ = 1 Then
                col.Visible = True
                ServProd.Columns("CodItem").Width = 80
                ServProd.Columns("Descrip").Width = 295
            Else
                col.Visible = False
            End If
        Next

    End Sub

    Private Sub ServProd_CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles ServProd.CellMouseMove
        If e.RowIndex >= 0 Then
            ServProd.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Gainsboro
        End If
    End Sub
    Private Sub ServProd_CellMouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ServProd.CellMouseLeave
        If e.RowIndex >= 0 Then
            ' Hovering sets a highlight on the row style, so leaving the row restores the grid's
            ' default colour.
            ServProd.Rows(e.RowIndex).DefaultCellStyle.BackColor = ServProd.RowsDefaultCellStyle.BackColor
        End If
    End Sub

    Private Sub ServProd_CurrentCellChanged(sender As Object, e As EventArgs) Handles ServProd.CurrentCellChanged
        ' Moving the current cell loads the selected row into the detail controls.
        SelecionarServProd()
    End Sub

End Class
