''' <summary>
''' Mail settings of the ERP (SACONF), with the message body.
''' </summary>
Public Class Form8
    Private Sub Form8_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Its text only says what is missing; the fields show whatever was loaded.
        Email.MostrarConfEmailSaint()
        With Email.EmailSaint
            TextBox1.Text = .Servidor
            NumericUpDown1.Value = .Puerto
            TextBox2.Text = .Usuario
            TextBox3.Text = .Clave
            CheckBox1.Checked = .SSL
            TextBox4.Text = .Remitente
            TextBox5.Text = .Cuerpo
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Result As String = Email.ModificarConfEmailSaint(TextBox1.Text, CInt(NumericUpDown1.Value), TextBox2.Text, TextBox3.Text, CheckBox1.Checked, TextBox4.Text, TextBox5.Text)
        If Result = "" Then
            MsgBox("Cambios guardados con éxito!", vbInformation)
        Else
            MsgBox(Result, vbCritical)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
