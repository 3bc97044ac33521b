' Runs the startup schema updates: Reportes creates its stored procedure, then the IMailBody
' column is added to SACONF if it is absent.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Module Actualizaciones

    Public Sub CajaDeActualizaciones()

        Reportes.CrearProcSP_ADDTOGRA()
        ActualizarTablaSACONF()

    End Sub

    Public Sub ActualizarTablaSACONF()

        'Ago 2022 - Agrega Campo Cuerpo Mensaje de Correo a tabla SACONF

        Call Conexion()

        ' The INFORMATION_SCHEMA check makes the ALTER run only once, so later calls do nothing.
        ' Errors appear in a message box rather than being thrown.
        Dim Sql As String = "IF NOT EXISTS 
                 (SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME='IMailBody' AND TABLE_NAME ='SACONF')
                  BEGIN
                    ALTER TABLE SACONF ADD IMailBody VARCHAR(300);
                  END;"

        Dim cmd As New SqlCommand(Sql, cnn)
        Try

            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Actualizar Tabla SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub


End Module
