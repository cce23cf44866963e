Imports System.Data.SqlClient

''' <summary>
''' Productos (SAPROD) y servicios (SASERV): el ítem en curso y la lista paginada que leen
''' Form15, Form16 y Form7, sobre la vista VW_ADM_PRODSERV_DMX_TALNORIO.
''' </summary>
Module ProdServ
    Public CodItem As String = ""
    Public CodInst As String = ""
    ''' <summary>
    ''' "0" or "1". Form8 passes it to MostrarProductos and MostrarInstancias, and FiltroProdServ
    ''' reads only "1" as services.
    ''' </summary>
    Public EsServ As String = "0"
    Public VerItemsC As Integer
    Public EsEmpaque As Integer
    Public EsCompuesto As String = ""
    Public MtoTaxs As Decimal
    Public Unidad As String = ""
    Public UndEmpaq As String = ""

    Public Sub BorrarVistaProdServ()
        Conexion()
        ' Dropped only when present. CrearVistaProdServ needs this first because CREATE VIEW fails
        ' on an existing view.
        Dim cmd As New SqlCommand("IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_PRODSERV_DMX_TALNORIO')
                 DROP VIEW [dbo].[VW_ADM_PRODSERV_DMX_TALNORIO]", cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista productos y servicios", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Una fila por producto y depósito (CodUbic '' si aún no tiene existencia) y una por servicio.
    ''' </summary>
    Public Sub CrearVistaProdServ()
        Conexion()
        ' The LEFT JOIN gives one row per depot holding the product: stock in 3 depots gives 3
        ' rows, and none gives one row with zeros and CodUbic ''. Services get fixed zeros, EsServ
        ' 1 and EsEmpaque 0.
        Dim cmd As New SqlCommand("CREATE VIEW [dbo].[VW_ADM_PRODSERV_DMX_TALNORIO] AS
                 SELECT A.CodProd CodItem,A.Descrip,ISNULL(B.Existen,0) Existen,ISNULL(B.ExUnidad,0) ExUnidad,
                        ISNULL(B.CodUbic,'') CodUbic,ISNULL(B.PuestoI,'') PuestoI,0 EsServ,A.CodInst,
                        ISNULL(A.Refere,'') Refere,A.EsEmpaque,A.Activo
                 FROM SAPROD A WITH (NOLOCK)
                 LEFT JOIN SAEXIS B WITH (NOLOCK) ON B.CodProd=A.CodProd
                 UNION ALL
                 SELECT CodServ,Descrip,0,0,'','',1,CodInst,'',0,Activo FROM SASERV WITH (NOLOCK)", cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista productos y servicios", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' El código del producto o servicio cuyo código, código de barras o referencia es Texto_F,
    ''' o "" si no hay ninguno.
    ''' </summary>
    Public Function BuscarItems(ByVal Texto_F As String) As String
        ' Empty text returns "" without touching the database.
        If Texto_F = "" Then Return ""
        Try
            Conexion()
            ' Orden ranks the matches: exact product or service code 1, barcode 2, reference 3, so
            ' a code wins over a barcode equal to it. Ties within a rank are not ordered.
            Dim cmd As New SqlCommand("SELECT TOP 1 CodItem FROM (
                 SELECT CodProd CodItem,1 Orden FROM SAPROD WHERE CodProd=@Buscar
                 UNION ALL SELECT CodServ,1 FROM SASERV WHERE CodServ=@Buscar
                 UNION ALL SELECT CodProd,2 FROM SACODBAR WHERE CodAlte=@Buscar
                 UNION ALL SELECT CodProd,3 FROM SAPROD WHERE Refere=@Buscar) A ORDER BY Orden", cnn)
            cmd.Parameters.AddWithValue("@Buscar", Texto_F)
            ' No row gives Nothing from ExecuteScalar, which is turned into "".
            Return CStr(If(cmd.ExecuteScalar, ""))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al buscar item", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Filtros de la lista: CodInst_F es una lista de instancias separadas por comas, Filtro_F
    ''' busca por el comienzo del código o la descripción (con % como comodín).
    ''' </summary>
    Private Function FiltroProdServ(cmd As SqlCommand, CodItem_F As String, CodInst_F As String, CodUbic_F As String,
                                    CodProv_F As String, EsServ_F As String, Activo_F As String, Filtro_F As String) As String
        ' Each condition adds its parameter to the caller's cmd, so the returned text only works
        ' with that command. Every piece ends in a space so ORDER BY can follow directly.
        Dim Where As String = "WHERE EsServ=@EsServ "
        ' Any value other than "1", including an empty one, selects products.
        cmd.Parameters.AddWithValue("@EsServ", If(EsServ_F = "1", 1, 0))
        If CodItem_F <> "" Then Where &= "AND CodItem=@CodItem " : cmd.Parameters.AddWithValue("@CodItem", CodItem_F)
        If CodUbic_F <> "" Then Where &= "AND CodUbic=@CodUbic " : cmd.Parameters.AddWithValue("@CodUbic", CodUbic_F)
        If Activo_F <> "" Then Where &= "AND Activo=@Activo " : cmd.Parameters.AddWithValue("@Activo", Activo_F)
        If CodProv_F <> "" Then
            Where &= "AND CodItem IN(SELECT CodItem FROM VW_ADM_ProdXprov_DMX_TALNORIO WHERE CodProv=@CodProv) "
            cmd.Parameters.AddWithValue("@CodProv", CodProv_F)
        End If
        If Filtro_F <> "" Then
            Where &= "AND (CodItem LIKE @Filtro+'%' OR Descrip LIKE @Filtro+'%') "
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
        End If
        If CodInst_F <> "" Then
            Dim Nombres As New List(Of String)
            ' Values are split on commas and trimmed, e.g. "01, 02" gives @CodInst0="01" and
            ' @CodInst1="02" inside IN(@CodInst0,@CodInst1).
            For Each Valor As String In Split(CodInst_F, ",")
                Nombres.Add("@CodInst" & Nombres.Count)
                cmd.Parameters.AddWithValue(Nombres(Nombres.Count - 1), Trim(Valor))
            Next
            Where &= "AND CodInst IN(" & String.Join(",", Nombres) & ") "
        End If
        Return Where
    End Function

    ''' <summary>
    ''' Con Paginar, 50 filas desde la fila Desde_F; si no, todas las que cumplen el filtro.
    ''' </summary>
    Public Function MostrarProductos(ByVal Paginar As Boolean, ByVal Desde_F As Integer, ByVal CodItem_F As String, ByVal CodInst_F As String,
                                     ByVal CodUbic_F As String, ByVal CodProv_F As String, ByVal EsServ_F As String, ByVal Activo_F As String,
                                     ByVal Filtro_F As String) As DataTable
        Try
            Conexion()
            Dim cmd As New SqlCommand("", cnn)
            cmd.CommandText = "SELECT * FROM VW_ADM_PRODSERV_DMX_TALNORIO " &
                FiltroProdServ(cmd, CodItem_F, CodInst_F, CodUbic_F, CodProv_F, EsServ_F, Activo_F, Filtro_F) & "ORDER BY CodItem,CodUbic " &
                If(Paginar, "OFFSET @Desde ROWS FETCH NEXT 50 ROWS ONLY", "")
            ' Added even without paging; the unpaged text does not use it.
            cmd.Parameters.AddWithValue("@Desde", Desde_F)
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar productos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>Páginas de 50 filas que da el mismo filtro de MostrarProductos.</summary>
    Public Function MostrarCantPaginas(ByVal CodInst_F As String, ByVal CodUbic_F As String, ByVal EsServ_F As String, ByVal Filtro_F As String) As Integer
        Try
            Conexion()
            Dim cmd As New SqlCommand("", cnn)
            ' Only the instance, depot, type and text filters apply, so a product, provider or
            ' Activo filter used in MostrarProductos is not reflected in the count.
            cmd.CommandText = "SELECT COUNT(*) FROM VW_ADM_PRODSERV_DMX_TALNORIO " &
                FiltroProdServ(cmd, "", CodInst_F, CodUbic_F, "", EsServ_F, "", Filtro_F)
            ' The count is divided as a Double and rounded up: 120 rows gives 3 pages, and 0 rows
            ' gives 0.
            Return Math.Ceiling(CInt(cmd.ExecuteScalar) / 50)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al contar productos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>El registro completo del producto (SAPROD) o servicio (SASERV).</summary>
    Public Function VerProdServ(ByVal CodItem_F As String, ByVal EsServ_F As String) As DataTable
        ' Returns Nothing when the query fails, as EjecutarProdServ does.
        Return EjecutarProdServ(If(EsServ_F = "1", "SELECT * FROM SASERV WHERE CodServ=@CodItem", "SELECT * FROM SAPROD WHERE CodProd=@CodItem"), CodItem_F, Nothing)
    End Function

    ''' <summary>
    ''' Crea (Nuevo_F) o modifica el ítem con los valores de Campos_F por columna; False si falla
    ''' (el error ya se mostró).
    ''' </summary>
    Public Function GuardarProdServ(ByVal Nuevo_F As Boolean, ByVal EsServ_F As String, ByVal CodItem_F As String, ByVal Campos_F As Dictionary(Of String, Object)) As Boolean
        Dim Tabla As String = If(EsServ_F = "1", "SASERV", "SAPROD")
        Dim Clave As String = If(EsServ_F = "1", "CodServ", "CodProd")
        Dim SQL As String
        If Nuevo_F Then
            ' The keys become both column names in the SQL text and parameter names, e.g. Descrip
            ' and Activo give "INSERT INTO SAPROD (CodProd,Descrip,Activo) VALUES
            ' (@CodItem,@Descrip,@Activo)".
            SQL = "INSERT INTO " & Tabla & " (" & Clave & "," & String.Join(",", Campos_F.Keys) & ") VALUES (@CodItem,@" & String.Join(",@", Campos_F.Keys) & ")"
        Else
            ' The same keys give "SET Descrip=@Descrip,Activo=@Activo WHERE CodProd=@CodItem". An
            ' empty dictionary leaves nothing after SET, and the call returns False.
            SQL = "UPDATE " & Tabla & " SET " & String.Join(",", Campos_F.Keys.Select(Function(C) C & "=@" & C)) & " WHERE " & Clave & "=@CodItem"
        End If
        ' Any table coming back, even an empty one, means success.
        Return EjecutarProdServ(SQL, CodItem_F, Campos_F) IsNot Nothing
    End Function

    ''' <summary>Borra el ítem con sus códigos de barra, existencias e imagen.</summary>
    Public Function BorrarProdServ(ByVal CodItem_F As String, ByVal EsServ_F As String) As Boolean
        ' A product loses its barcodes, stock and image before its SAPROD row, all in one batch. A
        ' service deletes only its SASERV row.
        Dim SQL As String = If(EsServ_F = "1", "DELETE FROM SASERV WHERE CodServ=@CodItem",
            "DELETE FROM SACODBAR WHERE CodProd=@CodItem; DELETE FROM SAEXIS WHERE CodProd=@CodItem; DELETE FROM SAIPRD WHERE CodProd=@CodItem; DELETE FROM SAPROD WHERE CodProd=@CodItem")
        Return EjecutarProdServ(SQL, CodItem_F, Nothing) IsNot Nothing
    End Function

    ''' <summary>Cambia el código del ítem en todas las tablas que lo usan.</summary>
    Public Function CambiarCodItem(ByVal EsServ_F As String, ByVal CodItem_F As String, ByVal CodNuevo_F As String) As Boolean
        ' The "Nuevo" key becomes the @Nuevo parameter of the procedure call.
        Dim Valores As New Dictionary(Of String, Object) From {{"Nuevo", CodNuevo_F}}
        Return EjecutarProdServ(If(EsServ_F = "1", "EXEC SP_ADM_CAMBCODSERV_DMX_TALNORIO @CodItem,@Nuevo", "EXEC SP_ADM_CAMBCODPROD_DMX_TALNORIO @CodItem,@Nuevo"),
                                   CodItem_F, Valores) IsNot Nothing
    End Function

    ''' <summary>Guarda la imagen del producto en SAIPRD, o la quita con Imagen_F Nothing.</summary>
    Public Function GuardarImagenItem(ByVal CodItem_F As String, ByVal Imagen_F As Image) As Boolean
        ' The old image is always deleted first, so saving replaces it rather than adding to it.
        Dim SQL As String = "DELETE FROM SAIPRD WHERE CodProd=@CodItem"
        Dim Valores As New Dictionary(Of String, Object)
        If Imagen_F IsNot Nothing Then
            SQL &= "; INSERT INTO SAIPRD (CodProd,Imagen) VALUES (@CodItem,@Imagen)"
            Valores("Imagen") = DevolverImagenesSQL(Imagen_F)
        End If
        Return EjecutarProdServ(SQL, CodItem_F, Valores) IsNot Nothing
    End Function

    ''' <summary>Suma Cantidad_F a la existencia del producto en el depósito (en unidades con EsUnidad_F 1).</summary>
    Public Function ActExistencia(ByVal CodItem_F As String, ByVal CodUbic_F As String, ByVal Cantidad_F As Decimal, ByVal EsUnidad_F As Integer) As Boolean
        ' The keys map to @CodUbic, @Cantidad and @EsUnidad in the EXEC below.
        Dim Valores As New Dictionary(Of String, Object) From {{"CodUbic", CodUbic_F}, {"Cantidad", Cantidad_F}, {"EsUnidad", EsUnidad_F}}
        ' CodSucu is taken from the first SACONF row, and the date is today as yyyy-mm-dd text
        ' (style 120 cut to 10 characters).
        Return EjecutarProdServ("DECLARE @CodSucu VARCHAR(5)=(SELECT TOP 1 CodSucu FROM SACONF), @Fecha VARCHAR(10)=CONVERT(VARCHAR(10),GETDATE(),120);
                 EXEC SP_DMX_ACT_EXISTENCIAS @CodSucu,@CodItem,@CodUbic,@Cantidad,@EsUnidad,@Fecha", CodItem_F, Valores) IsNot Nothing
    End Function

    ''' <summary>Ejecuta SQL_F con @CodItem y un parámetro por valor; Nothing si falla.</summary>
    Private Function EjecutarProdServ(ByVal SQL_F As String, ByVal CodItem_F As String, ByVal Valores_F As Dictionary(Of String, Object)) As DataTable
        Try
            Conexion()
            Dim cmd As New SqlCommand(SQL_F, cnn)
            ' A Nothing code is sent as "".
            cmd.Parameters.AddWithValue("@CodItem", If(CodItem_F, ""))
            If Valores_F IsNot Nothing Then
                For Each V In Valores_F
                    ' Nothing values are sent as DBNull, so the column gets NULL.
                    cmd.Parameters.AddWithValue("@" & V.Key, If(V.Value, DBNull.Value))
                Next
            End If
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(cmd)
                ' Fill also runs statements that return no rows, leaving an empty table, which
                ' callers take as success.
                da.Fill(dt)
            End Using
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error en productos y servicios", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            ' Conexion opens the shared cnn on each call, and it is closed here on success and
            ' failure alike.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
