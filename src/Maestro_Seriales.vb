' Reads and changes the serial numbers kept per product and storage location in SASERI, using the
' shared connection cnn and, for the reads, the shared command cmd. The two read functions return
' DataTables, or Nothing after showing any error in a message box. InsertarSeriales and
' BorrarSeriales each send one SERIALIZABLE T-SQL batch that takes the next document number,
' writes an inventory operation header, item line and serial link, adjusts stock through
' SP_DMX_ACT_EXISTENCIAS, and adds or removes the SASERI row. The batch commits or rolls back as a
' whole and returns an error code, which the VB side turns into a message before closing cnn.
Imports System.Data
Imports System.Data.SqlClient
Module Maestro_Seriales


    ''' <summary>
    ''' Counts the serials of CodProd.CodProd held in the location currently stored in
    ''' Maestro_Depositos.CodUbic, so that shared value must be set before the call; the result is a
    ''' one-row table with the column Existencia, or Nothing on failure.
    ''' </summary>
    Public Function MostrarCantProdSeri(CodProd As Propiedades) As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT COUNT(NroSerial) Existencia FROM SASERI WHERE CODPROD=@CodProd AND CodUbic=@CodUbic")
            cmd.Connection = cnn
            ' Concatenating with an empty string turns a Nothing value into an empty parameter
            ' instead of a null one.
            cmd.Parameters.AddWithValue("@CodProd", "" & CodProd.CodProd)
            cmd.Parameters.AddWithValue("@CodUbic", "" & Maestro_Depositos.CodUbic)
            ' The statement runs once here to choose the branch, and the adapter then runs it
            ' again to fill the table.
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using adp As New SqlDataAdapter(cmd)
                        adp.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors are shown to the user and reach the caller only as a Nothing result.
            MessageBox.Show(ex.Message, "Error al MostrarCantProdSeri", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns every SASERI row of one product and location; a non-empty Filtro_F narrows them to
    ''' serials that begin with that text. In VB, a Nothing string compares equal to an empty
    ''' string, so Nothing for Filtro_F means no filter.
    ''' </summary>
    Public Function MostrarSerialesProd(CodItem_F As String, CodUbic_F As String, Filtro_F As String) As DataTable
        Dim Filtro As String = ""
        If Filtro_F <> "" Then
            ' Only the clause text is added to the SQL; the user's filter goes in as a parameter,
            ' so its content can't change the statement.
            Filtro = "AND NroSerial LIKE @Filtro "
        End If
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM SASERI WHERE CodProd=@CodProd AND CodUbic=@CodUbic " & Filtro)
            cmd.Connection = cnn
            ' If(x, "") sends an empty string when the argument is Nothing.
            cmd.Parameters.AddWithValue("@CodProd", If(CodItem_F, ""))
            cmd.Parameters.AddWithValue("@CodUbic", If(CodUbic_F, ""))
            If Filtro_F <> "" Then
                ' The trailing % makes this a prefix match: a filter of AB matches AB123 and ABX,
                ' but not XAB.
                cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            End If
            If cmd.ExecuteNonQuery Then
                Using dt2 As New DataTable
                    Using adp2 As New SqlDataAdapter(cmd)
                        adp2.Fill(dt2)
                        Return dt2
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Seriales", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Records one serial entering a location as an inventory charge document of type O and adds it
    ''' to SASERI. Stock, average cost and period totals change only if the whole batch commits; a
    ''' duplicate serial or an already-used document number rolls everything back.
    ''' </summary>
    Public Sub InsertarSeriales(ByRef CodItem_F As String, CodUbic_F As String, Serial_F As String)

        Call Conex.Conexion()

        Dim Numerror As Integer = 0
        Dim Documento As String = ""
        ' Each statement is followed by adding @@ERROR to @NUMERRORS, so any single failure leaves
        ' it above zero and forces the final rollback; IF and ELSE without BEGIN cover only the
        ' next statement, so most SET lines run on either branch. Average cost example: CostPro 10
        ' and Existen 4 give (10*4+10)/(4+1)=10; with Existen -1 the divisor is 0, so CostPro
        ' becomes @COSTO. Stock is read before SP_DMX_ACT_EXISTENCIAS so that ExistAnt holds the
        ' level before the move. An existing serial sets the code 1003, and a document number
        ' already used as type O sets 1004.
        Dim Sql As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION OPERACIONINV
SET DATEFORMAT YMD
DECLARE
    @NUMEROOPI    VARCHAR(20),
    @NROUNICO     INT,
    @NROUNICOLOT  INT,
    @NUMERRORS    INT,
    @EXISTANT     DECIMAL(28,3),
    @EXISTANTUND  DECIMAL(28,3),
    @EXISTANT2    DECIMAL(28,3),
    @EXISTANTUND2 DECIMAL(28,3),
    @RESPONSABLE  VARCHAR(20),
    @PERIODO      VARCHAR(10),
    @CANTIDAD     DECIMAL(18,4),
    @OBSERVACION  VARCHAR(40),
    @COSTOPRO     DECIMAL(18,4),
    @COSTO        DECIMAL(18,4),
    @FECHACORTA   VARCHAR(20),
    @DESCRIP      VARCHAR(40),
    @DESCRIP2     VARCHAR(40),
    @DESCRIP3     VARCHAR(40);
DECLARE @CODPROD VARCHAR(20),@CODDEPO VARCHAR(10),@SERIAL VARCHAR(40),@CODUSUA VARCHAR(20),@CODESTA VARCHAR(20),@CODSUCU VARCHAR(10);
SET @NUMERRORS=0;
        EXEC SP_DMX_PROXCORREL '00000','PrxCargo',@NUMEROOPI OUTPUT;
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    SET @CANTIDAD=1
    SET @OBSERVACION='OPERACION REALIZADA DESDE TALNORIO'
    SET @FECHACORTA=(SELECT FORMAT(GETDATE(),'yyyy-MM-dd'))
    SET @RESPONSABLE=@pResponsable
    SET @CODUSUA=@pCodUsua
    SET @CODPROD=@pCodProd
    SET @CODDEPO=@pCodDepo
    SET @SERIAL=@pSerial
    SET @CODESTA=@pCodEsta
    SELECT @PERIODO=MesCurso,@CODSUCU=CodSucu FROM SACONF
SELECT TOP 1 @COSTOPRO=CostPro*@CANTIDAD,@COSTO=CostPro,@DESCRIP=Descrip,@DESCRIP2=Descrip2,@DESCRIP3=Descrip3 FROM SAPROD WITH (NOLOCK) WHERE CodProd=@CODPROD
IF NOT EXISTS(SELECT NUMEROD FROM SAOPEI WITH (NOLOCK) WHERE CODSUCU='00000' AND TIPOOPI='O' AND NUMEROD=@NUMEROOPI)
    BEGIN
        IF NOT EXISTS(SELECT TOP 1 * FROM SAOPEI WITH (NOLOCK) WHERE CodSucu='00000' AND TipoOpI='O' AND NumeroD=@NUMEROOPI)
            INSERT INTO SAOPEI (TipoOpI,NumeroD,Signo,CodSucu,CodEsta,CodUsua,Autori,Respon,UsoMat,CodUbic,CodUbic2,Monto,FechaE,FechaT,CodOper,UsoInterno)
            VALUES ('O',@NUMEROOPI,1,'00000',@CODESTA,@CODUSUA,@RESPONSABLE,@RESPONSABLE,@OBSERVACION,@CODDEPO,'',@COSTOPRO,GETDATE(),GETDATE(),'',0)
        ELSE 
            UPDATE SAOPEI WITH (ROWLOCK) SET TipoOpI='O',NumeroD=@NUMEROOPI,Signo=1,CodSucu='00000',
                CodEsta=@CODESTA,CodUsua=@CODUSUA,Autori=@RESPONSABLE,Respon=@RESPONSABLE,UsoMat=@OBSERVACION,CodUbic=@CODDEPO,CodUbic2='',Monto=@COSTOPRO,
                FechaE=GETDATE(),FechaT=GETDATE(),CodOper='',UsoInterno=0
                WHERE (CodSucu='00000') And (TipoOpI='O') And (NumeroD=@NUMEROOPI)
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            UPDATE SAPROD WITH (ROWLOCK) SET CostPro=CASE WHEN Existen+@CANTIDAD>0 THEN ((CostPro*Existen)+(@COSTOPRO))/(Existen+@CANTIDAD) ELSE @COSTO END WHERE CodProd=@CODPROD
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            IF NOT EXISTS(SELECT TOP 1 CodProd FROM SAEPRD WITH (NOLOCK) WHERE CodProd=@CODPROD AND Periodo=@PERIODO)
                INSERT INTO SAEPRD (CodProd,Periodo) VALUES (@CODPROD,@PERIODO)
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            UPDATE SAEPRD WITH (ROWLOCK) SET CntCargos=CntCargos+@CANTIDAD,MtoCargos=MtoCargos+@COSTOPRO WHERE CodProd=@CODPROD AND Periodo=@PERIODO
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            SELECT @EXISTANT=EXISTEN, @EXISTANTUND=EXUNIDAD FROM SAEXIS WITH (NOLOCK) WHERE CodProd=@CODPROD AND CODUBIC=@CODDEPO;
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            EXEC SP_DMX_ACT_EXISTENCIAS @CODSUCU,@CODPROD,@CODDEPO,@CANTIDAD,0,@FECHACORTA
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            INSERT INTO SASEPROPI (TipoOpI,NumeroD,CodSucu,CodItem,NroLinea,NroSerial,CodUbic) VALUES ('O',@NUMEROOPI,'00000',@CODPROD,1,@SERIAL,@CODDEPO)
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            IF NOT EXISTS(SELECT NroSerial FROM SASERI WITH (NOLOCK) WHERE CodProd=@CODPROD AND CodUbic=@CODDEPO AND NroSerial=@SERIAL) 
                BEGIN 
                    INSERT INTO SASERI (CodProd,CodUbic,NroSerial) VALUES (@CODPROD,@CODDEPO,@SERIAL) 
                    SET @NUMERRORS=@NUMERRORS+@@ERROR
                END  
            ELSE 
                SET @NUMERRORS=1003;
                SET @NUMERRORS=@NUMERRORS+@@ERROR
        INSERT INTO SAITEMOPI (CodSucu,TipoOpI,NumeroD,NroLinea,FechaE,CodItem,CodUbic,Signo,Descrip1,Descrip2,Descrip3,Cantidad,NroUnicoL,FechaL,DEsSeri,ExistAnt,ExistAntU,ExistAnt2,ExistAntU2)
        VALUES ('00000','O',@NUMEROOPI,1,GETDATE(),@CODPROD,@CODDEPO,1,@DESCRIP,@DESCRIP2,@DESCRIP3,@CANTIDAD,ISNULL(@NROUNICOLOT,0),GETDATE(),1,ISNULL(@EXISTANT,0),ISNULL(@EXISTANTUND,0),ISNULL(@EXISTANT2,0),ISNULL(@EXISTANTUND2,0))
            SET @NUMERRORS=@NUMERRORS+@@ERROR
    END
ELSE
    SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION OPERACIONINV;
ELSE
    COMMIT TRANSACTION OPERACIONINV;
SELECT @NUMERRORS AS ERROR, ISNULL(@NUMEROOPI,'') AS NUMEROD"
        ' This local cmd shadows the shared cmd that the read functions use.
        Dim cmd As New SqlCommand(Sql, cnn)
        ' The responsible person and user code come from the application settings and the station
        ' code from Estacion; all three are written into the SAOPEI header.
        cmd.Parameters.AddWithValue("@pResponsable", "" & My.Settings.DesUsua)
        cmd.Parameters.AddWithValue("@pCodUsua", "" & My.Settings.CodUsua)
        cmd.Parameters.AddWithValue("@pCodProd", If(CodItem_F, ""))
        cmd.Parameters.AddWithValue("@pCodDepo", If(CodUbic_F, ""))
        cmd.Parameters.AddWithValue("@pSerial", If(Serial_F, ""))
        cmd.Parameters.AddWithValue("@pCodEsta", "" & Estacion)
        Try
            ' The batch ends with a single-row SELECT of the error code and the document number,
            ' and that row is the only one read.
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                ' The returned text is converted to Integer on assignment; if no row is read,
                ' Numerror stays 0 and the operation counts as successful.
                Numerror = reader("ERROR").ToString()
                Documento = reader("NUMEROD").ToString()
            End If
            ' Known codes get specific messages; any other positive total, such as a sum of
            ' @@ERROR values, gets a generic one.
            If Numerror = 1004 Then
                Throw New ArgumentException("El documento " & Documento & " ya existe revise e intente de nuevo!!!")
            End If
            If Numerror = 1003 Then
                Throw New ArgumentException("Ya existe un serial con estas caracteristicas!!!")
            End If
            If Numerror > 0 And (Numerror <> 1003 And Numerror <> 1004) Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If
        Catch ex As Exception
            ' Every failure, including the exceptions thrown above, ends here as a message box;
            ' the caller gets no return value or exception either way.
            MessageBox.Show(ex.Message, "Error al Insertar Registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' cnn is closed after every call, and each method here calls Conexion at its start
            ' before cnn is used again.
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Records one serial leaving a location as a discharge document of type P with sign -1 and
    ''' deletes it from SASERI; a missing serial gives the code 1002, and the whole batch rolls
    ''' back.
    ''' </summary>
    Public Sub BorrarSeriales(ByRef CodItem_F As String, CodUbic_F As String, Serial_F As String)

        Dim Numerror As Integer = 0
        Dim Documento As String = ""
        Call Conex.Conexion()

        ' The quantity stays 1 for the header cost and the item line, while @CANTIDAD2 = -1 drives
        ' the stock change and the period discharge count. With CostPro 10, one call adds -1 to
        ' CntDescarg and -10 to MtoDescarg. Unlike the insert batch, this one does not recalculate
        ' SAPROD's average cost. The correlative is drawn under PrxDesc instead of PrxCargo, and
        ' errors are summed and acted on the same way.
        Dim Sql As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION OPERACIONINV
SET DATEFORMAT YMD
DECLARE
    @NUMEROOPI    VARCHAR(20),
    @NROUNICO     INT,
    @NROUNICOLOT  INT,
    @NUMERRORS    INT,
    @EXISTANT     DECIMAL(28,3),
    @EXISTANTUND  DECIMAL(28,3),
    @EXISTANT2    DECIMAL(28,3),
    @EXISTANTUND2 DECIMAL(28,3),
    @RESPONSABLE  VARCHAR(20),
    @PERIODO      VARCHAR(10),
    @CANTIDAD     DECIMAL(18,4),
    @CANTIDAD2    DECIMAL(18,4),
    @OBSERVACION  VARCHAR(40),
    @COSTOPRO     DECIMAL(18,4),
    @COSTO        DECIMAL(18,4),
    @FECHACORTA   VARCHAR(20),
    @DESCRIP      VARCHAR(40),
    @DESCRIP2     VARCHAR(40),
    @DESCRIP3     VARCHAR(40);
SET @NUMERRORS=0;
DECLARE @CODPROD VARCHAR(20),@CODDEPO VARCHAR(10),@SERIAL VARCHAR(40),@CODUSUA VARCHAR(20),@CODESTA VARCHAR(20),@CODSUCU VARCHAR(10);
        EXEC SP_DMX_PROXCORREL '00000','PrxDesc',@NUMEROOPI OUTPUT;
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
    SET @CANTIDAD= 1
    SET @CANTIDAD2=(-@CANTIDAD)
    SET @OBSERVACION='OPERACION REALIZADA DESDE TALNORIO'
    SET @FECHACORTA=(SELECT FORMAT(GETDATE(),'yyyy-MM-dd'))
    SET @RESPONSABLE=@pResponsable
    SET @CODUSUA=@pCodUsua
    SET @CODPROD=@pCodProd
    SET @CODDEPO=@pCodDepo
    SET @SERIAL=@pSerial
    SET @CODESTA=@pCodEsta
    SELECT @PERIODO=MesCurso,@CODSUCU=CodSucu FROM SACONF
SELECT TOP 1 @COSTOPRO=CostPro*@CANTIDAD,@COSTO=CostPro,@DESCRIP=Descrip,@DESCRIP2=Descrip2,@DESCRIP3=Descrip3 FROM SAPROD WITH (NOLOCK) WHERE CodProd=@CODPROD
IF NOT EXISTS(SELECT NumeroD FROM SAOPEI WITH (NOLOCK) WHERE CodSucu='00000' AND TIPOOPI='P' AND NumeroD=@NUMEROOPI)
    BEGIN
        IF NOT EXISTS(SELECT TOP 1 * FROM SAOPEI WITH (NOLOCK) WHERE CodSucu='00000' AND TipoOpI='P' AND NumeroD=@NUMEROOPI)
            INSERT INTO SAOPEI (TipoOpI,NumeroD,Signo,CodSucu,CodEsta,CodUsua,Autori,Respon,UsoMat,CodUbic,CodUbic2,Monto,FechaE,FechaT,CodOper,UsoInterno)
            VALUES ('P',@NUMEROOPI,-1,'00000',@CODESTA,@CODUSUA,@RESPONSABLE,@RESPONSABLE,@OBSERVACION,@CODDEPO,'',@COSTOPRO,GETDATE(),GETDATE(),'',0)
        ELSE 
            UPDATE SAOPEI WITH (ROWLOCK) SET TipoOpI='P',NumeroD=@NUMEROOPI,Signo=-1,CodSucu='00000',
            CodEsta=@CODESTA,CodUsua=@CODUSUA,Autori=@RESPONSABLE,Respon=@RESPONSABLE,UsoMat=@OBSERVACION,CodUbic=@CODDEPO,CodUbic2='',Monto=@COSTOPRO,
            FechaE=GETDATE(),FechaT=GETDATE(),CodOper='',UsoInterno=0
            WHERE (CodSucu='00000') And (TipoOpI='P') And (NumeroD=@NUMEROOPI)
            SET @NUMERRORS=@NUMERRORS+@@ERROR
        IF NOT EXISTS(SELECT TOP 1 CodProd FROM SAEPRD WITH (NOLOCK) WHERE CodProd=@CODPROD AND Periodo=@PERIODO)
            INSERT INTO SAEPRD (CodProd,Periodo) VALUES (@CODPROD,@PERIODO)
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            UPDATE SAEPRD WITH (ROWLOCK) SET CntDescarg=CntDescarg+@CANTIDAD2,MtoDescarg=MtoDescarg+-@COSTOPRO WHERE CodProd=@CODPROD AND Periodo=@PERIODO
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            SELECT @EXISTANT=EXISTEN, @EXISTANTUND=EXUNIDAD FROM SAEXIS WITH (NOLOCK) WHERE CODPROD=@CODPROD AND CODUBIC=@CODDEPO;
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            EXEC SP_DMX_ACT_EXISTENCIAS @CODSUCU,@CODPROD,@CODDEPO,@CANTIDAD2,0,@FECHACORTA
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            INSERT INTO SASEPROPI (TipoOpI,NumeroD,CodSucu,CodItem,NroLinea,NroSerial,CodUbic) VALUES ('P',@NUMEROOPI,'00000',@CODPROD,1,@SERIAL,@CODDEPO)
            SET @NUMERRORS=@NUMERRORS+@@ERROR
        IF EXISTS(SELECT NroSerial FROM SASERI WITH (NOLOCK) WHERE CodProd=@CODPROD AND CodUbic=@CODDEPO AND NroSerial=@SERIAL) 
            BEGIN 
                DELETE FROM SASERI WHERE CodProd=@CODPROD AND CodUbic=@CODDEPO AND NroSerial=@SERIAL
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            END  
        ELSE 
            SET @NUMERRORS=1002;
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            INSERT INTO SAITEMOPI (CodSucu,TipoOpI,NumeroD,NroLinea,FechaE,CodItem,CodUbic,Signo,Descrip1,Descrip2,Descrip3,Cantidad,NroUnicoL,FechaL,DEsSeri,ExistAnt,ExistAntU,ExistAnt2,ExistAntU2)
            VALUES ('00000','P',@NUMEROOPI,1,GETDATE(),@CODPROD,@CODDEPO,-1,@DESCRIP,@DESCRIP2,@DESCRIP3,@CANTIDAD,ISNULL(@NROUNICOLOT,0),GETDATE(),1,ISNULL(@EXISTANT,0),ISNULL(@EXISTANTUND,0),ISNULL(@EXISTANT2,0),ISNULL(@EXISTANTUND2,0))
            SET @NUMERRORS=@NUMERRORS+@@ERROR
    END
ELSE
    SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION OPERACIONINV;
ELSE
    COMMIT TRANSACTION OPERACIONINV;
SELECT @NUMERRORS AS ERROR, ISNULL(@NUMEROOPI,'') AS NUMEROD"
        ' The parameters match those of InsertarSeriales, so both batches receive the same inputs.
        Dim cmd As New SqlCommand(Sql, cnn)
        cmd.Parameters.AddWithValue("@pResponsable", "" & My.Settings.DesUsua)
        cmd.Parameters.AddWithValue("@pCodUsua", "" & My.Settings.CodUsua)
        cmd.Parameters.AddWithValue("@pCodProd", If(CodItem_F, ""))
        cmd.Parameters.AddWithValue("@pCodDepo", If(CodUbic_F, ""))
        cmd.Parameters.AddWithValue("@pSerial", If(Serial_F, ""))
        cmd.Parameters.AddWithValue("@pCodEsta", "" & Estacion)
        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                Numerror = reader("ERROR").ToString()
                Documento = reader("NUMEROD").ToString()
            End If
            If Numerror = 1004 Then
                Throw New ArgumentException("El documento " & Documento & " ya existe revise e intente de nuevo!!!")
            End If
            ' The code 1002 belongs to this batch only and takes the place of the duplicate-serial
            ' code used on insert.
            If Numerror = 1002 Then
                Throw New ArgumentException("No existe un serial con estas caracteristicas!!!")
            End If
            If Numerror > 0 And (Numerror <> 1002 And Numerror <> 1004) Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If
        Catch ex As Exception
            ' As with insertion, failures are only shown to the user and are not passed back to
            ' the caller.
            MessageBox.Show(ex.Message, "Error al borrar Registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

End Module
