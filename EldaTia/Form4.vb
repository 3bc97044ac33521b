''' <summary>
''' Licence: shows the local licence record and validates it against the licence servers.
''' </summary>
Public Class Form4
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MostrarLicencia()
    End Sub

    Private Sub MostrarLicencia()
        Dim Registro As String = Licencia.ConsultarCNX(My.Settings.LicenSaintClient)
        If Registro = "" Then Registro = "Sin registro local de licencia"
        TextBox1.Text = Registro
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Licencia.ValidarLicencia()
        MostrarLicencia()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub
End Class
