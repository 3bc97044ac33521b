Imports System.Data.SqlClient

''' <summary>
''' The tests' own access to the SQL Server stand-in: the ERP database EMPRESA that .ci/run creates
''' empty from stubs/SqlServer/erp.sql, the profile the tests install, and the rows they write.
''' </summary>
Module Erp
    Public Const Instancia As String = "localhost", BaseDatos As String = "EMPRESA", Usuario As String = "sa", Clave As String = "Saint.2024"
    ' The SMTP listener of stubs/start-hosts.sh keeps each mail as a file in run/mail (the tests run in run/tests).
    Public Const PuertoSmtp As Integer = 2525
    Public ReadOnly Buzon As String = IO.Path.GetFullPath("../mail/new")
    Public ReadOnly CadConex As String = "Data Source=" & Instancia & "; initial catalog = " & BaseDatos & "; user id =" & Usuario & "; password =" & Clave

    ''' <summary>
    ''' The one mail with this subject that the listener received since Desde, as its raw text.
    ''' </summary>
    Function Correo(Asunto As String, Desde As Date) As String
        Return IO.Directory.GetFiles(Buzon).Where(Function(f) IO.File.GetLastWriteTime(f) >= Desde).
            Select(Function(f) IO.File.ReadAllText(f)).Single(Function(t) t.Contains("Subject: " & Asunto))
    End Function

    Function Tabla(Sql As String, ParamArray Valores() As Object) As DataTable
        Using cn As New SqlConnection(CadConex), cmd As New SqlCommand(Sql, cn)
            For i = 0 To Valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, Valores(i))
            Next
            Dim T As New DataTable
            Using da As New SqlDataAdapter(cmd)
                da.Fill(T)
            End Using
            Return T
        End Using
    End Function

    Function Valor(Sql As String, ParamArray Valores() As Object) As Object
        Dim T = Tabla(Sql, Valores)
        Return If(T.Rows.Count = 0, Nothing, T.Rows(0)(0))
    End Function

    Sub Ejecutar(Sql As String, ParamArray Valores() As Object)
        Tabla(Sql, Valores)
    End Sub

    ''' <summary>
    ''' The ERP rows every test reads: one SACONF row (V1 side of the report library, mail through
    ''' the SMTP listener on localhost:2525) and one level.
    ''' </summary>
    Sub DatosBase()
        Ejecutar("DELETE FROM SACONF")
        Ejecutar("INSERT INTO SACONF (CodSucu,IdVersion,NroSerial,KeySerial,MesCurso,Direc1,Direc2,Telef,Email,SmtpServer,SmtpPort,SmtpUser,SmtpPass,SmtpSSL,SmtpFrom) " &
                 "VALUES ('00000',9000500,'SER-0001','KEY-0001','2026-12-01','Av. Principal','Local 1','0212-5550000','empresa@localhost','localhost'," & PuertoSmtp & ",'','',0,'eldatia@localhost')")
        Ejecutar("DELETE FROM SSNIVL")
        Ejecutar("INSERT INTO SSNIVL (CodNivl,Descrip) VALUES (1,'Administrador')")
    End Sub

    ''' <summary>
    ''' A user row of the test's own: the password's characters stand at the positions
    ''' ConsultarUsuario reads, and the level "01" at the ones the SSNIVL join reads.
    ''' </summary>
    Sub UsuarioPrueba(Cod As String, Nombre As String, Movil As String, Clave As String)
        Dim S1 = New String(" "c, 255).ToCharArray(), S2 = New String(" "c, 255).ToCharArray(), S3 = New String(" "c, 255).ToCharArray()
        Dim Posiciones = {(S3, 174), (S1, 32), (S2, 89), (S3, 13), (S1, 206), (S3, 110), (S3, 144), (S2, 179), (S2, 8), (S3, 52)}
        For i = 0 To Clave.Length - 1
            Posiciones(i).Item1(Posiciones(i).Item2) = Clave(i)
        Next
        S2(192) = "0"c : S1(76) = "1"c
        Ejecutar("DELETE FROM SSUSRS WHERE CodUsua=@p0", Cod)
        Ejecutar("INSERT INTO SSUSRS (CodUsua,Descrip,Email,Movil,CodVend,SData1,SData2,SData3) VALUES (@p0,@p1,@p2,@p3,'',@p4,@p5,@p6)",
                 Cod, Nombre, LCase(Cod) & "@localhost", Movil, New String(S1), New String(S2), New String(S3))
    End Sub

    ''' <summary>
    ''' Installs from Form2 as a new user would: the profile of the ERP database EMPRESA becomes
    ''' the active one and ELDATIA's objects exist. Returns the text the install step ends with.
    ''' </summary>
    Function Instalar() As String
        DatosBase()
        If IO.File.Exists(EldaTia.Conex.Dir_ConexApp) Then IO.File.Delete(EldaTia.Conex.Dir_ConexApp)
        Form2.Show()
        Form2.TextBox1.Text = Instancia
        Form2.TextBox2.Text = BaseDatos
        Form2.TextBox3.Text = Usuario
        Form2.TextBox4.Text = Clave
        Form2.TextBox5.Text = "Empresa de Prueba"
        Form2.ComboBox1.Text = "Venezuela"
        Form2.Button1.PerformClick()
        Instalar = Form2.Label1.Text
        Form2.Close()
    End Function
    ''' <summary>
    ''' The program's open connections to the SQL Server stand-in (pooled ones included), as ss lists them.
    ''' </summary>
    Function Abiertas() As Integer
        Dim P = Process.Start(New ProcessStartInfo("ss", "-tnp") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Lista = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        Return Lista.Split(vbLf(0)).Count(Function(l) l.Contains(":1433 ") And l.Contains("pid=" & Process.GetCurrentProcess().Id & ","))
    End Function

    ''' <summary>
    ''' Installs unless the active profile already is the test database's.
    ''' </summary>
    Sub Preparar()
        If EldaTia.Conex.CadConexDLL() <> CadConex Then Instalar()
        DatosBase()
    End Sub
End Module
