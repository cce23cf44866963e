' Startup and login window: on load it applies regional settings, prepares folders, checks an
' expiry date from settings and then either opens a first-run dialog, stops if the saved
' connection fails, or lists the configured companies. Picking a company in ComboBox1 switches the
' active connection, stores its details in My.Settings and refreshes the login state through
' CargarBotonIngreso. The Pase field records whether a stored login was found: "SI" turns
' BtnNuevaConex into a direct entry button, "NO" shows the user and password boxes. Entry through
' either path runs ActualizarVersion first, may call Programar to upgrade, and then opens Form11
' and hides this form.
Imports System.Net
Imports Newtonsoft.Json
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json.Linq
Public Class Form1
    Dim User As New Propiedades
    Dim MostrarConex As New Propiedades
    Dim cadena As String
    Dim RespLog As String
    Dim Pase As String = "NO"

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Configuracion_Regional_Personalizado()
        System.Net.ServicePointManager.Expect100Continue = False
        IdVersion = "1.4.9"
        CrearDirectorios()
        Eliminar_Directorios_Versiones_Ant()
        Txt_Conex = CadConexDLL()
        ApagarConex()
        Label1.Text = "Versión " & IdVersion
        Dim FV As Date = My.Settings.FechaVenc
        Dim Hoy As Date = Now.Date
        ' The +1 keeps the expiry day itself usable: if FechaVenc is today the difference is 0 and
        ' dias is 1, so the form stays open; from the next day on dias is 0 or less and the form
        ' closes.
        Dim dias As Integer = DateDiff(DateInterval.Day, Hoy, FV) + 1

        If dias <= 0 Then
            MsgBox("Esta versión esta vencida contacte a su canal para actualizarla!!", MsgBoxStyle.Information)
            Close()
            Exit Sub
        End If

        ToolTip1.SetToolTip(PictureBox1, "Reset")

        ' An empty saved connection string is treated as a first run, so the welcome dialog is
        ' shown instead of connecting.
        If My.Settings.ConxSQL = "" Then
            Bienvenida.ShowDialog()
            Bienvenida.Close()
            ApagarConex()
            Exit Sub
        End If

        If Conexion() = False Then
            ApagarConex()
            Exit Sub
        End If

        VerEmpresasActivas()
    End Sub

    Public Sub CargarBotonIngreso()
        ' The reply is split on spaces; a first token of "0" means no stored login, otherwise the
        ' second token is taken as the user code.
        RespLog = MostraPerLog()

        Dim Respuesto As String() = Split(RespLog)
        If Respuesto(0) = "0" Then
            Pase = "NO"
            PrenderConex()
            TextBox1.Focus()
            Exit Sub
        End If

        CodUsua = Respuesto(1)

        ' Rows(0) is read with no row-count check, so the user code from the reply has to exist in
        ' the users table.
        Dim Dr As DataTable = MostrarUsuarios(CodUsua, "")

        My.Settings.CodUsua = CodUsua
        My.Settings.DesUsua = Dr.Rows(0).Item("Descrip").ToString
        My.Settings.CodNivl = Dr.Rows(0).Item("CodNivl").ToString
        My.Settings.DesNivl = Dr.Rows(0).Item("DesNivl").ToString

        My.Settings.Save()
        Pase = "SI"
        BtnNuevaConex.ButtonText = "Ingresar"
        ' Hiding the credential fields while setting Pase to "SI" lets the next click on
        ' BtnNuevaConex skip the password check.
        ApagarConex()
        PictureBox1.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the configured connections and the active one, then picks the selector by count: none
    ''' hides the login controls, more than one shows ComboBox1, exactly one shows its name in
    ''' Label2.
    ''' </summary>
    Public Sub VerEmpresasActivas()
        PrenderConex()

        MostrarConex.Cadena = ConxSQL

        Dim DtConexLog As DataTable = MostrarConexionesAPP()
        Dim DtConeAct As DataTable = MostrarConeXActiva(MostrarConex)

        If DtConexLog.Rows.Count = 0 Then
            ApagarConex()
        ElseIf DtConexLog.Rows.Count > 1 Then
            ComboBox1.Visible = True
            Label2.Visible = False
            DtConexLog.Columns.Add()

            ComboBox1.DataSource = DtConexLog
            ComboBox1.ValueMember = "descrip"
            ComboBox1.DisplayMember = "descrip"

            ' Setting Text selects the matching item, which can raise SelectedIndexChanged and
            ' switch the connection before CargarBotonIngreso runs again below.
            ComboBox1.Text = DtConeAct.Rows(0).Item("Descrip").ToString
        Else
            ComboBox1.Visible = False
            Label2.Visible = True
            Label2.Text = DtConeAct.Rows(0).Item("Descrip").ToString

        End If

        CargarBotonIngreso()
    End Sub

    ''' <summary>
    ''' Puts the form in the logged-out state: credential controls and the progress panel are hidden
    ''' and cleared, and only BtnNuevaConex stays visible.
    ''' </summary>
    Public Sub ApagarConex()
        PictureBox1.Visible = True
        TextBox1.Visible = False
        TextBox2.Visible = False
        PictureBox1.Visible = False
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        Panel2.Visible = False
        Panel4.Visible = False
        BtnAcceder.Visible = False
        Button1.Visible = False
        Panel3.Visible = False
        BtnNuevaConex.Visible = True
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' Reverse of ApagarConex for the credential controls, but Panel3 is left as it is.
    ''' </summary>
    Public Sub PrenderConex()
        PictureBox1.Visible = True
        TextBox1.Visible = True
        TextBox2.Visible = True
        PictureBox1.Visible = True
        PictureBox4.Visible = True
        PictureBox5.Visible = True
        Panel2.Visible = True
        Panel4.Visible = True
        BtnAcceder.Visible = True
        Button1.Visible = True
        BtnNuevaConex.Visible = False
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Assigning DataSource before ValueMember raises this event while SelectedValue is still
        ' the DataRowView itself; comparing its type name skips that first call.
        If ComboBox1.SelectedValue.ToString = "System.Data.DataRowView" Then Exit Sub
        Dim rowView As DataRowView = DirectCast(ComboBox1.SelectedItem, DataRowView)
        Dim CadConex As String = rowView.Item("CadConex").ToString
        Dim Descrip As String = rowView.Item("Descrip").ToString
        Dim DesIstan As String = rowView.Item("DesIstan").ToString
        Dim DesBD As String = rowView.Item("DesBD").ToString
        Dim Usuario As String = rowView.Item("Usuario").ToString
        Dim Pass As String = rowView.Item("Pass").ToString
        Dim Pais As String = rowView.Item("Pais").ToString
        ConxSQL = CadConex
        ' Two report connection forms are derived from the selected row: a provider-prefixed copy
        ' of the connection string and a semicolon-joined list of instance, database, user and
        ' password.
        CNX_Report1 = "Provider= Sqlncli11.1;" & ConxSQL
        CNX_Report2 = DesIstan & ";" & DesBD & ";" & Usuario & ";" & Pass & ";Yes"
        My.Settings.PaisAct = Pais
        My.Settings.EmpAct = Descrip
        My.Settings.ConxSQL = CadConex
        PaisAct = Pais

        ' Settings are saved only after the connection opens and the configuration row is read, so
        ' a failed switch does not persist those values, though the values assigned above stay in
        ' memory.
        If Conexion() Then
            Dim DtSac As DataTable = MostrarSACONF()

            My.Settings.VerSaint = DtSac.Rows(0).Item("IdVersion").ToString
            My.Settings.LicenSaintClient = DtSac.Rows(0).Item("NroSerial").ToString
            My.Settings.CodSucu = DtSac.Rows(0).Item("CodSucu").ToString

            My.Settings.Save()

            CambiarStatusConexActual(ConxSQL)

            CargarBotonIngreso()
        Else
            Pase = "NO"
            ApagarConex()
        End If
    End Sub

    ''' <summary>
    ''' Reset: revokes stored login permissions, resets the stored version when a connection is set,
    ''' clears the session and connection settings, then closes the form.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        ModificarPermisosLog()
        If My.Settings.ConxSQL <> "" Then
            ResetVersion()
        End If
        My.Settings.DesUsua = ""
        My.Settings.EmailUsua = ""
        My.Settings.CodNivl = ""
        My.Settings.LicenSaintClient = ""
        My.Settings.EmpAct = ""
        My.Settings.ConxSQL = ""


        My.Settings.Save()
        Close()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter (character 13) is consumed and focus moves from the user box to the password box,
        ' then on to Button1.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Button1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Compares this executable's version with the installed one as whole numbers, with the dots
    ''' removed: "1.4.9" becomes 149, so a stored 148 gives "SI", 150 gives "Sup" and 149 gives
    ''' "NO".
    ''' </summary>
    Private Function ActualizarVersion() As String
        Dim Vari As String = ""

        Dim NuevaVersion As Integer = Replace(IdVersion, ".", "", 1)

        Dim DtInsta As DataTable = MostrarParamInstal()

        ' With no installation row the result stays empty, and neither caller acts on an empty
        ' value.
        If DtInsta.Rows.Count > 0 Then
            Dim VerIn As Integer = DtInsta.Rows(0).Item("IdVersion").ToString
            If NuevaVersion > VerIn Then
                Vari = "SI"
            ElseIf NuevaVersion < VerIn Then
                Vari = "Sup"
                MsgBox("Existe una Versión Superior instalada debe actualizar este ejecutable!", MsgBoxStyle.Information)
            ElseIf NuevaVersion = VerIn Then
                Vari = "NO"
            End If
        End If

        Return Vari
    End Function

    Private Sub BtnNuevaConex_Click(sender As Object, e As EventArgs) Handles BtnNuevaConex.Click
        ' Pase "SI" means a stored login is already valid, so entry goes straight to the version
        ' check; otherwise the connection dialog opens and the company list reloads only if a
        ' connection string was set and the test connection works.
        If Pase = "SI" Then
            Dim Variable As String
            Variable = ActualizarVersion()

            If Variable = "SI" Then
                If MsgBox("Se ha detectado una versión inferior a la actual" & Chr(13) & "¿Desea actualizar a la nueva versión " & IdVersion & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    If My.Settings.LicenSaintClient = "" Then
                        MsgBox("Se ha detectado que esta base de datos no posee licencia Saint verifique e intente de nuevo", MsgBoxStyle.Critical)
                        Exit Sub
                    Else
                        ' Programar reports progress on ProgressBar1, Label10 and Panel3; the
                        ' Refresh calls repaint those labels before Form11 is shown.
                        Programar(ProgressBar1, Label10, Panel3)
                        Label1.Refresh()
                        Panel3.Refresh()
                        Form11.Show()
                        Hide()
                    End If
                End If
            ElseIf Variable = "NO" Then
                If My.Settings.LicenSaintClient = "" Then
                    MsgBox("Se ha detectado que esta base de datos no posee licencia Saint verifique e intente de nuevo", MsgBoxStyle.Critical)
                    Exit Sub
                Else
                    Form11.Show()
                    Hide()
                End If
            End If
        Else
            Form2.ShowDialog()
            Form2.Close()
            If ConxSQL <> "" AndAlso ConexionPrueba() Then VerEmpresasActivas()
            TextBox1.Focus()
        End If
    End Sub

    Public Sub Acceder()
        ' ConsultarUsuario returns 1 for valid credentials, 0 for a wrong password and 2 for an
        ' unknown user; other values fall through with no message.
        Dim Acc As Integer = ConsultarUsuario(TextBox1.Text, TextBox2.Text)
        ' The version check runs before the credential result is examined, so its "Sup" message
        ' appears even when the password is wrong.
        Dim Variab = ActualizarVersion()
        If Acc = 1 Then 'Data ingresada es correcta
            If Variab = "SI" Then
                If MsgBox("Se ha detectado una versión inferior a la actual" & Chr(13) & "¿Desea actualizar a la nueva versión " & IdVersion & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    If My.Settings.LicenSaintClient = "" Then
                        MsgBox("Se ha detectado que esta base de datos no posee licencia Saint verifique e intente de nuevo", MsgBoxStyle.Critical)
                        Exit Sub
                    Else
                        Programar(ProgressBar1, Label10, Panel3)
                        Label1.Refresh()
                        Panel3.Refresh()
                        Form11.Show()
                        Hide()
                        Form2.Close()
                    End If
                Else
                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox1.Focus()

                End If
            ElseIf Variab = "NO" Then
                If My.Settings.LicenSaintClient = "" Then
                    MsgBox("Se ha detectado que esta base de datos no posee licencia Saint verifique e intente de nuevo", MsgBoxStyle.Critical)
                    Exit Sub
                Else
                    Form11.Show()
                    Hide()
                    Form2.Close()
                End If
            ElseIf Variab = "Sup" Then
                ' A newer installed version blocks entry by disabling Button1 and clearing both
                ' boxes.
                Button1.Enabled = False
                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox1.Focus()
            End If

        ElseIf Acc = 0 Then 'Contraseña Incorrecta
            MsgBox("Contraseña Invalida", MsgBoxStyle.Critical)
            TextBox2.Text = ""
            TextBox2.Focus()
        ElseIf Acc = 2 Then 'Usuario no Existe
            MsgBox("Usuario No Existe", MsgBoxStyle.Critical)
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox1.Focus()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Acceder()
    End Sub

    Private Sub BtnAcceder_Click(sender As Object, e As EventArgs) Handles BtnAcceder.Click
        Acceder()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Close()
    End Sub

    Private Sub PictureBox2_DoubleClick(sender As Object, e As EventArgs) Handles PictureBox2.DoubleClick
        ' Double-click on PictureBox2 works once the credential boxes are visible or a stored
        ' login exists; license details are shown only when Form80 leaves CodNivl at "1" and
        ' ConAcceso at 1.
        If TextBox1.Visible = True Or Pase = "SI" Then
            Form80.ShowDialog()
            Form80.Close()
            If CodNivl = "1" And ConAcceso = 1 Then
                Dim Dat As String = My.Settings.LicenSaintClient

                Dim MostrarLicenTALNORIOSoft As String = "Datos licencia SAINT " & Dat & vbCrLf & ConsultarApiSaint(Dat)

                Dim MostrarLicenCNX As String = ConsultarCNX(Dat)

                MsgBox(MostrarLicenTALNORIOSoft & vbCrLf & vbCrLf & MostrarLicenCNX)

            End If
        End If
    End Sub

    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        ' Opens the on-screen keyboard seeded with the current text; the second argument is False
        ' for the user box and True for the password box.
        TextBox1.Text = Teclado.Virtual.VerTeclado(TextBox1.Text, False)
    End Sub

    Private Sub TextBox2_DoubleClick(sender As Object, e As EventArgs) Handles TextBox2.DoubleClick
        TextBox2.Text = Teclado.Virtual.VerTeclado(TextBox2.Text, True)
    End Sub
End Class
