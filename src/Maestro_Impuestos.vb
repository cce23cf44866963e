' Reads the taxes in SATAXES that are not withholdings, flags the one whose code matches
' SACONF.CodTaxs as the default, and returns them as a DataTable. Optional arguments narrow the
' result by code, by default flag or by prefix. VerImpuestoXDefecto calls MostrarImpuestos with
' the flag "1" and turns the first row into one display string.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Module Maestro_Impuestos
    Public Function MostrarImpuestos(ByRef CodTaxs_F As String,
                                EsDefault_F As String,
                                Filtro_F As String) As DataTable
        Dim Where As String = ""
        ' An empty argument adds no condition. Each clause starts with AND so it can follow WHERE
        ' (1=1).
        If CodTaxs_F <> "" Then Where = Where + "AND A.CodTaxs=@CodTaxs "
        If EsDefault_F <> "" Then Where = Where + "AND A.EsDefault=@EsDefault "
        ' Filtro "A" matches any code or description starting with A.
        If Filtro_F <> "" Then Where = Where + "AND (A.CodTaxs LIKE @Filtro+'%' OR A.Descrip LIKE @Filtro+'%') "

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT A.CodTaxs,A.Descrip,
                                  CAST (ISNULL(A.MtoTax,'0') AS DECIMAL (16,02)) as MtoTax,
								  A.EsDefault
                                  FROM (SELECT B1.*,
								        IIF(B1.CodTaxs=B2.CodTaxs,1,0) EsDefault 
								        FROM SATAXES B1
								        LEFT JOIN SACONF B2 ON B2.CodTaxs=B1.CodTaxs
										WHERE B1.EsReten=0) A WHERE (1=1) " & Where)
            cmd.Connection = cnn
            ' If(x, "") turns Nothing into "", so all three parameters always have a value, even
            ' when the WHERE does not use them.
            cmd.Parameters.AddWithValue("@CodTaxs", If(CodTaxs_F, ""))
            cmd.Parameters.AddWithValue("@EsDefault", If(EsDefault_F, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            If cmd.ExecuteNonQuery Then
                Using Tabla As New DataTable, Adaptad As New SqlClient.SqlDataAdapter(cmd)
                    Adaptad.Fill(Tabla)
                    Return Tabla
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' On any error the message is shown to the user and the caller gets Nothing.
            MessageBox.Show(ex.Message, "Error al MostrarImpuestos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' El impuesto por defecto (SACONF.CodTaxs) como "código tasa descripción", con la tasa en el
    ''' formato regional ("16,00"); sin impuesto por defecto, " 0,00 ".
    ''' </summary>
    Public Function VerImpuestoXDefecto() As String
        Dim DT As DataTable = MostrarImpuestos("", "1", "")
        ' A failed query and a missing default give the same zero result.
        If DT Is Nothing OrElse DT.Rows.Count = 0 Then Return " " & Format(0, "0.00") & " "
        Return DT.Rows(0)("CodTaxs").ToString & " " & Format(DT.Rows(0)("MtoTax"), "0.00") & " " & DT.Rows(0)("Descrip").ToString
    End Function

End Module
