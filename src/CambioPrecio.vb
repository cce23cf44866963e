''' <summary>
''' Maintains two views and two stored procedures that support changing product and service codes.
''' The Borrar routines drop each object only when something of that name exists. The Crear routines
''' issue a plain CREATE, which fails with a message box if the object is already there, so the
''' matching drop must run first. Each CREATE VIEW or CREATE PROCEDURE is sent as its own command
''' because T-SQL requires it to be alone in its batch. Every routine opens the shared cnn via
''' Conexion() and closes it in Finally.
''' </summary>
Module CambioPrecio

#Region " Borrar Viste Procs "
    ''' <summary>
    ''' The sysobjects lookup matches by name only, so an object of any type with this name triggers
    ''' the DROP VIEW.
    ''' </summary>
    Public Sub BorrarVistaProductosXproveedor()
        Conexion()
        Dim sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_ProdXprov_DMX_TALNORIO') 
                 BEGIN
                 DROP VIEW [dbo].[VW_ADM_ProdXprov_DMX_TALNORIO]
                 END"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista productos (MOD CambioPrecio)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same name-only existence check, here for the barcode view.
    ''' </summary>
    Public Sub BorrarVistaCodBarras()
        Conexion()
        Dim sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_SACODBAR_DMX_TALNORIO') 
                 BEGIN
                 DROP VIEW [dbo].[VW_ADM_SACODBAR_DMX_TALNORIO]
                 END"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista codigos de barra (MOD CambioPrecio)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Dropping the procedure lets CrearProcCambioCodProd recreate it afterwards with the
    ''' definition held in this module.
    ''' </summary>
    Public Sub BorrarProcCambioCodProd()
        Conexion()
        Dim sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADM_CAMBCODPROD_DMX_TALNORIO') 
                 BEGIN
                 DROP PROCEDURE [dbo].[SP_ADM_CAMBCODPROD_DMX_TALNORIO]
                 END"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Procedimiento A. Camibio CodProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Sub BorrarProcCambioCodServ()
        Conexion()
        Dim sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADM_CAMBCODSERV_DMX_TALNORIO') 
                 BEGIN
                 DROP PROCEDURE [dbo].[SP_ADM_CAMBCODSERV_DMX_TALNORIO]
                 END"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Procedimiento A. Camibio CodServ", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

#End Region

#Region " Crear Viste Procs "
    ''' <summary>
    ''' The GROUP BY collapses repeated purchase rows into one row per item and supplier, adding the
    ''' supplier description from SAPROV and the EsServ flag from the purchase items.
    ''' </summary>
    Public Sub CrearVistaProductosProve()
        Conexion()
        Dim sql As String = "CREATE VIEW [dbo].[VW_ADM_ProdXprov_DMX_TALNORIO] AS
                 SELECT A.coditem,A.CodProv,B.Descrip,A.EsServ from VW_ADM_ITEMSCOMPRA A
				 INNER JOIN SAPROV B ON B.CodProv=A.CodProv
				 GROUP BY A.CodItem,A.CodProv,B.Descrip,A.EsServ"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista productos de proveedores", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rows whose alternate code equals the product code are excluded, so the view lists only true
    ''' alternate barcodes.
    ''' </summary>
    Public Sub CrearVistaCodBarras()
        Conexion()
        Dim sql As String = "CREATE VIEW [dbo].[VW_ADM_SACODBAR_DMX_TALNORIO] AS
                 SELECT CodProd,CodAlte FROM SACODBAR WHERE CodProd<>CodAlte"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista codigos de barras (MOD CambioPrecio)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The procedure walks every table having a CodProd or CodItem column, in table-name order, and
    ''' replaces the old code with the new one. It builds each UPDATE with QUOTENAME around the
    ''' table and column names and passes the codes as sp_executesql parameters. Each UPDATE is its
    ''' own statement inside the loop, so an error partway leaves the tables already processed
    ''' changed.
    ''' </summary>
    Public Sub CrearProcCambioCodProd()
        Conexion()
        ' For SACODBAR, rows where CodAlte and CodProd both hold the old code get CodAlte changed
        ' first, while CodProd still matches. Renaming A1 to B1 turns a row (A1, A1) into (A1,
        ' B1), and the generic update then makes it (B1, B1); in the reverse order CodAlte would
        ' stay A1.
        Dim sql As String = "CREATE PROCEDURE [dbo].[SP_ADM_CAMBCODPROD_DMX_TALNORIO] @CODPROD VARCHAR(15), @CODPRODN VARCHAR(15) AS
                DECLARE @NAMECOLU VARCHAR(15)
                DECLARE @SQLQry NVARCHAR(4000)
                DECLARE @NameTable SYSNAME
                DECLARE Cur_Prod CURSOR FOR
                SELECT t.name AS table_name, c.name AS column_name
                FROM sys.tables AS t
                INNER JOIN sys.columns c ON t.OBJECT_ID = c.OBJECT_ID
                WHERE c.name IN('CodProd','CodItem')
                ORDER BY T.Name
                OPEN Cur_Prod 
                FETCH NEXT FROM Cur_Prod 
                INTO @NameTable, @NAMECOLU 
                WHILE @@fetch_status = 0 
                BEGIN
				IF @NameTable='SACODBAR'
				BEGIN
				UPDATE SACODBAR SET CodAlte=@CODPRODN WHERE CodAlte=@CODPROD AND CodProd=@CODPROD
				END;
                SET @SQLQry=N'UPDATE ' + QUOTENAME(@NameTable) + N' SET ' + QUOTENAME(@NAMECOLU) + N'=@NUEVO WHERE ' + QUOTENAME(@NAMECOLU) + N'=@ACTUAL'
                EXEC sp_executesql @SQLQry, N'@NUEVO VARCHAR(15), @ACTUAL VARCHAR(15)', @NUEVO=@CODPRODN, @ACTUAL=@CODPROD
                FETCH NEXT FROM Cur_Prod 
                INTO @NameTable, @NAMECOLU 
                END;
                CLOSE Cur_Prod 
                DEALLOCATE Cur_Prod"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Procedimiento A. CodProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Performs the same renaming walk as the product procedure, but over CodServ and CodItem
    ''' columns and without the SACODBAR barcode step.
    ''' </summary>
    Public Sub CrearProcCambioCodServ()
        Conexion()
        Dim sql As String = "CREATE PROCEDURE [dbo].[SP_ADM_CAMBCODSERV_DMX_TALNORIO] @CODSERV VARCHAR(15), @CODSERVN VARCHAR(15) AS
                DECLARE @NAMECOLU VARCHAR(15)
                DECLARE @SQLQry NVARCHAR(4000)
                DECLARE @NameTable SYSNAME
                DECLARE Cur_Prod CURSOR FOR
                SELECT t.name AS table_name, c.name AS column_name
                FROM sys.tables AS t
                INNER JOIN sys.columns c ON t.OBJECT_ID = c.OBJECT_ID
                WHERE c.name IN('CodServ','CodItem')
                ORDER BY T.Name
                OPEN Cur_Prod 
                FETCH NEXT FROM Cur_Prod 
                INTO @NameTable, @NAMECOLU 
                WHILE @@fetch_status = 0 
                BEGIN
                SET @SQLQry=N'UPDATE ' + QUOTENAME(@NameTable) + N' SET ' + QUOTENAME(@NAMECOLU) + N'=@NUEVO WHERE ' + QUOTENAME(@NAMECOLU) + N'=@ACTUAL'
                EXEC sp_executesql @SQLQry, N'@NUEVO VARCHAR(15), @ACTUAL VARCHAR(15)', @NUEVO=@CODSERVN, @ACTUAL=@CODSERV
                FETCH NEXT FROM Cur_Prod 
                INTO @NameTable, @NAMECOLU 
                END;
                CLOSE Cur_Prod 
                DEALLOCATE Cur_Prod"
        Dim cmd As New SqlClient.SqlCommand(sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Procedimiento A. CodServ", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub
#End Region
End Module
