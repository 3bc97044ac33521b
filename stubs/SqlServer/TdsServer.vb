' Stand-in for Microsoft SQL Server: TCP listener and TDS 7.4 session flow (pre-login, login, batches, RPC, attention)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class TdsServer
    Public User As String
    Public Password As String
    Public PgConnection As String

    Public Sub Run(port As Integer)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim c As New TdsConnection With {.Server = Me, .Stream = client.GetStream()}
        client.NoDelay = True
        Try
            c.Run()
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is EndOfStreamException
            ' client went away
        Catch ex As Exception
            Console.Error.WriteLine("TDS connection error: " & ex.Message)
        Finally
            If c.Session IsNot Nothing Then c.Session.Dispose()
            client.Close()
        End Try
    End Sub
End Class

Public Class TdsConnection
    Public Server As TdsServer
    Public Stream As NetworkStream
    Public Session As TSqlSession
    Private packetSize As Integer = 4096
    Private loginDatabase As String

    Public Sub Run()
        Do
            Dim type As Byte, status As Byte
            Dim msg = ReadMessage(type, status)
            If msg Is Nothing Then Return
            Select Case type
                Case &H12 : PreLogin()
                Case &H10 : If Not Login(msg) Then Return
                Case &H1, &H3
                    Try
                        If (status And &H18) <> 0 Then ResetConnection()
                        If type = &H1 Then
                            Dim skip = BitConverter.ToInt32(msg, 0)
                            RunBatch(Encoding.Unicode.GetString(msg, skip, msg.Length - skip), New List(Of TSqlParameter), False)
                        Else
                            Rpc(msg)
                        End If
                    Catch ex As Exception When Not TypeOf ex Is IOException
                        Console.Error.WriteLine("TDS request failed: " & ex.Message)
                        Dim w As New TdsWriter
                        w.ErrorToken(50000, 16, ex.Message)
                        w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
                        Send(w)
                    End Try
                Case &H6
                    Dim w As New TdsWriter
                    w.Done(&HFD, TdsWriter.DONE_ATTN, 0, 0)
                    Send(w)
                Case Else
                    Dim w As New TdsWriter
                    w.ErrorToken(50000, 16, "Unsupported TDS request type " & type)
                    w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
                    Send(w)
            End Select
        Loop
    End Sub

    ' Reads packets up to the one marked end-of-message; Nothing when the client has closed.
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Dim first = True
        Do
            If Not ReadFull(header, 8) Then Return Nothing
            If first Then type = header(0) : status = header(1) : first = False
            Dim len = (CInt(header(2)) << 8) Or header(3)
            Dim data(len - 9) As Byte
            If Not ReadFull(data, len - 8) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadFull(buf As Byte(), count As Integer) As Boolean
        Dim got = 0
        While got < count
            Dim n = Stream.Read(buf, got, count - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' Sends a tabular-result message, split into packets of the negotiated size.
    Private Sub Send(w As TdsWriter)
        Dim data = w.ToArray()
        Dim max = packetSize - 8, pos = 0, id As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = If(last, 1, 0)
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And 255)
            pkt(6) = id : id = CByte((id + 1) And 255)
            Buffer.BlockCopy(data, pos, pkt, 8, n)
            Stream.Write(pkt, 0, pkt.Length)
            pos += n
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin()
        ' Options: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS off
        Dim opts = {New Byte() {16, 0, 3, 232, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim w As New TdsWriter
        Dim offset = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            w.Bytes({CByte(i), CByte(offset >> 8), CByte(offset And 255), 0, CByte(opts(i).Length)})
            offset += opts(i).Length
        Next
        w.Byte1(&HFF)
        For Each o In opts : w.Bytes(o) : Next
        Send(w)
    End Sub

    Private Shared Function LoginString(m As Byte(), at As Integer, Optional password As Boolean = False) As String
        Dim ib = BitConverter.ToUInt16(m, at), cch = BitConverter.ToUInt16(m, at + 2)
        Dim b(cch * 2 - 1) As Byte
        Buffer.BlockCopy(m, ib, b, 0, b.Length)
        If password Then
            For i = 0 To b.Length - 1
                Dim x = b(i) Xor &HA5
                b(i) = CByte(((x << 4) And &HF0) Or (x >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(b)
    End Function

    Private Function Login(m As Byte()) As Boolean
        Dim size = BitConverter.ToInt32(m, 8)
        Dim user = LoginString(m, 40), pass = LoginString(m, 44, True)
        Dim db = LoginString(m, 68)
        If db = "" Then db = "master"
        Dim w As New TdsWriter
        If Not String.Equals(user, Server.User, StringComparison.OrdinalIgnoreCase) OrElse pass <> Server.Password Then
            w.ErrorToken(18456, 14, "Login failed for user '" & user & "'.")
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send(w)
            Return False
        End If
        Try
            Session = New TSqlSession(Server.PgConnection, db)
        Catch ex As Exception
            w.ErrorToken(4060, 11, ex.Message)
            w.ErrorToken(18456, 14, "Login failed for user '" & user & "'.")
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send(w)
            Return False
        End Try
        loginDatabase = Session.Database
        w.EnvChange(1, Session.Database, "master")
        w.EnvChangeCollation()
        w.LoginAck()
        If size >= 512 AndAlso size <= 32767 Then
            w.EnvChange(4, size.ToString(), packetSize.ToString())
        Else
            size = packetSize
        End If
        w.Done(&HFD, 0, 0, 0)
        Send(w)
        packetSize = size
        Return True
    End Function

    ' A pooled connection being reused: back to the login's database.
    Private Sub ResetConnection()
        If Session IsNot Nothing AndAlso Not String.Equals(Session.Database, loginDatabase, StringComparison.OrdinalIgnoreCase) Then
            Session.Execute("USE [" & loginDatabase & "]", New List(Of TSqlParameter))
        End If
    End Sub

    Private Sub Rpc(m As Byte())
        Dim r As New TdsReader(m, BitConverter.ToInt32(m, 0))
        Dim nameLen = r.U16()
        Dim name As String
        If nameLen = &HFFFF Then
            name = If(r.U16() = 10, "sp_executesql", "proc")
        Else
            name = r.Str(nameLen)
        End If
        r.U16() ' option flags
        If Not name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim w As New TdsWriter
            w.ErrorToken(2812, 16, "Could not find stored procedure '" & name & "'.")
            w.Done(&HFE, TdsWriter.DONE_ERROR, 0, 0)
            Send(w)
            Return
        End If
        Dim sql As String = Nothing
        Dim params As New List(Of TSqlParameter)
        Dim index = 0
        While r.Pos < m.Length AndAlso m(r.Pos) <> &H80 AndAlso m(r.Pos) <> &HFF
            Dim p = r.Param()
            If index = 0 Then
                sql = CStr(p.Value)
            ElseIf index >= 2 Then
                params.Add(p)
            End If
            index += 1
        End While
        RunBatch(sql, params, True)
    End Sub

    ' Runs the SQL through the session and sends each result in order.
    Private Sub RunBatch(sql As String, params As List(Of TSqlParameter), rpc As Boolean)
        Dim dbBefore = Session.Database
        Dim results As List(Of TSqlResult)
        Try
            results = Session.Execute(sql, params)
        Catch ex As Exception
            Console.Error.WriteLine("Execute failed: " & ex.Message)
            results = New List(Of TSqlResult) From {New TSqlResult With {.ErrorMessage = ex.Message}}
        End Try
        Dim w As New TdsWriter
        If Session.Database <> dbBefore Then w.EnvChange(1, Session.Database, dbBefore)
        Dim doneToken As Byte = If(rpc, &HFF, &HFD)
        Dim failed = False
        For i = 0 To results.Count - 1
            Dim res = results(i)
            Dim more = If(rpc OrElse i < results.Count - 1, TdsWriter.DONE_MORE, 0)
            If res.ErrorMessage IsNot Nothing Then
                w.ErrorToken(50000, 16, res.ErrorMessage)
                w.Done(doneToken, more Or TdsWriter.DONE_ERROR, 0, 0)
                failed = True
            ElseIf res.Table IsNot Nothing AndAlso res.Table.Columns.Count > 0 Then
                w.Table(res.Table)
                w.Done(doneToken, more Or TdsWriter.DONE_COUNT, &HC1, res.Table.Rows.Count)
            ElseIf res.RowsAffected >= 0 Then
                w.Done(doneToken, more Or TdsWriter.DONE_COUNT, &HC3, res.RowsAffected)
            Else
                w.Done(doneToken, more, 0, 0)
            End If
        Next
        If rpc Then
            w.Byte1(&H79) : w.Int32(0)
            w.Done(&HFE, If(failed, TdsWriter.DONE_ERROR, 0), 0, 0)
        ElseIf results.Count = 0 Then
            w.Done(&HFD, 0, 0, 0)
        End If
        Send(w)
    End Sub
End Class
