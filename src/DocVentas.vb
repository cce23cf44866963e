' Reads sales documents, their item lines and their sold serials from SQL Server and returns each
' result set as a DataTable. Each public function turns its non-empty arguments into "AND ..."
' fragments, appends them to a fixed WHERE (1=1), binds the values as parameters and fills a table
' through the shared cmd and cnn fields. Conexion() is called before cnn is attached to the new
' command, and each call replaces cmd. On any exception the message is shown in a dialog and
' Nothing is returned, so callers must handle a Nothing result as well as an empty table.
Imports System.Data.SqlClient
Imports System.Math
Module DocVentas
    ''' <summary>
    ''' Returns document headers filtered only by the arguments that are non-empty; FechaDesde and
    ''' FechaHasta filter only when both are given. TipoFac_Doc and Status_Doc may hold comma lists
    ''' such as "'FAC', 'DEV'", which become one parameter per item.
    ''' </summary>
    Public Function MostrarSAFACT(ByRef CodClie_Doc As String, TipoFac_Doc As String, NumeroD_Doc As String, Filtro_Doc As String, CodOper_Doc As String, CodUsua_Doc As String, Status_Doc As String, FechaDesde As String, FechaHasta As String) As DataTable
        Dim CodClie__Doc As String = ""
        Dim Filtro__Doc As String = ""
        Dim TipoFac__Doc As String = ""
        Dim NumeroD__Doc As String = ""
        Dim CodOper__Doc As String = ""
        Dim Status__Doc As String = ""
        Dim Fecha__Doc As String = ""
        Dim Usuar__Doc As String = ""
        ' Both lists are split even when empty, giving one empty entry, so the parameter loops
        ' below always add at least one parameter each.
        Dim TipoFac_Lista As String() = SepararLista(TipoFac_Doc)
        Dim Status_Lista As String() = SepararLista(Status_Doc)
        If CodClie_Doc <> "" Then
            CodClie__Doc = "AND A.CodClie =@CodClie "
        End If
        If Filtro_Doc <> "" Then
            ' A single @Filtro is matched against the document number, the document description
            ' and the operation description. Because "%" is appended to it, this is a prefix
            ' match: "F00" finds "F001" but not "AF00".
            Filtro__Doc = "AND (A.NumeroD LIKE @Filtro OR A.Descrip LIKE @Filtro OR B.Descrip LIKE @Filtro)  "
        End If
        If TipoFac_Doc <> "" Then
            TipoFac__Doc = "AND A.TipoFac IN(" & NombresParametros("@TipoFac", TipoFac_Lista.Length) & ") "
        End If
        If NumeroD_Doc <> "" Then
            NumeroD__Doc = "AND A.NumeroD=@NumeroD "
        End If
        If CodOper_Doc <> "" Then
            CodOper__Doc = "AND A.CodOper=@CodOper "
        End If
        If Status_Doc <> "" Then
            ' ISNULL turns a missing StatusDesp into '', so an empty item in the status list, for
            ' example "'',X", also selects documents with no status.
            Status__Doc = "AND ISNULL(A.StatusDesp,'')IN(" & NombresParametros("@StatusDesp", Status_Lista.Length) & ") "
        End If
        If FechaDesde <> "" And FechaHasta <> "" Then
            ' The dates arrive as text and the time suffixes are appended in SQL. This makes the
            ' range cover whole days, from the start of FechaDesde to the last second of
            ' FechaHasta.
            Fecha__Doc = "AND A.FechaE BETWEEN (@FechaDesde + ' 00:00:00') AND (@FechaHasta + ' 23:59:59') "
        End If
        If CodUsua_Doc <> "" Then
            Usuar__Doc = "AND A.CodUsua=@CodUsua "
        End If
        Try
            Conexion()
            ' Documents whose client code is 'NULO' are always excluded. The LEFT JOINs keep a
            ' document even when its operation, user, seller, client or zone is missing, in which
            ' case those description columns come back as NULL.
            cmd = New SqlCommand("SELECT
								  A.NumeroD,A.Descrip,A.FechaE,A.TipoFac,A.TipoFac TipoDoc,A.CodOper,B.Descrip DesOper,
                                  A.NroUnico,A.CodClie,
                                  A.CodUsua,C.Descrip DesUsua,A.CodVend,E.Descrip DesVend,A.NumeroC,
								  A.PesoTALNORIO Peso,
                                  F.Direc1,F.Direc2,F.CodZona,J.Descrip DesZona,F.CodZona +' - '+ J.Descrip DesZona1,
                                  A.OTipo,A.ONumero,A.FechaV,A.Telef,A.StatusDesp,A.NumeroD NumeroF,A.NumeroR,
                                  A.MtoTotal,A.MtoTax,A.Fletes,A.TGravable,A.TExento,A.Descto1+A.Descto2 TDescto,A.Contado,A.Credito,A.TotalPrd,A.TotalSrv,
                                  A.Notas1,A.Notas2,A.Notas3,A.Notas4,A.Notas5,A.Notas6,A.Notas7,A.Notas8,A.Notas9,A.Notas10,'' Coment
                                  FROM SAFACT A WITH (NOLOCK)
                                  LEFT JOIN SAOPER B WITH (NOLOCK) ON B.CodOper=A.CodOper
                                  LEFT JOIN SSUSRS C WITH (NOLOCK) ON C.CodUsua=A.CodUsua
                                  LEFT JOIN SAVEND E WITH (NOLOCK) ON E.CodVend=A.CodVend
                                  LEFT JOIN SACLIE F WITH (NOLOCK) ON F.CodClie=A.CodClie
								  LEFT JOIN SAZONA J WITH (NOLOCK) ON J.CodZona=F.CodZona
                                  WHERE (1=1) AND A.CodClie<>'NULO'
                                  " & CodClie__Doc & Filtro__Doc & CodOper__Doc & Fecha__Doc & Usuar__Doc & TipoFac__Doc & NumeroD__Doc & Status__Doc & "
                                  ORDER BY A.FechaE DESC")
            cmd.Connection = cnn
            ' Every scalar parameter is added whether or not its fragment was appended. Unused
            ' parameters are not referenced by the SQL text, so they do not affect the query.
            cmd.Parameters.AddWithValue("@CodClie", If(CodClie_Doc, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_Doc, "") & "%")
            cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_Doc, ""))
            cmd.Parameters.AddWithValue("@CodOper", If(CodOper_Doc, ""))
            cmd.Parameters.AddWithValue("@FechaDesde", If(FechaDesde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(FechaHasta, ""))
            cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_Doc, ""))
            ' The names built here must match the ones NombresParametros produced. With "A,B",
            ' @TipoFac0 gets "A" and @TipoFac1 gets "B", filling IN(@TipoFac0,@TipoFac1).
            For i As Integer = 0 To TipoFac_Lista.Length - 1
                cmd.Parameters.AddWithValue("@TipoFac" & i, TipoFac_Lista(i))
            Next
            For i As Integer = 0 To Status_Lista.Length - 1
                cmd.Parameters.AddWithValue("@StatusDesp" & i, Status_Lista(i))
            Next
            ' The timeout is in seconds, so 1800 allows a query to run for up to 30 minutes.
            Dim CommandTimeOutLocal As Integer = 1800
            With cmd
                .CommandType = CommandType.Text
                .CommandTimeout = CommandTimeOutLocal
            End With
            ' For a SELECT, ExecuteNonQuery returns -1, so this branch is the one taken. The
            ' adapter then runs the command again to fill the table.
            If cmd.ExecuteNonQuery <> 0 Then
                Using dataTable As New DataTable
                    Using adapter As New SqlDataAdapter(cmd)
                        adapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar SAFACT filtrado", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Splits on commas, then trims the spaces and the single quotes around each item, so "'A',
    ''' 'B'" gives {"A","B"}. Null or empty input gives one empty item.
    ''' </summary>
    Private Function SepararLista(lista As String) As String()
        Dim valores As String() = If(lista, "").Split(","c)
        For i As Integer = 0 To valores.Length - 1
            valores(i) = valores(i).Trim().Trim("'"c)
        Next
        Return valores
    End Function
    Private Function NombresParametros(prefijo As String, cantidad As Integer) As String
        Dim nombres(cantidad - 1) As String
        For i As Integer = 0 To cantidad - 1
            nombres(i) = prefijo & i
        Next
        Return String.Join(",", nombres)
    End Function
    ''' <summary>
    ''' Returns the item lines of sales documents. VerPartesComp_F = 1 keeps only component lines
    ''' (NroLineaC&gt;0), 0 keeps only main lines, and any other value keeps both. VerSaldo0_F = 1
    ''' keeps only lines not fully delivered. VerServ_F = 0 drops service lines, while any other
    ''' value keeps them.
    ''' </summary>
    Public Function MostrarSAITEMFAC(ByRef TipoDoc_F As String, NumeroD_F As String, CodItem_F As String, NroLinea_F As String, VerPartesComp_F As Integer, VerSaldo0_F As Integer, VerServ_F As Integer) As DataTable
        Dim TipoFac__F As String = ""
        Dim NumeroD__F As String = ""
        Dim CodItem__F As String = ""
        Dim NroLinea__F As String = ""
        Dim PartesComp__F As String = ""
        Dim VerSaldo__F As String = ""
        Dim VerServ___F As String = ""
        If TipoDoc_F <> "" Then
            TipoFac__F = "AND A.TipoFac=@TipoFac "
        End If
        If NumeroD_F <> "" Then
            NumeroD__F = "AND A.NumeroD=@NumeroD "
        End If
        If CodItem_F <> "" Then
            CodItem__F = "AND A.CodItem=@CodItem "
        End If
        If NroLinea_F <> "" Then
            NroLinea__F = "AND A.NroLinea=@NroLinea "
        End If
        If VerPartesComp_F = 1 Then
            PartesComp__F = "AND A.NroLineaC>0 "
        ElseIf VerPartesComp_F = 0 Then
            PartesComp__F = "AND A.NroLineaC=0 "
        End If
        If VerSaldo0_F = 1 Then
            ' This compares the same quantity as Saldo in the select, which multiplies component
            ' lines by CantMayor.
            VerSaldo__F = "AND CAST(IIF(A.NroLineaC>0,A.Cantidad*A.CantMayor,A.Cantidad) AS decimal(18,4))>A.CantEnt "
        End If
        If VerServ_F = 0 Then
            VerServ___F = "AND A.EsServ=0 "
        End If
        Try
            Conexion()
            ' Stock and unit depend on the line. A product sold in base units uses Existen and
            ' Unidad, a product sold by package uses ExUnidad and UndEmpaq, and any other line
            ' reports stock 0 with the service's unit. For component lines the quantity is
            ' Cantidad times CantMayor: Cantidad 2, CantMayor 6 and CantEnt 5 give Cantidad 12 and
            ' Saldo 7. The product, service and stock joins are each limited by EsServ, so at most
            ' the matching ones return data. The INNER JOIN to SAFACT drops lines whose header is
            ' absent.
            cmd = New SqlCommand("SELECT 
                                  A.CodItem,A.Refere,A.Descrip1 Descrip,A.CodUbic,D.PuestoI,
		                          CASE 
		                          WHEN A.EsServ=0 AND A.EsUnid=0 THEN ISNULL(B.Existen,0) 
		                          WHEN A.EsServ=0 AND A.EsUnid=1 THEN ISNULL(B.ExUnidad,0)
		                          ELSE 0 END Existen,
		                          CASE 
		                          WHEN A.EsServ=0 AND A.EsUnid=0 THEN ISNULL(B.Unidad,'') 
		                          WHEN A.EsServ=0 AND A.EsUnid=1 THEN ISNULL(B.UndEmpaq,'')
		                          ELSE ISNULL(C.Unidad,'') END Unidad,
								  CAST(IIF(A.NroLineaC>0,A.Cantidad*A.CantMayor,A.Cantidad) AS decimal(18,4)) Cantidad,
								  A.CantEnt CantEntF,0.00 Cant,A.CantMayor,A.Cantidad CantComp,A.CantEnt,
								  CAST(IIF(A.NroLineaC>0,A.Cantidad*A.CantMayor,A.Cantidad) AS decimal(18,4))-A.CantEnt Saldo,
								  CAST(IIF(A.NroLineaC>0,A.Cantidad*A.CantMayor,A.Cantidad) AS decimal(18,4)) CantidadC,
								  A.Precio,ISNULL(A.MtoTax,0) MtoTax,A.Descto,A.TotalItem,A.Costo,A.MtoTaxO,A.PriceO,
                                  IIF(A.EsExento=1,'E','G') Tipo,
								  A.Descrip2,A.Descrip3,A.Descrip4,A.Descrip5,A.Descrip6,A.Descrip7,A.Descrip8,A.Descrip9,A.Descrip10,
                                  A.TipoPVP,A.DEsLote,A.DEsSeri,A.DEsComp,
                                  A.EsServ,A.EsUnid,A.EsExento,B.EsPesa,ISNULL(B.ExDecimal,0) ExDecimal,ISNULL(B.EsEmpaque,0) EsEmpaque,ISNULL(B.CantEmpaq,0) CantEmpaq,
		                          A.TipoFac,A.NumeroD,A.NumeroD NumeroF,A.NroUnicoL,A.NroLote,A.NroLinea,A.NroLineaC,E.CodClie,E.FechaE,'' Coment,E.CodUsua,
                                  A.PesoTALNORIO TPeso
                                  FROM SAITEMFAC A WITH (NOLOCK)
                                  LEFT JOIN  SAPROD B WITH (NOLOCK) ON B.CodProd=A.CodItem AND A.EsServ=0
		                          LEFT JOIN  SASERV C WITH (NOLOCK) ON C.CodServ=A.CodItem AND A.EsServ=1 
								  LEFT JOIN  SAEXIS D WITH (NOLOCK) ON D.CodProd=A.CodItem AND D.CodUbic=A.CodUbic AND A.EsServ=0
								  INNER JOIN SAFACT E WITH (NOLOCK) ON E.NumeroD=A.NumeroD AND E.TipoFac=A.TipoFac
                                  WHERE (1=1) 
                                  " & VerServ___F & TipoFac__F & NumeroD__F & PartesComp__F & CodItem__F & NroLinea__F & VerSaldo__F & " ORDER BY NroLinea")
            cmd.Connection = cnn
            ' As in MostrarSAFACT, all four parameters are bound even when their fragments were
            ' not appended.
            cmd.Parameters.AddWithValue("@TipoFac", If(TipoDoc_F, ""))
            cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_F, ""))
            cmd.Parameters.AddWithValue("@CodItem", If(CodItem_F, ""))
            cmd.Parameters.AddWithValue("@NroLinea", If(NroLinea_F, ""))
            Dim CommandTimeOutLocal As Integer = 1800
            With cmd
                .CommandType = CommandType.Text
                .CommandTimeout = CommandTimeOutLocal
            End With
            ' ExecuteNonQuery returns -1 for this SELECT, so the adapter branch runs and executes
            ' the query a second time.
            If cmd.ExecuteNonQuery <> 0 Then
                Using dataTable As New DataTable
                    Using adapter As New SqlDataAdapter(cmd)
                        adapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar SAITEMFAC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the serial rows of SASEPRFAC, narrowed by whichever of the five keys are non-empty.
    ''' With all five keys empty, every row of the table is returned.
    ''' </summary>
    Public Function MostrarSerialesFac(ByRef TipoFac_F As String, NumeroD_F As String, CodItem_F As String, NroLinea_F As String, NroLineaC_F As String) As DataTable
        Dim TipoFac__F As String = ""
        Dim NumeroD__F As String = ""
        Dim CodItem__F As String = ""
        Dim NroLinea__F As String = ""
        Dim NroLineaC__F As String = ""

        If TipoFac_F <> "" Then
            TipoFac__F = "AND A.TipoFac=@TipoFac "
        End If
        If NumeroD_F <> "" Then
            NumeroD__F = "AND A.NumeroD=@NumeroD "
        End If
        If CodItem_F <> "" Then
            CodItem__F = "AND A.CodItem=@CodItem "
        End If
        If NroLinea_F <> "" Then
            NroLinea__F = "AND A.NroLinea=@NroLinea "
        End If
        If NroLineaC_F <> "" Then
            NroLineaC__F = "AND A.NroLineaC=@NroLineaC "
        End If
        Try
            Conexion()
            ' SELECT * returns every column of the table. There is no ORDER BY, so the row order
            ' is not fixed.
            cmd = New SqlCommand("SELECT * FROM SASEPRFAC A
                                  WHERE (1=1)
                                  " & TipoFac__F & NumeroD__F & CodItem__F & NroLinea__F & NroLineaC__F)
            cmd.Connection = cnn
            ' No CommandTimeout is set here, unlike the other two functions, so the SqlCommand
            ' default timeout applies.
            cmd.Parameters.AddWithValue("@TipoFac", If(TipoFac_F, ""))
            cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_F, ""))
            cmd.Parameters.AddWithValue("@CodItem", If(CodItem_F, ""))
            cmd.Parameters.AddWithValue("@NroLinea", If(NroLinea_F, ""))
            cmd.Parameters.AddWithValue("@NroLineaC", If(NroLineaC_F, ""))
            ' For this SELECT, ExecuteNonQuery returns -1, so the table is always filled by the
            ' adapter's own execution of the command.
            If cmd.ExecuteNonQuery <> 0 Then
                Using dataTable As New DataTable
                    Using adapter As New SqlDataAdapter(cmd)
                        adapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar seriales facturados", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Module
