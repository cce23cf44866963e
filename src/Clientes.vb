''' <summary>
''' Looks up one column of one client record in SACLIE by client code, using the shared connection
''' opened by Conexion() and closed in Finally.
''' </summary>
Module Clientes
    Public CodClie As String 'Codigo cliente Auxiliar

    Public Function VerCampoCliente(ByRef Cod_Clie As String, ByVal Campo As String) As String
        Conexion()
        Dim Resu As String = ""
        Dim sql0 As String = "SELECT * FROM SACLIE WHERE CodClie=@CODCLIE"
        Dim vComando As SqlClient.SqlCommand
        vComando = New SqlClient.SqlCommand(sql0, cnn)
        vComando.Parameters.AddWithValue("@CODCLIE", Convert.ToString(Cod_Clie))
        Dim vresultado As SqlClient.SqlDataReader

        Try
            vresultado = vComando.ExecuteReader
            If vresultado.Read = True Then
                ' Campo picks the column by name. If no client matches, the result is an empty
                ' string. A NULL column also becomes an empty string through ToString. An unknown
                ' column name throws, and the Catch turns that into a message and an empty result.
                Resu = vresultado.Item(Campo).ToString()
            End If
            Return Resu
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar campo Usuarios", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

End Module
