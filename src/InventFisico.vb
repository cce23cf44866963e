Imports System.Data.SqlClient
Imports System.Globalization
''' <summary>
''' Manages physical-inventory templates and inventory operation documents in a SQL Server database
''' through a shared connection. Setup routines create the template tables and rebuild the product
''' view that the product and template queries read. Template routines upsert a header, then replace
''' its item and user links from DataGridView rows, always deleting the old links before inserting.
''' GuardarSOPEI turns a DataTable of counted items into one T-SQL batch that numbers the document,
''' updates stock and writes header and lines in a single transaction, then calls
''' EnviarCorreoInventario to mail a PDF. Routines call Conexion before using cnn; the write
''' routines close cnn in Finally, while the query routines leave it as it is.
''' </summary>
Module InventFisico
    Public NUMERODAJU, CodPlan As String
    Public EsUsua As Int32
    ''' <summary>
    ''' GuardarSOPEI writes Responsable1 to SAOPEI.Respon, Responsable2 to Autori and UsoMat to
    ''' UsoMat, each passed through CadSQL first, so callers set them before saving.
    ''' </summary>
    Public Responsable1, Responsable2, UsoMat As String
    Public Linea1, Linea2, Linea3, Linea4, Linea5, Linea6, Linea7, Linea8, Linea9, Linea10 As String

    Private Function ParametrosLista(Comando As SqlCommand, Prefijo As String, Valores As String()) As String
        Dim Nombres As New List(Of String)
        For j As Integer = 0 To Valores.Length - 1
            Nombres.Add(Prefijo & j)
            Comando.Parameters.AddWithValue(Prefijo & j, Valores(j))
        Next
        Return String.Join(",", Nombres)
    End Function

    ''' <summary>
    ''' Normalizes numeric text to invariant-culture form for splicing into SQL. Surrounding spaces
    ''' are trimmed, an exponent is accepted and Decimal keeps the written scale, so " 12.50 "
    ''' becomes "12.50" and "1e3" becomes "1000". Thousands separators are not allowed, so a comma
    ''' decimal throws FormatException, as does an empty string (which DBNull.ToString gives). For
    ''' that reason callers replace commas with dots first.
    ''' </summary>
    Private Function ValorNumSQL(Valor As String) As String
        Return Decimal.Parse(Valor.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Creates the template header table when it is absent, with CodPlan as primary key, so there
    ''' is one header per code. The later checks add CodUbic and CodInst to an existing table that
    ''' lacks them, so once both columns exist, repeated calls change nothing.
    ''' </summary>
    Public Sub CrearTablaPlantillaInvent()
        Conexion()
        'Crear Tabla
        Dim SQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPlantInv', N'U') IS NULL
                 CREATE TABLE TALNORIOPlantInv(
                 CodPlan VARCHAR(20) PRIMARY KEY NOT NULL, 
                 Descrip VARCHAR(40),
                 CodUbic VARCHAR(10),
                 CodInst VARCHAR(10),
                 EsUsua  INT,
                 FechaT  DATETIME);
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodUbic' AND TABLE_NAME ='TALNORIOPlantInv')
        BEGIN
            ALTER TABLE TALNORIOPlantInv ADD CodUbic VARCHAR(10) NULL;
        END;
IF NOT EXISTS 
    (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='CodInst' AND TABLE_NAME ='TALNORIOPlantInv')
        BEGIN
            ALTER TABLE TALNORIOPlantInv ADD CodInst VARCHAR(10) NULL;
        END;"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            ' A failure is shown in a message box and not rethrown, so callers cannot tell whether
            ' the table exists.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla plantilla Inventario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Creates the template item table when absent, one row per CodPlan, CodItem and CodUbic link.
    ''' The table has no key, so duplicates are kept out only by the existence check in
    ''' InsertarPlantillaInvItem.
    ''' </summary>
    Public Sub CrearTablaPlantillaInventItems()
        Conexion()
        'Crear Tabla
        Dim SQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPlantInvItem', N'U') IS NULL
                 CREATE TABLE TALNORIOPlantInvItem(
                 CodPlan     VARCHAR(20), 
                 CodItem     VARCHAR(20),
                 CodUbic     VARCHAR(20),
                 EsServ      INT)"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla plantilla Inventario items", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Creates the template user table when absent, one row per CodPlan and CodUsua link. It has no
    ''' key; duplicates are kept out by the existence check in InsertarPlantillaInvUser.
    ''' </summary>
    Public Sub CrearTablaPlantillaInventUser()
        Conexion()
        'Crear Tabla
        Dim SQL As String = "IF OBJECT_ID (N'dbo.TALNORIOPlantInvUser', N'U') IS NULL
                 CREATE TABLE TALNORIOPlantInvUser(
                 CodPlan     VARCHAR(20), 
                 CodUsua     VARCHAR(20))"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla plantilla Inventario user", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Drops the product view if it exists. CrearVistaTomaInventario uses a plain CREATE VIEW,
    ''' which fails when the view is already there, so this must run first.
    ''' </summary>
    Public Sub BorrarVistaTomaInventario()
        Conexion()
        Dim SQL As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO') 
                 BEGIN
                 DROP VIEW [dbo].[VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO]
                 END"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista toma inventario fisico", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds the view that the product queries read: one row per product and SAEXIS stock row,
    ''' with depot and instance names joined in. The inner joins drop products that have no SAEXIS
    ''' row or whose CodInst has no SAINSTA match. The filter keeps rows with DEsLote, DEsComp and
    ''' DEsSeri all zero, Activo=1 and a CodProd other than 'NULO'.
    ''' </summary>
    Public Sub CrearVistaTomaInventario()
        'Crear Vista
        Conexion()
        ' Cantidad, CantidadU and CodUbic2 come out as empty strings, and TotalItem, EsServ,
        ' EsUnid and NroLinea as zeros. This gives the column set GuardarSOPEI reads per row, and
        ' the quantities must hold numbers before saving because an empty Cantidad fails to parse
        ' there. CostoU divides CostPro by CantEmpaq, with a null or zero CantEmpaq treated as 1
        ' and EsEmpaque 0 giving 0. Example: CostPro 24 and CantEmpaq 12 yield 2.0000.
        Dim SQL As String = "CREATE VIEW [dbo].[VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO] AS
                 SELECT 
                        A.CodProd CodItem,
                        A.Descrip Descrip1,
                        A.Unidad,
                        '' Cantidad,
                        A.UndEmpaq,
                        '' CantidadU,
				        ISNULL(B.Existen,0) Existen,
                        ISNULL(B.ExUnidad,0)ExUnidad,
                        ISNULL(A.Precio1,0) Precio,
                        ISNULL(A.PrecioU,0) PrecioU,
                        B.PuestoI,
                        B.CodUbic,
                        ''CodUbic2,
                        A.CodInst,
                        A.Descrip2,
                        A.Descrip3, 
                        A.Refere,
				        A.CostPro Costo,
						CAST(IIF(A.EsEmpaque=0,0,A.CostPro/IIF(ISNULL(A.CantEmpaq,1)=0,1,ISNULL(A.CantEmpaq,1)))AS DECIMAL(28,4)) CostoU,
						0.0000 TotalItem,
				        A.CantEmpaq,
                        A.EsEmpaque,
						0 EsServ,
                        A.DEsLote,
                        A.DEsComp,
                        A.DEsSeri,
						A.EsPesa,
						A.EsExento,
						A.ExDecimal,
                        0 EsUnid,
                        0 NroLinea,
				        C.Descrip Deposito,
                        D.Descrip Instancia
                 FROM SAPROD A WITH (NOLOCK)
                 INNER JOIN SAEXIS  B WITH (NOLOCK) ON B.CodProd=A.CodProd
                 INNER JOIN SADEPO  C WITH (NOLOCK) ON C.CodUbic=B.CodUbic
                 INNER JOIN SAINSTA D WITH (NOLOCK) ON D.CodInst=A.CodInst
                 WHERE A.CodProd<>'NULO' AND A.DEsLote=0 AND A.DEsComp=0 AND A.DEsSeri=0 AND A.Activo=1"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista Toma Inventario", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the view rows matched by the lines of one or more saved documents of a type, adding
    ''' each line's saved quantities, cost and EsUnid as ...Org columns. NumeroD_F holds numbers
    ''' separated by the quoted separator ','. For example, 00012','00013 splits into two
    ''' parameters, and a single number becomes one. A line is returned only if its CodItem and
    ''' CodUbic still appear in the view. Null arguments are sent as empty strings.
    ''' </summary>
    Public Function MostrarInv_Fisico_SAITEMOPI(ByRef TipoOpi_F As String, NumeroD_F As String) As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand()
            cmd.Parameters.AddWithValue("@TipoOpi", If(TipoOpi_F, ""))
            Dim NumerosD As String = ParametrosLista(cmd, "@NumeroD", If(NumeroD_F, "").Split(New String() {"','"}, StringSplitOptions.None))
            cmd.CommandText = "SELECT 
        A.*,
        B.Cantidad CantOrg,
        B.CantidadU CantUOrg,
        B.Costo CostoOrg,
        B.EsUnid EsUnidOrg 
    FROM VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO A
    INNER JOIN SAITEMOPI B ON B.CodItem=A.CodItem AND B.CodUbic=A.CodUbic
    WHERE B.TipoOpI=@TipoOpi AND B.NumeroD IN(" & NumerosD & ")"
            cmd.Connection = cnn
            ' For a SELECT, ExecuteNonQuery returns -1, which counts as True, so the Fill branch
            ' runs and the adapter executes the query again to load the table. A zero return would
            ' give Nothing.
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' On any error a message is shown and Nothing is returned, so callers must check for
            ' Nothing before using the table.
            MessageBox.Show(ex.Message, "Error al mostrar productos de plantilla", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Lists view rows narrowed by an optional depot, an instance list, an exact product and a
    ''' prefix search; an empty argument drops its condition. EsVacio is embedded as "(0=EsVacio)".
    ''' With 0 the other conditions decide; any other value returns no rows but still gives the
    ''' column layout. For example, EsVacio 1 yields WHERE (0=1).
    ''' </summary>
    Public Function MostrarProductosInventario(ByRef CodUbic_F As String, CodInst_F As String, CodProd_F As String,
        Filtro_F As String, EsVacio As Integer) As DataTable
        Dim SQL As String = ""
        Dim CodUbic As String = ""
        Dim CodInst As String = ""
        Dim CodProd As String = ""
        Dim Filtro As String = ""
        Dim InstValores As New List(Of Object)
        If CodUbic_F <> "" Then
            CodUbic = "AND A.CodUbic=@CodUbic "
        End If
        If CodInst_F <> "" Then
            Dim InstNombres As New List(Of String)
            ' Each comma-separated part becomes its own parameter. A quoted part loses its outer
            ' quotes and has doubled quotes undoubled, a whole number is passed as Integer, and
            ' anything else is passed as the trimmed text. Example: "'01', 5, x" gives
            ' @CodInst0="01", @CodInst1=5 and @CodInst2="x", and "'O''B'" gives "O'B". An empty
            ' part between two commas is passed as an empty string.
            For Each Parte As String In CodInst_F.Split(","c)
                Dim Valor As String = Parte.Trim()
                Dim Numero As Integer
                If Valor.Length >= 2 AndAlso Valor.StartsWith("'") AndAlso Valor.EndsWith("'") Then
                    InstValores.Add(Valor.Substring(1, Valor.Length - 2).Replace("''", "'"))
                ElseIf Integer.TryParse(Valor, Numero) Then
                    InstValores.Add(Numero)
                Else
                    InstValores.Add(Valor)
                End If
                ' The index comes from the value count, so each name matches the j used when the
                ' values are bound below.
                InstNombres.Add("@CodInst" & (InstValores.Count - 1))
            Next
            CodInst = "AND A.CodInst IN(" & String.Join(",", InstNombres) & ") "
        End If
        If CodProd_F <> "" Then
            CodProd = "AND A.CodItem=@CodProd"
        End If
        If Filtro_F <> "" Then
            ' The search matches items whose code, reference or description starts with the text,
            ' or whose alternate code in SACODBAR equals it. That subquery uses "=", so it must
            ' find at most one product; otherwise SQL Server raises an error and the Catch returns
            ' Nothing.
            Filtro = "AND (A.CodItem LIKE @Filtro+'%' OR A.Refere  LIKE @Filtro+'%' OR A.Descrip1 LIKE @Filtro+'%' OR A.CodItem=(SELECT CodProd FROM SACODBAR WHERE CodProd<>CodAlte AND CodAlte=@Filtro)) "
        End If
        ' Example: with CodUbic_F "01" and Filtro_F "TOR", the text becomes WHERE (0=0) AND
        ' A.CodUbic=@CodUbic AND (A.CodItem LIKE @Filtro+'%' ...), listing depot 01 items whose
        ' code, reference or description starts with TOR.
        SQL = "SELECT A.* FROM VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO A WHERE (0=" & EsVacio & ") " & CodUbic & CodInst & CodProd & Filtro
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand(SQL)
            cmd.Connection = cnn
            ' These three parameters are bound whether or not their conditions were added; a
            ' parameter the text does not reference is simply unused by the query.
            cmd.Parameters.AddWithValue("@CodUbic", If(CodUbic_F, ""))
            cmd.Parameters.AddWithValue("@CodProd", If(CodProd_F, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            For j As Integer = 0 To InstValores.Count - 1
                cmd.Parameters.AddWithValue("@CodInst" & j, InstValores(j))
            Next
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar inventario fisico", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the view rows for the items linked to a template, sorted by description. A link
    ''' whose item and depot pair no longer appears in the view is left out by the inner join.
    ''' </summary>
    Public Function MostrarInventarioPlantilla(ByRef CodPlan_F As String) As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.* FROM VW_ADM_INVENTFISICO_SOLDANEX_TALNORIO A
    INNER JOIN TALNORIOPlantInvItem B ON B.CodItem=A.CodItem AND B.CodUbic=A.CodUbic
    WHERE B.CodPlan=@CodPlan
    ORDER BY A.Descrip1")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar productos de plantilla", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the header row of one template by code. An unknown code returns an empty table, not
    ''' Nothing.
    ''' </summary>
    Public Function MostrarPlantInventario(ByRef CodPlan_F As String) As DataTable
        Dim SQL As String = ""
        SQL = "SELECT A.* FROM TALNORIOPlantInv A WITH(NOLOCK) WHERE (1=1) AND CodPlan=@CodPlan"
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand(SQL)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar plantillas de inventario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Lists template headers visible to a user, optionally narrowed by exact code and by a code or
    ''' description prefix. When My.Settings.CodNivl is "1", every template is listed. Otherwise
    ''' templates with EsUsua 0 are listed for everyone, and those with EsUsua 1 only when the user
    ''' table links them to CodUsua_F. Example: user U2 sees plan A (EsUsua 0) and plan B (EsUsua 1,
    ''' linked to U2) but not plan C (EsUsua 1, linked only to U1).
    ''' </summary>
    Public Function MostrarPlantInventFiltro(ByRef CodPlan_F As String, Filtro_F As String, CodUsua_F As String) As DataTable
        Dim SQL As String = ""
        Dim CodPlan As String = ""
        Dim Filtro As String = ""
        If CodPlan_F <> "" Then
            CodPlan = "AND CodPlan=@CodPlan "
        End If
        If Filtro_F <> "" Then
            Filtro = "AND (CodPlan LIKE @Filtro+'%' OR Descrip LIKE @Filtro+'%') "
        End If
        If My.Settings.CodNivl = "1" Then
            SQL = "SELECT * FROM TALNORIOPlantInv WHERE (1=1) "
        Else
            ' The conditions appended later refer to columns of INVT, so they apply the same way
            ' in both branches; the leading semicolon ends any earlier statement before the WITH
            ' clause.
            SQL = ";WITH INVT AS(
        SELECT * FROM TALNORIOPlantInv WHERE EsUsua=0 UNION ALL
        SELECT * FROM TALNORIOPlantInv WHERE EsUsua=1 AND CodPlan IN(SELECT CodPlan FROM TALNORIOPlantInvUser WHERE CodUsua=@CodUsua))
            SELECT * FROM INVT WHERE (1=1) "
        End If
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand(SQL & CodPlan & Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_F, ""))
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar plantillas de inventario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns a template's item links with description and instance taken from SAPROD when EsServ
    ''' is 0 and from SASERV otherwise. The left joins keep links whose product, service, depot or
    ''' instance is missing, leaving nulls in those columns.
    ''' </summary>
    Public Function MostrarPlantInventItem(ByRef CodPlan_F As String) As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.*,
			IIF(A.EsServ=0,B.Descrip,C.Descrip) Descrip1,
			D.Descrip Deposito,E.Descrip Instancia FROM TALNORIOPlantInvItem A
			LEFT JOIN SAPROD  B ON B.CodProd=A.CodItem
			LEFT JOIN SASERV  C ON C.CodServ=A.CodItem
			LEFT JOIN SADEPO  D ON D.CodUbic=A.CodUbic
			LEFT JOIN SAINSTA E ON E.CodInst=IIF(A.EsServ=0,B.CodInst,C.CodInst)
            WHERE A.CodPlan=@CodPlan")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar plantillas de inventario Items", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the users linked to a template with their description from SSUSRS; a link to a
    ''' missing user is kept with a null description.
    ''' </summary>
    Public Function MostrarPlantInventUser(ByRef CodPlan_F As String) As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SET DATEFORMAT YMD;
    SELECT A.CodPlan,A.CodUsua,B.Descrip FROM TALNORIOPlantInvUser A WITH (NOLOCK)
    LEFT JOIN SSUSRS B WITH (NOLOCK) ON B.CodUsua=A.CodUsua
    WHERE A.CodPlan=@CodPlan")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
            If cmd.ExecuteNonQuery Then
                Using TablaT As New DataTable
                    Using OrdeAdapter As New SqlDataAdapter(cmd)
                        OrdeAdapter.Fill(TablaT)
                        Return TablaT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar plantillas de inventario User", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Upserts a template header keyed by CodPlan. An existing code has its description, EsUsua,
    ''' depot and instance replaced, while a new code is inserted with FechaT set to the server
    ''' time. FechaT is not changed on update. Null text arguments are stored as empty strings.
    ''' </summary>
    Public Sub InsertarPlantillaInv(ByRef CodPlan_F As String, Descrip_F As String, EsUsua_F As Integer, CodUbic_F As String, CodInst_F As String)
        Conexion()
        Dim SQL As String = "SET DATEFORMAT YMD;
    MERGE TALNORIOPlantInv A
        USING (SELECT @CodPlan AS CodPlan) AS B ON B.CodPlan = A.CodPlan 
            WHEN MATCHED THEN
                UPDATE SET 
                    Descrip = @Descrip,EsUsua=@EsUsua,CodUbic = @CodUbic,CodInst = @CodInst
            WHEN NOT MATCHED THEN
                INSERT (CodPlan,Descrip,CodUbic,CodInst,EsUsua,FechaT) VALUES 
                       (@CodPlan,@Descrip,@CodUbic,@CodInst,@EsUsua,GETDATE());"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
        cmd.Parameters.AddWithValue("@Descrip", If(Descrip_F, ""))
        ' EsUsua 1 limits the template to linked users in MostrarPlantInventFiltro; 0 shows it to
        ' everyone.
        cmd.Parameters.AddWithValue("@EsUsua", EsUsua_F)
        cmd.Parameters.AddWithValue("@CodUbic", If(CodUbic_F, ""))
        cmd.Parameters.AddWithValue("@CodInst", If(CodInst_F, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al registrar plantilla", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Replaces a template's user links with the CodUsua cell of every grid row.
    ''' BorrarPlantillaInvUser runs first and closes cnn, so Conexion is called again afterwards.
    ''' The existence check skips a user repeated in the grid. The inserts are separate statements
    ''' without a transaction: if one fails, the loop stops and the error is shown, earlier rows
    ''' stay inserted and the removed links stay removed.
    ''' </summary>
    Public Sub InsertarPlantillaInvUser(ByRef CodPlan_F As String, DGV As DataGridView)
        BorrarPlantillaInvUser(CodPlan_F)
        Conexion()
        Dim SQL As String = "SET DATEFORMAT YMD;
    IF NOT EXISTS(SELECT * FROM TALNORIOPlantInvUser WHERE CodPlan=@CodPlan AND CodUsua=@CodUsua)
                INSERT INTO TALNORIOPlantInvUser(CodPlan,CodUsua) VALUES (@CodPlan,@CodUsua);"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            For i As Integer = 0 To DGV.Rows.Count - 1
                Dim fila As DataGridViewRow = DGV.Rows(i)
                ' Parameters are cleared and rebound for each row so the same command text runs
                ' once per grid row.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CodPlan", Convert.ToString(CodPlan_F))
                cmd.Parameters.AddWithValue("@CodUsua", Convert.ToString(fila.Cells("CodUsua").FormattedValue))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al registrar plantilla usuarios", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Replaces a template's item links with the CodItem and CodUbic cells of every grid row, in
    ''' the same delete-then-insert order with the same failure behaviour as the user version. Every
    ''' link is stored with EsServ 0, so MostrarPlantInventItem takes its description from SAPROD.
    ''' </summary>
    Public Sub InsertarPlantillaInvItem(ByRef CodPlan_F As String, DGV As DataGridView)
        BorrarPlantillaInvItem(CodPlan_F)
        Conexion()
        Dim SQL As String = "SET DATEFORMAT YMD;
    IF NOT EXISTS(SELECT * FROM TALNORIOPlantInvItem WHERE CodPlan=@CodPlan AND CodItem=@CodItem AND CodUbic=@CodUbic)
                INSERT INTO TALNORIOPlantInvItem(CodPlan,CodItem,CodUbic,EsServ) VALUES (@CodPlan,@CodItem,@CodUbic,0);"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        Try
            For i As Integer = 0 To DGV.Rows.Count - 1
                Dim fila As DataGridViewRow = DGV.Rows(i)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CodPlan", Convert.ToString(CodPlan_F))
                cmd.Parameters.AddWithValue("@CodItem", Convert.ToString(fila.Cells("CodItem").FormattedValue))
                cmd.Parameters.AddWithValue("@CodUbic", Convert.ToString(fila.Cells("CodUbic").FormattedValue))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al registrar plantilla items", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every user link of a template; InsertarPlantillaInvUser also calls it as its first
    ''' step.
    ''' </summary>
    Public Sub BorrarPlantillaInvUser(ByRef CodPlan_F As String)
        Conexion()
        Dim SQL As String = "DELETE FROM TALNORIOPlantInvUser WHERE CodPlan=@CodPlan;"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar plantilla user", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every item link of a template; InsertarPlantillaInvItem also calls it as its first
    ''' step.
    ''' </summary>
    Public Sub BorrarPlantillaInvItem(ByRef CodPlan_F As String)
        Conexion()
        Dim SQL As String = "DELETE FROM TALNORIOPlantInvItem WHERE CodPlan=@CodPlan;"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar plantilla Items", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a template's header, items and users in one batch. Without a transaction each
    ''' statement commits on its own, so a failure in a later statement leaves the earlier deletes
    ''' applied.
    ''' </summary>
    Public Sub BorrarPlantillaInv(ByRef CodPlan_F As String)
        Conexion()
        Dim SQL As String = "DELETE FROM TALNORIOPlantInv     WHERE CodPlan=@CodPlan;
                 DELETE FROM TALNORIOPlantInvItem WHERE CodPlan=@CodPlan;
                 DELETE FROM TALNORIOPlantInvUser WHERE CodPlan=@CodPlan;"
        Dim cmd As SqlCommand = New SqlCommand(SQL, cnn)
        cmd.Parameters.AddWithValue("@CodPlan", If(CodPlan_F, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar plantilla", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes SAOPEI headers and their SAITEMOPI lines for a type and one or more numbers, using
    ''' the same ','-separated list as MostrarInv_Fisico_SAITEMOPI. The parameters are bound before
    ''' CommandText is set, and the names from ParametrosLista are spliced into both IN lists.
    ''' </summary>
    Public Sub BorrarSAOPEI(ByRef TipoOpi_F As String, NumeroD_F As String)
        Conexion()
        Dim cmd As SqlCommand = New SqlCommand(String.Empty, cnn)
        cmd.Parameters.AddWithValue("@TipoOpi", If(TipoOpi_F, ""))
        Dim NumerosD As String = ParametrosLista(cmd, "@NumeroD", If(NumeroD_F, "").Split(New String() {"','"}, StringSplitOptions.None))
        Dim SQL As String = "DELETE FROM SAOPEI    WHERE TipoOpi=@TipoOpi AND NumeroD IN(" & NumerosD & ");
DELETE FROM SAITEMOPI WHERE TipoOpi=@TipoOpi AND NumeroD IN(" & NumerosD & ");"
        cmd.CommandText = SQL
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar SAOPEI", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    Public Function GuardarSOPEI(ByRef DTI As DataTable, TipoOpi_F As String, Panel As Panel,
        ProgresBar As ProgressBar, Label1 As Label, Label2 As Label, Label3 As Label, Boton1 As Button) As String
        Dim REPROCESAR, RESPUESTA As String : Dim REGDOCUMENT, ERRO_F As Integer : REPROCESAR = "" : ERRO_F = 0
        'Controlar los mensajes
        Try
            Label1.Text = ""
            Label2.Text = ""
            Label3.Text = "Cargando Registros espere por favor . . ." : Conexion()
            Dim NumRegIte As Int32 = DTI.Rows.Count
            ' Maximum equals the row count, so Value = i+1 reaches it on the last row. An empty
            ' DTI leaves the loop unrun and still produces a header with Monto 0.
            Dim Percent As Int32 = 0 : ProgresBar.Maximum = NumRegIte : ProgresBar.Minimum = 0
            Dim SQLDOC, SQL1, SQL2, SQLITM As String : SQLDOC = "" : SQL1 = "" : SQL2 = "" : SQLITM = ""
            Panel.Visible = True : Panel.Refresh()
            Dim CodSucu_F, TipoOpi, Fecha, CodUsua, CodEsta, CodOper, CodUbic, CodUbic2, RESPONSABLE, APROBADOR,
                USOMAT, LINEA1_F, LINEA2_F, LINEA3_F, LINEA4_F, LINEA5_F, LINEA6_F, LINEA7_F, LINEA8_F, LINEA9_F, LINEA10_F As String
            ' Header values come from settings and from shared state held elsewhere in the
            ' program. The text values pass through CadSQL before being spliced between quotes in
            ' the script.
            CodSucu_F = My.Settings.CodSucu : TipoOpi = TipoOpi_F : Fecha = FechaE : CodUsua = My.Settings.CodUsua
            CodEsta = Estacion : CodOper = Despacho.CodOper : CodUbic = CadSQL(Maestro_Depositos.CodUbic) : CodUbic2 = CadSQL(Maestro_Depositos.CodUbic2) : RESPONSABLE = CadSQL(Responsable1)
            APROBADOR = CadSQL(Responsable2) : USOMAT = CadSQL(InventFisico.UsoMat) : LINEA1_F = CadSQL(Linea1) : LINEA2_F = CadSQL(Linea2)
            LINEA3_F = CadSQL(Linea3) : LINEA4_F = CadSQL(Linea4) : LINEA5_F = CadSQL(Linea5) : LINEA6_F = CadSQL(Linea6)
            LINEA7_F = CadSQL(Linea7) : LINEA8_F = CadSQL(Linea8) : LINEA9_F = CadSQL(Linea9) : LINEA10_F = CadSQL(Linea10)
            Dim RETORNAFNC As String = ""
            ' The type selects the name passed to SP_DMX_PROXCORREL for the next document number:
            ' O PrxCargo, P PrxDesc, Q PrxAjust, R PrxOpIEsp, N PrxTras. Any other type passes an
            ' empty name.
            Select Case TipoOpi
                Case "O"
                    RETORNAFNC = "PrxCargo"
                Case "P"
                    RETORNAFNC = "PrxDesc"
                Case "Q"
                    RETORNAFNC = "PrxAjust"
                Case "R"
                    RETORNAFNC = "PrxOpIEsp"
                Case "N"
                    RETORNAFNC = "PrxTras"
            End Select

            ' Each row adds a stock fragment (SQL1), which depends on the type and EsServ, and a
            ' SAITEMOPI insert (SQL2). Nothing reaches the database until the whole script is
            ' built.
            For i As Int32 = 0 To DTI.Rows.Count - 1 Step 1
                Dim RW As DataRow = DTI.Rows(i) : Panel.Refresh() : Label1.Refresh() : Label2.Refresh() : ProgresBar.Refresh() : ProgresBar.Value = (i + 1)
                Dim NROLINEA, CODPROD, CODUBIC_I, CODUBIC2_I, DESCRIP1, DESCRIP2, DESCRIP3, REFERE, CANTIDAD,
                    CANTIDADU, COSTO, TOTALITEM, PRECIO, PRECIOU, ESSERV, ESUNID, ESPESA, ESEXENTO, DESLOTE,
                    DESERIE, EMPAQ, CANTEMPAQ As String
                ' Numeric fields go through ValorNumSQL so the script gets invariant numbers. An
                ' empty or malformed value throws here, which aborts the save before anything is
                ' sent.
                NROLINEA = ValorNumSQL(RW("NroLinea").ToString()) : CODPROD = CadSQL(RW("CodItem").ToString()) : CODUBIC_I = CadSQL(RW("CodUbic").ToString()) :
                    CODUBIC2_I = CadSQL(RW("CodUbic2").ToString())
                DESCRIP1 = CadSQL(RW("Descrip1").ToString()) : DESCRIP2 = CadSQL(RW("Descrip2").ToString()) :
                    DESCRIP3 = CadSQL(RW("Descrip3").ToString()) : REFERE = CadSQL(RW("Refere").ToString())
                ' Commas become dots before parsing, so "12,5" turns into "12.5". A value with
                ' both grouping and decimal marks, such as "1.234,5", turns into "1.234.5" and
                ' fails to parse.
                CANTIDAD = ValorNumSQL(Replace(RW("Cantidad").ToString(), ",", ".")) : CANTIDADU = ValorNumSQL(Replace(RW("CantidadU").ToString(), ",", ".")) :
                    COSTO = ValorNumSQL(Replace(RW("Costo").ToString, ",", ".")) : TOTALITEM = ValorNumSQL(Replace(RW("TotalItem").ToString, ",", "."))
                PRECIO = ValorNumSQL(Replace(RW("Precio").ToString, ",", ".")) : PRECIOU = ValorNumSQL(Replace(RW("PrecioU").ToString, ",", "."))
                ' ESPESA and EMPAQ keep the raw text; EMPAQ is compared with the text "1" in the
                ' "Q" branch.
                ESSERV = ValorNumSQL(RW("EsServ").ToString) : ESUNID = ValorNumSQL(RW("EsUnid").ToString) : ESPESA = RW("EsPesa").ToString : ESEXENTO = ValorNumSQL(RW("EsExento").ToString) :
                    DESLOTE = ValorNumSQL(RW("DEsLote").ToString) : DESERIE = ValorNumSQL(RW("DEsSeri").ToString) : EMPAQ = RW("EsEmpaque").ToString
                ' A CantEmpaq of 0 becomes 1, so the FLOOR divisions in the "Q" fragment never
                ' divide by zero.
                CANTEMPAQ = ValorNumSQL(Replace(RW("CantEmpaq").ToString(), ",", ".")) : CANTEMPAQ = If(CDec(RW("CantEmpaq")) = 0, 1, CANTEMPAQ)
                SQL1 = ""
                ' Only product rows (EsServ "0") touch stock. Service rows, and every row of type
                ' "R", add only the SAITEMOPI line.
                If ESSERV = "0" Then 'SI ES PRODUCTO
                    ' "O" and "P" first ensure a SAEPRD row for the current period, then read the
                    ' depot's prior stock into @EXISTANT and @EXISTANTUND for the line.
                    If TipoOpi = "O" Or TipoOpi = "P" Then
                        SQL1 = "
        IF NOT EXISTS(SELECT TOP 1 CodProd FROM SAEPRD WITH (NOLOCK) WHERE CodProd='" & CODPROD & "' AND (Periodo=@PERIODO))
            BEGIN
                INSERT INTO SAEPRD (CodProd,Periodo) VALUES('" & CODPROD & "',@PERIODO)
                SET @NUMERRORS=@NUMERRORS+@@ERROR
            END;
        SELECT @EXISTANT=Existen, @EXISTANTUND=ExUnidad FROM SAEXIS WITH (NOLOCK) WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "';
        SET @NUMERRORS=@NUMERRORS+@@ERROR"

                        ' "O" adds the quantity and amount to the period totals, recomputes
                        ' CostPro as a weighted average and adds the stock through
                        ' SP_DMX_ACT_EXISTENCIAS. Example in whole units: CostPro 10 on Existen 5,
                        ' plus 5 at cost 16, gives (50+80)/10 = 13. With EsUnid 1 the stock is
                        ' counted in units (Existen*CantEmpaq+ExUnidad) and the result is scaled
                        ' back by CantEmpaq. When the new stock would not be positive, CostPro
                        ' becomes the line cost.
                        If TipoOpi = "O" Then
                            SQL1 = SQL1 & "
        UPDATE SAEPRD WITH (ROWLOCK) SET CntCargos=CntCargos+" & CANTIDAD & ",MtoCargos=MtoCargos+" & TOTALITEM & " WHERE (CodProd='" & CODPROD & "') AND (Periodo=@PERIODO)
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        UPDATE SAPROD WITH (ROWLOCK) SET CostPro=CASE WHEN 0=" & ESUNID & " AND Existen+" & CANTIDAD & ">0 THEN ((CostPro*Existen)+(" & COSTO & "*" & CANTIDAD & "))/(Existen+" & CANTIDAD & ") 
                                                      WHEN 1=" & ESUNID & " AND CantEmpaq>0 AND (Existen*CantEmpaq+ExUnidad)+" & CANTIDAD & ">0 THEN (((CostPro/CantEmpaq)*(Existen*CantEmpaq+ExUnidad))+(" & COSTO & "))/((Existen*CantEmpaq+ExUnidad)+" & CANTIDAD & ")*CantEmpaq 
                                                      ELSE " & COSTO & " END WHERE CodProd='" & CODPROD & "'
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        EXEC SP_DMX_ACT_EXISTENCIAS '" & CodSucu_F & "','" & CODPROD & "','" & CODUBIC_I & "'," & CANTIDAD & "," & ESUNID & ",@FECHACORTA
        SET @NUMERRORS=@NUMERRORS+@@ERROR"
                        ElseIf TipoOpi = "P" Then
                            ' "P" sets @Signo to -1 and adds the negated quantity and amount to
                            ' the period discharge totals; the stock is reduced by passing the
                            ' negated quantity to SP_DMX_ACT_EXISTENCIAS.
                            SQL1 = SQL1 & "
        SET @Signo=-1
        UPDATE SAEPRD WITH (ROWLOCK) SET CntDescarg=CntDescarg+-" & CANTIDAD & ",MtoDescarg=MtoDescarg+-" & TOTALITEM & " WHERE (CodProd='" & CODPROD & "') AND (Periodo=@PERIODO)
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        EXEC SP_DMX_ACT_EXISTENCIAS '" & CodSucu_F & "','" & CODPROD & "','" & CODUBIC_I & "',-" & CANTIDAD & "," & ESUNID & ",@FECHACORTA
        SET @NUMERRORS=@NUMERRORS+@@ERROR"
                        End If
                    ElseIf TipoOpi = "N" Then
                        ' "N" moves stock between depots. It records the source stock and then
                        ' subtracts the quantity at CodUbic, then records the destination stock
                        ' and adds the same quantity at CodUbic2, so the line keeps both prior
                        ' balances.
                        SQL1 = "
        SELECT @EXISTANT=Existen, @EXISTANTUND=ExUnidad FROM SAEXIS WITH (NOLOCK) WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "';
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        EXEC SP_DMX_ACT_EXISTENCIAS '" & CodSucu_F & "','" & CODPROD & "','" & CODUBIC_I & "',-" & CANTIDAD & "," & ESUNID & ",@FECHACORTA
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        SELECT @EXISTANT2=Existen, @EXISTANTUND2=ExUnidad FROM SAEXIS WITH (NOLOCK) WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC2_I & "';
        SET @NUMERRORS=@NUMERRORS+@@ERROR
        EXEC SP_DMX_ACT_EXISTENCIAS '" & CodSucu_F & "','" & CODPROD & "','" & CODUBIC2_I & "'," & CANTIDAD & "," & ESUNID & ",@FECHACORTA
        SET @NUMERRORS=@NUMERRORS+@@ERROR"
                    ElseIf TipoOpi = "Q" Then
                        ' "Q" sets stock to the counted value. It first creates any missing SAEXIS
                        ' row and the period's SAINITI row, copying the current stock into SAINITI
                        ' as the opening balance before the overwrite.
                        SQL1 = "
        IF NOT EXISTS(SELECT TOP 1 CodProd FROM SAEXIS WITH (NOLOCK) WHERE (CodProd='" & CODPROD & "') AND (CodUbic='" & CODUBIC_I & "'))
            BEGIN
                INSERT INTO SAEXIS (CodProd,CodUbic) VALUES ('" & CODPROD & "','" & CODUBIC_I & "')
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
            END;
        IF NOT EXISTS(SELECT CodProd FROM SAINITI WHERE CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "' AND PERIODO=@PERIODO) 
            BEGIN
                INSERT INTO SAINITI (CodProd,CodUbic,Periodo,ExInicial,ExUndIni)
                                    SELECT CodProd,CodUbic,@PERIODO,Existen,ExUnidad FROM SAEXIS WHERE CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "'
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
            END;"
                        ' For packed products, the counted packs and units are written and then
                        ' loose units are folded into whole packs. Example with CantEmpaq 12 and a
                        ' count of Existen 3, ExUnidad 30: FLOOR(30/12)=2, so ExUnidad becomes 6
                        ' and Existen 5. Both expressions read the pre-update ExUnidad, as all SET
                        ' expressions in one UPDATE do.
                        If EMPAQ = "1" Then 'Si el producto es empaque Descargar las unidades a unidades
                            SQL1 = SQL1 & "  
            SELECT @EXISTANT=Existen,@CANTIDADA=Existen,@CANTIDADUA=ExUnidad, @EXISTANTUND=ExUnidad FROM SAEXIS WITH (NOLOCK) WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "';
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            UPDATE SAEXIS WITH (ROWLOCK) SET 
                                            Existen =  " & CANTIDAD & ",
                                            ExUnidad = " & CANTIDADU & "
            WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "'
                SET @NUMERRORS=@NUMERRORS+@@ERROR;
            UPDATE SAEXIS WITH (ROWLOCK) SET 
                                            ExUnidad =ExUnidad - FLOOR(ExUnidad/" & CANTEMPAQ & ") * " & CANTEMPAQ & ",
                                            Existen = Existen  + FLOOR(ExUnidad/" & CANTEMPAQ & ") 
            WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "'
                SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                        Else
                            ' For other products only Existen is overwritten, and the prior unit
                            ' figures are recorded as 0.
                            SQL1 = SQL1 & "  
            SELECT @EXISTANT=Existen,@CANTIDADA=Existen,@CANTIDADUA=0, @EXISTANTUND=0 FROM SAEXIS WITH (NOLOCK) WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "';
            SET @NUMERRORS=@NUMERRORS+@@ERROR
            UPDATE SAEXIS WITH (ROWLOCK) SET 
                                            Existen =  " & CANTIDAD & "
            WHERE CodSucu='" & CodSucu_F & "' AND CodProd='" & CODPROD & "' AND CodUbic='" & CODUBIC_I & "'
                SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                        End If
                        ' After the direct overwrite, SAPROD's Existen and ExUnidad are reset to
                        ' the sums over all SAEXIS rows of the product.
                        SQL1 = SQL1 & "  
            UPDATE SAPROD WITH (ROWLOCK) SET 
                                            Existen = A.Existen,
                                            ExUnidad= A.ExUnidad
            FROM (SELECT SUM(Existen) AS Existen, SUM(ExUnidad) AS ExUnidad FROM SAEXIS WHERE CodProd='" & CODPROD & "') A
            WHERE (SAPROD.CodProd='" & CODPROD & "');
                SET @NUMERRORS=@NUMERRORS+@@ERROR"
                    End If
                End If
                'INSERT INTO SAITEMOPI
                SQL2 = "	
		INSERT INTO SAITEMOPI (CodSucu,TipoOpI,NumeroD,NroLinea,CodItem,CodUbic,CodUbic2,Descrip1,Descrip2,Descrip3,
                               Refere,Signo,Cantidad,CantidadU,CantidadA,CantidadUA,
                               ExistAnt,ExistAntU,ExistAnt2,ExistAntU2,
                               Costo,TotalItem,Precio,PrecioU,
                               EsServ,EsUnid,EsExento,DEsLote,DEsSeri,FechaE,FechaL,FechaV)
			           VALUES ('" & CodSucu_F & "','" & TipoOpi & "',@NumeroD," & NROLINEA & ",'" & CODPROD & "','" & CODUBIC_I & "','" & CODUBIC2_I & "','" & DESCRIP1 & "','" & DESCRIP2 & "','" & DESCRIP3 & "',
					           '" & REFERE & "',@SIGNO," & CANTIDAD & "," & CANTIDADU & ",@CANTIDADA,@CANTIDADUA,
                                ISNULL(@EXISTANT,0),ISNULL(@EXISTANTUND,0),ISNULL(@EXISTANT2,0),ISNULL(@EXISTANTUND2,0),
                               " & COSTO & "," & TOTALITEM & "," & PRECIO & "," & PRECIOU & ",
				               " & ESSERV & "," & ESUNID & "," & ESEXENTO & "," & DESLOTE & "," & DESERIE & ",'" & Fecha & "','" & Fecha & "','" & Fecha & "');
		                       SET @NUMERRORS=@NUMERRORS+@@ERROR;
---------------------------------------------------------------------------------------------------------------------------------------------------"
                ' The line insert reads the batch variables @NumeroD, @SIGNO, @CANTIDADA,
                ' @CANTIDADUA and the prior-stock variables, storing nulls as 0. These variables
                ' are declared once for the whole batch, so they carry their last values into the
                ' next row, and a SELECT that finds no SAEXIS row leaves them unchanged. Percent
                ' rounds (100 / rows)*(i+1) into Int32; with 3 rows it shows 33, 67 and 100.
                SQLITM = SQLITM & SQL1 & SQL2 : Panel.Refresh() : Label1.Refresh() : Label2.Refresh() : Percent = (100 / NumRegIte) * (i + 1)
                Label1.Text = RW("Descrip1").ToString() & " CARGADO" : Label2.Text = Percent & "%  Completado"
                If i = NumRegIte Then : Exit For : End If
            Next
            ' The script opens a serializable transaction, reads CodSucu and the current period
            ' from the first SACONF row, and gets the next document number from SP_DMX_PROXCORREL.
            ' If a SAOPEI header with that number exists, @NUMERRORS becomes 1004 and nothing is
            ' inserted. Otherwise the header, the lines and a Monto equal to the lines' summed
            ' TotalItem follow. A non-zero @NUMERRORS rolls everything back, and the last SELECT
            ' reports the error count, the number and the header identity.
            SQLDOC = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION OPERACIONINV
SET DATEFORMAT YMD
    DECLARE
        @NUMERRORS  INT,
        @SIGNO      INT, 
        @NROUNICO   INT,
        @CODSUCU    VARCHAR(5), 
        @NUMEROD    VARCHAR(20),
        @FECHACORTA VARCHAR(20),
        @PERIODO    VARCHAR(10), 
        @CANTIDADA  DECIMAL(28,4), @CANTIDADUA   DECIMAL(28,4),
        @EXISTANT   DECIMAL(28,4), @EXISTANTUND  DECIMAL(28,4),
        @EXISTANT2  DECIMAL(28,4), @EXISTANTUND2 DECIMAL(28,4);
 SET @NUMERRORS=0
 SET @SIGNO=1
 SET @CANTIDADA=0
 SET @CANTIDADUA=0
 SET @FECHACORTA=(SELECT FORMAT(GETDATE(),'yyyy-MM-dd'))
 SELECT TOP 1 @CODSUCU=CodSucu, @PERIODO=MesCurso FROM SACONF WITH (NOLOCK)

EXEC SP_DMX_PROXCORREL @CODSUCU,'" & RETORNAFNC & "',@NUMEROD OUTPUT;
---------------------------------------------------------------------------------------------------------------------------------------------------
IF NOT EXISTS(SELECT TOP 1 * FROM SAOPEI WITH (NOLOCK) WHERE (CodSucu=@CODSUCU) AND (TipoOpI='" & TipoOpi & "') AND (NumeroD=@NUMEROD))
    BEGIN
        INSERT INTO SAOPEI (CodSucu,TipoOpI,NumeroD,CodEsta,CodUsua,CodUbic,CodUbic2,
                            Signo,Autori,Respon,UsoMat,FechaE,FechaV,FechaT,CodOper)
                    VALUES (@CODSUCU,'" & TipoOpi & "',@NUMEROD,'" & CodEsta & "','" & CodUsua & "','" & CodUbic & "','" & CodUbic2 & "',
                            @SIGNO,'" & APROBADOR & "','" & RESPONSABLE & "','" & USOMAT & "','" & Fecha & "','" & Fecha & "','" & Fecha & "','" & CodOper & "')
        SET @NROUNICO=SCOPE_IDENTITY()
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
---------------------------------------------------------------------------------------------------------------------------------------------------" & SQLITM & "
        UPDATE SAOPEI SET 
          Monto= (SELECT ISNULL(SUM(TotalItem),0) FROM SAITEMOPI WHERE NumeroD=@NumeroD AND TipoOpi='" & TipoOpi & "')
        WHERE NumeroD=@NumeroD AND TipoOpi='" & TipoOpi & "';
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
---------------------------------------------------------------------------------------------------------------------------------------------------
    END
ELSE
        SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION OPERACIONINV;
ELSE
    COMMIT TRANSACTION OPERACIONINV;
SELECT @NUMERRORS AS ERROR, ISNULL(@NUMEROD,'') AS NUMEROD, ISNULL(@NROUNICO,'') AS NROUNICO;"
            ' One ExecuteReader sends the whole script; dr.Read takes the first row returned,
            ' which carries ERROR, NUMEROD and NROUNICO.
            Label3.Visible = True : Label3.Refresh() : Label3.Text = "Guardando Información en base de datos . . ." : Dim cmd As SqlCommand = New SqlCommand(SQLDOC, cnn) : Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then : ERRO_F = dr("ERROR").ToString : NumeroD = dr("NUMEROD").ToString : NroUnico = dr("NROUNICO").ToString : End If
            Label3.Visible = True : Label3.Refresh() : Label3.Text = NumRegIte & " Items guardados"
            ' 1004 marks an existing document number and any other positive count a failed
            ' statement. Both are thrown into the Catch, so the caller gets the "Error|" reply.
            If ERRO_F = 1004 Then : Throw New ArgumentException("Ya existe un documento con este Nro. " & NumeroD) : End If
            If ERRO_F > 0 And ERRO_F <> 1004 Then : Throw New ArgumentException("Error insertando registros revise e intente nuevamente!!!") : End If
            ' A mail failure does not change the result: the return value of
            ' EnviarCorreoInventario is ignored, and "" is returned once the transaction has
            ' committed.
            If ERRO_F = 0 And TipoOpi_F <> "R" Then
                Label3.Refresh()
                EnviarCorreoInventario("Ajuste de inventario TALNORIO", NumeroD, TipoOpi_F, Label3) : Label3.Refresh()
            End If : Panel.Visible = False : Return ""
        Catch ex As Exception
            ' On failure the panel stays visible and Boton1 is shown for the user to acknowledge.
            ' The returned text starts with "Error|", so callers can split off the message.
            REPROCESAR = "Error por favor presione aceptar y verifique" & vbCrLf & ex.Message
            Boton1.Visible = True : Boton1.Focus()
            Label3.Text = REPROCESAR
            RESPUESTA = "Error|" & vbCrLf & REPROCESAR : Return RESPUESTA
        Finally
            If cnn.State = ConnectionState.Open Then : cnn.Close() : End If
        End Try

    End Function
    ''' <summary>
    ''' Mails the PDF of a saved document when mail settings and a recipient are present, returning
    ''' "" or the error text. Recipients come from the first row of Email_Installer.MostrarEmail. If
    ''' any sender setting or the recipient is empty, nothing is sent and "" is returned. Both
    ''' addresses must pass ValidarCampo_Mail, whose success result is "1".
    ''' </summary>
    Public Function EnviarCorreoInventario(ByRef ReportNme_F As String, NumeroD_F As String, TipoOpi_F As String, TEXTO As Label) As String
        Dim REPORTNME, RUTEPDF As String
        Try
            Email_Installer.MostrarConfEmailSaint()
            Dim dt3 As DataTable : dt3 = Email_Installer.MostrarEmail
            ' With no rows, Destinatario and the copy fields keep whatever values they already
            ' held.
            If dt3.Rows.Count > 0 Then
                Destinatario = dt3.Rows(0).Item("Email").ToString()
                CC1 = dt3.Rows(0).Item("CC1").ToString()
                CC2 = dt3.Rows(0).Item("CC2").ToString()
                CO1 = dt3.Rows(0).Item("CO1").ToString()
                CO2 = dt3.Rows(0).Item("CO2").ToString()
            End If
            Dim ValidaEmailRem, validaEmailDest As String
            ValidaEmailRem = ValidarCampo_Mail(LCase(Email_Installer.EmailSaint.Email))
            validaEmailDest = ValidarCampo_Mail(LCase(Destinatario))

            If Not (EmailSaint.Email = "" Or EmailSaint.Password = "" Or EmailSaint.Puerto = "" Or
                    EmailSaint.Host = "" Or EmailSaint.Titulo = "") Then
                If Destinatario <> "" Then
                    If ValidaEmailRem <> "1" Then
                        Throw New ArgumentException("Error del remitente" & vbCrLf & ValidaEmailRem)
                    ElseIf validaEmailDest <> "1" Then
                        Throw New ArgumentException("Error del destinatario" & vbCrLf & validaEmailDest)
                    Else
                        ' The PDF folder is created if needed and emptied of every .pdf before the
                        ' report is written, so only this document's file is in it. After a
                        ' successful send, the folder is emptied again.
                        REPORTNME = ReportNme_F : RUTEPDF = RutReportEmail & REPORTNME & " Nro " & NumeroD_F & ".pdf"
                        My.Computer.FileSystem.CreateDirectory(RutReportEmail)
                        For Each foundFile As String In System.IO.Directory.GetFiles(RutReportEmail, "*.pdf")
                            System.IO.File.Delete(foundFile)
                        Next
                        ' The report filter pairs TipoOpI and NumeroD with the two quoted values,
                        ' both compared with "=".
                        ImprimirRPT("0", REPORTNME, RUTEPDF, "1", "TipoOpI,NumeroD", "'" + TipoOpi_F + "','" + NumeroD_F + "'", "=,=", "PDF")
                        CUERPO = "Se a realizado un ajuste de inventario en la empresa:
            " & My.Settings.EmpAct & " 
            El mismo quedo registrado en Saint Administrativo con el numero de documento: Ajuste " & NumeroD_F & ""
                        TEXTO.Text = "Enviando Email espere por favor . . ." : TEXTO.Refresh()

                        ' The two CC values and the two CO values are each joined with ";", so an
                        ' empty pair still passes ";".
                        Enviar_Correo(Destinatario, CC1 & ";" & CC2, CO1 & ";" & CO2,
                                      "Inventario Fisico al " & Format(Now, "dd/MM/yyyy"),
                                      CUERPO, RUTEPDF)
                        ' RespCorreo equal to "1" means the send succeeded; any other value is
                        ' thrown as the error text.
                        If RespCorreo = "1" Then
                            TEXTO.Refresh() : TEXTO.Text = "Email Enviado Con exito . . ."
                            For Each foundFile As String In System.IO.Directory.GetFiles(RutReportEmail, "*.pdf")
                                System.IO.File.Delete(foundFile)
                            Next
                        Else
                            Throw New ArgumentException("Error de correo" & vbCrLf & RespCorreo)
                        End If
                    End If
                End If
            End If : Return ""
        Catch ex As Exception
            ' The error is shown in the label and returned with the "Error|" prefix; GuardarSOPEI
            ' does not read this return.
            TEXTO.Text = "Error|Error Email" & vbCrLf & ex.Message
            Return TEXTO.Text
        End Try
    End Function

End Module
