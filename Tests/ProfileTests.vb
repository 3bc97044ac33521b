Imports EldaTia

''' <summary>
''' Saved connections, through Form2's fields, Conex and Form3. Needs no database.
''' </summary>
Module ProfileTests
    Sub LlenarForm2(Instancia As String, Empresa As String)
        Form2.TextBox1.Text = Instancia
        Form2.TextBox2.Text = "EMPRESA"
        Form2.TextBox3.Text = "sa"
        Form2.TextBox4.Text = "Saint.2024"
        Form2.TextBox5.Text = Empresa
        Form2.ComboBox1.Text = "Venezuela"
    End Sub

    Sub TestProfilesSaveListActivateDelete()
        If IO.File.Exists(Conex.Dir_ConexApp) Then IO.File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        LlenarForm2("servidor1", "Empresa Uno")
        Conex.InsertarRegConex()
        LlenarForm2("servidor2", "Empresa Dos")
        Conex.InsertarRegConex()
        Dim Activa = Conex.MostrarConexEstatus1()
        Same(1, Activa.Rows.Count, "one active profile")
        Same("servidor2", Activa.Rows(0)("DesIstan"), "the last saved profile is active")
        Check(Not IO.File.ReadAllText(Conex.Dir_ConexApp).Contains("servidor"), "fields are stored encrypted")

        ' Saving the same connection again updates it instead of adding a row.
        LlenarForm2("servidor2", "Empresa Dos Renombrada")
        Conex.InsertarRegConex()
        Same(2, Conex.MostrarConexionesAPP().Rows.Count, "profiles after saving one again")

        Dim Primera As String = CStr(Conex.MostrarConexiones().Rows(0)("CadConex"))
        Conex.CambiarStatusConexActual(Primera)
        Same("servidor1", Conex.MostrarConexEstatus1().Rows(0)("DesIstan"), "activated profile")

        ' Form3 lists the profiles; "Seleccionar" puts the current one into Form2.
        Form3.Show()
        Same(2, Form3.Conexiones.Rows.Count, "rows listed by Form3")
        Form3.Conexiones.CurrentCell = Form3.Conexiones.Rows(1).Cells(0)
        Form3.Button3.PerformClick()
        Same("servidor2", Form2.TextBox1.Text, "instance picked into Form2")
        Same("Empresa Dos Renombrada", Form2.TextBox5.Text, "company picked into Form2")

        ' Deleting asks first; the answer Yes removes the clicked profile from the list and the file, the last one too.
        Form3.Show()
        Dialogs.Answer = DialogResult.Yes
        Clic(Form3.Conexiones, 1)
        Form3.Button1.PerformClick()
        Check(Dialogs.Shown("Borrar esta Conexión"), "delete asks first")
        Dim Quedan = Conex.MostrarConexiones()
        Same(1, Quedan.Rows.Count, "profiles left after delete")
        Same("servidor1", Quedan.Rows(0)("DesIstan"), "the other profile stays")
        Clic(Form3.Conexiones, 0)
        Form3.Button1.PerformClick()
        Same(0, Conex.MostrarConexiones().Rows.Count, "profiles left after deleting the last one")
        Same(0, Form3.Conexiones.Rows.Count, "rows listed after deleting the last one")
        Form3.Close()
    End Sub

    ''' <summary>
    ''' A click of the left button on the first cell of a grid's row, through the grid's own mouse events.
    ''' </summary>
    Sub Clic(Grid As DataGridView, Fila As Integer)
        Dim Celda = Grid.GetCellDisplayRectangle(0, Fila, False)
        Dim Raton As New MouseEventArgs(MouseButtons.Left, 1, Celda.X + 5, Celda.Y + 5, 0)
        MainWindowTests.Evento(Grid, "OnMouseDown", Raton)
        MainWindowTests.Evento(Grid, "OnMouseUp", Raton)
    End Sub
End Module
