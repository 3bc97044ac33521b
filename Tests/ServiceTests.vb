Imports System.Reflection

''' <summary>
''' The service in-process and under mono-service, its installer, and Form12. The service's
''' settings are set in memory through its settings object.
''' </summary>
Module ServiceTests
    ' The service's own log folder (Service1.GuardarLog), a literal name under Mono.
    ReadOnly Property CarpetaLog As String
        Get
            Return ServicioEldaTia.My.MyProject.Application.Info.DirectoryPath & "\LogError\"
        End Get
    End Property

    Sub Ajustes(Ruta1 As String, Ruta2 As String)
        With ServicioEldaTia.My.MySettings.Default
            .Item("RutaReporte1") = Ruta1
            .Item("RutaReporte2") = Ruta2
            .Item("Correo1") = "gerente@localhost"
            .Item("Correo2") = "auditor@localhost"
            .Item("Correo3") = "ventas@localhost"
        End With
    End Sub

    ''' <summary>
    ''' A report file that exists, for RutaReporte1.
    ''' </summary>
    Function Plantilla() As String
        IO.File.WriteAllText("Ventas.rpt", "plantilla")
        Return IO.Path.GetFullPath("Ventas.rpt")
    End Function

    ''' <summary>
    ''' Runs the service's daily task at the second HoraEnvReport names and returns its log text.
    ''' Saltado: the timer ticks a second before that second and a second after it, as a drifting timer may.
    ''' </summary>
    Function Correr(Optional Saltado As Boolean = False) As String
        Threading.Thread.Sleep(1000 - Now.Millisecond)
        ServicioEldaTia.My.MySettings.Default("HoraEnvReport") = Format(Now.AddSeconds(If(Saltado, 1, 0)), "HH:mm:ss")
        Dim Log = CarpetaLog & "LogService_" & Format(Now, "dd-MM-yyyy_HH") & ".txt"
        If IO.File.Exists(Log) Then IO.File.Delete(Log)
        Dim S As New ServicioEldaTia.Service1()
        If Saltado Then
            S.EjecutoAccion()
            Threading.Thread.Sleep(2000)
        End If
        S.EjecutoAccion()
        Check(IO.File.Exists(Log), "log written at the set second")
        Return IO.File.ReadAllText(Log)
    End Function

    Sub Llamar(S As ServicioEldaTia.Service1, Metodo As String, ParamArray Args() As Object)
        GetType(ServicioEldaTia.Service1).GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(S, Args)
    End Sub

    Sub TestServiceStartPauseContinueStopDriveTheTimer()
        Dim S As New ServicioEldaTia.Service1
        Llamar(S, "OnStart", CObj(New String() {}))
        Check(S.T.Enabled AndAlso S.T.Interval = 1000, "one-second timer runs after start")
        ' mono-service and Windows pass pause and continue on only to a service that accepts them.
        Check(S.CanPauseAndContinue, "service accepts pause and continue")
        Llamar(S, "OnPause")
        Check(Not S.T.Enabled, "timer stops on pause")
        Llamar(S, "OnContinue")
        Check(S.T.Enabled, "timer runs again on continue")
        Llamar(S, "OnStop")
        Check(Not S.T.Enabled, "timer stops on stop")
    End Sub

    Sub TestDailyReportMakesPdfThroughLibraryAndMailPartReachesListener()
        Erp.Preparar()
        Dim Reporte = Plantilla()
        Ajustes(Reporte, "")
        Dim Ayer = Format(Now.AddDays(-1), "yyyy-MM-dd")
        Dim Pdf = ServicioEldaTia.My.MyProject.Application.Info.DirectoryPath & "\DocReport\Ventas-" & Ayer & ".pdf"
        ' V1 below SACONF IdVersion 9000602 with the first connection string, V2 from there with the second.
        For Each Caso In {(9000601, "V1", "Provider= Sqlncli11.1;" & Erp.CadConex), (9000602, "V2", "localhost;EMPRESA;sa;Saint.2024;Yes")}
            If IO.File.Exists(Pdf) Then IO.File.Delete(Pdf)
            Erp.Ejecutar("UPDATE SACONF SET IdVersion=@p0", Caso.Item1)
            Dim Log = Correr()
            Check(Log.Contains(" . . . Creando Reporte 1 . . . " & vbNewLine & ". . . Reporte Creado con éxito . . ." & vbNewLine &
                               ". . . Probando conexión a internet . . ." & vbNewLine & ". . . Sin conexión a internet para enviar email . . ."), Caso.Item2 & ": " & Log)
            Dim Texto = IO.File.ReadAllText(Pdf)
            Check(Texto.Contains("(PrnReports_" & Caso.Item2 & ".dll ImprimirRPT, device PDF)") And Texto.Contains("(Connection: ) Tj" & vbLf & "(" & Caso.Item3 & ")") And
                  Texto.Contains("(Report: ) Tj" & vbLf & "(" & Reporte & ")"), "library, connection and report: " & Texto)
            Check(Texto.Contains("(:FECHAINI = '" & Ayer & " 00:00:00')") And Texto.Contains("(:FECHAFIN = '" & Format(Now, "yyyy-MM-dd") & " 23:59:59')"), "yesterday's start and today's end: " & Texto)
        Next

        ' The mail part behind the internet check, with the service's own arguments and the report's PDF.
        Dim Inicio = Convert.ToBase64String(IO.File.ReadAllBytes(Pdf)).Substring(0, 60)
        Dim Desde = Now.AddSeconds(-1)
        Try
            Same("", ServicioEldaTia.Email.MostrarConfEmailSaint(), "mail settings")
            With ServicioEldaTia.My.MySettings.Default
                Same("", ServicioEldaTia.Email.Enviar_Correo(.Correo1, .Correo2, .Correo3, "Ventas " & Ayer, New ServicioEldaTia.Service1().CuerpoEmail(Pdf), Pdf), "send")
            End With
        Finally
            IO.File.Delete(Pdf)
        End Try
        Dim Correo = Erp.Correo("Ventas " & Ayer, Desde)
        Dim Cabecera = Correo.Substring(0, Correo.IndexOf(vbLf & vbLf))
        Check(Cabecera.Contains("To: gerente@localhost") And Cabecera.Contains("Cc: ventas@localhost"), Cabecera)
        ' The listener records the SMTP envelope's recipients in X-RcptTo, its last header.
        Dim Sobre = Cabecera.Substring(Cabecera.IndexOf("X-RcptTo: "))
        Check(Sobre.Contains("gerente@localhost") And Sobre.Contains("auditor@localhost") And Sobre.Contains("ventas@localhost"), Sobre)
        Check(Not Cabecera.Replace(Sobre, "").Contains("auditor"), "hidden copy not in the headers")
        Check(Correo.Contains("Envio automatico de la aplicacion Saint Restaurante"), "body from CuerpoEmail")
        Check(Correo.Contains("content-type: application/pdf; name=") And Correo.Contains(Inicio), "PDF attached")
    End Sub

    Sub TestReportRunStopsAtMissingReportFileEmptyPathsAndMissingConnection()
        Erp.Preparar()
        Ajustes("/no/existe/Ventas.rpt", "")
        Check(Correr().Contains(" . . . Creando Reporte 1 . . . " & vbNewLine & " . . . La ruta del reporte 1 no es valida . . . "), "missing report file")
        Check(Correr(Saltado:=True).Contains(" . . . La ruta del reporte 1 no es valida . . . "), "a skipped send second runs at the next tick")
        Ajustes("", "")
        Check(Correr().Contains(" . . . Comprobando rutas de reportes . . . " & vbNewLine & "Error ejecutando tarea" & vbNewLine & "No existen rutas validas para reportes"), "empty report paths")
        Ajustes(Plantilla(), "")
        Dim Archivo = ServicioEldaTia.Conex.Dir_ConexApp
        IO.File.Move(Archivo, Archivo & ".bak")
        Try
            Dim Log = Correr()
            Check(Log.Contains("Error ejecutando tarea" & vbNewLine & "Error de conexión a base de datos"), "missing connection: " & Log)
        Finally
            IO.File.Move(Archivo & ".bak", Archivo)
        End Try
    End Sub

    ' The files go inside the folder MantenimientoArchivos lists. Under Mono GuardarLog's own log
    ' ends up beside it, as "<folder name>LogService_....txt", where the pruning does not look.
    Sub TestLogWritePrunesLogServiceFilesThreeOrMoreDaysOld()
        Dim Viejo = IO.Path.Combine(CarpetaLog, "LogService_01-01-2020_01.txt"), Reciente = IO.Path.Combine(CarpetaLog, "LogService_02-01-2020_01.txt"), Otro = IO.Path.Combine(CarpetaLog, "otro.txt")
        IO.Directory.CreateDirectory(CarpetaLog)
        For Each Archivo In {Viejo, Reciente, Otro}
            IO.File.WriteAllText(Archivo, "x")
            IO.File.SetLastWriteTime(Archivo, Today.AddDays(If(Archivo = Reciente, -2, -3)))
        Next
        Dim S As New ServicioEldaTia.Service1
        S.LogStatus("prueba")
        S.GuardarLog()
        Check(Not IO.File.Exists(Viejo), "LogService file of three days ago is deleted")
        Check(IO.File.Exists(Reciente) And IO.File.Exists(Otro), "a newer log and other files are kept")
        IO.File.Delete(Reciente) : IO.File.Delete(Otro)
    End Sub

    Sub TestInstallutilLoadsProjectInstaller()
        ' Mono's installutil takes a path beginning with "/" for an option, so it runs in the build folder.
        Dim P = Process.Start(New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe ServicioEldaTia.exe") With {
            .WorkingDirectory = ServicioEldaTia.My.MyProject.Application.Info.DirectoryPath, .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Salida = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        Same(0, P.ExitCode, "installutil ends well: " & Salida)
        Check(Salida.Contains("M: OnBeforeInstall") And Salida.Contains("M: OnCommitted"), "installutil ran the installer: " & Salida)
    End Sub

    Function ServicioVivo() As Boolean
        If Not IO.File.Exists("ELDATIA.lock") Then Return False
        Try
            Return Not Process.GetProcessById(CInt(IO.File.ReadAllText("ELDATIA.lock"))).HasExited
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

    Sub TestForm12InstallsStartsAndStopsServiceThroughCmd()
        Erp.Preparar()
        Form12.Show()
        ' A command window that does not start (a declined elevation prompt; here no cmd.exe on PATH) is told, and the screen stays.
        Dim Ruta = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
        Try
            Form12.Button1.PerformClick()
        Finally
            Environment.SetEnvironmentVariable("PATH", Ruta)
        End Try
        Check(Dialogs.Shown("Error al instalar servicio") And Not ServicioVivo(), "failed start shown: " & String.Join(" | ", Dialogs.Messages))
        Try
            Form12.Button1.PerformClick()
            Check(ServicioVivo(), "service runs after install")
            Check(Form12.Label2.Text.StartsWith("Estado en error:" & vbNewLine), "state label: " & Form12.Label2.Text)
            Form12.Button4.PerformClick()
            Check(Not ServicioVivo(), "service stopped")
            Form12.Button3.PerformClick()
            Check(ServicioVivo(), "service started again")
            Form12.Button2.PerformClick()
            Check(Not ServicioVivo(), "service stopped by uninstall")
        Finally
            If ServicioVivo() Then Process.GetProcessById(CInt(IO.File.ReadAllText("ELDATIA.lock"))).Kill()
        End Try
    End Sub
End Module
