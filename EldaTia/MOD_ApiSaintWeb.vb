' Looks up a license by serial through a web service and parses its JSON reply. It fills the
' module-level Api_ fields and the shared ApiSaint object, then returns a readable multi-line
' summary. The whole reply is first deserialized for Status and Message, and a non-zero status
' stops there. Otherwise the third top-level property, which holds the company and license data,
' is deserialized into the same DatosLicen shape. Failures come back as the returned text rather
' than as exceptions.
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Module ApiSaintWeb

    ''' <summary>
    ''' These fields keep the last reply. After a failure, fields set before the failing step hold
    ''' new values and the rest keep their earlier ones.
    ''' </summary>
    Public Api_Status As String
    Public Api_MsgLic As String
    Public Api_Rif As String
    Public Api_DescripEmp As String
    Public Api_DirecEmp As String
    Public Api_Telefono As String
    Public Api_Email As String
    Public Api_Pais As String
    Public Api_ExpLIc As String
    Public Api_StatusLic As String

    ''' <summary>
    ''' Receives the raw values, so StatusLic here keeps the plain code without the Activa or
    ''' Inactiva suffix added later.
    ''' </summary>
    Public ApiSaint As New ConsultaApiSaint
    Public SerJson As New JavaScriptSerializer

    Function ConsultarApiSaint(ByRef Licencia As String) As String
        Try

            Dim RespApiSaint As String = ""
            Dim Queryapi As String

            Dim Servapi As New ServicioSaint.ServiceClient
            Queryapi = Servapi.GetLicenseBySerial(Licencia, "YOUR_API_KEY")

            Dim JsonList As List(Of JToken) = JObject.Parse(Queryapi).Children().ToList

            Dim CountProipedad As Integer
            Dim DataPadre As String = ""
            ' Each JProperty holds one value, so the running count equals the property's position.
            ' When it reaches 3, the third property's value is kept as DataPadre.
            For Each Item As JProperty In JsonList
                Dim JReader As JsonReader = Item.CreateReader()
                CountProipedad = CountProipedad + Item.Count
                If CountProipedad = 3 Then
                    DataPadre = Item.Value.ToString
                End If
            Next


            Dim RespLic As New DatosLicen
            ' The top-level reply only fills Status and Message. The other DatosLicen properties
            ' stay Nothing until the nested object is read.
            RespLic = SerJson.Deserialize(Of DatosLicen)(Queryapi)

            Api_Status = RespLic.Status
            Api_MsgLic = RespLic.Message

            RespApiSaint = "Estatus " & Api_Status & vbNewLine & "Mensaje de Api: " & Api_MsgLic & vbNewLine
            ApiSaint.Mensaje = Api_MsgLic
            ApiSaint.StatusConsulta = Api_Status
            ' The thrown message reaches the Catch, so the caller receives the status and API
            ' message text.
            If Api_Status <> "0" Then
                Throw New ArgumentException("Error al consultar licencia " & vbNewLine & RespApiSaint)
            End If

            Dim RespEmp As New DatosLicen
            RespEmp = SerJson.Deserialize(Of DatosLicen)(DataPadre)

            Api_Rif = RespEmp.LegalId
            Api_DescripEmp = RespEmp.LegalName
            Api_DirecEmp = RespEmp.LegalAddress
            Api_Telefono = RespEmp.LegalPhone
            Api_Email = RespEmp.LegalEmail
            Api_Pais = RespEmp.LicenseCountry
            ' Reformats the expiry through DateTime. An unparsable value throws and ends up as the
            ' returned message.
            Api_ExpLIc = CStr(Convert.ToDateTime(RespEmp.LicenseExpire))
            Api_StatusLic = RespEmp.LicenseStatus

            ApiSaint.IdFiscal = Api_Rif
            ApiSaint.Descrip = Api_DescripEmp
            ApiSaint.Direc = Api_DirecEmp
            ApiSaint.Telef = Api_Telefono
            ApiSaint.Email = Api_Email
            ApiSaint.CodPais = Api_Pais
            ApiSaint.FechaExp = Api_ExpLIc
            ApiSaint.StatusLic = Api_StatusLic

            ' Maps the codes the service returns to display names. An unlisted code is shown as it
            ' is.
            Dim DesPais As String = ""
            If Api_Pais = "58" Then DesPais = "Venezuela"
            If Api_Pais = "57" Then DesPais = "Colombia"
            If Api_Pais = "51" Then DesPais = "Perú"
            If Api_Pais = "809" Then DesPais = "República Dominicana"
            If Api_Pais = "507" Then DesPais = "Panamá"
            If Api_Pais = "505" Then DesPais = "Nicaragua"
            If Api_Pais = "506" Then DesPais = "Costa Rica"
            If Api_Pais = "593" Then DesPais = "Ecuador"
            If Api_Pais = "202" Then DesPais = "Internacional"
            If DesPais = "" Then DesPais = Api_Pais

            ' For example, a status of 1 becomes "1 Activa" and 0 becomes "0 Inactiva".
            If Api_StatusLic = "0" Then
                Api_StatusLic = "0 Inactiva"
            Else
                Api_StatusLic = Api_StatusLic & " Activa"
            End If


            RespApiSaint = RespApiSaint & "Empresa " & Api_DescripEmp & vbNewLine & "Id Fiscal " & Api_Rif & vbNewLine
            RespApiSaint = RespApiSaint & "Dirección " & Api_DirecEmp & vbNewLine & "Telefono " & Api_Telefono & vbNewLine
            RespApiSaint = RespApiSaint & "Email " & Api_Email & vbNewLine & "Pais " & DesPais & vbNewLine
            RespApiSaint = RespApiSaint & "Fecha Expiración " & Api_ExpLIc & vbNewLine & "Estatus Licencia " & Api_StatusLic

            Return RespApiSaint

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

End Module

''' <summary>
''' Property names match the JSON keys so JavaScriptSerializer can fill both the top-level reply and
''' the nested company object.
''' </summary>
Class DatosLicen
    Public Property Status As String
    Public Property Message As String
    Public Property LegalId As String
    Public Property LegalName As String
    Public Property LegalAddress As String
    Public Property LegalPhone As String
    Public Property LegalEmail As String
    Public Property LicenseCountry As String
    Public Property LicenseExpire As String
    Public Property LicenseStatus As String

End Class

Class ConsultaApiSaint
    Public Property StatusConsulta As String
    Public Property Mensaje As String
    Public Property IdFiscal As String
    Public Property Descrip As String
    Public Property Direc As String
    Public Property Telef As String
    Public Property Email As String
    Public Property CodPais As String
    Public Property FechaExp As String
    Public Property StatusLic As String

End Class
