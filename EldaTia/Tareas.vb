' Keeps the DOCTAREAS task table in SQL Server: creates it when missing, lists it, adds tasks
' while skipping duplicates, deletes a task, and updates a task's status or comment. Each method
' calls Conexion, works on cnn and closes it in Finally. New rows start at Estatus 0 from the
' table default. Create, list, insert and delete show failures in a message box, while the status
' and comment updates return the error as text.
Imports System.Data.SqlClient
Module Tareas
    ''' <summary>
    ''' Idempotent: the OBJECT_ID check runs the CREATE only when the table does not exist yet.
    ''' </summary>
    Public Sub CrearTablaTareasPendientes()
        Conexion()
        ' CodTarea is the identity key used by the delete and update methods; FechaT defaults to
        ' the current time.
        Dim Sql = "IF OBJECT_ID (N'dbo.DOCTAREAS', N'U') IS NULL
    BEGIN
        CREATE TABLE DOCTAREAS(
        CodTarea  INT IDENTITY (1, 1) PRIMARY KEY NOT NULL,
        FechaT    DATETIME DEFAULT((GETDATE())) NOT NULL,
        TipoDoc   VARCHAR(10),
        NumeroD   VARCHAR(20),
        ID        VARCHAR(20),
        Descrip   VARCHAR(60),
        NroUnico  VARCHAR(60),
        TipoFac   VARCHAR(10),
        TipoCxC   VARCHAR(10),
        TipoCom   VARCHAR(10),
        TipoCxP   VARCHAR(10),
        Email     VARCHAR(60),
        Tabla     VARCHAR(20),
        Ruta1     VARCHAR(MAX),
        Estatus   INT DEFAULT((0)) NOT NULL,
        NombreRep VARCHAR(90),
        Coment    VARCHAR(MAX))
    END;"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla TAREAS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    Public Function MostrarTAREAS() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM DOCTAREAS ORDER BY CodTarea DESC")
            cmd.Connection = cnn
            ' ExecuteNonQuery returns -1 for a SELECT, which If reads as True, so the table is
            ' filled; the query runs once here and again inside Fill.
            If cmd.ExecuteNonQuery Then
                Using DT As New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(DT)
                        Return DT
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar tareas pendientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' A Nothing or empty table does nothing and opens no connection. Each row must have all twelve
    ''' named columns, or the loop throws and the error is shown in a message box.
    ''' </summary>
    Public Sub InsertarTarea(ByRef DT_F As DataTable)
        If DT_F IsNot Nothing AndAlso DT_F.Rows.Count > 0 Then
            Conexion()
            ' A row is skipped when a task with the same TipoDoc, NroUnico and ID already exists;
            ' Estatus, Ruta1 and Coment are left to their defaults or NULL.
            Dim Sql = "SET DATEFORMAT YMD;
    IF NOT EXISTS(SELECT TOP 1 CodTarea FROM DOCTAREAS WHERE TipoDoc=@TipoDoc AND NroUnico=@NroUnico AND ID=@ID)
        BEGIN
            INSERT INTO DOCTAREAS(TipoDoc,NumeroD,ID,Descrip,NroUnico,TipoFac,TipoCxC,TipoCom,TipoCxP,Email,Tabla,NombreRep,FechaT) 
                          VALUES (@TipoDoc,@NumeroD,@ID,@Descrip,@NroUnico,@TipoFac,@TipoCxC,@TipoCom,@TipoCxP,@Email,@Tabla,@NombreRep,GETDATE());
        END;"
            Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
            Try
                ' Rows go in one by one without a transaction, so an error stops the loop but
                ' keeps the rows already written.
                For i As Integer = 0 To DT_F.Rows.Count - 1
                    Dim DR As DataRow = DT_F.Rows(i)
                    ' One command is reused for every row, so its parameters are cleared before
                    ' each row's values are added.
                    cmd.Parameters.Clear()
                    ' ToString turns DBNull into an empty string, so a missing value is stored as
                    ' '' rather than NULL.
                    cmd.Parameters.AddWithValue("@TipoDoc", DR("TipoDoc").ToString)
                    cmd.Parameters.AddWithValue("@NumeroD", DR("NumeroD").ToString)
                    cmd.Parameters.AddWithValue("@ID", DR("ID").ToString)
                    cmd.Parameters.AddWithValue("@Descrip", DR("Descrip").ToString)
                    cmd.Parameters.AddWithValue("@NroUnico", DR("NroUnico").ToString)
                    cmd.Parameters.AddWithValue("@TipoFac", DR("TipoFac").ToString)
                    cmd.Parameters.AddWithValue("@TipoCxC", DR("TipoCxC").ToString)
                    cmd.Parameters.AddWithValue("@TipoCom", DR("TipoCom").ToString)
                    cmd.Parameters.AddWithValue("@TipoCxP", DR("TipoCxP").ToString)
                    cmd.Parameters.AddWithValue("@Email", DR("Email").ToString)
                    cmd.Parameters.AddWithValue("@Tabla", DR("Tabla").ToString)
                    cmd.Parameters.AddWithValue("@NombreRep", DR("NombreRep").ToString)
                    cmd.ExecuteNonQuery()
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error al insertar tareas", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' CodTarea_F is sent as text and converted by SQL Server to the INT key; non-numeric text
    ''' fails and is shown in a message box, and an unknown code deletes nothing.
    ''' </summary>
    Public Sub BorrarTarea(ByRef CodTarea_F As String)
        Conexion()
        Dim Sql = "DELETE FROM DOCTAREAS WHERE CodTarea=@CodTarea;"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        cmd.Parameters.AddWithValue("@CodTarea", CodTarea_F)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar tarea", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Also resets FechaT, so it marks the last status change. The text labels codes 1 to 4; any
    ''' other value is still stored, and for example 0 returns "Estatus modificado a " with an empty
    ''' label.
    ''' </summary>
    Public Function CambiarStatusTarea(ByRef CodTarea_F As String, ByVal Estatus_F As String) As String
        Conexion()
        Dim Sql = "UPDATE DOCTAREAS SET Estatus=@Estatus,FechaT=GETDATE() WHERE CodTarea=@CodTarea;"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        cmd.Parameters.AddWithValue("@Estatus", Estatus_F)
        cmd.Parameters.AddWithValue("@CodTarea", CodTarea_F)
        Try
            cmd.ExecuteNonQuery()
            Dim EstatusT As String = ""
            If Estatus_F = "1" Then EstatusT = "Realizado"
            If Estatus_F = "2" Then EstatusT = "Pendiente"
            If Estatus_F = "3" Then EstatusT = "Enviando email . . ."
            If Estatus_F = "4" Then EstatusT = "Error"
            Return "Estatus modificado a " & EstatusT
        Catch ex As Exception
            Return "Error al modificar estatus" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing on success and the error text on failure.
    ''' </summary>
    Public Function CambiarComentTarea(ByRef CodTarea_F As String, ByVal Comentario_F As String) As String
        Conexion()
        Dim Sql = "UPDATE DOCTAREAS SET Coment=@Coment WHERE CodTarea=@CodTarea;"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        ' A Nothing comment is stored as an empty string instead of leaving the parameter
        ' unsupplied.
        cmd.Parameters.AddWithValue("@Coment", If(Comentario_F, ""))
        cmd.Parameters.AddWithValue("@CodTarea", CodTarea_F)
        Try
            cmd.ExecuteNonQuery()
            Return Nothing
        Catch ex As Exception
            Return "Error al modificar comentario" & vbCrLf & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

End Module
