''' <summary>
''' Drives the permission screens and checks the database after each step. The tests create and
''' delete a level from the PerFormPpal tree, deny a module so that a menu panel disappears, and
''' flag a question so that a supervisor is asked for. They also toggle a station's saved login
''' through Form6 and list audit rows in Form9. Actions run inside Mensajes, which collects the
''' message box texts, while AlAbrir queues a handler for a dialog that a later action opens.
''' </summary>
Public Class PermisosPruebas
    Inherits PruebaUI

    ''' <summary>
    ''' Searches only the root's direct children. Callers pass "2 " with its trailing space so that
    ''' level 2 cannot match a code such as 21. First throws when no node matches.
    ''' </summary>
    Private Function Nodo(Arbol As TreeView, Inicio As String) As TreeNode
        Return Arbol.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(N) N.Text.StartsWith(Inicio))
    End Function

    <Fact>
    Public Sub UnNivelSeCreaYSeBorraDesdeElArbol()
        Instalado()
        ' Answers the delete confirmation with Yes. It is set back to None afterwards so that
        ' later tests do not inherit it.
        Respuesta = DialogResult.Yes
        Dim Textos = Mensajes(
            Sub()
                Dim F = Formas.PerFormPpal
                F.Show()
                F.TextBox1.Text = "BODEGA"
                F.Button1.PerformClick()
                ' The new level gets code 4, and its node text is the code, a space, and the
                ' description.
                Assert.Equal("4 BODEGA", F.TreeView1.SelectedNode.Text)
                Assert.Equal(1, Consultar("SELECT * FROM SSNIVL WHERE CodNivl=4 AND Descrip='BODEGA'").Rows.Count)
                F.Button2.PerformClick()
                Assert.Null(F.TreeView1.Nodes.Find("4 BODEGA", True).FirstOrDefault())
                F.Close()
            End Sub)
        Respuesta = DialogResult.None
        Assert.Contains("Nivel Borrado con Exito", Textos)
        Assert.Equal(0, Consultar("SELECT * FROM SSNIVL WHERE Descrip='BODEGA'").Rows.Count)
        ' Deleting the level also removes its module permission rows.
        Assert.Equal(0, Consultar("SELECT * FROM TALNORIOPerMod WHERE CodNivl=4").Rows.Count)
    End Sub

    <Fact>
    Public Sub UnModuloNegadoAlNivelSeOcultaEnElMenu()
        Instalado()
        TALNORIO.My.MySettings.Default.CodUsua = "SUPER"
        TALNORIO.My.MySettings.Default.CodNivl = "2"
        Dim Visible As Boolean
        Mensajes(Sub()
                     Formas.Form11.Show()
                     Visible = Formas.Form11.Panel7.Visible
                     ' Dropping the instance makes the next Show build a new menu, which reads the
                     ' permissions again.
                     Formas.Form11 = Nothing
                 End Sub)
        Assert.True(Visible)

        Mensajes(Sub()
                     Dim F = Formas.PerFormPpal
                     F.Show()
                     F.TreeView1.SelectedNode = Nodo(F.TreeView1, "2 ")
                     ' No save button is pressed; the Resp of 0 checked below is written either by
                     ' the uncheck or by closing the form.
                     F.TreeView2.Nodes.Find("7", True)(0).Checked = False
                     F.Close()
                 End Sub)
        Mensajes(Sub()
                     Formas.Form11.Show()
                     Visible = Formas.Form11.Panel7.Visible
                     Formas.Form11 = Nothing
                 End Sub)
        Assert.False(Visible)
        Assert.Equal("0", Consultar("SELECT Resp FROM TALNORIOPerMod WHERE CodUsua='' AND CodNivl=2 AND CodMod=7").Rows(0)(0).ToString)
        Consultar("UPDATE TALNORIOPerMod SET Resp=1 WHERE CodUsua='' AND CodNivl=2 AND CodMod=7")
    End Sub

    <Fact>
    Public Sub UnaPreguntaConClavePideAlSupervisorEnElDespacho()
        Instalado()
        TALNORIO.My.MySettings.Default.CodUsua = "SUPER"
        TALNORIO.My.MySettings.Default.CodNivl = "2"
        ' Queued before the steps below. It ticks column 2 of the level 1 row and confirms the
        ' next PerFormClav that opens.
        AlAbrir(Of PerFormClav)(Sub(F)
                                    Nodo1(F).Cells(2).Value = True
                                    F.Button1.PerformClick()
                                End Sub)
        Mensajes(Sub()
                     Dim F = Formas.PerFormPre
                     F.Modu_Pre = "18" : F.Nivl_Pre = "2" : F.User_Pre = ""
                     F.Show()
                     ' Calls the private cell-click handler as a click on row 0 of the "Con Clave"
                     ' column would. The next line shows that it set EsClave to "1".
                     GetType(PerFormPre).GetMethod("MultiData_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                         Invoke(F, {F.MultiData, New DataGridViewCellEventArgs(F.MultiData.Columns("Con Clave").Index, 0)})
                     Assert.Equal("1", F.MultiData.Rows(0).Cells("EsClave").Value)
                     F.Button1.PerformClick()
                 End Sub)
        Assert.Equal("1", Consultar("SELECT Clave FROM TALNORIOPreMod WHERE CodUsua='' AND CodNivl=2 AND CodMod=18 AND CodPre=1").Rows(0)(0).ToString)

        Dim PidioClave As Boolean
        AlAbrir(Of Form80)(Sub(F)
                               PidioClave = True
                               F.TextBox1.Text = "ADMIN"
                               F.TextBox2.Text = "admin"
                               F.Button1.PerformClick()
                           End Sub)
        AlAbrir(Of Form14)(Sub(F) F.Close())
        Mensajes(Sub()
                     Formas.Form7.Show()
                     ' This button reaches question 1 of module 18, which now prompts for a
                     ' supervisor; PidioClave records that the prompt appeared.
                     Formas.Form7.Button3.PerformClick()
                     Formas.Form7.Close()
                     Formas.Form11 = Nothing
                 End Sub)
        Assert.True(PidioClave)
        Assert.Equal("1", Usuarios.ConAcceso)
        ' Two statements in one batch: the question loses its password flag, and all rows of the
        ' second table are deleted.
        Consultar("UPDATE TALNORIOPreMod SET Clave=0 WHERE CodMod=18 AND CodPre=1 DELETE TALNORIOClavMod")
    End Sub

    Private Function Nodo1(F As PerFormClav) As DataGridViewRow
        ' CodNivl is compared as text. First throws when the grid has no level 1 row.
        Return F.MultiData.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("CodNivl").Value.ToString = "1")
    End Function

    ''' <summary>Abre Form6 desde PerFormPpal, marca o desmarca con un clic la casilla de la estación y guarda.</summary>
    Private Function MarcarIngresoGuardado() As Boolean
        Dim Marcada As Boolean
        AlAbrir(Of Form6)(Sub(F)
                              Dim Fila = F.MultiData.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("Estacion").Value.ToString = Conex.Estacion)
                              ' The state before the click is what gets returned. The formatted
                              ' value gives CBool the state the grid displays.
                              Marcada = CBool(Fila.Cells("Resp").FormattedValue)
                              Fila.Cells("CodUsua").Value = "ADMIN"
                              F.MultiData.CurrentCell = Fila.Cells("Resp")
                              ' Raises the cell's content click the way a mouse click would, with
                              ' CurrentCell already on that cell. The form's own handling then
                              ' flips the box before Button1 saves.
                              GetType(DataGridViewCell).GetMethod("OnContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                  Invoke(Fila.Cells("Resp"), {New DataGridViewCellEventArgs(Fila.Cells("Resp").ColumnIndex, Fila.Index)})
                              F.Button1.PerformClick()
                          End Sub)
        Mensajes(Sub()
                     Formas.PerFormPpal.Show()
                     ' Button4 opens Form6, where the handler queued above runs.
                     Formas.PerFormPpal.Button4.PerformClick()
                     Formas.PerFormPpal.Close()
                 End Sub)
        Return Marcada
    End Function

    <Fact>
    Public Sub ElIngresoGuardadoDeUnaEstacionSeAsignaYSeQuita()
        Instalado()
        ' Starts with no saved login at any station, so the first call sees the box unchecked.
        Consultar("UPDATE TALNORIOPerLog SET CodUsua='', Resp=0")
        Assert.False(MarcarIngresoGuardado())
        Assert.Equal("1 ADMIN", Permisologia.MostraPerLog())
        Assert.True(MarcarIngresoGuardado())
        ' Unchecking keeps ADMIN as the user and turns only the first part to 0.
        Assert.Equal("0 ADMIN", Permisologia.MostraPerLog())
    End Sub

    <Fact>
    Public Sub LaAuditoriaListaLosRegistrosDeUnDespacho()
        Instalado()
        ' One audit row for document 00000077. After the search, the grid must show exactly one
        ' row with that number.
        Auditoria.InsertarRegAudi("SUPER", "Ent:. Parcial", "00000077", "00000001", "Despacho")
        Dim Filas As Integer
        Mensajes(Sub()
                     Formas.Form9.Show()
                     Formas.Form9.TextBox1.Text = "DESP"
                     Formas.Form9.CheckBox1.Checked = True
                     Formas.Form9.Button1.PerformClick()
                     Filas = Formas.Form9.MultiData.Rows.Cast(Of DataGridViewRow).Count(Function(R) R.Cells("NroDocument").Value.ToString = "00000077")
                     Formas.Form9.Close()
                 End Sub)
        Assert.Equal(1, Filas)
    End Sub

End Class
