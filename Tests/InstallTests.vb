''' <summary>
''' Jobs 3, 1 and 2: installation from Form2, the start at Form1 and the log in, against the SQL
''' Server stand-in.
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
        Dim Filas = Function() String.Join(";", {"SELECT COUNT(*) FROM DMXPARAM", "SELECT COUNT(*) FROM DOCCONFIG", "SELECT COUNT(*) FROM SSUSRS", "USE ELDATIA SELECT COUNT(*) FROM DocInstal"}.Select(Function(q) CStr(Erp.Valor(q))))
        Dim Antes = Filas()
        Same("1;1;1;1", Antes, "rows of DMXPARAM, DOCCONFIG, SSUSRS (SOLDANEX) and DocInstal")

        Same("Conexión Exitosa al 100 %", Erp.Instalar(), "install finished again")
        Same(Antes, Filas(), "rows after installing again")
        Same(Antes1, Objetos("SELECT name FROM sysobjects"), "objects after installing again")
        Same(1, EldaTia.Conex.MostrarConexionesAPP().Rows.Count, "profiles after installing again")
    End Sub
End Module
