''' <summary>
''' Form3 shows saved connections from Conex.MostrarConexiones in the Conexiones grid and lets the
''' user either pick one or delete one. Double-clicking a row or pressing Button3 copies that row's
''' description, instance, database, user, password and country cells into Form2's inputs, then
''' closes the form. Button1 asks for confirmation, deletes only rows whose App cell reads
''' "ELDATIA", and reloads the grid. Load sets up columns by position (0 to 8), while the copy and
''' delete code finds cells by column name.
''' </summary>
Public Class Form3
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The header, visibility and width settings below index columns by position, so the source
        ' must return at least nine columns in this order or these lines throw.
        Conexiones.DataSource = Conex.MostrarConexiones()
        Conexiones.Columns(0).HeaderText = "Descripcion"
        Conexiones.Columns(1).HeaderText = "Instancia"
        Conexiones.Columns(2).HeaderText = "Base de datos"
        Conexiones.Columns(7).HeaderText = "App"
        Conexiones.Columns(8).HeaderText = "Status"

        ' Hidden columns stay in each row, so their cells can still be read by name.
        Conexiones.Columns(3).Visible = False
        Conexiones.Columns(4).Visible = False
        Conexiones.Columns(5).Visible = False
        Conexiones.Columns(6).Visible = False

        'formato de columnas
        Conexiones.Columns(0).Width = 240
        Conexiones.Columns(1).Width = 130
        Conexiones.Columns(2).Width = 130
        Conexiones.Columns(7).Width = 100
        Conexiones.Columns(8).Width = 40
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Conexiones_DoubleClick(sender As Object, e As EventArgs) Handles Conexiones.DoubleClick
        Dim row As DataGridViewRow
        row = Conexiones.CurrentRow

        If Conexiones.Rows.Count > 0 Then

            ' Cells are looked up by column name, so this copy does not depend on the column order
            ' that Load relies on.
            Form2.TextBox5.Text = row.Cells("Descrip").FormattedValue
            Form2.TextBox1.Text = row.Cells("DesIstan").FormattedValue
            Form2.TextBox2.Text = row.Cells("DesBD").FormattedValue
            Form2.TextBox3.Text = row.Cells("Usuario").FormattedValue
            Form2.TextBox4.Text = row.Cells("Pass").FormattedValue
            Form2.ComboBox1.Text = row.Cells("Pais").FormattedValue

            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim row As DataGridViewRow
        row = Conexiones.CurrentRow

        If Conexiones.Rows.Count > 0 Then
            ' Only this program's rows (App "ELDATIA") can be deleted; any other row does nothing.
            If CStr(row.Cells("App").FormattedValue) = "ELDATIA" Then
                Beep()
                If MsgBox("Esta Seguro que desea Borrar esta Conexión", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "ALERTA") = MsgBoxResult.Yes Then
                    ' The whole grid is passed rather than the chosen row.
                    Conex.BorrarConexion(Conexiones)
                    Conexiones.DataSource = Conex.MostrarConexiones()
                End If
                Conexiones.DataSource = Conex.MostrarConexiones()
            End If

        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim row As DataGridViewRow
        row = Conexiones.CurrentRow

        If Conexiones.Rows.Count > 0 Then

            ' The same copy as the double-click handler, so a change to one should be repeated in
            ' the other.
            Form2.TextBox5.Text = row.Cells("Descrip").FormattedValue
            Form2.TextBox1.Text = row.Cells("DesIstan").FormattedValue
            Form2.TextBox2.Text = row.Cells("DesBD").FormattedValue
            Form2.TextBox3.Text = row.Cells("Usuario").FormattedValue
            Form2.TextBox4.Text = row.Cells("Pass").FormattedValue
            Form2.ComboBox1.Text = row.Cells("Pais").FormattedValue

            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shared so that a single Font is created once and reused for every formatting event, instead
    ''' of making a new font for each cell.
    ''' </summary>
    Private Shared ReadOnly FuenteCelda As New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
    Private Sub Conexiones_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles Conexiones.CellFormatting
        ' This font of 8 points, one for every cell, replaces the designer's 8.25-point cell styles.
        e.CellStyle.Font = FuenteCelda
    End Sub

End Class
