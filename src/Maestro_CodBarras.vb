' Manages the alternate barcodes of products stored in SACODBAR, and checks whether a code clashes
' with a barcode or a reference of another product. Each routine calls Conexion and then runs a
' parameterized command on the shared connection cnn. The write routines close cnn in Finally.
' Errors are shown to the user in a message box rather than raised, except in
' ComprobarRefereSAPROD, which returns them as text. CrearCodBarra runs its duplicate check and
' its insert in one serializable batch, so another session cannot slip in between them.
Imports System.Data.SqlClient
Module Maestro_CodBarras

    ''' <summary>
    ''' Returns the barcode rows of one product from the view, or Nothing after showing the error. A
    ''' null code is sent as an empty string, which gives an empty table rather than a failure. The
    ''' ExecuteNonQuery result is taken as a Boolean, so any nonzero value leads to the fill, and
    ''' the query then runs a second time through the adapter.
    ''' </summary>
    Public Function MostrarCodBarras(ByRef CodItem_F As String) As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM VW_ADM_SACODBAR_DMX_TALNORIO WHERE CodProd=@CodProd")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@CodProd", If(CodItem_F, ""))
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar codigo de barras", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds CodBarra_F as an alternate code of product CodItem_F. The batch reports back one row
    ''' holding an error count, the product that already owns the code and the requested product,
    ''' and these three values decide which message the user sees. Nothing is returned to the
    ''' caller, so a failure shows only through the message box.
    ''' </summary>
    Public Sub CrearCodBarra(ByRef CodBarra_F As String, CodItem_F As String)
        Conexion()
        Dim ERROR_T = ""
        Dim CodItem_T = ""
        Dim CodProd_T = ""
        ' UPDLOCK and HOLDLOCK under SERIALIZABLE keep the range for this code locked until
        ' commit, so two sessions adding the same code cannot both find it absent. The batch sets
        ' 1004 itself when the code already exists, and any nonzero count rolls the transaction
        ' back.
        Dim Query = "SET TRANSACTION ISOLATION LEVEL SERIALIZABLE" & vbCrLf &
                    "BEGIN TRANSACTION PROD" & vbCrLf &
                    "SET DATEFORMAT YMD;" & vbCrLf &
                    "DECLARE @NUMERRORS INT;" & vbCrLf &
                    "SET @NUMERRORS=0;" & vbCrLf &
                    "DECLARE @CodProd VARCHAR(20)" & vbCrLf &
                    "DECLARE @CodAlte VARCHAR(20)" & vbCrLf &
                    "DECLARE @CodItem VARCHAR(20)" & vbCrLf &
                    "SET @CodProd=@P_CodProd" & vbCrLf &
                    "SET @CodAlte=@P_CodAlte" & vbCrLf &
                    "SET @CodItem=(SELECT TOP 1 CodProd FROM SACODBAR WITH (UPDLOCK, HOLDLOCK) WHERE CodAlte=@CodAlte)" & vbCrLf &
                    "    IF NOT EXISTS(SELECT TOP 1 * FROM SACODBAR WITH (UPDLOCK, HOLDLOCK) WHERE CodAlte=@CodAlte)" & vbCrLf &
                    "        BEGIN" & vbCrLf &
                    "            INSERT SACODBAR (CodProd,CodAlte) VALUES (@CodProd,@CodAlte)" & vbCrLf &
                    "            SET @NUMERRORS=@NUMERRORS+@@ERROR;" & vbCrLf &
                    "        END" & vbCrLf &
                    "    ELSE" & vbCrLf &
                    "      SET  @NUMERRORS=1004;" & vbCrLf &
                "IF @NUMERRORS>0" & vbCrLf &
                "    ROLLBACK TRANSACTION PROD;" & vbCrLf &
                "ELSE" & vbCrLf &
                "    COMMIT TRANSACTION PROD;" & vbCrLf &
                "SELECT @NUMERRORS AS ERROR, ISNULL(@CodItem,'') AS CodItem, ISNULL(@CodProd,'') AS CodProd;"

        Dim cmd = New SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@P_CodProd", If(CodItem_F, ""))
        cmd.Parameters.AddWithValue("@P_CodAlte", If(CodBarra_F, ""))
        Try
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read Then
                ERROR_T = reader("ERROR").ToString
                CodItem_T = reader("CodItem").ToString
                CodProd_T = reader("CodProd").ToString
            End If
            ' In the duplicate case, CodItem is the product that currently owns the code. Example:
            ' code 7501 held by product A and requested for A gives equal values and the "already
            ' assigned to this product" message, while the same code requested for B gives the
            ' message naming A.
            If ERROR_T = "1004" And CodItem_T = CodProd_T Then
                Throw New ArgumentException("Este codigo ya lo tiene asignado este producto!!!")
            End If
            If ERROR_T = "1004" And CodItem_T <> CodProd_T Then
                Throw New ArgumentException("Este codigo lo tiene asignado el producto " & CodItem_T & " !!!")
            End If

            ' Any other nonzero count taken from @@ERROR is reported as a generic database
            ' failure. A count of 0 means the insert was committed, and no message is shown.
            If ERROR_T > 0 And ERROR_T <> 1004 Then
                Throw New ArgumentException("Error ejecutando acción en base de datos!!!")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error registrando codigo de barras", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every barcode row selected in Form24.MultiData, matching both CodProd and CodAlte so
    ''' that only that pairing is removed. One command is reused, and its parameters are cleared
    ''' before each row. There is no transaction: an exception stops the loop, and rows already
    ''' deleted stay deleted.
    ''' </summary>
    Public Sub BorrarCodBarra()
        Conexion()
        Dim Query As String
        Query = "DELETE SACODBAR WHERE CodProd=@CodProd And CodAlte=@CodAlte;"
        Dim cmd = New SqlCommand(Query, cnn)
        Try
            For i As Integer = 0 To Form24.MultiData.SelectedRows.Count - 1
                Dim selectedRow = Form24.MultiData.SelectedRows.Item(i)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CodProd", Convert.ToString(selectedRow.Cells("Codprod").Value))
                cmd.Parameters.AddWithValue("@CodAlte", Convert.ToString(selectedRow.Cells("CodAlte").Value))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error borrando codigo de barras", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns an empty string when no other product uses CodigoBarras_F as its reference or as a
    ''' barcode. Otherwise it returns a heading followed by one line per conflicting product, giving
    ''' its code, its description and whether the match was a reference or a barcode. Errors are
    ''' also returned as text, which is never empty.
    ''' </summary>
    Public Function ComprobarRefereSAPROD(ByRef Cod_Prod As String, CodigoBarras_F As String) As String
        Try

            Conexion()
            Dim Resultado_T = ""
            Dim msg As String = "Referencia ya existe en producto:" & vbCrLf
            Dim CodsBarra As DataTable = New DataTable
            ' The CTE merges nonblank product references and all barcodes into one list. The
            ' product being edited is excluded, so a product never clashes with its own codes.
            cmd = New SqlCommand("DECLARE @CODPROD AS VARCHAR(20)" & vbCrLf &
                                 "DECLARE @CODBARR AS VARCHAR(20)" & vbCrLf &
                                 "    SET @CODPROD=@P_CodProd" & vbCrLf &
                                 "    SET @CODBARR=@P_CodBarr" & vbCrLf &
                                 "        ;WITH CB AS(" & vbCrLf &
                                 "	        SELECT CodProd,Descrip,ISNULL(Refere,'')Refere,'' CodAlte,'Referencia.' EsRefere FROM SAPROD WHERE ISNULL(Refere,'')<>''" & vbCrLf &
                                 "        UNION ALL" & vbCrLf &
                                 "	        SELECT A.CodProd,B.Descrip,'' Refere,A.CodAlte,'Cod Barra.' FROM SACODBAR A " & vbCrLf &
                                 "                INNER JOIN SAPROD B ON B.CodProd=A.CodProd)" & vbCrLf &
                                 "        SELECT * FROM CB" & vbCrLf &
                                 "        WHERE CodProd<>@CODPROD " & vbCrLf &
                                 "		        AND (ISNULL(Refere,'')=@CODBARR OR CodAlte=@CODBARR)" & vbCrLf &
                                 "        ORDER BY CodProd")
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@P_CodProd", If(Cod_Prod, ""))
            cmd.Parameters.AddWithValue("@P_CodBarr", If(CodigoBarras_F, ""))
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        CodsBarra = dt
                    End Using
                End Using
            Else
                CodsBarra = Nothing
            End If
            If CodsBarra IsNot Nothing AndAlso CodsBarra.Rows.Count > 0 Then

                For Each row As DataRow In CodsBarra.Rows
                    Resultado_T &= "  -" & row("CodProd").ToString & " - " & row("Descrip").ToString & " - Tipo: " & row("EsRefere").ToString & vbCrLf

                Next
            End If
            ' The heading is added only when at least one row matched, so a result with no
            ' conflict stays empty.
            If Resultado_T <> "" Then
                Resultado_T = msg & Resultado_T
            End If
            Return Resultado_T
        Catch ex As Exception
            Return "Error al mostrar codigo de barras" & vbCrLf & ex.Message
        End Try
    End Function
End Module
