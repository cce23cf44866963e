Imports System.Data.SqlClient

''' <summary>
''' The TALNORIO formats in the report catalogue (SAREPORTES, see Reportes.CrearCarpetaReportes):
''' each is the query whose rows the engine draws; the callers' filters apply to its columns and
''' its ":" parameters (@SiDetalle, @SiConsolidado) arrive as 'True'/'False'.
''' </summary>
Module Reportes_Formatos
    ' Dispatch lines: one row per document line (detail) and/or one per product (consolidated).
    Private Const ConsultaDespacho As String = "SELECT D.TipoDoc, D.NumeroD, D.FechaD Fecha, I.NumeroF Documento, F.Descrip Cliente,
                 I.CodItem Codigo, ISNULL(S.Descrip1,'') Descripcion, I.CantFac Facturado, I.CantEnt Entregado, I.Saldo Pendiente
                 FROM TALNORIODespa D
                 INNER JOIN TALNORIODespaFac F ON F.IdDesp=D.IdDesp
                 INNER JOIN TALNORIODespaFacItem I ON I.IdDespFac=F.IdDespFac
                 LEFT JOIN SAITEMFAC S ON S.TipoFac=I.TipoFac AND S.NumeroD=I.NumeroF AND S.NroLinea=I.NroLinea AND S.NroLineaC=I.NroLineaC
                 WHERE @SiDetalle='True' OR @SiConsolidado<>'True'
                 UNION ALL
                 SELECT D.TipoDoc, D.NumeroD, D.FechaD, 'Consolidado', '', I.CodItem, MAX(ISNULL(S.Descrip1,'')),
                 SUM(I.CantFac), SUM(I.CantEnt), SUM(I.Saldo)
                 FROM TALNORIODespa D
                 INNER JOIN TALNORIODespaFac F ON F.IdDesp=D.IdDesp
                 INNER JOIN TALNORIODespaFacItem I ON I.IdDespFac=F.IdDespFac
                 LEFT JOIN SAITEMFAC S ON S.TipoFac=I.TipoFac AND S.NumeroD=I.NumeroF AND S.NroLinea=I.NroLinea AND S.NroLineaC=I.NroLineaC
                 WHERE @SiConsolidado='True'
                 GROUP BY D.TipoDoc, D.NumeroD, D.FechaD, I.CodItem"
    ''' <summary>
    ''' The history format takes no ":" parameters, so only the callers' filters on its columns
    ''' narrow it. Its aliases (Fecha, Codigo) are the names the Orden strings refer to.
    ''' </summary>
    Private Const ConsultaHistorico As String = "SELECT H.TipoFac, H.NumeroF, H.TipoDoc, H.NumeroD, H.FechaD Fecha, H.CodItem Codigo,
                 H.Descrip Descripcion, H.Unidad, H.CantFac Facturado, H.CantEnt Entregado, H.Saldo Pendiente
                 FROM TALNORIODespaHist H"
    ' An inventory operation of the host (SAOPEI) with its lines.
    Private Const ConsultaOperacion As String = "SELECT O.NroUnico, O.TipoOpI, O.NumeroD, O.FechaE Fecha, I.CodUbic Deposito,
                 I.CodItem Codigo, I.Descrip1 Descripcion, I.ExistAnt Existencia, I.Cantidad, I.Costo, I.TotalItem Total
                 FROM SAOPEI O
                 INNER JOIN SAITEMOPI I ON I.CodSucu=O.CodSucu AND I.TipoOpI=O.TipoOpI AND I.NumeroD=O.NumeroD"

    ''' <summary>
    ''' The Despacho formats share one query and differ only in name, title and sheet size. The two
    ''' flags choose the rows. SiDetalle True with SiConsolidado False gives only per-document
    ''' lines. Both False also gives those lines, because the first branch accepts
    ''' SiConsolidado&lt;&gt;'True'. SiConsolidado True with SiDetalle False gives only one summed
    ''' row per product. Both True gives both sets. Orden names output aliases (Documento, Codigo),
    ''' so renaming an alias means changing every Orden that uses it.
    ''' </summary>
    Public Sub CrearReporteEntregaP()
        GuardarFormato("Entrega Parcial", "Entrega Parcial de Productos", "Media Carta", ConsultaDespacho, "NumeroD, Documento, Codigo")
    End Sub
    Public Sub CrearReporteEntregaPCarta()
        GuardarFormato("Entrega Parcial Carta", "Entrega Parcial de Productos", "Carta", ConsultaDespacho, "NumeroD, Documento, Codigo")
    End Sub
    ''' <summary>
    ''' The load guide reuses the dispatch query on a letter-size sheet.
    ''' </summary>
    Public Sub CrearReporteGuiaCarga()
        GuardarFormato("Guia de carga", "Guía de Carga", "Carta", ConsultaDespacho, "NumeroD, Documento, Codigo")
    End Sub
    ''' <summary>
    ''' Both history variants share ConsultaHistorico and sort by date first.
    ''' </summary>
    Public Sub CrearReporteHistEntP()
        GuardarFormato("Historico de Entregas", "Histórico de Entregas", "Media Carta", ConsultaHistorico, "Fecha, NumeroD, Codigo")
    End Sub
    Public Sub CrearReporteHistEntPCarta()
        GuardarFormato("Historico de Entregas Carta", "Histórico de Entregas", "Carta", ConsultaHistorico, "Fecha, NumeroD, Codigo")
    End Sub
    ''' <summary>
    ''' Both inventory formats read the same operation query. Its join matches lines on branch,
    ''' operation type and number together, so an operation with the same number in another branch
    ''' or type does not mix in.
    ''' </summary>
    Public Sub CrearReporteInventarioF()
        GuardarFormato("Ajuste de inventario TALNORIO", "Ajuste de Inventario", "Carta", ConsultaOperacion, "Codigo")
    End Sub
    Public Sub CrearReporteDocInventEspera()
        GuardarFormato("Doc Inventario Espera TALNORIO", "Documento de Inventario en Espera", "Carta", ConsultaOperacion, "Codigo")
    End Sub
    ' The count sheet: the products to count by warehouse (CodUbic) and instance (CodInst).
    Public Sub CrearReporteInventarioFisico()
        ' The view must exist in the database when the engine runs this format. GuardarFormato
        ' only stores the text and never executes it, so a bad query shows up only at print time.
        ' The empty Conteo column leaves a space to write the count, and ordering by CodUbic keeps
        ' each warehouse together.
        GuardarFormato("Toma de Inventario TALNORIO", "Toma de Inventario Físico", "Carta",
                       "SELECT CodUbic, Deposito, CodInst, Instancia, CodItem Codigo, Descrip1 Descripcion, Unidad, PuestoI Ubicacion,
                        Existen Existencia, '' Conteo FROM VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO", "CodUbic, Codigo")
    End Sub

    ''' <summary>
    ''' Upserts one catalogue row keyed by Nombre. Grupo is always set to 'TALNORIO'. On update
    ''' TipoDoc is left alone, so a document-type assignment that VerNombRepAsig later reads
    ''' survives a reinstall; a new row starts with TipoDoc ''. A failure only shows a message
    ''' naming the format, so a caller running several of these goes on to the next one.
    ''' </summary>
    Private Sub GuardarFormato(ByVal Nombre As String, ByVal Titulo As String, ByVal Hoja As String, ByVal Consulta As String, ByVal Orden As String)
        Conexion()
        Dim Sql As String = "IF EXISTS (SELECT * FROM SAREPORTES WHERE Nombre=@Nombre)
                 UPDATE SAREPORTES SET Grupo='TALNORIO', Titulo=@Titulo, Hoja=@Hoja, Consulta=@Consulta, Orden=@Orden WHERE Nombre=@Nombre
                 ELSE
                 INSERT INTO SAREPORTES (Nombre,Grupo,TipoDoc,Titulo,Hoja,Consulta,Orden) VALUES (@Nombre,'TALNORIO','',@Titulo,@Hoja,@Consulta,@Orden)"
        Dim cmd As New SqlCommand(Sql, cnn)
        ' Parameters carry the query text verbatim, including its own quotes and line breaks,
        ' without any escaping.
        cmd.Parameters.AddWithValue("@Nombre", Nombre)
        cmd.Parameters.AddWithValue("@Titulo", Titulo)
        cmd.Parameters.AddWithValue("@Hoja", Hoja)
        cmd.Parameters.AddWithValue("@Consulta", Consulta)
        cmd.Parameters.AddWithValue("@Orden", Orden)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Reporte " & Nombre, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on error, so the shared cnn is never left open by this call.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
End Module
