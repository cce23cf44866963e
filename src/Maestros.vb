''' <summary>
''' Reads master records from SQL Server tables into DataTables, or one field into a string, for
''' other code to display or look up. Each Mostrar function starts its SELECT with WHERE (1=1) and
''' appends optional AND clauses, binding the caller's values as parameters instead of pasting them
''' into the SQL. All of them use the Conex module's shared cnn connection and cmd command, calling
''' Conex.Conexion() first, so each call replaces the command left in Conex.cmd by the one before.
''' On an exception the user sees a message box and the caller gets Nothing or an empty string.
''' </summary>
Module Maestros

    Public TipoCamb_ModNuev As String
    Public Seleccion As String
    ''' <summary>
    ''' Both arguments are optional filters. An empty CodVend_F skips the exact code match, and an
    ''' empty Filtro_F skips the search, so with both empty every SAVEND row comes back. Nothing
    ''' compares equal to "" in VB, so it counts as empty.
    ''' </summary>
    Public Function MostrarVendedores(ByRef CodVend_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            ' @Filtro + '%' is joined inside SQL, so the value is a prefix: Filtro_F "JU" matches
            ' any row whose Descrip or CodVend begins with JU.
            Filtro = "AND (Descrip LIKE @Filtro + '%' OR CodVend LIKE @Filtro + '%') "
        End If

        If CodVend_F <> "" Then
            Where = "AND CodVend=@CodVend "
        End If

        Try
            Conex.Conexion()
            ' (1=1) lets each optional clause start with AND whether or not the other clause is
            ' present.
            Conex.cmd = New SqlClient.SqlCommand("SELECT * FROM SAVEND WHERE (1=1) " & Where & Filtro)
            Conex.cmd.Connection = Conex.cnn
            ' A parameter is added only under the same test that put its name into the SQL text,
            ' so the two always agree.
            If Filtro_F <> "" Then Conex.cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If CodVend_F <> "" Then Conex.cmd.Parameters.AddWithValue("@CodVend", CodVend_F)

            If Conex.cmd.ExecuteNonQuery Then
                Using tbl As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(Conex.cmd)

                        da.Fill(tbl)
                        Return tbl

                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' This handler shows a fixed text without ex.Message, while the other functions show
            ' the exception's own message.
            MsgBox("Error al ejecutar Query MostrarVendedores", MsgBoxStyle.Information, "Alerta de comando")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as MostrarVendedores, against SAMECA and keyed by CodMeca.
    ''' </summary>
    Public Function MostrarServidores(ByRef CodMeca_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (Descrip LIKE @Filtro + '%' OR CodMeca LIKE @Filtro + '%') "
        End If

        If CodMeca_F <> "" Then
            Where = "AND CodMeca=@CodMeca "
        End If

        Try
            Conex.Conexion()
            Conex.cmd = New SqlClient.SqlCommand("SELECT * FROM SAMECA WHERE (1=1) " & Where & Filtro)
            Conex.cmd.Connection = Conex.cnn
            If Filtro_F <> "" Then Conex.cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If CodMeca_F <> "" Then Conex.cmd.Parameters.AddWithValue("@CodMeca", CodMeca_F)

            If Conex.cmd.ExecuteNonQuery Then
                Using tbl As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(Conex.cmd)

                        da.Fill(tbl)
                        Return tbl

                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar servidores!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same pattern again, against SAOPER and keyed by CodOper.
    ''' </summary>
    Public Function MostrarTiposOperacion(ByRef CodOper_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (CodOper LIKE @Filtro + '%' OR Descrip LIKE @Filtro + '%') "
        End If

        If CodOper_F <> "" Then
            Where = "AND CodOper=@CodOper "
        End If

        Try
            Conex.Conexion()
            Conex.cmd = New SqlClient.SqlCommand("SELECT * FROM SAOPER WHERE (1=1) " & Where & Filtro)
            Conex.cmd.Connection = Conex.cnn
            If Filtro_F <> "" Then Conex.cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If CodOper_F <> "" Then Conex.cmd.Parameters.AddWithValue("@CodOper", CodOper_F)

            If Conex.cmd.ExecuteNonQuery Then
                Using tbl As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(Conex.cmd)

                        da.Fill(tbl)
                        Return tbl

                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar tipos de operacion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns one column, chosen at run time by Campo_F, from the SAOPER row whose CodOper equals
    ''' Cod_Oper. It returns "" if no row matches or the column is NULL. Campo_F is used as the
    ''' reader's indexer, not in SQL text. An unknown column name throws, and the Catch turns that
    ''' into "".
    ''' </summary>
    Public Function VerCampoTipoOper(ByRef Cod_Oper As String, Campo_F As String) As String
        Conex.Conexion()
        Dim Valor As String = ""
        Dim SqlVerCampoTipoOper As String = "SELECT * FROM SAOPER WHERE CodOper=@CodOper"
        Dim comm2 As New SqlClient.SqlCommand(SqlVerCampoTipoOper, Conex.cnn)
        ' If(Cod_Oper, "") turns Nothing into "", because a parameter holding Nothing has no value
        ' and SqlClient rejects the command.
        comm2.Parameters.AddWithValue("@CodOper", If(Cod_Oper, ""))
        Try
            Dim dr2 As SqlClient.SqlDataReader = comm2.ExecuteReader
            If dr2.Read Then
                Valor = dr2(Campo_F).ToString
            End If

            Return Valor

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Campo tipos de operación", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""

        Finally

            ' Closes the shared connection on both success and failure, which also ends the open
            ' reader.
            If Conex.cnn.State = ConnectionState.Open Then
                Conex.cnn.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Stacks three scale tables into one DataTable. Each table's own key is renamed Codigo, and
    ''' the literal Tabla column ('Zona', 'Tran' or 'Chof') records where each row came from.
    ''' WITH(NOLOCK) reads without waiting on locks, so uncommitted rows can appear.
    ''' </summary>
    Public Function MostrarBaremosGnral() As DataTable
        Try
            Conex.Conexion()
            Conex.cmd = New SqlClient.SqlCommand("
SELECT CodZona Codigo,NroLinea,Desde,Hasta,Monto,EsPorc,'Zona' Tabla FROM TALNORIOBarZona   WITH(NOLOCK) UNION ALL
SELECT CodTran Codigo,NroLinea,Desde,Hasta,Monto,EsPorc,'Tran' Tabla FROM TALNORIOBarTrans  WITH(NOLOCK) UNION ALL
SELECT CodMeca Codigo,NroLinea,Desde,Hasta,Monto,EsPorc,'Chof' Tabla FROM TALNORIOBarChofer WITH(NOLOCK)")
            Conex.cmd.Connection = Conex.cnn

            If Conex.cmd.ExecuteNonQuery Then
                Using tbl As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(Conex.cmd)

                        da.Fill(tbl)
                        Return tbl

                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar baremos General", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Module
