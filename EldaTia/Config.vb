' Keeps per-station settings in the SQL Server table DOCCONFIG, with one row per station code
' CodEsta taken from Estacion. Each routine opens the shared connection through Conexion and
' closes cnn in Finally. CrearTablaConfiguracion creates the table and the station's default row,
' and the other two routines read and write that row.
Imports System.Data.SqlClient

Module Config

    Public Sub CrearTablaConfiguracion()

        Conexion()

        ' The table is created only if it is absent. A station row is then added only if none
        ' exists, and it takes the column defaults.
        Dim sql As String = "IF OBJECT_ID (N'dbo.DOCCONFIG', N'U') IS NULL
    BEGIN
        CREATE TABLE DOCCONFIG(
        CodConf       INT IDENTITY (1, 1) PRIMARY KEY NOT NULL,
        CodEsta       VARCHAR(10),
        RutaReport    VARCHAR(150) DEFAULT(('C:\SOLDANEX\EldaTia\ReportEldaTia')) NOT NULL,
        EliminaReport INT DEFAULT((1)) NOT NULL,
        SegBucle      INT DEFAULT((60)) NOT NULL)
    END;
        IF NOT EXISTS(SELECT CodConf FROM DOCCONFIG WHERE CodEsta=@CodEsta)
            BEGIN
                INSERT DOCCONFIG (CodEsta) Values(@CodEsta)
            END;"

        Dim comm As SqlCommand = New SqlCommand(sql, cnn)
        ' A Nothing Estacion is stored and matched as "", so every routine keys it the same way.
        comm.Parameters.AddWithValue("@CodEsta", If(Estacion, ""))

        Try
            comm.ExecuteNonQuery()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error al Crear Tabla Configuración", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

            If cnn.State = ConnectionState.Open Then
                cnn.Close() 'Se cierra la conexión
            End If
        End Try

    End Sub

    Public Sub ModificarConfig(ByRef RutaReport_F As String, EliminaReport_F As Integer, SegBucle_F As Integer)

        Conexion()

        ' Upsert on CodEsta: the MERGE updates the station's row if it exists and inserts it
        ' otherwise, so this works even if CrearTablaConfiguracion never ran for this station.
        Dim miConsulta As String = "SET DATEFORMAT YMD;
    MERGE DOCCONFIG A
        USING (SELECT @CodEsta AS CodEsta) AS B ON B.CodEsta = A.CodEsta
        WHEN MATCHED THEN
            UPDATE SET RutaReport = @RutaReport,EliminaReport=@EliminaReport,SegBucle=@SegBucle
        WHEN NOT MATCHED THEN
            INSERT (CodEsta,RutaReport,EliminaReport,SegBucle) VALUES (@CodEsta,@RutaReport,@EliminaReport,@SegBucle);"

        Dim comandoSql As New SqlCommand(miConsulta, cnn)
        comandoSql.Parameters.AddWithValue("@CodEsta", If(Estacion, ""))
        comandoSql.Parameters.AddWithValue("@RutaReport", If(RutaReport_F, ""))
        comandoSql.Parameters.AddWithValue("@EliminaReport", EliminaReport_F)
        comandoSql.Parameters.AddWithValue("@SegBucle", SegBucle_F)

        Try
            comandoSql.ExecuteNonQuery()
            MsgBox("Cambios guardados con éxito!", vbInformation)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar DOCCONFIG", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close() 'Se cierra la conexión
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the station's DOCCONFIG row(s), or Nothing on error or when the first execution
    ''' reports 0.
    ''' </summary>
    Public Function MostrarCONFIG() As DataTable
        Try
            Conexion()

            cmd = New SqlCommand("SELECT * FROM DOCCONFIG WHERE CodEsta=@CodEsta")
            cmd.Parameters.AddWithValue("@CodEsta", If(Estacion, ""))
            cmd.Connection = cnn

            ' For a SELECT, SqlCommand.ExecuteNonQuery reports -1, so the check passes and the
            ' adapter then runs the query again to fill the table.
            If cmd.ExecuteNonQuery <> 0 Then
                Using dt As DataTable = New DataTable
                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt 'leer desde datatable
                    End Using
                End Using
            End If

            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar DOCCONFIG", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

End Module
