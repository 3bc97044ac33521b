''' <summary>
''' Runs the installation or update sequence in a fixed order and reports progress through the
''' caller's bar, label and panel. The database and its tables are created first, then updates are
''' applied, the account-statement views are dropped and recreated, and records are inserted. The
''' connection registration, cloud, company-change and installer-email steps run only when
''' FormActivo(Form2) returns "Activo"; otherwise CambiarVersion takes the registration step's
''' place. The first exception skips every remaining step and is shown in a message box.
''' </summary>
Module Instalacion
    Public Sub Programar(ByRef ProgressBar As ProgressBar, ByVal Label As Label, ByVal Panel As Panel)
        Try
            ProgressBar.Maximum = 100
            ProgressBar.Minimum = 0

            Label.Visible = True
            Panel.Visible = True
            ProgressBar.Visible = True
            ProgressBar.Value = 10
            Label.Refresh()

            ' With Maximum fixed at 100 the percentage equals Value: for Value 10 it is 10 * 100 /
            ' 100 = 10, which CLng rounds to a whole number, giving the text "10 %".
            Dim porcent As String = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Creando base de datos " + porcent

            ' The database comes first because the steps after it depend on it; CrearTablaReg, for
            ' one, opens with USE ELDATIA.
            CrearBaseDatos()
            CrearTablaParametros()
            CrearDirectorioConexiones()
            CrearTablaReg()
            CrearTablaInstalaciones()
            CrearTablaTareasPendientes()
            CrearTablaConfiguracion()

            ProgressBar.Value = 20
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Actualizando " + porcent
            CajaDeActualizaciones()

            ProgressBar.Value = 30
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Borrando Vistas " + porcent
            ' The views are dropped here and recreated at the 40 % step, so every run rebuilds
            ' them.
            BorrarVistaEdoCtasCxC()
            BorrarVistaEdoCtasCxP()

            ProgressBar.Value = 35
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Borrando Trigger/Funciones " + porcent

            ProgressBar.Value = 40
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Vistas " + porcent
            CrearVistaEdoCtasCxC()
            CrearVistaEdoCtasCxP()

            ProgressBar.Value = 45
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Creando FN/TR/SP " + porcent

            ProgressBar.Value = 50
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Insertando Registros " + porcent

            ' When Form2 is active the connection record is inserted; otherwise only
            ' CambiarVersion runs. The two InsertarReg calls below run in both cases.
            If FormActivo(Form2) = "Activo" Then
                InsertarRegConex()
            Else
                CambiarVersion()
            End If
            InsertarRegInstal()
            InsertarRegUserSOLDANEX()

            ProgressBar.Value = 55
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Creando Reportes " + porcent

            ProgressBar.Value = 60
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Conectando a la nube " + porcent
            If FormActivo(Form2) = "Activo" Then
                With My.Settings
                    ConsultarApiSaint(.LicenSaintClient)
                End With

                InsertarClienteNube()
                InsertarRegConexNube()
            End If

            ' Runs whether or not the cloud steps ran. It reads the product row from the cloud
            ' database and catches its own errors, so a failure there shows its own message and
            ' installation goes on.
            InsertarReg() 'INSERTAR REGISTRO LICENCIA

            ProgressBar.Value = 65
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Modificando Empresa " + porcent
            If FormActivo(Form2) = "Activo" Then
                If Form2.TextBox5.Modified = True Then
                    ModificarEmpConex()
                End If
            End If

            ProgressBar.Value = 70
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Configurando Parametros " + porcent
            If FormActivo(Form2) = "Activo" Then
                ' An Estatus of 0 in this station's installation record sends the installer email,
                ' and InsertarRegInstal is then called a second time after the email goes out.
                If MostrarInstal(Estacion).Rows(0).Item("Estatus").ToString = 0 Then ' ENVIO DE CORREO DE INSTALADOR
                    With My.Settings
                        ConsultarApiSaint(.LicenSaintClient)
                    End With
                    Email_Installer.Enviar_Correo_Installer()
                    InsertarRegInstal()
                End If
            End If
            CrearDirectorios()

            ProgressBar.Value = 100
            Label.Refresh()
            porcent = CLng((ProgressBar.Value * 100) / ProgressBar.Maximum) & " %"
            Label.Text = "Conexión Exitosa al " + porcent
            Panel.Visible = False
            Label.Visible = False
            ProgressBar.Visible = False
            MostrarImagenEmpresa()
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Instalando", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Called at the end of Programar, which has already called CrearDirectorioConexiones once
    ''' during table creation.
    ''' </summary>
    Public Sub CrearDirectorios()
        CrearDirectorioConexiones()
        CrearDirectDllReport()
    End Sub
End Module
