Imports System.Data.SqlClient
Imports System.IO

Module Reportes
#Region "Variables de reportes"
    Public RepNombre, RepNumeroD, RepNroUnico, RepTipoFac As String
    Public RepTipoDoc, RepNumeroD_D, RepNumeroD_H As String
    Public RutReportEmail As String = Directorio & "\ReportEmail\"
    Public RutaPrimerDoc As String
    Public NombreImp As String = ""
    Public CantCopia As Integer
    Public CNX_Report1, CNX_Report2 As String
#End Region

#Region "Salida de reportes"
    ''' <summary>
    ''' Hands the format NombreReporte to the report engine (PrnReports.dll) with its filters:
    ''' Campos, Valores and Operadores are parallel comma lists, and a name starting with ":" is a
    ''' parameter of the format. TipoSalida is "Screen", "PDF" (Destino is the file) or "Printer"
    ''' (Destino is the printer).
    ''' </summary>
    Public Sub ImprimirRPT(ByVal Modo As String, ByVal NombreReporte As String, ByVal Destino As String, ByVal Copias As String,
                           ByVal Campos As String, ByVal Valores As String, ByVal Operadores As String, ByVal TipoSalida As String)
        PrnReports.Reporte.Imprimir(CNX_Report1, NombreReporte, Destino, CInt(Copias), Campos, Valores, Operadores, TipoSalida)
    End Sub

    ' The format the host has assigned to a document type ("Ajuste de inventario", "Factura", ...), or "".
    Public Function VerNombRepAsig(ByVal TipoDoc As String) As String
        Conexion()
        Dim cmd As New SqlCommand("SELECT Nombre FROM SAREPORTES WHERE TipoDoc=@TipoDoc", cnn)
        cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc)
        Try
            Return If(cmd.ExecuteScalar(), "").ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al buscar formato asignado", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ' Opens the output box of the sales document in the first row of the grid (Form7's DataFac).
    Public Sub ReporteDocVenta(ByVal Grilla As DataGridView)
        If Grilla.Rows.Count = 0 Then Exit Sub
        RepNroUnico = Grilla.Rows(0).Cells("NroUnico").Value.ToString
        RepNumeroD = Grilla.Rows(0).Cells("NumeroD").Value.ToString
        RepTipoFac = Grilla.Rows(0).Cells("TipoFac").Value.ToString
        RepNombre = VerNombRepAsig(If(RepTipoFac = "A", "Factura", "Nota de entrega"))
        ReportesTip1.ShowDialog()
        ReportesTip1.Close()
    End Sub
#End Region

#Region "Instalación de reportes"
    ' The engine's catalogue: the formats (SAREPORTES) and the tables offered to them (SAREPTABLAS).
    Public Sub CrearCarpetaReportes()
        Conexion()
        Dim Sql As String = "IF OBJECT_ID (N'dbo.SAREPORTES', N'U') IS NULL
                 CREATE TABLE SAREPORTES(
                 Nombre   VARCHAR(60) PRIMARY KEY NOT NULL,
                 Grupo    VARCHAR(20) DEFAULT('') NOT NULL,
                 TipoDoc  VARCHAR(40) DEFAULT('') NOT NULL,
                 Titulo   VARCHAR(100) DEFAULT('') NOT NULL,
                 Hoja     VARCHAR(20) DEFAULT('Carta') NOT NULL,
                 Consulta VARCHAR(MAX) NOT NULL,
                 Orden    VARCHAR(100) DEFAULT('') NOT NULL);
                 IF OBJECT_ID (N'dbo.SAREPTABLAS', N'U') IS NULL
                 CREATE TABLE SAREPTABLAS(
                 Tabla VARCHAR(40) PRIMARY KEY NOT NULL,
                 Alias VARCHAR(40) NOT NULL);"
        Dim consulta As New SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Carpeta de Reportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Sub BorrarProcSP_ADDTOGRA()
        Conexion()
        Dim consulta As New SqlCommand("IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADDTOGRA') DROP PROCEDURE SP_ADDTOGRA", cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Borrar SP_ADDTOGRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ' SP_ADDTOGRA Tabla, Alias: offers a table to the report formats under a readable name.
    Public Sub CrearProcSP_ADDTOGRA()
        Conexion()
        Dim Sql As String = "CREATE PROCEDURE SP_ADDTOGRA @Tabla VARCHAR(40), @Alias VARCHAR(40) AS
                 BEGIN
                 IF EXISTS (SELECT * FROM SAREPTABLAS WHERE Tabla=@Tabla)
                     UPDATE SAREPTABLAS SET Alias=@Alias WHERE Tabla=@Tabla
                 ELSE
                     INSERT INTO SAREPTABLAS (Tabla,Alias) VALUES (@Tabla,@Alias)
                 END"
        Dim consulta As New SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear SP_ADDTOGRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ' Offers the TALNORIO tables that the formats of Reportes_Formatos read.
    Public Sub ActADDTOGRA_Reportes()
        Conexion()
        Dim consulta As New SqlCommand("SP_ADDTOGRA", cnn) With {.CommandType = CommandType.StoredProcedure}
        consulta.Parameters.Add("@Tabla", SqlDbType.VarChar, 40)
        consulta.Parameters.Add("@Alias", SqlDbType.VarChar, 40)
        Try
            For Each Par In {"TALNORIODespa|Despachos", "TALNORIODespaFac|Despachos_Documentos",
                             "TALNORIODespaFacItem|Despachos_Items", "TALNORIODespaHist|Despachos_Historico"}
                consulta.Parameters("@Tabla").Value = Split(Par, "|")(0)
                consulta.Parameters("@Alias").Value = Split(Par, "|")(1)
                consulta.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Agregar Tablas a Reportes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ' The per-version folder holding this version's copy of the engine (C:\SOLDANEX\TALNORIO_V_<version>).
    Public Sub CrearDierctDllReport()
        Dim Carpeta As String = Directorio & "\TALNORIO_V_" & IdVersion
        My.Computer.FileSystem.CreateDirectory(Carpeta)
        If Not File.Exists(Carpeta & "\PrnReports.dll") Then File.Copy(Directorio & "\PrnReports.dll", Carpeta & "\PrnReports.dll")
    End Sub
#End Region
End Module
