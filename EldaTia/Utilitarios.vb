Module Utilitarios

    Public FiltroBusq As String
    Public BotonPres As String
    Public FiltroBusq2 As String

    ''' <summary>
    ''' The thread culture is set twice; the second assignment replaces the first with a copy whose
    ''' separators and date pattern are fixed, so they do not depend on the user's regional
    ''' settings. It only affects the thread that calls it.
    ''' </summary>
    Public Sub Configuracion_Regional_Personalizado()
        'Coloco la configuracion regional de la abstraccion para Españas sino en CR dará numeros y            
        Application.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
        'Creo una configuracion regional
        Dim ci As New System.Globalization.CultureInfo("es-ES")
        'Modifico la configuración regional para que use la coma como separador de decimales
        ci.NumberFormat.CurrencyDecimalSeparator = ","
        ci.NumberFormat.NumberDecimalSeparator = ","
        ci.NumberFormat.NumberGroupSeparator = "."
        ci.NumberFormat.CurrencyGroupSeparator = "."
        ' A four-digit year, so 05/03/2024 shows as "05/03/2024", not with a two-digit year.
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        'Cambio la configuración de mi hilo con la nueva 
        System.Threading.Thread.CurrentThread.CurrentCulture = ci
    End Sub
    ''' <summary>
    ''' Mode 1 is decimal, 2 is integer, 3 is decimal with percent; any other value filters nothing,
    ''' but Enter still moves focus.
    ''' </summary>
    Public Sub KeyPres(ByRef TextB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal Ctrol_Focus As Control, ByVal EsDec_1_Ent_2_DecPorc_3_F As Integer)
        If EsDec_1_Ent_2_DecPorc_3_F = 1 Then

            Call NumerosyDecimal(TextB, e)

        ElseIf EsDec_1_Ent_2_DecPorc_3_F = 2 Then

            Call NumerosEnteros(TextB, e)

        ElseIf EsDec_1_Ent_2_DecPorc_3_F = 3 Then

            Call NumerosyDecimalPorc(TextB, e)

        End If

        ' Nos permite pasar a otro campo cuando presionemos Enter.
        If (Asc(e.KeyChar) = Keys.Enter) Then
            ' Handled stops the Enter character reaching the box before focus moves on;
            ' Ctrol_Focus must not be Nothing when Enter is pressed.
            e.Handled = True
            Call Ctrol_Focus.Focus()
        End If
    End Sub

    Public Sub NumerosEnteros(ByVal CajaTexto As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Si el carácter pulsado es un número
        If Char.IsDigit(e.KeyChar) Then
            'permitimos que lo estroduzca 
            e.Handled = False 'y de vuelta! 
            'Si el carácter pulsado no es un número
            'verificamos si es alguna tecla de control         
        ElseIf Char.IsControl(e.KeyChar) Then
            ' Control characters include Backspace and Ctrl+V, so pasted text reaches the box
            ' without being checked here.
            e.Handled = False
        Else
            'Sino es un número y tampoco es una tecla de control 
            'No lo dejamos introducir 
            e.Handled = True
        End If
    End Sub
    Public Sub NumerosyDecimal(ByVal CajaTexto As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim PosPunto As Integer
        If InStr(1, CajaTexto.Text, ".") > 0 Then
            ' StrReverse and then InStrRev give the first dot's position counted from the end,
            ' which is the characters after that dot plus one. Example: "12.345" reversed is
            ' "543.21", the dot is at 4, so keys are still allowed; "12.3456" gives 5 and every
            ' later key is rejected.
            PosPunto = InStrRev(StrReverse(CajaTexto.Text), ".")
        End If
        'Si el carácter pulsado es un número
        If Char.IsDigit(e.KeyChar) Then
            'permitimos que lo introduzca 
            e.Handled = False 'y de vuelta! 
            'Si el carácter pulsado no es un número
            'verificamos si es alguna tecla de control         
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf e.KeyChar = "." And Not CajaTexto.Text.IndexOf(".") Then
            e.Handled = True
        ElseIf e.KeyChar = "." Then
            e.Handled = False
        Else
            'No lo dejamos introducir 
            e.Handled = True
        End If
        ' The limit is checked after the filter above and overrides it, so once it is reached only
        ' control keys such as Backspace pass.
        If PosPunto > 4 And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Public Sub NumerosyDecimalPorc(ByVal CajaTexto As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim PosPunto As Integer
        If InStr(1, CajaTexto.Text, ".") > 0 Then
            PosPunto = InStrRev(StrReverse(CajaTexto.Text), ".")
        End If
        Dim PosPorc As Integer
        If InStr(1, CajaTexto.Text, "%") > 0 Then
            ' Same reverse count as the dot: the number of characters after the first "%" plus
            ' one.
            PosPorc = InStrRev(StrReverse(CajaTexto.Text), "%")
        End If
        'Si el carácter pulsado es un número
        If Char.IsDigit(e.KeyChar) Then
            'permitimos que lo introduzca 
            e.Handled = False 'y de vuelta! 
            'Si el carácter pulsado no es un número
            'verificamos si es alguna tecla de control         
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf e.KeyChar = "." And Not CajaTexto.Text.IndexOf(".") Then
            e.Handled = True
        ElseIf e.KeyChar = "." Then
            e.Handled = False
        ElseIf e.KeyChar = "%" And Not CajaTexto.Text.IndexOf("%") Then
            e.Handled = True
        ElseIf e.KeyChar = "%" Then
            e.Handled = False
        Else
            'No lo dejamos introducir 
            e.Handled = True
        End If
        If PosPunto > 4 And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
        ' A "%" that is last gives 1; any character after it, as in "50%5" giving 2, makes every
        ' later key but the control keys rejected.
        If PosPorc > 1 And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Public Function MostrarImagenesSQL(ByRef CampoSQL As Object) As Image
        Try
            Dim dato As Byte()
            dato = CampoSQL
            ' The stream is left open because an Image from FromStream keeps reading from it for
            ' its whole life. A value that is not Byte(), such as DBNull, fails here and Nothing
            ' is returned.
            Return System.Drawing.Image.FromStream(New System.IO.MemoryStream(dato))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function DevolverImagenesSQL(ByRef ImagenD As Image)
        Dim Imagen As Object
        Try
            If Not (ImagenD Is Nothing) Then
                Dim Ms As New System.IO.MemoryStream
                ' RawFormat keeps the original encoding. Any failure while saving is caught below,
                ' so callers get Nothing and not an exception.
                ImagenD.Save(Ms, ImagenD.RawFormat)
                Imagen = Ms.ToArray
            Else
                Imagen = Nothing
            End If
            Return Imagen
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Sub PosicionarFilaDG_0(ByVal Valor1 As String, ByVal DataGrid As DataGridView)
        'Esta funcion se usa cuando el Dg tiene datasource pero no existe datatable
        'Es decir, los valores de las columnas son string.
        If DataGrid.CurrentRow Is Nothing Then
        Else
            Dim IndexAnt As Integer = 0
            For Each Fila As DataGridViewRow In DataGrid.Rows
                If Convert.ToString(Fila.Cells(0).Value) = Valor1 Then
                    IndexAnt = Fila.Index
                    Fila.Selected = True
                End If
            Next
            ' Every matching row is selected, and the last match becomes current; with no match,
            ' row 0 does.
            DataGrid.CurrentCell = DataGrid(0, IndexAnt)
        End If
    End Sub
    Public Sub PosicionarFilaDG_1(ByVal ColumnName As String, ByVal Valor As String, ByVal DataGrid As DataGridView)
        'Esta funcion se usa cuando el Dg tiene datasource pero no existe datatable
        'Es decir, los valores de las columnas son string.
        If DataGrid.CurrentRow Is Nothing Then
        Else
            Dim IndexAnt As Integer = 0
            Dim IndexColAnt As Integer = 0
            For Each Fila As DataGridViewRow In DataGrid.Rows
                ' FormattedValue is the text shown in the cell, so Valor must match the displayed
                ' format, including the culture set above.
                If Fila.Cells(ColumnName).FormattedValue = Valor Then
                    IndexAnt = Fila.Index
                    Fila.Selected = True
                End If
            Next


            For Each Columna As DataGridViewColumn In DataGrid.Columns
                If Columna.Name = ColumnName Then
                    IndexColAnt = Columna.Index
                End If
            Next
            ' Cells(ColumnName) above would already fail on an unknown name, so the column loop
            ' always finds the index.
            DataGrid.CurrentCell = DataGrid(IndexColAnt, IndexAnt)
        End If
    End Sub
    Public Sub PosicionarFilaDG_2(ByVal ColumnName1 As String, ByVal ColumnName2 As String, ByVal Valor1 As String, ByVal Valor2 As String, ByVal DataGrid As DataGridView)
        'Esta funcion se usa cuando el Dg tiene datasource pero no existe datatable
        'Es decir, los valores de las columnas son string.
        If DataGrid.CurrentRow Is Nothing Then
        Else
            Dim IndexAnt As Integer = 0
            Dim IndexColAnt As Integer = 0
            For Each Fila As DataGridViewRow In DataGrid.Rows
                ' Both columns must match for a row to be selected.
                If Fila.Cells(ColumnName1).FormattedValue = Valor1 And Fila.Cells(ColumnName2).FormattedValue = Valor2 Then
                    IndexAnt = Fila.Index
                    Fila.Selected = True
                End If
            Next


            For Each Columna As DataGridViewColumn In DataGrid.Columns
                If Columna.Name = ColumnName1 Then
                    IndexColAnt = Columna.Index
                End If
            Next
            DataGrid.CurrentCell = DataGrid(IndexColAnt, IndexAnt)
        End If
    End Sub
    Public Sub PosicionarFilaDG_3(ByVal ColumnName1 As String, ByVal ColumnName2 As String, ByVal ColumnName3 As String, ByVal Valor1 As String, ByVal Valor2 As String, ByVal Valor3 As String, ByVal DataGrid As DataGridView)
        'Esta funcion se usa cuando el Dg tiene datasource pero no existe datatable
        'Es decir, los valores de las columnas son string.
        If DataGrid.CurrentRow Is Nothing Then
        Else
            Dim IndexAnt As Integer = 0
            Dim IndexColAnt As Integer = 0
            For Each Fila As DataGridViewRow In DataGrid.Rows
                ' All three columns must match for a row to be selected.
                If Fila.Cells(ColumnName1).FormattedValue = Valor1 And Fila.Cells(ColumnName2).FormattedValue = Valor2 And Fila.Cells(ColumnName3).FormattedValue = Valor3 Then
                    IndexAnt = Fila.Index
                    Fila.Selected = True
                End If
            Next


            For Each Columna As DataGridViewColumn In DataGrid.Columns
                If Columna.Name = ColumnName1 Then
                    IndexColAnt = Columna.Index
                End If
            Next
            DataGrid.CurrentCell = DataGrid(IndexColAnt, IndexAnt)
        End If
    End Sub
    Public Function FormActivo(ByRef Formulario As Form) As String
        ' Forms are matched by Name, so any open form with the same Name counts, including a
        ' second instance or the passed form itself.
        Dim Nombre_Formulario As String = Formulario.Name
        For Each Form As Form In Application.OpenForms
            If Form.Name = Nombre_Formulario Then
                Return "Activo"
            End If
        Next
        ' Returns Nothing, not an empty string, when no open form matches.
        Return Nothing
    End Function
    Public Sub TiempoQuerySQL()
        With Conex.cmd
            .CommandType = CommandType.Text
            ' CommandTimeout is in seconds: 1800 is 30 minutes.
            .CommandTimeout = 1800
        End With
    End Sub
    Public Sub ApagPrendTextBox(ByRef Form As Form, ByVal ApagPrend As Boolean)
        ' Only three levels are searched: the form, its containers and their children; deeper
        ' controls are left as they are.
        For Each Ctrl As Control In Form.Controls
            If TypeOf Ctrl Is TextBox Then
                ' True enables the control and False disables it.
                Ctrl.Enabled = ApagPrend
            End If
            For Each Ctrl2 As Control In Ctrl.Controls
                If TypeOf Ctrl2 Is TextBox Then
                    Ctrl2.Enabled = ApagPrend
                End If
                For Each Ctrl3 As Control In Ctrl2.Controls
                    If TypeOf Ctrl3 Is TextBox Then
                        Ctrl3.Enabled = ApagPrend
                    End If
                Next
            Next
        Next
    End Sub
    Public Sub ApagPrendComboBox(ByRef Form As Form, ByVal ApagPrend As Boolean)
        For Each Ctrl As Control In Form.Controls
            If TypeOf Ctrl Is ComboBox Then
                Ctrl.Enabled = ApagPrend
            End If
            For Each Ctrl2 As Control In Ctrl.Controls
                If TypeOf Ctrl2 Is ComboBox Then
                    Ctrl2.Enabled = ApagPrend
                End If
                For Each Ctrl3 As Control In Ctrl2.Controls
                    If TypeOf Ctrl3 Is ComboBox Then
                        Ctrl3.Enabled = ApagPrend
                    End If
                Next
            Next
        Next
    End Sub
    Public Sub ApagPrendDateTimePicker(ByRef Form As Form, ByVal ApagPrend As Boolean)
        For Each Ctrl As Control In Form.Controls
            If TypeOf Ctrl Is DateTimePicker Then
                Ctrl.Enabled = ApagPrend
            End If
            For Each Ctrl2 As Control In Ctrl.Controls
                If TypeOf Ctrl2 Is DateTimePicker Then
                    Ctrl2.Enabled = ApagPrend
                End If
                For Each Ctrl3 As Control In Ctrl2.Controls
                    If TypeOf Ctrl3 Is DateTimePicker Then
                        Ctrl3.Enabled = ApagPrend
                    End If
                Next
            Next
        Next
    End Sub
    Public Sub ApagPrendCheckBox(ByRef Form As Form, ByVal ApagPrend As Boolean)
        For Each Ctrl As Control In Form.Controls
            If TypeOf Ctrl Is CheckBox Then
                Ctrl.Enabled = ApagPrend
            End If
            For Each Ctrl2 As Control In Ctrl.Controls
                If TypeOf Ctrl2 Is CheckBox Then
                    Ctrl2.Enabled = ApagPrend
                End If
                For Each Ctrl3 As Control In Ctrl2.Controls
                    If TypeOf Ctrl3 Is CheckBox Then
                        Ctrl3.Enabled = ApagPrend
                    End If
                Next
            Next
        Next
    End Sub
    Public Sub ApagPrendButton(ByRef Form As Form, ByVal ApagPrend As Boolean)
        For Each Ctrl As Control In Form.Controls
            If TypeOf Ctrl Is Button Then
                Ctrl.Enabled = ApagPrend
            End If
            For Each Ctrl2 As Control In Ctrl.Controls
                If TypeOf Ctrl2 Is Button Then
                    Ctrl2.Enabled = ApagPrend
                End If
                For Each Ctrl3 As Control In Ctrl2.Controls
                    If TypeOf Ctrl3 Is Button Then
                        Ctrl3.Enabled = ApagPrend
                    End If
                Next
            Next
        Next
    End Sub
    Public Sub ApagPrendControles(ByRef Form As Form, ByVal ApagPrend As Boolean)
        For Each Ctrl As Control In Form.Controls
            ' Only top-level controls are set; disabling a container also disables everything
            ' inside it.
            Ctrl.Enabled = ApagPrend
        Next
    End Sub
    Public Function QuitarSaltosLinea(ByVal texto As String, ByVal caracterReemplazar As String) As String
        ' LF and CR are replaced separately, so a CRLF pair becomes two replacement strings: "a" &
        ' vbCrLf & "b" with " " gives "a  b".
        Return Replace(Replace(texto, vbLf, caracterReemplazar), vbCr, caracterReemplazar)
    End Function
End Module
