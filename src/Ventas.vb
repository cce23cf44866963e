' Installs and maintains SQL Server helpers for sales documents: triggers that copy the due date
' FechaV into FechaV_Org on insert and compute the line and header weight PesoTALNORIO, plus
' stored procedures that shift a sale's due date by a delivery delay and apply stock movements.
' Each Borrar method drops one object if it exists, and each Crear method creates it. A drop must
' run before its matching create, or the CREATE fails on the existing name. The Actualizar methods
' backfill rows that existed before the triggers were installed. Every method calls Conexion() for
' the shared cnn, shows any failure in a message box instead of rethrowing it, and closes cnn in
' its Finally block.
Imports System.Data.SqlClient

Module Ventas
    Public Sub BorrarTriggerPeso_SAITEMFAC()
        Conexion()
        ' The IF EXISTS check against sysobjects turns the drop into a no-op when the trigger is
        ' absent, so this can run on a fresh database and can be repeated without error.
        Dim bQuery = "IF EXISTS (SELECT * FROM sysobjects WHERE name='TR_ADM_PESO_TALNORIO') 
                   BEGIN
                    DROP TRIGGER [dbo].[TR_ADM_PESO_TALNORIO]
                   END"
        Dim eQuery As New SqlCommand(bQuery, cnn)
        Try
            eQuery.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar trigger Peso SAITEMFAC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub BorrarTriggerFechaV_SAACXC()
        Conexion()
        ' Same guarded drop, and it must run before CrearTriggerFechaV_SAACXC can create a trigger
        ' under this name again.
        Dim b_Query = "IF EXISTS (SELECT * FROM sysobjects WHERE name='TR_ADM_FECHAV_ORG_SAACXC_TALNORIO') 
                   BEGIN
                    DROP TRIGGER [dbo].[TR_ADM_FECHAV_ORG_SAACXC_TALNORIO]
                   END"
        Dim e_Query As New SqlCommand(b_Query, cnn)
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar trigger FechaV SAACXC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub BorrarTriggerFechaV_SAFACT()
        Conexion()
        Dim b_Query = "IF EXISTS (SELECT * FROM sysobjects WHERE name='TR_ADM_FECHAV_ORG_SAFACT_TALNORIO') 
                   BEGIN
                    DROP TRIGGER [dbo].[TR_ADM_FECHAV_ORG_SAFACT_TALNORIO]
                   END"
        Dim e_Query As New SqlCommand(b_Query, cnn)
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar trigger FechaV SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub BorrarProcCambioFechaV()
        Conexion()
        ' Dropping first lets CrearProcCambioFechaV replace the procedure body, because CREATE
        ' PROCEDURE fails while the name exists.
        Dim b_Query = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADM_ACT_FECHAV_VENTAS_TALNORIO') 
                 BEGIN
                 DROP PROCEDURE [dbo].[SP_ADM_ACT_FECHAV_VENTAS_TALNORIO]
                 END"
        Dim e_Query As New SqlCommand(b_Query, cnn)
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Procedimiento actualizar FechaV Ventas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub BorrarSP_Existencias()
        Conexion()
        Dim b_Query = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_DMX_ACT_EXISTENCIAS') 
                 BEGIN
                 DROP PROCEDURE [dbo].[SP_DMX_ACT_EXISTENCIAS]
                 END"
        Dim e_Query As New SqlCommand(b_Query, cnn)
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar proc SP_DMX_ACT_EXISTENCIAS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearTriggerFechaV_SAFACT()
        Conexion()
        ' CREATE TRIGGER must be alone in its batch. The trigger copies FechaV into FechaV_Org for
        ' newly inserted rows, matched on NROUNICO. That copy is the base that
        ' SP_ADM_ACT_FECHAV_VENTAS_TALNORIO shifts from.
        Dim sQuery = "CREATE TRIGGER [dbo].[TR_ADM_FECHAV_ORG_SAFACT_TALNORIO] ON [dbo].[SAFACT]  
	AFTER INSERT  
	AS  
		IF EXISTS (SELECT * FROM SAFACT A   
                   JOIN INSERTED B ON B.NROUNICO = A.NROUNICO) 
			BEGIN  
				UPDATE A SET
				A.FechaV_Org=B.FechaV
				FROM SAFACT A 
				INNER JOIN INSERTED B ON B.NROUNICO = A.NROUNICO;
			END;"
        Dim e_Query As New SqlCommand(sQuery, cnn)
        ' CommandTimeout is in seconds, so 1800 lets the command run up to 30 minutes before the
        ' client stops waiting.
        Dim TimeCom As Integer = 1800
        e_Query.CommandType = CommandType.Text
        e_Query.CommandTimeout = TimeCom
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear trigger FechaV SAFACT", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearTriggerFechaV_SAACXC()
        Conexion()
        ' Mirrors the SAFACT trigger. After each insert into SAACXC, the new rows, matched on
        ' NROUNICO, get FechaV copied into FechaV_Org, which gives
        ' SP_ADM_ACT_FECHAV_VENTAS_TALNORIO its base.
        Dim sQuery = "CREATE TRIGGER [dbo].[TR_ADM_FECHAV_ORG_SAACXC_TALNORIO] ON [dbo].[SAACXC]  
	AFTER INSERT  
	AS  
		IF EXISTS (SELECT * FROM SAACXC A   
                   JOIN INSERTED B ON B.NROUNICO = A.NROUNICO) 
			BEGIN  
				UPDATE A SET
				A.FechaV_Org=B.FechaV
				FROM SAACXC A 
				INNER JOIN INSERTED B ON B.NROUNICO = A.NROUNICO;
			END;"
        Dim e_Query As New SqlCommand(sQuery, cnn)
        Dim TimeCom As Integer = 1800
        e_Query.CommandType = CommandType.Text
        e_Query.CommandTimeout = TimeCom
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear trigger FechaV SAACXC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearTriggerPeso_SAITEMFAC()
        Conexion()
        ' Only TipoFac A and C lines are weighed. Weighed items take Cantidad as is, so Cantidad
        ' 2.5 gives 2.5. Non-unit items use Peso*Cantidad, so Peso 10 and Cantidad 3 give 30. Unit
        ' items first divide the package weight by CantEmpaq, so Peso 12, CantEmpaq 6 and Cantidad
        ' 4 give 8; a zero or null CantEmpaq counts as 1. Services, and lines with no SAPROD
        ' match, fall through the CASE to null, and ISNULL stores 0.
        Dim sQuery = "CREATE TRIGGER [dbo].[TR_ADM_PESO_TALNORIO] ON [dbo].[SAITEMFAC]  
AFTER INSERT  
AS 
IF EXISTS(SELECT * FROM INSERTED WHERE TipoFac IN('A','C'))
    BEGIN
            UPDATE A SET A.PesoTALNORIO =
                ISNULL(CASE 
                WHEN A.EsServ=0 AND A.EsPesa=1 THEN A.Cantidad
                WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=0 THEN B.Peso*A.Cantidad
                WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=1 THEN (B.Peso/IIF(ISNULL(B.CantEmpaq,0)=0,1,B.CantEmpaq))*A.Cantidad
                END,0)
                FROM SAITEMFAC A 
                INNER JOIN INSERTED I ON I.NumeroD=A.NumeroD AND I.TipoFac=A.TipoFac AND I.NroLinea=A.NroLinea
                    AND (I.NroLineaC=A.NroLineaC OR (I.NroLineaC IS NULL AND A.NroLineaC IS NULL))
                LEFT JOIN SAPROD B WITH (NOLOCK) ON A.CodItem = B.CodProd
            WHERE I.TipoFac IN('A','C')

            UPDATE F SET PesoTALNORIO=
                (SELECT SUM(PesoTALNORIO) FROM SAITEMFAC WITH (NOLOCK) WHERE NumeroD=F.NumeroD AND TipoFac=F.TipoFac)
            FROM SAFACT F
            WHERE EXISTS(SELECT * FROM INSERTED I WHERE I.NumeroD=F.NumeroD AND I.TipoFac=F.TipoFac AND I.TipoFac IN('A','C'))
    END;"
        ' NroLineaC needs the explicit both-NULL branch because plain equality never matches two
        ' NULLs. The SAFACT header re-sum runs after the line update so that the new line weights
        ' are included in the total.
        Dim e_Query As New SqlCommand(sQuery, cnn)
        Dim TimeCom As Integer = 1800
        e_Query.CommandType = CommandType.Text
        e_Query.CommandTimeout = TimeCom
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear trigger Peso SAITEMFAC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearSP_Existencias()
        Conexion()
        ' Applies a movement of @Cantidad to one branch, product and location. @EsUnidad 1 adds it
        ' to EXUNIDAD and 0 adds it to EXISTEN. The period is the first six characters of @FECHAE
        ' with dashes removed, so a YYYY-MM-DD string gives YYYYMM. Before the movement is
        ' applied, an SAINITI row for that period is copied from current SAEXIS stock if none
        ' exists yet, so the row records stock at the period's first movement. WITH ENCRYPTION
        ' stores the procedure text encrypted, so it cannot be read back from the catalog.
        Dim bQuery = "CREATE PROCEDURE SP_DMX_ACT_EXISTENCIAS
         (@CodSucu varchar(5), 
          @CodProd varchar(15),
          @CodUbic varchar(10), 
          @Cantidad Decimal(28,4), 
          @EsUnidad SmallInt,
          @FECHAE   VARCHAR(25))
WITH ENCRYPTION AS 
BEGIN
  DECLARE
     @PERIODO   VARCHAR(10),
     @MAXEMPAQ  DECIMAL(28,4),
     @UNDEMPAQ  DECIMAL(28,4),
     @CANTEMPAQ DECIMAL(28,4);
  SET @PERIODO=SUBSTRING(REPLACE(@FECHAE,'-',''),1,6);
  SELECT @CANTEMPAQ=IIF(CANTEMPAQ=0,1,CANTEMPAQ) FROM SAPROD WITH (NOLOCK) WHERE CODPROD=@CODPROD

      IF NOT EXISTS(SELECT CODPROD FROM SAINITI WITH (NOLOCK) WHERE (CODSUCU=@CODSUCU) AND 
				                                                    (CODPROD=@CODPROD) AND 
					                                                (CODUBIC=@CODUBIC) AND 
					                                                (PERIODO=@PERIODO)) 
         INSERT INTO SAINITI (CodSucu,CodProd,CodUbic,Periodo,ExInicial,ExUndIni) 
                SELECT @CodSucu,CodProd,@CodUbic,@Periodo,Existen,ExUnidad 
                FROM SAEXIS WITH (NOLOCK) WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
      UPDATE SAEXIS SET 
             EXUNIDAD=EXUNIDAD+ IIF(@ESUNIDAD=1,@CANTIDAD,0),
             EXISTEN =EXISTEN+  IIF(@ESUNIDAD=0,@CANTIDAD,0)
       WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
  IF (@@ROWCOUNT=0)
     INSERT SAEXIS (CODSUCU,CODPROD, CODUBIC, EXISTEN, EXUNIDAD) 
	        VALUES (@CODSUCU,@CODPROD,@CODUBIC, 
					IIF(@ESUNIDAD=0,@CANTIDAD,0), 
			        IIF(@ESUNIDAD=1,@CANTIDAD,0));
  IF (@CANTEMPAQ>1)
     BEGIN
       UPDATE SAEXIS 
          SET EXUNIDAD=EXUNIDAD-FLOOR(EXUNIDAD/@CANTEMPAQ)*@CANTEMPAQ,
              EXISTEN=EXISTEN+FLOOR(EXUNIDAD/@CANTEMPAQ) 
        WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
       UPDATE SALOTE 
          SET CANTIDADU=CANTIDADU-FLOOR(CANTIDADU/@CANTEMPAQ)*@CANTEMPAQ,
              CANTIDAD=CANTIDAD+FLOOR(CANTIDADU/@CANTEMPAQ) 
        WHERE (CODSUCU=@CODSUCU) AND (CodProd=@CodProd) AND (CodUbic=@CodUbic);
     END;
  UPDATE SAPROD SET 
         EXISTEN =EX.EXISTEN,
         EXUNIDAD=EX.EXUNIDAD
    FROM (SELECT SUM(EXISTEN)  AS EXISTEN, 
                 SUM(EXUNIDAD) AS EXUNIDAD 
            FROM SAEXIS WITH (NOLOCK)
           WHERE (CODPROD=@CODPROD)) AS EX 
   WHERE (CodProd=@CodProd);
END;"
        ' Inside the procedure, when the SAEXIS update matches no row, @@ROWCOUNT is 0 and a new
        ' row is inserted. When CANTEMPAQ is above 1, whole packages are rolled up from loose
        ' units. SET expressions read the values from before the update, so with CANTEMPAQ 12 and
        ' EXUNIDAD 27, EXISTEN gains 2 and EXUNIDAD becomes 3. If the product is missing from
        ' SAPROD, @CANTEMPAQ stays NULL and the roll-up is skipped. SAPROD then receives totals
        ' summed over all branches and locations.
        Dim eQuery As New SqlCommand(bQuery, cnn)
        Try
            eQuery.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear proc SP_DMX_ACT_EXISTENCIAS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub ActualizarFechaV_VENTAS()
        Conexion()
        ' Backfills FechaV_Org for rows created before the triggers existed. Only rows where it is
        ' null or empty are set, so a rerun leaves earlier values unchanged. @@ERROR is read right
        ' after each UPDATE because the next statement resets it, and any nonzero total rolls back
        ' both tables together.
        Dim sQuery = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTAS
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT
    SET @NUMERRORS=0;
        UPDATE SAACXC SET FechaV_Org=FechaV WHERE ISNULL(FechaV_Org,'')=''
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
        UPDATE SAFACT SET FechaV_Org=FechaV WHERE ISNULL(FechaV_Org,'')=''
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTAS;
ELSE
    COMMIT TRANSACTION VENTAS;"
        Dim e_Query As New SqlCommand(sQuery, cnn)
        Dim TimeCom As Integer = 1800
        e_Query.CommandType = CommandType.Text
        e_Query.CommandTimeout = TimeCom
        Try
            e_Query.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar FechaV_Org SAACXC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearProcCambioFechaV()
        Conexion()
        ' Shifts a sale's due date by the delivery delay while keeping the original credit term.
        ' DiasEnt counts days from FechaE to @FechaEnt, DiasCred counts days from FechaE to
        ' FechaV_Org, and the new FechaV is FechaE plus both. For example, a 30-day credit with
        ' delivery 5 days after issue gives a due date 35 days after FechaE. Because the base is
        ' FechaV_Org and not FechaV, repeated calls do not stack delays. SAFACT is matched on
        ' NumeroD and TipoFac, then SAACXC rows with TipoCxc 10 are updated, all in one
        ' serializable transaction.
        Dim b_Query = "CREATE PROCEDURE [dbo].[SP_ADM_ACT_FECHAV_VENTAS_TALNORIO] 
		@NumeroD  VARCHAR(20),
		@TipoFac  VARCHAR(2),
		@FechaEnt DATETIME 
AS
SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTAS
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT
    SET @NUMERRORS=0;
DECLARE @DiasCred INT
DECLARE @DiasEnt  INT
DECLARE @DiasAdic INT
DECLARE @FechaV_N DATETIME
	SELECT TOP 1
			@DiasEnt=DATEDIFF(DAY,FechaE,@FechaEnt),
			@DiasCred=DATEDIFF(DAY,FechaE,FechaV_Org),
			@DiasAdic=@DiasCred+@DiasEnt,
			@FechaV_N=DATEADD(DAY,@DiasAdic,FechaE)
	FROM SAFACT WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac
	SET @NUMERRORS=@NUMERRORS+@@ERROR;
	UPDATE SAFACT SET FechaV=@FechaV_N WHERE NumeroD=@NumeroD AND TipoFac=@TipoFac
	SET @NUMERRORS=@NUMERRORS+@@ERROR;
	SELECT TOP 1
			@DiasEnt=DATEDIFF(DAY,FechaE,@FechaEnt),
			@DiasCred=DATEDIFF(DAY,FechaE,FechaV_Org),
			@DiasAdic=@DiasCred+@DiasEnt,
			@FechaV_N=DATEADD(DAY,@DiasAdic,FechaE)
	FROM SAACXC WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoCxc=10
	SET @NUMERRORS=@NUMERRORS+@@ERROR;
	UPDATE SAACXC SET FechaV=@FechaV_N WHERE NumeroD=@NumeroD AND TipoCxc=10
	SET @NUMERRORS=@NUMERRORS+@@ERROR;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTAS;
ELSE
    COMMIT TRANSACTION VENTAS;"
        Dim eQuery As New SqlCommand(b_Query, cnn)
        Dim TimeCom As Integer = 1800
        eQuery.CommandType = CommandType.Text
        eQuery.CommandTimeout = TimeCom
        Try
            eQuery.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Procedimiento actualizar FechaV Ventas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub ActualizarPeso_VENTAS()
        Conexion()
        Dim sQuery = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTAS
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT
    SET @NUMERRORS=0;
        UPDATE A SET A.PesoTALNORIO =
        ISNULL(CASE 
        WHEN A.EsServ=0 AND A.EsPesa=1 THEN A.Cantidad
        WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=0 THEN B.Peso*A.Cantidad
        WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=1 THEN (B.Peso/IIF(ISNULL(B.CantEmpaq,0)=0,1,B.CantEmpaq))*A.Cantidad
        END,0)
        FROM SAITEMFAC A WITH (NOLOCK)
        LEFT JOIN SAPROD B ON A.CodItem = B.CodProd
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
        UPDATE A SET PesoTALNORIO=
        ISNULL((SELECT SUM(A1.PesoTALNORIO) FROM SAITEMFAC A1 WITH (NOLOCK) WHERE A1.NumeroD=A.NumeroD AND A1.TipoFac=A.TipoFac),0)
        FROM SAFACT A WITH (NOLOCK)
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTAS;
ELSE
    COMMIT TRANSACTION VENTAS;"
        Dim eQuery As New SqlCommand(sQuery, cnn)
        Dim TimeCom As Integer = 1800
        eQuery.CommandType = CommandType.Text
        eQuery.CommandTimeout = TimeCom
        Try
            eQuery.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar Peso SAFACT y SAITEMFAC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
End Module
