''' <summary>
''' Keeps the driver records in a SQL Server database: it builds the schema, lists, saves and
''' deletes drivers, stores their photo and keeps a five-line rate table per record. A driver is a
''' SAMECA row tagged with the Clase in Clase_CHF, plus a row in the extra table of the group "Datos
''' de Chofer". The listing, delete and save methods get that table's name from VerTablaAdic and
''' splice it into their SQL. CrearTablaChoferes and CrearTablaBaremosChofer create that group, its
''' table and TALNORIOBarChofer, so they are needed before the other methods can work. Each method
''' calls Conexion and then works on the shared connection cnn; most close it in Finally and report
''' errors in a message box. GuardarChofer chains into GuardarImagenChofer and
''' ActualizarBaremosChofer, and the latter pads every SAMECA record to five rate lines that
''' GuardarBaremosChofer later fills from Form5.
''' </summary>
Module Maestro_Chofer
    ''' <summary>
    ''' Used as the Clase filter when listing and as the Clase value written when saving.
    ''' </summary>
    Public Clase_CHF As String = "CHOFER"
    Public CodChof As String
    Public DesChof As String

    ''' <summary>
    ''' Creates the rate table only if it is missing. The key (CodMeca, NroLinea) allows one row per
    ''' band per driver. EsPorc holds 0 or 1, as written by GuardarBaremosChofer.
    ''' </summary>
    Public Sub CrearTablaBaremosChofer()
        Conexion()
        Dim query As String
        ' OBJECT_ID with type N'U' looks only for a user table, so the CREATE runs on the first
        ' call and later calls do nothing. A table that already exists with other columns is left
        ' as it is.
        query = "IF OBJECT_ID (N'dbo.TALNORIOBarChofer', N'U') IS NULL" & vbCrLf &
                "BEGIN" & vbCrLf &
                "	CREATE TABLE TALNORIOBarChofer(" & vbCrLf &
                "		CodMeca VARCHAR(10) NOT NULL," & vbCrLf &
                "		NroLinea INT DEFAULT((0)) NOT NULL," & vbCrLf &
                "		Desde DECIMAL(28,4) DEFAULT((0)) NOT NULL," & vbCrLf &
                "		Hasta DECIMAL(28,4) DEFAULT((0)) NOT NULL," & vbCrLf &
                "		Monto DECIMAL(28,4) DEFAULT((0)) NOT NULL," & vbCrLf &
                "		EsPorc INT DEFAULT((0)) NOT NULL," & vbCrLf &
                "		PRIMARY KEY(CodMeca,NroLinea)" & vbCrLf &
                "	);" & vbCrLf &
                "END;"
        ' On failure the message is shown and execution continues. The connection is closed in
        ' Finally either way.
        Dim CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(query, cnn)
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOBarChofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Registers a group named "Datos de Chofer" on the SAMECA table through rows in SAAGRUPOS,
    ''' SAAOPER and SAACAMPOS. It also creates a table for that group holding one row per SAMECA
    ''' code with seven extra fields. The table is named SAMECA_ plus the group number padded to two
    ''' digits. With groups 1 and 2 already present, the new NumGrp is MAX+1 = 3, and
    ''' RIGHT('00'+'3',2) gives 'SAMECA_03'.
    ''' </summary>
    Public Sub CrearTablaChoferes()
        Conexion()
        ' In the first branch the new table is seeded with every CodMeca already in SAMECA before
        ' the columns are added. Each added flag and date column is NOT NULL with a default, so
        ' the seeded rows get GETDATE() in FechaN and FechaV and 0 in PoseeLic and EsEmple.
        ' DesEmp, IdFiscal and Observa have no default, so they stay NULL.
        Dim Query As String
        ' The batch is safe to rerun. The first branch builds the group only when it is missing.
        ' On later runs the ELSE branch rewrites the seven field definitions and adds only the
        ' columns the extra table lacks, so the driver data already stored is kept.
        Query = "" & vbCrLf &
                "DECLARE @NombreGrp VARCHAR(20)" & vbCrLf &
                "DECLARE @CodTbl VARCHAR(20)" & vbCrLf &
                "DECLARE @QUERY VARCHAR(MAX)" & vbCrLf &
                "DECLARE @TABLE VARCHAR(20)" & vbCrLf &
                "DECLARE @NroOper INT" & vbCrLf &
                "DECLARE @NumGrp INT" & vbCrLf &
                "SET @CodTbl='SAMECA'" & vbCrLf &
                "SET @NombreGrp='Datos de Chofer'" & vbCrLf &
                "SET @NroOper=700" & vbCrLf &
                "IF NOT EXISTS(SELECT * FROM SAAGRUPOS WHERE NombreGrp=@NombreGrp AND CodTbl=@CodTbl) " & vbCrLf &
                "BEGIN" & vbCrLf &
                "	SET @NumGrp=(SELECT ISNULL(MAX(NumGrp),0)+1 FROM SAAGRUPOS WHERE CodTbl=@CodTbl)" & vbCrLf &
                "	SET @TABLE= @CodTbl +'_'+ RIGHT('00' + Ltrim(Rtrim(@NumGrp)),2)" & vbCrLf &
                "	INSERT INTO SAAGRUPOS(CodTbl,NumGrp,NombreGrp,AliasGrp,EsTrans,NMeses,NMovim) VALUES(@CodTbl,@NumGrp,@NombreGrp,@NombreGrp,0,0,0);" & vbCrLf &
                "	INSERT INTO SAAOPER(CodTbl,NumGrp,NroOper,PDtaReq) Values(@CodTbl,@NumGrp,@NroOper,0);" & vbCrLf &
                "	SET @QUERY='CREATE TABLE dbo.'+ @TABLE +' (CodMeca VARCHAR(10) PRIMARY KEY  NOT NULL)" & vbCrLf &
                "	            INSERT INTO  dbo.'+ @TABLE +' (CodMeca) SELECT CodMeca FROM '+ @CodTbl +' WHERE CodMeca NOT IN(SELECT CodMeca FROM '+ @TABLE +')'" & vbCrLf &
                "	EXEC (@QUERY)" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'FechaN','Fecha Nacimiento',61,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'PoseeLic','Posee Licencia',52,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'FechaV','Fecha vencimiento',61,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'EsEmple','Es Empleado',52,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'DesEmp','Empresa',167,40,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'IdFiscal','Id Fiscal',167,20,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Observa','Observación',35,150,0,0,'')" & vbCrLf &
                "	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD FechaN   DATETIME DEFAULT((GETDATE())) NOT NULL" & vbCrLf &
                "	            ALTER TABLE '+ @TABLE +' ADD PoseeLic INT DEFAULT((0)) NOT NULL" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD FechaV   DATETIME DEFAULT((GETDATE())) NOT NULL" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD EsEmple  INT DEFAULT((0)) NOT NULL" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD DesEmp   VARCHAR(40) NULL" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD IdFiscal VARCHAR(20) NULL" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD Observa  VARCHAR(150) NULL'" & vbCrLf &
                "	EXEC (@QUERY)" & vbCrLf &
                "" & vbCrLf &
                "END" & vbCrLf &
                "ELSE" & vbCrLf &
                "BEGIN" & vbCrLf &
                "SET @NumGrp=(SELECT TOP 1 NumGrp FROM SAAGRUPOS WHERE NombreGrp=@NombreGrp AND CodTbl=@CodTbl)" & vbCrLf &
                "SET @TABLE= @CodTbl +'_'+ RIGHT('00' + Ltrim(Rtrim(@NumGrp)),2)" & vbCrLf &
                "    IF NOT EXISTS(SELECT * FROM SAAGRUPOS WHERE NumGrp=@NumGrp AND CodTbl=@CodTbl)" & vbCrLf &
                "	INSERT INTO SAAGRUPOS(CodTbl,NumGrp,NombreGrp,AliasGrp,EsTrans,NMeses,NMovim) VALUES(@CodTbl,@NumGrp,@NombreGrp,@NombreGrp,0,0,0);" & vbCrLf &
                "	IF NOT EXISTS(SELECT * FROM SAAOPER WHERE NumGrp=@NumGrp AND CodTbl=@CodTbl)" & vbCrLf &
                "	INSERT INTO SAAOPER(CodTbl,NumGrp,NroOper,PDtaReq) Values(@CodTbl,@NumGrp,@NroOper,0);" & vbCrLf &
                "	SET @QUERY='IF OBJECT_ID (N''dbo.'+ @TABLE +''', N''U'') IS NULL" & vbCrLf &
                "                BEGIN" & vbCrLf &
                "	            CREATE TABLE dbo.'+ @TABLE +' (CodMeca VARCHAR(10) PRIMARY KEY  NOT NULL)" & vbCrLf &
                "                INSERT INTO '+ @TABLE +' (CodMeca) SELECT CodMeca FROM '+ @CodTbl +' WHERE CodMeca NOT IN(SELECT CodMeca FROM '+ @TABLE +')" & vbCrLf &
                "                END;'" & vbCrLf &
                "    EXEC (@QUERY)" & vbCrLf &
                "  	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='FechaN'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='PoseeLic'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='FechaV'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='EsEmple'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='DesEmp'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='IdFiscal'" & vbCrLf &
                "	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Observa'" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'FechaN','Fecha Nacimiento',61,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'PoseeLic','Posee Licencia',52,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'FechaV','Fecha vencimiento',61,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'EsEmple','Es Empleado',52,35,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'DesEmp','Empresa',167,40,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'IdFiscal','Id Fiscal',167,20,0,0,'')" & vbCrLf &
                "	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Observa','Observación',35,150,0,0,'')" & vbCrLf &
                "	SET @QUERY='IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''FechaN'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "	            ALTER TABLE '+ @TABLE +' ADD FechaN DATETIME DEFAULT((GETDATE())) NOT NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''PoseeLic'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "	            ALTER TABLE '+ @TABLE +' ADD PoseeLic INT DEFAULT((0)) NOT NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''FechaV'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD FechaV   DATETIME DEFAULT((GETDATE())) NOT NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''EsEmple'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "	            ALTER TABLE '+ @TABLE +' ADD EsEmple  INT DEFAULT((0)) NOT NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''DesEmp'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD DesEmp   VARCHAR(40) NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''IdFiscal'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD IdFiscal VARCHAR(20) NULL" & vbCrLf &
                "				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Observa'' AND TABLE_NAME ='''+ @TABLE +''')" & vbCrLf &
                "				ALTER TABLE '+ @TABLE +' ADD Observa  VARCHAR(150) NULL' " & vbCrLf &
                "	EXEC (@QUERY)" & vbCrLf &
                "END" & vbCrLf &
                "IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='Imagen' AND TABLE_NAME ='SAMECA')" & vbCrLf &
                "ALTER TABLE SAMECA ADD Imagen IMAGE NULL;" & vbCrLf &
                "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADDTOGRA') " & vbCrLf &
                "BEGIN" & vbCrLf &
                "EXEC SP_ADDTOGRA @CodTbl,Servidores;" & vbCrLf &
                "EXEC SP_ADDTOGRA @TABLE,Servidores_Adic;" & vbCrLf &
                "END;"
        ' After either branch, the batch adds a nullable Imagen column to SAMECA if it is missing;
        ' GuardarImagenChofer writes that column. Then, only when an object named SP_ADDTOGRA
        ' exists, it calls it once for SAMECA and once for the extra table. The bare words
        ' Servidores and Servidores_Adic are passed to it as string values. @TABLE is set in both
        ' branches, so the second call always gets a name.
        Dim CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(Query, cnn)

        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de dispositivos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Function MostrarChoferes(ByRef CodMeca_F As String, Filtro_F As String) As DataTable
        Dim Tbl As String = "SAMECA"
        ' The group name here is the same literal that CrearTablaChoferes assigns to @NombreGrp.
        Dim Tbl_Adic As String = VerTablaAdic(Tbl, "Datos de Chofer")
        Dim _Clase_CHF As String = ""
        Dim _CodMeca As String = ""
        Dim filtro As String = ""
        ' An empty Clase_CHF removes the class condition and lists every SAMECA record.
        If Clase_CHF <> "" Then _Clase_CHF = "AND A.Clase=''" & Clase_CHF & "'' "
        ' VB treats a Nothing string as equal to "", so Nothing and "" both leave out this
        ' condition. The code is matched exactly, unlike the prefix filter below.
        If CodMeca_F <> "" Then _CodMeca = "AND A.CodMeca=@CodMecaP "
        ' These fragments end up inside the @QUERY string literal, which is why their quotes are
        ' doubled. The filter is a prefix match on code, description or ID3: "AB" matches "AB01"
        ' but not "XAB".
        If Filtro_F <> "" Then filtro = "AND (A.CodMeca LIKE @FiltroP+''%'' OR A.DESCRIP LIKE @FiltroP+''%'' OR A.ID3 LIKE @FiltroP+''%'') "
        ' @CAMPOS1 is built by a concatenating SELECT. With SAMECA columns CodMeca and Descrip,
        ' the first row gives COALESCE(NULL + ', A.', '') + 'CodMeca' = 'CodMeca' and the second
        ' gives 'CodMeca, A.Descrip'. The SET then prefixes 'A.' to give 'A.CodMeca, A.Descrip'.
        ' @CAMPOS2 is built the same way with B.
        Try


            ' The LEFT JOIN keeps SAMECA records that have no extra-table row, and those records
            ' get NULL in every B column.
            Conexion()
            ' The column lists are read from INFORMATION_SCHEMA at run time, so columns added
            ' later to SAMECA or to the extra table show up without changing this code. CodMeca is
            ' left out of the B list so the result does not hold it twice.
            cmd = New SqlClient.SqlCommand("" & vbCrLf &
                                            "DECLARE @CAMPOS1 VARCHAR(MAX),@CAMPOS2 VARCHAR(MAX),@QUERY NVARCHAR(MAX)" & vbCrLf &
                                            "SELECT @CAMPOS1= COALESCE(@CAMPOS1 + ', A.', '') + COLUMN_NAME  FROM INFORMATION_SCHEMA.COLUMNS " & vbCrLf &
                                            "WHERE TABLE_NAME ='SAMECA' " & vbCrLf &
                                            "SET @CAMPOS1='A.'+ @CAMPOS1" & vbCrLf &
                                            "SELECT @CAMPOS2= COALESCE(@CAMPOS2 + ', B.', '') + COLUMN_NAME  FROM INFORMATION_SCHEMA.COLUMNS " & vbCrLf &
                                            "WHERE TABLE_NAME ='" & Tbl_Adic & "' AND COLUMN_NAME NOT IN('CodMeca')" & vbCrLf &
                                            "SET @CAMPOS2='B.'+ @CAMPOS2" & vbCrLf &
                                            "SET @QUERY='" & vbCrLf &
                                            "SELECT " & vbCrLf &
                                            "'+ @CAMPOS1 +', " & vbCrLf &
                                            "'+ @CAMPOS2 +'" & vbCrLf &
                                            "FROM SAMECA A" & vbCrLf &
                                            "LEFT JOIN " & Tbl_Adic & " B ON B.CodMeca=A.CodMeca" & vbCrLf &
                                            "WHERE (1=1) " & _Clase_CHF & _CodMeca & filtro & "'" & vbCrLf &
                                            "EXEC sp_executesql @QUERY, N'@CodMecaP NVARCHAR(MAX), @FiltroP NVARCHAR(MAX)', @CodMecaP=@CodMecaF, @FiltroP=@FiltroF")

            ' The outer batch receives the values as @CodMecaF and @FiltroF, and sp_executesql
            ' hands them to @QUERY as @CodMecaP and @FiltroP. The typed filter is therefore bound
            ' as a value, not spliced into the text. Both parameters are always declared and
            ' passed, even when @QUERY does not use them.
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodMecaF", If(CodMeca_F, ""))
            cmd.Parameters.AddWithValue("@FiltroF", If(Filtro_F, ""))
            If cmd.ExecuteNonQuery <> 0 Then
                Using tbl1 As New DataTable()
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(tbl1)
                        Return tbl1
                    End Using
                End Using
            Else

                Return Nothing

            End If
        Catch ex As Exception
            ' Errors are shown here and Nothing is returned, so callers must handle a Nothing
            ' table.
            MessageBox.Show(ex.Message, "Error al mostrar Chofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' One batch removes the driver from SAMECA, from the extra table and from the rate table, so
    ''' no rate rows or extra-field rows are left behind.
    ''' </summary>
    Public Sub BorrarChofer(CodMeca_F As String)
        Dim Tbl As String = "SAMECA"
        Dim Tbl_Adic As String = VerTablaAdic(Tbl, "Datos de Chofer")
        Conexion()
        Dim Query As String =
            "DELETE FROM SAMECA WHERE CodMeca=@CodMeca;
                  DELETE FROM " & Tbl_Adic & " WHERE CodMeca=@CodMeca;
                  DELETE FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca"
        Dim CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(Query, cnn)
        ' A Nothing code is sent as "", which matches only rows whose code is empty. The same
        ' parameter serves all three DELETE statements.
        CMD.Parameters.AddWithValue("@CodMeca", If(CodMeca_F, ""))

        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar chofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the driver shown in Form27. The SAMECA row and the extra-table row are upserted in one
    ''' batch, then the photo and the rate lines are refreshed. CodMeca_F is only read here, even
    ''' though it is passed ByRef.
    ''' </summary>
    Public Sub GuardarChofer(ByRef CodMeca_F As String)
        Dim Tbl As String = "SAMECA"
        Dim Tbl_Adic As String = VerTablaAdic(Tbl, "Datos de Chofer")
        Dim TbActivo As Integer = 0
        Dim TbPoseeLic As Integer = 0
        Dim tbEsEmple As Integer = 0
        ' The yyyyMMdd form is read the same way by SQL Server whatever the session language or
        ' DATEFORMAT. For example, the 5th of March of any year becomes yyyy0305.
        Dim DesdeFecha_F As String = Format(Form27.DateTimePicker1.Value, "yyyyMMdd")
        ' DateTimePicker1 gives FechaN and DateTimePicker2 gives FechaV. Only the date part is
        ' kept, so the stored DATETIME values carry midnight as their time.
        Dim HastaFecha_F As String = Format(Form27.DateTimePicker2.Value, "yyyyMMdd")
        ' CheckBox1 sets PoseeLic, CheckBox2 sets EsEmple and CheckBox3 sets Activo; each is
        ' stored as 1 when checked and 0 otherwise.
        If Form27.CheckBox1.Checked = True Then TbPoseeLic = 1
        If Form27.CheckBox2.Checked = True Then tbEsEmple = 1
        If Form27.CheckBox3.Checked = True Then TbActivo = 1
        Conexion()
        ' Both MERGE statements match on @CodMecaF, the code passed in, but insert with @pCodMeca
        ' from TextBox1. The UPDATE never changes CodMeca, so a different code typed for an
        ' existing record does not rename it. An empty or unknown CodMeca_F inserts a new record
        ' under the typed code.
        Dim QueryCapli As String =
                 "
                 DECLARE @CodMeca    VARCHAR(10)=@pCodMeca
				 DECLARE @Descrip    VARCHAR(40)=@pDescrip
                 DECLARE @ID3        VARCHAR(20)=@pID3
                 DECLARE @Direc1     VARCHAR(60)=@pDirec1
                 DECLARE @Direc2     VARCHAR(60)=@pDirec2
				 DECLARE @Telef      VARCHAR(30)=@pTelef
                 DECLARE @Movil      VARCHAR(15)=@pMovil
                 DECLARE @Email      VARCHAR(60)=@pEmail
				 DECLARE @DesEmp     VARCHAR(40)=@pDesEmp
				 DECLARE @IdFiscal   VARCHAR(20)=@pIdFiscal
                 DECLARE @Observa    VARCHAR(150)=@pObserva
                 DECLARE @Clase      VARCHAR(10)=@pClase
                 DECLARE @FechaN     VARCHAR(10)='" & DesdeFecha_F & "'
                 DECLARE @FechaV     VARCHAR(10)='" & HastaFecha_F & "'
		         DECLARE @Activo     INT='" & TbActivo & "'
                 DECLARE @EsEmple    INT='" & tbEsEmple & "'
                 DECLARE @PoseeLic   INT='" & TbPoseeLic & "'
                 MERGE SAMECA A
                 USING (SELECT @CodMecaF AS CodMeca) AS B ON B.CodMeca = A.CodMeca
                 WHEN MATCHED THEN
                 UPDATE SET Clase=@Clase,Descrip=@Descrip,ID3=@ID3,Direc1=@Direc1,Direc2=@Direc2,Telef=@Telef,Movil=@Movil,Email=@Email,Activo=@Activo
                 WHEN NOT MATCHED THEN
                 INSERT (CodMeca,Clase,Descrip,ID3,Direc1,Direc2,Telef,Movil,Email,Activo) VALUES 
                        (@CodMeca,@clase,@Descrip,@ID3,@Direc1,@Direc2,@Telef,@Movil,@Email,@Activo);
                 MERGE " & Tbl_Adic & " A
                 USING (SELECT @CodMecaF AS CodMeca) AS B ON B.CodMeca = A.CodMeca
                 WHEN MATCHED THEN
                 UPDATE SET FechaN=@FechaN,PoseeLic=@PoseeLic,FechaV=@FechaV,EsEmple=@EsEmple,DesEmp=@DesEmp,IdFiscal=@IdFiscal,Observa=@Observa
                 WHEN NOT MATCHED THEN
                 INSERT (CodMeca,FechaN,PoseeLic,FechaV,EsEmple,DesEmp,IdFiscal,Observa) VALUES 
                        (@CodMeca,@FechaN,@PoseeLic,@FechaV,@EsEmple,@DesEmp,@IdFiscal,@Observa);"


        Dim CmdCapli As SqlClient.SqlCommand = New SqlClient.SqlCommand(QueryCapli, cnn)
        CmdCapli.Parameters.AddWithValue("@CodMecaF", If(CodMeca_F, ""))
        ' TextBox1 supplies the code used when a new record is inserted. TextBox2 to TextBox10
        ' feed, in order, Descrip, ID3, Direc1, Direc2, Telef, Movil, Email, DesEmp and IdFiscal,
        ' and RichTextBox1 feeds Observa.
        CmdCapli.Parameters.AddWithValue("@pCodMeca", If(Form27.TextBox1.Text, ""))
        ' Each value is assigned to a fixed-length VARCHAR variable in the batch, and SQL Server
        ' cuts a longer value on assignment without an error. For example, a 45-character
        ' description is stored as its first 40 characters.
        CmdCapli.Parameters.AddWithValue("@pDescrip", If(Form27.TextBox2.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pID3", If(Form27.TextBox3.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pDirec1", If(Form27.TextBox4.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pDirec2", If(Form27.TextBox5.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pTelef", If(Form27.TextBox6.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pMovil", If(Form27.TextBox7.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pEmail", If(Form27.TextBox8.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pDesEmp", If(Form27.TextBox9.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pIdFiscal", If(Form27.TextBox10.Text, ""))
        CmdCapli.Parameters.AddWithValue("@pObserva", If(Form27.RichTextBox1.Text, ""))
        ' Clase_CHF is written as Clase, so while Clase_CHF is unchanged a saved record passes the
        ' Clase filter that MostrarChoferes applies.
        CmdCapli.Parameters.AddWithValue("@pClase", If(Clase_CHF, ""))
        Try
            CmdCapli.ExecuteNonQuery()
            ' These calls run only after the MERGE succeeds, because both need the SAMECA row. The
            ' photo is stored against CodMeca_F, so that value must already be the record's final
            ' code. Each call opens and closes the connection itself.
            GuardarImagenChofer(Form27.PictureBox1.Image, CodMeca_F)
            ActualizarBaremosChofer()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar chofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' A Nothing image sets Imagen to NULL, so saving without a picture clears any stored photo
    ''' rather than keeping the old one.
    ''' </summary>
    Public Sub GuardarImagenChofer(Imagen_F As Image, CodMeca_F As String)
        Conexion()
        Dim LD1 As String
        Dim LD2 As String
        LD1 = "UPDATE SAMECA SET Imagen=@Imagen WHERE CodMeca=@CodMeca;"
        LD2 = "UPDATE SAMECA SET Imagen=NULL    WHERE CodMeca=@CodMeca;"

        ' Both commands are built, but only one runs, chosen by whether an image was passed.
        Dim CMD1 As SqlClient.SqlCommand = New SqlClient.SqlCommand(LD1, cnn)
        Dim CMD2 As SqlClient.SqlCommand = New SqlClient.SqlCommand(LD2, cnn)
        Try
            ' The image is converted by TALNORIO.Utilitarios.DevolverImagenesSQL, and that result
            ' is bound as @Imagen. A code with no SAMECA row updates nothing and raises no error,
            ' so the photo is not stored anywhere.
            If Imagen_F IsNot Nothing Then
                CMD1.Parameters.Clear()
                CMD1.Parameters.AddWithValue("@Imagen", TALNORIO.Utilitarios.DevolverImagenesSQL(Imagen_F))
                CMD1.Parameters.AddWithValue("@CodMeca", If(CodMeca_F, ""))
                CMD1.ExecuteNonQuery()
            Else
                CMD2.Parameters.AddWithValue("@CodMeca", If(CodMeca_F, ""))
                CMD2.ExecuteNonQuery()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar imagenes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Campo_F must name a SAMECA column. Otherwise reading it throws, a message is shown and "" is
    ''' returned. An unknown code and a NULL value both give "" too, so the caller cannot tell these
    ''' cases apart.
    ''' </summary>
    Public Function VerCampoChoferes(ByRef Cod_Meca As String, Campo_F As String) As String
        Conexion()
        Dim Retorno As String = ""
        ' Only SAMECA is queried, so the fields that CrearTablaChoferes places in the extra table,
        ' such as FechaN, are not read from that table here. Only the first row returned is used.
        Dim Query As String = "SELECT * FROM SAMECA WHERE CodMeca=@CodMeca"
        Dim Cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(Query, cnn)
        Cmd.Parameters.AddWithValue("@CodMeca", If(Cod_Meca, ""))
        Try
            Dim DR As SqlClient.SqlDataReader
            DR = Cmd.ExecuteReader
            If DR.Read = True Then
                Retorno = DR.Item(Campo_F).ToString
            End If
            ' The Return inside Try still runs Finally, so the connection is closed before the
            ' caller gets the value. Closing the connection also ends the reader, which is never
            ' closed on its own.
            Return Retorno
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Campo choferes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    Public Sub ActualizarBaremosChofer()
        Conexion()
        ' The final DELETE, run after the cursor is released, removes every rate row whose code no
        ' longer has a SAMECA row.
        Dim LD As String = "SET DATEFORMAT YMD;
DECLARE @CodMeca SYSNAME
DECLARE Cur_Sor CURSOR FOR
	SELECT CodMeca FROM SAMECA 
OPEN Cur_Sor 
	FETCH NEXT FROM Cur_Sor INTO @CodMeca
	WHILE @@fetch_status = 0 
	BEGIN
		IF NOT EXISTS(SELECT CodMeca FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca AND NroLinea=1)
			INSERT INTO TALNORIOBarChofer(CodMeca,NroLinea)VALUES(@CodMeca,1)
		IF NOT EXISTS(SELECT CodMeca FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca AND NroLinea=2)
			INSERT INTO TALNORIOBarChofer(CodMeca,NroLinea)VALUES(@CodMeca,2)
		IF NOT EXISTS(SELECT CodMeca FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca AND NroLinea=3)
			INSERT INTO TALNORIOBarChofer(CodMeca,NroLinea)VALUES(@CodMeca,3)
		IF NOT EXISTS(SELECT CodMeca FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca AND NroLinea=4)
			INSERT INTO TALNORIOBarChofer(CodMeca,NroLinea)VALUES(@CodMeca,4)
		IF NOT EXISTS(SELECT CodMeca FROM TALNORIOBarChofer WHERE CodMeca=@CodMeca AND NroLinea=5)
			INSERT INTO TALNORIOBarChofer(CodMeca,NroLinea)VALUES(@CodMeca,5)
	FETCH NEXT FROM Cur_Sor INTO @CodMeca  
	END;
CLOSE Cur_Sor 
DEALLOCATE Cur_Sor;
DELETE FROM TALNORIOBarChofer WHERE CodMeca NOT IN(SELECT CodMeca FROM SAMECA);"
        Dim CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(LD, cnn)
        Try
            CMD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar TALNORIOBarChofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' An empty code returns the rate rows of every driver. NOLOCK lets the read see rows other
    ''' sessions have not yet committed.
    ''' </summary>
    Public Function MostrarBaremosChofer(ByRef CodMeca_F As String) As DataTable
        ' The SELECT has no ORDER BY, so the lines can come back in any order. Sort by NroLinea
        ' when the order matters.
        Dim _CodMeca As String = ""
        If CodMeca_F <> "" Then _CodMeca = "AND A.CodMeca=@CodMeca "
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.* FROM TALNORIOBarChofer A WITH(NOLOCK) WHERE (1=1) " & _CodMeca)
            cmd.Connection = cnn
            ' The parameter is added only in the same case as the condition that uses it.
            If CodMeca_F <> "" Then cmd.Parameters.AddWithValue("@CodMeca", CodMeca_F)
            If cmd.ExecuteNonQuery <> 0 Then
                Using tbl1 As New DataTable()
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(tbl1)
                        Return tbl1
                    End Using
                End Using
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar TALNORIOBarChofer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns "" on success or the error text on failure, and shows no message box, so the caller
    ''' must check the result. EsPor_F is written to all five lines alike.
    ''' </summary>
    Public Function GuardarBaremosChofer(ByRef CodMeca_F As String, EsPor_F As Boolean) As String

        ' Writes the five rate lines of CodMeca_F from Form5. Line n takes Desde from Labeln,
        ' Hasta from TextBoxn and Monto from TextBox(n+5). Each MERGE matches on code and line
        ' number together, so it updates that line if present and inserts it otherwise. Rows with
        ' any other line number are not touched.
        Dim EsPor As String
        ' The Boolean becomes the literal text 1 or 0 inside the batch, which keeps the 0-or-1
        ' rule for EsPorc.
        If EsPor_F Then EsPor = "1" Else EsPor = "0"

        Conexion()
        ' Desde values are label texts turned into Decimal with the current culture and spliced
        ' into the batch. Turning the Decimal back into text also uses that culture, so under a
        ' comma culture 1,5 appears as 1.5 once the comma is replaced. A label that is not a
        ' number makes CDec throw here, before the Try, so that error reaches the caller instead
        ' of the returned text.
        Dim LD As String = "SET DATEFORMAT YMD;
    DECLARE @Codigo VARCHAR(10)=@pCodigo
    DECLARE @Esporc INT=" & EsPor & "
    DECLARE @Desde1 DECIMAL(28,4)=" & Replace(CDec(Form5.Label1.Text), ",", ".") & "
    DECLARE @Hasta1 DECIMAL(28,4)=@pHasta1
    DECLARE @Monto1 DECIMAL(28,4)=@pMonto1
    DECLARE @Desde2 DECIMAL(28,4)=" & Replace(CDec(Form5.Label2.Text), ",", ".") & "
    DECLARE @Hasta2 DECIMAL(28,4)=@pHasta2
    DECLARE @Monto2 DECIMAL(28,4)=@pMonto2
    DECLARE @Desde3 DECIMAL(28,4)=" & Replace(CDec(Form5.Label3.Text), ",", ".") & "
    DECLARE @Hasta3 DECIMAL(28,4)=@pHasta3
    DECLARE @Monto3 DECIMAL(28,4)=@pMonto3
    DECLARE @Desde4 DECIMAL(28,4)=" & Replace(CDec(Form5.Label4.Text), ",", ".") & "
    DECLARE @Hasta4 DECIMAL(28,4)=@pHasta4
    DECLARE @Monto4 DECIMAL(28,4)=@pMonto4
    DECLARE @Desde5 DECIMAL(28,4)=" & Replace(CDec(Form5.Label5.Text), ",", ".") & "
    DECLARE @Hasta5 DECIMAL(28,4)=@pHasta5
    DECLARE @Monto5 DECIMAL(28,4)=@pMonto5
			
        MERGE TALNORIOBarChofer A
            USING (SELECT @Codigo AS CodMeca) AS B ON B.CodMeca = A.CodMeca AND A.NroLinea=1
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde1,Hasta=@Hasta1,Monto=@Monto1,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodMeca,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,1,@Desde1,@Hasta1,@Monto1,@Esporc);

        MERGE TALNORIOBarChofer A
            USING (SELECT @Codigo AS CodMeca) AS B ON B.CodMeca = A.CodMeca AND A.NroLinea=2
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde2,Hasta=@Hasta2,Monto=@Monto2,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodMeca,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,2,@Desde2,@Hasta2,@Monto2,@Esporc);

        MERGE TALNORIOBarChofer A
            USING (SELECT @Codigo AS CodMeca) AS B ON B.CodMeca = A.CodMeca AND A.NroLinea=3
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde3,Hasta=@Hasta3,Monto=@Monto3,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodMeca,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,3,@Desde3,@Hasta3,@Monto3,@Esporc);

        MERGE TALNORIOBarChofer A
            USING (SELECT @Codigo AS CodMeca) AS B ON B.CodMeca = A.CodMeca AND A.NroLinea=4
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde4,Hasta=@Hasta4,Monto=@Monto4,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodMeca,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,4,@Desde4,@Hasta4,@Monto4,@Esporc);

        MERGE TALNORIOBarChofer A
            USING (SELECT @Codigo AS CodMeca) AS B ON B.CodMeca = A.CodMeca AND A.NroLinea=5
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde5,Hasta=@Hasta5,Monto=@Monto5,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodMeca,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,5,@Desde5,@Hasta5,@Monto5,@Esporc);"

        Dim CMD As SqlClient.SqlCommand = New SqlClient.SqlCommand(LD, cnn)
        ' A Nothing code is sent as "", so the five lines are then written under an empty code.
        CMD.Parameters.AddWithValue("@pCodigo", If(CodMeca_F, ""))
        ' Hasta and Monto are sent as text and converted to DECIMAL by SQL Server, which is why
        ' commas become dots. An empty box cannot be converted, and the error comes back as the
        ' returned text.
        CMD.Parameters.AddWithValue("@pHasta1", Replace(Form5.TextBox1.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pMonto1", Replace(Form5.TextBox6.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pHasta2", Replace(Form5.TextBox2.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pMonto2", Replace(Form5.TextBox7.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pHasta3", Replace(Form5.TextBox3.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pMonto3", Replace(Form5.TextBox8.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pHasta4", Replace(Form5.TextBox4.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pMonto4", Replace(Form5.TextBox9.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pHasta5", Replace(Form5.TextBox5.Text, ",", "."))
        CMD.Parameters.AddWithValue("@pMonto5", Replace(Form5.TextBox10.Text, ",", "."))
        Try
            CMD.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return "Error al guardar registros en TALNORIOBarChofer" & vbCrLf & ex.Message

        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
