Public Class Form13

    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BotonPres = ""
        Label6.Text = FiltroBusq
        DateTimePicker1.Value = Now

        ComboBox1.DataSource = MostrarTiposOperacion("", "")
        ComboBox1.ValueMember = "CodOper"
        ComboBox1.DisplayMember = "Descrip"
        ComboBox1.SelectedIndex = -1
        Dim Oper As String = Parametro(6)
        If Oper <> "" Then ComboBox1.SelectedValue = Oper

        For Each Impresora As String In Printing.PrinterSettings.InstalledPrinters
            ComboBox2.Items.Add(Impresora)
        Next
        NumericUpDown1.Value = Val(Parametro(7))
        ComboBox2.Text = Parametro(8)
        CheckBox1.Checked = Parametro(9) = "1"
        CheckBox2.Checked = Parametro(10) = "1"
        TextBox1.Text = ComentIdDesp

        ' Module 18 questions 5 to 11, one per field; a field that may not change keeps its
        ' parameter as the value.
        DateTimePicker1.Enabled = Permitido(5)
        ComboBox1.Enabled = Permitido(6)
        NumericUpDown1.Enabled = Permitido(7)
        ComboBox2.Enabled = Permitido(8)
        CheckBox1.Enabled = Permitido(9)
        CheckBox2.Enabled = Permitido(10)
        TextBox1.ReadOnly = Not Permitido(11)
    End Sub

    Function Parametro(CodPre As Integer) As String
        Return MostrarCampoPregMod("Parametro", "18", CodPre)
    End Function

    Function Permitido(CodPre As Integer) As Boolean
        Return MostrarCampoPregMod("Resp", "18", CodPre) <> "0" And MostrarCampoPregMod("Clave", "18", CodPre) <> "1"
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The date goes into a SET DATEFORMAT YMD batch, so it is written as yyyyMMdd.
        FechaD = Format(DateTimePicker1.Value, "yyyyMMdd HH:mm:ss")
        CodOper = CStr(ComboBox1.SelectedValue)
        DesOper = ComboBox1.Text
        CantCopia = NumericUpDown1.Value
        NombreImp = ComboBox2.Text
        EnvEmail = If(CheckBox1.Checked, 1, 0)
        VerPantalla = If(CheckBox2.Checked, 1, 0)
        ComentIdDesp = TextBox1.Text
        BotonPres = "SI"
        Close()
    End Sub

    Private Sub Cancelar(sender As Object, e As EventArgs) Handles Button2.Click, PictureBox1.Click
        BotonPres = ""
        Close()
    End Sub
End Class
