Imports System.Data.SqlClient

''' <summary>
''' The service's side of the app's connection file (written by the app's Form2) and of the ERP
''' database of its active ELDATIA profile. No message boxes: failures come back as text.
''' </summary>
Module Conex
    Public Dir_ConexApp As String = "C:\DMX\ConexApp.dll"
    Public cnn As New SqlConnection
    Public ConxSQL As String

    ''' <summary>
    ''' The active ELDATIA profile of the connection file, by column name, or Nothing when there
    ''' is none. The file is a header line of column names, then one line per profile, each field
    ''' encrypted on its own and joined with "|".
    ''' </summary>
    Function PerfilActivo() As Dictionary(Of String, String)
        Dim Filas As String() = IO.File.ReadAllText(Dir_ConexApp).Split({Environment.NewLine}, StringSplitOptions.None)
        Dim Columnas As String() = Filas(0).Split("|"c)
        For Fil As Integer = 1 To Filas.Length - 1
            Dim Perfil As New Dictionary(Of String, String)
            Dim Valores As String() = Filas(Fil).Split("|"c)
            For i As Integer = 0 To Valores.Length - 1
                Perfil(Encriptacion.Desencriptar(Columnas(i))) = Encriptacion.Desencriptar(Valores(i))
            Next
            If Perfil("App") = "ELDATIA" And Perfil("Status") = "1" Then Return Perfil
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A profile's SQL Server connection string, in the form the app's Reportes.ImprimirRPT builds.
    ''' </summary>
    Function CadenaSQL(Perfil As Dictionary(Of String, String)) As String
        Return "Data Source=" & Perfil("DesIstan") & "; initial catalog = " & Perfil("DesBD") & "; user id =" & Perfil("Usuario") & "; password =" & Perfil("Pass")
    End Function

    Function Conexion() As Boolean
        cnn = New SqlConnection(ConxSQL)
        cnn.Open()
        Return True
    End Function

    ''' <summary>
    ''' Takes the active profile's connection string into ConxSQL and opens it once. Returns a text
    ''' beginning with "Error" when there is no profile or it can't be opened.
    ''' </summary>
    Function MostrarConeXActiva() As String
        Try
            Dim Perfil = PerfilActivo()
            If Perfil Is Nothing Then Return "Error sin conexión activa en " & Dir_ConexApp
            ConxSQL = CadenaSQL(Perfil)
            Conexion()
            cnn.Close()
            Return "Conexión activa " & Perfil("Descrip")
        Catch ex As Exception
            Return "Error de conexión a base de datos" & vbNewLine & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The two report connection strings of the active profile, as "report-string-1|report-string-2",
    ''' or "Error|message".
    ''' </summary>
    Function MostrarConexEstatus1() As String
        Try
            Dim Perfil = PerfilActivo()
            If Perfil Is Nothing Then Return "Error|Sin conexión activa en " & Dir_ConexApp
            Return "Provider= Sqlncli11.1;" & CadenaSQL(Perfil) & "|" & Perfil("DesIstan") & ";" & Perfil("DesBD") & ";" & Perfil("Usuario") & ";" & Perfil("Pass") & ";Yes"
        Catch ex As Exception
            Return "Error|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The first SACONF row's field as text, or a text beginning with "Error".
    ''' </summary>
    Function VerCampoSaconf(ByRef Nombre_Campo As String) As String
        Try
            Conexion()
            Dim com As New SqlCommand("SELECT * FROM SACONF", cnn)
            Using reader As SqlDataReader = com.ExecuteReader()
                If reader.Read() Then Return reader(Nombre_Campo).ToString
            End Using
            Return "Error sin registro en SACONF"
        Catch ex As Exception
            Return "Error al consultar campo SACONF" & vbNewLine & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function
End Module
