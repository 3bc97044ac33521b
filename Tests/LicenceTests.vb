''' <summary>
''' The licence screen and the licence gate of the main window. The local records written here
''' are expired ones: nothing here passes the gate.
''' </summary>
Module LicenceTests
    ''' <summary>
    ''' Writes the local licence record of the ERP serial in the layout InsertarReg uses, expired
    ''' ten days ago.
    ''' </summary>
    Sub RegistroVencido(Tipo As String)
        Dim Hoy = Today
        Dim Datos = String.Join(" ", {"SER-0001", Format(Hoy.AddDays(-40), "yyyy-MM-dd"), Format(Hoy.AddDays(-10), "yyyy-MM-dd"), Tipo, Format(Hoy.AddDays(-1), "yyyy-MM-dd"), Format(Hoy.AddDays(-10), "yyyy-MM-dd")})
        Erp.Ejecutar("USE ELDATIA DELETE FROM DocCNX")
        Erp.Ejecutar("USE ELDATIA INSERT INTO DocCNX (CNX,L1) VALUES ('SER-0001',@p0)", EldaTia.Encriptacion.Encriptar(Datos))
    End Sub

    Sub TestLicenceScreenShowsLocalRecordAndValidationRefuses()
        Erp.Preparar()
        RegistroVencido("1")
        Form4.Show()
        Dim Texto = Form4.TextBox1.Text
        Check(Texto.Contains("Licencia Registrada con APP: SER-0001"), Texto)
        Check(Texto.Contains("Tipo de licencia: Vencida"), Texto)
        Form4.Button1.PerformClick()
        Check(Dialogs.Shown("Sin Conexión a internet para validar licencia"), "validation needs the licence servers")
    End Sub

    Sub TestLicenceStatusOfDemoRecord()
        Erp.Preparar()
        RegistroVencido("0")
        Dim Texto = EldaTia.Licencia.ConsultarCNX("SER-0001")
        Check(Texto.Contains("Tipo de licencia: Demo Vencido"), Texto)
        Check(Texto.Contains("Dias de Licencia: -10"), Texto)
        Same("", EldaTia.Licencia.ConsultarCNX("OTRA-LICENCIA"), "no record for another licence")
    End Sub

    Sub TestGateWithoutRecordKeepsButtonsOff()
        Erp.Preparar()
        Erp.Ejecutar("USE ELDATIA DELETE FROM DocCNX")
        Form5.Show()
        Same("Licencia Vencida", Form5.Label6.Text, "licence state")
        Check(Dialogs.Shown("Licencia ELDATIA Vencida"), "the gate says so")
        For Each Boton In {Form5.Button1, Form5.Button2, Form5.Button4, Form5.Button6, Form5.Button7, Form5.Button9}
            Check(Not Boton.Enabled, Boton.Name & " stays off")
        Next
    End Sub

    Sub TestGateWithExpiredRecordKeepsButtonsOff()
        Erp.Preparar()
        RegistroVencido("1")
        Form5.Show()
        Same("Licencia Vencida", Form5.Label6.Text, "licence state")
        Check(Not Form5.Button1.Enabled And Not Form5.Button6.Enabled, "buttons stay off")
    End Sub
End Module
