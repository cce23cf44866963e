Imports System.ComponentModel
Imports System.Data.SqlClient
''' <summary>
''' Conexión de una empresa: prueba la conexión, valida el canal en la plataforma (ConexNube) e
''' instala el complemento con este formulario abierto, que es lo que registra la conexión. Guarda
''' también la configuración del complemento y, en República Dominicana, la llave y consultas DGII.
''' </summary>
Public Class Form2
    Dim EsDialogo As Boolean
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Modal is True only while the form is shown with ShowDialog. It is stored here so the
        ' Closing handler can tell an opening from the menu apart from a dialog opened by Form1.
        EsDialogo = Modal
        ' The complement settings stay locked until CargarConfig finds a configuration row.
        GroupBox1.Enabled = False
        ' AndAlso skips the connection test when no connection string is stored, so a first-time
        ' install opens with empty fields.
        If ConxSQL <> "" AndAlso ConexionPrueba() Then
            cnn.Close()
            ' The stored connection's own row refills the fields, including the saved password in
            ' TextBox4.
            Dim Dt As DataTable = MostrarConeXActiva(New Propiedades With {.Cadena = ConxSQL})
            If Dt IsNot Nothing AndAlso Dt.Rows.Count > 0 Then
                TextBox1.Text = Dt.Rows(0)("DesIstan").ToString
                TextBox2.Text = Dt.Rows(0)("DesBD").ToString
                TextBox3.Text = Dt.Rows(0)("Usuario").ToString
                TextBox4.Text = Dt.Rows(0)("Pass").ToString
                TextBox5.Text = Dt.Rows(0)("Descrip").ToString
                ComboBox1.Text = Dt.Rows(0)("Pais").ToString
            End If
            ' The configuration is read only when the stored connection passed the test above.
            CargarConfig()
        End If
    End Sub

    Sub CargarConfig()
        Dim Dt As DataTable = MostrarTalnorioConfig()
        ' With no configuration row, the checkboxes keep their designer values and GroupBox1 stays
        ' disabled.
        If Dt Is Nothing OrElse Dt.Rows.Count = 0 Then Exit Sub
        With Dt.Rows(0)
            ' Each flag is checked only when its column equals 1, so 0 and any other value both
            ' leave it unchecked.
            CheckBox1.Checked = .Item("EsFact") = 1
            CheckBox2.Checked = .Item("EsNotaE") = 1
            CheckBox3.Checked = .Item("EsServ") = 1
            ' Both radio buttons are set separately, so if ReportDet and ReportCon are both 0,
            ' neither is selected.
            RadioButton1.Checked = .Item("ReportDet") = 1
            RadioButton2.Checked = .Item("ReportCon") = 1
            CheckBox4.Checked = .Item("EsCorrelS") = 1
            CheckBox5.Checked = .Item("EsCorrelG") = 1
        End With
        GroupBox1.Enabled = True
    End Sub

    Function CadenaForm() As String
        ' The string is built from the raw textbox values, for example server SRV and database EMP
        ' give "Data Source=SRV; initial catalog = EMP; user id =...". This same string becomes
        ' ConxSQL when the company is installed.
        Return "Data Source=" & TextBox1.Text & "; initial catalog = " & TextBox2.Text & "; user id =" & TextBox3.Text & "; password =" & TextBox4.Text
    End Function

    Function ProbarConexion() As Boolean
        Try
            ' The test connection only proves the string opens and is disposed at once. The shared
            ' cnn is not touched.
            Using Prueba As New SqlConnection(CadenaForm())
                Prueba.Open()
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, such as a wrong server or login, is shown here, so callers only check
            ' the returned Boolean.
            MessageBox.Show(ex.Message, "Sin conexión a base de datos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ProbarConexion() Then MsgBox("Conexión exitosa", MsgBoxStyle.Information)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The password (TextBox4) is the only field not required, so an empty password is
        ' accepted. TextBox6 holds the channel code.
        If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Or TextBox5.Text = "" Or ComboBox1.Text = "" Or TextBox6.Text = "" Then
            MsgBox("Complete los datos de la conexión y el canal", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The database is checked before the licensing platform is queried, so a bad connection
        ' never reaches the channel check.
        If Not ProbarConexion() Then Exit Sub
        ' El canal lo valida la plataforma de licencias; sin su respuesta no se instala.
        Dim Canal As DataTable = MostrarClieNube(New Propiedades With {.Filtro = TextBox6.Text})
        ' A missing table and an empty one both mean the channel was not validated.
        If Canal Is Nothing OrElse Canal.Rows.Count = 0 Then
            MsgBox("Canal no validado por la plataforma de licencias" & vbCr & "No se puede continuar con la instalación", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Label20.Text = Canal.Rows(0)("Descrip").ToString
        ' The channel description goes into settings here, but it is only persisted by
        ' My.Settings.Save in Instalar.
        My.Settings.Consultor = Label20.Text
        Instalar()
    End Sub

    ''' <summary>
    ''' Activa la conexión del formulario e instala el complemento en ella.
    ''' </summary>
    Public Sub Instalar()
        ' The global connection values and settings are replaced first, before SACONF is read and
        ' Programar runs.
        ConxSQL = CadenaForm()
        PaisAct = ComboBox1.Text
        My.Settings.ConxSQL = ConxSQL
        My.Settings.PaisAct = PaisAct
        My.Settings.EmpAct = TextBox5.Text
        ' The report strings reuse the same fields: an OLE DB provider prefix on ConxSQL, and a
        ' semicolon list of server, database, user, password and "Yes".
        CNX_Report1 = "Provider= Sqlncli11.1;" & ConxSQL
        CNX_Report2 = TextBox1.Text & ";" & TextBox2.Text & ";" & TextBox3.Text & ";" & TextBox4.Text & ";Yes"
        Dim DtSac As DataTable = MostrarSACONF()
        ' Rows(0) is read without a row check, so an empty SACONF result throws here, before
        ' My.Settings.Save.
        My.Settings.VerSaint = DtSac.Rows(0)("IdVersion").ToString
        My.Settings.LicenSaintClient = DtSac.Rows(0)("NroSerial").ToString
        My.Settings.CodSucu = DtSac.Rows(0)("CodSucu").ToString
        ' This one Save persists every setting assigned above, plus Consultor from Button2.
        My.Settings.Save()
        ' The progress bar, label and panel are passed so Programar can show its progress on this
        ' form.
        Programar(ProgressBar1, Label10, Panel3)
        ' The configuration is reloaded after installing, which enables GroupBox1 once a
        ' configuration row exists.
        CargarConfig()
        MsgBox("Empresa " & TextBox5.Text & " instalada", MsgBoxStyle.Information)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Form3.ShowDialog()
        Form3.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Each checked state is turned into 1 or 0. The two correlative flags are saved separately
        ' on the next line.
        ModificarConfig(If(CheckBox1.Checked, 1, 0), If(CheckBox2.Checked, 1, 0), If(CheckBox3.Checked, 1, 0), If(RadioButton1.Checked, 1, 0), If(RadioButton2.Checked, 1, 0))
        ' Each call returns error text or an empty string. The two are joined, so Resp is empty
        ' only when both fields were saved.
        Dim Resp As String = ModificarCampoConfig("EsCorrelS", If(CheckBox4.Checked, "1", "0")) & ModificarCampoConfig("EsCorrelG", If(CheckBox5.Checked, "1", "0"))
        If Resp <> "" Then
            MessageBox.Show(Resp, "Error al guardar configuración", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' TipoFac_Conf is refreshed only after a fully successful save.
            TipoFac_Conf = VerDocDespacho()
            MsgBox("Configuración guardada", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The DGII group is shown only when the text exactly matches "República Dominicana". Any
        ' other country hides it.
        GroupBox2.Visible = ComboBox1.Text = "República Dominicana"
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The key box is cleared only when the save reports success, so a failed key stays in
        ' place for correction.
        If Not ModificarDatosLlaveRNC(TextBox7.Text) Then Exit Sub
        TextBox7.Text = ""
        MsgBox("Llave DGII guardada", MsgBoxStyle.Information)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' The "|" separators in the lookup result become line breaks. CheckBox6 is passed as a 1
        ' or 0 flag.
        MsgBox(Replace(Consultar_RNC(TextBox8.Text, If(CheckBox6.Checked, 1, 0)), "|", vbCrLf), MsgBoxStyle.Information, "Consulta RNC")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Form42.ShowDialog()
        Form42.Close()
    End Sub

    Private Sub Form2_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Desde el menú (Show) se vuelve a Form11; desde Form1 es un diálogo.
        If Not EsDialogo Then Form11.Show()
    End Sub
End Class
