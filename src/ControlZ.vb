''' <summary>
''' Keeps per-document price snapshots in TALNORIOControlZ and writes either of their two price sets
''' back into the SAPROD or SASERV master rows. CrearTablaControlZ creates the table. Two listing
''' functions return the document numbers stored today for a module and the full rows of one
''' document. CtrolZ and CtrolZFactor copy the unsuffixed columns, CtrolY and CtrolYFactor copy the
''' N-suffixed ones, and the Factor variants also copy the factor columns. Every method calls
''' Conexion() and works on the shared cnn. All but MostrarControlZ close cnn in Finally, and errors
''' go to a message box instead of the caller.
''' </summary>
Module ControlZ
    Public NroCtrolZ, CantRe As Integer
    Public NumeroD, NumeroF, TipoDoc, TipoFac, TipoOpi, NumeroN As String

    ''' <summary>
    ''' The table is created only when OBJECT_ID finds no user table of that name, so repeated calls
    ''' leave an existing table and its rows as they are. Prices and factors are kept at four
    ''' decimals, in two parallel sets: the plain column names and the same names ending in N.
    ''' </summary>
    Public Sub CrearTablaControlZ()
        Conexion()
        Dim Programacion As String
        ' EsServ defaults to 0, so a row inserted without it is listed by MostrarNroDControlZ
        ' under EsServ "0".
        Programacion = "IF OBJECT_ID (N'dbo.TALNORIOControlZ', N'U') IS NULL
                 Create Table TALNORIOControlZ(
                 CodMod VARCHAR(10), 
                 CodProd VARCHAR(20),
                 NumeroD VARCHAR(20), 
                 Precio1 DECIMAL(18,4),
                 Precio2 DECIMAL(18,4),
                 Precio3 DECIMAL(18,4),
                 Precio1N DECIMAL(18,4),
                 Precio2N DECIMAL(18,4),
                 Precio3N DECIMAL(18,4),
                 PrecioU1 DECIMAL(18,4),
                 PrecioU2 DECIMAL(18,4),
                 PrecioU3 DECIMAL(18,4),
                 PrecioU1N DECIMAL(18,4),
                 PrecioU2N DECIMAL(18,4),
                 PrecioU3N DECIMAL(18,4),
                 P1Factor DECIMAL(18,4),
                 P2Factor DECIMAL(18,4),
                 P3Factor DECIMAL(18,4),
                 P1FactorN DECIMAL(18,4),
                 P2FactorN DECIMAL(18,4),
                 P3FactorN DECIMAL(18,4),
                 PU1Factor DECIMAL(18,4),
                 PU2Factor DECIMAL(18,4),
                 PU3Factor DECIMAL(18,4),
                 PU1FactorN DECIMAL(18,4),
                 PU2FactorN DECIMAL(18,4),
                 PU3FactorN DECIMAL(18,4),
                 EsServ INT NOT NULL DEFAULT ((0)),
                 FechaE DATETIME)"
        Dim Sql As New SqlClient.SqlCommand(Programacion, cnn)
        Try
            Sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TALNORIOControlZ",
                     MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns one row per distinct document number stored today for the module and EsServ value.
    ''' NumeroD is VARCHAR, so the descending order is by characters: "9" is listed before "10".
    ''' </summary>
    Public Function MostrarNroDControlZ(ByRef CodigoModulo As String, ByVal EsServ As String) As DataTable
        Try
            Conexion()
            ' FORMAT yields text in yyyyMMdd form, which SQL Server converts to a DATETIME at
            ' midnight to compare with FechaE. Only rows whose FechaE is exactly today at 00:00:00
            ' match, and a row stamped with a time of day is not listed.
            cmd = New SqlClient.SqlCommand("SELECT DISTINCT(NumeroD) FROM TALNORIOControlZ WHERE CodMod=@CodigoModulo AND EsServ=@EsServ AND FechaE=FORMAT(GETDATE(),'yyyyMMdd') ORDER BY NumeroD DESC")
            cmd.Parameters.AddWithValue("@CodigoModulo", CodigoModulo)
            cmd.Parameters.AddWithValue("@EsServ", EsServ)
            cmd.Connection = cnn
            ' For a SELECT, ExecuteNonQuery returns -1, which converts to True here, so the
            ' adapter branch runs and runs the query again to fill the table; the Else branch is
            ' taken only on a result of 0.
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
            MessageBox.Show(ex.Message, "Error al mostrar lista controlZ",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns all stored rows of one document with the product description. The filter is on
    ''' NumeroD alone, so rows with that number under any CodMod are included.
    ''' </summary>
    Public Function MostrarControlZ(ByRef NroD As String) As DataTable
        Try
            Conexion()
            ' The INNER JOIN with SAPROD drops rows whose CodProd has no product there, so service
            ' rows appear only when the same code also exists in SAPROD. CAST to DECIMAL(18,2)
            ' rounds the four stored decimals; for example, 12.3456 is shown as 12.35.
            cmd = New SqlClient.SqlCommand("SELECT 
                                  A.CodMod,A.CodProd,B.Descrip,A.NumeroD,
                                  CAST(A.Precio1 AS DECIMAL(18,2)) Precio1,
                                  CAST(A.Precio1N AS DECIMAL(18,2)) Precio1N,
                                  CAST(A.Precio2 AS DECIMAL(18,2)) Precio2,
                                  CAST(A.Precio2N AS DECIMAL(18,2)) Precio2N,
                                  CAST(A.Precio3 AS DECIMAL(18,2)) Precio3,
                                  CAST(A.Precio3N AS DECIMAL(18,2)) Precio3N,
                                  CAST(A.PrecioU1 AS DECIMAL(18,2)) PrecioU1,
                                  CAST(A.PrecioU1N AS DECIMAL(18,2)) PrecioU1N,
                                  CAST(A.PrecioU2 AS DECIMAL(18,2)) PrecioU2,
                                  CAST(A.PrecioU2N AS DECIMAL(18,2)) PrecioU2N,
                                  CAST(A.PrecioU3 AS DECIMAL(18,2)) PrecioU3,
                                  CAST(A.PrecioU3N AS DECIMAL(18,2)) PrecioU3N,
                                  CAST(A.P1Factor AS DECIMAL(18,2)) P1Factor,
                                  CAST(A.P1FactorN AS DECIMAL(18,2)) P1FactorN,
                                  CAST(A.P2Factor AS DECIMAL(18,2)) P2Factor,
                                  CAST(A.P2FactorN AS DECIMAL(18,2)) P2FactorN,
                                  CAST(A.P3Factor AS DECIMAL(18,2)) P3Factor,
                                  CAST(A.P3FactorN AS DECIMAL(18,2)) P3FactorN,
                                  CAST(A.PU1Factor AS DECIMAL(18,2)) PU1Factor,
                                  CAST(A.PU1FactorN AS DECIMAL(18,2)) PU1FactorN,
                                  CAST(A.PU2Factor AS DECIMAL(18,2)) PU2Factor,
                                  CAST(A.PU2FactorN AS DECIMAL(18,2)) PU2FactorN,
                                  CAST(A.PU3Factor AS DECIMAL(18,2)) PU3Factor,
                                  CAST(A.PU3FactorN AS DECIMAL(18,2)) PU3FactorN,
                                  A.EsServ,A.FechaE
                                  FROM TALNORIOControlZ A
                                  INNER JOIN SAPROD B ON B.CodProd=A.CodProd
                                  WHERE NumeroD=@NroD")
            cmd.Parameters.AddWithValue("@NroD", NroD)
            cmd.Connection = cnn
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
            MessageBox.Show(ex.Message, "Error al mostrar controlZ",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the unsuffixed price set of one document. With EsServ "0" it updates the SAPROD row
    ''' with the same CodProd, and with "1" the SASERV row whose CodServ equals the stored CodProd.
    ''' Only rows with that NumeroD and CodMod are applied, and the stored row's own EsServ column
    ''' is not checked.
    ''' </summary>
    Public Sub CtrolZ(ByRef CodigoModulo As String, ByVal NumeroZ As String, ByVal EsServ As String)
        Conexion()
        Dim query As String = ""
        If EsServ = "0" Then
            ' SAPROD's first unit price column is named PrecioU and takes PrecioU1; the SASERV
            ' statement sets only Precio1 to Precio3.
            query = "UPDATE A SET
                     A.Precio1 = B.Precio1,
                     A.Precio2 = B.Precio2,
                     A.Precio3 = B.Precio3,
                     A.PrecioU = B.PrecioU1,
                     A.PrecioU2 = B.PrecioU2,
                     A.PrecioU3 = B.PrecioU3
                  FROM SAPROD A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodProd
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
        Else
            ' For any EsServ other than "0" or "1", query stays empty, so ExecuteNonQuery fails
            ' inside the Try, the message box appears and nothing is updated.
            If EsServ = "1" Then
                query = "UPDATE A SET
                     A.Precio1 = B.Precio1,
                     A.Precio2 = B.Precio2,
                     A.Precio3 = B.Precio3
                  FROM SASERV A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodServ
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
            End If
        End If
        Dim Sql As New SqlClient.SqlCommand(query, cnn)
        Sql.Parameters.AddWithValue("@NumeroZ", NumeroZ)
        Sql.Parameters.AddWithValue("@CodigoModulo", CodigoModulo)
        Try
            Sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al realizar ControlZ",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same join and filters as CtrolZ and also copies the unsuffixed factors: P1Factor to
    ''' P3Factor for products and services, and PU1Factor to PU3Factor for products only.
    ''' </summary>
    Public Sub CtrolZFactor(ByRef CodigoModulo As String, ByVal NumeroZ As String, ByVal EsServ As String)
        Conexion()
        Dim query As String = ""
        If EsServ = "0" Then
            query = "UPDATE A SET
                      A.Precio1 = B.Precio1,
                      A.Precio2 = B.Precio2,
                      A.Precio3 = B.Precio3,
                      A.PrecioU = B.PrecioU1,
                      A.PrecioU2 = B.PrecioU2,
                      A.PrecioU3 = B.PrecioU3,
                      A.P1Factor = B.P1Factor,
                      A.P2Factor = B.P2Factor,
                      A.P3Factor = B.P3Factor,
                      A.PU1Factor = B.PU1Factor,
                      A.PU2Factor = B.PU2Factor,
                      A.PU3Factor = B.PU3Factor
                  FROM SAPROD A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodProd
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
        Else
            ' As in CtrolZ, any other EsServ leaves the query empty and only the error message
            ' results.
            If EsServ = "1" Then
                query = "UPDATE A SET
                      A.Precio1 = B.Precio1,
                      A.Precio2 = B.Precio2,
                      A.Precio3 = B.Precio3,
                      A.P1Factor = B.P1Factor,
                      A.P2Factor = B.P2Factor,
                      A.P3Factor = B.P3Factor
                  FROM SASERV A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodServ
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
            End If
        End If
        Dim Sql As New SqlClient.SqlCommand(query, cnn)
        Sql.Parameters.AddWithValue("@NumeroZ", NumeroZ)
        Sql.Parameters.AddWithValue("@CodigoModulo", CodigoModulo)
        Try
            Sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al realizar ControlZ en factor",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of CtrolZ that applies the N-suffixed set. For example, a row with Precio1
    ''' 10.0000 and Precio1N 12.0000 leaves the master Precio1 at 12 after CtrolY and at 10 after
    ''' CtrolZ.
    ''' </summary>
    Public Sub CtrolY(ByRef CodigoModulo As String, ByVal NumeroZ As String, ByVal EsServ As String)
        Conexion()
        Dim query As String = ""
        If EsServ = "0" Then
            ' PrecioU1N goes into SAPROD.PrecioU, the same column mapping CtrolZ uses for
            ' PrecioU1.
            query = "UPDATE A SET
                      A.Precio1 = B.Precio1N,
                      A.Precio2 = B.Precio2N,
                      A.Precio3 = B.Precio3N,
                      A.PrecioU = B.PrecioU1N,
                      A.PrecioU2 = B.PrecioU2N,
                      A.PrecioU3 = B.PrecioU3N
                  FROM SAPROD A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodProd
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
        Else
            If EsServ = "1" Then
                query = "UPDATE A SET
                     A.Precio1 = B.Precio1N,
                     A.Precio2 = B.Precio2N,
                     A.Precio3 = B.Precio3N
                  FROM SASERV A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodServ
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
            End If
        End If
        Dim Sql As New SqlClient.SqlCommand(query, cnn)
        Sql.Parameters.AddWithValue("@NumeroZ", NumeroZ)
        Sql.Parameters.AddWithValue("@CodigoModulo", CodigoModulo)
        Try
            Sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al realizar ControlY",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of CtrolZFactor using the N-suffixed columns. Services receive only Precio1N to
    ''' Precio3N and P1FactorN to P3FactorN.
    ''' </summary>
    Public Sub CtrolYFactor(ByRef CodigoModulo As String, ByVal NumeroZ As String, ByVal EsServ As String)
        Conexion()
        Dim query As String = ""
        If EsServ = "0" Then
            query = "UPDATE A SET
                      A.Precio1 = B.Precio1N,
                      A.Precio2 = B.Precio2N,
                      A.Precio3 = B.Precio3N,
                      A.PrecioU = B.PrecioU1N,
                      A.PrecioU2 = B.PrecioU2N,
                      A.PrecioU3 = B.PrecioU3N,
                      A.P1Factor = B.P1FactorN,
                      A.P2Factor = B.P2FactorN,
                      A.P3Factor = B.P3FactorN,
                      A.PU1Factor = B.PU1FactorN,
                      A.PU2Factor = B.PU2FactorN,
                      A.PU3Factor = B.PU3FactorN
                  FROM SAPROD A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodProd
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
        Else
            If EsServ = "1" Then
                query = "UPDATE A SET
                      A.Precio1 = B.Precio1N,
                      A.Precio2 = B.Precio2N,
                      A.Precio3 = B.Precio3N,
                      A.P1Factor = B.P1FactorN,
                      A.P2Factor = B.P2FactorN,
                      A.P3Factor = B.P3FactorN
                  FROM SASERV A
                  INNER JOIN TALNORIOControlZ B ON B.CodProd = A.CodServ
                  WHERE
                  B.NumeroD = @NumeroZ AND B.CodMod=@CodigoModulo"
            End If
        End If
        Dim Sql As New SqlClient.SqlCommand(query, cnn)
        Sql.Parameters.AddWithValue("@NumeroZ", NumeroZ)
        Sql.Parameters.AddWithValue("@CodigoModulo", CodigoModulo)
        Try
            Sql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al realizar ControlY factor",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

End Module
