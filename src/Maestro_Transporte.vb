' Maintains transport records in SQL Server. It creates the SATRAN table, a numbered extra-data
' table registered under the 'Datos Adicionales' group, and the five-line tier table
' TALNORIOBarTrans, then reads, saves and deletes rows across all three. Every method calls
' Conexion before using the shared connection cnn and closes it in its Finally block, so methods
' that call each other reopen it themselves. The extra table's name is looked up through
' VerTablaAdic at call time and spliced into the SQL, while form values travel as VarChar
' parameters that SQL Server converts. The other methods query these tables, so the creation
' routines must have run first.
Imports System.Data.SqlClient
Module Maestro_Transporte
    Public CodTran, DesTran As String

    Public Sub CrearTablaBaremosTransporte()
        Conexion()
        Dim query As String
        query = "IF OBJECT_ID (N'dbo.TALNORIOBarTrans', N'U') IS NULL
BEGIN
	CREATE TABLE TALNORIOBarTrans(
		CodTran VARCHAR(10) NOT NULL,
		NroLinea INT DEFAULT((0)) NOT NULL,
		Desde DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		Hasta DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		Monto DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		EsPorc INT DEFAULT((0)) NOT NULL,
		PRIMARY KEY(CodTran,NroLinea)
	);
END;"

        Dim com As New SqlCommand(query, cnn)
        Try
            ' A failure is shown to the user and swallowed, so the caller gets no signal that
            ' creation did not happen.
            com.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOBarTrans", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates SATRAN when it is absent. It also makes sure the 'Datos Adicionales' group exists in
    ''' SAAGRUPOS, SAAOPER and SAACAMPOS, together with the matching extra table that holds Modelo,
    ''' Marca, Anio and the other vehicle fields. Running it again repairs this setup rather than
    ''' duplicating it.
    ''' </summary>
    Public Sub CrearTablaTransportes()
        Conexion()
        ' On a first run, the group number is one past the highest NumGrp for SATRAN, and the
        ' table name pads it to two digits: NumGrp 1 gives SATRAN_01 and NumGrp 12 gives
        ' SATRAN_12. The new table is seeded with every existing CodTran, and each column is then
        ' added and registered in SAACAMPOS right after. EXEC of built strings is needed because
        ' the table name is only known at run time.
        Dim query As String
        ' When the group already exists, its number is reused, and the SAAOPER row and the table
        ' itself are created only if absent. The fourteen SAACAMPOS field rows are deleted and
        ' reinserted so their aliases and sizes match this list. Columns are then added one by one
        ' only where INFORMATION_SCHEMA shows them missing, so data already in the extra table is
        ' kept.
        query = "
DECLARE @NombreGrp VARCHAR(20)
DECLARE @CodTbl VARCHAR(20)
DECLARE @QUERY VARCHAR(MAX)
DECLARE @TABLE VARCHAR(20)
DECLARE @NumGrp INT
SET @CodTbl='SATRAN'
SET @NombreGrp='Datos Adicionales'
IF OBJECT_ID (N'dbo.SATRAN', N'U') IS NULL
BEGIN
CREATE TABLE SATRAN(
	CodTran   VARCHAR(10) PRIMARY KEY  NOT NULL,
	Descrip   VARCHAR(40) NULL,
    Identidad VARCHAR(10) NULL,
	Clase     VARCHAR(10) NULL,
	CodMeca   VARCHAR(10) NULL,
	CodZona   VARCHAR(10) NULL,
	Represent VARCHAR(40) NULL,
	Direc1    VARCHAR(60) NULL,
	Direc2    VARCHAR(60) NULL,
	Telefonos VARCHAR(30) NULL,
	Activo    SMALLINT DEFAULT((0)) NOT NULL,
	Imagen    IMAGE);
END;
IF NOT EXISTS(SELECT * FROM SAAGRUPOS WHERE NombreGrp=@NombreGrp AND CodTbl=@CodTbl) 
BEGIN
	SET @NumGrp=(SELECT ISNULL(MAX(NumGrp),0)+1 FROM SAAGRUPOS WHERE CodTbl=@CodTbl)
	SET @TABLE= @CodTbl +'_'+ RIGHT('00' + Ltrim(Rtrim(@NumGrp)),2)
	INSERT INTO SAAGRUPOS(CodTbl,NumGrp,NombreGrp,AliasGrp,EsTrans,NMeses,NMovim) VALUES(@CodTbl,@NumGrp,@NombreGrp,@NombreGrp,0,0,0);
	INSERT INTO SAAOPER(CodTbl,NumGrp,NroOper,PDtaReq) Values(@CodTbl,@NumGrp,900,0);
	SET @QUERY='CREATE TABLE dbo.'+ @TABLE +' (CodTran VARCHAR(10) PRIMARY KEY  NOT NULL)
                INSERT INTO  dbo.'+ @TABLE +' (CodTran) SELECT CodTran FROM '+ @CodTbl +' WHERE CodTran NOT IN(SELECT CodTran FROM '+ @TABLE +')'
	EXEC (@QUERY)
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Modelo VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Modelo','Modelo',167,20,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Marca VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Marca','Marca',167,20,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Anio INT DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Anio','Anio',56,35,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Color VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Color','Color',167,20,0,0,'')
    SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Peso DECIMAL(28,4) DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Peso','Peso',106,35,0,0,'')
    SET @QUERY='ALTER TABLE '+ @TABLE +' ADD PesoMax DECIMAL(28,4) DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'PesoMax','Peso Maximo',106,35,0,0,'')
    SET @QUERY='ALTER TABLE '+ @TABLE +' ADD CantEjes INT DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'CantEjes','Cant. Ejes',56,35,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD CantLlan INT DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'CantLlan','Cant. Llantas',56,35,0,0,'')	
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD SeriChasis VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'SeriChasis','Serial Chasis',167,20,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD SeriCarroc VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'SeriCarroc','Serial Carroceria',167,20,0,0,'')
    SET @QUERY='ALTER TABLE '+ @TABLE +' ADD EsInterno INT DEFAULT((0)) NOT NULL' 
	EXEC (@QUERY)
    INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'EsInterno','Es Interno',52,35,0,0,'')
    SET @QUERY='ALTER TABLE '+ @TABLE +' ADD ANombre VARCHAR(40) NULL' 
	EXEC (@QUERY)
    INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'ANombre','Nombre propietario',167,40,0,0,'')
	SET @QUERY='ALTER TABLE '+@TABLE +' ADD IDFiscal VARCHAR(20) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'IDFiscal','ID Fiscal',167,20,0,0,'')
	SET @QUERY='ALTER TABLE '+ @TABLE +' ADD Observa VARCHAR(150) NULL' 
	EXEC (@QUERY)
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Observa','Observación',35,150,0,0,'')
END
ELSE
BEGIN
SET @NumGrp=(SELECT TOP 1 NumGrp FROM SAAGRUPOS WHERE NombreGrp=@NombreGrp AND CodTbl=@CodTbl)
SET @TABLE= @CodTbl +'_'+ RIGHT('00' + Ltrim(Rtrim(@NumGrp)),2)
    IF NOT EXISTS(SELECT * FROM SAAGRUPOS WHERE NumGrp=@NumGrp AND CodTbl=@CodTbl)
	INSERT INTO SAAGRUPOS(CodTbl,NumGrp,NombreGrp,AliasGrp,EsTrans,NMeses,NMovim) VALUES(@CodTbl,@NumGrp,@NombreGrp,@NombreGrp,0,0,0);
	IF NOT EXISTS(SELECT * FROM SAAOPER WHERE NumGrp=@NumGrp AND CodTbl=@CodTbl)
	INSERT INTO SAAOPER(CodTbl,NumGrp,NroOper,PDtaReq) Values(@CodTbl,@NumGrp,900,0);
	
    SET @QUERY='IF OBJECT_ID (N''dbo.'+ @TABLE +''', N''U'') IS NULL
                BEGIN
	            CREATE TABLE dbo.'+ @TABLE +' (CodTran VARCHAR(10) PRIMARY KEY  NOT NULL)
                INSERT INTO  dbo.'+ @TABLE +' (CodTran) SELECT CodTran FROM '+ @CodTbl +' WHERE CodTran NOT IN(SELECT CodTran FROM '+ @TABLE +')
                END;'
	EXEC (@QUERY)
  	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Modelo'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Marca'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Anio'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Color'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Peso'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='PesoMax'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='CantEjes'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='CantLlan'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='SeriChasis'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='SeriCarroc'
    DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='EsInterno'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='ANombre'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='IDFiscal'
	DELETE FROM SAACAMPOS WHERE CodTbl=@CodTbl AND NumGrp=@NumGrp AND NombCpo='Observa'
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Modelo','Modelo',167,20,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Marca','Marca',167,20,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Anio','Anio',56,35,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Color','Color',167,20,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Peso','Peso',106,35,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'PesoMax','Peso Maximo',106,35,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'CantEjes','Cant. Ejes',56,35,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'CantLlan','Cant. Llantas',56,35,0,0,'')	
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'SeriChasis','Serial Chasis',167,20,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'SeriCarroc','Serial Carroceria',167,20,0,0,'')
    INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'EsInterno','Es Interno',52,35,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'ANombre','Nombre propietario',167,40,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'IDFiscal','ID Fiscal',167,20,0,0,'')
	INSERT INTO SAACAMPOS(CodTbl,NumGrp,NombCpo,AliasCpo,TipoCpo,Longitud,Requerido,CBusqueda,Value) Values(@CodTbl,@NumGrp,'Observa','Observación',35,150,0,0,'')
	SET @QUERY='IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Modelo'' AND TABLE_NAME ='''+ @TABLE +''')
	            ALTER TABLE '+ @TABLE +' ADD Modelo VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Marca'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD Marca VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Anio'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD Anio INT DEFAULT((0)) NOT NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Color'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD Color VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Peso'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD Peso DECIMAL(28,4) DEFAULT((0)) NOT NULL
                IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''PesoMax'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD PesoMax DECIMAL(28,4) DEFAULT((0)) NOT NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''CantEjes'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD CantEjes INT DEFAULT((0)) NOT NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''CantLlan'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD CantLlan INT DEFAULT((0)) NOT NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''SeriChasis'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD SeriChasis VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''SeriCarroc'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD SeriCarroc VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''EsInterno'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD EsInterno INT DEFAULT((0)) NOT NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''ANombre'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD ANombre VARCHAR(40) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''IDFiscal'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+@TABLE +' ADD IDFiscal VARCHAR(20) NULL
				IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME=''Observa'' AND TABLE_NAME ='''+ @TABLE +''')
				ALTER TABLE '+ @TABLE +' ADD Observa VARCHAR(150) NULL' 
	EXEC (@QUERY)
END
IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='Imagen' AND TABLE_NAME ='SATRAN')
ALTER TABLE SATRAN ADD Imagen IMAGE NULL;
IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADDTOGRA') 
BEGIN
EXEC SP_ADDTOGRA @CodTbl,Transporte;
EXEC SP_ADDTOGRA @TABLE,Transporte_Adic;
END;"

        ' The tail of the batch runs after either branch. It adds Imagen to a SATRAN that lacks it
        ' and, only if an object named SP_ADDTOGRA exists, calls it for SATRAN and for the extra
        ' table, whose name @TABLE holds from whichever branch ran.
        Dim com As New SqlCommand(query, cnn)
        Try
            com.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de Transporte", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns SATRAN rows joined with their extra-table fields and with the Descrip of the linked
    ''' SAMECA and SAZONA rows as DesMeca and DesZona. The result can be narrowed to one code and to
    ''' a prefix search. After any failure it shows a message and returns Nothing.
    ''' </summary>
    Public Function MostrarTransportes(ByRef CodTran_F As String, Filtro_F As String) As DataTable
        ' The extra table's name is read from the group registry on each call, because
        ' CrearTablaTransportes derives its number from the groups already present.
        Dim NTablaAdic As String = VerTablaAdic("SATRAN", "Datos Adicionales")
        Dim Filtro_Codigo As String = ""
        Dim Filtro_General As String = ""
        ' An empty code adds no code condition, so all transports are listed.
        If CodTran_F <> "" Then Filtro_Codigo = "AND A.CodTran=@CodTran "
        If Filtro_F <> "" Then
            ' The quotes are doubled because this text lands inside the @QUERY string literal. In
            ' the executed SQL it reads @Filtro + '%', a prefix match, so filter 'AB' finds code
            ' 'AB12' or a Marca starting with 'AB', but not 'XAB'. B columns are NULL for a
            ' transport with no extra row, because of the LEFT JOIN.
            Filtro_General = "AND (A.CODTRAN LIKE @Filtro + ''%'' OR A.DESCRIP LIKE @Filtro + ''%'' OR A.IDENTIDAD LIKE @Filtro + ''%'' OR B.Modelo LIKE @Filtro + ''%'' OR B.Marca LIKE @Filtro + ''%'' OR B.Color LIKE @Filtro + ''%'') "
        End If

        Try
            Conexion()
            ' The column lists are built from INFORMATION_SCHEMA, so columns added later appear
            ' without code changes. For SATRAN columns CodTran and Descrip, COALESCE yields
            ' 'CodTran, A.Descrip', and the prefix then makes 'A.CodTran, A.Descrip'. CodTran is
            ' kept out of the B list so it appears once. If the extra table had no other column,
            ' @CAMPOS2 would stay NULL and so would @QUERY. Since the SELECT is dynamic, @CodTran
            ' and @Filtro are passed on through sp_executesql.
            cmd = New SqlCommand("
DECLARE @CAMPOS1 VARCHAR(MAX),@CAMPOS2 VARCHAR(MAX),@QUERY NVARCHAR(MAX)
SELECT @CAMPOS1= COALESCE(@CAMPOS1 + ', A.', '') + COLUMN_NAME  FROM INFORMATION_SCHEMA.COLUMNS 
WHERE TABLE_NAME ='SATRAN' 
SET @CAMPOS1='A.'+ @CAMPOS1
SELECT @CAMPOS2= COALESCE(@CAMPOS2 + ', B.', '') + COLUMN_NAME  FROM INFORMATION_SCHEMA.COLUMNS 
WHERE TABLE_NAME ='" & NTablaAdic & "' AND COLUMN_NAME NOT IN('CodTran')
SET @CAMPOS2='B.'+ @CAMPOS2
SET @QUERY='
SELECT 
'+ @CAMPOS1 +', 
'+ @CAMPOS2 +',
C.Descrip DesMeca,D.Descrip DesZona
FROM SATRAN A
LEFT JOIN " & NTablaAdic & " B ON B.CodTran=A.CODTRAN
LEFT JOIN SAMECA C ON C.CodMeca=A.CodMeca
LEFT JOIN SAZONA D ON D.CodZona=A.CodZona
WHERE (1=1) " & Filtro_Codigo & Filtro_General & "'
EXEC sp_executesql @QUERY, N'@CodTran VARCHAR(MAX), @Filtro VARCHAR(MAX)', @CodTran, @Filtro")
            cmd.Connection = cnn
            ' Both parameters are always added, even when their filter is absent; sp_executesql
            ' accepts declared parameters that the statement does not use.
            ParametroTexto(cmd, "@CodTran", CodTran_F)
            ParametroTexto(cmd, "@Filtro", Filtro_F)
            ' For this SELECT batch ExecuteNonQuery returns -1, which is nonzero and therefore
            ' True. The Fill branch is taken, and the query runs a second time inside Fill.
            If cmd.ExecuteNonQuery Then
                Using Tabla As New DataTable
                    Using Adapter = New SqlDataAdapter(cmd)
                        Adapter.Fill(Tabla)
                        Return Tabla
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar transportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    Public Sub GuardarTransporte(ByRef CodTran_F As String)
        Dim NTablaAdic As String = VerTablaAdic("SATRAN", "Datos Adicionales")
        Dim Activo As Integer = 0
        Dim EsInterno As Integer = 0
        ' Checkbox states become 0 or 1 and are spliced into the SQL as quoted literals, which SQL
        ' Server converts when assigning them to the INT variables.
        If Form28.CheckBox1.Checked Then Activo = 1
        If Form28.CheckBox2.Checked Then EsInterno = 1
        Conexion()
        Dim query As String
        ' Every form value arrives as VarChar and is converted when assigned to its typed
        ' variable. An empty Anio, CantEjes or CantLlan becomes 0, while an empty or non-numeric
        ' Peso or PesoMax raises a conversion error that reaches the Catch. The owner name fills
        ' both SATRAN.Represent and the extra table's ANombre, and Placa is stored in Identidad.
        query = "SET DATEFORMAT YMD;
                 DECLARE @CodTran    VARCHAR(10)=@pCodTran
				 DECLARE @Descrip    VARCHAR(40)=@pDescrip
                 DECLARE @CodMeca    VARCHAR(10)=@pCodMeca
                 DECLARE @CodZona    VARCHAR(10)=@pCodZona
                 DECLARE @Placa      VARCHAR(10)=@pPlaca
				 DECLARE @Modelo     VARCHAR(20)=@pModelo
                 DECLARE @Marca      VARCHAR(20)=@pMarca
                 DECLARE @Anio       INT=@pAnio
				 DECLARE @Color      VARCHAR(20)=@pColor
				 DECLARE @Peso       DECIMAL(28,4)=@pPeso
                 DECLARE @PesoMax    DECIMAL(28,4)=@pPesoMax
                 DECLARE @CantEjes   INT=@pCantEjes
                 DECLARE @CantLlan   INT=@pCantLlan
                 DECLARE @SeriChasis VARCHAR(20)=@pSeriChasis
                 DECLARE @SeriCarroc VARCHAR(20)=@pSeriCarroc
                 DECLARE @ANombre    VARCHAR(40)=@pANombre
                 DECLARE @IDFiscal   VARCHAR(20)=@pIDFiscal
                 DECLARE @Direc1     VARCHAR(60)=@pDirec1
                 DECLARE @Direc2     VARCHAR(60)=@pDirec2
                 DECLARE @Telefonos  VARCHAR(30)=@pTelefonos
                 DECLARE @Observa    VARCHAR(150)=@pObserva
		         DECLARE @Activo     INT='" & Activo &
"'
                 DECLARE @EsInterno  INT='" & EsInterno &
"'
                 MERGE SATRAN A
                 USING (SELECT @pClave AS CodTran) AS B ON B.CodTran = A.CodTran
                 WHEN MATCHED THEN
                 UPDATE SET Descrip=@Descrip,Identidad=@Placa,CodMeca=@CodMeca,CodZona=@CodZona,Represent=@ANombre,Direc1=@Direc1,Direc2=@Direc2,Telefonos=@Telefonos,Activo=@Activo
                 WHEN NOT MATCHED THEN
                 INSERT (CodTran,Descrip,Identidad,CodMeca,CodZona,Represent,Direc1,Direc2,Telefonos,Activo) VALUES 
                        (@CodTran,@Descrip,@Placa,@CodMeca,@CodZona,@ANombre,@Direc1,@Direc2,@Telefonos,@Activo);

                 MERGE " & NTablaAdic &
" A
                 USING (SELECT @pClave AS CodTran) AS B ON B.CodTran = A.CodTran
                 WHEN MATCHED THEN
                 UPDATE SET Modelo=@Modelo,Marca=@Marca,Anio=@Anio,Color=@Color,Peso=@Peso,PesoMax=@PesoMax,CantEjes=@CantEjes,CantLlan=@CantLlan,
                            SeriChasis=@SeriChasis,SeriCarroc=@SeriCarroc,EsInterno=@EsInterno,ANombre=@ANombre,IdFiscal=@IdFiscal,Observa=@Observa
                 WHEN NOT MATCHED THEN
                 INSERT (CodTran,Modelo,Marca,Anio,Color,Peso,PesoMax,CantEjes,CantLlan,SeriChasis,SeriCarroc,EsInterno,ANombre,IdFiscal,Observa) VALUES 
                        (@CodTran,@Modelo,@Marca,@Anio,@Color,@Peso,@PesoMax,@CantEjes,@CantLlan,@SeriChasis,@SeriCarroc,@EsInterno,@ANombre,@IdFiscal,@Observa);"

        Dim com As New SqlCommand(query, cnn)
        ParametroTexto(com, "@pCodTran", Form28.TextBox1.Text)
        ParametroTexto(com, "@pDescrip", Form28.TextBox2.Text)
        ParametroTexto(com, "@pCodMeca", Form28.TextBox3.Text)
        ParametroTexto(com, "@pCodZona", Form28.TextBox4.Text)
        ParametroTexto(com, "@pPlaca", Form28.TextBox5.Text)
        ParametroTexto(com, "@pModelo", Form28.TextBox6.Text)
        ParametroTexto(com, "@pMarca", Form28.TextBox7.Text)
        ParametroTexto(com, "@pAnio", Form28.TextBox8.Text)
        ParametroTexto(com, "@pColor", Form28.TextBox9.Text)
        ' The comma is turned into a dot so '12,5' reaches SQL Server as '12.5' and converts to
        ' 12.5000; the server's conversion does not accept a comma as the decimal mark.
        ParametroTexto(com, "@pPeso", Replace(Form28.TextBox10.Text, ",", "."))
        ParametroTexto(com, "@pPesoMax", Replace(Form28.TextBox21.Text, ",", "."))
        ParametroTexto(com, "@pCantEjes", Form28.TextBox11.Text)
        ParametroTexto(com, "@pCantLlan", Form28.TextBox12.Text)
        ParametroTexto(com, "@pSeriChasis", Form28.TextBox13.Text)
        ParametroTexto(com, "@pSeriCarroc", Form28.TextBox14.Text)
        ParametroTexto(com, "@pANombre", Form28.TextBox15.Text)
        ParametroTexto(com, "@pIDFiscal", Form28.TextBox16.Text)
        ParametroTexto(com, "@pDirec1", Form28.TextBox17.Text)
        ParametroTexto(com, "@pDirec2", Form28.TextBox18.Text)
        ParametroTexto(com, "@pTelefonos", Form28.TextBox19.Text)
        ParametroTexto(com, "@pObserva", Form28.RichTextBox1.Text)
        ' @pClave carries the key being looked up, separate from @pCodTran, which only the INSERT
        ' branches use.
        ParametroTexto(com, "@pClave", CodTran_F)
        Try
            com.ExecuteNonQuery()
            ' This runs after the MERGE because the image UPDATE needs the SATRAN row to exist; if
            ' the MERGE throws, neither follow-up runs. This call and the next each reopen and
            ' close cnn, so the Finally below finds it already closed.
            GuardarImagenTrans(Form28.PictureBox1.Image, CodTran_F)
            ' Gives the transport just saved its five tier lines and drops tier lines of
            ' transports no longer in SATRAN.
            ActualizarBaremosTransporte()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar transportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Writes or clears the Imagen column for one code. A Nothing image runs the second command,
    ''' which sets Imagen to NULL instead of converting an image.
    ''' </summary>
    Public Sub GuardarImagenTrans(Imagen_F As System.Drawing.Image, Codtran_F As String)
        Conexion()
        Dim comand As String
        Dim comand2 As String
        comand = "UPDATE SATRAN SET Imagen=@Imagen WHERE Codtran=@Codtran;"
        comand2 = "UPDATE SATRAN SET Imagen=NULL    WHERE Codtran=@Codtran;"
        Dim com As New SqlCommand(comand, cnn)
        Dim com2 As New SqlCommand(comand2, cnn)
        ' Only the clearing command receives @Codtran here; the update command gets both of its
        ' parameters in the branch that uses it.
        ParametroTexto(com2, "@Codtran", Codtran_F)
        Try
            If Imagen_F IsNot Nothing Then
                com.Parameters.Clear()
                ' AddWithValue infers the SQL type from whatever DevolverImagenesSQL returns,
                ' rather than forcing VarChar through ParametroTexto.
                com.Parameters.AddWithValue("@Imagen", DevolverImagenesSQL(Imagen_F))
                ParametroTexto(com, "@Codtran", Codtran_F)
                com.ExecuteNonQuery()
            Else
                com2.ExecuteNonQuery()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar imagenes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Sub BorrarTransporte(Codtran_F As String)
        Dim NTablaAdic As String = VerTablaAdic("SATRAN", "Datos Adicionales")
        Conexion()
        Dim comand As String
        comand = "DELETE SATRAN    WHERE CodTran=@CodTran;
                  DELETE " & NTablaAdic & " WHERE Codtran=@CodTran;
                  DELETE TALNORIOBarTrans WHERE Codtran=@CodTran;"
        Dim com As New SqlCommand(comand, cnn)
        ParametroTexto(com, "@CodTran", Codtran_F)
        Try
            com.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar transporte", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns one column of a SATRAN row as text, chosen by name in Campo_F. An unmatched code
    ''' gives an empty string, and so does a NULL column, since DBNull converts to empty text. A
    ''' name that is not a SATRAN column makes the reader throw, which shows a message and also
    ''' returns an empty string.
    ''' </summary>
    Public Function VerCampoTransporte(ByRef Cod_Tran As String, Campo_F As String) As String
        Conexion()
        Dim campo As String = ""
        Dim q As String = "SELECT * FROM SATRAN WHERE CodTran=@CodTran"
        Dim cmd As New SqlClient.SqlCommand(q, cnn)
        ParametroTexto(cmd, "@CodTran", Cod_Tran)
        Try
            Dim reader = cmd.ExecuteReader
            If reader.Read Then
                campo = reader(Campo_F).ToString
            End If
            Return campo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Campo tipos de transportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    Public Sub ActualizarBaremosTransporte()
        Conexion()
        Dim query As String
        query = "SET DATEFORMAT YMD;
DECLARE @CodTran SYSNAME
DECLARE Cur_Sor CURSOR FOR
	SELECT CodTran FROM SATRAN 
OPEN Cur_Sor 
	FETCH NEXT FROM Cur_Sor INTO @CodTran
	WHILE @@fetch_status = 0 
	BEGIN
		IF NOT EXISTS(SELECT CodTran FROM TALNORIOBarTrans WHERE CodTran=@CodTran AND NroLinea=1)
			INSERT INTO TALNORIOBarTrans(CodTran,NroLinea)VALUES(@CodTran,1)
		IF NOT EXISTS(SELECT CodTran FROM TALNORIOBarTrans WHERE CodTran=@CodTran AND NroLinea=2)
			INSERT INTO TALNORIOBarTrans(CodTran,NroLinea)VALUES(@CodTran,2)
		IF NOT EXISTS(SELECT CodTran FROM TALNORIOBarTrans WHERE CodTran=@CodTran AND NroLinea=3)
			INSERT INTO TALNORIOBarTrans(CodTran,NroLinea)VALUES(@CodTran,3)
		IF NOT EXISTS(SELECT CodTran FROM TALNORIOBarTrans WHERE CodTran=@CodTran AND NroLinea=4)
			INSERT INTO TALNORIOBarTrans(CodTran,NroLinea)VALUES(@CodTran,4)
		IF NOT EXISTS(SELECT CodTran FROM TALNORIOBarTrans WHERE CodTran=@CodTran AND NroLinea=5)
			INSERT INTO TALNORIOBarTrans(CodTran,NroLinea)VALUES(@CodTran,5)
	FETCH NEXT FROM Cur_Sor INTO @CodTran  
	END;
CLOSE Cur_Sor 
DEALLOCATE Cur_Sor;
DELETE FROM TALNORIOBarTrans WHERE CodTran NOT IN(SELECT CodTran FROM SATRAN);"

        Dim com As New SqlCommand(query, cnn)
        Try
            com.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar TALNORIOBarTrans", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the tier rows for one code, or for all codes when CodTran_F is empty. WITH(NOLOCK)
    ''' reads without waiting on locks, so uncommitted changes may appear.
    ''' </summary>
    Public Function MostrarBaremosTransportes(ByRef CodTran_F As String) As DataTable
        Dim Filtro_Codigo As String = ""
        If CodTran_F <> "" Then Filtro_Codigo = "AND A.CodTran=@CodTran "
        Try
            Conexion()
            cmd = New SqlCommand("SELECT A.* FROM TALNORIOBarTrans A WITH(NOLOCK) WHERE (1=1) " & Filtro_Codigo)
            cmd.Connection = cnn
            ParametroTexto(cmd, "@CodTran", CodTran_F)
            ' As in MostrarTransportes, this SELECT reports -1, so the Fill branch runs and
            ' executes the query again.
            If cmd.ExecuteNonQuery Then
                Using Tabla As New DataTable
                    Using Adapter = New SqlDataAdapter(cmd)
                        Adapter.Fill(Tabla)
                        Return Tabla
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar TALNORIOBarTrans", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Saves the five tier lines of one transport from Form5. It returns an empty string on
    ''' success, or the error text for the caller to show. EsPor_F sets the same EsPorc flag on
    ''' every line.
    ''' </summary>
    Public Function GuardarBaremosTransporte(ByRef CodTran_F As String, EsPor_F As Boolean) As String
        Dim Esporc As String = If(EsPor_F, "1", "0")
        Conexion()
        Dim query As String
        ' Each Desde comes from a label and is spliced in as a literal after a round trip: CDec
        ' parses the label in the current culture, CStr writes it back the same way, and the comma
        ' becomes a dot, so '10,5' ends up as 10.5. These conversions run before the Try, so a
        ' label that is not a number throws to the caller instead of producing a returned message.
        ' Each MERGE includes NroLinea in its match, so it updates only that line or inserts it
        ' with that number.
        query = "SET DATEFORMAT YMD;
    DECLARE @Codigo VARCHAR(10)=@pCodigo
    DECLARE @Esporc INT=" & Esporc & "
    DECLARE @Desde1 DECIMAL(28,4)=" & Replace(CStr(CDec(Form5.Label1.Text)), ",", ".") & "
    DECLARE @Hasta1 DECIMAL(28,4)=@pHasta1
    DECLARE @Monto1 DECIMAL(28,4)=@pMonto1
    DECLARE @Desde2 DECIMAL(28,4)=" & Replace(CStr(CDec(Form5.Label2.Text)), ",", ".") & "
    DECLARE @Hasta2 DECIMAL(28,4)=@pHasta2
    DECLARE @Monto2 DECIMAL(28,4)=@pMonto2
    DECLARE @Desde3 DECIMAL(28,4)=" & Replace(CStr(CDec(Form5.Label3.Text)), ",", ".") & "
    DECLARE @Hasta3 DECIMAL(28,4)=@pHasta3
    DECLARE @Monto3 DECIMAL(28,4)=@pMonto3
    DECLARE @Desde4 DECIMAL(28,4)=" & Replace(CStr(CDec(Form5.Label4.Text)), ",", ".") & "
    DECLARE @Hasta4 DECIMAL(28,4)=@pHasta4
    DECLARE @Monto4 DECIMAL(28,4)=@pMonto4
    DECLARE @Desde5 DECIMAL(28,4)=" & Replace(CStr(CDec(Form5.Label5.Text)), ",", ".") & "
    DECLARE @Hasta5 DECIMAL(28,4)=@pHasta5
    DECLARE @Monto5 DECIMAL(28,4)=@pMonto5
			
        MERGE TALNORIOBarTrans A
            USING (SELECT @Codigo AS CodTran) AS B ON B.CodTran = A.CodTran AND A.NroLinea=1
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde1,Hasta=@Hasta1,Monto=@Monto1,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodTran,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,1,@Desde1,@Hasta1,@Monto1,@Esporc);

        MERGE TALNORIOBarTrans A
            USING (SELECT @Codigo AS CodTran) AS B ON B.CodTran = A.CodTran AND A.NroLinea=2
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde2,Hasta=@Hasta2,Monto=@Monto2,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodTran,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,2,@Desde2,@Hasta2,@Monto2,@Esporc);

        MERGE TALNORIOBarTrans A
            USING (SELECT @Codigo AS CodTran) AS B ON B.CodTran = A.CodTran AND A.NroLinea=3
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde3,Hasta=@Hasta3,Monto=@Monto3,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodTran,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,3,@Desde3,@Hasta3,@Monto3,@Esporc);

        MERGE TALNORIOBarTrans A
            USING (SELECT @Codigo AS CodTran) AS B ON B.CodTran = A.CodTran AND A.NroLinea=4
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde4,Hasta=@Hasta4,Monto=@Monto4,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodTran,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,4,@Desde4,@Hasta4,@Monto4,@Esporc);

        MERGE TALNORIOBarTrans A
            USING (SELECT @Codigo AS CodTran) AS B ON B.CodTran = A.CodTran AND A.NroLinea=5
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde5,Hasta=@Hasta5,Monto=@Monto5,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodTran,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,5,@Desde5,@Hasta5,@Monto5,@Esporc);"
        Dim com As New SqlCommand(query, cnn)
        ParametroTexto(com, "@pCodigo", CodTran_F)
        ' Hasta and Monto are sent as text with the comma turned into a dot, and SQL Server
        ' converts them. An empty box fails the DECIMAL conversion, and the error text is
        ' returned.
        ParametroTexto(com, "@pHasta1", Replace(Form5.TextBox1.Text, ",", "."))
        ParametroTexto(com, "@pMonto1", Replace(Form5.TextBox6.Text, ",", "."))
        ParametroTexto(com, "@pHasta2", Replace(Form5.TextBox2.Text, ",", "."))
        ParametroTexto(com, "@pMonto2", Replace(Form5.TextBox7.Text, ",", "."))
        ParametroTexto(com, "@pHasta3", Replace(Form5.TextBox3.Text, ",", "."))
        ParametroTexto(com, "@pMonto3", Replace(Form5.TextBox8.Text, ",", "."))
        ParametroTexto(com, "@pHasta4", Replace(Form5.TextBox4.Text, ",", "."))
        ParametroTexto(com, "@pMonto4", Replace(Form5.TextBox9.Text, ",", "."))
        ParametroTexto(com, "@pHasta5", Replace(Form5.TextBox5.Text, ",", "."))
        ParametroTexto(com, "@pMonto5", Replace(Form5.TextBox10.Text, ",", "."))
        Try
            com.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return "Error al guardar registros en TALNORIOBarTrans" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Every value is sent as VarChar with its length taken from the value. Nothing becomes an
    ''' empty string, so a parameter is never left without a value.
    ''' </summary>
    Private Sub ParametroTexto(Comando As SqlCommand, Nombre As String, Valor As String)
        Comando.Parameters.Add(Nombre, SqlDbType.VarChar).Value = If(Valor, "")
    End Sub
End Module
