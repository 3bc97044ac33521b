''' <summary>
''' Start and log in. Reads the active connection profile (opening Form2 when there is none) and
''' runs the update steps when the ELDATIA record holds an older version.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Conex.IdVersion = My.Application.Info.Version.ToString
        ' Nothing compares equal to "", so no usable profile opens the connection screen.
        If CadConexDLL() = "" Then
            AbrirConexion()
        Else
            RevisarVersion()
        End If
    End Sub

    Private Sub AbrirConexion()
        Form2.ShowDialog()
        Form2.Close()
        If CadConexDLL() <> "" Then RevisarVersion()
    End Sub

    Private Sub RevisarVersion()
        ' The version is compared without dots, as CrearTablaParametros stores it ("1.0.1.0" -> 1010).
        Dim T As DataTable = MostrarParamInstal()
        If T IsNot Nothing AndAlso T.Rows.Count > 0 Then
            If CInt(T.Rows(0)("IdVersion")) < CInt(Replace(Conex.IdVersion, ".", "")) Then
                Instalacion.Programar(ProgressBar1, Label3, Panel1)
            End If
        End If
    End Sub

    Private Sub Ingresar()
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            MsgBox("Ingrese usuario y clave", vbExclamation, "Inicio de sesión")
            Exit Sub
        End If
        Select Case ConsultarUsuario(TextBox1.Text, TextBox2.Text)
            Case "1"
                ' CuerpoEmail signs the mails with this phone.
                My.Settings.TlfUsua = VerCampoUsuario(TextBox1.Text, "Movil")
                My.Settings.Save()
                Me.Hide()
                Form5.Show()
            Case "0"
                MsgBox("Clave incorrecta", vbExclamation, "Inicio de sesión")
            Case "2"
                MsgBox("El usuario no existe", vbExclamation, "Inicio de sesión")
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Ingresar()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        AbrirConexion()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Ingresar()
        End If
    End Sub
End Class
