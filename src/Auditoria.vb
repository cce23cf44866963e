''' <summary>
''' Keeps an audit trail in TALNORIOAudi. One routine creates the table if it is missing, one
''' appends a row per recorded action, and one reads rows back with optional text and date filters.
''' Each routine opens the shared cnn through Conexion() and closes it in Finally. Errors show a
''' message box instead of propagating, so a failed insert goes unnoticed by the caller and a failed
''' query returns Nothing.
''' </summary>
Module Auditoria
    Public TipoReg As String
    Public Resultado As String

    ''' <summary>
    ''' The OBJECT_ID check lets this run on every start. An existing table is left untouched, so
    ''' column changes made here never reach a database that already has TALNORIOAudi.
    ''' </summary>
    Public Sub CrearTablaAuditoria()
        Conexion()
        'TABLA AUDITORIAS 
        Dim sqlTablaAudit As String = "IF OBJECT_ID (N'dbo.TALNORIOAudi', N'U') IS NULL
	BEGIN
		CREATE TABLE TALNORIOAudi( 
			NroCaso INT IDENTITY (1, 1) PRIMARY KEY NOT NULL,
            FechaT      DATETIME DEFAULT((GETDATE())) NOT NULL,
			CodUsua     VARCHAR(20),
			Estacion    VARCHAR(40),
			Modulo      VARCHAR(40),
			Caso        VARCHAR(MAX),
			NroDocument VARCHAR(40),
			NroDocAfect VARCHAR(40))
	END;"
        Dim Cmd12 As New SqlClient.SqlCommand(sqlTablaAudit, cnn)
        Try
            Cmd12.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de Auditoria", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub InsertarRegAudi(ByVal User_F As String, ByVal Caso_F As String, ByVal NroD_F As String, ByVal NroN_F As String, ByVal Modl_F As String)
        Conexion()
        ' NroCaso and FechaT are left out so that the identity seed and the GETDATE() default
        ' number and timestamp each row on the server.
        Dim sqlAudit As String = "Insert Into TALNORIOAudi (CodUsua,Estacion,Caso,NroDocument,NroDocAfect,Modulo) Values(
                 @USUA,
                 @ESTACION, 
                 @CASO,
                 @NROD,
                 @NRON,
                 @MODL)"
        Dim vComando As SqlClient.SqlCommand
        vComando = New SqlClient.SqlCommand(sqlAudit, cnn)

        Try
            vComando.Parameters.Clear()
            vComando.Parameters.AddWithValue("@USUA", Convert.ToString(User_F))
            ' The station comes from the shared Estacion value at call time, not from a parameter.
            vComando.Parameters.AddWithValue("@ESTACION", Convert.ToString(Estacion))
            vComando.Parameters.AddWithValue("@CASO", Convert.ToString(Caso_F))
            vComando.Parameters.AddWithValue("@NROD", Convert.ToString(NroD_F))
            vComando.Parameters.AddWithValue("@NRON", Convert.ToString(NroN_F))
            vComando.Parameters.AddWithValue("@MODL", Convert.ToString(Modl_F))
            vComando.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Registro de Auditoria", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Function MostrarAuditoria(ByRef Filtro_F As String, ByVal FechaDesde As String, ByVal FechaHasta As String) As DataTable 'System.Data.DataTable

        Dim SQLFechas As String = ""
        Dim SQLFiltro As String = ""
        ' Matching is by prefix because @FILTRO gets a trailing %: a filter of FAC becomes FAC%
        ' and matches a Modulo of FACTURA. NroCaso is an INT, so LIKE compares it as text.
        If Filtro_F <> "" Then SQLFiltro = "AND (A.NroCaso LIKE @FILTRO OR A.NroDocAfect LIKE @FILTRO OR A.Modulo LIKE @FILTRO OR A.Estacion LIKE @FILTRO OR B.Descrip LIKE @FILTRO)  "
        ' The date range applies only when both bounds are given; a single bound on its own is
        ' ignored.
        If FechaDesde <> "" And FechaHasta <> "" Then SQLFechas = "AND A.FechaT BETWEEN @DESDE AND @HASTA "
        Try
            Conexion()
            ' SET DATEFORMAT YMD makes the date strings parse as year-month-day. E merges product
            ' and service descriptions, so NroDocument resolves to a description whichever kind of
            ' code it holds.
            cmd = New SqlClient.SqlCommand("SET DATEFORMAT YMD;
    SELECT A.*,
	E.Descrip Descrip1,
	B.Descrip DesUsua
	FROM TALNORIOAudi A
    LEFT JOIN SSUSRS B ON B.CodUsua=A.CodUsua
	LEFT JOIN (SELECT CodProd, Descrip FROM SAPROD UNION 
			   SELECT CodServ, Descrip FROM SASERV) E ON E.CodProd=A.NroDocument
    WHERE (1=1) " & SQLFiltro & SQLFechas & "
    ORDER BY A.FechaT DESC")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@FILTRO", Filtro_F & "%")
            ' Padding the bounds with 00:00:00 and 23:59:59 makes BETWEEN cover both end days in
            ' full. The parameters are added even when their clause is absent, and the server
            ' ignores unused ones.
            cmd.Parameters.AddWithValue("@DESDE", FechaDesde & " 00:00:00")
            cmd.Parameters.AddWithValue("@HASTA", FechaHasta & " 23:59:59")
            ' ExecuteNonQuery on a SELECT returns -1, which converts to True, so the adapter
            ' branch normally runs; Fill then executes the query again to load the rows.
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
            MsgBox("Error al ejecutar Query MostrarAuditoria!", MsgBoxStyle.Exclamation, "Alerta de comando")
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
