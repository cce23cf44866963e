' Shows the level list in a grid with a leading checkbox column and copies four codes from
' PerFormPre into hidden columns on every row. Each row is then checked when
' PerPreguntas.MostrarClaves returns rows for that row's CodNivl. The accept button calls
' PerPreguntas.InsertaClavesEnNiveles, stores the number of checked rows in Permisologia.Resp_Clav
' and sets PreciosUnit.BotonPres to "SI". The picture box closes with BotonPres empty instead.
' Load must build the grid before filling codes or loading checks, because both steps read columns
' by name.
Imports System.Data.SqlClient
Public Class PerFormClav
    Private Sub PerFormClav_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GridClavesNiveles()
        ' The columns written here exist only after GridClavesNiveles has added them.
        For i As Integer = 0 To MultiData.Rows.Count - 1
            With MultiData.Rows(i)
                .Cells("CodPre").Value = PerFormPre.Codi_Pre
                .Cells("CodMod").Value = PerFormPre.Modu_Pre
                .Cells("CodNivel").Value = PerFormPre.Nivl_Pre
                .Cells("CodUsua").Value = PerFormPre.User_Pre
            End With
        Next
        CargarClaves()
    End Sub

    Sub GridClavesNiveles()
        With Me.MultiData
            Dim CheckColumn As DataGridViewCheckBoxColumn
            ' The bound table must supply the Descrip and CodNivl columns, because they are looked
            ' up by name below and a missing one makes those lines throw.
            .DataSource = Usuarios.MostrarNiveles("", "")
            CheckColumn = New DataGridViewCheckBoxColumn()
            With CheckColumn
                MultiData.Columns.Add(CheckColumn)
                .Name = "Si"
                .Width = 70
                ' CargarClaves writes True/False rather than 1/0, and the count uses CBool, so
                ' both forms read correctly.
                .TrueValue = 1
                .FalseValue = 0
                .DisplayIndex = 0
                .Frozen = False
            End With
            Dim CheckColumn2 As DataGridViewColumn
            CheckColumn2 = New DataGridViewTextBoxColumn()
            With CheckColumn2
                MultiData.Columns.Add(CheckColumn2)
                .DisplayIndex = 3
                .Name = "CodPre"
            End With
            Dim CheckColumn3 As DataGridViewColumn
            CheckColumn3 = New DataGridViewTextBoxColumn()
            With CheckColumn3
                MultiData.Columns.Add(CheckColumn3)
                .DisplayIndex = 4
                .Name = "CodMod"
            End With
            Dim CheckColumn4 As DataGridViewColumn
            CheckColumn4 = New DataGridViewTextBoxColumn()
            With CheckColumn4
                MultiData.Columns.Add(CheckColumn4)
                .DisplayIndex = 5
                .Name = "CodNivel"
            End With
            Dim CheckColumn5 As DataGridViewColumn
            CheckColumn5 = New DataGridViewTextBoxColumn()
            With CheckColumn5
                MultiData.Columns.Add(CheckColumn5)
                .DisplayIndex = 6
                .Name = "CodUsua"
            End With
            .Columns("Descrip").ReadOnly = True
            .Columns("Descrip").Width = 250
            .ColumnHeadersVisible = False
            .Columns("CodPre").Visible = False
            .Columns("CodMod").Visible = False
            .Columns("CodNivl").Visible = False
            .Columns("CodNivel").Visible = False
            .Columns("CodUsua").Visible = False
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        PerPreguntas.InsertaClavesEnNiveles()
        Dim cont As Integer = 0
        For Each row As DataGridViewRow In MultiData.Rows
            ' Unset cells are Nothing and CBool gives False for them; with 3 of 5 rows ticked,
            ' Resp_Clav becomes 3.
            If CBool(row.Cells("Si").Value) Then cont += 1
        Next
        Permisologia.Resp_Clav = cont
        PreciosUnit.BotonPres = "SI"
        Close()
    End Sub

    Sub CargarClaves()
        Dim dta As New DataTable
        For Each row As DataGridViewRow In MultiData.Rows
            ' This runs one query per grid row, keyed by the shared PerFormPre codes plus that
            ' row's own CodNivl.
            dta = PerPreguntas.MostrarClaves(PerFormPre.User_Pre, PerFormPre.Nivl_Pre, PerFormPre.Modu_Pre, PerFormPre.Codi_Pre, row.Cells("CodNivl").Value)
            If dta.Rows.Count > 0 Then
                row.Cells("Si").Value = True
            ElseIf dta.Rows.Count = 0 Then
                row.Cells("Si").Value = False
            End If
        Next
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' An empty value, unlike "SI", tells the calling code that the dialog was dismissed
        ' without accepting.
        PreciosUnit.BotonPres = ""
        Close()
    End Sub
End Class
