''' <summary>
''' Returns inventory documents of the requested types within a date range, optionally narrowed by a
''' prefix filter or an exact number. Type parameters are added first, because the IN list in the
''' query text is built from their names. Every value reaches SQL as a parameter. On any error it
''' shows a message and returns Nothing.
''' </summary>
Module OperInventario
    ''' <summary>
    ''' Documentos de inventario (SAOPEI) para ReportesTip2 y Form8. TipoOpi_F es una letra o la lista
    ''' "O','P','Q','R','N"; Filtro_F es un prefijo (admite %) sobre el número, el comentario o el
    ''' depósito; NumeroD_F, si no está vacío, pide ese número; las fechas van como yyyyMMdd.
    ''' </summary>
    Public Function MostrarSAOPEI(ByRef TipoOpi_F As String, Filtro_F As String, NumeroD_F As String, FechaDesde As String, FechaHasta As String) As DataTable
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("", cnn)
            Dim Tipos As New List(Of String)
            ' Splitting on "','" turns the list "O','P','Q','R','N" into five values, bound as
            ' @Tipo0 to @Tipo4. A single letter yields only @Tipo0.
            For Each Tipo As String In If(TipoOpi_F, "").Split(New String() {"','"}, StringSplitOptions.None)
                Tipos.Add("@Tipo" & Tipos.Count)
                cmd.Parameters.AddWithValue(Tipos.Last, Tipo)
            Next
            ' ParseExact throws on text that is not exactly eight yyyyMMdd digits; the Catch below
            ' handles it.
            cmd.Parameters.AddWithValue("@Desde", Date.ParseExact(FechaDesde, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
            ' Adding one day and comparing with < includes the whole last day, including times
            ' after midnight.
            cmd.Parameters.AddWithValue("@Hasta", Date.ParseExact(FechaHasta, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture).AddDays(1))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            cmd.Parameters.AddWithValue("@NumeroD", If(NumeroD_F, ""))
            ' Types without their own code, such as R, are labelled ESP. Descrip uses UsoMat
            ' unless it is empty, and then the depot's name.
            cmd.CommandText = "SELECT CASE A.TipoOpI WHEN 'O' THEN 'CAR' WHEN 'P' THEN 'DES' WHEN 'Q' THEN 'AJU' WHEN 'N' THEN 'TRA' ELSE 'ESP' END Doc,
        A.NumeroD, ISNULL(NULLIF(A.UsoMat,''),ISNULL(C.Descrip,'')) Descrip, ISNULL(B.Descrip,A.CodUsua) DesUsua,
        A.FechaE, A.TipoOpI TipoOpi, A.NroUnico, A.CodUbic, A.CodUbic2, A.Monto
    FROM SAOPEI A WITH (NOLOCK)
    LEFT JOIN SSUSRS B WITH (NOLOCK) ON B.CodUsua=A.CodUsua
    LEFT JOIN SADEPO C WITH (NOLOCK) ON C.CodUbic=A.CodUbic
    WHERE A.TipoOpI IN(" & String.Join(",", Tipos) & ") AND A.FechaE>=@Desde AND A.FechaE<@Hasta " &
                If(Filtro_F <> "", "AND (A.NumeroD LIKE @Filtro+'%' OR A.UsoMat LIKE @Filtro+'%' OR C.Descrip LIKE @Filtro+'%') ", "") &
                If(NumeroD_F <> "", "AND A.NumeroD=@NumeroD ", "") & "ORDER BY A.FechaE DESC, A.NumeroD DESC"
            Using TablaT As New DataTable
                Using OrdeAdapter As New SqlClient.SqlDataAdapter(cmd)
                    OrdeAdapter.Fill(TablaT)
                    Return TablaT
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar documentos de inventario", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            ' Finally runs after either Return, so the connection opened by Conexion is closed on
            ' both paths.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
