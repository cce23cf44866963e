''' <summary>
''' Keeps one row of product-viewer settings per station in the TALNORIOVisorProd table, and looks
''' up products and their images in SAPROD and SAIPRD. The module fields hold the settings in
''' memory: callers fill them, ModificarConfVistaProd writes them with an upsert, and the Mostrar
''' functions return stored rows as DataTables. Every method calls Conexion() and runs its command
''' on the shared cnn, closing it in Finally. CrearTablaConfVistaProd builds the table only when it
''' is absent, so a table in the old layout must first be dropped by BorrarTablaConfVistaProdAct. A
''' station on a table that already existed gets its row from InsertarTALNORIOVisorProd.
''' </summary>
Module Visor

    ''' <summary>
    ''' Settings for the current station, written by ModificarConfVistaProd to the columns with the
    ''' same names; Etiqueta goes to DescripEtiq, and ImagProd instead holds the image loaded by
    ''' MostrarImagenProducto.
    ''' </summary>
    Public Exist As Integer
    Public Marca As String
    Public Linea As Integer
    Public PGrab As Integer
    Public Impuest As Integer
    Public PConImp As Integer
    Public Precio As Integer
    Public Ubic As Integer
    Public Imag As Integer
    Public ImagProd As Image
    Public Etiqueta As String
    Public UndVenta As Integer

    ''' <summary>
    ''' Counterparts written to the columns ending in U, with EtiquetaU going to DescripEtiqU.
    ''' </summary>
    Public ExistU As Integer
    Public PGrabU As Integer
    Public ImpuestU As Integer
    Public PConImpU As Integer
    Public PrecioU As Integer
    Public EtiquetaU As String
    Public UndVentaU As Integer

    ''' <summary>
    ''' VerProdEmpaq goes to the column of the same name, while VerCantEmpaq is stored in CantEmpaq.
    ''' </summary>
    Public VerProdEmpaq As Integer
    Public VerCantEmpaq As Integer


    ''' <summary>
    ''' Drops TALNORIOVisorProd only when it exists and has no Estacion column, so a table already
    ''' keyed by station is left intact; a failure is shown in a message box and not rethrown.
    ''' </summary>
    Public Sub BorrarTablaConfVistaProdAct()

        Conexion()
        Dim query As String = "IF OBJECT_ID (N'dbo.TALNORIOVisorProd', N'U') IS NOT NULL
                 BEGIN
                 IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='Estacion' AND TABLE_NAME ='TALNORIOVisorProd')
                 BEGIN
                 DROP TABLE TALNORIOVisorProd;
                 END
                 END;"
        Dim CUD As New SqlClient.SqlCommand(query, cnn)
        Try
            CUD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Tabla TALNORIOVisorProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Creates the table and seeds one row for the module's Estacion in a single batch, but only if
    ''' the table does not exist yet; when it already exists nothing is inserted, which is why
    ''' InsertarTALNORIOVisorProd is a separate step.
    ''' </summary>
    Public Sub CrearTablaConfVistaProd()

        Conexion()
        ' The positional VALUES follow the column order above: flags 0, Precio and PrecioU 1, and
        ' both labels 'Total a pagar'; PrecioU is seeded as 1 even though its column default is 0.
        Dim query As String = "IF OBJECT_ID (N'dbo.TALNORIOVisorProd', N'U') IS NULL
                 BEGIN
                 Create Table TALNORIOVisorProd(
                 Estacion VARCHAR(40) PRIMARY KEY NOT NULL,
                 Exist INT DEFAULT ((0)) NOT NULL,
                 Marca INT NOT NULL DEFAULT ((0)),
                 Linea INT NOT NULL DEFAULT ((0)),
                 Ubic INT NOT NULL DEFAULT ((0)),
                 Imag INT NOT NULL DEFAULT ((0)),
                 PGrab INT NOT NULL DEFAULT ((0)),
                 Impuest INT NOT NULL DEFAULT ((0)),
                 PConImp INT NOT NULL DEFAULT ((0)),
                 Precio INT NOT NULL DEFAULT ((1)),
				 UndVenta INT NOT NULL DEFAULT ((0)),
                 DescripEtiq VARCHAR(40),
				 VerProdEmpaq INT NOT NULL DEFAULT ((0)),
				 ExistU INT NOT NULL DEFAULT ((0)),
				 CantEmpaq INT NOT NULL DEFAULT ((0)),
				 PGrabU INT NOT NULL DEFAULT ((0)),
				 ImpuestU INT NOT NULL DEFAULT ((0)),
				 PConImpU INT NOT NULL DEFAULT ((0)),
				 PrecioU INT NOT NULL DEFAULT ((0)),
				 UndVentaU INT NOT NULL DEFAULT ((0)),
				 DescripEtiqU VARCHAR(40));
				 INSERT INTO TALNORIOVisorProd VALUES (@Estacion,0,0,0,0,0,0,0,0,1,0,'Total a pagar',0,0,0,0,0,0,1,0,'Total a pagar');
                 END"


        Dim CUD As New SqlClient.SqlCommand(query, cnn)
        ' A Nothing Estacion becomes an empty string, so the primary key value is never NULL.
        CUD.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        Try
            CUD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOVisorProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the default row for the module's Estacion only if none exists, so repeated calls still
    ''' leave one row; it names each column and seeds the same values as CrearTablaConfVistaProd.
    ''' </summary>
    Public Sub InsertarTALNORIOVisorProd()

        Conexion()
        Dim query As String = "IF NOT EXISTS (SELECT * FROM TALNORIOVisorProd WHERE Estacion=@Estacion)
                 BEGIN
                 INSERT INTO TALNORIOVisorProd 
                 (Estacion,Exist,Marca,Linea,Ubic,Imag,PGrab,Impuest,PConImp,Precio,DescripEtiq,UndVenta,VerProdEmpaq,ExistU,CantEmpaq,PGrabU,ImpuestU,PConImpU,PrecioU,UndVentaU,DescripEtiqU)
                 VALUES (@Estacion,0,0,0,0,0,0,0,0,1,'Total a pagar',0,0,0,0,0,0,0,1,0,'Total a pagar');
                 END"

        Dim CUD As New SqlClient.SqlCommand(query, cnn)
        CUD.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        Try
            CUD.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar Estacion en TALNORIOVisorProd", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the Imagen column of the first SAIPRD row matching the product code into ImagProd. If
    ''' no row matches, ImagProd keeps its previous value; any error, such as a NULL or unreadable
    ''' image, sets it to Nothing without a message.
    ''' </summary>
    Public Sub MostrarImagenProducto(ByVal CodProd As Propiedades)

        Try
            Conexion()
            Dim Query As String = "Select * From SAIPRD where Codprod=@CodProd"
            Dim cmd As New SqlClient.SqlCommand(Query, cnn)
            cmd.Parameters.AddWithValue("@CodProd", If(CodProd.CodProd, ""))
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            If dr.Read Then

                Dim bytes() As Byte = dr("Imagen")

                Using ms As New IO.MemoryStream(bytes)
                    Using img As Image = Image.FromStream(ms)
                        ' Copying into a new Bitmap lets the image outlive the MemoryStream and
                        ' the source Image, both of which are disposed when the Using blocks end.
                        ImagProd = New Bitmap(img)
                    End Using

                End Using

            End If
        Catch ex As Exception

            ImagProd = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Upserts the station's row from the module fields with MERGE: an existing row for the given
    ''' Estacion is updated, otherwise a full row is inserted. The integer fields are concatenated
    ''' into the SQL text, while the string fields are passed as parameters. For example, Exist = 1
    ''' and Precio = 0 produce 'Exist=1,' and 'Precio=0,' in the update and the same values in the
    ''' insert.
    ''' </summary>
    Public Sub ModificarConfVistaProd(ByRef Estacion As String)

        Conexion()
        Dim Query As String = " MERGE TALNORIOVisorProd
                   USING (SELECT @Estacion AS Estacion) AS SRC ON SRC.Estacion = TALNORIOVisorProd.Estacion
                   WHEN MATCHED THEN
                   UPDATE SET 
                   Exist=" & Exist & ",
                   Marca=@Marca,
                   Linea=" & Linea & ",
                   Ubic=" & Ubic & ",
                   Imag=" & Imag & ",
                   PGrab=" & PGrab & ",
                   Impuest=" & Impuest & ",
                   PConImp=" & PConImp & ",
                   Precio=" & Precio & ",
                   UndVenta=" & UndVenta & ",
                   DescripEtiq=@Etiqueta,
                   VerProdEmpaq=" & VerProdEmpaq & ",
                   ExistU=" & ExistU & ",
                   CantEmpaq=" & VerCantEmpaq & ",
                   PGrabU=" & PGrabU & ",
                   ImpuestU=" & ImpuestU & ",
                   PConImpU=" & PConImpU & ",
                   PrecioU=" & PrecioU & ",
                   UndVentaU=" & UndVentaU & ",
                   DescripEtiqU=@EtiquetaU
                   WHEN NOT MATCHED THEN
                   INSERT (Estacion,Exist,Marca,Linea,Ubic,Imag,PGrab,Impuest,PConImp,Precio,UndVenta,DescripEtiq,VerProdEmpaq,ExistU,CantEmpaq,PGrabU,ImpuestU,PConImpU,PrecioU,UndVentaU,DescripEtiqU) VALUES (
                   @Estacion,
                   " & Exist & ",
                   @Marca,
                   " & Linea & ",
                   " & Ubic & ",
                   " & Imag & ",
                   " & PGrab & ",
                   " & Impuest & ",
                   " & PConImp & ",
                   " & Precio & ",
                   " & UndVenta & ",
                   @Etiqueta,
                   " & VerProdEmpaq & ",
                   " & ExistU & ",
                   " & VerCantEmpaq & ",
                   " & PGrabU & ",
                   " & ImpuestU & ",
                   " & PConImpU & ",
                   " & PrecioU & ",
                   " & UndVentaU & ",
                   @EtiquetaU);"

        Dim cmd As New SqlClient.SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
        cmd.Parameters.AddWithValue("@Marca", If(Marca, ""))
        cmd.Parameters.AddWithValue("@Etiqueta", If(Etiqueta, ""))
        cmd.Parameters.AddWithValue("@EtiquetaU", If(EtiquetaU, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Cambiar Configuración (Mod Visor)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Returns the current station's row as a DataTable, or Nothing after showing an error.
    ''' </summary>
    Public Function MostrarVisorProd() As DataTable

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM TALNORIOVisorProd WHERE Estacion=@Estacion")
            cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
            cmd.Connection = cnn
            ' ExecuteNonQuery returns -1 for a SELECT, and -1 converts to True, so the query runs
            ' once here and again when the adapter fills the table.
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using sdp As New SqlClient.SqlDataAdapter(cmd)
                        sdp.Fill(dt)
                        MostrarVisorProd = dt
                    End Using
                End Using
            Else
                MostrarVisorProd = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query MostrarVisorProd (Mod Visor)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MostrarVisorProd = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows of every station, unfiltered, with the same run-then-fill pattern as
    ''' MostrarVisorProd.
    ''' </summary>
    Public Function MostrarTALNORIOVisorProd() As DataTable

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM TALNORIOVisorProd")
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using sdp As New SqlClient.SqlDataAdapter(cmd)
                        sdp.Fill(dt)
                        MostrarTALNORIOVisorProd = dt
                    End Using
                End Using
            Else
                MostrarTALNORIOVisorProd = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar TALNORIOVisorProd (Mod Visor)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MostrarTALNORIOVisorProd = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same query and behaviour as MostrarVisorProd; only the error caption differs.
    ''' </summary>
    Public Function MostrarTALNORIOVisorProdFiltro() As DataTable

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM TALNORIOVisorProd WHERE Estacion=@Estacion")
            cmd.Parameters.AddWithValue("@Estacion", If(Estacion, ""))
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using sdp As New SqlClient.SqlDataAdapter(cmd)
                        sdp.Fill(dt)
                        MostrarTALNORIOVisorProdFiltro = dt
                    End Using
                End Using
            Else
                MostrarTALNORIOVisorProdFiltro = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar TALNORIOVisorProd (Mod Visor)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MostrarTALNORIOVisorProdFiltro = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the CodProd of the first active product whose code, reference, alternate code or any
    ''' description matches Buscar with LIKE. No wildcards are added, so the match is exact unless
    ''' the caller includes % or _ itself. With no ORDER BY, the server decides which row comes
    ''' first when several match, and the LEFT JOIN can return a product once per alternate code.
    ''' </summary>
    Public Function BuscarCodProd(ByRef Buscar As String) As String

        Dim CodProd As String = ""
        Try
            Conexion()
            Dim Query As String = "SELECT A.CodProd,A.Descrip,A.Descrip2,A.Descrip3,A.Refere,B.CodAlte
			       FROM SAPROD A
                   LEFT JOIN VW_ADM_SACODBAR_DMX_TALNORIO B ON B.CodProd=A.CodProd
				   WHERE A.Activo=1 AND
				   (A.CodProd LIKE @Buscar OR A.Refere LIKE @Buscar OR B.CodAlte LIKE @Buscar OR 
				   A.Descrip LIKE @Buscar OR A.Descrip2 LIKE @Buscar OR A.Descrip3 LIKE @Buscar)"

            Dim cmd As New SqlClient.SqlCommand(Query, cnn)
            cmd.Parameters.AddWithValue("@Buscar", If(Buscar, ""))
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            ' An empty Buscar always yields an empty string even when rows match, and no match
            ' also gives an empty string, while an exception gives Nothing, so callers can tell a
            ' failure from a miss.
            If dr.Read AndAlso Buscar <> "" Then
                CodProd = dr("CodProd").ToString
            End If
            BuscarCodProd = CodProd
        Catch ex As Exception
            BuscarCodProd = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Broader search: code, alternate code, descriptions and Marca match by prefix, while Refere
    ''' matches anywhere. For example, Buscar 'AB' matches CodProd 'AB12' or Refere 'XABY', but a
    ''' product coded 'XAB' is found only through another column. Empty input, no match and errors
    ''' give the same results as BuscarCodProd.
    ''' </summary>
    Public Function BuscarCodProdGeneral(ByRef Buscar As String) As String

        Dim CodProd As String = ""
        Try
            Conexion()
            Dim Query As String = "SELECT A.CodProd,A.Descrip,A.Descrip2,A.Descrip3,A.Refere,B.CodAlte
			       FROM SAPROD A
                   LEFT JOIN VW_ADM_SACODBAR_DMX_TALNORIO B ON B.CodProd=A.CodProd
				   WHERE A.Activo=1 AND
				   (A.CodProd LIKE @Buscar + '%' OR A.Refere LIKE '%' + @Buscar + '%' OR B.CodAlte LIKE @Buscar + '%' OR 
				   A.Descrip LIKE @Buscar + '%' OR A.Descrip2 LIKE @Buscar + '%' OR A.Descrip3 LIKE @Buscar + '%' OR A.Marca LIKE @Buscar + '%')"
            Dim cmd As New SqlClient.SqlCommand(Query, cnn)
            cmd.Parameters.AddWithValue("@Buscar", If(Buscar, ""))
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            If dr.Read AndAlso Buscar <> "" Then
                CodProd = dr("CodProd").ToString
            End If
            BuscarCodProdGeneral = CodProd
        Catch ex As Exception

            BuscarCodProdGeneral = Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Function


End Module
