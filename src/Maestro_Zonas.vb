Module Maestro_Zonas

    Public CodZona, DesZona As String

    Public Sub CrearTablaBaremosZonas()

        Conexion()

        Dim query As String
        ' The OBJECT_ID guard turns the batch into a no-op when the table already exists, so
        ' repeated calls change nothing. The composite key allows one row per line number per
        ' zone, and the zero defaults let ActualizarBaremosZonas insert rows with only CodZona and
        ' NroLinea.
        query = "IF OBJECT_ID (N'dbo.TALNORIOBarZona', N'U') IS NULL
BEGIN
	CREATE TABLE TALNORIOBarZona(
		CodZona VARCHAR(10) NOT NULL,
		NroLinea INT DEFAULT((0)) NOT NULL,
		Desde DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		Hasta DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		Monto DECIMAL(28,4) DEFAULT((0)) NOT NULL,
		EsPorc INT DEFAULT((0)) NOT NULL,
		PRIMARY KEY(CodZona,NroLinea)
	);
END;"

        Dim cmd = New SqlClient.SqlCommand(query, cnn)
        Try
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOBarZona", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()

        End Try

    End Sub

    Public Function MostrarZonas(ByRef CodZona_F As String, ByVal Filtro_F As String) As DataTable

        Dim sFiltro, sFiltroCod As String
        sFiltro = ""
        sFiltroCod = ""
        ' The filter matches as a prefix on code, description or representative; e.g. "NO" finds
        ' zone "NORTE" or any representative starting with "NO". With both arguments empty, no
        ' clause is added and every zone is listed.
        If Filtro_F <> "" Then
            sFiltro = "AND (A.CodZona LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%' OR A.Represent LIKE @Filtro + '%') "
        End If
        If CodZona_F <> "" Then
            sFiltroCod = "AND A.CodZona=@CodZonaF "
        End If

        Try
            Conexion()

            cmd = New SqlClient.SqlCommand("SELECT A.*
                                  FROM SAZONA A
                                  WHERE (1=1) " & sFiltro & sFiltroCod)
            cmd.Connection = cnn
            ' Both parameters are added even when their clause is absent, and If(x, "") keeps a
            ' Nothing argument from leaving a parameter with no value.
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            cmd.Parameters.AddWithValue("@CodZonaF", If(CodZona_F, ""))
            ' ExecuteNonQuery returns -1 for a SELECT, which converts to True, so the Fill branch
            ' is the one taken; the adapter then runs the query again to load the rows.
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
            MessageBox.Show(ex.Message, "Error al mostrar Zonas", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    Public Sub BorrarZona(ByVal CodZona_F As String)

        Conexion()

        Dim query As String
        ' Both deletes run in one batch with the same parameter, so a zone's scale lines are
        ' removed together with the zone.
        query = "DELETE SAZONA WHERE CodZona=@CodZonaF;
                  DELETE TALNORIOBarZona WHERE CodZona=@CodZonaF;"

        Dim cmd = New SqlClient.SqlCommand(query, cnn)
        cmd.Parameters.AddWithValue("@CodZonaF", If(CodZona_F, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar zona", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub

    Public Sub GuardarZona(ByRef CodZona_F As String)

        Conexion()
        Dim Activ As String
        ' Se verifica si esta o no y se asigna el valor a la variable Activ
        If Form29.CheckBox1.Checked Then
            Activ = "1"
        Else
            Activ = "0"
        End If

        Dim query As String
        ' The MERGE looks the row up by @CodZonaF, the code passed in, while the values come from
        ' Form29's text boxes. A match updates description, representative and active flag but
        ' keeps the stored code; no match inserts a row with the code typed in TextBox1 and an
        ' empty Clase. E.g. CodZona_F "" with TextBox1 "Z01" inserts zone Z01.
        query = "DECLARE @CodZona   VARCHAR(10)='" & CadSQL(Form29.TextBox1.Text) & "'
				 DECLARE @Descrip   VARCHAR(40)='" & CadSQL(Form29.TextBox2.Text) & "'
				 DECLARE @Represent VARCHAR(20)='" & CadSQL(Form29.TextBox3.Text) & "'
     			 DECLARE @Activo    INT='" & Activ & "'
                 MERGE SAZONA A
                 USING (SELECT @CodZonaF AS CodZona) AS B ON B.CodZona = A.CodZona
                 WHEN MATCHED THEN
                 UPDATE SET Descrip=@Descrip,Represent=@Represent,Activo=@Activo
                 WHEN NOT MATCHED THEN
                 INSERT (CodZona,Descrip,Represent,Activo,Clase) VALUES 
                        (@CodZona,@Descrip,@Represent,@Activo,'');"

        Dim cmd = New SqlClient.SqlCommand(query, cnn)
        cmd.Parameters.AddWithValue("@CodZonaF", If(CodZona_F, ""))
        Try
            cmd.ExecuteNonQuery()
            ' Runs only after the MERGE succeeds, so a new zone gets its five scale lines at once;
            ' it calls Conexion() and closes cnn itself, so the Finally below finds the connection
            ' already closed.
            ActualizarBaremosZonas()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar zona", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub

    Public Function VerCampoZonas(ByRef Cod_Zona As String, ByVal Campo As String) As String

        Conexion()

        ' The function result starts as "", which is what comes back when no zone matches.
        VerCampoZonas = ""
        Dim query As String
        query = "SELECT * FROM SAZONA WHERE CodZona='" & CadSQL(Cod_Zona) & "'"
        Dim cmd = New SqlClient.SqlCommand(query, cnn)

        Try
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                ' Campo names the column to return from the zone's row; a DBNull value becomes ""
                ' through ToString, and an unknown column name throws inside the Try, so the
                ' message is shown and "" returned.
                VerCampoZonas = dr(Campo).ToString
            End If

            Return VerCampoZonas
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Campo Zona", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Function

    Public Sub ActualizarBaremosZonas()
        Conexion()
        Dim cmd As SqlClient.SqlCommand
        Dim query As String = "SET DATEFORMAT YMD;
DECLARE @CodZona SYSNAME
DECLARE Cur_Sor CURSOR FOR
	SELECT CodZona FROM SAZONA 
OPEN Cur_Sor 
	FETCH NEXT FROM Cur_Sor INTO @CodZona
	WHILE @@fetch_status = 0 
	BEGIN
		IF NOT EXISTS(SELECT CodZona FROM TALNORIOBarZona WHERE CodZona=@CodZona AND NroLinea=1)
			INSERT INTO TALNORIOBarZona(CodZona,NroLinea)VALUES(@CodZona,1)
		IF NOT EXISTS(SELECT CodZona FROM TALNORIOBarZona WHERE CodZona=@CodZona AND NroLinea=2)
			INSERT INTO TALNORIOBarZona(CodZona,NroLinea)VALUES(@CodZona,2)
		IF NOT EXISTS(SELECT CodZona FROM TALNORIOBarZona WHERE CodZona=@CodZona AND NroLinea=3)
			INSERT INTO TALNORIOBarZona(CodZona,NroLinea)VALUES(@CodZona,3)
		IF NOT EXISTS(SELECT CodZona FROM TALNORIOBarZona WHERE CodZona=@CodZona AND NroLinea=4)
			INSERT INTO TALNORIOBarZona(CodZona,NroLinea)VALUES(@CodZona,4)
		IF NOT EXISTS(SELECT CodZona FROM TALNORIOBarZona WHERE CodZona=@CodZona AND NroLinea=5)
			INSERT INTO TALNORIOBarZona(CodZona,NroLinea)VALUES(@CodZona,5)
	FETCH NEXT FROM Cur_Sor INTO @CodZona  
	END;
CLOSE Cur_Sor 
DEALLOCATE Cur_Sor;
DELETE FROM TALNORIOBarZona WHERE CodZona NOT IN(SELECT CodZona FROM SAZONA);"

        cmd = New SqlClient.SqlCommand(query, cnn)

        Try

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar TALNORIOBarZona", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub

    Public Function MostrarBaremosZonas(ByRef CodZona_F As String) As DataTable
        Dim sFiltro As String
        sFiltro = ""

        If CodZona_F <> "" Then
            sFiltro = "AND A.CodZona=@CodZonaF "
        End If

        Try
            Conexion()

            ' WITH(NOLOCK) reads without taking shared locks, so rows still being written by
            ' another session can appear. An empty code leaves out the filter and returns the
            ' lines of all zones.
            cmd = New SqlClient.SqlCommand("SELECT A.* FROM TALNORIOBarZona A WITH(NOLOCK) WHERE (1=1) " & sFiltro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodZonaF", If(CodZona_F, ""))
            ' As in MostrarZonas, the -1 returned for a SELECT counts as True, so the table is
            ' filled.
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
            MessageBox.Show(ex.Message, "Error al mostrar TALNORIOBarZona", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Errors are returned as text for the caller to show instead of a message box; "" means the
    ''' five lines were saved.
    ''' </summary>
    Public Function GuardarBaremosZonas(ByRef CodZona_F As String, ByVal EsPor_F As Boolean) As String
        Dim EsPor As String
        ' The same flag is written to all five lines.
        EsPor = If(EsPor_F, "1", "0")

        Dim Msj_Error As String
        Conexion()

        Dim query As String
        ' Desde values come from Form5's labels through CDec and go into the SQL as literals, with
        ' the comma swapped for a dot so a comma-decimal culture still yields a valid literal:
        ' label "1,5" gives CDec 1.5, CStr "1,5", literal 1.5. These conversions run before the
        ' Try, so non-numeric label text throws to the caller. Each MERGE matches the zone plus
        ' one NroLinea, updating that line or inserting it if missing.
        query = "SET DATEFORMAT YMD;
    DECLARE @Codigo VARCHAR(10)='" & CadSQL(CodZona_F) & "'
    DECLARE @Esporc INT=" & EsPor & "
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
			
        MERGE TALNORIOBarZona A
            USING (SELECT @Codigo AS CodZona) AS B ON B.CodZona = A.CodZona AND A.NroLinea=1
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde1,Hasta=@Hasta1,Monto=@Monto1,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodZona,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,1,@Desde1,@Hasta1,@Monto1,@Esporc);

        MERGE TALNORIOBarZona A
            USING (SELECT @Codigo AS CodZona) AS B ON B.CodZona = A.CodZona AND A.NroLinea=2
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde2,Hasta=@Hasta2,Monto=@Monto2,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodZona,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,2,@Desde2,@Hasta2,@Monto2,@Esporc);

        MERGE TALNORIOBarZona A
            USING (SELECT @Codigo AS CodZona) AS B ON B.CodZona = A.CodZona AND A.NroLinea=3
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde3,Hasta=@Hasta3,Monto=@Monto3,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodZona,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,3,@Desde3,@Hasta3,@Monto3,@Esporc);

        MERGE TALNORIOBarZona A
            USING (SELECT @Codigo AS CodZona) AS B ON B.CodZona = A.CodZona AND A.NroLinea=4
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde4,Hasta=@Hasta4,Monto=@Monto4,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodZona,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,4,@Desde4,@Hasta4,@Monto4,@Esporc);

        MERGE TALNORIOBarZona A
            USING (SELECT @Codigo AS CodZona) AS B ON B.CodZona = A.CodZona AND A.NroLinea=5
            WHEN MATCHED THEN
                UPDATE SET Desde=@Desde5,Hasta=@Hasta5,Monto=@Monto5,Esporc=@Esporc
            WHEN NOT MATCHED THEN
                 INSERT (CodZona,NroLinea,Desde,Hasta,Monto,Esporc) VALUES(@Codigo,5,@Desde5,@Hasta5,@Monto5,@Esporc);"

        Dim cmd = New SqlClient.SqlCommand(query, cnn)
        ' Hasta and Monto go in as string parameters with the comma turned into a dot, and SQL
        ' Server converts them to DECIMAL(28,4) on assignment, e.g. "250,75" becomes 250.75; text
        ' that does not convert raises an error that the Catch turns into the returned message.
        cmd.Parameters.AddWithValue("@pHasta1", Replace(Form5.TextBox1.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pMonto1", Replace(Form5.TextBox6.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pHasta2", Replace(Form5.TextBox2.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pMonto2", Replace(Form5.TextBox7.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pHasta3", Replace(Form5.TextBox3.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pMonto3", Replace(Form5.TextBox8.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pHasta4", Replace(Form5.TextBox4.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pMonto4", Replace(Form5.TextBox9.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pHasta5", Replace(Form5.TextBox5.Text, ",", "."))
        cmd.Parameters.AddWithValue("@pMonto5", Replace(Form5.TextBox10.Text, ",", "."))
        Try
            cmd.ExecuteNonQuery()
            ' Msj_Error is cleared only after the whole batch has run without error.
            Msj_Error = ""
        Catch ex As Exception
            Msj_Error = "Error al guardar registros en TALNORIOBarZona" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

        Return Msj_Error

    End Function
End Module
