' Brings an existing SQL Server database up to the schema the program expects by adding missing
' columns and seeding missing counter rows, and it can run repeatedly without changing anything
' already present. CajaDeActualizaciones calls one method per table in a fixed sequence. Each
' method calls Conexion() to prepare the shared connection cnn and sends one T-SQL batch in which
' every change is guarded by an IF NOT EXISTS lookup in INFORMATION_SCHEMA.COLUMNS or in the table
' itself. Each method closes cnn in Finally, so the next one starts from a closed connection. A
' failing batch is reported in a message box and the sequence moves on, but an exception from
' Conexion() or from the RNC call is not caught here and stops the sequence.
Imports System.Data.SqlClient

''' <summary>
''' Holds no state of its own; every method uses the connection cnn and the routine Conexion()
''' defined outside this module, so these methods share one connection object and must not run at
''' the same time.
''' </summary>
Module Actualizaciones
    ''' <summary>
    ''' Runs every schema update in order. Each table method touches only its own table, so the
    ''' order carries no dependency among this module's methods. A failure inside one batch is shown
    ''' and the next method still runs. There is no Try here, so an exception thrown by Conexion()
    ''' or by ApiDGII.ActualizarCampoLlaveRNC ends the sequence and skips the remaining updates.
    ''' </summary>
    Public Sub CajaDeActualizaciones()
        ActualizarTablaSAFACT()
        ActualizarTablaSAACXC()
        ActualizarTablaSAITEMFAC()
        ActualizarTablaSACONF()
        ActualizarTablaSAPROD()
        ActualizarTablaSASERV()
        ActualizarTablaSACORRELSIS()
        ActualizarTablaTALNORIOVisorProd()
        ActualizarTablaTALNORIOConfig()
        ActualizarTablaSAEXIS()
        ActualizarTablaSAINITI()
        ActualizarTablaSALOTE()
        ' The only call into another module; anything it throws is not caught here and propagates
        ' out of CajaDeActualizaciones.
        ApiDGII.ActualizarCampoLlaveRNC()
        ActualizarTablaPlatillasInvF()
        ActualizarTablaSSUSRS()
        ActualizarTablaSAINSTA()
        ActualizarTablaSATARJ()
        ActualizarTablaSAPART()
    End Sub

    ''' <summary>
    ''' Adds six invoice columns to SAFACT, each under its own existence check, so a database that
    ''' already has some of them only gets the missing ones. For example, if only CodResp exists,
    ''' the other five ALTER statements still run.
    ''' </summary>
    Public Sub ActualizarTablaSAFACT()
        ' Conexion() sits outside the Try, so if it throws, the exception leaves this method
        ' without a message box and without the Finally close.
        Conexion()
        ' All columns except PesoTALNORIO are nullable with no default, so existing invoices get
        ' NULL in them. PesoTALNORIO is NOT NULL with a default, so existing rows get 0.
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='StatusDesp' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD StatusDesp VARCHAR(5) NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodResp' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD CodResp VARCHAR(10) NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='FechaV_Org' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD FechaV_Org DATETIME NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodMeca' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD CodMeca VARCHAR(10) NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodTran' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD CodTran VARCHAR(10) NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PesoTALNORIO' AND TABLE_NAME ='SAFACT')
                  BEGIN
                  ALTER TABLE SAFACT ADD PesoTALNORIO DECIMAL(28,4) DEFAULT((0)) NOT NULL;
                  END;"
        ' The command is bound to the shared cnn. ExecuteNonQuery needs cnn to be open here, which
        ' this method relies on Conexion() to have done; if it is not open, the
        ' InvalidOperationException is caught below like any SQL error.
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ' The whole string goes to the server as one batch with no transaction around it.
            ' Statements that completed before an error stay applied, and a later run adds
            ' whatever is still missing because each step is guarded.
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            ' Shows the error and returns normally, so the caller cannot tell that the table was
            ' left unchanged or only partly changed.
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closing here, whether or not the batch failed, leaves cnn closed for the next
            ' method, which calls Conexion() again.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds FechaV_Org to SAACXC with the same DATETIME NULL definition used for SAFACT, so
    ''' existing rows hold NULL in it until the program writes a value.
    ''' </summary>
    Public Sub ActualizarTablaSAACXC()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='FechaV_Org' AND TABLE_NAME ='SAACXC')
                  BEGIN
                  ALTER TABLE SAACXC ADD FechaV_Org DATETIME NULL;
                  END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAACXC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the item columns to SAITEMFAC. TipoPVP, CantEnt, EntrCompleta and PesoTALNORIO are NOT
    ''' NULL with default 0, so every existing row reads 0 in them right after the update, while
    ''' CodResp stays NULL. CodResp and PesoTALNORIO use the same types as the columns of those
    ''' names added to SAFACT.
    ''' </summary>
    Public Sub ActualizarTablaSAITEMFAC()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='TipoPVP' AND TABLE_NAME ='SAITEMFAC')
                  BEGIN
                  ALTER TABLE SAITEMFAC ADD TipoPVP INT DEFAULT((0)) NOT NULL;
                  END;
                  IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CantEnt' AND TABLE_NAME ='SAITEMFAC')
                  BEGIN
                  ALTER TABLE SAITEMFAC ADD CantEnt DECIMAL(18,4) DEFAULT((0)) NOT NULL;
                  END;
                  IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='EntrCompleta' AND TABLE_NAME ='SAITEMFAC')
                  BEGIN
                  ALTER TABLE SAITEMFAC ADD EntrCompleta INT DEFAULT((0)) NOT NULL;
                  END;
                  IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodResp' AND TABLE_NAME ='SAITEMFAC')
                  BEGIN
                  ALTER TABLE SAITEMFAC ADD CodResp VARCHAR(10) NULL;
                  END;
                 IF NOT EXISTS
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PesoTALNORIO' AND TABLE_NAME ='SAITEMFAC')
                  BEGIN
                  ALTER TABLE SAITEMFAC ADD PesoTALNORIO DECIMAL(28,4) DEFAULT((0)) NOT NULL;
                  END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAITEMFAC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a nullable VARCHAR(100) PagWeb column to SACONF, so existing rows hold NULL there and
    ''' the column accepts at most 100 characters.
    ''' </summary>
    Public Sub ActualizarTablaSACONF()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PagWeb' AND TABLE_NAME ='SACONF')
                 BEGIN
                 ALTER TABLE SACONF ADD PagWeb VARCHAR(100) NULL;
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ActualizarTablaSACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds sixteen price and cost columns to SAPROD in separate guarded steps. Every column except
    ''' FechaAct is NOT NULL DEFAULT(0), so existing rows get 0. The factor columns are
    ''' DECIMAL(16,4) and the price and cost columns DECIMAL(28,4), so a factor such as 1.23456 is
    ''' stored rounded to 1.2346.
    ''' </summary>
    Public Sub ActualizarTablaSAPROD()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P1Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD P1Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P2Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD P2Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P3Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD P3Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
                 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PU1Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PU1Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PU2Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PU2Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PU3Factor' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PU3Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
                 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='FechaAct' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD FechaAct DATETIME NULL;
                 END
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI1' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioI1 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI2' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioI2 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI3' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioI3 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
			     IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioIU1' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioIU1 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioIU2' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioIU2 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioIU3' AND TABLE_NAME ='SAPROD')
                 BEGIN
                 ALTER TABLE SAPROD ADD PrecioIU3 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
			     IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostActI' AND TABLE_NAME ='SAPROD')
                 BEGIN
                    ALTER TABLE SAPROD ADD CostActI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostAntI' AND TABLE_NAME ='SAPROD')
                 BEGIN
                    ALTER TABLE SAPROD ADD CostAntI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostProI' AND TABLE_NAME ='SAPROD')
                 BEGIN
                    ALTER TABLE SAPROD ADD CostProI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;"
        ' With sixteen guarded steps in one batch, a run against a partly updated SAPROD executes
        ' only the ALTER statements whose columns are still missing.
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAPROD precio factor", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the SAPROD update for SASERV with ten columns: the three P factors, FechaAct,
    ''' PrecioI1 to PrecioI3 and the three cost columns. SASERV receives no PU factor or PrecioIU
    ''' columns in this method.
    ''' </summary>
    Public Sub ActualizarTablaSASERV()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P1Factor' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD P1Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P2Factor' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD P2Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='P3Factor' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD P3Factor DECIMAL(16,4) NOT NULL DEFAULT(0);
                 END;
                 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='FechaAct' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD FechaAct DATETIME NULL;
                 END
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI1' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD PrecioI1 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI2' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD PrecioI2 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='PrecioI3' AND TABLE_NAME ='SASERV')
                 BEGIN
                 ALTER TABLE SASERV ADD PrecioI3 DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
			     IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostActI' AND TABLE_NAME ='SASERV')
                 BEGIN
                    ALTER TABLE SASERV ADD CostActI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostAntI' AND TABLE_NAME ='SASERV')
                 BEGIN
                    ALTER TABLE SASERV ADD CostAntI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;
				 IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CostProI' AND TABLE_NAME ='SASERV')
                 BEGIN
                    ALTER TABLE SASERV ADD CostProI DECIMAL(28,4) NOT NULL DEFAULT(0);
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SASERV precio factor", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds LenCorrel to SACORRELSIS and seeds six counter rows with CodSucu '00000', each starting
    ''' at ValueInt 1. A seed is skipped when any row with that FieldName exists, whatever its
    ''' CodSucu, so a database that holds NumControlZ only under another CodSucu gets no '00000' row
    ''' for it.
    ''' </summary>
    Public Sub ActualizarTablaSACORRELSIS()
        Conexion()
        ' The seeded rows omit LenCorrel, so they take the default 8 from the column added at the
        ' top of this same batch, or keep whatever default the column already had.
        Dim QuerySql As String = "IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='LenCorrel' AND TABLE_NAME ='SACORRELSIS')
                 BEGIN
                    ALTER TABLE SACORRELSIS ADD LenCorrel INT DEFAULT((8)) NOT NULL;
                 END;
                 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='NumControlZ')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','NumControlZ',1);
                 END
                 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='PrxEntregaP')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','PrxEntregaP',1);
                 END
                 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='PrxDespacho')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','PrxDespacho',1);
                 END
                 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='PrxInvFisTALNORIO')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','PrxInvFisTALNORIO',1);
                 END
                 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='PrxCodProd')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','PrxCodProd',1);
                 END
				 IF NOT EXISTS(SELECT * FROM SACORRELSIS WHERE FieldName='PrxCodServ')
                 BEGIN
                 INSERT INTO SACORRELSIS (CodSucu,FieldName,ValueInt) VALUES('00000','PrxCodServ',1);
                 END"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SACORRELSIS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds ten columns in one ALTER statement that is gated only by whether VerProdEmpaq exists.
    ''' The ten therefore behave as a unit: if VerProdEmpaq is present, nothing is added, even when
    ''' another of them is missing. PrecioU defaults to 1, DescripEtiqU is nullable and the rest
    ''' default to 0. A new column for this table needs its own check rather than a place in this
    ''' list.
    ''' </summary>
    Public Sub ActualizarTablaTALNORIOVisorProd()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='VerProdEmpaq' AND TABLE_NAME ='TALNORIOVisorProd')
                 BEGIN
                 ALTER TABLE TALNORIOVisorProd ADD 
                 UndVenta INT NOT NULL DEFAULT ((0)),
				 VerProdEmpaq INT NOT NULL DEFAULT ((0)),
				 ExistU INT NOT NULL DEFAULT ((0)),
				 CantEmpaq INT NOT NULL DEFAULT ((0)),
				 PGrabU INT NOT NULL DEFAULT ((0)),
				 ImpuestU INT NOT NULL DEFAULT ((0)),
				 PConImpU INT NOT NULL DEFAULT ((0)),
				 PrecioU INT NOT NULL DEFAULT ((1)),
				 UndVentaU INT NOT NULL DEFAULT ((0)),
				 DescripEtiqU VARCHAR(40)
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla TALNORIOVisorProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds three INT flags to TALNORIOConfig, each checked separately. Existing rows get EsServ 0,
    ''' EsCorrelS 0 and EsCorrelG 1 from the defaults, so right after the update every configuration
    ''' row has EsCorrelG set and EsCorrelS clear.
    ''' </summary>
    Public Sub ActualizarTablaTALNORIOConfig()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='EsServ' AND TABLE_NAME ='TALNORIOConfig')
                 BEGIN
                    ALTER TABLE TALNORIOConfig ADD EsServ INT NOT NULL DEFAULT((0))
				 END;
                IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='EsCorrelS' AND TABLE_NAME ='TALNORIOConfig')
                 BEGIN
                    ALTER TABLE TALNORIOConfig ADD EsCorrelS INT NOT NULL DEFAULT((0))
				 END;
                IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='EsCorrelG' AND TABLE_NAME ='TALNORIOConfig')
                 BEGIN
                    ALTER TABLE TALNORIOConfig ADD EsCorrelG INT NOT NULL DEFAULT((1))
				 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar Tabla TALNORIOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds SolPLan to TALNORIOPlantInvUser with the same guard pattern as the other methods.
    ''' Because the column is NOT NULL, inserts may omit SolPLan and still get 0, but they cannot
    ''' store NULL in it.
    ''' </summary>
    Public Sub ActualizarTablaPlatillasInvF()
        Conexion()
        ' Existing TALNORIOPlantInvUser rows get SolPLan 0.
        Dim QuerySql As String = "IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='SolPLan' AND TABLE_NAME ='TALNORIOPlantInvUser')
                 BEGIN
                    ALTER TABLE TALNORIOPlantInvUser ADD SolPLan INT DEFAULT((0)) NOT NULL
				 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar Tabla plantillas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a CodSucu column with default '00000' to SAEXIS. Every existing row gets '00000', the
    ''' same value ActualizarTablaSACORRELSIS uses for its seeded rows.
    ''' </summary>
    Public Sub ActualizarTablaSAEXIS()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodSucu' AND TABLE_NAME ='SAEXIS')
                 BEGIN
                 ALTER TABLE SAEXIS ADD CodSucu VARCHAR(5) DEFAULT(('00000')) NOT NULL;
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Campos en Tabla SAEXIS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same CodSucu definition and '00000' default as in SAEXIS and SALOTE, so the three tables get
    ''' matching values; a change to this default belongs in all three methods.
    ''' </summary>
    Public Sub ActualizarTablaSAINITI()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodSucu' AND TABLE_NAME ='SAINITI')
                 BEGIN
                 ALTER TABLE SAINITI ADD CodSucu VARCHAR(5) DEFAULT(('00000')) NOT NULL;
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Campos en Tabla SAINITI", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The third of the CodSucu additions; VARCHAR(5) holds exactly the five characters of '00000'.
    ''' </summary>
    Public Sub ActualizarTablaSALOTE()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodSucu' AND TABLE_NAME ='SALOTE')
                 BEGIN
                 ALTER TABLE SALOTE ADD CodSucu VARCHAR(5) DEFAULT(('00000')) NOT NULL;
                 END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Campos en Tabla SALOTE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds TALNORIOPrevNivl to SSUSRS as a NOT NULL INT; new users inserted without a value for it
    ''' also get 1 from the default.
    ''' </summary>
    Public Sub ActualizarTablaSSUSRS()
        Conexion()
        ' Every existing user receives TALNORIOPrevNivl 1 through the default.
        Dim QuerySql As String = "IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='TALNORIOPrevNivl' AND TABLE_NAME ='SSUSRS')
        BEGIN
            ALTER TABLE SSUSRS ADD TALNORIOPrevNivl INT DEFAULT((1)) NOT NULL;
        END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SSUSRS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds Monto as DECIMAL(28,4) with default 0, the same precision used for PesoTALNORIO and the
    ''' SAPROD price columns, so existing SATARJ rows read 0.
    ''' </summary>
    Public Sub ActualizarTablaSATARJ()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='Monto' AND TABLE_NAME ='SATARJ')
        BEGIN
            ALTER TABLE SATARJ ADD Monto DECIMAL(28,4) DEFAULT((0)) NOT NULL;
        END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SATARJ", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds three separately guarded columns to SAINSTA. Prefijo stays NULL on existing rows,
    ''' ValueInt starts at 1 and LenCorrel at 6. This LenCorrel default differs from the 8 given to
    ''' SACORRELSIS.LenCorrel, so the two tables do not share one length value.
    ''' </summary>
    Public Sub ActualizarTablaSAINSTA()
        Conexion()
        Dim QuerySql As String = "IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='Prefijo' AND TABLE_NAME ='SAINSTA')
        BEGIN
            ALTER TABLE SAINSTA ADD Prefijo VARCHAR(15) NULL;
        END;
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='ValueInt' AND TABLE_NAME ='SAINSTA')
        BEGIN
            ALTER TABLE SAINSTA ADD ValueInt INT DEFAULT((1)) NOT NULL;
        END;
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='LenCorrel' AND TABLE_NAME ='SAINSTA')
        BEGIN
            ALTER TABLE SAINSTA ADD LenCorrel INT DEFAULT((6)) NOT NULL;
        END;"

        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAINSTA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds TipoCosto as NOT NULL with default 'Costo', so every existing SAPART row, and every
    ''' insert that omits the column, reads 'Costo'. The VARCHAR(10) limit allows values of up to
    ''' ten characters.
    ''' </summary>
    Public Sub ActualizarTablaSAPART()
        Conexion()
        Dim QuerySql As String = "
IF NOT EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='TipoCosto' AND TABLE_NAME ='SAPART')
    BEGIN
        ALTER TABLE SAPART ADD TipoCosto VARCHAR(10) NOT NULL DEFAULT(('Costo'));
    END;"
        Dim ActualizarTabla As New SqlCommand(QuerySql, cnn)
        Try
            ActualizarTabla.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SAPART", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

End Module
