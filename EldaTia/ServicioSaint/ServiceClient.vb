Imports System.ServiceModel

Namespace ServicioSaint

'''<summary>
'''Web Service para generar licencia en Saint Web. Use la opcion "Updatear servicio web"" si su servicio Web no esta actualizado
'''</summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class ServiceClient
    Inherits System.ServiceModel.ClientBase(Of EldaTia.ServicioSaint.IService)
    Implements EldaTia.ServicioSaint.IService
    
    ''' <summary>
    ''' Uses the single endpoint defined for IService in the application configuration.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The name must match an endpoint entry in the application configuration.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' remoteAddress overrides the address from the named endpoint entry.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Builds the client from code, without reading endpoint settings from configuration.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    '''<summary>
    '''Web Method para generar licencia con los datos correspondientes. Se hace una doble consulta, si no se consigue daots por serial se buscaran por RIF, recomendable usar serial
    '''</summary>
    Public Function GetLicenseBySerial(ByVal serial As String, ByVal apikey As String) As String Implements EldaTia.ServicioSaint.IService.GetLicenseBySerial
        ' Blocking call through the WCF channel; communication failures surface as exceptions to
        ' the caller.
        Return MyBase.Channel.GetLicenseBySerial(serial, apikey)
    End Function
    
    '''<summary>
    '''Web Method para generar licencia con los datos correspondientes. Se hace una doble consulta, si no se consigue daots por serial se buscaran por RIF, recomendable usar serial
    '''</summary>
    Public Function GetLicenseBySerialAsync(ByVal serial As String, ByVal apikey As String) As System.Threading.Tasks.Task(Of String) Implements EldaTia.ServicioSaint.IService.GetLicenseBySerialAsync
        ' Same request as GetLicenseBySerial, returned as a Task so the caller can await it.
        Return MyBase.Channel.GetLicenseBySerialAsync(serial, apikey)
    End Function
End Class
End Namespace
