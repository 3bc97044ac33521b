Imports System.ServiceProcess
Imports System.Timers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' A one-second tick, so the send time below is met within a second.
    ''' </summary>
    Public T As New Timer
    Dim ErrorLog As String
    ' The second of the previous tick, set again whenever the timer starts.
    Dim HoraAnt As DateTime

    Protected Overrides Sub OnStart(ByVal args() As String)
        HoraAnt = CDate(Format(Now, "HH:mm:ss"))
        T = New Timer
        AddHandler T.Elapsed, AddressOf EjecutoAccion
        T.Interval = 1000
        T.Start()
    End Sub

    Public Sub EjecutoAccion()
        Try
            Dim S_Conexion, S_ErrorReport As String
            ' Both sides are parsed from time-only text, so only the time of day is compared.
            ' The ticks drift later and now and then skip a second, so HoraEnvReport "07:00:00"
            ' fires once, on the tick at 07:00:00 or the first one after it, when the tick before
            ' came earlier (across midnight too).
            Dim dtmHoraEnvio As DateTime = CDate(Format(Now, "HH:mm:ss"))
            Dim HoraEnvio As DateTime = CDate(My.Settings.HoraEnvReport)
            Dim Llego As Boolean = If(HoraAnt <= dtmHoraEnvio, HoraAnt < HoraEnvio And HoraEnvio <= dtmHoraEnvio, HoraAnt < HoraEnvio Or HoraEnvio <= dtmHoraEnvio)
            HoraAnt = dtmHoraEnvio

            If Llego Then
                S_Conexion = ""
                S_ErrorReport = ""

                Dim f_Reporte = Format(Now.AddDays(-1), "yyyy-MM-dd")
                ' HORAINIREP and HORAFINREP become part of the format pattern. Literal digits such
                ' as "00:00:00" pass through, but any format codes would take Now's values. The
                ' window runs from yesterday at the start hour to today at the end hour.
                Dim f_ReporteInicio = Format(Now.AddDays(-1), "yyyy-MM-dd " & My.Settings.HORAINIREP)
                Dim f_ReporteFin = Format(Now, "yyyy-MM-dd " & My.Settings.HORAFINREP)
                Dim Carpeta_Salida_repo1 = My.Application.Info.DirectoryPath & "\DocReport\"
                ' The file is named after yesterday's date, so a run on day D writes
                ' Ventas-(D-1).pdf.
                Dim NomargRep1 = "Ventas-" & f_Reporte & ".pdf"
                Dim Mi_RutaReporte = My.Settings.RutaReporte1
                Dim Mi_RutaReporte2 = My.Settings.RutaReporte2
                Dim Mi_Archivo = Carpeta_Salida_repo1 & NomargRep1
                Dim Mi_CorreoDestinatario = My.Settings.Correo1
                Dim Mi_CorreoCopiaOculto = My.Settings.Correo2
                Dim Mi_CorreoCopiaVisible = My.Settings.Correo3

                LogStatus("Creando directorio " & Carpeta_Salida_repo1 & " . . .")
                My.Computer.FileSystem.CreateDirectory(Carpeta_Salida_repo1)

                'Comprobar conexion
                S_Conexion = Conex.MostrarConeXActiva()
                Dim vResult() As String = Split(S_Conexion, " ")
                If vResult(0) = "Error" Then
                    Throw New ArgumentException(S_Conexion)
                Else
                    LogStatus("Conexión a DLL AppConex con éxito . . .")

                    'Comprobar rutas
                    LogStatus(" . . . Comprobando rutas de reportes . . . ")
                    ' Fails only when both paths are empty. A missing report 1 file is logged
                    ' below without stopping the run.
                    If Mi_RutaReporte = "" And Mi_RutaReporte2 = "" Then
                        Throw New ArgumentException("No existen rutas validas para reportes")
                    End If

                    'Asignar rutas
                    LogStatus(" . . . Creando Reporte 1 . . . ")
                    If Not IO.File.Exists(Mi_RutaReporte) Then
                        S_ErrorReport = " . . . La ruta del reporte 1 no es valida . . . "
                        LogStatus(S_ErrorReport)
                    Else
                        ' Field names, values and operators are parallel comma lists of four
                        ' entries. The dates are single-quoted and the last two values are empty.
                        S_Conexion = ImprimirRPT("3", Mi_RutaReporte,
                                                 Mi_Archivo,
                                                 "1",
                                                 ":FECHAINI,:FECHAFIN,:CODESTA,:CODUSUA",
                                                 "'" & f_ReporteInicio & "','" & f_ReporteFin & "','',''",
                                                 "=,=,=,=", "PDF")
                        Dim sImprRep1 = Split(S_Conexion, " ")
                        If sImprRep1(0) = "Error" Then
                            S_ErrorReport = S_Conexion
                        End If

                        LogStatus(S_Conexion)
                    End If

                    'Enviar Email
                    If IO.File.Exists(Mi_Archivo) Then
                        LogStatus(". . . Probando conexión a internet . . .")
                        Dim p_ConexionActiva As Boolean = Email.ConexionInternet()

                        ' Without internet the send is skipped and only logged. Nothing retries
                        ' until the next day's matching tick.
                        If p_ConexionActiva = False Then
                            LogStatus(". . . Sin conexión a internet para enviar email . . .")
                        Else
                            S_Conexion = Email.MostrarConfEmailSaint()
                            vResult = Split(S_Conexion, " ")
                            If vResult(0) = "Error" Then
                                Throw New ArgumentException(S_Conexion)
                            Else
                                LogStatus("Información de correo cargada . . .")
                                LogStatus(". . . Enviando Email . . .")

                                Dim cuerpo As String = CuerpoEmail(Mi_Archivo)
                                S_Conexion = Email.Enviar_Correo(Mi_CorreoDestinatario, Mi_CorreoCopiaOculto, Mi_CorreoCopiaVisible, "Ventas " & f_Reporte, cuerpo, Mi_Archivo)

                                vResult = Split(S_Conexion, " ")
                                If vResult(0) = "Error" Then
                                    Throw New ArgumentException(S_Conexion)
                                Else
                                    ' Trim drops the trailing spaces when the hidden-copy address
                                    ' is empty.
                                    LogStatus(Trim("Envio de Correo Exitoso a: " & Mi_CorreoDestinatario & "  " & Mi_CorreoCopiaOculto))
                                End If
                            End If
                        End If
                    End If

                    ' The log is written only after a run that matched the send time, or from the
                    ' Catch.
                    GuardarLog()
                End If

            End If

        Catch ex As Exception
            Dim S_Exception As String = "Error ejecutando tarea" & vbNewLine & ex.Message
            LogStatus(S_Exception)
            GuardarLog()
        End Try

    End Sub

    ''' <summary>
    ''' Takes ';'-separated paths and lists their file names numbered from 1, skipping empty
    ''' entries. "a\x.pdf;;b\y.pdf" gives "1. x.pdf" and "2. y.pdf". Returns Nothing if anything
    ''' throws.
    ''' </summary>
    Function CuerpoEmail(ByRef RutasAdjuntos As String) As String
        Try
            ' Cuerpo
            Dim vRuta() As String = Split(RutasAdjuntos, ";")
            Dim Mi_Cuerpo As String = Email.EmailSaint.Cuerpo

            ' An empty body from the mail settings is replaced by this default text.
            If Mi_Cuerpo = "" Then
                Mi_Cuerpo = "Envio automatico de la aplicacion Saint Restaurante " & vbNewLine &
                            "Adjunto de los siguientes documentos: "
            End If

            Mi_Cuerpo &= vbNewLine
            Dim NombreArchivo As String = ""
            Dim IndexRuta As Integer = 0

            If RutasAdjuntos <> "" Then
                For X = 0 To vRuta.LongCount - 1
                    Dim Nomarch = IO.Path.GetFileName(vRuta(X))
                    If Nomarch <> "" Then
                        IndexRuta += 1
                        NombreArchivo &= vbNewLine & IndexRuta & ". " & Nomarch
                    End If
                Next
            End If
            Mi_Cuerpo &= NombreArchivo
            CuerpoEmail = Mi_Cuerpo
            Exit Function
        Catch ex As Exception
            CuerpoEmail = Nothing
        End Try
    End Function

    Protected Overrides Sub OnStop()
        T.Stop()
    End Sub

    Protected Overrides Sub OnPause()
        ' Ticks missed while paused are not replayed, so a send time passed during a pause is
        ' skipped that day.
        T.Stop()
    End Sub

    Protected Overrides Sub OnContinue()
        HoraAnt = CDate(Format(Now, "HH:mm:ss"))
        T.Start()
    End Sub

    'Guarda la cadena para preparar el .txt
    Public Sub LogStatus(ByRef Cadena_F As String)
        ' Empty strings are ignored, so they add no blank lines.
        If Cadena_F <> "" Then
            ErrorLog &= Cadena_F & vbNewLine
        End If

    End Sub

    'Al finalizar guarda la cadena en el archivo .txt 
    Sub GuardarLog()
        If ErrorLog <> "" Then
            Dim RootDirectory As String = My.Application.Info.DirectoryPath & "\LogError\"
            My.Computer.FileSystem.CreateDirectory(RootDirectory)
            ' "HH" is the 24-hour clock, and StreamWriter(path) overwrites. A later write in the
            ' same hour of the same day replaces the earlier file.
            Dim FileName As String = "LogService_" & Format(Now, "dd-MM-yyyy_HH") & ".txt"
            Dim FileRoot As String = RootDirectory & FileName
            Dim loginfo As New System.IO.StreamWriter(FileRoot)

            loginfo.Write(ErrorLog)
            loginfo.Flush()
            loginfo.Close()

            ' Cleared so the next run's log starts empty.
            ErrorLog = ""
            ' Old logs are pruned only after a log has been written.
            MantenimientoArchivos()
        End If
    End Sub

    'Elimina Archivos mayores a n dias
    Sub MantenimientoArchivos()
        Dim fechaInfo As Date = Now
        Dim RootDirectory As String = My.Application.Info.DirectoryPath & "\LogError\"

        For Each NombreArchivos As String In
            My.Computer.FileSystem.GetFiles(RootDirectory,
                                            FileIO.SearchOption.SearchTopLevelOnly)

            Dim ArchivoFecha As Date = My.Computer.FileSystem.GetFileInfo(NombreArchivos).LastWriteTime
            ' DateDiff counts calendar-day boundaries. A file written at 23:59 is deleted at 00:00
            ' three days later.
            If DateDiff(DateInterval.Day, ArchivoFecha, fechaInfo) >= 3 Then
                ' Only LogService_*.txt files are removed. Anything else in the folder is kept.
                If NombreArchivos Like "*LogService_*" And NombreArchivos Like "*.txt*" Then
                    System.IO.File.Delete(NombreArchivos)
                End If
            End If
        Next

    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()>
    <System.Diagnostics.DebuggerNonUserCode()>
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}

        ' Blocks until every listed service has stopped.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.ServiceName = "Service1"
        Me.CanPauseAndContinue = True
    End Sub

End Class
