' Keeps a product's price fields consistent as the user leaves each box: it converts between cost,
' profit margin, net price and tax-inclusive price, and between local currency and a reference
' currency using the rate typed in TextBox39. Focus events drive the flow: a margin box recomputes
' net and taxed price from cost, a taxed-price box back-computes the net price, and each net price
' is then mirrored into its reference-currency box, which in turn converts back through the rate
' and the tax helpers. The tax percentage always comes from ProdServ.MtoTaxs. Numeric text has "."
' replaced by "," before CDec, so parsing expects a comma decimal separator.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports TALNORIO.ProdServV
Imports Newtonsoft.Json

Partial Public Class Form15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Derives the net price from cost and a margin taken on the sale price, price = cost / (1 -
    ''' margin/100), then adds tax. Example: cost 80, margin 20 gives 80 / 0.8 = 100; with MtoTaxs
    ''' 16 the taxed box gets 116. EsEmpaq_F = 0 uses the whole cost in TextBox3, any other value
    ''' uses that cost divided by the quantity in TextBox30. An empty margin box falls back to
    ''' Util_1_2_3.
    ''' </summary>
    Sub TextBoxUtilidad(ByRef TB_Util As Windows.Forms.TextBox,
                        ByVal TB_Precio As Windows.Forms.TextBox,
                        ByVal TB_Prec_CImp As Windows.Forms.TextBox,
                        ByVal Util_1_2_3 As String, EsEmpaq_F As Integer)

        Dim MontImp As Decimal = ProdServ.MtoTaxs

        If TB_Util.Text = "" Then TB_Util.Text = Util_1_2_3

        ' A margin of 100 or more would make the divisor 1 - margin/100 zero or negative, so it is
        ' reset to zero before any price is computed.
        If CDec(Replace(TB_Util.Text, ".", ",")) >= 100 Then
            TB_Util.Text = "0,00"
        End If

        Dim Precio_Costo As Decimal = 0
        Dim CostoE As Decimal = Replace(TextBox3.Text, ".", ",")
        Dim CantE As Decimal = Replace(TextBox30.Text, ".", ",")

        ' A zero quantity is treated as 1 so the unit cost equals the full cost instead of
        ' dividing by zero.
        If CantE = 0 Then
            CantE = 1
        End If

        Dim CostoU As Decimal = CostoE / CantE

        If EsEmpaq_F = 0 Then
            Precio_Costo = CostoE
        Else
            Precio_Costo = CostoU
        End If


        Dim Uti As Decimal = Replace(TB_Util.Text, ".", ",")
        Dim Precio_ As Decimal = Replace(TB_Precio.Text, ".", ",")

        ' With no cost, the current net price becomes the base, so the margin is applied on top of
        ' it: price 50 with margin 20 becomes 62.5.
        If Precio_Costo = 0 Then Precio_Costo = Precio_

        TB_Precio.Text = Format(CDec(Precio_Costo / (1 - (Uti / 100))), "####0.00##")
        ' The taxed price is computed from the net price as just formatted, so both boxes agree on
        ' the rounded value shown.
        Precio_ = CDec(Replace(TB_Precio.Text, ".", ","))
        TB_Prec_CImp.Text = Format(CDec((Precio_) * CDec(MontImp / 100)) + CDec(Precio_), "####0.00##")

        TB_Util.Text = Replace(Format(Uti, "####0.00##"), ".", ",")

        ActCampPrecUtilPecImp()

    End Sub

    ''' <summary>
    ''' Inverse of the margin path: net = taxed / (1 + tax/100), so 116 with tax 16 gives 100. An
    ''' empty box falls back to PreImp_1_2_3. ActCampPrecUtilPecImp runs before Utilidad, after both
    ''' price boxes hold their new text.
    ''' </summary>
    Sub TextBoxConImpuesto(ByRef TB_Prec_CImp As Windows.Forms.TextBox, ByVal TB_Precio As Windows.Forms.TextBox, ByVal PreImp_1_2_3 As String)
        Dim MontImp As Decimal = ProdServ.MtoTaxs
        Dim CImp As Decimal
        If TB_Prec_CImp.Text = "" Then TB_Prec_CImp.Text = PreImp_1_2_3

        CImp = CDec(Replace(TB_Prec_CImp.Text, ".", ","))

        TB_Precio.Text = Format(CDec(CImp / (1 + (MontImp / 100))), "####0.00##")
        TB_Prec_CImp.Text = Replace(Format(CImp, "####0.00##"), ".", ",")

        ActCampPrecUtilPecImp()
        Utilidad()
    End Sub

    ''' <summary>
    ''' Converts a cost in the reference currency to local currency as cost × rate; 10 at a rate of
    ''' 36.5 gives 365. The local box is written only when the cost is above zero, so a zero or
    ''' negative cost leaves it as it was. An empty box falls back to CostoMoneda.
    ''' </summary>
    Sub CostoMonedRef(ByRef TB_CostoR As Windows.Forms.TextBox, ByVal CostoMoneda As String, ByVal TB_Cost_L As Windows.Forms.TextBox)
        TB_CostoR.Text = Replace(TB_CostoR.Text, ".", ",")
        If TB_CostoR.Text = "" Then
            TB_CostoR.Text = CostoMoneda
        End If
        Dim TasaRef As Decimal = CDec(Replace(TextBox39.Text, ".", ","))
        Dim Costo As Decimal
        Costo = CDec(TB_CostoR.Text)
        CostoMoneda = TB_CostoR.Text
        TB_CostoR.Text = Format(Costo, "####0.00##")
        If Costo > 0 Then
            TB_Cost_L.Text = Format(Costo * TasaRef, "####0.00##")
        End If
    End Sub

    ''' <summary>
    ''' Inverse of CostoMonedRef: reference cost = local cost / rate, skipped entirely when the rate
    ''' is zero or negative so no division by zero occurs.
    ''' </summary>
    Sub CostoRefMoned(ByRef TB_CostoR As Windows.Forms.TextBox, ByVal CostoMoneda As String, ByVal TB_Cost_L As Windows.Forms.TextBox)
        TB_Cost_L.Text = Replace(TB_Cost_L.Text, ".", ",")

        If TB_Cost_L.Text = "" Then TB_Cost_L.Text = "0,00"
        Dim TasaRef As Decimal = CDec(Replace(TextBox39.Text, ".", ","))

        If TasaRef > 0 Then
            Dim Costo As Decimal
            Costo = CDec(TB_Cost_L.Text)
            Costo = Costo / TasaRef
            TB_CostoR.Text = Format(Costo, "####0.00##")
            CostoMoneda = Costo
        End If
    End Sub

    ''' <summary>
    ''' Mirrors a local net price into the reference currency. With RadioButton1 checked the tax is
    ''' added before dividing: 100 with tax 16 at rate 2 gives 58; unchecked it gives 50. A rate of
    ''' zero or less leaves the reference box with only its separator normalized.
    ''' </summary>
    Sub PreciosRefMoned(ByRef TB_Moned As Windows.Forms.TextBox, PrecioF_R As String, ByVal TB_Mon_R As Windows.Forms.TextBox)
        TB_Moned.Text = Replace(TB_Moned.Text, ".", ",")
        If TB_Moned.Text = "" Then TB_Moned.Text = "0,00"
        Dim PrecioF As Decimal = CDec(TB_Moned.Text)

        TB_Mon_R.Text = Replace(TB_Mon_R.Text, ".", ",")
        If TB_Mon_R.Text = "" Then TB_Mon_R.Text = "0,00"
        Dim Precio_Referen As Decimal = CDec(TB_Mon_R.Text)

        Dim TasaRef As Decimal = CDec(Replace(TextBox39.Text, ".", ","))
        Dim MontImp As Decimal = ProdServ.MtoTaxs
        If TasaRef > 0 Then
            If RadioButton1.Checked Then
                TB_Mon_R.Text = Format((PrecioF * (1 + (MontImp / 100))) / TasaRef, "####0.00##")
            Else
                TB_Mon_R.Text = Format((PrecioF) / TasaRef, "####0.00##")
            End If
            PrecioF_R = TB_Mon_R.Text

        End If
    End Sub

    ''' <summary>
    ''' Converts a reference price back to local currency and lets the tax helpers fill the other
    ''' local box. With RadioButton1 checked the reference price is taken as tax-inclusive, matching
    ''' PreciosRefMoned: 58 at rate 2 writes 116 to the taxed box and TextBoxConImpuesto derives 100
    ''' net. Otherwise the product goes to the net box and TextBoxPrecio runs. Nothing changes when
    ''' the price is zero or less.
    ''' </summary>
    Sub PreciosMonedRef(ByRef TB_Moned As Windows.Forms.TextBox, PrecMoneda As String, ByVal TB_Mon_L_SI As Windows.Forms.TextBox, ByVal TB_Mon_L_CI As Windows.Forms.TextBox)
        TB_Moned.Text = Replace(TB_Moned.Text, ".", ",")

        If TB_Moned.Text = "" Then TB_Moned.Text = PrecMoneda

        Dim Precio As Decimal = CDec(TB_Moned.Text)

        TB_Moned.Text = Format(Precio, "####0.00##")

        PrecMoneda = TB_Moned.Text

        Dim TasaRef As Decimal = CDec(Replace(TextBox39.Text, ".", ","))
        If RadioButton1.Checked Then
            If Precio > 0 Then
                TB_Mon_L_CI.Text = Precio * TasaRef
                TextBoxConImpuesto(TB_Mon_L_CI, TB_Mon_L_SI, PrecioImp1)
            End If
        Else
            If Precio > 0 Then
                TB_Mon_L_SI.Text = Precio * TasaRef
                TextBoxPrecio(TB_Mon_L_SI, TB_Mon_L_CI, Precio1_I)
            End If
        End If
    End Sub
    ''' <summary>
    ''' When a price box reads zero on entry, it is seeded with the value passed in, so the user
    ''' starts from an existing figure.
    ''' </summary>
    Sub GoFocus(ByRef TB_Precio As Windows.Forms.TextBox, Mto_Act As String)
        If CDec(TB_Precio.Text) = 0 Then TB_Precio.Text = Mto_Act
    End Sub


    ''' <summary>
    ''' Each tier's price box is seeded from the tier before it: box 6 from 5, 7 from 6, and
    ''' likewise for the taxed boxes 12–13 and the unit boxes 22–23 and 28–29.
    ''' </summary>
    Private Sub TextBox6_GotFocus(sender As Object, e As EventArgs) Handles TextBox6.GotFocus
        GoFocus(TextBox6, TextBox5.Text)
    End Sub

    Private Sub TextBox7_GotFocus(sender As Object, e As EventArgs) Handles TextBox7.GotFocus
        GoFocus(TextBox7, TextBox6.Text)
    End Sub

    Private Sub TextBox12_GotFocus(sender As Object, e As EventArgs) Handles TextBox12.GotFocus
        GoFocus(TextBox12, TextBox11.Text)
    End Sub

    Private Sub TextBox13_GotFocus(sender As Object, e As EventArgs) Handles TextBox13.GotFocus
        GoFocus(TextBox13, TextBox12.Text)
    End Sub
    Private Sub TextBox22_GotFocus(sender As Object, e As EventArgs) Handles TextBox22.GotFocus
        GoFocus(TextBox22, TextBox21.Text)
    End Sub

    Private Sub TextBox23_GotFocus(sender As Object, e As EventArgs) Handles TextBox23.GotFocus
        GoFocus(TextBox23, TextBox22.Text)
    End Sub
    Private Sub TextBox28_GotFocus(sender As Object, e As EventArgs) Handles TextBox28.GotFocus
        GoFocus(TextBox28, TextBox27.Text)
    End Sub

    Private Sub TextBox29_GotFocus(sender As Object, e As EventArgs) Handles TextBox29.GotFocus
        GoFocus(TextBox29, TextBox28.Text)
    End Sub


    ''' <summary>
    ''' Package tiers pair net, taxed and reference boxes as 5/11/33, 6/12/34 and 7/13/35; after the
    ''' net price is processed, its reference box is refreshed from it.
    ''' </summary>
    Private Sub TextBox5_LostFocus(sender As Object, e As EventArgs) Handles TextBox5.LostFocus
        TextBoxPrecio(TextBox5, TextBox11, Precio1_I)
        PreciosRefMoned(TextBox5, PrecioI1_I, TextBox33)
    End Sub

    Private Sub TextBox6_LostFocus(sender As Object, e As EventArgs) Handles TextBox6.LostFocus
        TextBoxPrecio(TextBox6, TextBox12, Precio2_I)
        PreciosRefMoned(TextBox6, PrecioI2_I, TextBox34)
    End Sub

    Private Sub TextBox7_LostFocus(sender As Object, e As EventArgs) Handles TextBox7.LostFocus
        TextBoxPrecio(TextBox7, TextBox13, Precio3_I)
        PreciosRefMoned(TextBox7, PrecioI3_I, TextBox35)
    End Sub

    ''' <summary>
    ''' Margin boxes 8–10 pass 0, so their prices are built on the whole cost rather than the unit
    ''' cost.
    ''' </summary>
    Private Sub TextBox8_LostFocus(sender As Object, e As EventArgs) Handles TextBox8.LostFocus
        TextBoxUtilidad(TextBox8, TextBox5, TextBox11, Utilidad1, 0)
    End Sub

    Private Sub TextBox9_LostFocus(sender As Object, e As EventArgs) Handles TextBox9.LostFocus
        TextBoxUtilidad(TextBox9, TextBox6, TextBox12, Utilidad2, 0)
    End Sub

    Private Sub TextBox10_LostFocus(sender As Object, e As EventArgs) Handles TextBox10.LostFocus
        TextBoxUtilidad(TextBox10, TextBox7, TextBox13, Utilidad3, 0)
    End Sub

    ''' <summary>
    ''' The reference mirror reads TextBox5, which TextBoxConImpuesto has just rewritten, so the two
    ''' calls must stay in this order.
    ''' </summary>
    Private Sub TextBox11_LostFocus(sender As Object, e As EventArgs) Handles TextBox11.LostFocus
        TextBoxConImpuesto(TextBox11, TextBox5, PrecioImp1)
        PreciosRefMoned(TextBox5, PrecioI1_I, TextBox33)
    End Sub

    Private Sub TextBox12_LostFocus(sender As Object, e As EventArgs) Handles TextBox12.LostFocus
        TextBoxConImpuesto(TextBox12, TextBox6, PrecioImp2)
        PreciosRefMoned(TextBox6, PrecioI2_I, TextBox34)
    End Sub

    Private Sub TextBox13_LostFocus(sender As Object, e As EventArgs) Handles TextBox13.LostFocus
        TextBoxConImpuesto(TextBox13, TextBox7, PrecioImp3)
        PreciosRefMoned(TextBox7, PrecioI3_I, TextBox35)
    End Sub

    Private Sub TextBox16_LostFocus(sender As Object, e As EventArgs) Handles TextBox16.LostFocus

        If TextBox16.Text = "" Then TextBox16.Text = "0.00"
    End Sub

    Private Sub TextBox17_LostFocus(sender As Object, e As EventArgs) Handles TextBox17.LostFocus
        ProdServ.Unidad = TextBox17.Text
    End Sub

    ''' <summary>
    ''' A non-empty reference code is checked only while DuplicaRef is False; any non-empty message
    ''' returned is shown and focus goes back to the box with its text selected.
    ''' </summary>
    Private Sub TextBox19_LostFocus(sender As Object, e As EventArgs) Handles TextBox19.LostFocus
        If TextBox19.Text <> "" Then

            Dim SiExisteRef As String
            If DuplicaRef = False Then

                SiExisteRef = ComprobarRefereSAPROD(TextBox32.Text, TextBox19.Text)

                If SiExisteRef <> "" Then

                    MsgBox(SiExisteRef, MsgBoxStyle.Exclamation)

                    TextBox19.Focus()
                    TextBox19.SelectAll()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unit tiers follow the package pattern with boxes 21/27/36, 22/28/37 and 23/29/38.
    ''' </summary>
    Private Sub TextBox21_LostFocus(sender As Object, e As EventArgs) Handles TextBox21.LostFocus
        TextBoxPrecio(TextBox21, TextBox27, PrecioU1_I)
        PreciosRefMoned(TextBox21, PrecioIU1_I, TextBox36)
    End Sub

    Private Sub TextBox22_LostFocus(sender As Object, e As EventArgs) Handles TextBox22.LostFocus
        TextBoxPrecio(TextBox22, TextBox28, PrecioU2_I)
        PreciosRefMoned(TextBox22, PrecioIU2_I, TextBox37)
    End Sub

    Private Sub TextBox23_LostFocus(sender As Object, e As EventArgs) Handles TextBox23.LostFocus
        TextBoxPrecio(TextBox23, TextBox29, PrecioU3_I)
        PreciosRefMoned(TextBox23, PrecioIU3_I, TextBox38)
    End Sub

    ''' <summary>
    ''' Unit margin boxes pass 1, so their prices are built on cost divided by the quantity in
    ''' TextBox30.
    ''' </summary>
    Private Sub TextBox24_LostFocus(sender As Object, e As EventArgs) Handles TextBox24.LostFocus
        TextBoxUtilidad(TextBox24, TextBox21, TextBox27, UtilidadU1, 1)
    End Sub

    Private Sub TextBox25_LostFocus(sender As Object, e As EventArgs) Handles TextBox25.LostFocus
        TextBoxUtilidad(TextBox25, TextBox22, TextBox28, UtilidadU2, 1)
    End Sub

    Private Sub TextBox26_LostFocus(sender As Object, e As EventArgs) Handles TextBox26.LostFocus
        TextBoxUtilidad(TextBox26, TextBox23, TextBox29, UtilidadU3, 1)
    End Sub

    ''' <summary>
    ''' As with the package tiers, the net box is recalculated first so the reference mirror reads
    ''' the new value.
    ''' </summary>
    Private Sub TextBox27_LostFocus(sender As Object, e As EventArgs) Handles TextBox27.LostFocus
        TextBoxConImpuesto(TextBox27, TextBox21, PrecioImpU1)
        PreciosRefMoned(TextBox21, PrecioIU1_I, TextBox36)
    End Sub

    Private Sub TextBox28_LostFocus(sender As Object, e As EventArgs) Handles TextBox28.LostFocus
        TextBoxConImpuesto(TextBox28, TextBox22, PrecioImpU2)
        PreciosRefMoned(TextBox22, PrecioIU2_I, TextBox37)
    End Sub

    Private Sub TextBox29_LostFocus(sender As Object, e As EventArgs) Handles TextBox29.LostFocus
        TextBoxConImpuesto(TextBox29, TextBox23, PrecioImpU3)
        PreciosRefMoned(TextBox23, PrecioIU3_I, TextBox38)
    End Sub

    ''' <summary>
    ''' An empty quantity falls back to CantEmpaq and is reformatted to two decimals; Utilidad runs
    ''' afterwards because the unit cost used by the unit tiers depends on this quantity.
    ''' </summary>
    Private Sub TextBox30_LostFocus(sender As Object, e As EventArgs) Handles TextBox30.LostFocus
        If TextBox30.Text = "" Then TextBox30.Text = CantEmpaq
        Dim _Cantidadd As Decimal = Replace(TextBox30.Text, ".", ",")
        TextBox30.Text = Format(CDec(_Cantidadd), "####0.00")
        Utilidad()
    End Sub

    Private Sub TextBox31_LostFocus(sender As Object, e As EventArgs) Handles TextBox31.LostFocus
        ProdServ.UndEmpaq = TextBox31.Text
    End Sub

    ''' <summary>
    ''' Each reference price box converts back into its local net and taxed boxes of the same tier.
    ''' </summary>
    Private Sub TextBox33_LostFocus(sender As Object, e As EventArgs) Handles TextBox33.LostFocus
        PreciosMonedRef(TextBox33, PrecioI1_I, TextBox5, TextBox11)
    End Sub

    Private Sub TextBox34_LostFocus(sender As Object, e As EventArgs) Handles TextBox34.LostFocus
        PreciosMonedRef(TextBox34, PrecioI2_I, TextBox6, TextBox12)
    End Sub

    Private Sub TextBox35_LostFocus(sender As Object, e As EventArgs) Handles TextBox35.LostFocus
        PreciosMonedRef(TextBox35, PrecioI3_I, TextBox7, TextBox13)
    End Sub

    Private Sub TextBox36_LostFocus(sender As Object, e As EventArgs) Handles TextBox36.LostFocus
        PreciosMonedRef(TextBox36, PrecioIU1_I, TextBox21, TextBox27)
    End Sub

    Private Sub TextBox37_LostFocus(sender As Object, e As EventArgs) Handles TextBox37.LostFocus
        PreciosMonedRef(TextBox37, PrecioIU2_I, TextBox22, TextBox28)
    End Sub

    Private Sub TextBox38_LostFocus(sender As Object, e As EventArgs) Handles TextBox38.LostFocus
        PreciosMonedRef(TextBox38, PrecioIU3_I, TextBox23, TextBox29)
    End Sub
    ''' <summary>
    ''' An empty rate falls back to FactorC; the rate is read by every currency conversion here.
    ''' </summary>
    Private Sub TextBox39_LostFocus(sender As Object, e As EventArgs) Handles TextBox39.LostFocus
        If TextBox39.Text = "" Then TextBox39.Text = FactorC
        TextBox39.Text = Replace(TextBox39.Text, ".", ",")
    End Sub

    ''' <summary>
    ''' These boxes are only defaulted to zero when empty and given a comma separator.
    ''' </summary>
    Private Sub TextBox42_LostFocus(sender As Object, e As EventArgs) Handles TextBox42.LostFocus
        If TextBox42.Text = "" Then TextBox42.Text = "0,00"
        TextBox42.Text = Replace(TextBox42.Text, ".", ",")
    End Sub

    Private Sub TextBox43_LostFocus(sender As Object, e As EventArgs) Handles TextBox43.LostFocus
        If TextBox43.Text = "" Then TextBox43.Text = "0,00"
        TextBox43.Text = Replace(TextBox43.Text, ".", ",")
    End Sub

    Private Sub TextBox44_LostFocus(sender As Object, e As EventArgs) Handles TextBox44.LostFocus
        If TextBox44.Text = "" Then TextBox44.Text = "0,00"
        TextBox44.Text = Replace(TextBox44.Text, ".", ",")
    End Sub

    Private Sub TextBox45_LostFocus(sender As Object, e As EventArgs) Handles TextBox45.LostFocus
        If TextBox45.Text = "" Then TextBox45.Text = "0,00"
        TextBox45.Text = Replace(TextBox45.Text, ".", ",")
    End Sub

    Private Sub TextBox46_LostFocus(sender As Object, e As EventArgs) Handles TextBox46.LostFocus
        If TextBox46.Text = "" Then TextBox46.Text = "0,00"
        TextBox46.Text = Replace(TextBox46.Text, ".", ",")
    End Sub
    ''' <summary>
    ''' Reference cost boxes 48, 49 and 50 convert into local cost boxes 2, 3 and 4 respectively.
    ''' </summary>
    Private Sub TextBox48_LostFocus(sender As Object, e As EventArgs) Handles TextBox48.LostFocus
        CostoMonedRef(TextBox48, CostActI_I, TextBox2)
    End Sub

    ''' <summary>
    ''' TextBox3 is the cost that TextBoxUtilidad reads, so Utilidad is called once it has been
    ''' rewritten.
    ''' </summary>
    Private Sub TextBox49_LostFocus(sender As Object, e As EventArgs) Handles TextBox49.LostFocus
        CostoMonedRef(TextBox49, CostProI_I, TextBox3)
        Utilidad()

    End Sub

    Private Sub TextBox50_LostFocus(sender As Object, e As EventArgs) Handles TextBox50.LostFocus
        CostoMonedRef(TextBox50, CostAntI_I, TextBox4)
    End Sub

End Class
