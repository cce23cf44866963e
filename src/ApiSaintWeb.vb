Imports Newtonsoft.Json.Linq
''' <summary>
''' Datos de la licencia Saint de la empresa, del servicio web de licencias (ServicioSaint) y de la
''' plataforma TALNORIO en la nube (ConexNube).
''' </summary>
Module ApiSaintWeb
    Public Api_Rif As String = ""
    Public Api_DescripEmp As String = ""
    Public Api_DirecEmp As String = ""
    Public Api_Telefono As String = ""
    Public Api_Email As String = ""
    Public Api_FechaVenc As String = ""

    ''' <summary>
    ''' Pide la licencia al servicio y llena los Api_*. Devuelve el texto que se muestra al usuario.
    ''' </summary>
    Public Function ConsultarApiSaint(ByRef Licencia_F As String) As String
        Api_Rif = "" : Api_DescripEmp = "" : Api_DirecEmp = "" : Api_Telefono = "" : Api_Email = "" : Api_FechaVenc = ""
        Try
            Dim Cliente As New ServicioSaint.ServiceClient()
            Dim Resp As String = Cliente.GetLicenseBySerial(Licencia_F, My.Settings.Serial)
            Cliente.Close()
            Dim Datos As JObject = JObject.Parse(Resp)
            Api_Rif = Datos.Value(Of String)("Rif")
            Api_DescripEmp = Datos.Value(Of String)("DescripEmp")
            Api_DirecEmp = Datos.Value(Of String)("DirecEmp")
            Api_Telefono = Datos.Value(Of String)("Telefono")
            Api_Email = Datos.Value(Of String)("Email")
            Api_FechaVenc = Datos.Value(Of String)("FechaVenc")
            Return "Empresa: " & Api_DescripEmp & vbCrLf & "RIF: " & Api_Rif & vbCrLf & "Vence: " & Api_FechaVenc
        Catch ex As Exception
            Return "Servicio de licencias Saint no disponible" & vbCrLf & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Licencia TALNORIO registrada en la nube (DMXREGPROD) para la licencia Saint guardada.
    ''' </summary>
    Public Function ConsultarCNX(ByRef Licencia_F As String) As String
        If Not ConexMysql() Then Return "Plataforma de licencias TALNORIO no disponible"
        cnnMysql.Close()
        Return "Licencia TALNORIO " & My.Settings.Serial & vbCrLf &
               "Vence: " & VerCampoProdNube("FechaFin") & vbCrLf &
               "Días de licencia: " & VerCampoProdNube("DiasLic") & vbCrLf &
               "Última validación: " & VerCampoProdNube("UltValidac")
    End Function
End Module
