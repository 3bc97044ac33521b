''' <summary>
''' Connection and installation: the fields Conex.InsertarRegConex saves as a profile, and the
''' button that runs Instalacion.Programar with them.
''' </summary>
Public Class Form2
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The active profile fills the fields; without the connection file they stay empty.
        If IO.File.Exists(Conex.Dir_ConexApp) Then
            Dim T As DataTable = Conex.MostrarConexEstatus1()
            If T IsNot Nothing AndAlso T.Rows.Count > 0 Then
                TextBox5.Text = T.Rows(0)("Descrip").ToString
                TextBox1.Text = T.Rows(0)("DesIstan").ToString
                TextBox2.Text = T.Rows(0)("DesBD").ToString
                TextBox3.Text = T.Rows(0)("Usuario").ToString
                TextBox4.Text = T.Rows(0)("Pass").ToString
                ComboBox1.Text = T.Rows(0)("Pais").ToString
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Or TextBox2.Text = "" Or TextBox3.Text = "" Then
            MsgBox("Indique instancia, base de datos y usuario", vbExclamation, "Conexión")
            Exit Sub
        End If
        ' Same format as InsertarRegConex and CadConexDLL, which key profiles by this text.
        Conex.ConxSQL = "Data Source=" & TextBox1.Text & "; initial catalog = " & TextBox2.Text & "; user id =" & TextBox3.Text & "; password =" & TextBox4.Text
        Instalacion.Programar(ProgressBar1, Label1, Panel1)
        Conex.CadConexDLL()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form3.ShowDialog()
        Form3.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub TextBox6_Leave(sender As Object, e As EventArgs) Handles TextBox6.Leave
        ' The channel's consultant, looked up in the cloud registration database.
        Label20.Text = ""
        If TextBox6.Text = "" Then Exit Sub
        Dim T As DataTable = ConexNube.MostrarClieNube(TextBox6.Text)
        If T IsNot Nothing AndAlso T.Rows.Count > 0 Then Label20.Text = T.Rows(0)("Descrip").ToString
    End Sub

    Private Sub TextBox6_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox6.KeyDown
        ' Enter moves on, and leaving the box runs the lookup.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            SelectNextControl(TextBox6, True, True, True, True)
        End If
    End Sub
End Class
