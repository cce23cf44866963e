Imports System.ComponentModel

Public Class PerFormPpal
    ''' <summary>
    ''' Code of the selected level, and of the user when a user node is selected ("" means the level
    ''' itself). Both are set only by TreeView1_AfterSelect and are passed to every permission call.
    ''' </summary>
    Dim CodNivlSel As String = ""
    Dim CodUsuaSel As String = ""
    ''' <summary>
    ''' True while AfterSelect sets the checks in code, so the change handlers do not save those
    ''' changes.
    ''' </summary>
    Dim Cargando As Boolean

    ''' <summary>
    ''' TreeView1: los niveles (texto "código descripción", como InsertarNiveles los agrega) con sus
    ''' usuarios. TreeView2: los módulos por CodPadre, marcados según el permiso del nivel o usuario.
    ''' </summary>
    Private Sub PerFormPpal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ImageList1.Images.Add(My.Resources.Btn_Us)
        ImageList1.Images.Add(My.Resources.User)
        TreeView1.Nodes.Clear()
        Dim Raiz As TreeNode = TreeView1.Nodes.Add("Niveles")
        Dim Usuarios As DataTable = MostrarUsuarios("", "")
        For Each Nivel As DataRow In MostrarNiveles("", "").Rows
            Dim NodoNivel As TreeNode = Raiz.Nodes.Add(Nivel("CodNivl").ToString & " " & Nivel("Descrip").ToString)
            ' CInt makes the filter numeric, e.g. level 3 gives "CodNivl=3".
            For Each Usuario As DataRow In Usuarios.Select("CodNivl=" & CInt(Nivel("CodNivl")))
                ' The Tag keeps the user code that AfterSelect reads back.
                NodoNivel.Nodes.Add(Usuario("CodUsua").ToString & " " & Usuario("Descrip").ToString).Tag = Usuario("CodUsua").ToString
            Next
        Next
        Raiz.Expand()

        Dim Modulos As DataTable = MostrarModulos()
        For Each Modulo As DataRow In Modulos.Rows
            ' Parents are searched by Name among the nodes already added, so a module listed
            ' before its parent is placed at the root.
            Dim Padre As TreeNode() = TreeView2.Nodes.Find(Modulo("CodPadre").ToString, True)
            Dim Nodo As New TreeNode(Modulo("Descrip").ToString) With {.Name = Modulo("CodMod").ToString}
            If Padre.Length > 0 Then Padre(0).Nodes.Add(Nodo) Else TreeView2.Nodes.Add(Nodo)
        Next
        TreeView2.ExpandAll()
        ' Both stay disabled until a level or user is selected.
        TreeView2.Enabled = False
        CheckBox1.Enabled = False
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        CodNivlSel = ""
        CodUsuaSel = ""
        ' The level code is the first word of the node text, e.g. "3 Cajeros" gives "3". The root
        ' (level 0) leaves both codes empty.
        If e.Node.Level = 1 Then CodNivlSel = Split(e.Node.Text, " ")(0)
        If e.Node.Level = 2 Then
            CodNivlSel = Split(e.Node.Parent.Text, " ")(0)
            CodUsuaSel = e.Node.Tag
        End If
        Label1.Text = If(CodNivlSel = "", "", e.Node.Text)
        TreeView2.Enabled = CodNivlSel <> ""
        Cargando = True
        CheckBox1.Enabled = CodUsuaSel <> ""
        ' AndAlso keeps MostrarUsuarios from running when a level is selected.
        CheckBox1.Checked = CodUsuaSel <> "" AndAlso MostrarUsuarios(CodUsuaSel, "").Rows(0)("TALNORIOPrevNivl").ToString = "1"
        ' Every module, nested ones included, is checked again from the table, and unchecked when
        ' it has no row.
        For Each Nodo As TreeNode In Nodos(TreeView2.Nodes)
            Dim Permiso As DataTable = MostrarTALNORIOPerMod(CodUsuaSel, CodNivlSel, Nodo.Name)
            Nodo.Checked = Permiso IsNot Nothing AndAlso Permiso.Rows.Count > 0 AndAlso Permiso.Rows(0)("Resp").ToString = "1"
        Next
        Cargando = False
    End Sub

    Private Function Nodos(Lista As TreeNodeCollection) As List(Of TreeNode)
        ' Parents come before their children, in tree order.
        Nodos = New List(Of TreeNode)
        For Each Nodo As TreeNode In Lista
            Nodos.Add(Nodo)
            ' Recursive call that adds the whole subtree below this node.
            Nodos.AddRange(Nodos(Nodo.Nodes))
        Next
    End Function

    Private Sub TreeView2_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView2.AfterCheck
        If Cargando Then Exit Sub
        ' Saves for the user when one is selected, else for the level. The module code is looked
        ' up by the node text, not by its Name.
        ModificarPerMod(If(e.Node.Checked, "1", "0"), CodUsuaSel, CodNivlSel, MostrarCampoTALNORIOMod(e.Node.Text))
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If Cargando Then Exit Sub
        ' The flag is stored for the selected user only; the box is enabled only for user nodes.
        ModificarPrevalece(CodUsuaSel, If(CheckBox1.Checked, "1", "0"))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Then Exit Sub
        InsertarNiveles(TextBox1.Text)
        TextBox1.Text = ""
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only level nodes can be deleted.
        If TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Level <> 1 Then Exit Sub
        If MsgBox("¿Borrar el nivel " & TreeView1.SelectedNode.Text & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' CodNivlSel holds this node's code, set when the node was selected.
            BorrarNiveles(CodNivlSel)
        End If
    End Sub

    ''' <summary>Las preguntas del módulo marcado en TreeView2 para el nivel o usuario elegido.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Needs a level or user and a module to be selected.
        If CodNivlSel = "" Or TreeView2.SelectedNode Is Nothing Then Exit Sub
        If PreguntasModulos(TreeView2.SelectedNode.Name).Rows.Count = 0 Then
            MsgBox("Este módulo no tiene preguntas", MsgBoxStyle.Information)
            Exit Sub
        End If
        PerFormPre.Modu_Pre = TreeView2.SelectedNode.Name
        PerFormPre.Nivl_Pre = CodNivlSel
        ' An empty User_Pre makes PerFormPre work on the level.
        PerFormPre.User_Pre = CodUsuaSel
        PerFormPre.ShowDialog()
        PerFormPre.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form6.ShowDialog()
        Form6.Close()
    End Sub

    Private Sub PerFormPpal_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Form11 is shown again whenever this form closes.
        Form11.Show()
    End Sub

End Class
