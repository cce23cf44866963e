' Looks up an RNC either in a local pipe-delimited text file or through an online HTTP API, and
' manages the encrypted API key kept in the SACONF table. Consultar_RNC chooses the source. Both
' lookups normalise the RNC in the caller's variable, validate it and fill the shared API_RNC_DET
' object. On success they return six pipe-joined fields: RNC, name, state, status, source and
' quota text. Failures are never thrown; they come back as a message starting with "Error al", so
' callers must inspect the text. The online path reads the key from SACONF on every call, so
' ActualizarCampoLlaveRNC must first create and seed that column.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Module ApiDGII
    ''' <summary>
    ''' Default key that ActualizarDatosLlaveRNC writes, encrypted, into SACONF rows whose key is
    ''' empty.
    ''' </summary>
    Public LlaveRNC As String = "YOUR_RNC_API_KEY"
    ''' <summary>
    ''' Receives the whole response body of an online lookup; only its Status is used afterwards.
    ''' </summary>
    Public API_RNC_ENC As New DatosRncDet ' Necesario para poder deserializar la consulta api que viene en formato JSON
    ''' <summary>
    ''' Module-level and overwritten by every successful lookup, so callers read it right after
    ''' calling Consultar_RNC.
    ''' </summary>
    Public API_RNC_DET As New DatosRncDet ' Necesario para poder deserializar la consulta api que viene en formato JSON
    ''' <summary>
    ''' Consultar_RNC reads this file only when EsLocal is 1 and the file exists.
    ''' </summary>
    Public RutaArchRNC As String = "C:\DMX\DGII_RNC.TXT"
    Public Sub ActualizarCampoLlaveRNC()
        ' The country setting must match this text exactly; otherwise the schema and key are left
        ' untouched.
        If My.Settings.PaisAct = "República Dominicana" Then
            Conexion()
            Dim SQ2 As String
            ' The existence check makes the script safe to run on every start. The column is
            ' nullable, so existing rows need no value.
            SQ2 = "IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='LlaveRNC' AND TABLE_NAME ='SACONF')
    BEGIN
        ALTER TABLE SACONF ADD LlaveRNC VARCHAR(100) NULL;
    END;"
            Dim CMD2 As New SqlCommand(SQ2, cnn)
            Try
                CMD2.ExecuteNonQuery()
                ' Seeding runs only after the ALTER succeeds, because the UPDATE fails if the
                ' column does not exist yet.
                ActualizarDatosLlaveRNC()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error al Actualizar llave RNC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End If
    End Sub
    Public Sub ActualizarDatosLlaveRNC()
        Conexion()
        Dim SQ3 As String
        ' Only rows whose key is NULL or '' are filled. A key already set by
        ' ModificarDatosLlaveRNC survives repeated start-ups.
        SQ3 = "UPDATE SACONF SET LlaveRNC=@LlaveRNC WHERE ISNULL(LlaveRNC,'')=''"
        Dim CMD3 As New SqlCommand(SQ3, cnn)
        CMD3.Parameters.AddWithValue("@LlaveRNC", Encriptar(LlaveRNC))
        Try
            CMD3.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar datos llave RNC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the key in every SACONF row, since there is no WHERE clause. Returns True only when
    ''' the UPDATE raises no exception; on error it shows a message and returns the default False.
    ''' </summary>
    Public Function ModificarDatosLlaveRNC(ByRef LlaveRNC_F As String) As Boolean
        Conexion()
        Dim SQ3 As String
        SQ3 = "UPDATE SACONF SET LlaveRNC=@LlaveRNC"
        Dim CMD3 As New SqlCommand(SQ3, cnn)
        CMD3.Parameters.AddWithValue("@LlaveRNC", Encriptar(LlaveRNC_F))
        Try
            CMD3.ExecuteNonQuery()
            ModificarDatosLlaveRNC = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar llave RNC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    Public Function Consultar_RNC(ByRef RNC_F As String, ByVal EsLocal As Integer) As String
        Dim Rtrn As String = ""
        Dim DbFile As String = RutaArchRNC
        ' Example: EsLocal = 1 with a missing file goes online. EsLocal = 0 always goes online,
        ' even if the file exists.
        If System.IO.File.Exists(DbFile) And EsLocal = 1 Then
            Rtrn = ConsultarArchivo_RNC(RNC_F, DbFile)
        Else
            Rtrn = ConsultarApiMarco(RNC_F)
        End If
        Return Rtrn
    End Function
    Public Function ConsultarApiMarco(ByRef RNC_F As String) As String
        Dim Llave As String
        Dim MuestraConsulta As String = ""
        Dim Response_F As String = ""
        Dim HttpWebResponse_E As Net.WebResponse = Nothing
        Dim ResponseStream_E As System.IO.Stream
        Dim ReaderResponse_F As System.IO.StreamReader = Nothing
        Dim ConsultaV_DET As String = ""
        Dim JObject_ENC As List(Of JToken)
        Dim Numdatos As Integer
        Try
            ' Because RNC_F is ByRef, the cleaned value is written back to the caller. For
            ' example, " 001-1234567-8" becomes "00112345678".
            RNC_F = Replace(Replace(Trim(RNC_F), "-", ""), " ", "")
            If RNC_F = "" Then
                Throw New Exception("No puede enviar una consulta en blanco!!!")
            End If
            For x As Integer = 0 To RNC_F.Length - 1
                Dim Car As String = RNC_F(x)
                If Car <> "" Then
                    If Not IsNumeric(Car) Then
                        Throw New Exception("Solo se admiten numeros en consulta!!!")
                    End If
                End If
            Next
            ' Nine digits is the minimum; longer inputs, such as 11-digit values, pass this check
            ' unchanged.
            If RNC_F.Length < 9 Then
                Throw New Exception("No tiene la cantidad de digitos necesario para realizar consulta!!!")
            End If
            Llave = Desencriptar(VerCampoSaconf("LlaveRNC"))
            MuestraConsulta = ""
            Response_F = ""
            ConsultaV_DET = ""
            ' ServicePointManager is process-wide, so this forces TLS 1.2 for every later request
            ' in the application.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim req As Net.WebRequest
            ' The request URL is the configured base setting with the digits appended directly, so
            ' the setting must end where the RNC belongs.
            req = Net.WebRequest.Create(My.Settings.UrlConsultaRNC & RNC_F)
            req.Headers.Add("x-access-token: " & Llave)
            req.Credentials = Net.CredentialCache.DefaultCredentials
            ' GetResponse throws a WebException for non-success status codes. Its message contains
            ' the code, which the Catch block maps to user text.
            HttpWebResponse_E = req.GetResponse()
            ResponseStream_E = HttpWebResponse_E.GetResponseStream()
            ReaderResponse_F = New System.IO.StreamReader(ResponseStream_E)
            Response_F = ReaderResponse_F.ReadToEnd
            JObject_ENC = JObject.Parse(Response_F).Children().ToList
            Numdatos = 0
            ' Each JProperty holds exactly one value, so the running count reaches 2 at the second
            ' top-level property. That property's value becomes the detail payload. If the body
            ' has fewer than two properties, ConsultaV_DET stays "".
            For Each Token As JProperty In JObject_ENC
                Token.CreateReader()
                Numdatos += Token.Count
                If Numdatos = 2 Then
                    ConsultaV_DET = Token.Value.ToString()
                End If
            Next
            ' Taking the first element of an array gives a single object that can
            ' deserialize into DatosRncDet. An empty array leaves "" and falls into the not-found
            ' branch.
            If ConsultaV_DET.TrimStart().StartsWith("[") Then
                Dim ArrDet As JArray = JArray.Parse(ConsultaV_DET)
                ConsultaV_DET = If(ArrDet.Count > 0, ArrDet(0).ToString(), "")
            End If
            If ConsultaV_DET <> "" Then
                ' The same body is read twice: once into API_RNC_ENC for Status, and once, through
                ' the detail text, into API_RNC_DET for RNC, Business_name and State.
                API_RNC_ENC = SerJson.Deserialize(Of DatosRncDet)(Response_F)
                API_RNC_DET = SerJson.Deserialize(Of DatosRncDet)(ConsultaV_DET)
                API_RNC_DET.NOMBRE = API_RNC_DET.Business_name
                API_RNC_DET.ESTADO = API_RNC_DET.State
                API_RNC_DET.SUCESO = API_RNC_ENC.Status
                ' Header names are compared in upper case with Like wildcards, so any casing or
                ' surrounding text matches. Header values are copied as raw strings.
                For x As Integer = 0 To HttpWebResponse_E.Headers.Count - 1
                    Dim MI_H As String = Trim(HttpWebResponse_E.Headers.Keys(x))
                    If UCase(MI_H) Like "*X-QUOTA-REMAINING*" Then
                        API_RNC_DET.CANT_DISP = HttpWebResponse_E.Headers(x)
                    ElseIf UCase(MI_H) Like "*X-QUOTA-LIMIT*" Then
                        API_RNC_DET.CANT_ASIG = HttpWebResponse_E.Headers(x)
                    End If
                Next
                API_RNC_DET.TIPO_CONS = "Online"
                ' Produces three lines, for example "Cant. Consultas 100", "Restantes", "95", when
                ' the headers carried 100 and 95.
                API_RNC_DET.RESP_ASIG = "Cant. Consultas " & API_RNC_DET.CANT_ASIG & vbNewLine & "Restantes" & vbNewLine & API_RNC_DET.CANT_DISP
                MuestraConsulta = API_RNC_DET.RNC & "|" & API_RNC_DET.NOMBRE & "|" & API_RNC_DET.ESTADO & "|" & API_RNC_DET.SUCESO & "|" & API_RNC_DET.TIPO_CONS & "|" & API_RNC_DET.RESP_ASIG
            Else
                Throw New Exception("No se encontraron datos registrados de este contribuyente.!!!" & vbNewLine)
            End If
            Return MuestraConsulta
        Catch Exs As Exception
            Dim MEX As String = Exs.Message
            ' Any message containing 429 becomes the daily-quota text, and any containing 403
            ' becomes the invalid-key text. Every other message is passed through after the common
            ' prefix.
            If MEX Like "*429*" Then
                MEX = "¡Cuota excedida!" & vbNewLine & "Alcanzaste el límite de solicitudes por 1 día" & vbNewLine & "Si desea adquirir un plan de consultas comuníquese con su asesor Norvalis para obtener información!!!"
            ElseIf MEX Like "*403*" Then
                MEX = "¡Llave DGII invalida!"
            End If
            Return "Error al consultar RNC" & vbNewLine & MEX
        Finally
            ' Runs on both the success and error paths, so the reader and the response are
            ' released even when parsing throws.
            If ReaderResponse_F IsNot Nothing Then
                ReaderResponse_F.Close()
            End If
            If HttpWebResponse_E IsNot Nothing Then
                HttpWebResponse_E.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Applies the same normalisation and validation as the online path, then scans the file line
    ''' by line.
    ''' </summary>
    Public Function ConsultarArchivo_RNC(ByRef RNC_F As String, ByVal Ruta_F As String) As String
        Dim MuestraConsulta As String = ""
        Try
            RNC_F = Replace(Replace(Trim(RNC_F), "-", ""), " ", "")
            If RNC_F = "" Then
                Throw New Exception("No puede enviar una consulta en blanco!!!")
            End If
            For x As Integer = 0 To RNC_F.Length - 1
                Dim Car As String = RNC_F(x)
                If Car <> "" Then
                    If Not IsNumeric(Car) Then
                        Throw New Exception("Solo se admiten numeros en consulta!!!")
                    End If
                End If
            Next
            If RNC_F.Length < 9 Then
                Throw New Exception("No tiene la cantidad de digitos necesario para realizar consulta!!!")
            End If
            Dim DbFile As String = Ruta_F
            If System.IO.File.Exists(DbFile) Then
                Dim num As Integer = 0
                ' Encoding.Default decodes the file with the system's default code page, so
                ' accented names depend on the file matching it.
                Dim readText As IO.StreamReader = New IO.StreamReader(DbFile, System.Text.Encoding.Default)
                While True
                    ' num holds the 1-based number of the line just read.
                    num = num + 1
                    Dim line_f As String = readText.ReadLine()
                    If line_f Is Nothing Then
                        Exit While
                    End If
                    ' Lines not containing the ID are skipped, and the first field must equal the ID.
                    ' Only the first such line is examined. If it does not have exactly 11 fields,
                    ' the search still ends and nothing is found.
                    If Not line_f.Contains(RNC_F) Then
                        Continue While
                    End If
                    Dim MyRegs() As String = Split(line_f, "|")
                    If Trim(MyRegs(0)) <> RNC_F Then
                        Continue While
                    End If
                    ' An example line that passes is "00112345678|...|ACTIVO|NORMAL", with exactly
                    ' 11 fields. Ten or twelve fields leave MuestraConsulta empty.
                    If MyRegs.LongCount() = 11 Then
                        Dim RncC As String = Trim(MyRegs(0))
                        Dim RzSC As String = Trim(MyRegs(1))
                        Dim NomC As String = Trim(MyRegs(2))
                        Dim ActC As String = Trim(MyRegs(3))
                        Dim RGimC As String = Trim(MyRegs(4))
                        Dim ATalnorioC As String = Trim(MyRegs(5))
                        Dim QuinC As String = Trim(MyRegs(6))
                        Dim QuinATalnorioC As String = Trim(MyRegs(7))
                        Dim FI_C As String = Trim(MyRegs(8))
                        Dim EstC As String = Trim(MyRegs(9))
                        Dim RgPgC As String = Trim(MyRegs(10))
                        MuestraConsulta = "Cédula/RNC:  " & RncC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Razón Social:  " & RzSC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Nombre Comercial:  " & NomC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Actividad Economica:  " & ActC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Régimen de pagos:  " & RgPgC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Fecha de inscripción:  " & FI_C & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Estatus:  " & EstC & vbNewLine
                        MuestraConsulta = MuestraConsulta & "Fila:  " & num
                        ' Only fields 0, 1 and 9 reach the shared object. CANT_DISP and CANT_ASIG
                        ' are not reset here, so they keep values from any earlier online lookup.
                        API_RNC_DET.RNC = RncC
                        API_RNC_DET.NOMBRE = RzSC
                        API_RNC_DET.ESTADO = EstC
                        API_RNC_DET.SUCESO = ""
                        API_RNC_DET.TIPO_CONS = "Local"
                        API_RNC_DET.RESP_ASIG = "Cant. Consultas Ilimitadas"
                        MuestraConsulta = API_RNC_DET.RNC & "|" & API_RNC_DET.NOMBRE & "|" & API_RNC_DET.ESTADO & "|" & API_RNC_DET.SUCESO & "|" & API_RNC_DET.TIPO_CONS & "|" & API_RNC_DET.RESP_ASIG
                    End If
                    ' Reached only for the first line whose first field equals the RNC, whether or
                    ' not it had 11 fields.
                    Exit While
                End While
                readText.Close()
                ' An empty result means either no line matched or the matching line had the wrong
                ' field count. Both cases give the same not-found message.
                If MuestraConsulta = "" Then
                    Throw New Exception("No se encontraron datos registrados de este contribuyente.!!!" & vbNewLine)
                End If
            Else
                Throw New Exception("No se encontro archivo en la ruta predeterminada" & vbNewLine & Ruta_F)
            End If
            Return MuestraConsulta
        Catch exs As Exception
            MuestraConsulta = "Error al mostrar datos de RNC" & vbNewLine & exs.Message
            Return MuestraConsulta
        End Try
    End Function
End Module
''' <summary>
''' RNC, Business_name, State and Status are filled by deserialisation by name. The remaining
''' properties are set by the lookup code and joined into the returned string.
''' </summary>
Class DatosRncDet
    Public Property RNC As String
    Public Property Business_name As String
    Public Property State As String
    Public Property Status As String
    '/////////////////Se usaron las propiedades "RNC, Business_name y State" para traer los datos de la API_DGII Externa de marco de RnC
    Public Property NOMBRE As String
    ''' <summary>
    ''' Holds the State from the API, or field 9 of the file line.
    ''' </summary>
    Public Property ESTADO As String
    Public Property SUCESO As String
    ''' <summary>
    ''' Set only by the online path from the quota headers. CANT_ASIG is the limit and CANT_DISP is
    ''' the remaining count.
    ''' </summary>
    Public Property CANT_DISP As String
    Public Property CANT_ASIG As String
    Public Property RESP_ASIG As String
    ''' <summary>
    ''' Holds "Online" or "Local", which tells callers which path produced the current values.
    ''' </summary>
    Public Property TIPO_CONS As String
End Class
