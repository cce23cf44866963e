' Reads and maintains SAINSTA instance rows on SQL Server and the SARGOCAT rows tied to them. It
' lists instances with optional filters, checks whether another instance already holds a given
' column value, deletes an instance only while no SAPROD or SASERV row uses it, creates or updates
' an instance, walks an instance's descendants through InsPadre, and bulk-updates correlative
' settings from a grid. Every method calls Conexion() and then uses the shared cnn, and every
' method except MostrarInstancias closes cnn in Finally if it is open. Text results carry a code
' and a description joined by "|"; most write methods return "" on success and an error message
' otherwise.
Imports System.Data.SqlClient

Module Maestro_Instancias
    Public Function MostrarInstancias(ByRef CodInst_F As String, EsServ_F As String, Filtro_F As String) As DataTable
        Dim filtroCod As String = ""
        Dim filtroTipo As String = ""
        Dim filtroTexto As String = ""
        ' VB compares Nothing as equal to "", so a Nothing argument adds no filter, just as an
        ' empty one does.
        If CodInst_F <> "" Then
            filtroCod = "AND CodInst=@CodInst "
        End If
        If EsServ_F <> "" Then
            filtroTipo = "AND TipoIns=@TipoIns "
        End If
        If Filtro_F <> "" Then
            ' This is a prefix match on either code or description. Filtro_F = "AB" matches code
            ' "AB12" or description "ABONO". Any % or _ the caller types acts as a LIKE wildcard.
            filtroTexto = "AND (CodInst LIKE @Filtro + '%' OR Descrip LIKE @Filtro + '%') "
        End If
        Try
            Conexion()

            ' The CASE takes the first flag that is set, so a row with both DEsComp=1 and
            ' DEsSeri=1 is labelled 'ES COMPUESTO'. CodItem always comes back as an empty string
            ' column.
            cmd = New SqlCommand("SET DATEFORMAT YMD;
    SELECT 
	    CodInst,Descrip,
	    CASE 
	    WHEN DEsComp=1 THEN 'ES COMPUESTO'
	    WHEN DEsSeri=1 THEN 'USA SERIALES' 
	    WHEN DEsLote=1 THEN 'ES DE LOTE'
	    ELSE 'GENERAL' END TIPO,
	    TipoIns EsServ,DEsComp,DEsSeri,DEsLote,
	    Prefijo,ValueInt,LenCorrel,'' CodItem,InsPadre
    FROM SAINSTA WHERE (1=1) " & filtroTipo & filtroCod & filtroTexto, cnn)
            ' All three parameters are added on every call, even when their clause was left out of
            ' the text. If(x, "") keeps each one a string when the caller passed Nothing.
            cmd.Parameters.AddWithValue("@CodInst", If(CodInst_F, ""))
            cmd.Parameters.AddWithValue("@TipoIns", If(EsServ_F, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))

            ' The returned count is used as a Boolean, so any nonzero value goes on to the fill,
            ' including the -1 that ADO.NET reports for SELECT batches. The adapter then runs the
            ' same command again to get the rows.
            If cmd.ExecuteNonQuery Then
                Using newTable As New DataTable
                    Using newDataAdapter As New SqlDataAdapter(cmd)
                        newDataAdapter.Fill(newTable)
                        Return newTable
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            ' Errors reach the user only through this message box. The caller gets Nothing and
            ' must check for it before using the table.
            MessageBox.Show(ex.Message, "Error al mostrar instancias", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Looks for a different instance (CodInst not equal to CodInst_F) whose column Campo_F equals
    ''' Valor_F. It returns "value|Descrip" for the first hit, "" when none exists and Nothing on
    ''' error. For example, CodInst_F "5", Campo_F "Prefijo" and Valor_F "AB" return "AB|&lt;Descrip
    ''' of the other row&gt;" when another row has Prefijo AB.
    ''' </summary>
    Public Function BuscarValorInstancia(ByRef CodInst_F As String, Campo_F As String, Valor_F As String) As String
        Dim resultado As String = ""
        Conexion()
        ' Campo_F is spliced into the SQL text as is, not parameterized, so it must name a SAINSTA
        ' column. The same name is used again below to read the value.
        Dim strSql As String = "SELECT TOP 1 * FROM SAINSTA WHERE CodInst<>@CodInst AND " & Campo_F & "=@Valor"
        Dim cmd As New SqlCommand(strSql, cnn)
        cmd.Parameters.AddWithValue("@CodInst", If(CodInst_F, ""))
        cmd.Parameters.AddWithValue("@Valor", If(Valor_F, ""))
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read() Then
                ' Only the first row is read, which is all TOP 1 can return. The matched value
                ' comes first and the other instance's description follows the "|".
                resultado = dr(Campo_F).ToString & "|" & dr("Descrip").ToString
            End If
            Return resultado
        Catch ex As Exception
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Deletes the instance and its SARGOCAT rows only while no product or service references it.
    ''' It returns "" on success; otherwise the message is shown in a box and also returned.
    ''' </summary>
    Public Function BorrarInstancias(ByRef CodInst_F As String) As String
        Conexion()
        Dim numErrores As Integer = 0
        Dim cantItems As Integer = 0
        ' Counts and deletes run in one serializable transaction. 1004 is a sentinel for "still in
        ' use", kept apart from the @@ERROR sums, and any nonzero total rolls everything back. The
        ' final SELECT always returns one row. For example, 3 products and 0 services give
        ' ERROR=1004 and CantItems=3, and nothing is deleted.
        Dim strSql = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION INSTANCIA
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT;
SET @NUMERRORS=0;
DECLARE @CodInst VARCHAR(10)
DECLARE @CANTPROD INT
DECLARE @CANTSERV INT
SET @CodInst=@P_CodInst
SET @CANTPROD=(SELECT COUNT(CodProd) FROM SAPROD WITH (NOLOCK) WHERE CodInst=@CodInst) 
SET @CANTSERV=(SELECT COUNT(CodServ) FROM SASERV WITH (NOLOCK) WHERE CodInst=@CodInst) 
    IF (@CANTPROD + @CANTSERV)= 0
    BEGIN
        DELETE FROM SAINSTA WHERE CodInst=@CodInst
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
        DELETE FROM SARGOCAT WHERE CodInst=@CodInst
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    END
    ELSE
      SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION INSTANCIA;
ELSE
    COMMIT TRANSACTION INSTANCIA;
SELECT @NUMERRORS AS ERROR, ISNULL(@CANTPROD,0)+ISNULL(@CANTSERV,0) AS CantItems,@CodInst AS CodInst;"

        Dim cmd As New SqlCommand(strSql, cnn)
        cmd.Parameters.AddWithValue("@P_CodInst", If(CodInst_F, ""))
        Try
            Dim drA As SqlDataReader = cmd.ExecuteReader
            If drA.Read Then
                ' The values are read through ToString and CInt. If no row were read, both
                ' counters would stay 0 and the method would report success.
                numErrores = CInt(drA("ERROR").ToString)
                cantItems = CInt(drA("CantItems").ToString)
            End If
            ' ERROR>0 with CantItems>0 means the instance is in use (the 1004 case). ERROR>0 with
            ' no items means a delete failed. Anything else counts as success.
            If numErrores > 0 And cantItems > 0 Then
                ' Both Throws land in the Catch below, so every failure goes through a single path
                ' that shows the message and returns it.
                Throw New ArgumentException("Esta instancia tiene " & cantItems & " productos o servicios asociados no se puede eliminar!!!")
            ElseIf numErrores > 0 And cantItems = 0 Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            Else
                Return ""
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Instancia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs one batch that inserts or updates the instance and reads back its single result row. It
    ''' returns "CodInst|Descrip" on success, where a new instance carries its generated code, for
    ''' example "12|ROPA". On failure it returns a string that starts with "Error|". An empty or
    ''' Nothing CodInst_F selects the insert path.
    ''' </summary>
    Public Function CrearModificarInstancia(ByRef CodInst_F As String, InsPadre_F As String, Descrip_F As String, DEsComp_F As Integer, DEsSeri_F As Integer, DEsLote_F As Integer,
                                            EsServ_F As Integer, Prefijo_F As String, ValueInt_F As Integer, LenCorrel_F As Integer) As String
        Conexion()
        ' resultado stays "" if the batch returns no row, so an empty return means neither success
        ' nor a reported error.
        Dim resultado As String = ""
        ' An empty @CodInst inserts a new row and takes its code from SCOPE_IDENTITY; otherwise the
        ' row is updated and TipoIns and InsPadre stay untouched. Default SARGOCAT rows are seeded
        ' only for new rows with TipoIns 0. These are TipoRgo 0, 1 and 2 with NroUnico 0–3, plus
        ' TipoRgo 5 with NroUnico 1–5: 17 keys in all, each left with Monto 0. Under TipoRgo 5,
        ' NroUnico 1 gets Desde 0.00 and NroUnico 2–5 get Desde 1.00. The Integer flags are
        ' written into the text as quoted literals such as '1' and converted to INT on assignment.
        ' Any error count rolls back the whole batch.
        Dim strSql As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION UPDCATEGORIA
SET DATEFORMAT YMD;
DECLARE @NUMERRORS INT
DECLARE @NROCODINSTA INT
DECLARE @CodInst VARCHAR(10)  
DECLARE @InsPadre VARCHAR(10)  
DECLARE @Descrip VARCHAR(60) 
DECLARE @DEsComp INT
DECLARE @DEsSeri INT
DECLARE @DEsLote INT
DECLARE @TipoIns INT
DECLARE @DEsCorrel INT
DECLARE @DigitosC INT
DECLARE @ValueInt INT
DECLARE @LenCorrel INT
DECLARE @Prefijo VARCHAR(15)
SET @NUMERRORS=0
SET @CodInst=@P_CodInst
SET @InsPadre=@P_InsPadre
SET @Descrip=@P_Descrip
SET @DEsComp='" & DEsComp_F & "'
SET @DEsSeri='" & DEsSeri_F & "'
SET @DEsLote='" & DEsLote_F & "'
SET @TipoIns='" & EsServ_F & "'
SET @ValueInt='" & ValueInt_F & "'
SET @LenCorrel='" & LenCorrel_F & "'
SET @Prefijo=@P_Prefijo
SET @DEsCorrel=1
SET @DigitosC=1

IF @CodInst=''
    BEGIN
        INSERT INTO SAINSTA(Descrip,TipoIns,Descto,DEsComp,DEsSeri,DEsLote,DEsCorrel,DigitosC,Prefijo,ValueInt,LenCorrel,InsPadre) 
                    VALUES (@descrip,@TipoIns,0,@DEsComp,@DEsSeri,@DEsLote,@DEsCorrel,@DigitosC,@Prefijo,@ValueInt,@LenCorrel,@InsPadre)
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        SET @NROCODINSTA=SCOPE_IDENTITY()
    END
ELSE
    BEGIN
        UPDATE SAINSTA SET 
                        Descrip =  @descrip,
                        Prefijo =  @Prefijo,
                        ValueInt = @ValueInt,
                        LenCorrel =@LenCorrel,
                        DEsComp =  @DEsComp,
                        DEsSeri =  @DEsSeri,
                        DEsLote =  @DEsLote
        WHERE CodInst=@CodInst
        SET @NUMERRORS=@NUMERRORS+@@ERROR
    END;

IF @CodInst='' AND @TipoIns='0'
BEGIN
SET @CodInst=@NROCODINSTA

IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=0))
   INSERT INTO SARGOCAT ([CodInst]) VALUES (@CodInst)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=0))
   INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
   UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=0)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=1))
   INSERT INTO SARGOCAT ([CodInst],[NroUnico]) VALUES (@CodInst,1)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=1))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=1)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=2))
    INSERT INTO SARGOCAT ([CodInst],[NroUnico]) VALUES (@CodInst,2)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=2))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=2)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=3))
    INSERT INTO SARGOCAT ([CodInst],[NroUnico]) VALUES (@CodInst,3)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=3))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=0) And (NroUnico=3)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=0))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo]) VALUES (@CodInst,1)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=0))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=0)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=1))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,1,1)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=1))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=1)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=2))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,1,2)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=2))
     INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=2)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=3))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,1,3)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=3))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=1) And (NroUnico=3)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=0))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo]) VALUES (@CodInst,2)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=0))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE  
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=0)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=1))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,2,1)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=1))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=1)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=2))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,2,2)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=2))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=2)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=3))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,2,3)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=3))
    INSERT INTO SARGOCAT ([Monto]) VALUES (0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=2) And (NroUnico=3)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=1))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,5,1)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=1))
    INSERT INTO SARGOCAT ([Desde],[Hasta],[Monto]) VALUES (0.00,0.00,0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Desde]=0.00,[Hasta]=0.00,[Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=1)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=2))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,5,2)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=2))
    INSERT INTO SARGOCAT ([Desde],[Hasta],[Monto]) VALUES (1.00,0.00,0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Desde]=1.00,[Hasta]=0.00,[Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=2)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=3))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,5,3)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=3))
    INSERT INTO SARGOCAT ([Desde],[Hasta],[Monto]) VALUES (1.00,0.00,0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Desde]=1.00,[Hasta]=0.00,[Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=3)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=4))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico])VALUES (@CodInst,5,4)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=4))
    INSERT INTO SARGOCAT ([Desde],[Hasta],[Monto]) VALUES (1.00,0.00,0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Desde]=1.00,[Hasta]=0.00,[Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=4)
IF NOT EXISTS(SELECT TOP 1 CodInst FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=5))
    INSERT INTO SARGOCAT ([CodInst],[TipoRgo],[NroUnico]) VALUES (@CodInst,5,5)
IF NOT EXISTS(SELECT TOP 1 * FROM SARGOCAT WITH (NOLOCK) WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=5))
    INSERT INTO SARGOCAT ([Desde],[Hasta],[Monto]) VALUES (1.00,0.00,0.00)
ELSE 
    UPDATE SARGOCAT WITH (ROWLOCK) SET [Desde]=1.00,[Hasta]=0.00,[Monto]=0.00 WHERE (CodInst=@CodInst) And (TipoRgo=5) And (NroUnico=5)
END;

IF @CodInst='' SET @CodInst=@NROCODINSTA

IF @NUMERRORS>0
    ROLLBACK TRANSACTION UPDCATEGORIA;
ELSE
    COMMIT TRANSACTION UPDCATEGORIA;
SELECT @NUMERRORS AS ERROR, @CodInst AS CodInst,@Descrip AS Descrip"

        ' Only the four text values go in as parameters; the numeric flags are already written
        ' into the SQL text.
        Dim cmd As New SqlCommand(strSql, cnn)
        ' If(CodInst_F, "") turns Nothing into "", which the batch reads as "create a new
        ' instance".
        cmd.Parameters.AddWithValue("@P_CodInst", If(CodInst_F, ""))
        cmd.Parameters.AddWithValue("@P_InsPadre", If(InsPadre_F, ""))
        cmd.Parameters.AddWithValue("@P_Descrip", If(Descrip_F, ""))
        cmd.Parameters.AddWithValue("@P_Prefijo", If(Prefijo_F, ""))
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                ' ERROR is compared as text. Any value other than "0" throws, and the Catch below
                ' turns that into the "Error|..." return. The text of Auditoria.Resultado is
                ' appended to the message.
                If dr("ERROR").ToString <> "0" Then
                    Throw New ArgumentException("Error al ejecutar querys en BD " & vbCrLf & Auditoria.Resultado)
                Else
                    resultado = dr("CodInst").ToString & "|" & dr("Descrip").ToString
                End If

            End If
            Return resultado
        Catch ex As Exception
            ' The "Error|" prefix keeps the usual two-part layout, so a caller splitting on "|"
            ' finds "Error" where a code would otherwise be.
            Return "Error|Error registrando instancia" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the codes of the given instance and all its descendants joined by ",", then "|",
    ''' then their descriptions joined by " / " with the first one cut off. It returns Nothing on
    ''' any failure.
    ''' </summary>
    Public Function VerInstanciasPadresHijos(ByRef CodInst_F As String) As String
        Conexion()
        Dim resultado As String
        Dim codigos As String = ""
        Dim descripcion As String = ""
        ' The recursive CTE d starts at @CodInst and keeps adding rows whose InsPadre is already
        ' in d, so it reaches every level below. The SELECT with variables then concatenates over
        ' all of d in CodInst order. For instance 3 "A" with children 5 "B" and 4 "C", this gives
        ' @VALOR "3,4,5" and @DESCR "A / C / B". A cycle in InsPadre or a depth past SQL Server's
        ' default recursion limit of 100 raises an error.
        Dim strSql As String = "DECLARE @VALOR VARCHAR(MAX)
                 DECLARE @DESCR VARCHAR(MAX)
                 WITH d AS(
                            SELECT CodInst, Descrip, InsPadre, CAST(Descrip AS VARCHAR(MAX)) AS cadena, CAST(CodInst AS VARCHAR(MAX)) AS Cod
                            FROM SAINSTA
	 	                    WHERE CodInst=@CodInst
                            UNION ALL
                            SELECT h.CodInst, h.Descrip, h.InsPadre, 
		                    d.cadena + ' / ' + h.Descrip,
		                    d.Cod + ',' + CAST(h.CodInst AS VARCHAR(MAX)) 
                            FROM SAINSTA h INNER JOIN d ON h.InsPadre = d.CodInst
                            )
                 SELECT 
                 @VALOR = COALESCE(@VALOR + ',', '') + CAST(CodInst AS VARCHAR(MAX)),
                 @DESCR = COALESCE(@DESCR + ' / ', '') + CAST(Descrip AS VARCHAR(MAX))
                 FROM d ORDER BY CodInst
                 SELECT @VALOR CodInst,@DESCR Descrip"

        Dim cmd As New SqlCommand(strSql, cnn)
        cmd.Parameters.AddWithValue("@CodInst", If(CodInst_F, ""))
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                ' An unknown code leaves both variables NULL, and assigning DBNull to a String
                ' throws. The Catch then makes the method return Nothing.
                codigos = dr("CodInst")
                descripcion = dr("Descrip")
            End If

            ' This is the length of the text before the first " / ", that is, the description of
            ' the row that sorts first by CodInst.
            Dim intPosition As Integer = Len(Split(descripcion, " / ")(0))
            Dim intCut As Integer = Len(descripcion)

            ' Mid starts at intPosition + 2, so it drops the first intPosition + 1 characters.
            ' intCut is the whole length, which is always enough to reach the end.
            descripcion = Mid(descripcion, intPosition + 2, intCut)
            resultado = codigos & "|" & descripcion
            Return resultado
        Catch ex As Exception
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs the same descendant walk as VerInstanciasPadresHijos but returns one column of the
    ''' result without cutting anything. Campo_F must be "CodInst" or "Descrip", the only columns
    ''' the batch returns; any other name throws and the method returns Nothing.
    ''' </summary>
    Public Function VerCampoInstancia(ByRef Cod_Insta As String, Campo_F As String) As String
        Conexion()
        Dim valor As String = ""
        Dim strSql As String = "DECLARE @VALOR VARCHAR(MAX)
                 DECLARE @DESCR VARCHAR(MAX)
                 WITH d AS(
                            SELECT CodInst, Descrip, InsPadre, CAST(Descrip AS VARCHAR(MAX)) AS cadena, CAST(CodInst AS VARCHAR(MAX)) AS Cod
                            FROM SAINSTA
	 	                    WHERE CodInst=@CodInst
                            UNION ALL
                            SELECT h.CodInst, h.Descrip, h.InsPadre, 
		                    d.cadena + ' / ' + h.Descrip,
		                    d.Cod + ',' + CAST(h.CodInst AS VARCHAR(MAX)) 
                            FROM SAINSTA h INNER JOIN d ON h.InsPadre = d.CodInst
                            )
                 SELECT 
                 @VALOR = COALESCE(@VALOR + ',', '') + CAST(CodInst AS VARCHAR(MAX)),
                 @DESCR = COALESCE(@DESCR + ' / ', '') + CAST(Descrip AS VARCHAR(MAX))
                 FROM d ORDER BY CodInst
                 SELECT @VALOR CodInst,@DESCR Descrip"

        Dim cmd As New SqlCommand(strSql, cnn)
        cmd.Parameters.AddWithValue("@CodInst", If(Cod_Insta, ""))
        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                ' ToString turns a NULL from an unknown code into "", so unlike
                ' VerInstanciasPadresHijos this returns "" rather than Nothing in that case.
                valor = dr(Campo_F).ToString
            End If
            Return valor
        Catch ex As Exception
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes Prefijo, ValueInt and LenCorrel from each row of Form43.MultiData back to SAINSTA,
    ''' matching on CodInst. There is no transaction, so rows before a failing row stay updated. It
    ''' returns "" or a message that names the failing row's description.
    ''' </summary>
    Public Function ModificarCorrelInstancias() As String
        Conexion()
        Dim strSql As String
        Dim descripcion As String = ""
        strSql = "UPDATE SAINSTA SET Prefijo=@Prefijo, ValueInt=@ValueInt, LenCorrel=@LenCorrel WHERE CodInst=@CodInst"

        Dim cmd As New SqlCommand(strSql, cnn)
        Try
            ' One command object is reused for every row. The parameters are cleared at the top of
            ' each pass so they are not added twice.
            For Each nuevaFila As DataGridViewRow In Form43.MultiData.Rows
                cmd.Parameters.Clear()
                ' descripcion is captured before the conversions so that, if a CInt below fails,
                ' the Catch message names the row being processed.
                descripcion = CStr(nuevaFila.Cells("Descrip").FormattedValue)
                cmd.Parameters.AddWithValue("@CodInst", CStr(nuevaFila.Cells("CodInst").FormattedValue))
                cmd.Parameters.AddWithValue("@Prefijo", CStr(nuevaFila.Cells("Prefijo").FormattedValue))
                ' ValueInt and LenCorrel are read from the raw cell Value and converted with CInt.
                ' A non-numeric cell throws and stops the loop at that row.
                cmd.Parameters.AddWithValue("@ValueInt", CInt(nuevaFila.Cells("ValueInt").Value))
                cmd.Parameters.AddWithValue("@LenCorrel", CInt(nuevaFila.Cells("LenCorrel").Value))
                cmd.ExecuteNonQuery()
            Next
            Return ""
        Catch ex As Exception
            Return "Error al modificando instancia " & descripcion & "!!!" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Moves an instance under a new parent by rewriting its InsPadre, which changes the descendant
    ''' sets the CTE walks above return. Unlike the other methods, the arguments are passed without
    ''' replacing Nothing. It returns "" or the error message, which is also shown to the user.
    ''' </summary>
    Public Function ModificarHijosInstancias(ByRef CodInst_F As String, InsPadre_F As String) As String
        Conexion()
        Dim strSql As String
        strSql = "UPDATE SAINSTA SET InsPadre=@InsPadre WHERE CodInst=@CodInst"

        Dim cmd As New SqlCommand(strSql, cnn)
        Try
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CodInst", CodInst_F)
            cmd.Parameters.AddWithValue("@InsPadre", InsPadre_F)
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mover Instancia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
End Module
