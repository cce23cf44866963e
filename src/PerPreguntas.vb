' Keeps per-level and per-user answers to a fixed catalog of module questions in TALNORIOPreMod,
' and the levels assigned to each question's password in TALNORIOClavMod. PreguntasModulos builds
' the catalog in memory. ActualizarPreNotExists seeds default rows for every catalog question
' across all levels and users, and ActualizarPreNotExistsDGV does the same for the rows in the
' PerFormPre grid. ActualizarPreguntas then writes the grid's edited answers, BorrarClavesSinCheck
' and InsertaClavesEnNiveles keep TALNORIOClavMod in line with the grids, and MostrarClaves reads
' it back. Every method except PreguntasModulos and MostrarClaves calls Conexion, uses cnn, and
' closes cnn in its Finally block if it is still open.
Imports System.Data.SqlClient

Module PerPreguntas
    ''' <summary>
    ''' Builds the full question catalog in memory, with no database access. A question is
    ''' identified by CodMod plus CodPre, and TALNORIOPreMod and TALNORIOClavMod store answers under that
    ''' pair. Renumbering an existing CodPre therefore detaches its stored answers. To add a
    ''' question, append it with the next CodPre in its module.
    ''' </summary>
    Public Function PreguntasModulos(ByRef CodMod_F As String) As DataTable
        ' Only Con Clave is typed (Byte()); every other column is String, so numbers passed to
        ' Rows.Add, such as CodPre 1 or CodMod 9, are stored as the text "1" and "9".
        Dim Tabl = New DataTable()
        Tabl.Columns.Add("Puede Realizar")
        Tabl.Columns.Add("Parametros")
        Tabl.Columns.Add("Con Clave", GetType(Byte()))
        Tabl.Columns.Add("CodPre")
        Tabl.Columns.Add("CodMod")
        Tabl.Columns.Add("CodNivl")
        Tabl.Columns.Add("CodUsua")
        Tabl.Columns.Add("EsClave")
        Tabl.Columns.Add("EsParam")
        ' CodMod is a String, so an assignment such as CodMod = 9 stores the text "9", and that
        ' text is what the filter at the end compares against.
        Dim CodMod As String

        ' Each block sets the module code once, then adds its questions with CodPre counting up
        ' from 1. The values are, in column order: question text, Parametros, Con Clave, CodPre,
        ' CodMod, CodNivl, CodUsua, EsClave and EsParam. CodNivl, CodUsua and EsClave are always
        ' left empty in the catalog.
        CodMod = 9
        Tabl.Rows.Add("¿Cambia Deposito?", "", Nothing, 1, CodMod, "", "", "", "Depositos")
        Tabl.Rows.Add("¿Cambia Instancia?", "", Nothing, 2, CodMod, "", "", "", "Instancias")
        Tabl.Rows.Add("¿Generar Productos?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cargar Plantillas?", "", Nothing, 4, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cargar Documentos?", "", Nothing, 5, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Agregar Productos?", "", Nothing, 6, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Borrar Productos?", "", Nothing, 7, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Llevar a cero cantidades sin movimiento?", "", Nothing, 8, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Guardar Documentos?", "", Nothing, 9, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Recibe Material?", "", Nothing, 10, CodMod, "", "", "", "Usuarios")
        Tabl.Rows.Add("¿Cambia Tipo de Operación?", "", Nothing, 11, CodMod, "", "", "", "Tipos de Operación")
        Tabl.Rows.Add("¿Cambia Fecha de Documento?", "", Nothing, 12, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Comentarios?", "", Nothing, 13, CodMod, "", "", "", "")
        CodMod = 11
        Tabl.Rows.Add("¿Crear Plantilla?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modificar Plantilla?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Borrar Plantilla?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Deposito?", "", Nothing, 4, CodMod, "", "", "", "Depositos")
        Tabl.Rows.Add("¿Cambia Instancia?", "", Nothing, 5, CodMod, "", "", "", "Instancias")
        Tabl.Rows.Add("¿Asigna Usuarios?", "", Nothing, 6, CodMod, "", "", "", "")
        CodMod = 18
        Tabl.Rows.Add("¿Buscar Documentos?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Validar Todos lo Items?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Historial?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Totaliza Documento?", "", Nothing, 4, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Fecha de Documento?", "", Nothing, 5, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Tipo de Operación?", "", Nothing, 6, CodMod, "", "", "", "Tipos de Operación")
        ' The copy-count questions are the only rows that preset Parametros, to "0". Rows with a
        ' non-empty last value, such as "Cant Copias" here, carry that text in EsParam.
        Tabl.Rows.Add("¿Cambia Cantidad de Copias?", "0", Nothing, 7, CodMod, "", "", "", "Cant Copias")
        Tabl.Rows.Add("¿Cambia Impresora?", "", Nothing, 8, CodMod, "", "", "", "Impresoras")
        Tabl.Rows.Add("¿Envia Email?", "", Nothing, 9, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reporte en Pantalla?", "", Nothing, 10, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Comentarios?", "", Nothing, 11, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Cantidades en Grilla?", "", Nothing, 12, CodMod, "", "", "", "")
        CodMod = 19
        Tabl.Rows.Add("¿Ver Items?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reportes?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Genera Rutas?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Transporte?", "", Nothing, 4, CodMod, "", "", "", "Transportes")
        Tabl.Rows.Add("¿Cambia Chofer?", "", Nothing, 5, CodMod, "", "", "", "Choferes")
        Tabl.Rows.Add("¿Cambia Zonas?", "", Nothing, 6, CodMod, "", "", "", "Zonas")
        Tabl.Rows.Add("¿Cambia Tipo de Operación?", "", Nothing, 7, CodMod, "", "", "", "Tipos de Operación")
        Tabl.Rows.Add("¿Cambia Fecha?", "", Nothing, 8, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Cantidad de Copias?", "0", Nothing, 9, CodMod, "", "", "", "Cant Copias")
        Tabl.Rows.Add("¿Cambia Impresora?", "", Nothing, 10, CodMod, "", "", "", "Impresoras")
        Tabl.Rows.Add("¿Envia Email?", "", Nothing, 11, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reporte en Pantalla?", "", Nothing, 12, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Comentarios?", "", Nothing, 13, CodMod, "", "", "", "")
        CodMod = 20
        Tabl.Rows.Add("¿Validar por Documento?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Validar Todos los Documentos?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Genera Despacho?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Transporte?", "", Nothing, 4, CodMod, "", "", "", "Transportes")
        Tabl.Rows.Add("¿Cambia Chofer?", "", Nothing, 5, CodMod, "", "", "", "Choferes")
        Tabl.Rows.Add("¿Cambia Zonas?", "", Nothing, 6, CodMod, "", "", "", "Zonas")
        Tabl.Rows.Add("¿Cambia Tipo de Operación?", "", Nothing, 7, CodMod, "", "", "", "Tipos de Operación")
        Tabl.Rows.Add("¿Cambia Fecha?", "", Nothing, 8, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Cantidad de Copias?", "0", Nothing, 9, CodMod, "", "", "", "Cant Copias")
        Tabl.Rows.Add("¿Cambia Impresora?", "", Nothing, 10, CodMod, "", "", "", "Impresoras")
        Tabl.Rows.Add("¿Envia Email?", "", Nothing, 11, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reporte en Pantalla?", "", Nothing, 12, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Comentarios?", "", Nothing, 13, CodMod, "", "", "", "")
        CodMod = 21
        Tabl.Rows.Add("¿Buscar Documentos?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reportes?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Guarda Confirmación?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Transporte?", "", Nothing, 4, CodMod, "", "", "", "Transportes")
        Tabl.Rows.Add("¿Cambia Chofer?", "", Nothing, 5, CodMod, "", "", "", "Choferes")
        Tabl.Rows.Add("¿Cambia Zonas?", "", Nothing, 6, CodMod, "", "", "", "Zonas")
        Tabl.Rows.Add("¿Cambia Tipo de Operación?", "", Nothing, 7, CodMod, "", "", "", "Tipos de Operación")
        Tabl.Rows.Add("¿Cambia Fecha?", "", Nothing, 8, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Cantidad de Copias?", "0", Nothing, 9, CodMod, "", "", "", "Cant Copias")
        Tabl.Rows.Add("¿Cambia Impresora?", "", Nothing, 10, CodMod, "", "", "", "Impresoras")
        Tabl.Rows.Add("¿Envia Email?", "", Nothing, 11, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Ver Reporte en Pantalla?", "", Nothing, 12, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Comentarios?", "", Nothing, 13, CodMod, "", "", "", "")
        CodMod = 22
        Tabl.Rows.Add("¿Crear Nuevo Item?", "", Nothing, 1, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modificar Item?", "", Nothing, 2, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Borrar Item?", "", Nothing, 3, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Trasladar Inventario?", "", Nothing, 4, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Actualiza Factor?", "", Nothing, 5, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Precios?", "", Nothing, 6, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Imagen?", "", Nothing, 7, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Consulta producto en la Web?", "", Nothing, 8, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Consulta Tasa en la Web?", "", Nothing, 9, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Cambia Servicios?", "", Nothing, 10, CodMod, "", "", "", "EsServ")
        Tabl.Rows.Add("¿Cambia Instancia?", "", Nothing, 11, CodMod, "", "", "", "Instancias")
        Tabl.Rows.Add("¿Cambia Deposito?", "", Nothing, 12, CodMod, "", "", "", "Depositos")
        Tabl.Rows.Add("¿Cambia Existencia?", "", Nothing, 13, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Permite Repetir Referencia?", "", Nothing, 14, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Codigo de Producto?", "", Nothing, 15, CodMod, "", "", "", "")
        Tabl.Rows.Add("¿Modifica Codigo de Servicio?", "", Nothing, 16, CodMod, "", "", "", "")

        ' An empty CodMod_F returns the whole catalog: 86 rows across modules 9, 11, 18, 19, 20,
        ' 21 and 22. Any other value keeps only the rows whose CodMod text equals it, so "11"
        ' gives six rows. An unknown code gives an empty table with the same columns.
        If CodMod_F <> "" Then
            Dim dv As DataView = New DataView(Tabl)
            dv.RowFilter = $"CodMod ='{CodMod_F}'"
            ' ToTable copies the filtered rows into a new DataTable, which then replaces Tabl.
            Tabl = dv.ToTable()
        End If

        Return Tabl

    End Function

    ''' <summary>
    ''' Writes each row of the question grid to TALNORIOPreMod, updating it if it exists and inserting it
    ''' if not. There is no transaction: if a row fails, the rows before it stay saved, the rest are
    ''' skipped, and the error is shown.
    ''' </summary>
    Public Sub ActualizarPreguntas()
        Conexion()

        ' The MERGE key is CodPre, CodNivl, CodMod and CodUsua. A match overwrites Resp, Clave and
        ' Parametro. Otherwise a row is inserted with EsNivl 1 when CodUsua is empty (a level row)
        ' and EsNivl 0 for a user row.
        Dim sql = $"MERGE TALNORIOPreMod A
                 USING (SELECT @CodPre AS CodPre) AS B ON B.CodPre = A.CodPre AND A.CodNivl=@CodNivl AND A.CodMod=@CodMod AND A.CodUsua=@CodUsua
                 WHEN MATCHED THEN
                 UPDATE SET Resp=@Resp,Clave=@Clave,Parametro=@Parametro
                 WHEN NOT MATCHED THEN
                 INSERT (CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) 
				 VALUES (@CodUsua,@CodNivl,@CodMod,@CodPre,@Resp,@Clave,IIF(@CodUsua='',1,0),@Parametro);"
        Dim cmd As New SqlCommand(sql, cnn)

        'Verificar si Pertenece a la Lista
        Try
            For C = 0 To PerFormPre.MultiData.Rows.Count - 1
                Dim Chek As Boolean = PerFormPre.MultiData.Rows(C).Cells("SI/NO").Value
                Dim r As DataGridViewRow = PerFormPre.MultiData.Rows(C)
                ' A single command is reused for every grid row, so its parameters are cleared and
                ' added again on each pass.
                cmd.Parameters.Clear()
                ' Resp is sent as the text "1" or "0", taken from the SI/NO checkbox.
                If Chek = True Then cmd.Parameters.AddWithValue("@Resp", "1") Else If (Chek = False) Then cmd.Parameters.AddWithValue("@Resp", "0")
                cmd.Parameters.AddWithValue("@CodPre", Convert.ToString(r.Cells("CodPre").Value))
                cmd.Parameters.AddWithValue("@CodMod", Convert.ToString(r.Cells("CodMod").Value))
                cmd.Parameters.AddWithValue("@CodNivl", Convert.ToString(r.Cells("CodNivl").Value))
                cmd.Parameters.AddWithValue("@CodUsua", Convert.ToString(r.Cells("CodUsua").Value))
                ' Clave in the table is written from the grid's EsClave column. An empty or
                ' missing cell reaches the database as an empty string through Convert.ToString,
                ' as do the other cells read here.
                cmd.Parameters.AddWithValue("@Clave", Convert.ToString(r.Cells("EsClave").Value))
                cmd.Parameters.AddWithValue("@Parametro", Convert.ToString(r.Cells("Parametros").Value))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Respuestas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates a default row (answer 1, no password) only for grid rows missing from TALNORIOPreMod.
    ''' Existing answers are left as they are.
    ''' </summary>
    Public Sub ActualizarPreNotExistsDGV()
        Conexion()

        ' The existence check uses the same four-column key as the MERGE in ActualizarPreguntas.
        ' Seeding here first and saving with that method afterwards therefore updates the seeded
        ' row instead of adding a second one.
        Dim sql = $"IF NOT EXISTS(SELECT * FROM TALNORIOPreMod WHERE CodPre=@CodPre AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodUsua=@CodUsua)
                    INSERT INTO TALNORIOPreMod(CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) 
				                  VALUES (@CodUsua,@CodNivl,@CodMod,@CodPre,1,0,IIF(@CodUsua='',1,0),'');"
        Dim cmd As New SqlCommand(sql, cnn)

        'Verificar si Pertenece a la Lista
        Try
            ' Only the key columns are read, and the SI/NO, EsClave and Parametros cells are
            ' ignored, because an inserted row always gets Resp 1, Clave 0 and an empty Parametro.
            For C = 0 To PerFormPre.MultiData.Rows.Count - 1
                Dim r As DataGridViewRow = PerFormPre.MultiData.Rows(C)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CodPre", Convert.ToString(r.Cells("CodPre").Value))
                cmd.Parameters.AddWithValue("@CodMod", Convert.ToString(r.Cells("CodMod").Value))
                cmd.Parameters.AddWithValue("@CodNivl", Convert.ToString(r.Cells("CodNivl").Value))
                cmd.Parameters.AddWithValue("@CodUsua", Convert.ToString(r.Cells("CodUsua").Value))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar Respuestas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Seeds default rows for the whole catalog, not just the grid. For every question, it adds a
    ''' level row for each level in SSNIVL and a user row for each user in SSUSRS, skipping any that
    ''' already exist. Each question is one execution of the batch, so the work grows as questions ×
    ''' (levels + users). With 86 questions, 5 levels and 20 users, that is 86 executions checking
    ''' 2,150 keys.
    ''' </summary>
    Public Sub ActualizarPreNotExists()
        Conexion()

        'Preguntas
        Dim CodModF As String = ""
        ' An empty module code makes PreguntasModulos return every question.
        Dim TblPregunta = PreguntasModulos(CodModF)

        'Respuestas
        'Insertar Preguntas por Niveles
        Dim Sql = $"
	DECLARE @CodNivl SYSNAME
	DECLARE Cur_Nivl CURSOR FOR
		SELECT CodNivl FROM SSNIVL ORDER BY CodNivl
	OPEN Cur_Nivl 
	FETCH NEXT FROM Cur_Nivl INTO @CodNivl 
	WHILE @@fetch_status = 0 
		BEGIN
			IF NOT EXISTS(SELECT * FROM TALNORIOPreMod WHERE EsNivl=1 AND CodMod=@CODMOD AND CodNivl=@CodNivl AND CodPre=@CODPRE)
				INSERT INTO TALNORIOPreMod(CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) VALUES('',@CodNivl,@CODMOD,@CODPRE,1,0,1,'');
  			FETCH NEXT FROM Cur_Nivl INTO @CodNivl  
		END;
	CLOSE Cur_Nivl 
	DEALLOCATE Cur_Nivl;
-------------------------------------------------------------------------------------------------------
	DECLARE @CODUSUA SYSNAME
	DECLARE Cur_Usua CURSOR FOR
		SELECT CodUsua,	CONVERT(INT,CONCAT(SUBSTRING(SData2,193,1),SUBSTRING(SData1,77,1))) AS CodNivl FROM SSUSRS ORDER BY CodUsua
	OPEN Cur_Usua 
	FETCH NEXT FROM Cur_Usua INTO @CODUSUA,@CODNIVL 
	WHILE @@fetch_status = 0 
		BEGIN
			IF NOT EXISTS(SELECT * FROM TALNORIOPreMod WHERE CodUsua=@CODUSUA AND EsNivl=0 AND CodMod=@CODMOD AND CodNivl=@CodNivl AND CodPre=@CODPRE)
				INSERT INTO TALNORIOPreMod(CodUsua,CodNivl,CodMod,CodPre,Resp,Clave,EsNivl,Parametro) VALUES(@CODUSUA,@CodNivl,@CODMOD,@CODPRE,1,0,0,'');
			FETCH NEXT FROM Cur_Usua INTO @CODUSUA,@CODNIVL  
		END;
	CLOSE Cur_Usua 
	DEALLOCATE Cur_Usua;"
        Dim cmd As New SqlCommand(Sql, cnn)

        Try
            For C = 0 To TblPregunta.Rows.Count - 1
                Dim r As DataRow = TblPregunta.Rows(C)
                cmd.Parameters.Clear()
                ' Only the question and module codes vary per execution; the levels and users come
                ' from the cursors inside the batch.
                cmd.Parameters.AddWithValue("@CODPRE", Convert.ToString(r("CodPre").ToString))
                cmd.Parameters.AddWithValue("@CODMOD", Convert.ToString(r("CodMod").ToString))
                cmd.ExecuteNonQuery()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al actualizar Respuestas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Changes only Clave on the one TALNORIOPreMod row that matches all four keys. A Nothing
    ''' argument is sent as an empty string, so an empty CodUsua_F targets the level row. If no row
    ''' matches, nothing changes and no error is shown.
    ''' </summary>
    Public Sub ModificarClavePreMod(ByRef CodUsua_F As String, CodNivl_F As String, CodMod_F As String, CodPre_F As String, Clave_F As String)
        Conexion()
        Dim sql = "UPDATE TALNORIOPreMod SET Clave=@Clave WHERE CodUsua=@CodUsua AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodPre=@CodPre"
        Dim cmd As SqlCommand = New SqlCommand(sql, cnn)
        cmd.Parameters.AddWithValue("@Clave", If(Clave_F, ""))
        cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_F, ""))
        cmd.Parameters.AddWithValue("@CodNivl", If(CodNivl_F, ""))
        cmd.Parameters.AddWithValue("@CodMod", If(CodMod_F, ""))
        cmd.Parameters.AddWithValue("@CodPre", If(CodPre_F, ""))

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar TALNORIOPreMod", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' For each grid question whose EsClave is 0, deletes all of its TALNORIOClavMod entries, whatever
    ''' level they were assigned to. An empty EsClave cell makes CInt throw, which stops the loop at
    ''' that row.
    ''' </summary>
    Public Sub BorrarClavesSinCheck()
        Conexion()
        Dim sql = $"DELETE TALNORIOClavMod WHERE CodUsua=@CodUsua AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodPre=@CodPre"
        Dim cmd As SqlCommand = New SqlCommand(sql, cnn)

        Try
            For C = 0 To PerFormPre.MultiData.Rows.Count - 1
                Dim r As DataGridViewRow = PerFormPre.MultiData.Rows(C)
                ' A row whose EsClave converts to a nonzero number is skipped, so its
                ' TALNORIOClavMod entries stay.
                If CInt(PerFormPre.MultiData.Rows(C).Cells("EsClave").Value) = 0 Then
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@CodPre", Convert.ToString(r.Cells("CodPre").Value))
                    cmd.Parameters.AddWithValue("@CodMod", Convert.ToString(r.Cells("CodMod").Value))
                    cmd.Parameters.AddWithValue("@CodNivl", Convert.ToString(r.Cells("CodNivl").Value))
                    cmd.Parameters.AddWithValue("@CodUsua", Convert.ToString(r.Cells("CodUsua").Value))
                    cmd.ExecuteNonQuery()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al eliminar claves sin chek", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Makes TALNORIOClavMod follow the level-assignment grid: a checked row is inserted if absent, and
    ''' an unchecked row is deleted. Running it again with the same grid leaves the table unchanged.
    ''' </summary>
    Public Sub InsertaClavesEnNiveles()
        Conexion()
        ' @Chek arrives as the text "1" or "0", and SQL Server converts it to compare it with the
        ' integers 1 and 0, so exactly one branch runs per grid row. EsNivl follows the same
        ' empty-CodUsua rule as in TALNORIOPreMod.
        Dim sql = $"IF @Chek=1
                 BEGIN
                 IF NOT EXISTS(SELECT * FROM TALNORIOClavMod WHERE CodUsua=@CodUsua AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodPre=@CodPre AND CodNivAs=@CodNivAs)
                 INSERT INTO TALNORIOClavMod(CodUsua,CodNivl,CodMod,CodPre,CodNivAs,EsNivl) VALUES (@CodUsua,@CodNivl,@CodMod,@CodPre,@CodNivAs,IIF(@CodUsua='',1,0));
                 END;
                 IF @Chek=0
                 DELETE FROM TALNORIOClavMod WHERE CodUsua=@CodUsua AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodPre=@CodPre AND CodNivAs=@CodNivAs"
        Dim cmd As SqlCommand = New SqlCommand(sql, cnn)

        Try
            For C = 0 To PerFormClav.MultiData.Rows.Count - 1
                Dim r As DataGridViewRow = PerFormClav.MultiData.Rows(C)
                ' The checkbox is read by position (column index 2), while every other value is
                ' read by name. Moving that column in PerFormClav therefore changes what is read
                ' here.
                Dim Chek As Boolean = PerFormClav.MultiData.Rows(C).Cells(2).Value
                'Verificar si Pertenece a la Lista
                cmd.Parameters.Clear()
                If Chek = True Then cmd.Parameters.AddWithValue("@Chek", Convert.ToString("1")) Else cmd.Parameters.AddWithValue("@Chek", Convert.ToString("0"))
                ' The grid's CodNivl column holds the level being assigned, stored as CodNivAs.
                ' Its CodNivel column holds the owner's level, stored as CodNivl. Swapping the two
                ' would file assignments under the wrong owner.
                cmd.Parameters.AddWithValue("@CodNivAs", Convert.ToString(r.Cells("CodNivl").Value))
                cmd.Parameters.AddWithValue("@CodPre", Convert.ToString(r.Cells("CodPre").Value))
                cmd.Parameters.AddWithValue("@CodMod", Convert.ToString(r.Cells("CodMod").Value))
                cmd.Parameters.AddWithValue("@CodNivl", Convert.ToString(r.Cells("CodNivel").Value))
                cmd.Parameters.AddWithValue("@CodUsua", Convert.ToString(r.Cells("CodUsua").Value))
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error insertando claves", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the TALNORIOClavMod rows for one question and one assigned level. When an error is shown,
    ''' it returns Nothing.
    ''' </summary>
    Public Function MostrarClaves(CodUsua_F As String, CodNivl_F As String, CodMod_F As String, CodPre_F As String, CodNivlAs_F As String) As DataTable
        Try
            ' This method opens its own connection from ConxSQL instead of using cnn, and the
            ' Using block closes it on every path, including errors.
            Using Conn As SqlConnection = New SqlConnection(ConxSQL)
                Dim dt As DataTable
                Conn.Open()
                cmd = New SqlCommand("SELECT * FROM TALNORIOClavMod WHERE CodUsua=@CodUsua AND CodNivl=@CodNivl AND CodMod=@CodMod AND CodPre=@CodPre AND CodNivAs=@CodNivAs")
                cmd.Parameters.AddWithValue("@CodUsua", If(CodUsua_F, ""))
                cmd.Parameters.AddWithValue("@CodNivl", If(CodNivl_F, ""))
                cmd.Parameters.AddWithValue("@CodMod", If(CodMod_F, ""))
                cmd.Parameters.AddWithValue("@CodPre", If(CodPre_F, ""))
                cmd.Parameters.AddWithValue("@CodNivAs", If(CodNivlAs_F, ""))
                cmd.Connection = Conn
                ' For a SELECT, ExecuteNonQuery returns -1, which converts to True, so the fill
                ' branch is taken. The adapter then runs the same query again to load the rows.
                If cmd.ExecuteNonQuery Then
                    Using Tabla As DataTable = New DataTable()
                        Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                            ' Fill creates the columns and adds every matching row; a key with no
                            ' match gives a table that has the columns but zero rows.
                            da.Fill(Tabla)
                            dt = Tabla
                        End Using
                    End Using
                Else
                    dt = Nothing
                End If
                Return dt
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar TALNORIOClavMod!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Module
