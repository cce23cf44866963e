Imports System.Data.SqlClient
''' <summary>
''' Estado de la licencia TALNORIO. Cada validación aceptada por la plataforma en la nube deja una
''' fila en TALNORIOReg con el vencimiento que la nube dio; sin fila no hay licencia.
''' </summary>
Module Licencia
    ''' <summary>
    ''' Only DiasLicApi reads it here. Date.MinValue counts as no date and gives 0 days.
    ''' </summary>
    Public FechaSaint As Date

    Public Sub CrearTablaReg()
        Conexion()
        ' The table is created only when missing, so repeated calls keep the existing rows.
        Dim sql As String = "IF OBJECT_ID (N'dbo.TALNORIOReg', N'U') IS NULL
                 CREATE TABLE TALNORIOReg(
                 IdReg INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
                 FechaReg DATETIME NOT NULL,
                 FechaFin DATETIME NULL,
                 FechaSaint DATETIME NULL,
                 TipoLic INT DEFAULT((0)) NOT NULL,
                 Estacion VARCHAR(60) NULL)"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOReg", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Conexion opens the shared cnn, and it is closed here whatever the outcome.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Valida la licencia en la nube y la registra. False cuando la plataforma no la concede.
    ''' </summary>
    Public Function InsertarReg() As Boolean
        ' Only whether the cloud connection can be opened matters here; it is closed at once.
        If Not ConexMysql() Then Return False
        cnnMysql.Close()
        Dim FechaFin As String = VerCampoProdNube("FechaFin")
        ' No FechaFin from the cloud means the licence is not granted: nothing is registered and
        ' UpdateUltValidac is not called.
        If FechaFin = "" Then Return False
        Dim DiasNube As String = VerCampoProdNube("DiasLic")
        UpdateUltValidac()
        ' Api_FechaVenc is read after this call. When it is not a date, FechaSaint is stored as
        ' NULL.
        ConsultarApiSaint(My.Settings.LicenSaintClient)
        Conexion()
        Dim CMD_bd As New SqlCommand("INSERT INTO TALNORIOReg (FechaReg,FechaFin,FechaSaint,TipoLic,Estacion) VALUES (GETDATE(),@FechaFin,@FechaSaint,@TipoLic,@Estacion)", cnn)
        CMD_bd.Parameters.AddWithValue("@FechaFin", CDate(FechaFin))
        CMD_bd.Parameters.AddWithValue("@FechaSaint", If(IsDate(Api_FechaVenc), CDate(Api_FechaVenc), DBNull.Value))
        ' Any positive DiasLic from the cloud gives TipoLic 1, e.g. "30" gives 1, while "", "0" or
        ' plain text give 0.
        CMD_bd.Parameters.AddWithValue("@TipoLic", If(Val(DiasNube) > 0, 1, 0))
        CMD_bd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        Try
            CMD_bd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al registrar licencia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Un campo de la última validación registrada; Nothing si no hay ninguna.
    ''' </summary>
    Private Function VerCampoReg(Campo_F As String) As Object
        Conexion()
        ' The highest IdReg is taken, so the row is always the last validation recorded.
        Dim CMD_bd As New SqlCommand("SELECT TOP 1 FechaReg,FechaFin,FechaSaint,TipoLic FROM TALNORIOReg ORDER BY IdReg DESC", cnn)
        Try
            Dim dr As SqlDataReader = CMD_bd.ExecuteReader()
            ' A NULL column comes back as Nothing, the same as having no row.
            If dr.Read AndAlso Not IsDBNull(dr(Campo_F)) Then Return dr(Campo_F)
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar licencia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    Public Function VerFechaSaint() As Date
        Dim F = VerCampoReg("FechaSaint")
        Return If(F Is Nothing, Date.MinValue, CDate(F))
    End Function

    Public Function DiasLic() As Integer
        Dim F = VerCampoReg("FechaFin")
        ' Days from today to FechaFin, negative once that day has passed: a FechaFin 10 days ago
        ' gives -10. No row gives 0, the same as expiring today.
        Return If(F Is Nothing, 0, DateDiff(DateInterval.Day, Today, CDate(F)))
    End Function

    Public Function DiasSinValidar() As Integer
        Dim F = VerCampoReg("FechaReg")
        ' Days since the last validation, e.g. one registered 3 days ago gives 3; no row gives 0.
        Return If(F Is Nothing, 0, DateDiff(DateInterval.Day, CDate(F), Today))
    End Function

    Public Function DiasLicApi() As Integer
        ' Uses the module field, not TALNORIOReg.
        Return If(FechaSaint = Date.MinValue, 0, DateDiff(DateInterval.Day, Today, FechaSaint))
    End Function

    Public Function TipoLic() As Integer
        Dim T = VerCampoReg("TipoLic")
        Return If(T Is Nothing, 0, CInt(T))
    End Function
End Module
