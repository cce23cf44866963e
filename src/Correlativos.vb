' Handles sequential codes kept in SACORRELSIS. It installs a stored procedure that hands out the
' next formatted number, lists and overwrites counter rows, and builds and probes codes on the
' client. BorrarSP_DMX_PROXCORREL has to run before CrearSP_DMX_PROXCORREL, because CREATE
' PROCEDURE fails when the procedure already exists. Each method that queries closes cnn in
' Finally.
Imports System.Data.SqlClient
Module Correlativos

    ''' <summary>
    ''' The procedure is dropped only when sysobjects has an object of that name; otherwise nothing
    ''' happens.
    ''' </summary>
    Public Sub BorrarSP_DMX_PROXCORREL()
        Conexion()
        Dim Programacion As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_DMX_PROXCORREL') 
    BEGIN
        DROP PROCEDURE [dbo].[SP_DMX_PROXCORREL]
    END;"
        Dim sql As New SqlCommand(Programacion, cnn)
        Try
            sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                   "Error al borrar Proc SP_DMX_PROXCORREL",
                   MessageBoxButtons.OK,
                   MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The CREATE PROCEDURE text is built in a variable and run with EXEC because CREATE PROCEDURE
    ''' must begin its own batch and cannot sit inside an IF. The IF picks the prefix column,
    ''' ValueStr when SACORRELSIS has it and Prefijo otherwise; the two bodies differ only there.
    ''' Quotes are doubled because the body is itself a literal.
    ''' </summary>
    Public Sub CrearSP_DMX_PROXCORREL()
        Conexion()
        ' The digit count comes from the branch's LENCORREL row, or 8 when it is missing. The
        ' single UPDATE reads VALUEINT and increments it under the row lock. Example: prefix 'F',
        ' VALUEINT 123 and LENCORREL 8 give 'F00000123' and leave VALUEINT at 124. If the row is
        ' missing, or the number has more digits than LENCORREL, REPLICATE or PROXNUMBER yields
        ' NULL, and so does @NUMERO.
        Dim Programacion As String = "DECLARE @QUERY VARCHAR(MAX)
	IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='ValueStr' AND TABLE_NAME ='SACORRELSIS')
		SET @QUERY='
CREATE PROCEDURE SP_DMX_PROXCORREL
(@CODSUCU  VARCHAR(10),
 @PRXFIELD VARCHAR(20), 
 @NUMERO   VARCHAR(25) OUTPUT)
WITH ENCRYPTION AS
BEGIN
 DECLARE
   @CHARFILL   VARCHAR(1)=''0'',
   @PREFIX     VARCHAR(25),@NUMTEMP    VARCHAR(25),
   @LENCORREL  INT,@PROXNUMBER INT;
 SET @LENCORREL=ISNULL((SELECT VALUEINT 
                          FROM SACORRELSIS WITH (NOLOCK)
                         WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=''LENCORREL'')),8);
 SET @PREFIX=ISNULL((SELECT ValueStr 
                       FROM SACORRELSIS WITH (NOLOCK)
                      WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD)),'''');
 UPDATE SACORRELSIS WITH (ROWLOCK)
    SET @PROXNUMBER=VALUEINT, VALUEINT=VALUEINT+1 
  WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD);

 SET @NUMTEMP=CONVERT(VARCHAR,@PROXNUMBER);
 SET @NUMERO=@PREFIX+REPLICATE(@CHARFILL,@LENCORREL-LEN(@NUMTEMP))+@NUMTEMP;
END;'
ELSE
		SET @QUERY='
CREATE PROCEDURE SP_DMX_PROXCORREL
(@CODSUCU  VARCHAR(10),
 @PRXFIELD VARCHAR(20), 
 @NUMERO   VARCHAR(25) OUTPUT)
WITH ENCRYPTION AS
BEGIN
 DECLARE
   @CHARFILL   VARCHAR(1)=''0'',
   @PREFIX     VARCHAR(25),@NUMTEMP    VARCHAR(25),
   @LENCORREL  INT,@PROXNUMBER INT;
 SET @LENCORREL=ISNULL((SELECT VALUEINT 
                          FROM SACORRELSIS WITH (NOLOCK)
                         WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=''LENCORREL'')),8);
 SET @PREFIX=ISNULL((SELECT Prefijo 
                       FROM SACORRELSIS WITH (NOLOCK)
                      WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD)),'''');
 UPDATE SACORRELSIS WITH (ROWLOCK)
    SET @PROXNUMBER=VALUEINT, VALUEINT=VALUEINT+1 
  WHERE (CODSUCU=@CODSUCU) AND (FIELDNAME=@PRXFIELD);

 SET @NUMTEMP=CONVERT(VARCHAR,@PROXNUMBER);
 SET @NUMERO=@PREFIX+REPLICATE(@CHARFILL,@LENCORREL-LEN(@NUMTEMP))+@NUMTEMP;
END;'
EXEC (@QUERY)"

        Dim sql As New SqlCommand(Programacion, cnn)
        Try
            sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                   "Error al Crear SP_DMX_PROXCORREL",
                   MessageBoxButtons.OK,
                   MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lists the counters of the branch in My.Settings.CodSucu, leaving out the LenCorrel row. An
    ''' empty FieldName_F returns all of them; otherwise both the condition and its parameter are
    ''' added together.
    ''' </summary>
    Public Function MostrarSACORRELSIS(ByRef FieldName_F As String) As DataTable
        Dim Transaccion As String = ""
        If FieldName_F <> "" Then Transaccion = "AND (FieldName=@FieldName_F) "
        Dim CodSucu As String = My.Settings.CodSucu
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SACORRELSIS WITH (NOLOCK) WHERE CodSucu=@CodSucu AND FieldName <> 'LenCorrel' " & Transaccion)
            cmd.Parameters.AddWithValue("@CodSucu", CodSucu)
            If FieldName_F <> "" Then cmd.Parameters.AddWithValue("@FieldName_F", FieldName_F)
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SACORRELSIS",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The WHERE has no CodSucu, so rows with that FieldName in every branch are overwritten.
    ''' Returns "" on success and the error text on failure, and callers test for the empty string.
    ''' </summary>
    Public Function ModificarCorrelativos(ByRef Value_F As String, ByVal Prefx_F As String, ByVal FieldName_F As String, ByVal LongCorel_F As String) As String
        Conexion()
        Dim Programacion As String = "SET DATEFORMAT YMD;
        UPDATE SACORRELSIS SET 
                            ValueInt=@Value_F ,
                            Prefijo=@Prefx_F,
                            LenCorrel=@LongCorel_F  
        WHERE FieldName=@FieldName_F;"
        Dim sql As New SqlCommand(Programacion, cnn)
        sql.Parameters.AddWithValue("@Value_F", Value_F)
        sql.Parameters.AddWithValue("@Prefx_F", Prefx_F)
        sql.Parameters.AddWithValue("@LongCorel_F", LongCorel_F)
        sql.Parameters.AddWithValue("@FieldName_F", FieldName_F)
        Try
            sql.ExecuteNonQuery()
            Return ("")
        Catch ex As Exception
            Return "Error al modificar correlativo" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' TipoCorrel_F "1" writes the SACORRELSIS counter named FieldName_F, and "2" writes the
    ''' SAINSTA row of CodInst_F. Any other value runs nothing. All three parameters are added for
    ''' either statement.
    ''' </summary>
    Public Sub AumentarCorrel_Inst_Gene(ByRef TipoCorrel_F As String, ByVal ValueInt_F As String, ByVal FieldName_F As String, ByVal CodInst_F As String)
        If TipoCorrel_F = "1" Or TipoCorrel_F = "2" Then
            Conexion()
            Dim Programacion_1 As String = "UPDATE SACORRELSIS SET ValueInt=@ValueInt_F WHERE FieldName=@FieldName_F"
            Dim Programacion_2 As String = "UPDATE SAINSTA SET ValueInt=@ValueInt_F WHERE CodInst=@CodInst_F"
            Dim Programacion As String
            If TipoCorrel_F = "1" Then Programacion = Programacion_1 Else Programacion = Programacion_2
            Dim sql As New SqlCommand(Programacion, cnn)
            sql.Parameters.AddWithValue("@ValueInt_F", ValueInt_F)
            sql.Parameters.AddWithValue("@FieldName_F", FieldName_F)
            sql.Parameters.AddWithValue("@CodInst_F", CodInst_F)
            Try
                sql.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message,
                       "Error al guardar correlativo",
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Error)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>El código del correlativo: prefijo "P" y valor 42 con largo 6 dan "P000042".</summary>
    Public Function CadeCorrel(ByVal Prefijo_F As String, ByVal ValueInt_F As String, ByVal LenCorrel_F As String) As String
        ' Val reads only the leading number, so an empty or non-numeric value or length counts as
        ' 0. PadLeft never truncates: "P", 1234567 and 6 give "P1234567".
        Return Prefijo_F & CStr(Val(ValueInt_F)).PadLeft(CInt(Val(LenCorrel_F)), "0"c)
    End Function

    ''' <summary>
    ''' Desde Codigo_F, el primer código que no usa ningún producto (EsServ_F "0") o servicio, como
    ''' "código|valor siguiente", el valor que el correlativo guarda al crear el ítem.
    ''' </summary>
    Public Function VerCodigoDispon(ByVal EsServ_F As String, ByVal Codigo_F As String, ByVal Prefijo_F As String, ByVal ValueInt_F As String, ByVal LenCorrel_F As String) As String
        ' Codigo_F is tested as given first, and Valor follows its numeric part only once a retry
        ' rebuilds the code.
        Dim Valor As Long = Val(ValueInt_F)
        Try
            Conexion()
            Dim cmd As New SqlCommand(If(EsServ_F = "0", "SELECT COUNT(*) FROM SAPROD WHERE CodProd=@Cod", "SELECT COUNT(*) FROM SASERV WHERE CodServ=@Cod"), cnn)
            cmd.Parameters.AddWithValue("@Cod", Codigo_F)
            ' Example: "P000042" with value "42" and length "6", where P000042 and P000043 are
            ' taken. The loop tries P000043, then the free P000044, and returns "P000044|45".
            Do While CInt(cmd.ExecuteScalar) > 0
                Valor += 1
                Codigo_F = CadeCorrel(Prefijo_F, Valor, LenCorrel_F)
                cmd.Parameters("@Cod").Value = Codigo_F
            Loop
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al buscar codigo disponible", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
        ' After an error, the last candidate reached is still returned in the same form.
        Return Codigo_F & "|" & (Valor + 1)
    End Function
End Module
