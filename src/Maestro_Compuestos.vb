''' <summary>
''' Maintains the parts of a composite product in SAPART and prices them. MostrarPartesCompuesto
''' reads each part with its description, unit, costs and prices, taking them from SAPROD for goods
''' or from SASERV for services according to EsServ. InsertarModPartes and BorrarPartes write single
''' rows identified by NroUnico. RecalcularCostoPartes reuses that read to add up the cost of every
''' part into the module field TotalCostoProdComp, which it resets first and also returns. Errors in
''' the read and write routines are shown in a message box and not raised.
''' </summary>
Module Maestro_Compuestos

    ''' <summary>
    ''' Holds the last total computed by RecalcularCostoPartes, so other code can read it after the
    ''' call.
    ''' </summary>
    Public TotalCostoProdComp As Decimal

    Public Function MostrarPartesCompuesto(CodItem_F As String) As DataTable
        Try
            Conexion()
            ' Both LEFT JOINs are made on CodAlte, and each CASE picks the SAPROD or SASERV column
            ' by EsServ. For services the packing columns and the unit prices come back as 0; for
            ' a product part with no SAPROD match they come back NULL. The unit shown is UndEmpaq
            ' when a product part is counted by unit (EsUnid=1), and Unidad otherwise.
            cmd = New SqlClient.SqlCommand("SELECT 
	A.CodAlte CodParte,
	CASE WHEN A.EsServ=1 THEN C.Descrip ELSE B.Descrip END Descrip,
	CASE
		WHEN A.EsServ=0 AND A.EsUnid=0 THEN B.Unidad
		WHEN A.EsServ=0 AND A.EsUnid=1 THEN B.UndEmpaq
		WHEN A.EsServ=1 THEN C.Unidad END Unidad,
	A.Cantidad,
	A.EsUnid,
	A.EsServ,
	A.NroUnico,A.CodProd,A.TipoCosto,
	CASE WHEN A.EsServ=0 THEN B.EsEmpaque ELSE 0 END EsEmpaque,
	CASE WHEN A.EsServ=0 THEN B.CantEmpaq ELSE 0 END CantEmpaq,
	CASE
		WHEN A.EsServ=0 THEN B.CostPro
		WHEN A.EsServ=1 THEN C.Costo END CostPro,
	CASE
		WHEN A.EsServ=0 THEN B.Precio1
		WHEN A.EsServ=1 THEN C.Precio1 END Precio1,
	CASE
		WHEN A.EsServ=0 THEN B.Precio2
		WHEN A.EsServ=1 THEN C.Precio2 END Precio2,
	CASE
		WHEN A.EsServ=0 THEN B.Precio3
		WHEN A.EsServ=1 THEN C.Precio3 END Precio3,
	CASE WHEN A.EsServ=0 THEN B.PrecioU ELSE 0 END PrecioU,
	CASE WHEN A.EsServ=0 THEN B.PrecioU2 ELSE 0 END PrecioU2,
	CASE WHEN A.EsServ=0 THEN B.PrecioU3 ELSE 0 END PrecioU3
FROM SAPART A
	LEFT JOIN SAPROD B ON B.CodProd=A.CodAlte
	LEFT JOIN SASERV C ON C.CodServ=A.CodAlte
WHERE A.CodProd=@CodProd")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodProd", If(CodItem_F, ""))
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar partes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Upserts one part keyed by NroUnico: a matching row is updated in place, and any other value
    ''' inserts a new row under CodItem_F. CodProd is written only on insert, so an update never
    ''' moves a part to another composite.
    ''' </summary>
    Public Sub InsertarModPartes(CodItem_F As String, NroUnico_F As String, Parte_F As String, Cant_F As String, EsSErv_F As String, EsUnid_F As Integer, TipoCost_F As String)
        Conexion()
        Dim Query = "MERGE SAPART A
    USING (SELECT @NroUnico AS NroUnico ) AS B ON B.NroUnico = A.NroUnico
        WHEN MATCHED THEN
            UPDATE SET CodAlte = @CodAlte, Cantidad = @Cantidad, EsServ=@EsServ, EsUnid=@EsUnid, TipoCosto=@TipoCosto
        WHEN NOT MATCHED THEN
            INSERT (CodProd,CodAlte,Cantidad,EsUnid,EsServ,TipoCosto) VALUES (@CodProd,@CodAlte,@Cantidad,@EsUnid,@EsServ,@TipoCosto);"
        Dim cmd = New SqlClient.SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@NroUnico", If(NroUnico_F, ""))
        cmd.Parameters.AddWithValue("@CodAlte", If(Parte_F, ""))
        cmd.Parameters.AddWithValue("@Cantidad", If(Cant_F, ""))
        cmd.Parameters.AddWithValue("@EsServ", If(EsSErv_F, ""))
        cmd.Parameters.AddWithValue("@EsUnid", EsUnid_F)
        cmd.Parameters.AddWithValue("@TipoCosto", If(TipoCost_F, ""))
        cmd.Parameters.AddWithValue("@CodProd", If(CodItem_F, ""))

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the single part with this NroUnico; a value that matches no row deletes nothing.
    ''' </summary>
    Public Sub BorrarPartes(NroUnico_F As String)
        Conexion()
        Dim Query = "DELETE SAPART WHERE NroUnico=@NroUnico;"
        Dim cmd = New SqlClient.SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@NroUnico", If(NroUnico_F, ""))

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Borrar Partes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Sums the cost of each part of CodItrem_F according to that part's TipoCosto. An empty code,
    ''' or a composite without parts, returns 0.
    ''' </summary>
    Public Function RecalcularCostoPartes(ByRef CodItrem_F As String) As Decimal

        TotalCostoProdComp = 0D
        If CodItrem_F <> "" Then
            Dim PartesDT As New DataTable
            PartesDT = MostrarPartesCompuesto(CodItrem_F)
            If PartesDT IsNot Nothing AndAlso PartesDT.Rows.Count > 0 Then
                For Each row As DataRow In PartesDT.Rows
                    Dim TotalCalc As Decimal = 0
                    Dim TipoCosto = row("TipoCosto").ToString
                    Dim EsEmpaque = row("EsEmpaque").ToString
                    Dim Unidad = row("EsUnid").ToString
                    ' Rows whose packing quantity is NULL, such as a product part with no SAPROD
                    ' match, are skipped and add nothing. A zero packing quantity is treated as 1
                    ' so the division below cannot fail.
                    If IsDBNull(row("CantEmpaq")) Then Continue For
                    Dim CantEmpaqParte As Decimal = row("CantEmpaq")
                    Dim CantParte As Decimal = row("Cantidad")
                    If CantEmpaqParte = 0 Then CantEmpaqParte = 1D
                    ' Whole units (EsUnid 0) use the chosen column times the quantity. Single
                    ' units (EsUnid 1) of a packed product use the unit prices, or CostPro divided
                    ' by the pack size: CostPro 12, CantEmpaq 6 and Cantidad 3 give 12/6*3 = 6.
                    ' Any other combination, including an unknown TipoCosto, leaves the row at 0.
                    If TipoCosto = "Costo" And Unidad = "0" Then TotalCalc = CDec(row("CostPro").ToString) * CantParte
                    If TipoCosto = "Precio1" And Unidad = "0" Then TotalCalc = CDec(row("Precio1").ToString) * CantParte
                    If TipoCosto = "Precio2" And Unidad = "0" Then TotalCalc = CDec(row("Precio2").ToString) * CantParte
                    If TipoCosto = "Precio3" And Unidad = "0" Then TotalCalc = CDec(row("Precio3").ToString) * CantParte
                    If TipoCosto = "Costo" And Unidad = "1" And EsEmpaque = "1" Then TotalCalc = (CDec(row("CostPro").ToString) / CantEmpaqParte) * CantParte
                    If TipoCosto = "Precio1" And Unidad = "1" And EsEmpaque = "1" Then TotalCalc = CDec(row("PrecioU").ToString) * CantParte
                    If TipoCosto = "Precio2" And Unidad = "1" And EsEmpaque = "1" Then TotalCalc = CDec(row("PrecioU2").ToString) * CantParte
                    If TipoCosto = "Precio3" And Unidad = "1" And EsEmpaque = "1" Then TotalCalc = CDec(row("PrecioU3").ToString) * CantParte
                    TotalCostoProdComp = TotalCostoProdComp + TotalCalc
                Next
                ' Formatting and converting back rounds the total to at most four decimals, so
                ' 6.123456 becomes 6.1235. This step runs only when parts were found.
                TotalCostoProdComp = Format(TotalCostoProdComp, "####.00##")
            End If
        End If
        Return TotalCostoProdComp
    End Function
End Module
