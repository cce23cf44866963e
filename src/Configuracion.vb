' Keeps the single-row TALNORIOConfig settings table in the SQL Server database reached through
' Conexion and the shared cnn. CrearTablaConfig creates the table and seeds row IdConf=1, and the
' read and write methods address that row, so it has to run before them. Each method opens the
' connection through Conexion, runs one batch and closes cnn in Finally. ModificarConfig and
' ModificarCampoConfig wrap their update in a serializable transaction that selects back an error
' count, where 1003 marks a missing row.
Imports System.Data.SqlClient
Module Configuracion
    Public VerServ As Integer
    Public TipoFac_Conf As String
    Public Sub CrearTablaConfig()
        Conexion()
        ' Re-running this batch changes nothing once the table and row exist. The seeded row has
        ' EsFact=1 and ReportDet=1, EsCorrelG takes its default of 1, and the other flags are 0.
        ' IDENTITY_INSERT is switched on only so the seed can force IdConf to 1.
        Dim Sql As String = "IF OBJECT_ID (N'dbo.TALNORIOConfig', N'U') IS NULL
                 BEGIN
                     CREATE TABLE TALNORIOConfig(
				     IdConf    INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
	  			     EsFact    INT DEFAULT((0)) NOT NULL,
                     EsNotaE   INT DEFAULT((0)) NOT NULL,
                     EsServ    INT DEFAULT((0)) NOT NULL,
                     ReportDet INT DEFAULT((0)) NOT NULL,
                     ReportCon INT DEFAULT((0)) NOT NULL,
                     EsCorrelS INT DEFAULT((0)) NOT NULL,
                     EsCorrelG INT DEFAULT((1)) NOT NULL)
			     END;
IF NOT EXISTS(SELECT * FROM TALNORIOConfig WHERE IdConf=1)
BEGIN
SET IDENTITY_INSERT TALNORIOConfig ON
INSERT INTO TALNORIOConfig(IdConf,EsFact,ReportDet)VALUES(1,1,1);
SET IDENTITY_INSERT TALNORIOConfig OFF
END;"
        Dim cmd As SqlCommand = New SqlCommand(Sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    Public Function MostrarTalnorioConfig() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM TALNORIOConfig")
            cmd.Connection = cnn

            ' For a SELECT, SqlCommand.ExecuteNonQuery returns -1, which the If reads as True. The
            ' query therefore runs here and again in Fill, and every row of the table is returned.
            If cmd.ExecuteNonQuery Then
                Using dtTalnorioConfig As New DataTable
                    Using adp As New SqlDataAdapter(cmd)
                        adp.Fill(dtTalnorioConfig)
                        Return dtTalnorioConfig
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Configuración", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Nombre_Campo must name a TALNORIOConfig column. INT flags come back as text such as "0" or "1".
    ''' </summary>
    Public Function VerCampoTalnorioConfig(ByRef Nombre_Campo As String) As String
        Conexion()
        ' Stays empty when row IdConf=1 does not exist. Nothing is returned only after an error,
        ' so callers can tell the two cases apart.
        Dim valorcampo As String = ""
        Dim Sql As String = "SELECT * FROM TALNORIOConfig WHERE IdConf=1"
        Dim cmd As New SqlCommand(Sql, cnn)

        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read Then
                valorcampo = dr(Nombre_Campo)
            End If
            Return valorcampo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar campo de TALNORIOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Function VerDocDespacho() As String
        Conexion()
        Dim EsFact As String = ""
        Dim EsNotaEntr As String = ""
        Dim TipoDoc As String = ""
        ' There is no WHERE clause, so the flags come from whichever row the server returns first.
        ' With only the seeded row, that is IdConf=1.
        Dim Sql As String = "SELECT * FROM TALNORIOConfig"
        Dim cmd As New SqlCommand(Sql, cnn)

        Try
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read Then
                EsFact = dr("EsFact").ToString
                EsNotaEntr = dr("EsNotaE").ToString
            End If
            ' The value "A','C" lacks its outer quotes, so wrapping it in single quotes gives the
            ' two-item list 'A','C'. When both flags are 0, or hold any other text, the method
            ' returns an empty string.
            If EsFact = "1" And EsNotaEntr = "1" Then
                TipoDoc = "A','C"
            End If
            If EsFact = "1" And EsNotaEntr = "0" Then
                TipoDoc = "A"
            End If
            If EsFact = "0" And EsNotaEntr = "1" Then
                TipoDoc = "C"
            End If
            Return TipoDoc
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar TALNORIOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Sub ModificarConfig(ByRef EsFact_F As Integer, ByVal EsNotaE_F As Integer, ByVal EsServ_F As Integer, ByVal ReportDet_F As Integer, ByVal ReportCon_F As Integer)
        Conexion()
        Dim NumeroError As Integer = 0
        ' The five integers are concatenated into the SQL text; with all flags at 1 the update
        ' reads EsFact=1,EsNotaE=1,EsServ=1,ReportDet=1,ReportCon=1. @@ERROR is added right after
        ' the UPDATE because it reflects only the last statement. 1003 is the missing-row marker
        ' that the code below checks.
        Dim Sql As String =
        "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE" & vbCrLf &
        "BEGIN TRANSACTION CONFIG" & vbCrLf &
        "SET DATEFORMAT YMD;" & vbCrLf &
        "DECLARE @NUMERRORS INT;" & vbCrLf &
        "SET @NUMERRORS=0;" & vbCrLf &
        "IF EXISTS(SELECT * FROM TALNORIOConfig WHERE IdConf=1)" & vbCrLf &
        "    BEGIN" & vbCrLf &
        "        UPDATE TALNORIOConfig SET EsFact=" & EsFact_F & ",EsNotaE=" & EsNotaE_F & ",EsServ=" & EsServ_F & ",ReportDet=" & ReportDet_F & ",ReportCon=" & ReportCon_F & " WHERE IdConf=1" & vbCrLf &
        "        SET @NUMERRORS=@NUMERRORS+@@ERROR;" & vbCrLf &
        "    END" & vbCrLf &
        "ELSE" & vbCrLf &
        "    SET  @NUMERRORS=1003;" & vbCrLf &
        "IF @NUMERRORS>0" & vbCrLf &
        "    ROLLBACK TRANSACTION CONFIG;" & vbCrLf &
        "ELSE" & vbCrLf &
        "    COMMIT TRANSACTION CONFIG;" & vbCrLf &
        "SELECT @NUMERRORS AS ERROR;"
        Dim cmd As SqlCommand = New SqlCommand(Sql, cnn)
        Try
            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader
            If dr.Read Then
                NumeroError = CInt(dr("ERROR").ToString)
            End If
            ' The batch ends by selecting @NUMERRORS: 0 means committed, 1003 means row 1 was
            ' missing, and any other positive value means the UPDATE failed and was rolled back.
            ' Both failures reach the Catch and are shown in a message box.
            If NumeroError = 1003 Then
                Throw New ArgumentException("El registro de configuración no se encuentra le reconmendamos instalar la aplicación e intentar de nuevo!!!")
            End If
            If NumeroError > 0 And NumeroError <> 1003 Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Tabla TALNORIOConfig", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    Public ConfS As Boolean
    Public ConfG As Boolean
    ''' <summary>
    ''' Unlike ModificarConfig, this reports failure through its return value instead of a message
    ''' box. It returns an empty string on success and otherwise a title line followed by the
    ''' exception text.
    ''' </summary>
    Public Function ModificarCampoConfig(ByRef Campo_F As String, ByVal Valor_F As String) As String
        Conexion()
        Dim NumeroError As Integer = 0
        ' The column name cannot be a parameter, so it is bracket-quoted with each ] doubled: Es]X
        ' becomes [Es]]X]. The value travels as a parameter, and SQL Server converts it to the INT
        ' column, so "1" works while "abc" fails into the Catch.
        Dim Sql As String =
        "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE" & vbCrLf &
        "BEGIN TRANSACTION CONFIG" & vbCrLf &
        "SET DATEFORMAT YMD;" & vbCrLf &
        "DECLARE @NUMERRORS INT;" & vbCrLf &
        "SET @NUMERRORS=0;" & vbCrLf &
        "IF EXISTS(SELECT * FROM TALNORIOConfig WHERE IdConf=1)" & vbCrLf &
        "    BEGIN" & vbCrLf &
        "        UPDATE TALNORIOConfig SET [" & Replace(Campo_F, "]", "]]") & "]=@Valor_F WHERE IdConf=1" & vbCrLf &
        "        SET @NUMERRORS=@NUMERRORS+@@ERROR;" & vbCrLf &
        "    END" & vbCrLf &
        "ELSE" & vbCrLf &
        "    SET  @NUMERRORS=1003;" & vbCrLf &
        "IF @NUMERRORS>0" & vbCrLf &
        "    ROLLBACK TRANSACTION CONFIG;" & vbCrLf &
        "ELSE" & vbCrLf &
        "    COMMIT TRANSACTION CONFIG;" & vbCrLf &
        "SELECT @NUMERRORS AS ERROR;"
        Dim cmd As SqlCommand = New SqlCommand(Sql, cnn)
        ' If() binds an empty string when Valor_F is Nothing.
        cmd.Parameters.AddWithValue("@Valor_F", If(Valor_F, ""))
        Try
            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader
            If dr.Read Then
                NumeroError = CInt(dr("ERROR").ToString)
            End If
            If NumeroError = 1003 Then
                Throw New ArgumentException("El registro de configuración no se encuentra le reconmendamos instalar la aplicación e intentar de nuevo!!!")
            End If
            If NumeroError > 0 And NumeroError <> 1003 Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If
            Return ""
        Catch ex As Exception
            Return "Error al modificar Tabla TALNORIOConfig" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
End Module
