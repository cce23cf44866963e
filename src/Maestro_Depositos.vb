Imports System.Data.SqlClient
Module Maestro_Depositos
    Public DesUbic As String
    Public CodUbic As String
    Public CodUbic2 As String


    ''' <summary>
    ''' Both filters are optional. "(1=1)" lets each optional clause begin with AND. A parameter is
    ''' added only when its clause is in the text. Filtro_F matches the start of either the code or
    ''' the description.
    ''' </summary>
    Public Function MostrarDepositos(ByRef CodUbic_F As String, Filtro_F As String) As DataTable
        ' This local shadows the module-level CodUbic field, so listing never changes that field.
        Dim CodUbic = ""
        Dim FiltroCod = ""
        If CodUbic_F <> "" Then CodUbic = "AND CodUbic=@CodUbic "
        If Filtro_F <> "" Then FiltroCod = "AND (CodUbic LIKE @Filtro + '%' OR Descrip LIKE @Filtro + '%') "
        Try
            Conexion()
            ' Clauses are appended in a fixed order. For example, CodUbic_F="01" and Filtro_F=""
            ' give "SELECT * FROM SADEPO WHERE (1=1) AND CodUbic=@CodUbic ", and only @CodUbic is
            ' added below.
            cmd = New SqlClient.SqlCommand("SELECT * FROM SADEPO WHERE (1=1) " & CodUbic & FiltroCod)
            ' cmd is not declared here, so this assigns a variable shared outside this function.
            cmd.Connection = cnn
            If CodUbic_F <> "" Then cmd.Parameters.AddWithValue("@CodUbic", CodUbic_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            ' For a SELECT, ExecuteNonQuery returns -1, which this If reads as True. The adapter
            ' branch therefore runs, and Fill sends the query to the server again.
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
            ' Callers must handle Nothing, because errors are reported here and not raised.
            MessageBox.Show(ex.Message, "Error al MostrarDepositos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes a warehouse only when SAEXIS has no stock rows for it. Otherwise it shows how many
    ''' products are attached and deletes nothing.
    ''' </summary>
    Public Sub BorrarDeposito(ByRef CodUbic_F As String)
        ' Conexion is called outside the Try, so an exception from it reaches the caller instead
        ' of the MessageBox.
        Conexion()
        Dim NumError As Integer = 0
        Dim cantUbic As Integer = 0
        Dim Query As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE" & vbCrLf &
                "BEGIN TRANSACTION DEPO" & vbCrLf &
                "SET DATEFORMAT YMD;" & vbCrLf &
                "DECLARE @NUMERRORS INT;" & vbCrLf &
                "SET @NUMERRORS=0;" & vbCrLf &
                "DECLARE @CodUbic VARCHAR(10)" & vbCrLf &
                "DECLARE @CANTPROD INT" & vbCrLf &
                "SET @CodUbic=@P_CodUbic" & vbCrLf &
                "SET @CANTPROD=(SELECT COUNT(CodProd) FROM SAEXIS WITH (NOLOCK) WHERE CodUbic=@CodUbic) " & vbCrLf &
                "    IF (@CANTPROD)= 0" & vbCrLf &
                "    BEGIN" & vbCrLf &
                "        DELETE FROM SADEPO WHERE (CodUbic=@CodUbic);" & vbCrLf &
                "        SET @NUMERRORS=@NUMERRORS+@@ERROR;" & vbCrLf &
                "        DELETE FROM SAEXIS WHERE (CodUbic=@CodUbic);" & vbCrLf &
                "        SET @NUMERRORS=@NUMERRORS+@@ERROR;" & vbCrLf &
                "    END" & vbCrLf &
                "    ELSE" & vbCrLf &
                "      SET  @NUMERRORS=1004;" & vbCrLf &
                "IF @NUMERRORS>0" & vbCrLf &
                "    ROLLBACK TRANSACTION DEPO;" & vbCrLf &
                "ELSE" & vbCrLf &
                "    COMMIT TRANSACTION DEPO;" & vbCrLf &
                "SELECT @NUMERRORS AS ERROR, ISNULL(@CANTPROD,0) AS CantItems,@CodUbic AS CodUbic;"
        Dim cmd = New SqlClient.SqlCommand(Query, cnn)
        ' If() turns a Nothing argument into an empty code, so the parameter always has a value.
        cmd.Parameters.AddWithValue("@P_CodUbic", If(CodUbic_F, ""))

        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read Then
                ' These columns are read as strings and converted implicitly to Integer on
                ' assignment.
                NumError = reader("ERROR").ToString
                cantUbic = reader("CantItems").ToString
            End If
            ' For example, 3 stock rows give ERROR=1004 and CantItems=3, so this message reports 3
            ' products. A nonzero ERROR with 0 items means a failed DELETE, and the next line
            ' handles it.
            If NumError > 0 And cantUbic > 0 Then Throw New ArgumentException("Este deposito tiene " & cantUbic & " productos asociados no se puede eliminar!!!")
            If NumError > 0 And cantUbic = 0 Then Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar deposito", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closing the connection also ends the open reader, which is never closed on its own.
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Creates the warehouse, or renames it if the code exists. Returns "code|description" on
    ''' success, Nothing after an error, and "" if the batch returns no row.
    ''' </summary>
    Public Function CrearModificarDeposito(ByRef CodUbic_F As String, Descrip_F As String) As String
        Conexion()
        Dim UbicRegi = ""
        Dim Query = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE" & vbCrLf &
                    "BEGIN TRANSACTION DEPO" & vbCrLf &
                    "SET DATEFORMAT YMD;" & vbCrLf &
                    "DECLARE @NUMERRORS INT" & vbCrLf &
                    "SET @NUMERRORS=0" & vbCrLf &
                    "DECLARE @CodUbic VARCHAR(10)  " & vbCrLf &
                    "DECLARE @Descrip VARCHAR(60) " & vbCrLf &
                    "SET @CodUbic=@P_CodUbic" & vbCrLf &
                    "SET @Descrip=@P_Descrip" & vbCrLf &
                    "    IF @CodUbic<>''" & vbCrLf &
                    "        BEGIN" & vbCrLf &
                    "            MERGE SADEPO" & vbCrLf &
                    "            USING (SELECT @CodUbic AS CodUbic) AS SRC ON SRC.CodUbic = SADEPO.CodUbic" & vbCrLf &
                    "            WHEN MATCHED THEN" & vbCrLf &
                    "            UPDATE SET Descrip = @descrip" & vbCrLf &
                    "            WHEN NOT MATCHED THEN" & vbCrLf &
                    "            INSERT (CodUbic,Descrip) VALUES (@CodUbic,@descrip);" & vbCrLf &
                    "            SET @NUMERRORS=@NUMERRORS+@@ERROR" & vbCrLf &
                    "        END" & vbCrLf &
                    "    ELSE" & vbCrLf &
                    "        SET @NUMERRORS=1" & vbCrLf &
                    "IF @NUMERRORS>0" & vbCrLf &
                    "    ROLLBACK TRANSACTION DEPO;" & vbCrLf &
                    "ELSE" & vbCrLf &
                    "    COMMIT TRANSACTION DEPO;" & vbCrLf &
                    "SELECT @NUMERRORS AS ERROR, @CodUbic AS CodUbic,@Descrip AS Descrip"
        Dim cmd = New SqlClient.SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@P_CodUbic", If(CodUbic_F, ""))
        cmd.Parameters.AddWithValue("@P_Descrip", If(Descrip_F, ""))
        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read Then
                If reader("ERROR").ToString <> "0" Then
                    Throw New ArgumentException("Error al ejecutar querys en BD " & vbCrLf & Resultado)
                End If
                ' For example, code "A1" with description "Principal" returns "A1|Principal".
                UbicRegi = reader("CodUbic").ToString & "|" & reader("Descrip").ToString
            End If
            Return UbicRegi
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error registrando deposito", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Campo_F must be a column name of SADEPO. An unknown name raises inside the reader, and is
    ''' shown and turned into "", the same result as a missing warehouse.
    ''' </summary>
    Public Function VerCampoDepositos(ByRef Cod_Ubic As String, Campo_F As String) As String
        Conexion()
        Dim CampoResult = ""
        Dim Query = "SELECT * FROM SADEPO WHERE CodUbic=@CodUbic"
        Dim cmd = New SqlClient.SqlCommand(Query, cnn)
        ' A Nothing code becomes "" and matches no warehouse.
        cmd.Parameters.AddWithValue("@CodUbic", If(Cod_Ubic, ""))
        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read Then
                ' Only the first row read is used. A DBNull value becomes "" through ToString, so
                ' a null field, a missing row and an error all look the same to the caller.
                CampoResult = reader(Campo_F).ToString
            End If
            Return CampoResult
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Campo deposito", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function


End Module
