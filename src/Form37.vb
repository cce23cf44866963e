''' <summary>
''' Plantillas de inventario (módulo 11): lista, crea, modifica y borra plantillas con Form38.
''' "Cargar" devuelve el código escogido en Maestros.Seleccion ("" si se cierra sin escoger).
''' </summary>
Public Class Form37
    Private Sub Form37_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Seleccion is cleared first, so closing without choosing returns "".
        Seleccion = ""
        Cargar()
    End Sub

    Sub Cargar()
        ' "*" is turned into the SQL wildcard "%", so "AB*" searches "AB%". The list is also
        ' filtered by the current user's code.
        MultiData.DataSource = MostrarPlantInventFiltro("", Replace(TextBox1.Text, "*", "%"), My.Settings.CodUsua)
        For Each Col As DataGridViewColumn In MultiData.Columns
            ' Only four columns are visible. Descrip is 300 wide and the others are 90.
            Col.Visible = {"CodPlan", "Descrip", "CodUbic", "CodInst"}.Contains(Col.Name)
            Col.Width = If(Col.Name = "Descrip", 300, 90)
        Next
        ' The grid returns to the last plan in CodPlan, such as the one just edited.
        PosicionarFilaDG_1("CodPlan", CodPlan, MultiData)
    End Sub

    Function Puede(CodPre As Integer) As Boolean
        ' The answer is split on "|". Only "SI" in the first part allows the action, any other
        ' non-empty text is shown as a warning, and empty denies silently.
        Dim R() As String = Split(RespPreMod(11, CodPre), "|")
        If R(0) <> "SI" And R(0) <> "" Then MsgBox(R(0), vbExclamation)
        Return R(0) = "SI"
    End Function

    Sub Editar(Codigo As String, Usua As Integer)
        ' Form38 reads the shared CodPlan and EsUsua. An empty code and 0 mean a new template.
        CodPlan = Codigo : EsUsua = Usua
        Form38.ShowDialog()
        Form38.Close()
        Cargar()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Puede(1) Then Editar("", 0)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim R As DataGridViewRow = MultiData.CurrentRow
        ' Appending "" turns a null EsUsua into text that Val reads as 0.
        If R IsNot Nothing AndAlso Puede(2) Then Editar(R.Cells("CodPlan").Value, Val(R.Cells("EsUsua").Value & ""))
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim R As DataGridViewRow = MultiData.CurrentRow
        If R IsNot Nothing AndAlso Puede(3) Then
            BorrarPlantillaInv(R.Cells("CodPlan").Value)
            ' CodPlan is cleared so Cargar does not look for the deleted template.
            CodPlan = ""
            Cargar()
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If MultiData.CurrentRow IsNot Nothing Then
            ' Seleccion must be set before closing, because the caller reads it after the form is
            ' gone.
            Seleccion = MultiData.CurrentRow.Cells("CodPlan").Value
            Me.Close()
        End If
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Cargar()
        End If
    End Sub
End Class
