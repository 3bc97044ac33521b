' Stand-in for Microsoft SQL Server: entry point (settings, setup, "--create-db NAME FILE", TDS listener)
Imports System.IO
Imports System.Text.Json

Module Program
    Function Main(args As String()) As Integer
        Dim root = JsonDocument.Parse(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "appsettings.json"))).RootElement
        Dim port = root.GetProperty("Port").GetInt32()
        Dim user = root.GetProperty("User").GetString()
        Dim password = root.GetProperty("Password").GetString()
        Dim pg = root.GetProperty("PgConnection").GetString()
        Dim rest As New List(Of String)
        For i = 0 To args.Length - 1
            If args(i) = "--port" AndAlso i + 1 < args.Length Then
                port = CInt(args(i + 1)) : i += 1
            Else
                rest.Add(args(i))
            End If
        Next

        TSqlSetup.Setup(pg)

        If rest.Count = 3 AndAlso rest(0) = "--create-db" Then
            Try
                Return CreateDb(pg, rest(1), rest(2))
            Catch ex As Exception
                Console.Error.WriteLine("Error: " & ex.Message)
                Return 1
            End Try
        End If

        Dim server As New TdsServer With {.User = user, .Password = password, .PgConnection = pg}
        server.Run(port)
        Return 0
    End Function

    ' Creates database NAME (if missing) and runs FILE in it as one batch.
    Function CreateDb(pg As String, name As String, file As String) As Integer
        Dim exists = True
        Try
            Using s As New TSqlSession(pg, name)
            End Using
        Catch
            exists = False
        End Try
        If Not exists Then
            Using master As New TSqlSession(pg, "master")
                If PrintErrors(master.Execute("CREATE DATABASE " & name, New List(Of TSqlParameter))) Then Return 1
            End Using
        End If
        Using s As New TSqlSession(pg, name)
            If PrintErrors(s.Execute(IO.File.ReadAllText(file), New List(Of TSqlParameter))) Then Return 1
        End Using
        Return 0
    End Function

    Function PrintErrors(results As List(Of TSqlResult)) As Boolean
        Dim failed = False
        For Each r In results
            If r.ErrorMessage IsNot Nothing Then Console.Error.WriteLine("Error: " & r.ErrorMessage) : failed = True
        Next
        Return failed
    End Function
End Module
