' Creates, seeds and queries the SQL Server tables that hold the program's permissions: a module
' tree (TALNORIOMod), module rights (TALNORIOPerMod), question rights (TALNORIOPreMod), approval
' levels (TALNORIOClavMod) and one assignment per workstation (TALNORIOPerLog). Rights are stored
' as level default rows (CodUsua empty, EsNivl 1) and as user rows (EsNivl 0), and the lookups
' choose between them by the user's TALNORIOPrevNivl flag in SSUSRS. The Crear subs must run
' before the seeding subs, which keep the rights aligned with the levels in SSNIVL and users in
' SSUSRS. Code calling Conexion shares cnn, usually closing it in Finally, while DataTable readers
' open their own ConxSQL connection.
Imports System.Data.SqlClient

Module Permisologia
    ''' <summary>
    ''' Public module fields live for the whole run and are visible to every form, so each one keeps
    ''' its last assigned value between calls.
    ''' </summary>
    Public CodMod_Form, CodMod, CodPre As String
    ''' <summary>
    ''' Nivl_Clav receives the approver's level after a Form80 approval in RespPreMod. That level is
    ''' then matched against CodNivAs.
    ''' </summary>
    Public Autorizado, Resp_Clav, Nivl_Clav As String
    Public Valor_Param, Boton_Param As String


    'Crear tablas de permisologia
    Sub CrearTablaModulos()
        Conexion()
        ' Creates the module catalogue only when dbo.TALNORIOMod is missing, so this can run on
        ' every start. Descrip is the primary key, so two modules cannot share a name. CodMod is
        ' an IDENTITY column whose values InsertarModulos forces explicitly.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOMod', N'U') IS NULL
                 Create Table TALNORIOMod( 
                 CodMod INT IDENTITY (1, 1),
                 Descrip Varchar(40) PRIMARY KEY NOT NULL,
				 CodPadre INT)"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de TALNORIOMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes the shared cnn whether the statement ran or failed, so an error does not
            ' leave the connection open for the next caller. All five Crear subs end this way.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub CrearTablaPermisoModulos()
        Conexion()
        ' The CREATE runs only for a missing table. The three checks after it bring an older
        ' TALNORIOPerMod up to the current layout: they add EsNivl and CodUsua if absent and
        ' rename CodNivel to CodNivl. On a freshly created table every check finds the column
        ' already in its final form and does nothing, so the whole batch can repeat safely.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPerMod', N'U') IS NULL
                 Create Table TALNORIOPerMod( 
                 CodUsua VARCHAR(10),
                 CodNivl INT,
                 CodMod  INT,
				 Resp    INT DEFAULT((0)) NOT NULL,
                 EsNivl  INT DEFAULT((0)) NOT NULL);
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='EsNivl' AND TABLE_NAME ='TALNORIOPerMod')
        BEGIN
            ALTER TABLE TALNORIOPerMod ADD EsNivl INT DEFAULT((0)) NOT NULL;
        END;
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodUsua' AND TABLE_NAME ='TALNORIOPerMod')
        BEGIN
            ALTER TABLE TALNORIOPerMod ADD CodUsua VARCHAR(10) NULL;
        END;
IF EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodNivel' AND TABLE_NAME ='TALNORIOPerMod')
        BEGIN
            EXECUTE sp_rename 'TALNORIOPerMod.CodNivel', 'CodNivl', 'COLUMN';
        END;"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOPerMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub CrearTablaPreguntas()
        Conexion()
        ' Holds one row per user or level default, module and question (CodPre). Resp allows the
        ' question and Clave asks for a supervisor approval. Parametro is the text RespPreMod
        ' returns after the "|". No key is declared, so uniqueness depends on the IF NOT EXISTS
        ' checks in MostrarCampoPregMod.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPreMod', N'U') IS NULL
                 Create Table TALNORIOPreMod( 
                 CodUsua   VARCHAR(10),
                 CodNivl   INT,
				 CodMod    INT,
				 CodPre    INT,
				 Resp      INT,
				 Clave     INT,
                 EsNivl    INT DEFAULT((0)) NOT NULL,
                 Parametro VARCHAR(150))"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOPreMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub CrearTablaClavePermisos()
        Conexion()
        ' Each row says that a supervisor at level CodNivAs may approve question CodPre of module
        ' CodMod for the user or level in CodUsua/CodNivl. MostrarTALNORIOClavMod looks rows up by
        ' both levels.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOClavMod', N'U') IS NULL
                 Create Table TALNORIOClavMod( 
                 CodUsua  VARCHAR(10),
                 CodNivl  INT,
				 CodMod   INT,
				 CodPre   INT,
				 CodNivAs INT,
                 EsNivl   INT DEFAULT((0)) NOT NULL)"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOClavMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub CrearTablaPermisoLog()
        Conexion()
        ' Estacion is the primary key, so each workstation has at most one assigned user and one
        ' Resp flag. ActualizarTALNORIOPerLog fills it from the installation list, and
        ' MostraPerLog reads it.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPerLog', N'U') IS NULL
                 Create Table TALNORIOPerLog( 
                 Estacion VARCHAR(40) PRIMARY KEY,
                 CodUsua  VARCHAR(80),
                 Resp     INT DEFAULT(0))"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de Permiso Log", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Funcion para definir codigo de modulo y descripcion
    Sub InsertarModulos()
        Conexion()
        ' The IF guards only the TRUNCATE; the inserts always run. IDENTITY_INSERT is required to
        ' force the fixed CodMod values. Those values are stored in TALNORIOPerMod, TALNORIOPreMod and
        ' TALNORIOClavMod and are used by number in InsertarPerModAdminUser, so a code must never be
        ' reassigned.
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TALNORIOMod', N'U') IS NOT NULL
				  Truncate table TALNORIOMod;
   				  SET IDENTITY_INSERT TALNORIOMod ON
 			      Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(1,'Productos y Servicios','')
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(2,'Inventario Fisico','')
 				  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(3,'Permisologia','')
 				  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(4,'Conexión','')
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(5,'Auditoria','')
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(6,'Licenciamiento','');
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(7,'Despacho','');
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(8,'Guias de Carga','');
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(9,'Inventario',2);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(10,'Reportes Inventario','');
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(11,'Plantillas',9);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(12,'Logistica',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(13,'Carga',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(14,'Confirmación',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(15,'Zonas',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(16,'Choferes',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(17,'Transportes',8);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(18,'Entregas',7);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(19,'Crear Rutas',12);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(20,'Cargar Transporte',13);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(21,'Confirmación Despacho',14);
                  Insert TALNORIOMod (CodMod,Descrip,CodPadre) Values(22,'Productos - Servicios',1);
				  SET IDENTITY_INSERT TALNORIOMod OFF"
        ' The empty string written into the INT column CodPadre converts to 0, which marks a
        ' top-level module. Children point at their parent's CodMod: 19 Crear Rutas hangs under 12
        ' Logistica, which hangs under 8 Guias de Carga. Each parent has a lower code than its
        ' children.
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar modulos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub BorrarTablaTemporal()
        ' InsertarPerModAdminUser creates TempTALNORIOPerMod with CREATE TABLE, which fails while the
        ' table still exists. Dropping it first lets that script run again.
        Conexion()
        Dim consultaSQL As String = "IF OBJECT_ID (N'dbo.TempTALNORIOPerMod', N'U') IS NOT NULL
                BEGIN
			    DROP TABLE TempTALNORIOPerMod;
				END;"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar tabla temporal", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub ActualizarTALNORIOPerMod()
        Dim TiempoDeEspera As Integer
        InsertarModulos()
        Conexion()
        ' Reseeds TALNORIOMod first so the cursors below see the current module list. For every module
        ' it ensures one level default row per SSNIVL level (CodUsua empty, EsNivl 1) and one user
        ' row per SSUSRS user (EsNivl 0). Only level 1 starts with Resp 1. Existing rows are never
        ' overwritten, so rights already granted survive repeated runs.
        Dim consultaSQL As String = "DECLARE @CODMOD SYSNAME
				DECLARE Cur_Mod CURSOR FOR
				SELECT CodMod FROM TALNORIOMod ORDER BY CodMod
				OPEN Cur_Mod 
				FETCH NEXT FROM Cur_Mod INTO @CODMOD 
				WHILE @@fetch_status = 0 
				BEGIN
					  ------------------------------------------------------------------------------------------------------
					  DECLARE @CodNivl SYSNAME
					  DECLARE Cur_Nivl CURSOR FOR
					  SELECT CodNivl FROM SSNIVL ORDER BY CodNivl
					  OPEN Cur_Nivl 
					  FETCH NEXT FROM Cur_Nivl INTO @CodNivl 
					  WHILE @@fetch_status = 0 
					  BEGIN
						  IF NOT EXISTS(SELECT * FROM TALNORIOPerMod WHERE CodMod=@CODMOD AND CodNivl=@CodNivl AND EsNivl=1)
						    INSERT INTO TALNORIOPerMod(CodUsua,CodNivl,CodMod,Resp,EsNivl) VALUES('',@CodNivl,@CODMOD,IIF(@CodNivl=1,1,0),1);
  				      FETCH NEXT FROM Cur_Nivl INTO @CodNivl  
					  END;
					  CLOSE Cur_Nivl 
					  DEALLOCATE Cur_Nivl;
					  -------------------------------------------------------------------------------------------------------
					  DECLARE @CODUSUA SYSNAME
					  DECLARE Cur_Usua CURSOR FOR
					  SELECT CodUsua,
					  CONVERT(INT,CONCAT(SUBSTRING(SData2,193,1),SUBSTRING(SData1,77,1))) AS CodNivl
					  FROM SSUSRS ORDER BY CodUsua
					  OPEN Cur_Usua 
					  FETCH NEXT FROM Cur_Usua INTO @CODUSUA,@CODNIVL 
					  WHILE @@fetch_status = 0 
					  BEGIN
						  IF NOT EXISTS(SELECT * FROM TALNORIOPerMod WHERE CodUsua=@CODUSUA AND CodMod=@CODMOD AND CodNivl=@CODNIVL AND EsNivl=0)
						  BEGIN
							INSERT INTO TALNORIOPerMod(CodUsua,CodNivl,CodMod,Resp,EsNivl) VALUES(@CODUSUA,@CODNIVL,@CODMOD,IIF(@CODNIVL=1,1,0),0)
						  END
					  FETCH NEXT FROM Cur_Usua INTO @CODUSUA,@CODNIVL  
					  END;
					  CLOSE Cur_Usua 
					  DEALLOCATE Cur_Usua;
					  -------------------------------------------------------------------------------------------------------
				FETCH NEXT FROM Cur_Mod INTO @CODMOD  
				END;
				CLOSE Cur_Mod 
				DEALLOCATE Cur_Mod;
                -------------------------------------------------------------------------------------------------------
				DECLARE @CODUSER SYSNAME
				DECLARE Cur_User CURSOR FOR
				SELECT CodUsua,CodNivl FROM TALNORIOPerMod WHERE CodUsua<>'' GROUP BY CodUsua,CodNivl ORDER BY CodNivl,CodUsua
				OPEN Cur_User 
				FETCH NEXT FROM Cur_User INTO @CODUSER,@CodNivl
				WHILE @@fetch_status = 0 
				BEGIN
					IF NOT EXISTS(SELECT CodUsua FROM SSUSRS WHERE CodUsua=@CODUSER AND CONVERT(INT,CONCAT(SUBSTRING(SData2,193,1),SUBSTRING(SData1,77,1)))=@CodNivl)
					BEGIN
						DELETE FROM TALNORIOPerMod  WHERE CodNivl=@CodNivl AND CodUsua=@CODUSER
						DELETE FROM TALNORIOPreMod  WHERE CodNivl=@CodNivl AND CodUsua=@CODUSER
						DELETE FROM TALNORIOClavMod WHERE CodNivl=@CodNivl AND CodUsua=@CODUSER
					END
				FETCH NEXT FROM Cur_User INTO @CODUSER,@CodNivl  
				END;
				CLOSE Cur_User 
				DEALLOCATE Cur_User;
				-------------------------------------------------------------------------------------------------------
				DELETE FROM TALNORIOPerMod  WHERE CodMod   NOT IN(SELECT CodMod FROM TALNORIOMod)
				DELETE FROM TALNORIOPerMod  WHERE CodNivl NOT IN(SELECT CodNivl FROM SSNIVL)
				DELETE FROM TALNORIOPerMod  WHERE CodUsua  NOT IN(SELECT CodUsua FROM SSUSRS) AND CodUsua<>''
                
				DELETE FROM TALNORIOPreMod  WHERE CodMod   NOT IN(SELECT CodMod FROM TALNORIOMod)
				DELETE FROM TALNORIOPreMod  WHERE CodNivl NOT IN(SELECT CodNivl FROM SSNIVL)
				DELETE FROM TALNORIOPreMod  WHERE CodUsua  NOT IN(SELECT CodUsua FROM SSUSRS) AND CodUsua<>''

				DELETE FROM TALNORIOClavMod WHERE CodMod   NOT IN(SELECT CodMod FROM TALNORIOMod)
				DELETE FROM TALNORIOClavMod WHERE CodNivl NOT IN(SELECT CodNivl FROM SSNIVL)
				DELETE FROM TALNORIOClavMod WHERE CodUsua  NOT IN(SELECT CodUsua FROM SSUSRS) AND CodUsua<>'';"


        ' After the inserts, the batch removes stale rights. For each user/level pair in
        ' TALNORIOPerMod that no longer matches SSUSRS, the rows of that pair are deleted from all
        ' three right tables. A user moved from level 3 to 4 keeps the new level-4 rows and loses
        ' the level-3 ones. The final deletes drop rows whose module, level or non-empty user no
        ' longer exists. The CodUsua<>'' filter spares level default rows.
        Dim comando As New SqlCommand(consultaSQL, cnn)

        'Configuracion propiedades
        TiempoDeEspera = 1800
        comando.CommandType = CommandType.Text
        ' The timeout is 1800 seconds (30 minutes) instead of the 30-second default. The nested
        ' cursors run one EXISTS check per module and level and per module and user. With 22
        ' modules and 200 users, that is 4,400 user checks before the cleanup even starts.
        comando.CommandTimeout = TiempoDeEspera

        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar TALNORIOPerMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Sub de creacion y borrado de niveles
    Sub InsertarNiveles(ByVal Descrip_F As String)
        Conexion()
        ' Picks the smallest free level number. TallyTable IDs from 1 to MAX(CodNivl)+1 are
        ' left-joined to SSNIVL, and unmatched IDs are marked DISPONIBLE. With levels 1, 2 and 4
        ' the range is 1–5, IDs 3 and 5 are free, and MIN gives 3. With no gaps it gives MAX+1. It
        ' then adds the level and one level default row per module, and commits only if every
        ' @@ERROR sum stayed zero.
        Dim consultaSQL As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
                  BEGIN TRANSACTION NIVEL
                  SET DATEFORMAT YMD;
                  DECLARE @NUMERRORS INT
                  SET @NUMERRORS=0
                  DECLARE @CodNivl AS INT
                  ;WITH X AS(
                  SELECT A.ID,ISNULL(CONVERT(VARCHAR(20),B.CodNivl),'DISPONIBLE') NroDisp
                  FROM TallyTable A
                  LEFT JOIN SSNIVL B ON B.CodNivl=A.ID
                  WHERE A.ID BETWEEN '1' AND (SELECT MAX(CodNivl)+1 FROM SSNIVL))
				  SELECT @CodNivl=MIN(ID) FROM X WHERE NroDisp='DISPONIBLE'
                  SET @NUMERRORS=@NUMERRORS+@@ERROR;
                  INSERT INTO SSNIVL (CodNivl,Descrip) Values(@CodNivl,@P_Descrip)
                  SET @NUMERRORS=@NUMERRORS+@@ERROR;
                  IF NOT EXISTS(SELECT * FROM TALNORIOPerMod WHERE CodNivl=@CodNivl)
                  BEGIN
				  INSERT INTO TALNORIOPerMod SELECT '',@CodNivl,CodMod,IIF(@CodNivl=1,1,0),1 FROM TALNORIOMod
                  SET @NUMERRORS=@NUMERRORS+@@ERROR;
                  END;
                  SELECT @CodNivl AS CodNivl
                  SET @NUMERRORS=@NUMERRORS+@@ERROR;
                  IF @NUMERRORS>0
                     ROLLBACK TRANSACTION NIVEL;
                  ELSE
                     COMMIT TRANSACTION NIVEL;"

        Dim ConsultaSQL_TreeView As New SqlCommand(consultaSQL, cnn)
        ' A Nothing description is sent as an empty string, so the parameter always has a value.
        ' The same Descrip_F text labels the tree node below.
        ConsultaSQL_TreeView.Parameters.AddWithValue("@P_Descrip", If(Descrip_F, ""))

        Try
            Dim Nivel_ As String
            Nivel_ = ""
            Dim Lector_TreeView As SqlDataReader
            ' The batch's only result set is SELECT @CodNivl, so the first row read holds the new
            ' level number.
            Lector_TreeView = ConsultaSQL_TreeView.ExecuteReader

            If Lector_TreeView.Read Then
                Nivel_ = Lector_TreeView("CodNivl").ToString & " " & Descrip_F 'colocarNivel en el treview
            End If

            If Nivel_ <> "" Then
                ' The node text is the level number and the description joined by a space, for
                ' example "3 Cajeros". It is added as a child of the first root node, and that
                ' root is then expanded so the new level is visible.
                PerFormPpal.TreeView1.Nodes(0).Nodes.Add(Nivel_)
                PerFormPpal.TreeView1.ImageIndex = 1
                PerFormPpal.TreeView1.Nodes(0).Expand()
                'hace que el nivel quede seleccionado
                For Each n As TreeNode In PerFormPpal.TreeView1.Nodes(0).Nodes
                    ' Matching is by text, so if two levels carry the same number and description
                    ' the last matching node ends up selected.
                    If n.Text = Nivel_ Then
                        PerFormPpal.TreeView1.SelectedNode = PerFormPpal.TreeView1.Nodes(0).Nodes(n.Index)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Nivel", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub BorrarNiveles(ByVal CodNivl_F As String)
        Conexion()
        ' SSOPMN, SSPARM and SSPARD codes use a two-digit level, so "3" becomes "03" while "12"
        ' stays "12". SSNIVL and the TALNORIO tables take the unpadded value.
        Dim ConvertCodNivl_F As String = CodNivl_F.PadLeft(2, "0")

        ' For level 3 the code becomes '_N_03'. SSPARM and SSPARD must match it exactly. In the
        ' SSOPMN LIKE pattern each underscore matches any single character and % any prefix, so
        ' every CodMenu ending in a character, N, a character and 03 is deleted. The seven deletes
        ' are not wrapped in a transaction, so an error part-way keeps the earlier deletes.
        Dim ConsultaSQL_Nivel As String = "Delete SSOPMN Where (CodMenu Like '%_N_' + @P_CodNivlPad) 
                  Delete SSPARM Where (CodParm='_N_' + @P_CodNivlPad)
                  Delete SSPARD Where (CodParm='_N_' + @P_CodNivlPad) 
                  Delete SSNIVL Where (CodNivl=@P_CodNivl)
                  Delete TALNORIOPerMod  Where CodNivl =@P_CodNivl
                  Delete TALNORIOPreMod  Where CodNivl =@P_CodNivl
                  Delete TALNORIOClavMod Where CodNivl =@P_CodNivl"

        Dim Comando_Nivel As New SqlCommand(ConsultaSQL_Nivel, cnn)
        Comando_Nivel.Parameters.AddWithValue("@P_CodNivlPad", ConvertCodNivl_F)
        Comando_Nivel.Parameters.AddWithValue("@P_CodNivl", CodNivl_F)

        Try
            Comando_Nivel.ExecuteNonQuery()
            MsgBox("Nivel Borrado con Exito", MsgBoxStyle.Information, Nothing)
            ' Removes whichever tree node is selected now, so the deleted level must be the
            ' selected one. This line is reached only when ExecuteNonQuery did not throw.
            PerFormPpal.TreeView1.SelectedNode.Remove()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Nivel", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub InsertarNivelSuperUsuario()
        Conexion()
        ' Guarantees level 1 exists under the name Directiva. An existing level 1 is renamed, a
        ' missing one is inserted, and other levels are untouched. Level 1 is the level that other
        ' code seeds with Resp 1.
        Dim consultaSQL As String = "MERGE SSNIVL
                  USING (SELECT '1' AS CodNivl) AS SRC ON SRC.CodNivl = SSNIVL.CodNivl
                  WHEN MATCHED THEN
                  UPDATE SET Descrip = 'Directiva'
                  WHEN NOT MATCHED THEN
		          INSERT (CodNivl,Descrip) VALUES ('1','Directiva');"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear nivel Directiva", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Permiso de Modulos
    Function MostrarTALNORIOMod(ByVal CodMod_F As String) As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' Reads the catalogue row for one module code. The query runs once in
                ' ExecuteNonQuery and again inside Fill. An exception shows a message and returns
                ' Nothing.
                cmd = New SqlCommand("SELECT * FROM TALNORIOMod WHERE CodMod=@P_CodMod")
                cmd.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query MostrarModulos!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function MostrarCampoTALNORIOMod(ByRef Descrip_F As String) As String
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                Dim valor1 As String = ""

                ' Turns a module description into its code: "Logistica" returns "12". Descrip is
                ' the primary key, so at most one row matches. An unknown description returns "",
                ' and an error returns Nothing.
                Dim ConsultaSQL_defecto As String = "SELECT * FROM TALNORIOMod WHERE Descrip=@P_Descrip"
                Dim comando_defecto As New SqlCommand(ConsultaSQL_defecto, CxSqlTALNORIO)
                comando_defecto.Parameters.AddWithValue("@P_Descrip", If(Descrip_F, ""))
                Dim lector_defecto As SqlDataReader = comando_defecto.ExecuteReader

                If lector_defecto.Read Then
                    valor1 = lector_defecto("CodMod")
                End If
                Return valor1
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar impuesto por defecto", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function MostrarModulos() As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                Dim dta As New DataTable
                ' Fill opens and closes the connection itself, so no Open call is needed. Ordering
                ' by CodMod puts every parent before its children, because each parent in the
                ' seeded tree has a lower code. A tree can therefore be built in a single pass.
                Dim sda As New SqlDataAdapter("SELECT CodMod,Descrip,CodPadre FROM TALNORIOMod ORDER BY CodMod", CxSqlTALNORIO)
                sda.Fill(dta)
                Return dta
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar modulos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function MostrarTALNORIOPerMod(ByRef CodUsua_F As String, ByVal CodNivl_F As String, ByVal CodMod_F As String) As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' Matches user, level and module exactly without filtering on EsNivl or
                ' TALNORIOPrevNivl. An empty CodUsua therefore returns the level default row, and
                ' a user code returns that user's own row.
                cmd = New SqlCommand("SELECT * FROM TALNORIOPerMod WHERE CodUsua=@P_CodUsua AND CodNivl= @P_CodNivl AND CodMod= @P_CodMod")
                cmd.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
                cmd.Parameters.AddWithValue("@P_CodNivl", If(CodNivl_F, ""))
                cmd.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar TALNORIOPerMod!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function ModificarPerMod(ByVal Resp_F As String, ByVal CodUsua_F As String, ByVal CodNivl_F As String, ByVal CodMod_F As String) As String
        Conexion()
        Dim Response As String = ""
        ' MERGE upserts the row for this user, level and module. An existing row only has Resp
        ' replaced. A new row gets EsNivl 1 when CodUsua is empty and 0 otherwise. The trailing
        ' SELECT reads Resp back, so ModificarPerMod("1", "", "3", "12") sets level 3's default
        ' for module 12 and returns "1". With no row read it returns "", and on error Nothing.
        Dim consultaSQL As String = "MERGE TALNORIOPerMod A
                  Using (SELECT @P_CodUsua AS CodUsua) AS B ON B.CodUsua = A.CodUsua AND A.CodNivl=@P_CodNivl AND A.CodMod=@P_CodMod
                  WHEN MATCHED THEN
                  UPDATE SET Resp= @P_Resp
                  WHEN NOT MATCHED THEN
		          INSERT (CodUsua,CodNivl,CodMod,Resp,EsNivl) VALUES (@P_CodUsua,@P_CodNivl,@P_CodMod,@P_Resp,IIF(@P_CodUsua='',1,0));
                  SELECT Resp FROM TALNORIOPerMod WHERE CodUsua=@P_CodUsua AND CodNivl=@P_CodNivl AND CodMod=@P_CodMod"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        comando.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
        comando.Parameters.AddWithValue("@P_CodNivl", If(CodNivl_F, ""))
        comando.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
        comando.Parameters.AddWithValue("@P_Resp", If(Resp_F, ""))
        Try
            Dim Lector As SqlDataReader
            Lector = comando.ExecuteReader
            If Lector.Read Then
                Response = Lector("Resp").ToString
            End If
            Return Response
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar permiso", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    Sub ModificarPrevalece(ByVal CodUsua_F As String, ByVal Prevalece_F As String)
        Conexion()
        ' Setting TALNORIOPrevNivl to 1 makes this user's checks use the level defaults instead of the
        ' user's own rows.
        Dim consultaSQL As String = "UPDATE SSUSRS SET TALNORIOPrevNivl=@P_Prevalece WHERE CodUsua=@P_CodUsua;"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        ' The flag is passed as text, so callers send "1" to make level defaults prevail and any
        ' other value to use the user's own rows.
        comando.Parameters.AddWithValue("@P_Prevalece", If(Prevalece_F, ""))
        comando.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar prevalece nivel", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Pregunta Permisos
    Function MostrarPreguntas(ByRef CodUsua_F As String, ByVal CodNivl_F As String, ByVal CodMod_F As String, ByVal CodPre_F As String) As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' Exact four-key match, like MostrarTALNORIOPerMod. Unlike MostrarTALNORIOPreMod,
                ' it ignores TALNORIOPrevNivl and EsNivl, so it reads whichever row the given
                ' CodUsua names.
                cmd = New SqlCommand("SELECT * FROM TALNORIOPreMod WHERE CodUsua=@P_CodUsua AND CodNivl=@P_CodNivl AND CodMod=@P_CodMod AND CodPre=@P_CodPre")
                cmd.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
                cmd.Parameters.AddWithValue("@P_CodNivl", If(CodNivl_F, ""))
                cmd.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
                cmd.Parameters.AddWithValue("@P_CodPre", If(CodPre_F, ""))
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar preguntas!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function MostraPermisosMod(ByRef CodUsua_F As String, ByVal CodNivl_F As String, ByVal CodMod_F As String) As String
        Conexion()
        ' When TALNORIOPrevNivl is 1, the level default row decides; otherwise the user's own row does.
        ' A user missing from SSUSRS makes the comparison NULL and falls to the user row. Returns
        ' "" when no row matches.
        Dim consultaSQL As String = "DECLARE @CODUSUA VARCHAR(10)
				  DECLARE @CODNIVL VARCHAR(10)
				  DECLARE @CODMOD  VARCHAR(10)
				  SET @CODUSUA=@P_CodUsua
				  SET @CODNIVL=@P_CodNivl
				  SET @CODMOD=@P_CodMod
				  IF (SELECT TALNORIOPrevNivl FROM SSUSRS WHERE CodUsua=@CODUSUA)=1
				    SELECT * FROM TALNORIOPerMod WHERE CodUsua='' AND CodNivl=@CODNIVL AND EsNivl=1 AND CodMod=@CODMOD
				  ELSE
				    SELECT * FROM TALNORIOPerMod WHERE CodUsua=@CODUSUA AND CodNivl=@CODNIVL AND EsNivl=0 AND CodMod=@CODMOD"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        ' Inside the batch the values are copied into VARCHAR(10) variables, so any longer input
        ' is cut to ten characters before the comparisons.
        comando.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
        comando.Parameters.AddWithValue("@P_CodNivl", If(CodNivl_F, ""))
        comando.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
        Try
            Dim lector As SqlDataReader = comando.ExecuteReader
            Dim Nivl_ As String = ""
            If lector.Read Then
                Nivl_ = lector("Resp").ToString
            End If
            Return Nivl_
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al MostraPermisosMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    'Mostrar pregunta de permisologia
    Function MostrarCampoPregMod(ByRef Campo_F As String, ByVal CodMod_F As String, ByVal CodPre_F As String) As String
        Conexion()
        ' The batch first makes sure the question has both a user row and a level default row,
        ' each created with Resp 1, Clave 0 and an empty Parametro. A question seen for the first
        ' time is therefore allowed without approval. It then applies the TALNORIOPrevNivl rule
        ' and returns the chosen row.
        Dim consultaSQL As String = "DECLARE @CODUSUA VARCHAR(10)
				  DECLARE @CODNIVL VARCHAR(10)
				  DECLARE @CODMOD  VARCHAR(10)
		          DECLARE @CODPRE  VARCHAR(10)
				  SET @CODUSUA=@P_CodUsua
				  SET @CODNIVL=@P_CodNivl
				  SET @CODMOD=@P_CodMod
				  SET @CODPRE=@P_CodPre
				  IF NOT EXISTS(SELECT * FROM TALNORIOPreMod WHERE CodPre=@CodPre AND CodNivl=@CODNIVL AND CodMod=@CODMOD AND CodUsua=@CODUSUA)
				  INSERT INTO TALNORIOPreMod(CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) VALUES (@CODUSUA,@CODNIVL,@CODMOD,@CODPRE,1,0,0,'');
				  IF NOT EXISTS(SELECT * FROM TALNORIOPreMod WHERE CodPre=@CodPre AND CodNivl=@CODNIVL AND CodMod=@CODMOD AND CodUsua='')
				  INSERT INTO TALNORIOPreMod(CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) VALUES ('',@CODNIVL,@CODMOD,@CODPRE,1,0,1,'');
				  IF (SELECT TALNORIOPrevNivl FROM SSUSRS WHERE CodUsua=@CODUSUA)=1
				  SELECT * FROM TALNORIOPreMod WHERE CodUsua='' AND CodNivl=@CODNIVL AND EsNivl=1 AND CodMod=@CODMOD AND CodPre=@CODPRE
				  ELSE
				  SELECT * FROM TALNORIOPreMod WHERE CodUsua=@CODUSUA AND CodNivl=@CODNIVL AND EsNivl=0 AND CodMod=@CODMOD AND CodPre=@CODPRE"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        ' User and level come from My.Settings, the current session, not from arguments, so only
        ' the logged-in user's rows are seeded and read.
        comando.Parameters.AddWithValue("@P_CodUsua", If(My.Settings.CodUsua, ""))
        comando.Parameters.AddWithValue("@P_CodNivl", If(My.Settings.CodNivl, ""))
        comando.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
        comando.Parameters.AddWithValue("@P_CodPre", If(CodPre_F, ""))
        Try
            Dim lector As SqlDataReader = comando.ExecuteReader
            Dim Nivl_ As String = ""
            If lector.Read Then
                ' Campo_F names the column to return, such as "Resp", "Clave" or "Parametro". A
                ' name that is not a column raises an exception, which the Catch turns into a
                ' message and Nothing.
                Nivl_ = lector(Campo_F).ToString
            End If
            Return Nivl_
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar preguntas", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Function MostrarTALNORIOPreMod(ByRef CodUsua_F As String, ByVal CodNivl_F As String, ByVal CodMod_F As String, ByVal CodPre_F As String) As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' A read-only form of MostrarCampoPregMod that seeds nothing. A question with no
                ' stored row yields an empty table, which RespPreMod treats as a refusal except
                ' for levels 1 and 2.
                cmd = New SqlCommand("DECLARE @CODUSUA VARCHAR(10)
				                      DECLARE @CODNIVL VARCHAR(10)
				                      DECLARE @CODMOD  VARCHAR(10)
		                              DECLARE @CODPRE  VARCHAR(10)
				                      SET @CODUSUA=@P_CodUsua
				                      SET @CODNIVL=@P_CodNivl
				                      SET @CODMOD =@P_CodMod
				                      SET @CODPRE =@P_CodPre
				                      IF (SELECT TALNORIOPrevNivl FROM SSUSRS WHERE CodUsua=@CODUSUA)=1
				                      SELECT * FROM TALNORIOPreMod WHERE CodUsua='' AND CodNivl=@CODNIVL AND EsNivl=1 AND CodMod=@CODMOD AND CodPre=@CODPRE
				                      ELSE
				                      SELECT * FROM TALNORIOPreMod WHERE CodUsua=@CODUSUA AND CodNivl=@CODNIVL AND EsNivl=0 AND CodMod=@CODMOD AND CodPre=@CODPRE")
                cmd.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
                cmd.Parameters.AddWithValue("@P_CodNivl", If(CodNivl_F, ""))
                cmd.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
                cmd.Parameters.AddWithValue("@P_CodPre", If(CodPre_F, ""))
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar pregunta de permisologia!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' CodNivl1 is the level asking for the option; CodNivl2 is the approver's level stored in
    ''' CodNivAs. The same TALNORIOPrevNivl rule as the other lookups picks level default or user rows.
    ''' </summary>
    Function MostrarTALNORIOClavMod(ByRef CodUsua_F As String, ByVal CodNivl1_F As String, ByVal CodNivl2_F As String, ByVal CodMod_F As String, ByVal CodPre_F As String) As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                cmd = New SqlCommand("DECLARE @CODUSUA VARCHAR(10)
				                      DECLARE @CODNIVL1 VARCHAR(10)
				                      DECLARE @CODNIVL2 VARCHAR(10)
				                      DECLARE @CODMOD  VARCHAR(10)
		                              DECLARE @CODPRE  VARCHAR(10)
					                  SET @CODUSUA=@P_CodUsua
                                      SET @CODNIVL1=@P_CodNivl1
				                      SET @CODNIVL2=@P_CodNivl2
				                      SET @CODMOD =@P_CodMod
				                      SET @CODPRE =@P_CodPre
				                      IF (SELECT TALNORIOPrevNivl FROM SSUSRS WHERE CodUsua=@CODUSUA)=1
				                      SELECT * FROM TALNORIOClavMod WHERE CodUsua='' AND CodNivl=@CODNIVL1 AND CodNivAs=@CODNIVL2 AND EsNivl=1 AND CodMod=@CODMOD AND CodPre=@CODPRE
				                      ELSE
				                      SELECT * FROM TALNORIOClavMod WHERE CodUsua=@CODUSUA AND CodNivl=@CODNIVL1 AND CodNivAs=@CODNIVL2 AND EsNivl=0 AND CodMod=@CODMOD AND CodPre=@CODPRE")
                cmd.Parameters.AddWithValue("@P_CodUsua", If(CodUsua_F, ""))
                cmd.Parameters.AddWithValue("@P_CodNivl1", If(CodNivl1_F, ""))
                cmd.Parameters.AddWithValue("@P_CodNivl2", If(CodNivl2_F, ""))
                cmd.Parameters.AddWithValue("@P_CodMod", If(CodMod_F, ""))
                cmd.Parameters.AddWithValue("@P_CodPre", If(CodPre_F, ""))
                cmd.Connection = CxSqlTALNORIO
                ' Rows here are approval grants, so RespPreMod only needs the row count. Any
                ' matching row means the approver's level may unlock the option.
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Nivel Clave modulo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    'Funcion que retorna asignacion de permiso de LogUser
    Function MostraPerLog() As String
        Conexion()
        Dim Nivl_ As String = "0"
        ' Returns Resp and CodUsua joined by one space, for example "1 USR01", or "0 " when the
        ' workstation has no user yet. An unknown workstation or an error gives the default "0".
        ' Callers can split on the first space.
        Dim consultaSQL As String = "SELECT CONCAT(Resp,' ',CodUsua) AS Resp FROM TALNORIOPerLog WHERE Estacion=@P_Estacion"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        comando.Parameters.AddWithValue("@P_Estacion", If(Estacion, ""))
        Try
            Dim lector As SqlDataReader
            lector = comando.ExecuteReader

            If lector.Read Then
                Nivl_ = lector("Resp").ToString
            End If

            Return Nivl_
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al MostraPermisosLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nivl_
        End Try
    End Function

    Function MostrarTALNORIOPerLog() As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' Returns every workstation row, including those with no assigned user.
                cmd = New SqlCommand("SELECT * FROM TALNORIOPerLog")
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar PerLog!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    'Procedimiento para insertar los permisos del Log
    Sub InsertarPermisosLog()
        Conexion()
        ' Only updates rows. Workstations absent from TALNORIOPerLog are added by ActualizarTALNORIOPerLog,
        ' not here. Grid rows with an empty CodUsua are skipped, leaving their stored assignment
        ' unchanged. There is no transaction, so a failure keeps the earlier rows and skips the
        ' rest.
        Dim consultaSQL As String = "UPDATE TALNORIOPerLog SET CodUsua=@CodUsua,Resp=@Resp WHERE Estacion=@Estacion"

        Dim comando As New SqlCommand(consultaSQL, cnn)

        Try
            For i = 0 To Form6.MultiData.Rows.Count - 1
                Dim fila As DataGridViewRow = Form6.MultiData.Rows(i)

                If fila.Cells("CodUsua").Value <> "" Then
                    'usando el CodUsua[i] de la consulta SQL
                    comando.Parameters.Clear()
                    comando.Parameters.AddWithValue("@CodUsua", Convert.ToString(fila.Cells("CodUsua").Value))
                    ' Resp is sent as the raw cell value, so its type follows whatever the grid
                    ' column holds.
                    comando.Parameters.AddWithValue("@Resp", fila.Cells("Resp").Value)
                    comando.Parameters.AddWithValue("@Estacion", Convert.ToString(fila.Cells("Estacion").Value))

                    'ejecutamos la consulta por cada fila que recorre el bucle
                    comando.ExecuteNonQuery()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar PermisosLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Sub ModificarPermisosLog()
        Conexion()
        ' Revokes the flag for this workstation only and keeps its CodUsua, so MostraPerLog then
        ' returns, for example, "0 USR01".
        Dim consultaSQL As String = "UPDATE TALNORIOPerLog SET Resp=0 WHERE Estacion=@P_Estacion"
        Dim comando As New SqlCommand(consultaSQL, cnn)
        comando.Parameters.AddWithValue("@P_Estacion", If(Estacion, ""))
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar TALNORIOPerLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Procedimiento para actualizar TALNORIOPerLog con TALNORIOInstal
    Sub ActualizarTALNORIOPerLog()
        Conexion()
        ' Mirrors TALNORIOPerLog to the distinct workstations in TALNORIO.dbo.TALNORIOInstal. New workstations
        ' are added with no user and Resp 0. Workstations that disappear are deleted along with
        ' their assignment. The explicit case-insensitive collation on both sides lets 'caja1'
        ' match 'CAJA1' and avoids a collation conflict between databases.
        Dim consultaSQL As String = "MERGE TALNORIOPerLog AS TARGET
                  USING (SELECT  DISTINCT(ESTACION) FROM TALNORIO.dbo.TALNORIOInstal) AS SOURCE
                  ON TARGET.Estacion COLLATE SQL_Latin1_General_CP1_CI_AS = SOURCE.ESTACION COLLATE SQL_Latin1_General_CP1_CI_AS 
                  WHEN MATCHED THEN 
                  UPDATE SET TARGET.Estacion =SOURCE.ESTACION
                  WHEN NOT MATCHED BY TARGET THEN 
                  INSERT (Estacion,CodUsua,Resp) VALUES (SOURCE.ESTACION,'',0)
                  WHEN NOT MATCHED BY SOURCE THEN 
                  DELETE;"
        ' On a match the UPDATE rewrites Estacion with the source spelling, so a stored 'caja1'
        ' becomes 'CAJA1' if that is how TALNORIOInstal lists it.
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar TALNORIOPerLog", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'Procedimiento para mostrar estaciones
    Function MostrarEstaciones() As DataTable
        Try
            Using CxSqlTALNORIO As New SqlConnection(ConxSQL)
                CxSqlTALNORIO.Open()
                ' USE switches the database for this connection only. The SELECT then reads the
                ' workstation names from the same installation table that ActualizarTALNORIOPerLog
                ' merges from.
                cmd = New SqlCommand("USE TALNORIO
                                      SELECT  DISTINCT(ESTACION) FROM TALNORIOInstal")
                cmd.Connection = CxSqlTALNORIO
                If cmd.ExecuteNonQuery <> 0 Then
                    Using dta As New DataTable
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dta)
                            Return dta
                        End Using
                    End Using
                Else : Return Nothing
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar PerLog!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The grid's module list comes from CIAMOD, not TALNORIOMod. Both inserts select every grid
    ''' row whose module, or whose level, is absent, so a new module gains rows for every level.
    ''' BorrarTablaTemporal must have dropped any leftover TempTALNORIOPerMod first.
    ''' </summary>
    Sub InsertarPerModAdminUser()
        Conexion()
        ' Runs its body only while level 3 has no TALNORIOPerMod rows. It builds a full module-by-level
        ' grid of level default rows with Resp 1 in TempTALNORIOPerMod. It then adds rows for modules
        ' or levels missing from TALNORIOPerMod, and deletes rows for modules or levels absent from the
        ' grid.
        Dim consultaSQL As String = "DECLARE @CodNivl3 VARCHAR(4)
SET @CodNivl3='3'
	IF NOT EXISTS (Select CodNivl From TALNORIOPerMod Where CodNivl=@CodNivl3 GROUP BY CodNivl)
		BEGIN 
            CREATE TABLE TempTALNORIOPerMod(CodUsua VARCHAR(20),CodNivl INT,CodMod INT,Resp INT,EsNivl INT)   
            DECLARE @CODMOD SYSNAME
				DECLARE cur_back CURSOR FOR
					SELECT CodMod FROM CIAMOD ORDER BY CodMod
				OPEN cur_back 
				FETCH NEXT FROM cur_back INTO @CODMOD 
				WHILE @@fetch_status = 0 
					BEGIN
						INSERT INTO TempTALNORIOPerMod (CodUsua,CodNivl,CodMod,Resp,EsNivl) SELECT '',CodNivl,@CodMod,1,1 FROM SSNIVL
						FETCH NEXT FROM cur_back INTO @CODMOD 
					END;
                CLOSE cur_back 
                DEALLOCATE cur_back;
			INSERT TALNORIOPerMod  SELECT  * FROM TempTALNORIOPerMod WHERE CodMod NOT IN (SELECT CodMod FROM TALNORIOPerMod)
			INSERT TALNORIOPerMod  SELECT  * FROM TempTALNORIOPerMod WHERE CodNivl NOT IN (SELECT CodNivl FROM TALNORIOPerMod GROUP BY CodNivl)
			DELETE TALNORIOPerMod WHERE CodMod IN (SELECT CodMod FROM TALNORIOPerMod WHERE CodMod NOT IN(SELECT CodMod FROM TempTALNORIOPerMod GROUP BY CodMod) GROUP BY CodMod)
			DELETE TALNORIOPerMod WHERE CodNivl IN (SELECT CodNivl FROM TALNORIOPerMod WHERE CodNivl NOT IN(SELECT CodNivl FROM TempTALNORIOPerMod GROUP BY CodNivl) GROUP BY CodNivl)
			DROP TABLE TempTALNORIOPerMod;
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=1
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=2
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=3
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=4
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=5
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=6
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=7
			UPDATE TALNORIOPerMod SET Resp=0 WHERE CodNivl NOT IN (1,2) AND CodMod=10
		END"
        ' After the rebuild, every level other than 1 and 2 loses Resp on modules 1–7 and 10.
        ' Level 3, for example, keeps access to module 8 but is refused module 5. Because the
        ' whole body runs only while level 3 has no rows, these resets never overwrite rights
        ' granted later.
        Dim comando As New SqlCommand(consultaSQL, cnn)
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al InsertarPerModAdmin", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Function RespPreMod(ByRef CodMod_F As String, ByVal CodPre_F As Integer) As String
        Try
            ' The lookups always use the session's user and level from My.Settings, so the answer
            ' reflects whoever is logged in now.
            Dim Usuario As String = My.Settings.CodUsua
            Dim CodNivl As String = My.Settings.CodNivl
            Dim Clave_P As String = ""
            Dim Parametro_P As String = ""
            Dim Responder_P As String = ""
            Dim Resp_Pre_ As String = ""

            ' The Integer CodPre_F is converted to the String parameter, so 4 is passed as "4".
            ' The row returned follows the TALNORIOPrevNivl rule.
            Dim Row_Pre_ As DataTable = MostrarTALNORIOPreMod(Usuario, CodNivl, CodMod_F, CodPre_F)

            If Row_Pre_.Rows.Count > 0 Then
                Clave_P = Row_Pre_.Rows(0)("Clave").ToString
                Responder_P = Row_Pre_.Rows(0)("Resp").ToString
                Parametro_P = Row_Pre_.Rows(0)("Parametro").ToString
                Dim EsNivl_P As String = Row_Pre_.Rows(0)("EsNivl").ToString
            ElseIf Row_Pre_.Rows.Count = 0 AndAlso (My.Settings.CodNivl = "1" Or My.Settings.CodNivl = "2") Then
                ' With no stored row, levels 1 and 2 are allowed by default. The integer 1 becomes
                ' the string "1". Every other level keeps an empty Responder_P and falls to the
                ' refusal message.
                Responder_P = 1
            End If
            If Responder_P = "1" Then
                ' Clave 1 requires a supervisor approval through Form80. The approver's level is
                ' then looked up in TALNORIOClavMod against the current user's level. Any matching row
                ' allows the option.
                If Clave_P = "1" Then
                    ' ShowDialog blocks until Form80 is dismissed. ConAcceso and Usuarios.CodNivl
                    ' are read only after it returns.
                    Form80.ShowDialog()
                    Form80.Close()
                    ' If ConAcceso is not "1", Resp_Pre_ stays empty. The result is then "|"
                    ' followed by the parameter, which is neither "SI" nor a message.
                    If ConAcceso = "1" Then
                        Nivl_Clav = Usuarios.CodNivl
                        If MostrarTALNORIOClavMod(Usuario, CodNivl, Nivl_Clav, CodMod_F, CodPre_F).Rows.Count > 0 Then
                            Resp_Pre_ = "SI"
                        Else
                            Resp_Pre_ = "El nivel de este usuario no permite habilitar esta opción!!!"
                        End If
                    End If
                Else
                    Resp_Pre_ = "SI"
                End If
            Else
                Resp_Pre_ = "No tiene permiso para esta opción!!!"
            End If

            ' Callers split on "|". Resp 1, Clave 0 and Parametro "5" give "SI|5". Resp 0 gives
            ' the refusal text followed by "|5", because Parametro is read whenever a row exists.
            Return Resp_Pre_ & "|" & Parametro_P
        Catch ex As Exception
            ' Any exception, including a Nothing table from a failed lookup, returns its message
            ' plus "|", in the same text|parameter form as a normal answer.
            Return ex.Message & "|"
        End Try
    End Function
    Function VerPermisoModuloSaint(ByRef Nombre_Modulo As String, Nivel_Usua As String) As String
        Conexion()
        'Realizamos la consulta para ver si tiene o no permiso para modificar
        Dim resul_ As String = ""
        ' Reads OpActiva for one menu option name at one level in SSOPMN. It returns "" when no
        ' row matches and Nothing after an error, so callers must tell the two apart.
        Dim ConsultaSQL As String = "SELECT Nombre,OpActiva,Nivel FROM SSOPMN WHERE Nombre=@P_Nombre AND Nivel=@P_Nivel"
        Dim comando As New SqlCommand(ConsultaSQL, cnn)
        comando.Parameters.AddWithValue("@P_Nombre", If(Nombre_Modulo, ""))
        comando.Parameters.AddWithValue("@P_Nivel", If(Nivel_Usua, ""))
        Try
            Dim lector As SqlDataReader
            lector = comando.ExecuteReader
            If lector.Read Then
                resul_ = lector("OpActiva").ToString
            End If
            Return resul_
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver permiso de modulo saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Function
End Module
