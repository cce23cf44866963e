Imports System.Data.SqlClient

''' <summary>Instrumentos de pago (SATARJ).</summary>
Module Maestro_SATARJ
    Public CodTarj As String = ""

    ''' <summary>
    ''' Los instrumentos, filtrados por código exacto o por el comienzo del código o la
    ''' descripción. Ante un error devuelve una tabla vacía.
    ''' </summary>
    Public Function MostrarInstrumentos(ByVal CodTarj_F As String, ByVal Filtro_F As String) As DataTable
        Dim dt As New DataTable
        Try
            Conexion()
            Dim cmd As New SqlCommand("SELECT * FROM SATARJ WHERE (1=1) " &
                If(CodTarj_F <> "", "AND CodTarj=@CodTarj ", "") &
                If(Filtro_F <> "", "AND (CodTarj LIKE @Filtro+'%' OR Descrip LIKE @Filtro+'%') ", "") & "ORDER BY CodTarj", cnn)
            cmd.Parameters.AddWithValue("@CodTarj", If(CodTarj_F, ""))
            cmd.Parameters.AddWithValue("@Filtro", If(Filtro_F, ""))
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar instrumentos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
        Return dt
    End Function
End Module
