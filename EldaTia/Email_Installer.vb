Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The installation notice that Instalacion.Programar sends when a station installs for the first
''' time.
''' </summary>
Module Email_Installer

    ''' <summary>
    ''' This machine's first IPv4 address as text, or "" when it has none.
    ''' </summary>
    Public Function MiIp() As String
        For Each Direccion As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
            If Direccion.AddressFamily = AddressFamily.InterNetwork Then Return Direccion.ToString
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Mails the station, its IP, the company and the licence data (ApiSaintWeb and SACONF) to the
    ''' SOLDANEX user's e-mail address. Returns "" when sent, else the error text.
    ''' </summary>
    Public Function Enviar_Correo_Installer() As String
        Dim Resultado As String = MostrarConfEmailSaint()
        If Resultado <> "" Then Return Resultado
        Dim Saconf As DataTable = MostrarSaconf()
        Dim Asunto As String = "Instalación ELDATIA " & Estacion & " " & Api_DescripEmp
        Dim Texto As String = "Estación: " & Estacion & vbNewLine &
            "IP: " & MiIp() & vbNewLine &
            "Empresa: " & My.Settings.EmpAct & vbNewLine &
            "Razón social: " & Api_DescripEmp & vbNewLine &
            "Id Fiscal: " & Api_Rif & vbNewLine &
            "Dirección: " & Api_DirecEmp & vbNewLine &
            "Teléfono: " & Api_Telefono & vbNewLine &
            "Email: " & Api_Email & vbNewLine &
            "País: " & Api_Pais & vbNewLine &
            "Licencia Saint: " & Saconf.Rows(0)("NroSerial").ToString & vbNewLine &
            "Versión Saint: " & Saconf.Rows(0)("IdVersion").ToString & vbNewLine &
            "Expiración licencia Saint: " & Api_ExpLIc & vbNewLine &
            "Estatus licencia Saint: " & Api_StatusLic & vbNewLine &
            "Versión ELDATIA: " & IdVersion & vbNewLine &
            "Serial APP: " & My.Settings.Serial
        Return Enviar_Correo(VerCampoUsuario("SOLDANEX", "Email"), "", "", Asunto, Texto, "")
    End Function
End Module
