#Region "Librerías a importar"
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports Newtonsoft.Json
Imports Teclado
Imports System.IO
Imports System.Data.OleDb
Imports Bunifu
Imports BunifuAnimatorNS
Imports System.Net.Mail
Imports System.IO.Compression
#End Region

''' <summary>
''' Keeps the application's SQL Server connection and a local file of saved connections. The file at
''' Dir_ConexApp is pipe-delimited text: a header line, then one line per connection record, with
''' every field passed through Encriptacion. MostrarConexiones reads it into a DataTable, the
''' Txt_Conex methods edit that table, and GuardarTablaEnTxT rewrites the whole file. The TALNORIO
''' record with Status "1" is the active one; CadConexDLL builds ConxSQL from it. The database
''' methods then open the shared cnn through Conexion or ConexionPrueba, work on DMXPARAM,
''' TALNORIOInstal and SACONF, and close cnn again. Most errors end in a message box and a Nothing
''' or False result rather than being rethrown.
''' </summary>
Module Conex
#Region "Variables de uso general"
    ''' <summary>
    ''' Shared command object; MostrarInstal, MostrarSACONF, MostrarRegionesSaconf and
    ''' MostrarParamInstal replace it on each call and bind it to cnn.
    ''' </summary>
    Public cmd As SqlCommand = New SqlCommand
    ''' <summary>
    ''' Shared connection that every Conexion, ConexionPrueba and VerCampoDMXPARAM call replaces, so
    ''' a method can only use it between its own open and close.
    ''' </summary>
    Public cnn As SqlConnection = New SqlConnection
    ''' <summary>
    ''' Starts from the saved setting; CadConexDLL overwrites both this field and the setting,
    ''' including with Nothing when no usable connection is found.
    ''' </summary>
    Public ConxSQL As String = My.Settings.ConxSQL
    Public PaisAct As String
    Public conx As String
    Public Carpeta As String = Application.StartupPath & "\Imagenes"
    Public LogoEmp As String = Carpeta & "\LogoEmp.jpg"
    ''' <summary>
    ''' The first ten characters of the machine name, trimmed, so "CONTABILIDAD01" becomes
    ''' "CONTABILID"; this text is the key for rows in TALNORIOInstal.
    ''' </summary>
    Public Estacion As String = Trim(Mid(My.Computer.Name, 1, 10))
    Public IdVersion As String
    Public ImagEmp As Image
    Public MesCurso As String
    Public Directorio As String = "C:\SOLDANEX"
    ''' <summary>
    ''' Path of the encrypted connections file that MostrarConexiones reads and GuardarTablaEnTxT
    ''' rewrites.
    ''' </summary>
    Public Dir_ConexApp As String = Directorio & "\ConexApp.dll"
    Public Txt_Conex As String
#End Region

#Region "Funciones conexión y creación de base datos"
    ''' <summary>
    ''' Opens a new connection from ConxSQL into cnn. It returns True on success; on failure it
    ''' shows a message and returns False. It has no declared return type, so the result comes back
    ''' as Object, and callers here ignore it and let their next command fail.
    ''' </summary>
    Public Function Conexion()
        'Tratar de Conectarse
        Try
            cnn = New SqlConnection(ConxSQL)
            cnn.Open()
            Return True
        Catch ex As Exception
            MsgBox("Sin conexión a base de datos", vbInformation, "Alerta de conexión")
            Return False
        End Try
    End Function
    Public Sub CrearBaseDatos()
        Conexion()
        Dim Sql As String
        ' Runs against master and creates the database only when sysdatabases has no entry of that
        ' name, so calling this again does nothing.
        Sql = "USE [master]
              IF NOT EXISTS (SELECT * FROM sysdatabases WHERE (name = 'TALNORIO')) 
              BEGIN
	          CREATE DATABASE TALNORIO
              END"
        Dim CMD_bd As SqlCommand = New SqlCommand(Sql, cnn)
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Base de Datos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The connection is closed in Finally so that both the success path and the error path
            ' release it.
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    Public Sub CrearTablaParametros()
        ' The version text loses its dots and becomes an integer, so "1.2.3" becomes 123. Text
        ' that is not numeric throws here, before the Try, and that error reaches the caller.
        Dim v As Integer = Replace(IdVersion, ".", "")
        Conexion()
        Dim sql As String
        ' Creates DMXPARAM if it is missing, then upserts the TALNORIO row. An existing row gets
        ' only its IdVersion changed, which keeps its Serial and FechaI. A new row also gets the
        ' serial and the server's current date.
        sql = "IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                 BEGIN
                 CREATE TABLE DMXPARAM(
				 App VARCHAR(60) PRIMARY KEY NOT NULL,
				 Serial VARCHAR(40),
				 IdVersion INT,
				 FechaI DATETIME);
				 END;
				 MERGE DMXPARAM
                 USING (SELECT 'TALNORIO' AS App) AS SRC ON SRC.App = DMXPARAM.App
                 WHEN MATCHED THEN
                 UPDATE SET IdVersion = '" & v & "'
                 WHEN NOT MATCHED THEN
                 INSERT (App,Serial,IdVersion,FechaI) VALUES ('TALNORIO',@Serial,'" & v & "',GETDATE());"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        ' A null Serial setting is sent as an empty string, so the parameter always has a value.
        CMD_bd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de parametros", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
#End Region

#Region "Crear directorio de conexiones"
    Public Sub CrearDirectorioConexiones()
        ' Separator written after each header; it is cleared before the last header so the line
        ' ends without a trailing pipe.
        Dim Minidiv As String = "|"
        Try
            ' CreateDirectory does not fail when the folder already exists, so this runs safely on
            ' every call.
            My.Computer.FileSystem.CreateDirectory(Directorio)
            ' These names and their order become the columns of the DataTable that
            ' MostrarConexiones builds. Other methods look columns up by these exact names.
            Dim Titulos As String() = Split("Descrip|DesIstan|DesBD|Usuario|Pass|CadConex|Pais|App|Status", "|")
            ' The file is written only when it is missing. A new file holds just the header line
            ' with no newline, so reading it gives a table with columns and zero rows.
            If Not File.Exists(Dir_ConexApp) Then
                Dim Sw As StreamWriter = New StreamWriter(Dir_ConexApp)
                Dim UltimoRegistroCol As Integer = Titulos.Count - 1
                For j As Integer = 0 To Titulos.Count - 1
                    If j = UltimoRegistroCol Then
                        Minidiv = ""
                    End If
                    ' Each header is encrypted on its own and the pipes stay in plain text.
                    ' Reading splits on "|" before decrypting, so the encrypted text must not
                    ' contain "|".
                    Sw.Write(Encriptacion.Encriptar(Titulos(j)) & Minidiv)
                Next
                Sw.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear directorio de conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Minidiv = "|"
    End Sub
#End Region

#Region "Funciones Txt_Conex"
    ''' <summary>
    ''' Reads the file, sets Status to "0" on every TALNORIO row that is currently "1", and writes
    ''' the file back. Rows belonging to other App values are left as they are. If the file is
    ''' missing, the Nothing table makes the next line throw, and the error goes to the message box.
    ''' </summary>
    Public Sub ModificarStatus()
        Try
            Dim Sub_Consulta1 As DataTable = MostrarConexiones()
            Dim ColumnaDestino1 As Integer = 0
            'Visualizar columnas
            For Each Columna As DataColumn In Sub_Consulta1.Columns
                If Columna.ColumnName = "Status" Then
                    ColumnaDestino1 = Sub_Consulta1.Columns.IndexOf(Columna)
                End If
            Next
            'Cambiar valor columnas
            For Each Columna As DataRow In Sub_Consulta1.Select("Status='1' AND App='TALNORIO'")
                Columna.SetField(ColumnaDestino1, "0")
            Next
            GuardarTablaEnTxT(Sub_Consulta1)
        Catch EX As Exception
            MessageBox.Show(EX.Message, "Error al modificar Status de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub    'Columna Status, pone 0 en todas las filas
    ''' <summary>
    ''' Clears every active TALNORIO row first, then rereads the file and marks the rows whose
    ''' CadConex equals Cadena. Both steps save the file, and the reread sees the cleared values. If
    ''' Cadena matches nothing, no TALNORIO row is left active.
    ''' </summary>
    Public Sub CambiarStatusConexActual(ByRef Cadena As String)
        ModificarStatus()
        Try
            'Status
            Dim Sub_Consulta2 As DataTable = MostrarConexiones()
            'Encontrar numeros columnas
            Dim ColumnaDestinoStatus As Integer = 0
            'Visualizar columnas
            For Each Columna As DataColumn In Sub_Consulta2.Columns
                If Columna.ColumnName = "Status" Then
                    ColumnaDestinoStatus = Sub_Consulta2.Columns.IndexOf(Columna)
                End If
            Next
            'Cambiar valor columnas
            For Each Columna As DataRow In Sub_Consulta2.Select("CadConex='" & Replace(Cadena, "'", "''") & "' AND App='TALNORIO'")
                Columna.SetField(ColumnaDestinoStatus, "1")
            Next
            GuardarTablaEnTxT(Sub_Consulta2)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al cambiar status conexion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub    'Columna Cad Conexión, columna estatus=1
    ''' <summary>
    ''' Saves the connection typed into Form2 as the active TALNORIO record. ModificarStatus runs
    ''' first, so the row touched here ends up as the only active one. If an identical connection
    ''' string already exists, that row is updated; otherwise a new row is appended. The file is
    ''' then rewritten.
    ''' </summary>
    Public Sub InsertarRegConex()
        ModificarStatus()
        Try
            Dim DT = MostrarConexiones()
            Dim NuevaConex As String
            ' Built in exactly the same layout CadConexDLL uses, so stored CadConex values and the
            ' strings built later compare equal as plain text.
            NuevaConex = "Data Source=" & Form2.TextBox1.Text & "; initial catalog = " & Form2.TextBox2.Text & "; user id =" & Form2.TextBox3.Text & "; password =" & Form2.TextBox4.Text
            Dim visualizar1 As Integer = 0
            Dim ContDow As Integer = 0
            ' Only the first matching row is used; the loop stops as soon as it finds one.
            For i = 0 To DT.Rows.Count - 1
                Dim Registro As DataRow = DT.Rows(i)
                If CStr(Registro("CadConex")) = NuevaConex And CStr(Registro("App")) = "TALNORIO" Then
                    visualizar1 = 1
                    ContDow = i
                    Exit For
                End If
            Next
            If visualizar1 > 0 Then
                Dim RegVis As DataRow = DT.Rows(ContDow)
                RegVis.Item("Descrip") = Form2.TextBox5.Text
                RegVis.Item("DesIstan") = Form2.TextBox1.Text
                RegVis.Item("DesBD") = Form2.TextBox2.Text
                RegVis.Item("Usuario") = Form2.TextBox3.Text
                RegVis.Item("Pass") = Form2.TextBox4.Text
                RegVis.Item("Pais") = Form2.ComboBox1.Text
                RegVis.Item("App") = "TALNORIO"
                RegVis.Item("Status") = "1"
            Else
                ' CadConex is filled only for new rows; a matched row already holds this same
                ' string.
                Dim NewRowCC = DT.NewRow
                NewRowCC.Item("Descrip") = Form2.TextBox5.Text
                NewRowCC.Item("DesIstan") = Form2.TextBox1.Text
                NewRowCC.Item("DesBD") = Form2.TextBox2.Text
                NewRowCC.Item("Usuario") = Form2.TextBox3.Text
                NewRowCC.Item("Pass") = Form2.TextBox4.Text
                NewRowCC.Item("CadConex") = NuevaConex
                NewRowCC.Item("Pais") = Form2.ComboBox1.Text
                NewRowCC.Item("App") = "TALNORIO"
                NewRowCC.Item("Status") = "1"
                DT.Rows.Add(NewRowCC)
            End If
            GuardarTablaEnTxT(DT)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the table back as encrypted, pipe-separated text: first the header, then each row.
    ''' Every line except the last ends with Environment.NewLine. MostrarConexiones splits on that
    ''' same newline, so a trailing newline would come back as an extra empty row.
    ''' </summary>
    Public Sub GuardarTablaEnTxT(ByRef DataTable As DataTable)
        Try
            ' An empty table deletes the file and recreates it with the fixed header list instead
            ' of the table's own columns, leaving a file with no rows.
            If DataTable.Rows.Count = 0 Then File.Delete(Dir_ConexApp) : CrearDirectorioConexiones()
            If DataTable.Rows.Count > 0 Then
                Using writer As StreamWriter = New StreamWriter(Dir_ConexApp)
                    ' All columns except the last are followed by a pipe; the last one is written
                    ' separately so the line has no trailing separator.
                    For Column As Integer = 0 To DataTable.Columns.Count - 2
                        writer.Write(Encriptacion.Encriptar(DataTable.Columns(Column).ColumnName) & "|")
                    Next

                    writer.Write(Encriptacion.Encriptar(DataTable.Columns(DataTable.Columns.Count - 1).ColumnName) & Environment.NewLine)

                    ' Every row except the last ends with a newline.
                    For Row As Integer = 0 To DataTable.Rows.Count - 2
                        For Column As Integer = 0 To DataTable.Columns.Count - 2
                            writer.Write(Encriptacion.Encriptar(DataTable.Rows(Row)(Column).ToString()) & "|")
                        Next
                        writer.Write(Encriptacion.Encriptar(DataTable.Rows(Row)(DataTable.Columns.Count - 1).ToString()) & Environment.NewLine)
                    Next
                    ' The last row is written without a newline so the file ends directly after
                    ' its final field.
                    For Column As Integer = 0 To DataTable.Columns.Count - 2
                        writer.Write(Encriptacion.Encriptar(DataTable.Rows(DataTable.Rows.Count - 1)(Column).ToString()) & "|")
                    Next
                    writer.Write(Encriptacion.Encriptar(DataTable.Rows(DataTable.Rows.Count - 1)(DataTable.Columns.Count - 1).ToString()))
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar Tabla en TxT_Conex", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current version, with dots removed, to the TALNORIO row; "1.2.3" is sent as
    ''' "123". Because this is a plain UPDATE, nothing changes when the row does not exist yet.
    ''' </summary>
    Public Sub CambiarVersion()
        Conexion()
        Dim v As String = Replace(IdVersion, ".", "")
        Dim sql As String
        sql = "UPDATE DMXPARAM SET IdVersion=@IdVersion WHERE App='TALNORIO'"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        CMD_bd.Parameters.AddWithValue("@IdVersion", If(v, ""))
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stores the current version minus one: "1.2.3" gives 123, and 122 is written. This is the
    ''' same value MostrarParamInstal inserts for a new row.
    ''' </summary>
    Public Sub ResetVersion()
        Conexion()
        Dim v As Integer = Replace(IdVersion, ".", "")
        Dim sql As String
        sql = "UPDATE DMXPARAM SET IdVersion='" & (v - 1) & "' WHERE App='TALNORIO'"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al hacer reset versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing when the file is missing or cannot be parsed. Otherwise it returns a table
    ''' with one column per header field and one row per following line. A line with more fields
    ''' than the header throws, and the catch turns that into a message and Nothing. A line with
    ''' fewer fields leaves its trailing columns as DBNull. For example, the lines "H1|H2" and
    ''' "A|B", after decryption, give columns H1 and H2 and one row with A and B.
    ''' </summary>
    Public Function MostrarConexiones() As DataTable
        Try
            Dim FileS As String = String.Empty
            Dim Dt As DataTable = New DataTable
            If File.Exists(Dir_ConexApp) Then
                FileS = File.ReadAllText(Dir_ConexApp)
            Else
                Return Nothing
            End If

            Dim FileRows As String()  'Separar por filas
            ' Splits on the same Environment.NewLine that GuardarTablaEnTxT writes, so each line
            ' is one record.
            FileRows = FileS.Split({Environment.NewLine}, StringSplitOptions.None)
            For j = 0 To FileRows(0).Split("|"c).Length - 1 'Agregar Titulos
                Dim NombColum As String = Encriptacion.Desencriptar(FileRows(0).Split("|"c)(j))
                Dt.Columns.Add(NombColum)
            Next
            For i = 1 To FileRows.Length - 1
                Dim EachRow As DataRow = Dt.NewRow
                For j = 0 To FileRows(i).Split("|"c).Length - 1 'Agregar valores
                    ' Stops a row from having more values than there are columns, by throwing
                    ' instead of writing past the last column.
                    If j <= Dt.Columns.Count - 1 Then
                        EachRow(j) = Encriptacion.Desencriptar(FileRows(i).Split("|"c)(j))
                    Else
                        Throw New Exception("El número de columnas en fila " & i & " es mayor que la cantidad de columnas en el encabezado.")
                    End If
                Next
                Dt.Rows.Add(EachRow)
            Next
            Return Dt
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' ToTable copies the filtered rows into a new table, so changes made to the result never reach
    ''' the file unless they are saved through GuardarTablaEnTxT.
    ''' </summary>
    Public Function MostrarConexionesAPP() As DataTable
        Dim dv As DataView
        Try
            dv = New DataView(MostrarConexiones())
            dv.RowFilter = "App='TALNORIO'"
            Return dv.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the TALNORIO rows whose CadConex equals the Cadena property of the argument, with
    ''' apostrophes escaped for the filter.
    ''' </summary>
    Public Function MostrarConeXActiva(Cadena As Propiedades) As DataTable
        Dim dv As DataView
        Try
            dv = New DataView(MostrarConexiones())
            dv.RowFilter = "CadConex ='" & Replace(Cadena.Cadena, "'", "''") & "' AND App='TALNORIO'"
            Return dv.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the active TALNORIO rows; CadConexDLL builds its connection from the first of them.
    ''' </summary>
    Public Function MostrarConexEstatus1() As DataTable
        Dim dv As DataView
        Try
            dv = New DataView(MostrarConexiones())
            dv.RowFilter = "Status ='1' AND App='TALNORIO'"
            Return dv.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Renames every TALNORIO record whose server and database match Form2's first two text boxes,
    ''' taking the new Descrip from TextBox5, whatever the user or password. The whole file is then
    ''' rewritten.
    ''' </summary>
    Public Sub ModificarEmpConex()
        Try
            Dim Sub_Consulta3 As DataTable = MostrarConexiones()
            'Encontrar numeros columnas
            Dim ColumnaDestino3 As Integer = 0
            'Visualizar columnas
            For Each Columna As DataColumn In Sub_Consulta3.Columns
                If Columna.ColumnName = "Descrip" Then
                    ColumnaDestino3 = Sub_Consulta3.Columns.IndexOf(Columna)
                End If
            Next
            'Cambiar valor columnas
            For Each Columna As DataRow In Sub_Consulta3.Select("DesIstan='" & Replace(Form2.TextBox1.Text, "'", "''") & "' AND DesBD='" & Replace(Form2.TextBox2.Text, "'", "''") & "' AND App='TALNORIO'")
                Columna.SetField(ColumnaDestino3, Form2.TextBox5.Text)
            Next
            GuardarTablaEnTxT(Sub_Consulta3)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Nombre de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' For each selected row in Form3's Conexiones grid, this rereads the file, removes the
    ''' TALNORIO records with that row's CadConex, and saves. The file is reread for each selected
    ''' row, so each deletion builds on the previous save. Removing the last record leaves a
    ''' header-only file.
    ''' </summary>
    Public Sub BorrarConexion()
        Try
            If Form3.Conexiones.SelectedRows.Count > 0 Then
                Dim EncontrarConex As String
                For i As Integer = 0 To Form3.Conexiones.Rows.Count - 1
                    If Form3.Conexiones.Rows(i).Selected = True Then
                        EncontrarConex = Convert.ToString(Form3.Conexiones.Rows(i).Cells("CadConex").Value)
                        Dim InputT3 As DataTable = MostrarConexiones()
                        ' Select returns an array, so rows can be removed from the table while
                        ' this loop runs.
                        For Each Columna As DataRow In InputT3.Select("CadConex ='" & Replace(EncontrarConex, "'", "''") & "' AND App='TALNORIO'")
                            InputT3.Rows.Remove(Columna)
                        Next
                        InputT3.AcceptChanges()
                        GuardarTablaEnTxT(InputT3)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al eliminar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Funciones Instalación SQL"
    ''' <summary>
    ''' Switches to the TALNORIO database and creates the installations table only if it is missing.
    ''' CodPC is an identity key that the server assigns.
    ''' </summary>
    Public Sub CrearTablaInstalaciones()
        Conexion()
        Dim sql As String
        sql = "USE TALNORIO 
                 IF OBJECT_ID (N'dbo.TALNORIOInstal', N'U') IS NULL
                 CREATE TABLE TALNORIOInstal(
                 CodPC INT IDENTITY(1,1) PRIMARY KEY NOT NULL, 
                 Estacion VARCHAR(60), 
                 IP VARCHAR(40),
				 EsServidor INT,
                 Estatus INT)"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de TALNORIOInstal", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Asks the connected SQL Server for its machine name. It returns "" when no row comes back and
    ''' Nothing after an error.
    ''' </summary>
    Public Function NombreServSQL() As String
        Dim NombreServ As String
        Try
            Conexion()
            Dim Serv As String = ""
            NombreServ = "SELECT SERVERPROPERTY('MachineName') AS Servidor"
            Dim CMD_Nom As New SqlClient.SqlCommand(NombreServ, cnn)
            Dim DRS As SqlDataReader = CMD_Nom.ExecuteReader
            If DRS.Read() Then
                Serv = DRS("Servidor").ToString
            End If
            Return Serv
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error comprobando nombre de servidor", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Records this workstation in TALNORIOInstal. The server name is read first because
    ''' NombreServSQL opens and closes the same shared cnn that Conexion opens next.
    ''' </summary>
    Public Sub InsertarRegInstal()
        Dim Servername As String = NombreServSQL()
        Conexion()
        Dim sql As String
        ' EsServidor is "1" only when the station text equals the server's machine name exactly;
        ' "SRV01" against "SRV01" gives 1. An existing station row gets its IP and EsServidor
        ' updated and Estatus set to 1. A new station row is inserted with Estatus 0.
        sql = "USE TALNORIO
				  DECLARE @NOMSERV AS VARCHAR(40)
				  DECLARE @NOMESTA AS VARCHAR(40)
				  DECLARE @ESSERVID AS VARCHAR(1)
				  SET @NOMESTA= @Estacion
				  SET @NOMSERV= @Servidor
				  IF @NOMSERV=@NOMESTA 
				  BEGIN
				  SET @ESSERVID='1'
				  END
				  ELSE
				  BEGIN
				  SET @ESSERVID='0'
				  END;
                  MERGE TALNORIOInstal
                  USING (SELECT @NOMESTA AS Estacion) AS SRC ON SRC.Estacion = TALNORIOInstal.Estacion
                  WHEN MATCHED THEN
                  UPDATE SET IP = @IP, Estatus = '1', EsServidor=@ESSERVID
                  WHEN NOT MATCHED THEN
                  INSERT (Estacion,IP,EsServidor,Estatus) VALUES (@NOMESTA,@IP,@ESSERVID,'0');"
        Dim instalacion As SqlCommand = New SqlCommand(sql, cnn)
        instalacion.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        instalacion.Parameters.AddWithValue("@Servidor", If(Servername, ""))
        ' The IP text comes from Email_Installer.MiIp; a null result is sent as an empty string.
        instalacion.Parameters.AddWithValue("@IP", If(Email_Installer.MiIp(), ""))
        Try
            instalacion.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Instalación", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns this station's rows from TALNORIOInstal. For a SELECT, ExecuteNonQuery returns -1,
    ''' which is nonzero and so counts as True, and the adapter then runs the query again to fill
    ''' the table.
    ''' </summary>
    Public Function MostrarInstal() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("USE TALNORIO
                                  Select * from TALNORIOInstal Where Estacion=@Estacion")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
            If cmd.ExecuteNonQuery Then
                Using reader As New DataTable
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(reader)
                        Return reader
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Instal", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
#End Region

#Region "Funciones Instalación Completa(Función Aux3 arranque)"
    ''' <summary>
    ''' Returns every SACONF row. It uses the same ExecuteNonQuery check as MostrarInstal, so for a
    ''' SELECT the fill always runs.
    ''' </summary>
    Public Function MostrarSACONF() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM SACONF")
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using reader As New DataTable
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(reader)
                        Return reader
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns one named column from the first SACONF row, or "" when the table is empty. An
    ''' unknown column name, or a DBNull that cannot become a String, throws and gives Nothing after
    ''' a message.
    ''' </summary>
    Public Function VerCampoSaconf(ByRef Nombre_Campo As String) As String
        Conexion()
        Dim CampoDevuelto As String = ""
        Dim sql As String = "SELECT * FROM SACONF"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            Dim CampoTabla As SqlDataReader = cmd.ExecuteReader
            If CampoTabla.Read() Then
                CampoDevuelto = CampoTabla.Item(Nombre_Campo)
            End If
            Return CampoDevuelto
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar campo SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reads one named column from the TALNORIO row of DMXPARAM over a connection string supplied
    ''' by the caller instead of ConxSQL. It still replaces the shared cnn. Any failure returns
    ''' Nothing without a message, which lets a caller test a candidate connection quietly.
    ''' </summary>
    Public Function VerCampoDMXPARAM(ByRef Nombre_Campo As String, Cadena_F As String) As String
        Try
            cnn = New SqlConnection(Cadena_F)
            cnn.Open()
            Dim CampoDevuelto As String = ""
            Dim sql As String = "SELECT * FROM DMXPARAM WHERE App='TALNORIO'"
            Dim cmd As New SqlClient.SqlCommand(sql, cnn)
            Dim CampoTabla As SqlDataReader = cmd.ExecuteReader
            If CampoTabla.Read() Then
                CampoDevuelto = CampoTabla.Item(Nombre_Campo)
            End If
            Return CampoDevuelto
        Catch ex As Exception
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Function VerTablaAdic(ByRef NombTablaPrinc As String, NombGrupo As String) As String
        Conexion()
        Dim TablaAdic As String = ""
        ' The group number is trimmed, padded to two digits and appended after an underscore, so
        ' table "ABC" with NumGrp 3 gives "ABC_03". The result is "" when no SAAGRUPOS row matches
        ' both the table and the group name.
        Dim sql As String = "SELECT @Tabla + '_'+ RIGHT('00' + Ltrim(Rtrim(NumGrp)),2) Tabla FROM SAAGRUPOS WHERE CodTbl=@Tabla AND NombreGrp=@Grupo"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@Tabla", If(NombTablaPrinc, ""))
        cmd.Parameters.AddWithValue("@Grupo", If(NombGrupo, ""))
        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                TablaAdic = reader("Tabla").ToString
            End If
            Return TablaAdic
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar Tabla Adicional", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
#End Region

#Region "Funciones Arranque"
    ''' <summary>
    ''' The left joins keep the SACONF row even when a code has no matching description, and IsNull
    ''' turns those missing descriptions into empty strings. This method has no Finally, so cnn
    ''' stays open after it returns.
    ''' </summary>
    Public Function MostrarRegionesSaconf() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT 
                                  IsNull(B.Descrip,'') Pais,
                                  IsNull(C.Descrip,'') Estado,
                                  IsNull(D.Descrip,'') Ciudad,
                                  IsNull(E.Descrip,'') Municipio 
                                  FROM SACONF A 
                                  Left Join SAPAIS B On A.Pais = B.Pais 
                                  Left Join SAESTADO C On A.Estado = C.Estado 
                                  Left Join SACIUDAD D On A.Ciudad = D.Ciudad 
                                  Left Join SAMUNICIPIO E On A.Municipio = E.Municipio")
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using reader As New DataTable
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(reader)
                        Return reader
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar regiones de SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Makes sure DMXPARAM and its TALNORIO row exist, then returns that row. A new row is given
    ''' the current version minus one, so "1.2.3" stores 122. An existing row is left as it is.
    ''' </summary>
    Public Function MostrarParamInstal() As DataTable
        Try
            Dim v As Integer = Replace(IdVersion, ".", "")
            Conexion()
            cmd = New SqlCommand("IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                                  BEGIN
                                  CREATE TABLE DMXPARAM(
	 			                  App VARCHAR(60) PRIMARY KEY NOT NULL,
	 			                  Serial VARCHAR(40),
	 			                  IdVersion INT,
	 			                  FechaI DATETIME);
		  		                  END;
                                  IF NOT EXISTS(SELECT * FROM DMXPARAM WHERE App='TALNORIO')
                                  INSERT INTO DMXPARAM (App,Serial,IdVersion,FechaI) VALUES ('TALNORIO',@Serial,'" & v - 1 & "',GETDATE());
                                  SELECT * FROM DMXPARAM WHERE App='TALNORIO';")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
            ' ExecuteNonQuery runs the whole batch once, including the insert. The adapter then
            ' runs it again, but IF NOT EXISTS stops a second row from being inserted.
            If cmd.ExecuteNonQuery Then
                Using reader As New DataTable
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(reader)
                        Return reader
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar DMXPARAM", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads MesCurso from SACONF and saves the raw value into My.Settings. Characters 1–4 and 5–6
    ''' are split into year and month, with "03" becoming MARZO. There is no Try here, so database
    ''' errors reach the caller.
    ''' </summary>
    Public Sub MostrarMesCurso()
        Conexion()
        Dim Sql As String = "select MesCurso from SACONF"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        Dim CampoTabla1 As SqlDataReader = cmd.ExecuteReader
        If CampoTabla1.Read() Then
            Dim Curso As String = CampoTabla1("MesCurso").ToString
            Dim Año As String = Mid(Curso, 1, 4)
            Dim Mes As String = Mid(Curso, 5, 2)
            If Mes = "01" Then Mes = "ENERO"
            If Mes = "02" Then Mes = "FEBRERO"
            If Mes = "03" Then Mes = "MARZO"
            If Mes = "04" Then Mes = "ABRIL"
            If Mes = "05" Then Mes = "MAYO"
            If Mes = "06" Then Mes = "JUNIO"
            If Mes = "07" Then Mes = "JULIO"
            If Mes = "08" Then Mes = "AGOSTO"
            If Mes = "09" Then Mes = "SEPTIEMBRE"
            If Mes = "10" Then Mes = "OCTUBRE"
            If Mes = "11" Then Mes = "NOVIEMBRE"
            If Mes = "12" Then Mes = "DICIEMBRE"
            My.Settings.MesCurso = Curso
            My.Settings.Save()
        End If
        CampoTabla1.Close()
        cnn.Close()
    End Sub
    ''' <summary>
    ''' Loads the company image from the first SACONF row into ImagEmp. Any failure, such as a null
    ''' Imagen, falls back to the LogoEmp file. If SACONF has no rows, ImagEmp keeps its previous
    ''' value.
    ''' </summary>
    Public Sub MostrarImagenEmpresa()
        Try
            Conexion()
            Dim sql As String = "SELECT * FROM SACONF"
            Dim cmd As New SqlClient.SqlCommand(sql, cnn)
            Dim CampoTabla As SqlDataReader = cmd.ExecuteReader
            If CampoTabla.Read() Then
                Dim Imagen = CType(CampoTabla("Imagen"), Byte())
                Using ms As New MemoryStream(Imagen)
                    ' Image.FromStream needs its stream for the image's whole life, so the picture
                    ' is copied into a new Bitmap before the MemoryStream is disposed.
                    Using img As Image = Image.FromStream(ms)
                        ImagEmp = New Bitmap(img)
                    End Using
                End Using
            End If
        Catch ex As Exception
            ImagEmp = Image.FromFile(LogoEmp)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
#End Region

#Region "Metodos de Conexión con Conex.dll"
    ''' <summary>
    ''' Builds the connection string from the first active TALNORIO record and checks that it can
    ''' connect. It then checks that the TALNORIO database exists. The result is stored in ConxSQL
    ''' and in My.Settings.ConxSQL. When that connection opens, it copies the first SACONF row's
    ''' version, serial and CodSucu into settings. It returns Nothing when the file is missing,
    ''' there is no active record, or the database is absent. It also returns Nothing when the check
    ''' throws.
    ''' </summary>
    Public Function CadConexDLL() As String
        Dim Cadena As String = ""
        Try
            If File.Exists(Dir_ConexApp) Then
                Dim DTActivo = MostrarConexEstatus1()
                ' If the file cannot be parsed, DTActivo is Nothing; the exception from this line
                ' then ends up in the catch, which returns Nothing.
                If DTActivo.Rows.Count = 0 Then
                    Cadena = Nothing
                Else
                    Dim Istan As String = DTActivo.Rows(0).Item("DesIstan").ToString
                    Dim Bd As String = DTActivo.Rows(0).Item("DesBD").ToString
                    Dim us As String = DTActivo.Rows(0).Item("Usuario").ToString
                    Dim pss As String = DTActivo.Rows(0).Item("Pass").ToString
                    Dim EmpAct As String = DTActivo.Rows(0).Item("Descrip").ToString
                    Dim PaisEmp As String = DTActivo.Rows(0).Item("Pais").ToString
                    ' The company name and country are saved before the connection test, so they
                    ' change even when the connection later fails.
                    My.Settings.EmpAct = EmpAct
                    My.Settings.PaisAct = PaisEmp
                    PaisAct = PaisEmp
                    My.Settings.Save()
                    Cadena = "Data Source=" & Istan & "; initial catalog = " & Bd & "; user id =" & us & "; password =" & pss
                    'Conectarse y comprobar
                    Dim cnnTemp As New SqlConnection
                    cnnTemp.ConnectionString = Cadena
                    ' A failed open throws into the catch, which returns Nothing and leaves
                    ' ConxSQL and its setting unchanged.
                    cnnTemp.Open()
                    'Si logra conectar, le asignamos valor a las 2 cadenas de reportes
                    Reportes.CNX_Report1 = "Provider= Sqlncli11.1;" & Cadena
                    Reportes.CNX_Report2 = Istan & ";" & Bd & ";" & us & ";" & pss & ";Yes"

                    'Comprobar que exista la DB
                    Dim sql As String = "USE MASTER
                                         SELECT NAME FROM sysdatabases WHERE (name = 'TALNORIO')"
                    Dim SP As New SqlCommand(sql, cnnTemp)
                    Dim ExisteDB As SqlDataReader = SP.ExecuteReader
                    'Resultados View
                    If ExisteDB.Read() Then
                        Cadena = Cadena
                    Else
                        Cadena = Nothing
                    End If
                    ExisteDB.Close()
                    cnnTemp.Close()
                End If
            Else
                Cadena = Nothing
            End If
            ' Saved even when Cadena is Nothing; opening a connection with no string then fails,
            ' and ConexionPrueba skips the SACONF step.
            ConxSQL = Cadena
            My.Settings.ConxSQL = Cadena
            My.Settings.Save()
            'Ejecutamos datos de empresa activa
            If ConexionPrueba() Then
                ' The test connection is closed because MostrarSACONF opens its own connection
                ' through Conexion.
                cnn.Close()
                Dim DTActivo = MostrarSACONF()
                'Version instalada
                My.Settings.VerSaint = CInt(DTActivo.Rows(0).Item("IdVersion").ToString)
                Dim NroSerial As String = DTActivo.Rows(0).Item("NroSerial").ToString
                My.Settings.LicenSaintClient = NroSerial
                My.Settings.CodSucu = DTActivo.Rows(0).Item("CodSucu").ToString
                My.Settings.Save()
            End If
            Return Cadena
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Actualizando Cadena Conex.dll", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Does the same as Conexion but without a message. It leaves cnn open on success, so the
    ''' caller must close it.
    ''' </summary>
    Public Function ConexionPrueba() As Boolean
        Try
            cnn = New SqlConnection(ConxSQL)
            cnn.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

End Module
