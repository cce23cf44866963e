Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.OleDb
Imports System.IO
Module Despacho

    Public FiltroBusq As String
    Public CodOper, DesOper As String
    Public ComentIdDesp, Comentarios, ComentariosI, FechaE, FechaD, EstatDesp, IdDesp, IdDespFac, IdDespFacItem, Estatus, Estat_Busq As String
    Public Descripcion, Descrip1, Descrip2, Descrip3 As String
    ''' <summary>
    ''' Flags read by the report helpers: only the value 1 turns on the screen preview or the e-mail
    ''' step. Ver_Report_Pantalla_Despacho puts VerPantalla back to 0 after a preview, while nothing
    ''' here resets EnvEmail.
    ''' </summary>
    Public VerPantalla, EnvEmail As Integer

    'CREACION DE TABLAS
    Public Sub CrearTablaDespacho()
        Conexion()
        Dim Sql As String
        ' The IF OBJECT_ID guard turns the statement into a no-op when the table already exists,
        ' so it can run at every start. An existing table is never altered, so columns added to
        ' this text reach only databases where the table is new. IdDesp is the identity key that
        ' the other three tables carry as a plain INT column, with no foreign key declared.
        Sql = "IF OBJECT_ID (N'dbo.TALNORIODespa', N'U') IS NULL
                 BEGIN
                 CREATE TABLE TALNORIODespa(
				 IdDesp    INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
	  			 TipoDoc   VARCHAR(2) NOT NULL,
				 NumeroD   VARCHAR(20) NOT NULL,
				 Descrip   VARCHAR(60) NULL,
				 CodZona   VARCHAR(10) NULL,
				 CodEsta   VARCHAR(10) NULL,
				 CodOper   VARCHAR(10) NULL,
				 CodUsua   VARCHAR(10) NULL,
				 CodResp   VARCHAR(10) NULL,
				 CodTran   VARCHAR(10) NULL,
				 CodChof   VARCHAR(10) NULL,
				 StatusDesp VARCHAR(3) NULL,
                 TPeso     DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TMtoTotal DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TMtoTax   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TFletes   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TGravable DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TExento   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TDescto   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TContado  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TCredito  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TotalPrd  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TotalSrv  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 FechaT    DATETIME DEFAULT((GETDATE())) NOT NULL,
				 FechaD    DATETIME NULL,
                 FechaR    DATETIME NULL,
				 FechaM    DATETIME NULL,
                 Coment    VARCHAR(150) NULL,
				 MotivoMod VARCHAR(150) NULL)
			     END;"

        Dim consulta As New SqlClient.SqlCommand(Sql, cnn)
        ' Errors are only shown in a message box and then swallowed, so the caller cannot tell
        ' whether the table was created. The Finally closes the shared connection either way.
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla Despacho", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Sub CrearTablaDespachoFac()
        Conexion()
        Dim Sql As String
        ' Each row ties one invoice (TipoFac, NumeroF) to a route through IdDesp and repeats the
        ' route's TipoDoc and NumeroD. NroLineaF is the column InsertarHistorico tests for a value
        ' above zero before updating an invoice.
        Sql = "IF OBJECT_ID (N'dbo.TALNORIODespaFac', N'U') IS NULL
                 BEGIN
                 CREATE TABLE TALNORIODespaFac(
				 IdDesp    INT DEFAULT((0)) NOT NULL,
				 IdDespFac INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
	  			 TipoDoc   VARCHAR(2) NOT NULL,
				 NumeroD   VARCHAR(20) NOT NULL,
                 TipoFac   VARCHAR(2) NOT NULL,
				 NumeroF   VARCHAR(20) NOT NULL,
                 Descrip   VARCHAR(60) NULL,
				 NroLineaF INT DEFAULT((0)) NOT NULL,
				 CodOper   VARCHAR(10) NULL,
				 CodUsua   VARCHAR(10) NULL,
				 CodResp   VARCHAR(10) NULL,
				 CodVend   VARCHAR(10) NULL,
                 CodClie   VARCHAR(20) NULL,
                 Direc1    VARCHAR(60) NULL,
                 Direc2    VARCHAR(60) NULL,
                 Telef     VARCHAR(80) NULL,
				 StatusDesp VARCHAR(3) NULL,
                 TPeso     DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TMtoTotal DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TMtoTax   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TFletes   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TGravable DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TExento   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TDescto   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TContado  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TCredito  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TotalPrd  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TotalSrv  DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 FechaT    DATETIME DEFAULT((GETDATE())) NOT NULL,
				 FechaD    DATETIME NULL,
                 FechaR    DATETIME NULL,
				 FechaF    DATETIME NULL,
				 FechaE    DATETIME NULL,
				 FechaM    DATETIME NULL,
                 Coment    VARCHAR(150) NULL,
				 MotivoMod VARCHAR(150) NULL)
				 END;"

        Dim consulta As New SqlClient.SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla DespachoFac", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Public Sub CrearTablaDespachoFacItem()
        Conexion()
        Dim Sql As String
        ' One row per invoice line on a route, pointing back to both the route (IdDesp) and its
        ' invoice row (IdDespFac). NroLinea and NroLineaC match the SAITEMFAC line keys. When a
        ' route is built, CantFac is copied from the invoice line's Cantidad and Saldo is written
        ' as Cantidad minus CantEnt.
        Sql = "IF OBJECT_ID (N'dbo.TALNORIODespaFacItem', N'U') IS NULL
                 BEGIN
                 CREATE TABLE TALNORIODespaFacItem( 
				 IdDesp        INT DEFAULT((0)) NOT NULL,
				 IdDespFac     INT DEFAULT((0)) NOT NULL,
				 IdDespFacItem INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
				 TipoDoc       VARCHAR(2) NOT NULL,
				 NumeroD       VARCHAR(20),
                 TipoFac       VARCHAR(2),
				 NumeroF       VARCHAR(20),
				 CodItem       VARCHAR(15),
                 NroLinea      INT DEFAULT((0)) NOT NULL,
				 NroLineaC     INT DEFAULT((0)) NOT NULL,
                 NroLineaF     INT DEFAULT((0)) NOT NULL,
				 CantFac       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
				 CantEnt       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
                 CantDev       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
				 Saldo         DECIMAL(18,4) DEFAULT((0)) NOT NULL,
				 CodUsua       VARCHAR(10) NULL,
				 CodResp       VARCHAR(10) NULL,
				 StatusDesp    VARCHAR(3) NULL,
                 TPeso		   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TotalItem     DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TMtoTax       DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 TPrecio       DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 FechaT        DATETIME DEFAULT((GETDATE())) NOT NULL,
				 FechaD        DATETIME NULL,
                 FechaR        DATETIME NULL,
				 FechaF        DATETIME NULL,
				 FechaE        DATETIME NULL,
				 FechaM        DATETIME NULL,
                 Coment        VARCHAR(150) NULL,
				 MotivoMod     VARCHAR(150) NULL);
			     END;"

        Dim consulta As New SqlClient.SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla DespachoFacItems", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearTablaDespaHistoricos()
        Conexion()
        Dim Sql As String
        ' A log row is added for each line movement. This module never deletes from this table, so
        ' BorrarGuiaCarga leaves a removed route's log rows in place. CodChof, CodClie and CodTran
        ' are set at insert by InsertarDespachoFac and afterwards by the invoice pass of
        ' InsertarHistorico.
        Sql = "IF OBJECT_ID (N'dbo.TALNORIODespaHist', N'U') IS NULL
                 BEGIN
                 CREATE TABLE TALNORIODespaHist( 
				 IdHist        INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
				 IdDesp        INT DEFAULT((0)) NOT NULL,
				 IdDespFac     INT DEFAULT((0)) NOT NULL,
				 IdDespFacItem INT DEFAULT((0)) NOT NULL,
				 TipoDoc       VARCHAR(2) NOT NULL,
				 NumeroD       VARCHAR(20),
                 TipoFac       VARCHAR(2),
				 NumeroF       VARCHAR(20),
				 CodItem       VARCHAR(15),
				 Descrip       VARCHAR(150),
                 NroLinea      INT DEFAULT((0)) NOT NULL,
				 NroLineaC     INT DEFAULT((0)) NOT NULL,
				 Unidad        VARCHAR(5),
				 CantFac       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
				 CantEnt       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
                 CantDev       DECIMAL(18,4) DEFAULT((0)) NOT NULL,
				 Saldo         DECIMAL(18,4) DEFAULT((0)) NOT NULL,
                 CodChof       VARCHAR(10) NULL,
                 CodClie       VARCHAR(20) NULL,
                 CodTran       VARCHAR(10) NULL,
				 CodUsua       VARCHAR(10) NULL,
				 CodResp       VARCHAR(10) NULL,
                 StatusDesp    VARCHAR(3) NULL,
				 EsUnid        INT DEFAULT((0)) NOT NULL,
				 DEsLote       INT DEFAULT((0)) NOT NULL,
				 DEsSeri       INT DEFAULT((0)) NOT NULL,
				 DEsComp       INT DEFAULT((0)) NOT NULL,
                 TPeso		   DECIMAL(28, 4) DEFAULT((0)) NOT NULL,
				 FechaT        DATETIME DEFAULT((GETDATE())) NOT NULL,
				 FechaD        DATETIME NULL,
                 FechaR        DATETIME NULL,
				 FechaF        DATETIME NULL,
				 FechaE        DATETIME NULL);
			     END;"

        Dim consulta As New SqlClient.SqlCommand(Sql, cnn)
        Try
            consulta.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla historico", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'BORRAR DATA
    Public Sub BorrarGuiaCarga(ByRef IdDespa_F As String)
        ' Removes a route with its invoice and line rows in one serializable transaction. Before
        ' deleting, a cursor over the route's invoices sets each linked SAFACT row back to
        ' StatusDesp 'EP'. @@ERROR is added up after every statement, so a failure in any step
        ' rolls the whole removal back.
        Conexion()
        Dim sql As String
        ' The cursor must run before the DELETE of TALNORIODespaFac, because it reads the invoice
        ' list from that table. SAITEMFAC quantities and TALNORIODespaHist rows are not changed by
        ' this batch.
        sql = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
                BEGIN TRANSACTION DESPACHO
                SET DATEFORMAT YMD;
                DECLARE @NUMERRORS INT
                SET @NUMERRORS=0;
                DECLARE @NumeroF VARCHAR(20),@TipoFac VARCHAR(2),@IdDesp INT
                SET @IdDesp=@IdDespa;
                DECLARE Cur_Sor CURSOR FOR
                SELECT NumeroF,TipoFac FROM TALNORIODespaFac A WITH (NOLOCK) WHERE IdDesp=@IdDesp ORDER BY NumeroF
                OPEN Cur_Sor 
                FETCH NEXT FROM Cur_Sor INTO @NumeroF,@TipoFac
                WHILE @@fetch_status = 0 
                BEGIN
	                UPDATE SAFACT SET StatusDesp='EP' WHERE TipoFac=@TipoFac AND NumeroD=@NumeroF
	                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                FETCH NEXT FROM Cur_Sor INTO @NumeroF,@TipoFac
                END;
                CLOSE Cur_Sor 
                DEALLOCATE Cur_Sor
	                DELETE FROM TALNORIODespa WHERE IdDesp=@IdDesp
	                SET @NUMERRORS=@NUMERRORS+@@ERROR;
	                DELETE FROM TALNORIODespaFac WHERE IdDesp=@IdDesp
	                SET @NUMERRORS=@NUMERRORS+@@ERROR;
	                DELETE FROM TALNORIODespaFacItem WHERE IdDesp=@IdDesp
	                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                IF @NUMERRORS>0
                    ROLLBACK TRANSACTION DESPACHO;
                ELSE
                    COMMIT TRANSACTION DESPACHO;"
        Dim trans As New SqlClient.SqlCommand(sql, cnn)
        ' A Nothing id is sent as an empty string. The value is assigned to an INT variable inside
        ' the batch, so it must be numeric text.
        trans.Parameters.AddWithValue("@IdDespa", If(IdDespa_F, ""))
        Try
            trans.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar guia de carga", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    'DESPACHO
    Public Function MostrarDespacho(ByRef TipoDoc_F As String, ByVal NumeroD_F As String, ByVal Filtro_F As String, ByVal Status_F As String, ByVal FechaDesde As String, ByVal FechaHasta As String) As DataTable
        ' Returns route headers that pass every non-empty filter, joined with descriptions from
        ' SATRAN, SAMECA, SAZONA and SAOPER and from the two extra tables named by VerTablaAdic.
        ' Those table names are spliced straight into the FROM clause, because a table name cannot
        ' be passed as a command parameter.
        Dim Tabla_Chof As String = VerTablaAdic("SAMECA", "Datos de Chofer")
        Dim Tabla_Tran As String = VerTablaAdic("SATRAN", "Datos Adicionales")
        Dim SqlFil1, SqlFil2, SqlFil3, SqlFil4, SqlFil7 As String
        SqlFil1 = ""
        SqlFil2 = ""
        SqlFil3 = ""
        SqlFil4 = ""
        SqlFil7 = ""
        ' Each empty argument drops its clause, so passing only empty strings lists every route.
        ' WHERE (1=1) lets every optional clause begin with AND.
        If TipoDoc_F <> "" Then SqlFil1 = "AND A.TipoDoc=@TipoDoc "
        If NumeroD_F <> "" Then SqlFil2 = "AND A.NumeroD =@NumeroD "
        If Filtro_F <> "" Then SqlFil3 = "AND (A.NumeroD LIKE @Filtro + '%')  "
        ' Status_F is placed inside the quotes of the IN list, so a single code such as EP becomes
        ' IN('EP'). ISNULL turns a null status into an empty string, which this clause never
        ' matches because it is added only for a non-empty Status_F.
        If Status_F <> "" Then SqlFil4 = "AND ISNULL(A.StatusDesp,'')IN('" & Status_F & "') "
        ' The date range applies only when both bounds are given. Each bound gets a time of day
        ' appended, so the whole of both end days is included. This assumes the strings hold a
        ' date with no time part.
        If FechaDesde <> "" And FechaHasta <> "" Then SqlFil7 = "AND A.FechaD BETWEEN @FechaDesde + ' 00:00:00' AND @FechaHasta + ' 23:59:59' "
        Try
            Conexion()
            ' Rows are sorted by FechaD ascending and, within one date, by IdDesp descending,
            ' since DESC applies only to the last key.
            cmd = New SqlClient.SqlCommand("SELECT A.*,
                                  B.Descrip DesTran, C.Marca,B.Identidad Placa,C.Peso,C.Modelo,B.Imagen ImagTran,
								  D.Descrip DesChof,D.ID3,E.FechaN,D.Telef,D.Movil,D.Imagen ImagChof,
								  F.Descrip DesZona,G.Descrip DesOper
                                  FROM TALNORIODespa A 
								  LEFT JOIN SATRAN B ON B.CodTran=A.CodTran
								  LEFT JOIN " & Tabla_Tran & " C ON C.CodTran=A.CodTran
								  LEFT JOIN SAMECA D ON D.CodMeca=A.CodChof
								  LEFT JOIN " & Tabla_Chof & " E ON E.CodMeca=A.CodChof
								  LEFT JOIN SAZONA F ON F.CodZona=A.CodZona
                                  LEFT JOIN SAOPER G ON G.CodOper=A.CodOper
                                  WHERE (1=1)
                                  " & SqlFil1 & SqlFil2 & SqlFil3 & SqlFil4 & SqlFil7 & "
                                  ORDER BY A.FechaD,A.IdDesp DESC")
            ' cmd is the module-wide command, replaced on every call, so two reads cannot be in
            ' progress at the same time.
            cmd.Connection = cnn
            ' Parameters are added under exactly the same tests as their clauses above. A clause
            ' whose parameter is missing makes the query fail, so the two blocks must change
            ' together.
            If TipoDoc_F <> "" Then cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
            If NumeroD_F <> "" Then cmd.Parameters.AddWithValue("@NumeroD", NumeroD_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If FechaDesde <> "" And FechaHasta <> "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", FechaDesde)
                cmd.Parameters.AddWithValue("@FechaHasta", FechaHasta)
            End If
            ' CommandTimeout is in seconds, so 1800 allows a query to run for up to 30 minutes.
            Dim timeout As Integer = 1800
            With cmd
                .CommandType = CommandType.Text
                .CommandTimeout = timeout
            End With
            If cmd.ExecuteNonQuery Then
                Using ds As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                        Return ds
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Despacho", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Lists the invoice rows of routes, newest FechaD first. The rows can be filtered by document
    ''' type, route number, exact invoice number, or a prefix of the invoice number or description.
    ''' An empty CodZona column is added, since TALNORIODespaFac has no such column.
    ''' </summary>
    Public Function MostrarDespachoFac(ByRef TipoDoc_F As String, ByVal NumeroD_F As String, ByVal NumeroF_F As String, ByVal Filtro_F As String) As DataTable
        Dim Sql_Fil1, Sql_Fil2, Sql_Fil3, Sql_Fil4 As String
        Sql_Fil1 = ""
        Sql_Fil2 = ""
        Sql_Fil3 = ""
        Sql_Fil4 = ""
        If TipoDoc_F <> "" Then Sql_Fil1 = "AND A.TipoDoc=@TipoDoc "
        If NumeroF_F <> "" Then Sql_Fil2 = "AND A.NumeroF=@NumeroF "
        If NumeroD_F <> "" Then Sql_Fil3 = "AND A.NumeroD =@NumeroD "
        ' The prefix is matched at the start of either NumeroF or Descrip. For example, a Filtro_F
        ' of 12 matches 120 and 12A but not 312.
        If Filtro_F <> "" Then Sql_Fil4 = "AND (A.NumeroF LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%')  "
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.*,'' CodZona
                                  FROM TALNORIODespaFac A
                                  WHERE (1=1)
                                  " & Sql_Fil1 & Sql_Fil2 & Sql_Fil3 & Sql_Fil4 & "
                                  ORDER BY A.FechaD DESC")
            cmd.Connection = cnn
            If TipoDoc_F <> "" Then cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
            If NumeroF_F <> "" Then cmd.Parameters.AddWithValue("@NumeroF", NumeroF_F)
            If NumeroD_F <> "" Then cmd.Parameters.AddWithValue("@NumeroD", NumeroD_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If cmd.ExecuteNonQuery Then
                Using ds As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                        Return ds
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar DespachoFac", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Lists route lines enriched from the live invoice line in SAITEMFAC and from the SAPROD or
    ''' SASERV record. The column names match the cells InsertarHistorico reads: Cant, Pend,
    ''' CantEnt, CantDev, EsUnid, the line keys and the route ids.
    ''' </summary>
    Public Function MostrarDespachoFacItem(ByRef TipoDoc_F As String, ByVal NumeroD_F As String, ByVal NumeroF_F As String, ByVal Filtro_F As String) As DataTable
        Dim Sql_Fil1, Sql_Fil2, Sql_Fil3, Sql_Fil4 As String
        Sql_Fil1 = ""
        Sql_Fil2 = ""
        Sql_Fil3 = ""
        Sql_Fil4 = ""
        If TipoDoc_F <> "" Then Sql_Fil1 = "AND A.TipoDoc=@TipoDoc "
        If NumeroF_F <> "" Then Sql_Fil2 = "AND A.NumeroF=@NumeroF "
        If NumeroD_F <> "" Then Sql_Fil3 = "AND A.NumeroD =@NumeroD "
        ' Unlike the invoice query, the text prefix is tested on B.Descrip1 from SAITEMFAC. A
        ' route line with no matching invoice line can therefore match only through NumeroF.
        If Filtro_F <> "" Then Sql_Fil4 = "AND (A.NumeroF LIKE @Filtro + '%' OR B.Descrip1 LIKE @Filtro + '%')  "
        Try
            Conexion()
            ' Unidad depends on the line. EsServ=1 takes the service unit, EsUnid=0 takes C.Unidad
            ' and EsUnid=1 takes C.UndEmpaq; anything else or no match gives ''. Cant is returned
            ' as 0.0000, and InsertarHistorico posts only rows whose Cant is later above zero.
            ' Pend is CantFac minus the invoice line's current CantEnt, so CantFac 10 with CantEnt
            ' 4 shows Pend 6. ExDecimal falls back to 1 when no product row joins.
            cmd = New SqlClient.SqlCommand("SELECT A.NumeroF,A.CodItem,B.Descrip1 Descrip,
                                  CASE
								  WHEN B.EsServ=1 THEN ISNULL(D.Unidad,'')
                                  WHEN B.EsServ=0 AND B.EsUnid=0 THEN ISNULL(C.Unidad,'') 
                                  WHEN B.EsServ=0 AND B.EsUnid=1 THEN ISNULL(C.UndEmpaq,'')
                                  ELSE '' END Unidad,
								  A.CantFac,B.CantEnt CantEntF,0.0000 Cant,A.CantFac-B.CantEnt Pend,B.CantEnt,A.CantDev,
                                  B.EsServ,B.EsUnid,B.DEsLote,B.DEsSeri,B.DEsComp,ISNULL(C.ExDecimal,1) ExDecimal,
                                  A.NroLineaF,A.NroLinea,A.NroLineaC,A.IdDesp,A.IdDespFac,A.IdDespFacItem,
                                  A.TipoFac,A.TipoDoc,A.NumeroD,A.StatusDesp,A.Coment,A.CodUsua,A.TPeso,
                                  A.FechaD,A.FechaF,A.FechaE,A.FechaR,B.NroLote
                                  FROM TALNORIODespaFacItem A WITH (NOLOCK)
                                  LEFT JOIN SAITEMFAC B WITH (NOLOCK) ON B.NumeroD=A.NumeroF AND B.TipoFac=A.TipoFac AND B.CodItem=A.CodItem AND B.NroLinea=A.NroLinea AND B.NroLineaC=A.NroLineaC
                                  LEFT JOIN SAPROD C WITH (NOLOCK) ON C.CodProd=A.CodItem
								  LEFT JOIN SASERV D WITH (NOLOCK) ON D.CodServ=A.CodItem
                                  WHERE (1=1)
                                  " & Sql_Fil1 & Sql_Fil2 & Sql_Fil3 & Sql_Fil4 & "
                                  ORDER BY A.NroLineaF,A.NroLinea,A.NroLineaC")
            cmd.Connection = cnn
            If TipoDoc_F <> "" Then cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
            If NumeroF_F <> "" Then cmd.Parameters.AddWithValue("@NumeroF", NumeroF_F)
            If NumeroD_F <> "" Then cmd.Parameters.AddWithValue("@NumeroD", NumeroD_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            Dim timeout As Integer = 1800
            With cmd
                .CommandType = CommandType.Text
                .CommandTimeout = timeout
            End With
            If cmd.ExecuteNonQuery Then
                Using ds As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                        Return ds
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar DespachoFac", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the log rows for a route or invoice, ordered by line keys. DesResp is the SSUSRS
    ''' description of the CodResp user. Because the joins are LEFT, rows without a matching user
    ''' still appear, with DesResp null.
    ''' </summary>
    Public Function MostrarHistoricos(ByRef TipoDoc_F As String, ByVal NumeroD_F As String, ByVal TipoFac_F As String, ByVal NumeroF_F As String, ByVal Filtro_F As String) As DataTable
        Dim Sql_Fil1, Sql_Fil2, Sql_Fil3, Sql_Fil4 As String
        Sql_Fil1 = ""
        Sql_Fil2 = ""
        Sql_Fil3 = ""
        Sql_Fil4 = ""
        If TipoDoc_F <> "" Then Sql_Fil1 = "AND A.TipoDoc=@TipoDoc "
        If NumeroF_F <> "" Then Sql_Fil2 = "AND A.NumeroF=@NumeroF "
        ' TipoFac is appended to Sql_Fil2 rather than replacing it. Since Sql_Fil2 starts as an
        ' empty string, TipoFac works alone, NumeroF works alone, and both together produce two
        ' AND clauses.
        If TipoFac_F <> "" Then Sql_Fil2 &= "AND A.TipoFac=@TipoFac "
        If NumeroD_F <> "" Then Sql_Fil3 = "AND A.NumeroD =@NumeroD "
        If Filtro_F <> "" Then Sql_Fil4 = "AND (A.CodItem LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%')  "
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.TipoDoc,A.NumeroF,A.CodItem,A.Descrip,A.Unidad,
								  A.CantFac,A.CantEnt,A.CantDev,A.Saldo,A.FechaE,A.NumeroD,D.Descrip DesResp,
                                  A.EsUnid,A.DEsLote,A.DEsSeri,A.DEsComp,
                                  A.NroLinea,A.NroLineaC,A.IdDesp,A.IdDespFac,A.IdDespFacItem,
                                  A.TipoFac,A.NumeroD,A.CodUsua,A.CodResp,A.TPeso,
                                  A.FechaD,A.FechaF,A.FechaE,A.FechaR,A.StatusDesp
                                  FROM TALNORIODespaHist A WITH (NOLOCK)
								  LEFT JOIN SSUSRS C WITH (NOLOCK) ON C.CodUsua=A.CodUsua
								  LEFT JOIN SSUSRS D WITH (NOLOCK) ON D.CodUsua=A.CodResp
                                  WHERE (1=1)
                                  " & Sql_Fil1 & Sql_Fil2 & Sql_Fil3 & Sql_Fil4 & "
                                  ORDER BY A.NroLinea,A.NroLineaC")
            cmd.Connection = cnn
            If TipoDoc_F <> "" Then cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
            If NumeroF_F <> "" Then cmd.Parameters.AddWithValue("@NumeroF", NumeroF_F)
            If TipoFac_F <> "" Then cmd.Parameters.AddWithValue("@TipoFac", TipoFac_F)
            If NumeroD_F <> "" Then cmd.Parameters.AddWithValue("@NumeroD", NumeroD_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If cmd.ExecuteNonQuery Then
                Using ds As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                        Return ds
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar DespachoFac", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Posts one round of movements against an existing route from two grids: DataGridViewI holds
    ''' route lines and DataGridViewF holds the route's invoices. Lines with Cant above zero get a
    ''' log row and update both the route line and its SAITEMFAC line. Invoices with NroLineaF above
    ''' zero get their data and status updated. The header then gets Status_F. Everything runs as
    ''' one batch. An empty string is returned unless an exception occurs, so a rolled-back batch
    ''' shows up only as a message box.
    ''' </summary>
    Public Function InsertarHistorico(ByRef Estatus_F As String, ByVal DataGridViewI As DataGridView, ByVal DataGridViewF As DataGridView, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As String
        Panel.Visible = True
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Panel.Refresh()
        Label1.Refresh()
        Label2.Refresh()
        Label3.Refresh()
        ProgresBar.Refresh()
        Dim Indice As Integer = DataGridViewI.RowCount
        Dim Indice2 As Integer = DataGridViewF.RowCount
        Dim CantItemI As Integer = 0
        Dim CantItemF As Integer = 0
        Dim porcentaje As Integer = 0
        ProgresBar.Minimum = 0
        Label1.Refresh()
        Label1.Text = "Cargando Productos con movimientos..."
        Dim ERROR1 As Integer = 0
        Dim SQLDETALLE As String = ""
        Dim SQLDETALLEF As String = ""
        Dim SQLDETALLEHIST As String = ""
        Dim SQPUNTERO As String = ""
        Dim SQPUNTEROF As String = ""
        Dim SQPUNTEROHIST As String = ""
        Dim SqlCab As String
        Dim IdDesp_F As String = ""
        Dim TipoDoc_F As String = ""
        Dim NumeroD_F As String = ""
        ' Status_F starts as the requested status. In an RC run it switches to ER during the
        ' invoice pass when an invoice has no FechaE. The header update at the end of the batch
        ' uses whatever value it holds then.
        Dim Status_F As String = Estatus_F
        Dim Parametros As New System.Collections.Generic.List(Of SqlParameter)
        ProgresBar.Maximum = Indice
        For Each Fila As DataGridViewRow In DataGridViewI.Rows
            ' Only lines with a positive Cant are posted; a line with Cant 0 is left unchanged in
            ' every table.
            If Fila.Cells("Cant").Value > 0 Then
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Fila.Index + 1

                ' IdDesp_F, TipoDoc_F and NumeroD_F are overwritten by each posted line. After the
                ' loop they hold the last posted line's values, which the report calls use, so all
                ' lines are expected to belong to one route.
                IdDesp_F = Fila.Cells("IdDesp").Value
                Dim IdDespFac_F As String = Fila.Cells("IdDespFac").Value
                Dim IdDespFacItem_F As String = Fila.Cells("IdDespFacItem").Value
                TipoDoc_F = Fila.Cells("TipoDoc").Value
                NumeroD_F = Fila.Cells("NumeroD").Value
                Dim TipoFac_F As String = Fila.Cells("TipoFac").Value
                Dim NumeroF_F As String = Fila.Cells("NumeroF").Value
                Dim CodItem_F As String = Fila.Cells("CodItem").Value
                Dim Descrip_F As String = Fila.Cells("Descrip").FormattedValue
                Dim NroLinea_F As String = Fila.Cells("NroLinea").Value
                Dim NroLineaC_F As String = Fila.Cells("NroLineaC").Value
                Dim Unidad_F As String = Fila.Cells("Unidad").Value
                ' Each number is turned into text in the current culture, and its decimal comma is
                ' swapped for a point so it can be spliced into SQL as a literal. For example, 2,5
                ' becomes 2.5.
                Dim CantFac_F = Replace(Fila.Cells("CantFac").Value, ",", ".")
                Dim CantDev_F = Replace(Fila.Cells("CantDev").Value, ",", ".")
                Dim CantEnt_F = Replace(Fila.Cells("CantEnt").Value, ",", ".")
                Dim Cant_F = Replace(Fila.Cells("Cant").Value, ",", ".")
                Dim CantSalida_F = Replace(Fila.Cells("Cant").Value, ",", ".")
                Dim Saldo_F = Replace(Fila.Cells("Pend").Value, ",", ".")
                Dim CodUsua_F As String = Fila.Cells("CodUsua").Value
                ' CodResp is always My.Settings.CodUsua, whatever value the grid line holds.
                Dim CodResp_F As String = My.Settings.CodUsua
                Dim EsUnid_F As String = Fila.Cells("EsUnid").Value
                Dim DEsLote_F As String = Fila.Cells("DEsLote").Value
                Dim DEsSeri_F As String = Fila.Cells("DEsSeri").Value
                Dim DEsComp_F As String = Fila.Cells("DEsComp").Value
                Dim TPeso_F As String = Replace(Fila.Cells("TPeso").Value, ",", ".")
                ' yyyyMMdd gives an eight-digit literal that SQL Server reads the same way under
                ' any DATEFORMAT; this batch sets none.
                Dim FechaD_F = Format(Fila.Cells("FechaD").Value, "yyyyMMdd")
                Dim FechaF_F = Format(Fila.Cells("FechaF").Value, "yyyyMMdd")
                Dim Coment_F As String = Fila.Cells("Coment").FormattedValue
                ' These defaults are raw SQL expressions spliced without quotes, so a non-RC run
                ' stamps FechaE with the server time and sets FechaR to NULL.
                Dim FechaE_F As String = "GETDATE()"
                Dim FechaR_F As String = "NULL"

                ' In an RC run, a line is skipped entirely when its invoice, matched on NumeroF
                ' and TipoFac, still has an empty FechaE in DataGridViewF. Otherwise the grid's
                ' FechaE and FechaR are written as quoted dates.
                If Estatus_F = "RC" Then
                    Dim ExisReg As Integer = 0
                    Dim TipoFacF As String = ""
                    For Each FilaF As DataGridViewRow In DataGridViewF.Rows
                        Dim NumeroFF As String = FilaF.Cells("NumeroF").FormattedValue
                        TipoFacF = FilaF.Cells("TipoFac").FormattedValue
                        If NumeroFF = NumeroF_F And TipoFacF = TipoFac_F AndAlso FilaF.Cells("FechaE").FormattedValue = "" Then
                            ExisReg += 1
                            Exit For
                        End If
                    Next
                    If ExisReg > 0 Then Continue For
                    FechaE_F = "'" & Format(Fila.Cells("FechaE").Value, "yyyyMMdd") & "'"
                    FechaR_F = "'" & Format(Fila.Cells("FechaR").Value, "yyyyMMdd") & "'"
                    Cant_F = "0"
                Else
                    ' Cant goes to either CantEnt or CantDev of the log row, never both. For Cant
                    ' 3, an RC run logs CantEnt 0 and CantDev 3, and any other status logs CantEnt
                    ' 3 and CantDev 0.
                    CantSalida_F = "0"
                End If
                ' Builds one VALUES tuple for the later TALNORIODespaHist insert, in the column
                ' order listed in SqlCab. The leading dashes start an SQL line comment that the
                ' string's own line break ends. Descrip travels as a parameter named after the
                ' grid row index, which keeps the name unique in the batch. The trailing comma of
                ' the last tuple is removed after the loop.
                SQPUNTERO = "-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                            ('" & IdDesp_F & "','" & IdDespFac_F & "','" & IdDespFacItem_F & "','" & TipoDoc_F & "','" & NumeroD_F & "','" & TipoFac_F & "','" & NumeroF_F & "','" & CodItem_F & "',@DescripI" & Fila.Index & "," & NroLinea_F & "," & NroLineaC_F & ",
                            '" & Unidad_F & "'," & CantFac_F & "," & Cant_F & "," & CantSalida_F & "," & Saldo_F & ",'" & CodUsua_F & "','" & CodResp_F & "'," & EsUnid_F & "," & DEsLote_F & "," & DEsSeri_F & "," & DEsComp_F & "," & TPeso_F & ",GETDATE(),'" & FechaD_F & "','" & FechaF_F & "'," & FechaE_F & "," & FechaR_F & ",'" & Estatus_F & "'),"
                SQLDETALLEHIST &= vbNewLine & SQPUNTERO
                ' @ComentI is registered here but is referenced only by the update text built
                ' next. If() sends Nothing as an empty string.
                Parametros.Add(New SqlParameter("@DescripI" & Fila.Index, If(Descrip_F, "")))
                Parametros.Add(New SqlParameter("@ComentI" & Fila.Index, If(Coment_F, "")))

                ' For each line, the updates run in this order: write the route line's comment,
                ' quantities and dates; copy the grid's CantEnt to the SAITEMFAC line; set
                ' EntrCompleta to 1 when that line's Cantidad equals CantEnt, else 0; then mark
                ' the route line ET or EP. When the line is incomplete, the SELECT returns no row,
                ' the comparison with 1 is not true, and the ELSE gives EP.
                SQPUNTEROF = "-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                           UPDATE TALNORIODespaFacItem SET Coment=@ComentI" & Fila.Index & ",Saldo=" & Saldo_F & ",CantEnt=" & CantEnt_F & ",CantDev=" & CantDev_F & ",FechaE=" & FechaE_F & ",FechaR=" & FechaR_F & " WHERE IdDespFacItem='" & IdDespFacItem_F & "' 
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           UPDATE SAITEMFAC SET CantEnt=" & CantEnt_F & " WHERE NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           UPDATE SAITEMFAC SET EntrCompleta=1 WHERE Cantidad=CantEnt AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           UPDATE SAITEMFAC SET EntrCompleta=0 WHERE Cantidad<>CantEnt AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
 ---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------                          
                           IF (SELECT EntrCompleta FROM SAITEMFAC WITH (NOLOCK) WHERE Cantidad=CantEnt AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & ")=1
                            BEGIN
                                UPDATE TALNORIODespaFacItem SET StatusDesp='ET' WHERE IdDespFacItem='" & IdDespFacItem_F & "'
                                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                            END
                           ELSE
                            BEGIN
                                UPDATE TALNORIODespaFacItem SET StatusDesp='EP' WHERE IdDespFacItem='" & IdDespFacItem_F & "'
                                SET @NUMERRORS=@NUMERRORS+@@ERROR;
                            END;"
                SQLDETALLEF &= vbNewLine & SQPUNTEROF
                Label1.Refresh()
                Label2.Refresh()
                ' VB's / divides in floating point and the result is rounded into the Integer.
                ' With 3 rows, rows 0, 1 and 2 show 33%, 67% and 100%.
                porcentaje = 100 / Indice * (Fila.Index + 1)
                Label1.Text = Fila.Cells("Descrip").Value & " CARGADO"
                Label2.Text = porcentaje & "%  Completado"
                CantItemI += 1
            End If
        Next
        Label3.Refresh()
        Label3.Text = CantItemI & " Items registrados "
        Label3.Refresh()
        ' Trim drops the leading line break and TrimEnd the final comma, leaving a comma-separated
        ' VALUES list. With no posted lines the list stays empty, and SqlCab is not built.
        SQLDETALLEHIST = Trim(SQLDETALLEHIST).TrimEnd(",")
        ProgresBar.Maximum = Indice2
        Dim NIdDesp_F As String = ""
        Dim NIdDespFact_F As String = ""

        For Each Fila As DataGridViewRow In DataGridViewF.Rows
            If Fila.Cells("NroLineaF").Value > 0 Then
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Fila.Index + 1

                ' After the loop, NIdDesp_F holds the IdDesp of the last invoice processed, and
                ' the final header update targets only that route.
                NIdDesp_F = Fila.Cells("IdDesp").Value
                NIdDespFact_F = Fila.Cells("IdDespFac").Value
                Dim NTipoDoc_F As String = Fila.Cells("TipoDoc").Value
                Dim NNumeroD_F As String = Fila.Cells("NumeroD").Value
                Dim NTipoFac_F As String = Fila.Cells("TipoFac").Value
                Dim NNumeroF_F As String = Fila.Cells("NumeroF").Value
                Dim CodClie_F As String = Fila.Cells("CodClie").Value
                Dim Coment_F As String = Fila.Cells("Coment").FormattedValue
                Dim FechaE_F As String = "NULL"
                Dim FechaR_F As String = "NULL"
                Dim SqlFechaV As String = ""
                ' In an RC run, an invoice without FechaE turns the whole route to ER and is left
                ' out of the batch. Otherwise its FechaE is written and passed to
                ' SP_ADM_ACT_FECHAV_VENTAS_TALNORIO. FechaR is written only when its cell is not
                ' empty.
                If Estatus_F = "RC" Then
                    If CStr(Fila.Cells("FechaE").FormattedValue) = "" Then
                        Status_F = "ER"
                        Continue For
                    Else
                        FechaE_F = "'" & Format(Fila.Cells("FechaE").Value, "yyyyMMdd") & "'"
                        SqlFechaV = "EXEC SP_ADM_ACT_FECHAV_VENTAS_TALNORIO '" & NNumeroF_F & "','" & NTipoFac_F & "'," & FechaE_F
                        If Fila.Cells("FechaR").FormattedValue <> "" Then FechaR_F = "'" & Format(Fila.Cells("FechaR").Value, "yyyyMMdd") & "'"
                    End If

                End If
                ' Copies Maestro_Chofer.CodChof and Maestro_Transporte.CodTran onto the invoice's
                ' log rows and SAFACT row, and saves the comment and dates. It then counts the
                ' invoice's lines with NroLineaC=0: all of them when @EsServConf is 1, otherwise
                ' only those with EsServ=0. If every counted line has EntrCompleta=1, SAFACT and
                ' the route invoice get ET; otherwise they get EP. For example, 4 counted lines
                ' with 3 complete gives EP. An invoice with no counted lines compares 0 with 0 and
                ' gets ET.
                SQPUNTEROF = "-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------                          
                           UPDATE TALNORIODespaHist SET CodChof='" & Maestro_Chofer.CodChof & "',CodClie='" & CodClie_F & "',CodTran='" & Maestro_Transporte.CodTran & "' WHERE IdDespFac='" & NIdDespFact_F & "'
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           UPDATE TALNORIODespaFac SET Coment=@ComentF" & Fila.Index & ",FechaE=" & FechaE_F & ",FechaR=" & FechaR_F & " WHERE IdDespFac='" & NIdDespFact_F & "' 
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           UPDATE SAFACT SET CodMeca='" & Maestro_Chofer.CodChof & "',CodTran='" & Maestro_Transporte.CodTran & "' WHERE NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "'
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           " & SqlFechaV & "
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
    IF @EsServConf=1
        BEGIN
            SET @CANT1=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE NroLineaC=0 AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND EntrCompleta=1)
            SET @CANT2=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE NroLineaC=0 AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "')
        END
    ELSE
        BEGIN
            SET @CANT1=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE EsServ=0 AND NroLineaC=0 AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND EntrCompleta=1)
            SET @CANT2=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE EsServ=0 AND NroLineaC=0 AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "')
        END;
                IF @CANT1=@CANT2
                    BEGIN
                        UPDATE SAFACT SET StatusDesp='ET' WHERE NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "'
                        SET @NUMERRORS=@NUMERRORS+@@ERROR;
                        UPDATE TALNORIODespaFac SET StatusDesp='ET' WHERE IdDespFac='" & NIdDespFact_F & "'
                        SET @NUMERRORS=@NUMERRORS+@@ERROR;
                    END
                ELSE
                    BEGIN
                        UPDATE SAFACT SET StatusDesp='EP' WHERE NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "'
                        SET @NUMERRORS=@NUMERRORS+@@ERROR;
                        UPDATE TALNORIODespaFac SET StatusDesp='EP' WHERE IdDespFac='" & NIdDespFact_F & "'
                        SET @NUMERRORS=@NUMERRORS+@@ERROR;
                    END;"
                SQLDETALLE &= vbNewLine & SQPUNTEROF
                Parametros.Add(New SqlParameter("@ComentF" & Fila.Index, If(Coment_F, "")))
            End If
            ' These progress steps sit outside the NroLineaF test. Rows with NroLineaF of 0 or
            ' less therefore still add to CantItemF, while rows left out by Continue For do not.
            Label1.Refresh()
            Label2.Refresh()
            porcentaje = 100 / Indice2 * (Fila.Index + 1)
            Label1.Text = Fila.Cells("Descrip").Value & " CARGADO"
            Label2.Text = porcentaje & "%  Completado"
            CantItemF += 1
        Next
        Label3.Refresh()
        Label3.Text = CantItemF & " Facturas registradas"
        Label3.Refresh()

        SqlCab = ""
        ' The log insert and the line updates are emitted only when at least one line was posted,
        ' so a run with no positive Cant changes only invoices and the header. SCOPE_IDENTITY
        ' after the multi-row insert gives the last identity value generated, which the caller
        ' receives as IDHISTORICO.
        If CantItemI > 0 Then SqlCab = "INSERT INTO TALNORIODespaHist(IdDesp,IdDespFac,IdDespFacItem,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,Descrip,NroLinea,NroLineaC,
						 Unidad,CantFac,CantEnt,CantDev,Saldo,CodUsua,CodResp,EsUnid,DEsLote,DEsSeri,DEsComp,TPeso,FechaT,FechaD,FechaF,FechaE,FechaR,StatusDesp) VALUES " & SQLDETALLEHIST & " 
                         SET @NUMERRORS=@NUMERRORS+@@ERROR;
                         SET @IDHISTORICO=SCOPE_IDENTITY()
                         SET @NUMERRORS=@NUMERRORS+@@ERROR; " & SQLDETALLEF

        ' SQLDETALLE is reused: its invoice updates are embedded in the full batch that replaces
        ' it. Inside the transaction the order is: read EsServ from TALNORIOConfig row IdConf=1,
        ' insert log rows and update lines, update invoices, then update the header. Invoices must
        ' come after lines so their counts see the new EntrCompleta values. The header gets
        ' Status_F, the shared master codes and the module field FechaD.
        SQLDETALLE = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION CLIENTE
DECLARE @NUMERRORS INT
DECLARE @CANT1 INT
DECLARE @CANT2 INT
DECLARE @IDHISTORICO INT
DECLARE @EsServConf INT
SET @NUMERRORS=0;
SET @EsServConf=(SELECT TOP 1 EsServ FROM TALNORIOConfig WHERE IdConf=1);
---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
" & SqlCab & SQLDETALLE & "
---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                           UPDATE TALNORIODespa SET StatusDesp='" & Status_F & "',Coment=@ComentDesp,CodTran='" & Maestro_Transporte.CodTran & "',CodZona='" & Maestro_Zonas.CodZona & "',CodOper='" & CodOper & "',CodChof='" & Maestro_Chofer.CodChof & "',CodResp='" & My.Settings.CodUsua & "',FechaD='" & FechaD & "' WHERE IdDesp='" & NIdDesp_F & "'
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
IF @NUMERRORS>0
   ROLLBACK TRANSACTION CLIENTE;
ELSE
   COMMIT TRANSACTION CLIENTE;
SELECT @NUMERRORS AS ERROR, ISNULL(@IDHISTORICO, 0) AS IDHISTORICO;"

        Conexion()

        Dim TRANS As New SqlClient.SqlCommand(SQLDETALLE, cnn)
        ' AddRange supplies every @DescripI, @ComentI and @ComentF collected by the loops. Each
        ' was added next to the fragment that names it, because a name without its parameter makes
        ' the whole batch fail.
        TRANS.Parameters.AddRange(Parametros.ToArray())
        TRANS.Parameters.AddWithValue("@ComentDesp", If(ComentIdDesp, ""))
        Dim timeout As Integer = 1800
        With TRANS
            .CommandType = CommandType.Text
            .CommandTimeout = timeout
        End With

        Try
            Label3.Refresh()
            Label3.Text = "Ejecutando acción espere un momento porfavor..."
            Label3.Refresh()
            ' The single result row gives the error count and the last log id.
            ' PreciosUnit.NroUnico receives 0 when no log row was inserted. If no row is read,
            ' ERROR1 stays 0 and the success path runs.
            Dim DRA As SqlClient.SqlDataReader = TRANS.ExecuteReader
            If DRA.Read Then
                ERROR1 = DRA("ERROR").ToString
                PreciosUnit.NroUnico = DRA("IDHISTORICO").ToString
            End If
            ' A nonzero count means the transaction was rolled back. With 0, the reports run for
            ' the route number and type of the last posted line, which are empty strings if no
            ' line was posted.
            If ERROR1 > 0 Then
                MsgBox("Error insertando registros revise e intente nuevamente")

            ElseIf ERROR1 = 0 Then
                Label3.Refresh()
                Label3.Text = "Preparando reporte espere un momento por favor!!!..."
                Label3.Refresh()
                EnviarCorreo_Despacho("Guia de carga", NumeroD_F, TipoDoc_F, Label3)
                Label3.Refresh()
                Ver_Report_Pantalla_Despacho("Guia de carga", NumeroD_F, TipoDoc_F, Label3)
                Label3.Refresh()
                ImprimirReporteDespacho("Guia de carga", NombreImp, CantCopia, NumeroD_F, TipoDoc_F, Label3)
                Label3.Refresh()
                Label3.Text = "Registros insertados con exito..."
            End If
            Label3.Refresh()
            Label3.Refresh()
            Boton1.Visible = True
            Boton1.Focus()
            ' An empty string is returned both on success and after a rolled-back batch. Only an
            ' exception returns Error, and that path shows no message.
            Return ""
        Catch ex As Exception
            Return "Error"
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Creates a new route from the invoice rows of DataGridView. It takes the next number from
    ''' SP_DMX_PROXCORREL, inserts the header and one TALNORIODespaFac row per grid row, sets each
    ''' SAFACT StatusDesp to Status_F, sums the invoice totals into the header, and copies each
    ''' still-pending invoice line into TALNORIODespaFacItem. The new number ends up in
    ''' ControlZ.NumeroD and the header id in PreciosUnit.NroUnico. The return is empty unless an
    ''' exception occurs.
    ''' </summary>
    Public Function GuardarRutaDespacho(ByRef DataGridView As DataGridView, ByVal TipoDoc_F As String, ByVal Status_F As String, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As String
        Dim NombreTabla As String = ""
        Dim ERROR1 As Integer = 0
        Dim SqlFil1 As String = ""
        ' With VerServ 0, the line cursor adds EsServ=0, so service lines stay off the route; any
        ' other value keeps them.
        If VerServ = 0 Then SqlFil1 = "AND A.EsServ=0 "
        Try
            Label1.Text = ""
            Label2.Text = ""
            Label3.Text = ""
            Conexion()
            Dim Indice As Integer = DataGridView.RowCount
            Dim porcentaje As Integer = 0
            Dim ItemsCargados As Integer = 0
            ProgresBar.Maximum = Indice
            ProgresBar.Minimum = 0
            Dim SQLDETALLE As String = ""
            Dim SQPUNTERO As String = ""
            Dim SQPUNTERO_DESPA As String = ""
            Dim SQLDETALLE_DESPA As String = ""
            Boton1.Visible = False
            Boton2.Visible = False
            Panel.Visible = True
            Panel.Enabled = True
            Panel.Refresh()
            Label1.Refresh()
            Label2.Refresh()
            ProgresBar.Refresh()
            ' Header values come from shared state rather than from the grid. These are the
            ' Maestro_Zonas, Maestro_Transporte and Maestro_Chofer codes, Estacion, CodOper, the
            ' settings user, FechaD and ComentIdDesp. CodResp starts empty, and the description is
            ' a fixed prefix followed by Maestro_Zonas.DesZona.
            Dim TipoDoc_Doc As String = TipoDoc_F
            Dim Descrip_Doc As String = "Guia de Carga " & Maestro_Zonas.DesZona
            Dim CodZona_Doc As String = Maestro_Zonas.CodZona
            Dim CodEsta_Doc As String = Estacion
            Dim CodOper_Doc As String = CodOper
            Dim CodUsua_Doc As String = My.Settings.CodUsua
            Dim CodResp_Doc As String = ""
            Dim CodTran_Doc As String = Maestro_Transporte.CodTran
            Dim CodChof_Doc As String = Maestro_Chofer.CodChof
            Dim StatusDesp_Doc As String = Status_F
            Dim FechaT_Doc As String = "GETDATE()"
            Dim FechaD_Doc As String = FechaD
            Dim Coment_Doc As String = ComentIdDesp

            For Each Fila As DataGridViewRow In DataGridView.Rows
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Fila.Index + 1

                Dim TipoFac_F As String = Fila.Cells("TipoFac").Value
                Dim NumeroF_F As String = Fila.Cells("NumeroF").Value
                ' Single quotes in free text become spaces, because these values are spliced
                ' between quotes; an apostrophe would otherwise close the literal early.
                Dim Descrip_F As String = Replace(Fila.Cells("Descrip").Value, "'", " ")
                Dim NroLineaF_F As String = Fila.Cells("NroLineaF").Value
                Dim CodOper_F As String = Fila.Cells("CodOper").Value
                Dim CodUsua_F As String = Fila.Cells("CodUsua").Value
                Dim CodResp_F As String = Fila.Cells("CodResp").Value
                Dim CodVend_F As String = Fila.Cells("CodVend").Value
                Dim CodClie_F As String = Fila.Cells("CodClie").Value
                Dim Direc1_F As String = Replace(Fila.Cells("Direc1").Value, "'", " ")
                Dim Direc2_F As String = Replace(Fila.Cells("Direc2").Value, "'", " ")
                Dim Telef_F As String = Fila.Cells("Telef").Value
                ' Decimal commas become points for the SQL literals, as in InsertarHistorico.
                Dim TPeso_F As String = Replace(Fila.Cells("TPeso").Value, ",", ".")
                Dim TMtoTotal_F As String = Replace(Fila.Cells("TMtoTotal").Value, ",", ".")
                Dim TMtoTax_F As String = Replace(Fila.Cells("TMtoTax").Value, ",", ".")
                Dim TFletes_F As String = Replace(Fila.Cells("TFletes").Value, ",", ".")
                Dim TGravable_F As String = Replace(Fila.Cells("TGravable").Value, ",", ".")
                Dim TExento_F As String = Replace(Fila.Cells("TExento").Value, ",", ".")
                Dim TDescto_F As String = Replace(Fila.Cells("TDescto").Value, ",", ".")
                Dim TContado_F As String = Replace(Fila.Cells("TContado").Value, ",", ".")
                Dim TCredito_F As String = Replace(Fila.Cells("TCredito").Value, ",", ".")
                Dim TotalPrd_F As String = Replace(Fila.Cells("TotalPrd").Value, ",", ".")
                Dim TotalSrv_F As String = Replace(Fila.Cells("TotalSrv").Value, ",", ".")
                Dim FechaT_F As String = "GETDATE()"
                Dim FechaF_F As String = Format(Fila.Cells("FechaF").Value, "yyyyMMdd")

                ' @NroIDDESP, @TipoDoc and @NumeroD are T-SQL variables set inside the batch, not
                ' command parameters. This ties every invoice row to the header inserted just
                ' before it. The tuple order must match the TALNORIODespaFac column list in
                ' CONSULTA.
                SQPUNTERO = "    					            (@NroIDDESP,@TipoDoc,@NumeroD,'" & TipoFac_F & "','" & NumeroF_F & "','" & Descrip_F & "'," & NroLineaF_F & ",
					            '" & CodOper_F & "','" & CodUsua_F & "','" & CodResp_F & "','" & CodVend_F & "','" & CodClie_F & "','" & Direc1_F & "','" & Direc2_F & "','" & Telef_F & "','" & StatusDesp_Doc & "',
                                " & TPeso_F & "," & TMtoTotal_F & "," & TMtoTax_F & "," & TFletes_F & "," & TGravable_F & "," & TExento_F & "," & TDescto_F & "," & TContado_F & "," & TCredito_F & "," & TotalPrd_F & "," & TotalSrv_F & ",
                                " & FechaT_F & ",'" & FechaD_Doc & "','" & FechaF_F & "'),"
                ' Every invoice on the route gets the route's status in SAFACT. These updates run
                ' after the invoice insert within the same transaction.
                SQPUNTERO_DESPA = "UPDATE SAFACT SET StatusDesp='" & StatusDesp_Doc & "' WHERE NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' SET @NUMERRORS=@NUMERRORS+@@ERROR;"

                SQLDETALLE &= vbNewLine & SQPUNTERO
                SQLDETALLE_DESPA &= vbNewLine & SQPUNTERO_DESPA

                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                porcentaje = 100 / Indice * (Fila.Index + 1)
                Label1.Text = Fila.Cells("Descrip").Value & " CARGADO..."
                Label2.Text = porcentaje & "%  Completado"
                ItemsCargados += 1
                If Fila.Index = Indice Then
                    Exit For
                End If
            Next
            Label3.Refresh()
            Label3.Text = ItemsCargados & " Facturas registradas"
            Label3.Refresh()

            ' Removing the final comma makes the tuples one multi-row VALUES list; the status
            ' updates have no separator to strip.
            SQLDETALLE = Trim(SQLDETALLE).TrimEnd(",")
            SQLDETALLE_DESPA = Trim(SQLDETALLE_DESPA)

            ' The route number is drawn from SP_DMX_PROXCORREL before the existence check. If a
            ' header with that TipoDoc and number already exists, nothing is written and
            ' @NUMERRORS becomes 1004, which is shown below as an existing route. Otherwise the
            ' header totals are summed from the route's invoice rows; for example, invoices of 100
            ' and 50 give TMtoTotal 150. ISNULL keeps the totals at 0 when nothing matches.
            Dim CONSULTA As String = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTA
SET DATEFORMAT YMD;
DECLARE 
 @NUMERRORS   INT,          
 @NroIDDESP INT,
 @NroIDDESPFAC INT,
 @NroIDDESPFACITEM INT,
 @NumeroD VARCHAR(20),
 @TipoDoc VARCHAR(2);
SET @TipoDoc='" & TipoDoc_F & "';
SET @NUMERRORS=0;
    EXEC SP_DMX_PROXCORREL '00000','PrxDespacho',@NumeroD OUTPUT;
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
------------------------------------------------------------------------------------------------------------------------------------
    IF NOT EXISTS(SELECT TOP 1 * FROM TALNORIODespa WITH (NOLOCK) WHERE (TipoDoc=@TipoDoc) AND (NumeroD=@NumeroD))
    BEGIN
        INSERT INTO TALNORIODespa (TipoDoc,NumeroD,Descrip,CodZona,CodEsta,CodOper,CodUsua,CodResp,CodTran,CodChof,StatusDesp,FechaT,FechaD,Coment)
    			  VALUES (@TipoDoc,@NumeroD,'" & Descrip_Doc & "','" & CodZona_Doc & "','" & CodEsta_Doc & "','" & CodOper_Doc & "','" & CodUsua_Doc & "','" & CodResp_Doc & "','" & CodTran_Doc & "','" & CodChof_Doc & "','" & StatusDesp_Doc & "'," & FechaT_Doc & ",'" & FechaD_Doc & "',@ComentDesp);
    					      SET @NUMERRORS=@NUMERRORS+@@ERROR;
                              SET @NroIDDESP=SCOPE_IDENTITY()
------------------------------------------------------------------------------------------------------------------------------------
        INSERT INTO TALNORIODespaFac (IdDesp,TipoDoc,NumeroD,TipoFac,NumeroF,Descrip,NroLineaF,
                                 CodOper,CodUsua,CodResp,CodVend,CodClie,Direc1,Direc2,Telef,StatusDesp,
                                 TPeso,TMtoTotal,TMtoTax,TFletes,TGravable,TExento,TDescto,TContado,TCredito,TotalPrd,TotalSrv,
                                 FechaT,FechaD,FechaF) VALUES " & SQLDETALLE & "
                                 SET @NUMERRORS=@NUMERRORS+@@ERROR;
------------------------------------------------------------------------------------------------------------------------------------" & SQLDETALLE_DESPA & "
------------------------------------------------------------------------------------------------------------------------------------
         UPDATE TALNORIODespa SET 
          TMtoTotal= (SELECT ISNULL(SUM(TMtoTotal),0) FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TMtoTax=   (SELECT ISNULL(SUM(TMtoTax),0)   FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TFletes=   (SELECT ISNULL(SUM(TFletes),0)   FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TGravable= (SELECT ISNULL(SUM(TGravable),0) FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TExento=   (SELECT ISNULL(SUM(TExento),0)   FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TDescto=   (SELECT ISNULL(SUM(TDescto),0)   FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TContado=  (SELECT ISNULL(SUM(TContado),0)  FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TCredito=  (SELECT ISNULL(SUM(TCredito),0)  FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TotalPrd=  (SELECT ISNULL(SUM(TotalPrd),0)  FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TotalSrv=  (SELECT ISNULL(SUM(TotalSrv),0)  FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc),
          TPeso=     (SELECT ISNULL(SUM(TPeso),0)     FROM TALNORIODespaFac WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc)
        WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc;
        SET @NUMERRORS=@NUMERRORS+@@ERROR;
------------------------------------------------------------------------------------------------------------------------------------
DECLARE @NumeroF VARCHAR(20),@TipoFac VARCHAR(2),@CodItem VARCHAR(20),@NroLinea INT,@NroLineaC INT
DECLARE Cur_Sor CURSOR FOR
		SELECT A.NumeroD,A.TipoFac,A.CodItem,A.NroLinea,A.NroLineaC FROM SAITEMFAC A WITH (NOLOCK)
        LEFT JOIN TALNORIODespaFAC D ON D.NumeroF=A.NumeroD AND D.TipoFac=A.TipoFac
		WHERE D.TipoDoc=@TipoDoc AND D.NumeroD=@NumeroD AND A.NroLineaC=0 AND A.Cantidad>A.CantEnt " & SqlFil1 & " 
        ORDER BY D.NroLineaF,A.NroLinea,A.NroLineaC
OPEN Cur_Sor 
FETCH NEXT FROM Cur_Sor INTO @NumeroF,@TipoFac,@CodItem,@NroLinea,@NroLineaC
WHILE @@fetch_status = 0 
BEGIN
	IF NOT EXISTS(SELECT * FROM TALNORIODespaFacItem WITH (NOLOCK) WHERE NumeroD=@NumeroD AND TipoDoc=@TipoDoc AND NumeroF=@NumeroF AND TipoFac=@TipoFac AND CodItem=@CodItem AND NroLinea=@NroLinea AND NroLineaC=@NroLineaC)
		BEGIN
			INSERT INTO TALNORIODespaFacItem (IdDesp,IdDespFac,TipoDoc,NumeroD,
										 TipoFac,NumeroF,CodItem,NroLinea,NroLineaC,NroLineaF,
										 CantFac,CantEnt,Saldo,
										 CodUsua,CodResp,StatusDesp,TPeso,TotalItem,TMtoTax,TPrecio,FechaT,FechaD,FechaF) 
			SELECT 
			D.IdDesp,D.IdDespFac,D.TipoDoc,D.NumeroD,
			A.TipoFac,A.NumeroD,A.CodItem,A.NroLinea,A.NroLineaC,D.NroLineaF,
			A.Cantidad,A.CantEnt,A.Cantidad-A.CantEnt Saldo,
			D.CodUsua,A.CodResp,D.StatusDesp,
			ISNULL(CAST(CASE 
				WHEN A.EsServ=0 AND A.EsPesa=1 THEN A.Cantidad
				WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=0 THEN B.Peso*A.Cantidad
				WHEN A.EsServ=0 AND A.EsPesa=0 AND A.EsUnid=1 THEN (B.Peso/IIF(ISNULL(B.CantEmpaq,0)=0,1,B.CantEmpaq))*A.Cantidad
				ELSE 0 END AS DECIMAL(18,4)),0) TPeso,
			A.TotalItem,A.MtoTax,A.Precio,
			GETDATE() FechaT,D.FechaD,A.FechaE FechaF
			FROM SAITEMFAC A WITH (NOLOCK)
			LEFT JOIN SAPROD B ON B.CodProd=A.CodItem AND A.EsServ=0
			LEFT JOIN SASERV C ON C.CodServ=A.CodItem AND A.EsServ=1 
			LEFT JOIN TALNORIODespaFAC D ON D.NumeroF=A.NumeroD AND D.TipoFac=A.TipoFac
			WHERE  
			D.NumeroD=@NumeroD AND D.TipoDoc=@TipoDoc AND A.NumeroD=@NumeroF AND A.TipoFac=@TipoFac AND A.CodItem=@CodItem AND A.NroLinea=@NroLinea AND A.NroLineaC=@NroLineaC
		END;
FETCH NEXT FROM Cur_Sor INTO @NumeroF,@TipoFac,@CodItem,@NroLinea,@NroLineaC
END;
CLOSE Cur_Sor 
DEALLOCATE Cur_Sor
------------------------------------------------------------------------------------------------------------------------------------
END
    ELSE
      SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTA;
ELSE
    COMMIT TRANSACTION VENTA;
SELECT @NUMERRORS AS ERROR, ISNULL(@NumeroD,'') AS NUMEROD, ISNULL(@NroIDDESP, 0) AS NroIDDESP;"

            Label3.Refresh()
            Label3.Text = "Guardando Información espere un momento por favor..."
            Label3.Refresh()

            ' Inside CONSULTA, a cursor visits lines of this route's invoices that have
            ' NroLineaC=0 and Cantidad above CantEnt, and inserts each one not already in
            ' TALNORIODespaFacItem. The WHERE on D's columns drops unmatched rows despite the LEFT
            ' JOIN. Weight is Cantidad when EsPesa=1, Peso*Cantidad when EsUnid=0, and
            ' Peso/CantEmpaq*Cantidad when EsUnid=1, with a CantEmpaq of 0 or null read as 1. For
            ' example, Peso 10, CantEmpaq 4 and Cantidad 6 gives 15. Services weigh 0.
            Dim TRANS As New SqlClient.SqlCommand(CONSULTA, cnn)
            TRANS.Parameters.AddWithValue("@ComentDesp", If(Coment_Doc, ""))
            Dim timeout As Integer = 1800
            With TRANS
                .CommandType = CommandType.Text
                .CommandTimeout = timeout
            End With

            ' The single result row carries the error count, the new route number and the header
            ' id. If no row is read, ERROR1 stays 0.
            Dim DRA As SqlClient.SqlDataReader = TRANS.ExecuteReader

            If DRA.Read Then
                ERROR1 = DRA("ERROR").ToString
                ControlZ.NumeroD = DRA("NUMEROD").ToString
                PreciosUnit.NroUnico = DRA("NroIDDESP").ToString
            End If

            ' 1004 is the batch's own marker for an existing route number. Any other positive
            ' count means a rolled-back failure. Only 0 leads to e-mail, preview and printing for
            ' the new number.
            If ERROR1 = 1004 Then
                MsgBox("Ya existe una ruta con este Nro. " & ControlZ.NumeroD)

            ElseIf ERROR1 > 0 And ERROR1 <> 1004 Then

                MsgBox("Error insertando registros revise e intente nuevamente")

            ElseIf ERROR1 = 0 Then
                Label3.Refresh()
                EnviarCorreo_Despacho("Guia de carga", ControlZ.NumeroD, TipoDoc_F, Label3)
                Label3.Refresh()
                Ver_Report_Pantalla_Despacho("Guia de carga", ControlZ.NumeroD, TipoDoc_F, Label3)
                Label3.Refresh()
                ImprimirReporteDespacho("Guia de carga", NombreImp, CantCopia, ControlZ.NumeroD, TipoDoc_F, Label3)
                Label3.Refresh()
                Label3.Text = "Información guardada con exito"
            End If
            Label3.Refresh()
            Label3.Refresh()
            Boton1.Visible = True
            Boton1.Focus()
            Return NombreTabla
        Catch ex As Exception
            ' The exception path returns Error with a trailing space, shows the message, and shows
            ' Boton2 in place of Boton1.
            NombreTabla = "Error "
            MessageBox.Show(NombreTabla & ControlChars.NewLine & ex.Message, "Error al enviar registros", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Boton1.Visible = False
            Boton2.Visible = True
            Boton1.Focus()
            Label3.Text = "A ocurrido un error por favor presione aceptar para continuar"
            Return NombreTabla
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()

        End Try
    End Function
    ''' <summary>
    ''' When VerPantalla is 1, opens the named report on screen for one document. It passes the
    ''' detail and consolidated switches read from MostrarTalnorioConfig. An exception is reported
    ''' only in the label.
    ''' </summary>
    Public Sub Ver_Report_Pantalla_Despacho(ByVal NombreReporte_doc As String, ByVal NroD_Doc As String, ByVal TipoDoc_Doc As String, ByVal Label As Label)
        If VerPantalla = 1 Then
            Try
                Dim ConsolDet As Boolean = False
                Dim ConsolCon As Boolean = False
                Dim Consolidado As DataTable = MostrarTalnorioConfig()
                If Consolidado.Rows.Count > 0 Then
                    ' Each switch is True only when the first config row holds 1; with no config
                    ' row both stay False.
                    If Consolidado.Rows(0)("ReportDet").ToString = "1" Then ConsolDet = True Else ConsolDet = False
                    If Consolidado.Rows(0)("ReportCon").ToString = "1" Then ConsolCon = True Else ConsolCon = False
                End If
                Label.Refresh()
                Label.Text = "Abriendo reporte..."
                ' ImprimirRPT receives parallel comma-separated lists of parameter names, values
                ' and operators, so the four entries must stay in the same order in each list. The
                ' Booleans are written as the text True or False between quotes.
                ImprimirRPT("0", NombreReporte_doc, "Pantalla", "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD", "'" & ConsolDet & "','" & ConsolCon & "','" & TipoDoc_Doc & "','" & NroD_Doc & "'", "=,=,=,=", "Screen")
                Label.Refresh()
                Label.Text = "Reporte Cerrado..."
                ' Reset after a successful preview, so later saves show none until VerPantalla is
                ' set to 1 again. After an exception the flag keeps its value.
                VerPantalla = 0
            Catch ex As Exception
                Label.Refresh()
                Label.Text = "Error al abrir reporte..."
            End Try
        End If
    End Sub
    ''' <summary>
    ''' When EnvEmail is 1, exports the named report for one document to a PDF in RutReportEmail and
    ''' opens ReportesEmail modally. MultiCorreo is filled first from the Email field of the client
    ''' in the module's CodClie. There is no Try here, so an exception reaches the calling save
    ''' routine's Catch after its transaction has already committed.
    ''' </summary>
    Public Sub EnviarCorreo_Despacho(ByRef NombReport_Doc As String, ByVal NroD_Doc As String, ByVal TipoDoc_Doc As String, ByVal Label As Label)
        If EnvEmail = 1 Then
            Dim ConsolDet As Boolean = False
            Dim ConsolCon As Boolean = False
            Dim Consolidado As DataTable = MostrarTalnorioConfig()
            If Consolidado.Rows.Count > 0 Then
                If Consolidado.Rows(0)("ReportDet").ToString = "1" Then ConsolDet = True Else ConsolDet = False
                If Consolidado.Rows(0)("ReportCon").ToString = "1" Then ConsolCon = True Else ConsolCon = False
            End If
            MultiCorreo = VerCampoCliente(CodClie, "Email")
            Label.Refresh()
            Label.Text = "Creando reporte..."
            Label.Refresh()
            ' CreateDirectory does nothing when the folder exists. Every PDF already in the folder
            ' is then deleted, so it holds only the report made now.
            My.Computer.FileSystem.CreateDirectory(RutReportEmail)
            Dim archivos() As String = Directory.GetFiles(RutReportEmail, "*.pdf")
            For Each archivo As String In archivos
                IO.File.Delete(archivo)
            Next
            ' The path is built by plain concatenation, so RutReportEmail must end with a path
            ' separator. For report Guia de carga and number 00012, the file is named Guia de
            ' carga Nro 00012.pdf.
            RutaPrimerDoc = RutReportEmail & NombReport_Doc & " Nro " & NroD_Doc & ".pdf"
            ImprimirRPT("0", NombReport_Doc, RutaPrimerDoc, "1", ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD", "'" & ConsolDet & "','" & ConsolCon & "','" & TipoDoc_Doc & "','" & NroD_Doc & "'", "=,=,=,=", "PDF")
            Label.Refresh()
            Label.Text = "Reporte creado..."
            Label.Refresh()
            ' ShowDialog blocks until the e-mail form closes, and Close is then called on the same
            ' form instance.
            ReportesEmail.ShowDialog()
            ReportesEmail.Close()
            Label.Refresh()
            Label.Text = "Correos procesados..."
        End If
    End Sub
    ''' <summary>
    ''' Prints the named report only when a copy count above zero and a printer name are both given.
    ''' It uses the same config switches as the other report helpers.
    ''' </summary>
    Public Sub ImprimirReporteDespacho(ByVal NombreReporte_doc As String, ByVal NombreImpresora_Doc As String, ByVal CantCopias_Doc As Integer, ByVal NumeroD_Doc As String, ByVal TipoDoc_Doc As String, ByVal Label As Label)
        If CantCopias_Doc > 0 And NombreImpresora_Doc <> "" Then
            Dim ConsolDet As Boolean = False
            Dim ConsolCon As Boolean = False
            Dim Consolidado As DataTable = MostrarTalnorioConfig()
            If Consolidado.Rows.Count > 0 Then
                If Consolidado.Rows(0)("ReportDet").ToString = "1" Then ConsolDet = True Else ConsolDet = False
                If Consolidado.Rows(0)("ReportCon").ToString = "1" Then ConsolCon = True Else ConsolCon = False
            End If
            Try
                Label.Refresh()
                Label.Text = "Imprimiendo reporte..."
                ImprimirRPT("0", NombreReporte_doc, NombreImpresora_Doc, CantCopias_Doc, ":SiDetalle,:SiConsolidado,TipoDoc,NumeroD", "'" & ConsolDet & "','" & ConsolCon & "','" & TipoDoc_Doc & "','" & NumeroD_Doc & "'", "=,=,=,=", "Printer")
                Label.Refresh()
                Label.Text = "Reporte enviado a impresora..."
                ' Clearing the shared CantCopia and NombreImp means later saves print nothing
                ' until these are set again. After a print failure they keep their values.
                CantCopia = 0
                NombreImp = ""
            Catch ex As Exception
                Label.Refresh()
                Label.Text = "Error al imprimir reporte..."
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates a new document of TipoDoc_F, described as Entrega de productos, and records
    ''' deliveries against it in one batch. Every row of DataGridViewF becomes a TALNORIODespaFac
    ''' row. Each DataGridViewI row with Cant above zero becomes a route line plus a log row and
    ''' updates its SAITEMFAC line. Each invoice's status is then recomputed. Returns True only when
    ''' the batch reports zero errors; a rollback or an exception leaves the Boolean default False.
    ''' </summary>
    Public Function InsertarDespachoFac(ByRef Estatus_F As String, ByVal TipoDoc_F As String, ByVal DataGridViewI As DataGridView, ByVal DataGridViewF As DataGridView, ByVal Panel As Panel, ByVal ProgresBar As ProgressBar, ByVal Label1 As Label, ByVal Label2 As Label, ByVal Label3 As Label, ByVal Boton1 As Button, ByVal Boton2 As Button) As Boolean
        Panel.Visible = True
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label3.Visible = True
        Panel.Refresh()
        Label1.Refresh()
        Label2.Refresh()
        Label3.Refresh()
        ProgresBar.Refresh()
        Dim Indice As Integer = DataGridViewF.RowCount
        Dim Indice2 As Integer = DataGridViewI.RowCount
        Dim CantItemF As Integer = 0
        Dim CantItemI As Integer = 0
        Dim porcentaje As Integer = 0
        ProgresBar.Minimum = 0
        Label1.Refresh()
        Label1.Text = "Cargando Productos con movimientos..."
        Dim ERROR1 As Integer = 0
        Dim SQLDESPAFAC As String = ""
        Dim SQLDESPAFACITEM As String = ""
        Dim SQLESTATUSFAC As String = ""
        Dim SQLCONSULTA As String = ""

        Dim TipoDoc_Doc As String = TipoDoc_F
        Dim Descrip_Doc As String = "Entrega de productos"
        Dim CodZona_Doc As String = Maestro_Zonas.CodZona
        Dim CodEsta_Doc As String = Estacion
        Dim CodOper_Doc As String = CodOper
        Dim CodUsua_Doc As String = My.Settings.CodUsua
        Dim CodResp_Doc As String = My.Settings.CodUsua
        Dim CodTran_Doc As String = Maestro_Transporte.CodTran
        Dim CodChof_Doc As String = Maestro_Chofer.CodChof
        Dim StatusDesp_Doc As String = Estatus_F
        Dim Coment_Doc As String = ComentIdDesp
        Dim FechaD_Doc As String = FechaD
        ProgresBar.Maximum = Indice
        Dim SQPUNTERO As String
        Dim SQPUNTERO3 As String
        Dim Parametros As New System.Collections.Generic.List(Of SqlParameter)
        For Each Fila As DataGridViewRow In DataGridViewF.Rows
            Panel.Refresh()
            Label1.Refresh()
            Label2.Refresh()
            ProgresBar.Refresh()
            ProgresBar.Value = Fila.Index + 1

            Dim TipoFac_F As String = Fila.Cells("TipoFac").FormattedValue
            ' The invoice number is read from the grid's NumeroD column and stored as NumeroF. The
            ' item pass reads NumeroF instead, and the two must match for a line to find its
            ' invoice row.
            Dim NumeroF_F As String = Fila.Cells("NumeroD").FormattedValue
            Dim Descrip_F As String = Replace(Fila.Cells("Descrip").FormattedValue, "'", " ")
            Dim CodOper_F As String = Fila.Cells("CodOper").FormattedValue
            Dim CodUsua_F As String = Fila.Cells("CodUsua").FormattedValue
            Dim CodVend_F As String = Fila.Cells("CodVend").FormattedValue
            Dim CodClie_F As String = Fila.Cells("CodClie").FormattedValue
            Dim Direc1_F As String = Replace(Fila.Cells("Direc1").FormattedValue, "'", " ")
            Dim Direc2_F As String = Replace(Fila.Cells("Direc2").FormattedValue, "'", " ")
            Dim Telef_F As String = Fila.Cells("Telef").FormattedValue
            Dim TPesoD_F As String = Replace(Fila.Cells("Peso").Value, ",", ".")
            Dim MtoT_F As String = Replace(Fila.Cells("MtoTotal").Value, ",", ".")
            Dim MtoTax_F As String = Replace(Fila.Cells("MtoTax").Value, ",", ".")
            Dim Fletes_F As String = Replace(Fila.Cells("Fletes").Value, ",", ".")
            Dim TGravable_F As String = Replace(Fila.Cells("TGravable").Value, ",", ".")
            Dim TExento_F As String = Replace(Fila.Cells("TExento").Value, ",", ".")
            Dim TDescto_F As String = Replace(Fila.Cells("TDescto").Value, ",", ".")
            Dim Contado_F As String = Replace(Fila.Cells("Contado").Value, ",", ".")
            Dim Credito_F As String = Replace(Fila.Cells("Credito").Value, ",", ".")
            Dim TotalPrd_F As String = Replace(Fila.Cells("TotalPrd").Value, ",", ".")
            Dim TotalSrv_F As String = Replace(Fila.Cells("TotalSrv").Value, ",", ".")
            Dim Coment_F As String = Fila.Cells("Coment").FormattedValue
            ' The grid's FechaE is written to FechaF. FechaE itself takes the document date
            ' FechaD_Doc, which is also passed to SP_ADM_ACT_FECHAV_VENTAS_TALNORIO.
            Dim FechaE_F As String = Format(Fila.Cells("FechaE").Value, "yyyyMMdd")
            ' @NroIdDesp, @TipoDoc and @NumeroD are batch variables set in SQLCONSULTA before this
            ' fragment runs. The @NroIdDespFac captured here is overwritten by the later lookups,
            ' which find each invoice row again by type and number.
            SQPUNTERO = "---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------        
  INSERT INTO TALNORIODespaFac (IdDesp,TipoDoc,NumeroD,TipoFac,NumeroF,Descrip,
                           CodOper,CodUsua,CodResp,CodVend,CodClie,Direc1,Direc2,Telef,
                           TPeso,TMtoTotal,TMtoTax,TFletes,TGravable,TExento,TDescto,TContado,TCredito,TotalPrd,TotalSrv,
                           FechaT,FechaD,FechaF,FechaE,Coment) VALUES 
                           (@NroIdDesp,@TipoDoc,@NumeroD,'" & TipoFac_F & "','" & NumeroF_F & "','" & Descrip_F & "',
    					   '" & CodOper_F & "','" & CodUsua_F & "','" & CodResp_Doc & "','" & CodVend_F & "','" & CodClie_F & "','" & Direc1_F & "','" & Direc2_F & "','" & Telef_F & "',
                           " & TPesoD_F & "," & MtoT_F & "," & MtoTax_F & "," & Fletes_F & "," & TGravable_F & "," & TExento_F & "," & TDescto_F & "," & Contado_F & "," & Credito_F & "," & TotalPrd_F & "," & TotalSrv_F & ",
                           GETDATE(),'" & FechaD_Doc & "','" & FechaE_F & "','" & FechaD_Doc & "',@ComentF" & Fila.Index & ")
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           SET @NroIdDespFac=SCOPE_IDENTITY()
                           EXEC SP_ADM_ACT_FECHAV_VENTAS_TALNORIO '" & NumeroF_F & "','" & TipoFac_F & "','" & FechaD_Doc & "'
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;"
            SQLDESPAFAC &= vbNewLine & SQPUNTERO
            Parametros.Add(New SqlParameter("@ComentF" & Fila.Index, If(Coment_F, "")))

            ' The status block finds the invoice row in the new route by type and number, passed
            ' as parameters. It then applies the same rule as InsertarHistorico: if all counted
            ' top-level lines are complete, SAFACT and the route invoice get ET; otherwise they
            ' get EP.
            SQPUNTERO3 = "---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    SET @NroIdDespFac=(SELECT TOP 1 IdDespFac FROM TALNORIODespaFac WHERE IdDesp=@NroIdDesp AND TipoFac=@TipoFacF" & Fila.Index & " AND NumeroF=@NumeroFF" & Fila.Index & ")
    IF @EsServConf=1
        BEGIN
            SET @CANT1=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE NroLineaC=0 AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND EntrCompleta=1)
            SET @CANT2=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE NroLineaC=0 AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "')
        END
    ELSE
        BEGIN
            SET @CANT1=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE EsServ=0 AND NroLineaC=0 AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "' AND EntrCompleta=1)
            SET @CANT2=(SELECT COUNT(CodItem) FROM SAITEMFAC WITH (NOLOCK) WHERE EsServ=0 AND NroLineaC=0 AND NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "')
        END;
                           IF @CANT1=@CANT2
                               BEGIN
                                    UPDATE SAFACT SET StatusDesp='ET' WHERE NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "'
                                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                    UPDATE TALNORIODespaFac SET StatusDesp='ET' WHERE IdDespFac=@NroIdDespFac
                                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                               END
                           ELSE
                               BEGIN
                                    UPDATE SAFACT SET StatusDesp='EP' WHERE NumeroD='" & NumeroF_F & "' AND TipoFac='" & TipoFac_F & "'
                                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                    UPDATE TALNORIODespaFac SET StatusDesp='EP' WHERE IdDespFac=@NroIdDespFac
                                    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                               END"
            ' SQLESTATUSFAC is placed after every line fragment in the batch, so the counts see
            ' the EntrCompleta values those fragments have just written.
            SQLESTATUSFAC &= vbNewLine & SQPUNTERO3
            Parametros.Add(New SqlParameter("@TipoFacF" & Fila.Index, TipoFac_F))
            Parametros.Add(New SqlParameter("@NumeroFF" & Fila.Index, NumeroF_F))

            Panel.Refresh()
            Label1.Refresh()
            Label2.Refresh()
            porcentaje = 100 / Indice * (Fila.Index + 1)
            Label1.Text = Fila.Cells("Descrip").Value & " CARGADO"
            Label2.Text = porcentaje & "%  Completado"
        Next
        Label3.Refresh()
        Label3.Text = Indice & " Facturas Cargadas"
        ProgresBar.Maximum = Indice2
        For Each Fila As DataGridViewRow In DataGridViewI.Rows
            ' Only lines with a positive Cant are recorded. Cant becomes CantEnt on the route line
            ' and on the log row, while the SAITEMFAC line receives the grid's CantEnt as it
            ' stands.
            If Fila.Cells("Cant").Value > 0 Then
                Panel.Refresh()
                Label1.Refresh()
                Label2.Refresh()
                ProgresBar.Refresh()
                ProgresBar.Value = Fila.Index + 1
                Dim NTipoFac_F As String = Fila.Cells("TipoFac").FormattedValue
                Dim NNumeroF_F As String = Fila.Cells("NumeroF").FormattedValue
                Dim CodItem_F_I As String = Fila.Cells("CodItem").FormattedValue
                Dim Descrip_F As String = Fila.Cells("Descrip").FormattedValue
                Dim NroLinea_F As String = Fila.Cells("NroLinea").FormattedValue
                Dim NroLineaC_F As String = Fila.Cells("NroLineaC").FormattedValue
                Dim Unidad_F As String = Fila.Cells("Unidad").FormattedValue
                Dim Cantidad_F As String = Replace(Fila.Cells("Cantidad").Value, ",", ".")
                Dim CantEnt_F As String = Replace(Fila.Cells("CantEnt").Value, ",", ".")
                Dim Cant_F As String = Replace(Fila.Cells("Cant").Value, ",", ".")
                Dim Saldo_F As String = Replace(Fila.Cells("Saldo").Value, ",", ".")
                Dim CodU_F As String = Fila.Cells("CodUsua").FormattedValue
                Dim EsUni_F As String = Fila.Cells("EsUnid").FormattedValue
                Dim DesLote_F As String = Fila.Cells("DEsLote").FormattedValue
                Dim DesSeri_F As String = Fila.Cells("DEsSeri").FormattedValue
                Dim DesComp_F As String = Fila.Cells("DEsComp").FormattedValue
                Dim TPeso As String = Replace(Fila.Cells("TPeso").Value, ",", ".")
                Dim TotalItem As String = Replace(Fila.Cells("TotalItem").Value, ",", ".")
                Dim MtoTax_F_I As String = Replace(Fila.Cells("MtoTax").Value, ",", ".")
                Dim Precio_F As String = Replace(Fila.Cells("Precio").Value, ",", ".")
                Dim FechaE_F_I As String = Format(Fila.Cells("FechaE").Value, "yyyyMMdd")
                Dim Coment_F As String = Fila.Cells("Coment").FormattedValue
                Dim CodClie_F As String = Fila.Cells("CodClie").FormattedValue

                ' Each line looks up its invoice row by TipoFac and NumeroF, inserts the route
                ' line, and keeps that line's id for the log row. The log row also gets the shared
                ' Maestro_Chofer and Maestro_Transporte codes and the line's CodClie. The
                ' SAITEMFAC line then gets EntrCompleta 1 when Cantidad equals CantEnt, else 0,
                ' and the route line is marked ET or EP from that flag. A single @@ERROR check
                ' follows the IF…ELSE.
                SQPUNTERO = "---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    SET @NroIdDespFac=(SELECT TOP 1 IdDespFac FROM TALNORIODespaFac WHERE IdDesp=@NroIdDesp AND TipoFac=@TipoFacI" & Fila.Index & " AND NumeroF=@NumeroFI" & Fila.Index & ")
    INSERT INTO TALNORIODespaFacItem (IdDesp,IdDespFac,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,NroLinea,NroLineaC,CantFac,CantEnt,Saldo,CodUsua,CodResp,StatusDesp,
                                 TPeso,TotalItem,TMtoTax,TPrecio,FechaT,FechaD,FechaF,Coment) 
                         VALUES (@NroIdDesp,@NroIdDespFac,'" & TipoDoc_F & "',@NumeroD,
                                 '" & NTipoFac_F & "','" & NNumeroF_F & "','" & CodItem_F_I & "'," & NroLinea_F & "," & NroLineaC_F & ",
                                 " & Cantidad_F & "," & Cant_F & "," & Saldo_F & ",'" & CodU_F & "','" & CodUsua_Doc & "','" & Estatus_F & "',
                                 " & TPeso & "," & TotalItem & "," & MtoTax_F_I & "," & Precio_F & ",GETDATE(),'" & FechaD_Doc & "','" & FechaE_F_I & "',@ComentI" & Fila.Index & ")
                                 SET @NUMERRORS=@NUMERRORS+@@ERROR;
                                 SET @NroIdDespFacItem=SCOPE_IDENTITY()
---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    INSERT INTO TALNORIODespaHist(IdDesp,IdDespFac,IdDespFacItem,TipoDoc,NumeroD,TipoFac,NumeroF,CodItem,Descrip,NroLinea,NroLineaC,
					     Unidad,CantFac,CantEnt,Saldo,CodUsua,CodResp,EsUnid,DEsLote,DEsSeri,DEsComp,TPeso,FechaT,FechaD,FechaE,FechaF,
                             CodChof,CodClie,CodTran) 
                     VALUES  (@NroIdDesp,@NroIdDespFac,@NroIdDespFacItem,'" & TipoDoc_F & "',@NumeroD,'" & NTipoFac_F & "','" & NNumeroF_F & "','" & CodItem_F_I & "',@DescripI" & Fila.Index & "," & NroLinea_F & "," & NroLineaC_F & ",
                            '" & Unidad_F & "'," & Cantidad_F & "," & Cant_F & "," & Saldo_F & ",'" & CodU_F & "','" & CodUsua_Doc & "'," & EsUni_F & "," & DesLote_F & "," & DesSeri_F & "," & DesComp_F & "," & TPeso & ",GETDATE(),'" & FechaD_Doc & "','" & FechaD_Doc & "','" & FechaE_F_I & "',
                            '" & Maestro_Chofer.CodChof & "','" & CodClie_F & "','" & Maestro_Transporte.CodTran & "')
                             SET @NUMERRORS=@NUMERRORS+@@ERROR;
                             SET @NroIdDespHist=SCOPE_IDENTITY()
                             SET @NUMERRORS=@NUMERRORS+@@ERROR;   
---------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------                                 
    UPDATE SAITEMFAC SET CantEnt=" & CantEnt_F & " WHERE NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
    UPDATE SAITEMFAC SET EntrCompleta=1 WHERE Cantidad=CantEnt AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
    UPDATE SAITEMFAC SET EntrCompleta=0 WHERE Cantidad<>CantEnt AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & "
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
                           IF (SELECT TOP 1 EntrCompleta FROM SAITEMFAC WITH (NOLOCK) WHERE Cantidad=CantEnt AND NumeroD='" & NNumeroF_F & "' AND TipoFac='" & NTipoFac_F & "' AND NroLinea=" & NroLinea_F & " AND NroLineaC=" & NroLineaC_F & ")=1
                                UPDATE TALNORIODespaFacItem SET StatusDesp='ET' WHERE IdDespFacItem=@NroIdDespFacItem
                           ELSE
                                UPDATE TALNORIODespaFacItem SET StatusDesp='EP' WHERE IdDespFacItem=@NroIdDespFacItem
                           SET @NUMERRORS=@NUMERRORS+@@ERROR;"
                SQLDESPAFACITEM &= vbNewLine & SQPUNTERO
                ' Four parameters are added per line; TipoFacI and NumeroFI feed the invoice
                ' lookup at the top of the fragment.
                Parametros.Add(New SqlParameter("@ComentI" & Fila.Index, If(Coment_F, "")))
                Parametros.Add(New SqlParameter("@DescripI" & Fila.Index, If(Descrip_F, "")))
                Parametros.Add(New SqlParameter("@TipoFacI" & Fila.Index, NTipoFac_F))
                Parametros.Add(New SqlParameter("@NumeroFI" & Fila.Index, NNumeroF_F))

                Label1.Refresh()
                Label2.Refresh()
                porcentaje = 100 / Indice2 * (Fila.Index + 1)
                Label1.Text = Fila.Cells("Descrip").Value & " CARGADO"
                Label2.Text = porcentaje & "%  Completado"
                CantItemI += 1
            End If
        Next
        Label3.Refresh()
        Label3.Text = CantItemI & " Items guardados"

        ' The batch runs in this order: next number from SP_DMX_PROXCORREL, duplicate check (1004
        ' as in GuardarRutaDespacho), header insert whose identity becomes @NroIdDesp, then the
        ' invoice inserts, line fragments and invoice status blocks. @NroIdDespHist ends as the
        ' last log id and is returned together with the number and type.
        SQLCONSULTA = "
SET TRANSACTION ISOLATION LEVEL SERIALIZABLE
BEGIN TRANSACTION VENTA
SET DATEFORMAT YMD;
DECLARE 
 @NUMERRORS   INT,          
 @NroIdDesp INT,
 @NroIdDespFac INT,
 @NroIdDespFacItem INT,
 @NroIdDespHist INT,
 @EsServConf INT,
 @NumeroD VARCHAR(20),
 @TipoDoc VARCHAR(2),
 @CANT1 INT,
 @CANT2 INT;
SET @NUMERRORS=0;
SET @TipoDoc='" & TipoDoc_F & "';
SET @EsServConf=(SELECT TOP 1 EsServ FROM TALNORIOConfig WHERE IdConf=1);

    EXEC SP_DMX_PROXCORREL '00000','PrxDespacho',@NumeroD OUTPUT;
    SET @NUMERRORS=@NUMERRORS+@@ERROR;
------------------------------------------------------------------------------------------------------------------------------------
    IF NOT EXISTS(SELECT TOP 1 * FROM TALNORIODespa WITH (NOLOCK) WHERE (TipoDoc=@TipoDoc) AND (NumeroD=@NumeroD))
    BEGIN
        INSERT INTO TALNORIODespa (TipoDoc,NumeroD,Descrip,CodZona,CodEsta,CodOper,CodUsua,CodResp,CodTran,CodChof,StatusDesp,FechaT,FechaD,Coment)
    			  VALUES (@TipoDoc,@NumeroD,'" & Descrip_Doc & "','" & CodZona_Doc & "','" & CodEsta_Doc & "','" & CodOper_Doc & "','" & CodUsua_Doc & "','" & CodResp_Doc & "','" & CodTran_Doc & "','" & CodChof_Doc & "','" & StatusDesp_Doc & "',GETDATE(),'" & FechaD_Doc & "',@ComentDesp);
    					      SET @NUMERRORS=@NUMERRORS+@@ERROR;
                              SET @NroIdDesp=SCOPE_IDENTITY()" & SQLDESPAFAC & SQLDESPAFACITEM & SQLESTATUSFAC & "

    END
    ELSE
      SET  @NUMERRORS=1004;
IF @NUMERRORS>0
    ROLLBACK TRANSACTION VENTA;
ELSE
    COMMIT TRANSACTION VENTA;
SELECT @NUMERRORS AS ERROR, ISNULL(@NumeroD,'') AS NumeroD,ISNULL(@TipoDoc,'') AS TipoDoc, ISNULL(@NroIdDesp, 0) AS NroIdDesp, ISNULL(@NroIdDespHist, 0) AS NroIdDespHist;"

        Conexion()
        Dim TRANS As New SqlClient.SqlCommand(SQLCONSULTA, cnn)
        TRANS.Parameters.AddRange(Parametros.ToArray())
        ' Added after the row parameters; @ComentDesp is the only name not built from a row index.
        TRANS.Parameters.AddWithValue("@ComentDesp", If(Coment_Doc, ""))
        Dim timeout As Integer = 1800
        With TRANS
            .CommandType = CommandType.Text
            .CommandTimeout = timeout
        End With
        Try
            Label3.Refresh()
            Label3.Text = "Ejecutando Query SQL..."
            Dim DRA As SqlClient.SqlDataReader = TRANS.ExecuteReader()
            If DRA.Read Then
                ERROR1 = DRA("ERROR").ToString
                ' The reader values go into shared state: the last log id to PreciosUnit.NroUnico,
                ' and the new number and type to ControlZ, which the report calls below use.
                PreciosUnit.NroUnico = DRA("NroIdDespHist").ToString
                ControlZ.NumeroD = DRA("NumeroD").ToString
                ControlZ.TipoDoc = DRA("TipoDoc").ToString
            End If
            If ERROR1 > 0 Then
                MsgBox("Error insertando registros revise e intente nuevamente")

            ElseIf ERROR1 = 0 Then
                Label3.Refresh()
                Label3.Text = "Preparando reporte espere un momento por favor!!!..."
                Label3.Refresh()
                EnviarCorreo_Despacho("Entrega Parcial", ControlZ.NumeroD, ControlZ.TipoDoc, Label3)
                Label3.Refresh()
                Ver_Report_Pantalla_Despacho("Entrega Parcial", ControlZ.NumeroD, ControlZ.TipoDoc, Label3)
                Label3.Refresh()
                ImprimirReporteDespacho("Entrega Parcial", NombreImp, CantCopia, ControlZ.NumeroD, ControlZ.TipoDoc, Label3)
                Label3.Refresh()
                Label3.Text = "Registros insertados con exito..."
                ' Assigning to the function name sets the return value without leaving the
                ' function, so the UI steps below still run.
                InsertarDespachoFac = True
            End If
            Label3.Refresh()
            Label3.Visible = False
            Boton1.Visible = True
            Boton1.Focus()
            Panel.Visible = False
        Catch ex As Exception
            ' The exception path shows the message and swaps the buttons, and the return value
            ' stays False.
            MessageBox.Show(ex.Message, "Error insertando entrega parcial", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Boton1.Visible = False
            Boton2.Visible = True
            Boton2.Focus()
            Label3.Text = "A ocurrido un error por favor presiona aceptar para continuar"
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

End Module
