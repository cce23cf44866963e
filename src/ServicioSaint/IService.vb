Namespace ServicioSaint
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
<System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServicioSaint.IService")>
Public Interface IService

    '''<remarks/>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>
    Function GetLicenseBySerial(ByVal serial As String, ByVal apikey As String) As String

    '''<remarks/>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>
    Function GetLicenseBySerialAsync(ByVal serial As String, ByVal apikey As String) As System.Threading.Tasks.Task(Of String)
End Interface
End Namespace
