' Talks to a MySQL server to register this installation's client and product-license rows and to
' read them back. Each database method calls ConexMysql first, which replaces the shared cnnMysql
' with a newly opened connection. The method then runs one parameterized command on it and closes
' it in Finally. Because these helpers close cnnMysql, the two insert routines call their
' existence check before reopening the connection. InsertarRegConexNube stores the license number
' in My.Settings. VerCampoProdNube and UpdateUltValidac later use that number with the serial to
' find the same DMXREGPROD row. ConexionInternet is a separate reachability probe.
Imports MySql.Data.MySqlClient

Module ConexNube
    ''' <summary>
    ''' Shared by every method in the module. ConexMysql overwrites it on each call, so a method
    ''' cannot keep using a connection it opened before calling another helper here.
    ''' </summary>
    Public cnnMysql As New MySqlConnection
    Public CmdMysql As New MySqlCommand
    Public Conectado As Boolean
    ''' <summary>
    ''' Set to 1 when the last ConexMysql call opened the connection and to 0 when it failed.
    ''' </summary>
    Public Conectado1 As Integer
    Public Function ConexMysql() As Boolean
        Try
            cnnMysql = New MySqlConnection("server=cloud.example; Database=cloud_db; user id=cloud_user; password=YOUR_PASSWORD; port=3306;")
            cnnMysql.Open()
            Conectado1 = 1
            Return True
        Catch ex As Exception
            Conectado1 = 0
            ' Before showing the driver's message, each connection-string value is swapped for a
            ' label, so the dialog names the setting instead of showing its value. The caller
            ' still gets False.
            MessageBox.Show(Replace(Replace(Replace(Replace(ex.Message, "cloud.example", "Servidor_Web"), "cloud_db", "Base_Datos"), "cloud_user", "Usuario"), "YOUR_PASSWORD", "Password"), "Alerta de Conexión a la Nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Public Function MostrarClieNube(ID_Client As Propiedades) As DataTable
        Form2.ProgressBar2.Maximum = 100
        Form2.ProgressBar2.Minimum = 0
        Try
            Form2.ProgressBar2.Visible = True
            Form2.ProgressBar2.Value = 10
            ' The Boolean result is not checked. If the open failed, the command below fails on
            ' the closed connection, and the Catch hides the bar and returns Nothing.
            ConexMysql()
            Form2.ProgressBar2.Value = 20
            ' Only rows flagged EsCanal=1 and Status=1 come back. A client just inserted by
            ' InsertarClienteNube, which writes both flags as 0, is not returned until they are
            ' changed.
            CmdMysql = New MySqlCommand("SELECT * FROM DMXCLIENT WHERE ID_Client=@ID_Client AND EsCanal=1 AND Status=1")
            CmdMysql.Parameters.AddWithValue("@ID_Client", ID_Client.Filtro)
            CmdMysql.Connection = cnnMysql
            ' ExecuteNonQuery runs the SELECT once, and the If goes on for any nonzero result. The
            ' adapter below runs the same query again to fill the table.
            If CmdMysql.ExecuteNonQuery Then
                Form2.ProgressBar2.Value = 40
                Using dta As New DataTable
                    Form2.ProgressBar2.Value = 60
                    Using da As New MySqlDataAdapter(CmdMysql)
                        da.Fill(dta)
                        Form2.ProgressBar2.Value = 100
                        Form2.ProgressBar2.Visible = False
                        Return dta
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Form2.ProgressBar2.Visible = False
            Return Nothing
        End Try
    End Function
    Public Function VerCampoProdNube(ByRef Campo As String) As String
        ConexMysql()
        Dim valorcampo As String = ""
        ' The license number read from settings is the one InsertarRegConexNube saved. Before that
        ' has run, this query matches no row and the method returns an empty string.
        Dim LicenSaintB As String = My.Settings.LicenSaintClient
        Dim SerieB As String = My.Settings.Serial
        Dim Sql As String = "SELECT * FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim cmd As New MySqlCommand(Sql, cnnMysql)
        cmd.Parameters.AddWithValue("@LicenSaint", LicenSaintB)
        cmd.Parameters.AddWithValue("@SeriProd", SerieB)

        Try
            Dim dr As MySqlDataReader = cmd.ExecuteReader()

            If dr.Read Then
                ' Campo must name a DMXREGPROD column. An unknown name throws, is shown in a
                ' message box, and yields Nothing. Only the first matching row is read.
                valorcampo = dr(Campo).ToString
            End If
            Return valorcampo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver campo en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function

    Public Function ExisteReg() As String
        ConexMysql()
        Dim dt2 As DataTable = MostrarSACONF()
        ' MostrarSACONF is called outside the Try, so an empty result or a missing NroSerial
        ' column throws to the caller instead of returning Nothing.
        Dim LicenSaint As String = dt2.Rows(0)("NroSerial").ToString
        Dim Serie As String = My.Settings.Serial
        Dim Sql As String = "SELECT COUNT(ID) ID FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim cmd As New MySqlCommand(Sql, cnnMysql)
        cmd.Parameters.AddWithValue("@LicenSaint", LicenSaint)
        cmd.Parameters.AddWithValue("@SeriProd", Serie)
        Try
            Dim dr As MySqlDataReader = cmd.ExecuteReader()
            Dim ExisteRegist As String = ""
            ' COUNT returns one row, so Read succeeds and the count comes back as text, for
            ' example "0" when no product row exists for this license and serial.
            If dr.Read Then
                ExisteRegist = dr("ID")
            End If
            Return ExisteRegist
        Catch ex As Exception
            Return Nothing
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns how many DMXCLIENT rows have the given ID_Client. The Catch returns Nothing, which
    ''' is 0 in an Integer function, so a failed count reads as "no client".
    ''' </summary>
    Public Function ExisteCliente(ByRef LicSaint_F As String) As Integer
        ConexMysql()
        Dim Existe As Integer = 0
        Dim LicenSaint As String = LicSaint_F
        Dim Sql As String = "SELECT COUNT(ID_Client) ID_Client FROM DMXCLIENT WHERE ID_Client = @ID_Client"
        Dim cmd As New MySqlCommand(Sql, cnnMysql)
        cmd.Parameters.AddWithValue("@ID_Client", LicenSaint)
        Try
            Dim dr As MySqlDataReader = cmd.ExecuteReader()
            If dr.Read Then
                Existe = dr("ID_Client")
            End If
            Return Existe
        Catch ex As Exception
            Return Nothing
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Function
    Public Sub InsertarClienteNube()
        Dim dt2 As DataTable = MostrarSACONF()
        Dim RegionesSaint As DataTable = MostrarRegionesSaconf()
        Dim LicenSaint As String = dt2.Rows(0)("NroSerial").ToString
        ' The existence check runs before ConexMysql because ExisteCliente opens and then closes
        ' cnnMysql itself. Opening first would leave this method with a closed connection.
        Dim ExisteCli As Integer = ExisteCliente(LicenSaint)
        ConexMysql()
        Dim Rif As String = Api_Rif
        Dim RazonSocial As String = Api_DescripEmp
        Dim Direc As String = dt2.Rows(0)("Direc1").ToString & " " & dt2.Rows(0)("Direc2").ToString
        ' The two address lines are joined with a space, so when both are empty, "" & " " & ""
        ' gives " " and the Api_DirecEmp value is used instead.
        If Direc = " " Or Direc = "" Then
            Direc = Api_DirecEmp
        End If
        Dim Telef As String = dt2.Rows(0)("Telef").ToString
        Dim Telef2 As String = Api_Telefono
        Dim Email As String = dt2.Rows(0)("Email").ToString
        If Email = "" Then
            Email = Api_Email
        End If
        Dim Ciudad As String = RegionesSaint.Rows(0)("Ciudad").ToString
        Dim Estado As String = RegionesSaint.Rows(0)("Estado").ToString
        Dim Pais As String = Form2.ComboBox1.Text
        Dim Representa As String = Form2.TextBox6.Text
        Dim Sql As String = "INSERT INTO DMXCLIENT (ID_Client,IdFiscal,Descrip,Direc,Telf,TelCel,Email,Ciudad,Estado,Pais,Represent,FechaAct,EsCanal,Status)
                    VALUES (
				    @ID_Client,
                    @IdFiscal,
                    @Descrip,
                    @Direc,
                    @Telf,
                    @TelCel,
                    @Email,
                    @Ciudad,
                    @Estado,
                    @Pais,
                    @Represent,
                    NOW(),0,0);"
        Dim SqlUpdt As String = "UPDATE DMXCLIENT SET Direc=@Direc,Ciudad=@Ciudad,Estado=@Estado,Pais=@Pais,Telf=@Telf,TelCel=@TelCel,Email=@Email,Represent=@Represent WHERE ID_Client = @ID_Client;"
        Dim SqlFinal As String
        ' A count of 0 inserts a new client with EsCanal and Status set to 0. Any other count
        ' updates the contact fields and leaves IdFiscal, Descrip, FechaAct, EsCanal and Status as
        ' they were.
        If ExisteCli = 0 Then
            SqlFinal = Sql
        Else
            SqlFinal = SqlUpdt
        End If
        Dim cmd As New MySqlCommand(SqlFinal, cnnMysql)
        cmd.Parameters.AddWithValue("@ID_Client", LicenSaint)
        ' If() substitutes an empty string whenever the value is Nothing.
        cmd.Parameters.AddWithValue("@IdFiscal", If(Rif, ""))
        cmd.Parameters.AddWithValue("@Descrip", If(RazonSocial, ""))
        cmd.Parameters.AddWithValue("@Direc", If(Direc, ""))
        cmd.Parameters.AddWithValue("@Telf", Telef)
        cmd.Parameters.AddWithValue("@TelCel", If(Telef2, ""))
        cmd.Parameters.AddWithValue("@Email", If(Email, ""))
        cmd.Parameters.AddWithValue("@Ciudad", Ciudad)
        cmd.Parameters.AddWithValue("@Estado", Estado)
        cmd.Parameters.AddWithValue("@Pais", Pais)
        cmd.Parameters.AddWithValue("@Represent", Representa)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Cliente en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
    Public Sub InsertarRegConexNube()
        ' ExisteReg is called before ConexMysql for the same reason as in InsertarClienteNube: it
        ' closes cnnMysql in its Finally, so the connection is reopened afterwards.
        Dim ExisteDato As Integer = ExisteReg()
        ConexMysql()
        Dim dt2 As DataTable = MostrarSACONF()
        Dim LicenSaint As String = dt2.Rows(0)("NroSerial").ToString
        Dim KeySaint As String = dt2.Rows(0)("KeySerial").ToString
        Dim VersProd As String = dt2.Rows(0)("IdVersion").ToString
        Dim MesCurso As String = dt2.Rows(0)("MesCurso").ToString
        Dim ID_Client As String = LicenSaint
        ' Dots are stripped from the version, so "1.2.3" is stored as "123".
        Dim IdVersion As String = Replace(Conex.IdVersion, ".", "")
        Dim BaseDatos As String = Form2.TextBox2.Text
        Dim Serie As String = My.Settings.Serial
        Dim Canal As String = Form2.TextBox6.Text
        Dim Consultor As String = Form2.Label20.Text
        ' Saving the license number here lets VerCampoProdNube and UpdateUltValidac, which read it
        ' from settings, locate this row later.
        My.Settings.LicenSaintClient = LicenSaint
        My.Settings.Save()
        Dim Sql As String = "INSERT INTO DMXREGPROD (ID_Canal,ID_Client,Producto,VersProd,SeriProd,FechaInst,FechaIni,FechaFin,DiasLic,LicenSaint,
                    KeySaint,MesCurso,BaseDatos,Estacion,Consultor,UltValidac) 
				    VALUES (
				    @ID_Canal,
                    @ID_Client,
                    'TALNORIO',
                    @VersProd,
                    @SeriProd,
                    NOW(),
                    NOW(),
                    ADDDATE(NOW(), INTERVAL 30 DAY),
                    30,
                    @LicenSaint,
                    @KeySaint,
                    @MesCurso,
                    @BaseDatos,
                    @Estacion,
                    @Consultor,
                    NOW())"
        Dim Sqlupd As String = "UPDATE DMXREGPROD SET ID_Canal = @ID_Canal,ID_Client = @ID_Client, VersProd = @VersProd, 
                  MesCurso = @MesCurso,BaseDatos=@BaseDatos, Estacion = @Estacion, Consultor = @Consultor
                  WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd;"
        Dim SqlFinal As String
        ' ExisteDato holds ExisteReg's count text converted to Integer. A value of 0 inserts a row
        ' whose license period starts now and ends 30 days later. Any other value updates only the
        ' descriptive columns, keeping FechaIni, FechaFin, DiasLic, KeySaint and UltValidac.
        If ExisteDato = 0 Then
            SqlFinal = Sql
        Else
            SqlFinal = Sqlupd
        End If

        Dim cmd As New MySqlCommand(SqlFinal, cnnMysql)
        cmd.Parameters.AddWithValue("@ID_Canal", Canal)
        cmd.Parameters.AddWithValue("@ID_Client", ID_Client)
        cmd.Parameters.AddWithValue("@VersProd", If(IdVersion, ""))
        cmd.Parameters.AddWithValue("@SeriProd", Serie)
        cmd.Parameters.AddWithValue("@LicenSaint", LicenSaint)
        cmd.Parameters.AddWithValue("@KeySaint", KeySaint)
        cmd.Parameters.AddWithValue("@MesCurso", MesCurso)
        cmd.Parameters.AddWithValue("@BaseDatos", BaseDatos)
        cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        cmd.Parameters.AddWithValue("@Consultor", Consultor)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Producto en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
    Public Sub UpdateUltValidac()
        ConexMysql()
        ' Stamps the row matched by the saved serial and license number with the server's current
        ' time. If neither has been saved yet, no row matches and nothing is reported.
        Dim Sql As String = "UPDATE DMXREGPROD SET UltValidac=NOW() WHERE SeriProd=@SeriProd AND LicenSaint= @LicenSaint"
        Dim cmd As New MySqlCommand(Sql, cnnMysql)
        cmd.Parameters.AddWithValue("@SeriProd", My.Settings.Serial)
        cmd.Parameters.AddWithValue("@LicenSaint", My.Settings.LicenSaintClient)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A fixed text is shown here instead of the exception message.
            MessageBox.Show("Error actualizando licencia en plataforma", "Error verificando registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = System.Data.ConnectionState.Open Then
                cnnMysql.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Any completed HTTP response from the site counts as online. A timeout, a name-resolution
    ''' failure or an error status, which GetResponse raises as an exception, returns False.
    ''' </summary>
    Public Function ConexionInternet() As Boolean
        Dim tmp As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        tmp = System.Net.WebRequest.Create(New Uri("https://www.google.com/"))

        'Handle for if there is no internet connection
        Try
            response = tmp.GetResponse()
            response.Close()
            tmp = Nothing
            Return True
        Catch ex As Exception
            tmp = Nothing
            Return False
        End Try
    End Function

End Module
