''' <summary>
''' Asks the question Form5 puts in BotonPres and answers through it: "Seleccion", "Todo", or
''' unchanged for no.
''' </summary>
Public Class Form7
    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = Utilitarios.BotonPres
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Utilitarios.BotonPres = "Seleccion"
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Utilitarios.BotonPres = "Todo"
        Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub
End Class
