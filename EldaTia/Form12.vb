' A window for managing a Windows service named ELDATIA. The install, uninstall, start and stop
' buttons each launch an elevated cmd.exe that runs installutil from the .NET Framework v4.0.30319
' folder and/or net start/stop. Each action waits for that window to close, then calls Estadoserv
' to show the service's current state in Label2 through a ServiceController. The form also closes
' from PictureBox1 and can be dragged by Label1.
Imports System.ServiceProcess

Public Class Form12
    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Estadoserv(Label2)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call InstalarServ()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call DesinstalarServ()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Call IniciarServ()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Call DetenerServ()
    End Sub
    Sub InstalarServ()
        Dim servicename As String = "ELDATIA"
        Dim NameOfService As String = "ServicioEldaTia.exe"
        ' The service executable is expected to sit in the same folder as this application.
        Dim NameOfExe As String = Application.StartupPath + "\" + NameOfService
        Using Proceso As Process = New Process()
            With Proceso
                ' The runas verb brings up the elevation prompt, since installing and controlling
                ' services needs administrator rights.
                .StartInfo.Verb = "runas"
                .StartInfo.FileName = "cmd.exe"
                ' "CD\" goes to the root of the current drive, so the relative CD only reaches the
                ' framework folder when Windows is on that drive. The "&" separators run each
                ' command even if an earlier one fails. The quotes keep a path with spaces as one
                ' argument. The final exit closes the /k window so WaitForExit can return.
                .StartInfo.Arguments = "/k CD\ & CD Windows\Microsoft.NET\Framework\v4.0.30319 & installutil """ + NameOfExe + """ & net start " + servicename + " & exit"

                Try
                    Proceso.Start()
                    ' This blocks the UI thread until the command window closes, so the status
                    ' read afterwards reflects the finished commands.
                    Proceso.WaitForExit()
                Catch ex As ComponentModel.Win32Exception
                    ' A declined elevation prompt starts no command window; the user is told so.
                    MessageBox.Show(ex.Message, "Error al instalar servicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Proceso.Close()
            End With
        End Using
        Call Estadoserv(Label2)
    End Sub
    Sub DesinstalarServ()
        Dim servicename As String = "ELDATIA"
        Dim NameOfService As String = "ServicioEldaTia.exe"
        Dim NameOfExe As String = Application.StartupPath + "\" + NameOfService
        Using Proceso As Process = New Process()
            With Proceso
                .StartInfo.Verb = "runas"
                .StartInfo.FileName = "cmd.exe"
                ' The service is stopped before installutil -u removes it.
                .StartInfo.Arguments = "/k CD\ & net stop " + servicename + " & CD Windows\Microsoft.NET\Framework\v4.0.30319 & installutil -u """ + NameOfExe + """ & exit"

                Try
                    Proceso.Start()
                    Proceso.WaitForExit()
                Catch ex As ComponentModel.Win32Exception
                    MessageBox.Show(ex.Message, "Error al desinstalar servicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Proceso.Close()
            End With
        End Using
        Call Estadoserv(Label2)
    End Sub
    Sub DetenerServ()
        Dim servicename As String = "ELDATIA"
        Using Proceso As Process = New Process()
            With Proceso
                .StartInfo.Verb = "runas"
                .StartInfo.FileName = "cmd.exe"
                ' net stop waits for the stop to complete, so the refresh usually shows Stopped
                ' rather than StopPending.
                .StartInfo.Arguments = "/k CD\ & net stop " + servicename + " & exit"

                Try
                    Proceso.Start()
                    Proceso.WaitForExit()
                Catch ex As ComponentModel.Win32Exception
                    MessageBox.Show(ex.Message, "Error al detener servicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Proceso.Close()
            End With
        End Using
        Call Estadoserv(Label2)
    End Sub
    Sub IniciarServ()
        Dim servicename As String = "ELDATIA"
        Using Proceso As Process = New Process()
            With Proceso
                .StartInfo.Verb = "runas"
                .StartInfo.FileName = "cmd.exe"
                .StartInfo.Arguments = "/k CD\ & net start " + servicename + " & exit"

                Try
                    Proceso.Start()
                    Proceso.WaitForExit()
                Catch ex As ComponentModel.Win32Exception
                    MessageBox.Show(ex.Message, "Error al iniciar servicio", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Proceso.Close()
            End With
        End Using
        Call Estadoserv(Label2)
    End Sub
    ''' <summary>
    ''' Estadoserv compares the status enum's name as a string. Running is shown green, Stopped red,
    ''' and the pending and paused states blue. Any failure, such as a missing service, lands in the
    ''' Catch.
    ''' </summary>
    Sub Estadoserv(ByRef Label As Label)
        Try
            Dim estado As String = ""
            ' If no ELDATIA service is installed, reading Status throws. The Catch below then
            ' shows that message in red.
            Using service As New ServiceController("ELDATIA")
                estado = service.Status.ToString()
            End Using
            If estado = "Running" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "En funcionamiento"
                Label.ForeColor = Color.Green
            ElseIf estado = "Stopped" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "Detenido"
                Label.ForeColor = Color.Red
            ElseIf estado = "StartPending" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "Iniciándose"
                Label.ForeColor = Color.Blue
            ElseIf estado = "StopPending" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "Deteniéndose"
                Label.ForeColor = Color.Blue
            ElseIf estado = "Paused" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "En pausa"
                Label.ForeColor = Color.Blue
            ElseIf estado = "PausePending" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "En espera de ser pausado"
                Label.ForeColor = Color.Blue
            ElseIf estado = "ContinuePending" Then
                Label.Text = "Estado de servicio:" + vbNewLine + "En espera de ser reanudado"
                Label.ForeColor = Color.Blue
            Else
                ' ServiceControllerStatus has seven named values, all handled above. So this
                ' branch only runs for a value without a name, which ToString shows as its number.
                Label.Text = "Estado de servicio:" + vbNewLine + estado
                Label.ForeColor = Color.Red
            End If
        Catch ex As Exception
            Label.Text = "Estado en error:" + vbNewLine + ex.Message
            Label.ForeColor = Color.Red
        End Try
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' These fields hold the cursor offset inside Label1 at the moment the button is pressed. The
    ''' Catch variables named ex elsewhere are locals and do not touch this field.
    ''' </summary>
    Dim ex As Integer
    Dim ey As Integer
    Dim Arrastre As Boolean
    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub
    Private Sub Label1_MouseUp(sender As Object, e As MouseEventArgs) Handles Label1.MouseUp
        Arrastre = False
    End Sub

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove
        If Arrastre Then
            ' MousePosition is in screen coordinates. PointToScreen adds the client-area origin
            ' back. When that origin equals Location, the result is cursor minus grab offset. For
            ' example, with the cursor at (500,300), an offset of (20,10) and the form at
            ' (470,280), the point is (10,10), which becomes (480,290).
            Me.Location = Me.PointToScreen(New Point(MousePosition.X - Me.Location.X - ex, MousePosition.Y - Me.Location.Y - ey))
        End If
    End Sub
End Class
