''' <summary>
''' Installation from Form2, the start at Form1 and the log in, against the SQL Server stand-in.
''' </summary>
Module InstallTests
    Function Objetos(Consulta As String) As String
        Return String.Join(",", Erp.Tabla(Consulta).AsEnumerable().Select(Function(r) CStr(r(0)).ToUpper()).OrderBy(Function(n) n))
    End Function

    Sub TestInstallWithWrongInstanceEndsInCodesMessage()
        Erp.DatosBase()
        Form2.Show()
        Form2.TextBox1.Text = "servidor-inexistente"
        Form2.TextBox2.Text = Erp.BaseDatos
        Form2.TextBox3.Text = Erp.Usuario
        Form2.TextBox4.Text = Erp.Clave
        Form2.Button1.PerformClick()
        Check(Dialogs.Shown("Sin conexión a base de datos"), String.Join(" / ", Dialogs.Messages))
        Check(Form2.Label1.Text <> "Conexión Exitosa al 100 %", "the install must not finish")
    End Sub

    Sub TestInstallCreatesEverythingAndRepeatsWithoutChange()
        Same("Conexión Exitosa al 100 %", Erp.Instalar(), "install finished")
        Same(Erp.CadConex, EldaTia.Conex.CadConexDLL(), "active profile")
        Dim Antes1 = Objetos("SELECT name FROM sysobjects")
        For Each Nombre In {"DMXPARAM", "DOCTAREAS", "DOCCONFIG", "VW_ADM_SAACXC_DMX_DM", "VW_ADM_SAACXP_DMX_DM", "SP_ADDTOGRA"}
            Check(Antes1.Contains(Nombre), Nombre & " in " & Antes1)
        Next
        Dim Eldatia1 = Objetos("USE ELDATIA SELECT name FROM sysobjects")
        Check(Eldatia1.Contains("DOCINSTAL") And Eldatia1.Contains("DOCCNX"), Eldatia1)
        Dim Filas = Function() String.Join(";", {"SELECT COUNT(*) FROM DMXPARAM", "SELECT COUNT(*) FROM DOCCONFIG", "SELECT COUNT(*) FROM SSUSRS WHERE CodUsua='SOLDANEX'", "USE ELDATIA SELECT COUNT(*) FROM DocInstal"}.Select(Function(q) CStr(Erp.Valor(q))))
        Dim Antes = Filas()
        Same("1;1;1;1", Antes, "rows of DMXPARAM, DOCCONFIG, SSUSRS (SOLDANEX) and DocInstal")

        Same("Conexión Exitosa al 100 %", Erp.Instalar(), "install finished again")
        Same(Antes, Filas(), "rows after installing again")
        Same(Antes1, Objetos("SELECT name FROM sysobjects"), "objects after installing again")
        Same(1, EldaTia.Conex.MostrarConexionesAPP().Rows.Count, "profiles after installing again")
    End Sub
End Module

''' <summary>
''' The start at Form1 and the log in.
''' </summary>
Module StartTests
    Sub TestStartTakesProfileAndUpdatesOlderVersion()
        Erp.Preparar()
        EldaTia.Conex.ConxSQL = ""
        Erp.Ejecutar("UPDATE DMXPARAM SET IdVersion=1 WHERE App='ELDATIA'")
        Form1.Show()
        Same(Erp.CadConex, EldaTia.Conex.ConxSQL, "connection of the active profile")
        Same(CInt(Replace(EldaTia.Conex.IdVersion, ".", "")), CInt(Erp.Valor("SELECT IdVersion FROM DMXPARAM WHERE App='ELDATIA'")), "version after the update steps")
        Check(Not Form2.Visible, "no connection screen with a profile")
    End Sub

    Sub TestStartWithoutProfileOpensForm2()
        Erp.Preparar()
        Dim Archivo = EldaTia.Conex.Dir_ConexApp
        IO.File.Move(Archivo, Archivo & ".bak")
        Try
            Dim Abierto As Boolean
            Dialogs.Actions("Form2") = Sub(f)
                                           Abierto = True
                                           f.Close()
                                       End Sub
            Form1.Show()
            Check(Abierto, "Form2 opens when there is no profile")
        Finally
            IO.File.Move(Archivo & ".bak", Archivo)
        End Try
    End Sub

    Function Ingresar(Usuario As String, Clave As String) As Boolean
        Form1.Show()
        Form1.TextBox1.Text = Usuario
        Form1.TextBox2.Text = Clave
        Form1.Button1.PerformClick()
        Return Form5.Visible
    End Function

    Sub TestLogInOpensMainWindowAndKeepsSignature()
        Erp.Preparar()
        Erp.UsuarioPrueba("PRUEBA", "Usuario de Prueba", "0414-5550001", "clave1")
        Check(Ingresar("PRUEBA", "clave1"), "Form5 opens")
        Check(Not Form1.Visible, "Form1 is hidden")
        With EldaTia.My.MySettings.Default
            Same("Usuario de Prueba", .DesUsua, "name for the signature")
            Same("0414-5550001", .TlfUsua, "phone for the signature")
            Same("Administrador", .DesNivl, "level for the signature")
            Same("prueba@localhost", .DesEmail, "e-mail")
        End With
    End Sub

    Sub TestInstallThenLogInInOneSessionLeavesNoConnectionOpen()
        SqlClient.SqlConnection.ClearAllPools()
        Same("Conexión Exitosa al 100 %", Erp.Instalar(), "install finished")
        Erp.UsuarioPrueba("PRUEBA", "Usuario de Prueba", "0414-5550001", "clave1")
        Check(Not Ingresar("PRUEBA", "clave2") And Ingresar("PRUEBA", "clave1"), "Form5 opens after installing in the same session")
        ' The pool keeps one connection for reuse; every other one is closed after its query.
        Same(1, Erp.Abiertas(), "connections open after install and log in")
    End Sub

    Sub TestLogInRefusesWrongPasswordUnknownUserAndEmptyFields()
        Erp.Preparar()
        Erp.UsuarioPrueba("PRUEBA", "Usuario de Prueba", "0414-5550001", "clave1")
        Check(Not Ingresar("PRUEBA", "clave2"), "wrong password")
        Check(Dialogs.Shown("Clave incorrecta"), "wrong password message")
        Check(Not Ingresar("NADIE", "clave1"), "unknown user")
        Check(Dialogs.Shown("El usuario no existe"), "unknown user message")
        Check(Not Ingresar("PRUEBA", ""), "empty password")
        Check(Dialogs.Shown("Ingrese usuario y clave"), "empty fields message")
    End Sub
End Module
