Imports System.Data.SqlClient
Module Usuarios
    Public CodUsua As String
    ' Nivel y acceso del supervisor que se identificó en Form80.
    Public CodNivl As String = "0"
    Public ConAcceso As String = "0"

    ' El nivel del usuario está en dos caracteres de SData (decena en SData2, unidad en SData1).
    Private Const NivelSQL As String = "CONVERT(INT,CONCAT(SUBSTRING(A.SData2,193,1),SUBSTRING(A.SData1,77,1)))"

    ''' <summary>
    ''' Both filters are optional and an empty string skips them. CodUsua_F is an exact code and
    ''' Filtro_F is a prefix of either the name or the code. User values always travel as
    ''' parameters; only fixed fragments are concatenated. The same level expression is used both as
    ''' the output column and in the join, so DesNivl is '' when SSNIVL has no such level. A
    ''' non-digit in either SData position makes CONVERT, and so the whole query, fail. That shows a
    ''' message and returns Nothing.
    ''' </summary>
    Public Function MostrarUsuarios(ByRef CodUsua_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""
        If Filtro_F <> "" Then Filtro = "AND (A.Descrip LIKE @Filtro + '%' OR A.CodUsua LIKE @Filtro + '%') "
        If CodUsua_F <> "" Then Where = "AND A.CodUsua=@CodUsua "
        Try
            Conexion()
            cmd = New SqlCommand("SELECT A.*," & NivelSQL & " AS CodNivl,IsNull(B.Descrip,'') AS DesNivl FROM SSUSRS A " &
                                 "LEFT JOIN SSNIVL B ON B.CodNivl=" & NivelSQL & " WHERE (1=1) " & Where & Filtro & "ORDER BY A.CodUsua")
            cmd.Connection = cnn
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            If CodUsua_F <> "" Then cmd.Parameters.AddWithValue("@CodUsua", CodUsua_F)
            Using tbl As New DataTable
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(tbl)
                    Return tbl
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Usuarios", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    Public Function MostrarNiveles(ByRef CodNivl_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        ' The code and description filters can be combined; the code is exact and the description
        ' is a prefix.
        If CodNivl_F <> "" Then Where &= "AND CodNivl=@CodNivl "
        If Filtro_F <> "" Then Where &= "AND Descrip LIKE @Filtro + '%' "
        Try
            Conexion()
            cmd = New SqlCommand("SELECT CodNivl,Descrip FROM SSNIVL WHERE (1=1) " & Where & "ORDER BY CodNivl")
            cmd.Connection = cnn
            If CodNivl_F <> "" Then cmd.Parameters.AddWithValue("@CodNivl", CodNivl_F)
            If Filtro_F <> "" Then cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            Using tbl As New DataTable
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(tbl)
                    Return tbl
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Niveles", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' 1 = usuario y clave correctos, 0 = clave inválida, 2 = el usuario no existe. La clave no
    ''' distingue mayúsculas (las cajas de clave escriben en mayúsculas); un usuario sin clave
    ''' guardada no entra.
    ''' </summary>
    Public Function VerificarClave(Dt As DataTable, Clave_F As String) As Integer
        ' Order matters here: a failed query (Nothing) and a missing user both report 2. Only a
        ' NULL password is rejected outright. Otherwise both sides are upper-cased, so a stored
        ' "abc" accepts "ABC" and returns 1.
        If Dt Is Nothing OrElse Dt.Rows.Count = 0 Then Return 2
        If IsDBNull(Dt.Rows(0)("Password")) Then Return 0
        Return If(UCase(Dt.Rows(0)("Password")) = UCase(Clave_F), 1, 0)
    End Function

    ''' <summary>
    ''' Con 1 guarda la sesión (CodUsua, DesUsua, CodNivl, DesNivl, EmailUsua) que Form11 lee.
    ''' </summary>
    Public Function ConsultarUsuario(ByRef Usuario_F As String, ByVal Clave_F As String) As Integer
        ' An empty user answers 2 without querying. Usuario_F is passed on and never changed.
        If Usuario_F = "" Then Return 2
        Dim Dt As DataTable = MostrarUsuarios(Usuario_F, "")
        Dim Resp As Integer = VerificarClave(Dt, Clave_F)
        ' My.Settings is written and saved only on success, so a failed attempt leaves the
        ' previous session's values in place.
        If Resp = 1 Then
            With Dt.Rows(0)
                My.Settings.CodUsua = .Item("CodUsua").ToString
                My.Settings.DesUsua = .Item("Descrip").ToString
                ' This is the level computed from SData in MostrarUsuarios, not a stored column.
                My.Settings.CodNivl = .Item("CodNivl").ToString
                My.Settings.DesNivl = .Item("DesNivl").ToString
                My.Settings.EmailUsua = .Item("Email").ToString
            End With
            My.Settings.Save()
        End If
        Return Resp
    End Function

    ''' <summary>
    ''' Usuario propio del complemento, de nivel 1 (Directiva) y sin clave, así que nadie entra con él.
    ''' </summary>
    Public Sub InsertarRegUserSOLDANEX()
        Conexion()
        ' The padding puts the level digits where NivelSQL reads them. SData1 is 76 spaces plus
        ' '1', so position 77 is '1'. SData2 is 192 spaces plus '0', so position 193 is '0'.
        ' CONCAT gives '01', which converts to 1. No Password is written, so VerificarClave sees
        ' NULL and returns 0.
        Dim sql As String = "IF NOT EXISTS(SELECT * FROM SSUSRS WHERE CodUsua='SOLDANEX')
                 INSERT INTO SSUSRS (CodUsua,Descrip,SData1,SData2) VALUES ('SOLDANEX','SOLDANEX',REPLICATE(' ',76)+'1',REPLICATE(' ',192)+'0')"
        Dim CMD_bd As SqlCommand = New SqlCommand(sql, cnn)
        Try
            CMD_bd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Usuario SOLDANEX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
End Module
