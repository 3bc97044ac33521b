''' <summary>
''' General settings of this station (DOCCONFIG): report folder, delete after sending, loop seconds.
''' </summary>
Public Class Form6
    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim T As DataTable = Config.MostrarCONFIG()
        If T IsNot Nothing AndAlso T.Rows.Count > 0 Then
            TextBox1.Text = T.Rows(0)("RutaReport").ToString
            CheckBox1.Checked = CInt(T.Rows(0)("EliminaReport")) = 1
            NumericUpDown1.Value = CInt(T.Rows(0)("SegBucle"))
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Config.ModificarConfig(TextBox1.Text, If(CheckBox1.Checked, 1, 0), CInt(NumericUpDown1.Value))
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath
    End Sub
End Class
