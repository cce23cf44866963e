Public Class PerFormPre
    ''' <summary>Pregunta, módulo, nivel y usuario ("" para el nivel) que PerFormClav lee.</summary>
    Public Codi_Pre, Modu_Pre, Nivl_Pre, User_Pre As String

    ''' <summary>
    ''' Las preguntas del módulo con lo guardado en TALNORIOPreMod para el nivel o el usuario; las que
    ''' no tienen fila se guardan permitidas y sin clave, como ActualizarPreNotExistsDGV las crea.
    ''' </summary>
    Private Sub PerFormPre_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim DT As DataTable = PreguntasModulos(Modu_Pre)
        DT.Columns.Add("SI/NO", GetType(Boolean))
        For Each R As DataRow In DT.Rows
            R("CodNivl") = Nivl_Pre
            R("CodUsua") = User_Pre
            Dim Guardada As DataTable = MostrarPreguntas(User_Pre, Nivl_Pre, R("CodMod"), R("CodPre"))
            If Guardada IsNot Nothing AndAlso Guardada.Rows.Count > 0 Then
                R("SI/NO") = Guardada.Rows(0)("Resp").ToString = "1"
                R("EsClave") = If(Guardada.Rows(0)("Clave").ToString = "1", "1", "0")
                R("Parametros") = Guardada.Rows(0)("Parametro").ToString
            Else
                R("SI/NO") = True
                R("EsClave") = "0"
            End If
            R("Con Clave") = ImagenClave(R("EsClave"))
        Next
        MultiData.DataSource = DT
        ActualizarPreNotExistsDGV()
    End Sub

    Private Function ImagenClave(EsClave As String) As Object
        Return DevolverImagenesSQL(If(EsClave = "1", My.Resources.Candado, My.Resources.CandadoA))
    End Function

    ''' <summary>
    ''' "Con Clave" abre PerFormClav con los niveles que aprueban; "Parametros" abre el buscador
    ''' cuando la pregunta pide un depósito, una instancia o un usuario.
    ''' </summary>
    Private Sub MultiData_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles MultiData.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim R As DataGridViewRow = MultiData.Rows(e.RowIndex)
        Select Case MultiData.Columns(e.ColumnIndex).Name
            Case "Con Clave"
                Codi_Pre = R.Cells("CodPre").Value
                PerFormClav.ShowDialog()
                PerFormClav.Close()
                If BotonPres = "SI" Then
                    R.Cells("EsClave").Value = If(CInt(Resp_Clav) > 0, "1", "0")
                    R.Cells("Con Clave").Value = ImagenClave(R.Cells("EsClave").Value)
                    ModificarClavePreMod(User_Pre, Nivl_Pre, Modu_Pre, Codi_Pre, R.Cells("EsClave").Value)
                End If
            Case "Parametros"
                Dim Tipo As String = R.Cells("EsParam").Value.ToString
                If Tipo = "Depositos" Or Tipo = "Instancias" Or Tipo = "Usuarios" Then
                    BotonPres = Tipo
                    FiltroBusq = ""
                    EsServ = "0"
                    Form8.ShowDialog()
                    Form8.Close()
                    If Seleccion <> "" Then R.Cells("Parametros").Value = Split(Seleccion, "|")(0)
                    Seleccion = ""
                End If
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        MultiData.EndEdit()
        ActualizarPreNotExistsDGV()
        ActualizarPreguntas()
        BorrarClavesSinCheck()
        Close()
    End Sub

End Class
