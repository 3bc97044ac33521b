Imports System.Data.SqlClient
Imports System.Net.Mail

''' <summary>
''' The ERP's mail settings (SACONF) and the sending of mails. Compiled into both programs, so it
''' shows no message boxes: every failure comes back as text beginning with "Error".
''' </summary>
Module Email
    Public EmailSaint As New ConfEmailSaint
    ''' <summary>
    ''' The body Form5 fills before each send.
    ''' </summary>
    Public Cuerpo As String

    ''' <summary>
    ''' Loads EmailSaint from the first SACONF row. Returns "" when a mail can be sent with it, else
    ''' a text beginning with "Error" that says what is missing.
    ''' </summary>
    Public Function MostrarConfEmailSaint() As String
        Try
            Conexion()
            Dim cmd As New SqlCommand("SELECT * FROM SACONF", cnn)
            Using reader As SqlDataReader = cmd.ExecuteReader()
                If Not reader.Read() Then Return "Error sin registro en SACONF"
                With EmailSaint
                    .Servidor = reader("SmtpServer").ToString
                    .Puerto = If(IsDBNull(reader("SmtpPort")), 0, CInt(reader("SmtpPort")))
                    .Usuario = reader("SmtpUser").ToString
                    .Clave = reader("SmtpPass").ToString
                    .SSL = Not IsDBNull(reader("SmtpSSL")) AndAlso CInt(reader("SmtpSSL")) = 1
                    .Remitente = reader("SmtpFrom").ToString
                    .Cuerpo = reader("IMailBody").ToString
                End With
            End Using
            Dim Falta As String = ""
            If EmailSaint.Servidor = "" Then Falta &= " servidor SMTP,"
            If EmailSaint.Puerto <= 0 Then Falta &= " puerto SMTP,"
            If EmailSaint.Remitente = "" Then Falta &= " correo remitente,"
            If Falta <> "" Then Return "Error en configuración de correo Saint, falta:" & Falta.TrimEnd(","c)
            Return ""
        Catch ex As Exception
            Return "Error al cargar configuración de correo Saint" & vbNewLine & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes the mail settings and the message body to the SACONF rows.
    ''' </summary>
    Public Function ModificarConfEmailSaint(Servidor As String, Puerto As Integer, Usuario As String, Clave As String, SSL As Boolean, Remitente As String, Cuerpo As String) As String
        Try
            Conexion()
            Dim cmd As New SqlCommand("UPDATE SACONF SET SmtpServer=@Servidor,SmtpPort=@Puerto,SmtpUser=@Usuario,SmtpPass=@Clave,SmtpSSL=@SSL,SmtpFrom=@Remitente,IMailBody=@Cuerpo", cnn)
            cmd.Parameters.AddWithValue("@Servidor", If(Servidor, ""))
            cmd.Parameters.AddWithValue("@Puerto", Puerto)
            cmd.Parameters.AddWithValue("@Usuario", If(Usuario, ""))
            cmd.Parameters.AddWithValue("@Clave", If(Clave, ""))
            cmd.Parameters.AddWithValue("@SSL", If(SSL, 1, 0))
            cmd.Parameters.AddWithValue("@Remitente", If(Remitente, ""))
            cmd.Parameters.AddWithValue("@Cuerpo", If(Cuerpo, ""))
            cmd.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return "Error al guardar configuración de correo Saint" & vbNewLine & ex.Message
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Sends one mail with the loaded EmailSaint settings. Adjuntos is a ";" list of files; empty
    ''' entries are skipped. Returns "" when sent, else a text beginning with "Error".
    ''' </summary>
    Public Function Enviar_Correo(Para As String, CopiaOculta As String, CopiaVisible As String, Asunto As String, Cuerpo As String, Adjuntos As String) As String
        Try
            Using Mensaje As New MailMessage()
                Mensaje.From = New MailAddress(EmailSaint.Remitente)
                Mensaje.To.Add(Para)
                If CopiaOculta <> "" Then Mensaje.Bcc.Add(CopiaOculta)
                If CopiaVisible <> "" Then Mensaje.CC.Add(CopiaVisible)
                Mensaje.Subject = Asunto
                Mensaje.Body = Cuerpo
                For Each Archivo As String In Split(Adjuntos, ";")
                    If Archivo <> "" Then Mensaje.Attachments.Add(New Attachment(Archivo))
                Next
                Using Smtp As New SmtpClient(EmailSaint.Servidor, EmailSaint.Puerto)
                    Smtp.EnableSsl = EmailSaint.SSL
                    If EmailSaint.Usuario <> "" Then Smtp.Credentials = New Net.NetworkCredential(EmailSaint.Usuario, EmailSaint.Clave)
                    Smtp.Send(Mensaje)
                End Using
            End Using
            Return ""
        Catch ex As Exception
            Return "Error enviando correo a " & Para & vbNewLine & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Any response counts as online. GetResponse throws on error status codes and network
    ''' failures, so both return False.
    ''' </summary>
    Public Function ConexionInternet() As Boolean

        Dim request As System.Net.WebRequest
        '"url" es un objeto URI  
        request = System.Net.WebRequest.Create(New Uri("https://www.google.com/"))
        Try
            request.GetResponse().Close()
            request = Nothing
            Return True
        Catch ex As Exception
            request = Nothing
            Return False
        End Try

    End Function

End Module

''' <summary>
''' The ERP's mail settings as MostrarConfEmailSaint reads them from SACONF.
''' </summary>
Class ConfEmailSaint
    Public Property Servidor As String
    Public Property Puerto As Integer
    Public Property Usuario As String
    Public Property Clave As String
    Public Property SSL As Boolean
    Public Property Remitente As String
    Public Property Cuerpo As String
End Class
