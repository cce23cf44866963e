' Runs the setup sequence that prepares the database and local files for the program, and shows
' progress on the bar, label and panel passed in. Programar calls the other modules in a fixed
' order: it creates tables, applies updates, drops and then recreates views, procedures and
' triggers, builds reports, inserts base records, registers with the cloud, and sets parameters.
' It then calls CrearDirectorios and Eliminar_Directorios_Versiones_Ant. Several steps run only
' when Utilitarios.FormActivo reports Form2 as "Activo". An exception in Programar ends the
' sequence, while the two helper methods handle their own exceptions, so a failure inside them
' does not stop Programar.
Imports System.IO

Module Instalacion
    ''' <summary>
    ''' The panel, label and bar are shown during the run and hidden only at the end. If a step
    ''' throws, control jumps to the Catch, and the controls stay visible at the last percentage
    ''' reached.
    ''' </summary>
    Public Sub Programar(ByRef ProgressBar As ProgressBar, ByVal Label As Label, ByVal Panel As Panel)
        Try
            ProgressBar.Maximum = 100
            ProgressBar.Minimum = 0
            Label.Visible = True
            Panel.Visible = True
            ProgressBar.Visible = True
            ProgressBar.Value = 10
            ' The percentage is derived from the bar rather than typed in. For example, 10 * 100 /
            ' 100 gives 10, and the label shows "10 %". This holds only while Maximum stays at
            ' 100.
            Dim Porcentaje As String = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Creando base de datos " & Porcentaje
            Label.Refresh()
            ' The database is created before any of the table calls below, which depend on it.
            Conex.CrearBaseDatos()
            Conex.CrearDirectorioConexiones()
            Licencia.CrearTablaReg()
            Conex.CrearTablaParametros()
            Auditoria.CrearTablaAuditoria()
            Permisologia.CrearTablaModulos()
            Conex.CrearTablaInstalaciones()
            Permisologia.CrearTablaClavePermisos()
            Permisologia.CrearTablaPermisoModulos()
            Permisologia.CrearTablaPermisoLog()
            Permisologia.CrearTablaPreguntas()
            Visor.BorrarTablaConfVistaProdAct()
            Visor.CrearTablaConfVistaProd()
            Email_Installer.CrearTablaEmail()
            ControlZ.CrearTablaControlZ()
            Despacho.CrearTablaDespacho()
            Despacho.CrearTablaDespachoFac()
            Despacho.CrearTablaDespachoFacItem()
            Despacho.CrearTablaDespaHistoricos()
            Maestro_Transporte.CrearTablaTransportes()
            Maestro_Chofer.CrearTablaChoferes()
            Configuracion.CrearTablaConfig()
            InventFisico.CrearTablaPlantillaInvent()
            InventFisico.CrearTablaPlantillaInventItems()
            InventFisico.CrearTablaPlantillaInventUser()
            Maestro_Zonas.CrearTablaBaremosZonas()
            Maestro_Chofer.CrearTablaBaremosChofer()
            Maestro_Transporte.CrearTablaBaremosTransporte()
            ProgressBar.Value = 20
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Actualizando " & Porcentaje
            Label.Refresh()
            Actualizaciones.CajaDeActualizaciones()
            ProgressBar.Value = 30
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Borrando Vistas " & Porcentaje
            Label.Refresh()
            ' All the drops run before the matching create calls that start at the "Creando
            ' Vistas" step. This way each view, procedure and trigger is removed before it is
            ' created again.
            ProdServ.BorrarVistaProdServ()
            InventFisico.BorrarVistaTomaInventario()
            CambioPrecio.BorrarVistaProductosXproveedor()
            CambioPrecio.BorrarVistaCodBarras()
            CambioPrecio.BorrarProcCambioCodProd()
            CambioPrecio.BorrarProcCambioCodServ()
            Reportes.BorrarProcSP_ADDTOGRA()
            Ventas.BorrarProcCambioFechaV()
            Ventas.BorrarTriggerFechaV_SAACXC()
            Ventas.BorrarTriggerFechaV_SAFACT()
            Ventas.BorrarTriggerPeso_SAITEMFAC()
            Ventas.BorrarSP_Existencias()
            Correlativos.BorrarSP_DMX_PROXCORREL()
            ProgressBar.Value = 40
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Vistas " & Porcentaje
            Label.Refresh()
            ProdServ.CrearVistaProdServ()
            CambioPrecio.CrearVistaProductosProve()
            InventFisico.CrearVistaTomaInventario()
            CambioPrecio.CrearVistaCodBarras()
            CambioPrecio.CrearProcCambioCodProd()
            CambioPrecio.CrearProcCambioCodServ()
            Reportes.CrearProcSP_ADDTOGRA()
            Ventas.CrearProcCambioFechaV()
            Ventas.CrearTriggerFechaV_SAACXC()
            Ventas.CrearTriggerFechaV_SAFACT()
            Ventas.CrearTriggerPeso_SAITEMFAC()
            Ventas.CrearSP_Existencias()
            Correlativos.CrearSP_DMX_PROXCORREL()
            ProgressBar.Value = 45
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Reportes " & Porcentaje
            Label.Refresh()
            ' The report folder is created before the report files are generated into it.
            Reportes.CrearCarpetaReportes()
            Reportes.ActADDTOGRA_Reportes()
            Reportes_Formatos.CrearReporteInventarioF()
            Reportes_Formatos.CrearReporteEntregaP()
            Reportes_Formatos.CrearReporteHistEntP()
            Reportes_Formatos.CrearReporteEntregaPCarta()
            Reportes_Formatos.CrearReporteHistEntPCarta()
            Reportes_Formatos.CrearReporteGuiaCarga()
            Reportes_Formatos.CrearReporteInventarioFisico()
            Reportes_Formatos.CrearReporteDocInventEspera()
            ProgressBar.Value = 50
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Insertando Registros " & Porcentaje
            Label.Refresh()
            ' When Form2 is active, a new connection record is inserted. Otherwise only the
            ' version of the existing connection is changed.
            If Utilitarios.FormActivo(Form2) = "Activo" Then
                Conex.InsertarRegConex()
            Else
                Conex.CambiarVersion()
            End If
            ' This install record is inserted on every run. The parameter step may insert it
            ' again.
            Conex.InsertarRegInstal()
            Permisologia.BorrarTablaTemporal()
            Permisologia.InsertarNivelSuperUsuario()
            Usuarios.InsertarRegUserSOLDANEX()
            Permisologia.InsertarModulos()
            Permisologia.InsertarPerModAdminUser()
            ProgressBar.Value = 53
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Actualizando permisos de usuarios " & Porcentaje
            Label.Refresh()
            Ventas.ActualizarFechaV_VENTAS()
            Ventas.ActualizarPeso_VENTAS()
            Maestro_Zonas.ActualizarBaremosZonas()
            Maestro_Chofer.ActualizarBaremosChofer()
            Maestro_Transporte.ActualizarBaremosTransporte()
            Visor.InsertarTALNORIOVisorProd()
            ProgressBar.Value = 55
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Conectando a la nube " & Porcentaje
            Label.Refresh()
            ' The cloud steps first query the API with the stored license client, then insert the
            ' client, the connection and the license record.
            If Utilitarios.FormActivo(Form2) = "Activo" Then
                ApiSaintWeb.ConsultarApiSaint(My.Settings.LicenSaintClient)
                ConexNube.InsertarClienteNube()
                ConexNube.InsertarRegConexNube()
                Licencia.InsertarReg()
            End If
            ProgressBar.Value = 60
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Modificando Empresa " & Porcentaje
            Label.Refresh()
            If Utilitarios.FormActivo(Form2) = "Activo" Then
                ' The company is modified only when the user has edited TextBox5 on Form2.
                If Form2.TextBox5.Modified Then Conex.ModificarEmpConex()
            End If
            ProgressBar.Value = 70
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Configurando Parametros " & Porcentaje
            Label.Refresh()
            If Utilitarios.FormActivo(Form2) = "Activo" Then
                ' Only the first row returned by MostrarInstal is read. If that result has no
                ' rows, Rows(0) throws and the sequence ends in the Catch. When Estatus is 0, the
                ' API is queried again, a mail is sent and the install record is inserted.
                If Conex.MostrarInstal().Rows(0)("Estatus").ToString = 0 Then
                    ApiSaintWeb.ConsultarApiSaint(My.Settings.LicenSaintClient)
                    Email_Installer.Enviar_Correo_Installer()
                    Conex.InsertarRegInstal()
                End If
            End If
            Permisologia.ActualizarTALNORIOPerMod()
            Permisologia.ActualizarTALNORIOPerLog()
            ' The directory work runs after all database steps. Its errors are caught inside each
            ' helper and do not reach the Catch below.
            CrearDirectorios()
            Eliminar_Directorios_Versiones_Ant()
            ' Default search addresses are written only when the setting is empty, so values the
            ' user changed are kept.
            If My.Settings.Buscar1 = "" Then
                My.Settings.Buscar1 = "https://listado.mercadolibre.com.ve/"
                My.Settings.Save()
            End If
            If My.Settings.Buscar2 = "" Then
                My.Settings.Buscar2 = "https://dolartoday.com/"
                My.Settings.Save()
            End If
            ProgressBar.Value = 100
            Label.Refresh()
            Porcentaje = CLng(ProgressBar.Value * 100 / ProgressBar.Maximum) & " %"
            Label.Text = "Conexión Exitosa al " & Porcentaje
            ' These controls are hidden only after every earlier step has succeeded.
            Panel.Visible = False
            Label.Visible = False
            ProgressBar.Visible = False
        Catch ex As Exception
            ' Only the exception message is shown, and none of the database steps already done are
            ' undone.
            MessageBox.Show(ex.Message, "Error Instalando", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Files are created only when missing, so running setup again keeps existing images and the
    ''' copied DLL. Any exception is shown to the user, and a failing step skips the ones after
    ''' it.
    ''' </summary>
    Public Sub CrearDirectorios()
        Try
            Conex.CrearDirectorioConexiones()
            ' The connections directory and Conex.Carpeta are both ensured before any file is
            ' written into them.
            My.Computer.FileSystem.CreateDirectory(Conex.Carpeta)
            ' A placeholder image becomes the company logo only when no logo file exists yet.
            If Not File.Exists(Conex.LogoEmp) Then My.Resources.SIN_FOTO.Save(Conex.LogoEmp)
            If Not File.Exists(Application.StartupPath + "\Imagenes\Logo1.jpg") Then
                My.Resources.MercadoLibre.Save(Application.StartupPath + "\Imagenes\Logo1.jpg")
                My.Settings.RutaImag1 = Application.StartupPath + "\Imagenes\Logo1.jpg"
                My.Settings.Save()
            End If
            If Not File.Exists(Application.StartupPath + "\Imagenes\Logo2.jpg") Then
                My.Resources.Tasa2.Save(Application.StartupPath + "\Imagenes\Logo2.jpg")
                My.Settings.RutaImag2 = Application.StartupPath + "\Imagenes\Logo2.jpg"
                My.Settings.Save()
            End If
            ' These checks fill the image paths even when the files already existed but the
            ' settings were empty.
            If My.Settings.RutaImag1 = "" Then
                My.Settings.RutaImag1 = Application.StartupPath + "\Imagenes\Logo1.jpg"
                My.Settings.Save()
            End If
            If My.Settings.RutaImag2 = "" Then
                My.Settings.RutaImag2 = Application.StartupPath + "\Imagenes\Logo2.jpg"
                My.Settings.Save()
            End If
            ' The DLL is copied from the program's startup folder into a fixed folder on drive C.
            ' If the source file is absent, File.Copy throws and the report directory step is
            ' skipped.
            If Not File.Exists("C:\SOLDANEX\PrnReports.dll") Then
                File.Copy(Path.Combine(Application.StartupPath, "PrnReports.dll"), "C:\SOLDANEX\PrnReports.dll")
            End If
            Reportes.CrearDierctDllReport()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Instalando", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes folders of older versions under C:\SOLDANEX. Any exception is swallowed and stops
    ''' the scan, so folders after the failing one are left in place.
    ''' </summary>
    Public Sub Eliminar_Directorios_Versiones_Ant()
        Try
            ' The dots are removed and the result is converted to an Integer. For example, "1.2.5"
            ' becomes 125. A version holding anything other than digits and dots makes this throw,
            ' and nothing is deleted.
            Dim NumVersion As Integer = Replace(Conex.IdVersion, ".", "")
            Dim digito As String = ""
            Dim version As String = ""
            ' Older folders are scanned only when the folder for the current version exists, so
            ' nothing is deleted before the current version is in place.
            If Directory.Exists("C:\SOLDANEX\TALNORIO_V_" + Conex.IdVersion) Then
                ' Only first-level folders whose names match the version pattern are checked.
                ' Nested folders are not searched.
                For Each item In My.Computer.FileSystem.GetDirectories("C:\SOLDANEX\", Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*TALNORIO_V_*")
                    ' Every digit in the full path is collected in order. For example,
                    ' C:\SOLDANEX\TALNORIO_V_1.2.3 yields "123".
                    For i = 0 To item.Length - 1
                        digito = item.Chars(i)
                        If digito <> "" Then
                            If IsNumeric(digito) Then
                                version += digito
                            End If
                        End If
                    Next
                    ' All collected digits are compared. With the current version
                    ' at 125, a folder that yields 123 is deleted with all its contents. A folder
                    ' path with no digits makes CInt throw and ends the scan.
                    If CInt(version) < NumVersion Then My.Computer.FileSystem.DeleteDirectory(item, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    ' The collected digits are cleared so that the next folder starts from an
                    ' empty string.
                    version = ""
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
End Module
