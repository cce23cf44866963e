' Client proxy for a WCF service that looks up license data by serial number and API key. Each
' constructor passes its endpoint configuration name, address or binding straight to ClientBase.
' Both operations forward their arguments unchanged to the channel that ClientBase builds from
' that configuration.
Option Strict On
Option Explicit On


Namespace ServicioSaint
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ServiceClient
        Inherits System.ServiceModel.ClientBase(Of TALNORIO.ServicioSaint.IService)
        Implements TALNORIO.ServicioSaint.IService
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Blocks until the service replies. Channel faults and timeouts surface as exceptions from
        ''' this call.
        ''' </summary>
        Public Function GetLicenseBySerial(ByVal serial As String, ByVal apikey As String) As String Implements TALNORIO.ServicioSaint.IService.GetLicenseBySerial
            Return MyBase.Channel.GetLicenseBySerial(serial, apikey)
        End Function
        
        ''' <summary>
        ''' Returns the channel's pending Task without awaiting it, so errors appear when the caller
        ''' awaits.
        ''' </summary>
        Public Function GetLicenseBySerialAsync(ByVal serial As String, ByVal apikey As String) As System.Threading.Tasks.Task(Of String) Implements TALNORIO.ServicioSaint.IService.GetLicenseBySerialAsync
            Return MyBase.Channel.GetLicenseBySerialAsync(serial, apikey)
        End Function
    End Class
End Namespace
