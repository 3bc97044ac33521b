' WCF contract for looking up a license string from a serial number and an API key, offered as a
' blocking call and as a task-based call.
Imports System.ServiceModel

Namespace ServicioSaint
    <System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"),
     ServiceContract(ConfigurationName:="ServicioSaint.IService")>
    Public Interface IService

        <OperationContract(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>
        Function GetLicenseBySerial(serial As String, apikey As String) As String

        ''' <summary>
        ''' Uses the same Action and ReplyAction as the blocking call, so both map to one service
        ''' operation.
        ''' </summary>
        <OperationContract(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>
        Function GetLicenseBySerialAsync(serial As String, apikey As String) As Task(Of String)

    End Interface

End Namespace
