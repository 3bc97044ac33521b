' Stand-in for Microsoft SQL Server: hands T-SQL to PostgreSQL (parameter/result types, start-up setup, tokenizer).
Imports System.Collections.Concurrent
Imports System.Data
Imports System.IO
Imports System.Text.RegularExpressions
Imports Npgsql

Public Class TSqlParameter
    Public Name As String      ' with the leading @, e.g. "@Version"
    Public Value As Object     ' String, Integer, Long, Short, Byte, Decimal, Double, Single, DateTime, Boolean, Byte() or DBNull.Value
End Class

Public Class TSqlResult
    Public Table As DataTable          ' a result set, or Nothing
    Public RowsAffected As Integer = -1 ' count of INSERT/UPDATE/DELETE/MERGE; -1 otherwise
    Public ErrorMessage As String      ' Nothing unless the statement failed
End Class

Public Module TSqlSetup
    ' Lower-case name -> spelling from CREATE TABLE, ALTER TABLE ADD and view select lists (kept in tsql.spellings).
    Friend Spell As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend MachineName As String = Environment.MachineName

    ' Runs setup.sql (beside the program) and loads the stored spellings.
    Public Sub Setup(pgConnectionString As String)
        Using cn As New NpgsqlConnection(pgConnectionString)
            cn.Open()
            Using cmd As New NpgsqlCommand(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "setup.sql")), cn)
                cmd.ExecuteNonQuery()
            End Using
            cn.ReloadTypes() ' citext may have just been created
            Using cmd As New NpgsqlCommand("SELECT lname, spelling FROM tsql.spellings", cn), r = cmd.ExecuteReader()
                While r.Read()
                    Spell(r.GetString(0)) = r.GetString(1)
                End While
            End Using
        End Using
    End Sub
End Module

' One token of T-SQL text.
Friend Class TTok
    Public Kind As Char   ' W word, Q quoted name that is not a plain word, S string literal (with quotes), N number, V @variable, P punctuation
    Public Text As String
    Public Sp As Boolean  ' white space or a comment before it
    Public Pos As Integer ' where it starts in the batch
    Public ReadOnly Property U As String
        Get
            Return If(Kind = "W"c, Text.ToUpperInvariant(), "")
        End Get
    End Property

    Public Shared Function Tokenize(s As String) As List(Of TTok)
        Dim l As New List(Of TTok)
        Dim i = 0, sp = False
        While i < s.Length
            Dim c = s(i), nx = If(i + 1 < s.Length, s(i + 1), ChrW(0))
            Dim t As New TTok With {.Sp = sp, .Pos = i}
            Dim j = i + 1
            If Char.IsWhiteSpace(c) Then
                sp = True : i += 1 : Continue While
            ElseIf c = "-"c AndAlso nx = "-"c Then
                j = s.IndexOf(ControlChars.Lf, i) : i = If(j < 0, s.Length, j) : sp = True : Continue While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                j = s.IndexOf("*/", i + 2) : i = If(j < 0, s.Length, j + 2) : sp = True : Continue While
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                Dim st = If(c = "'"c, i, i + 1)
                j = st + 1
                While j < s.Length
                    If s(j) = "'"c Then
                        If j + 1 < s.Length AndAlso s(j + 1) = "'"c Then j += 1 Else Exit While
                    End If
                    j += 1
                End While
                t.Kind = "S"c : t.Text = s.Substring(st, Math.Min(j + 1, s.Length) - st) : j += 1
            ElseIf c = "["c OrElse c = """"c Then
                j = s.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                If j < 0 Then j = s.Length
                t.Text = s.Substring(i + 1, j - i - 1) : j += 1
                t.Kind = If(Regex.IsMatch(t.Text, "^[A-Za-z_][A-Za-z0-9_]*$"), "W"c, "Q"c)
            ElseIf c = "@"c OrElse Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse "_@#$".IndexOf(s(j)) >= 0)
                    j += 1
                End While
                t.Kind = If(c = "@"c, "V"c, "W"c) : t.Text = s.Substring(i, j - i)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While j < s.Length AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c)
                    j += 1
                End While
                t.Kind = "N"c : t.Text = s.Substring(i, j - i)
            Else
                Dim two = s.Substring(i, Math.Min(2, s.Length - i))
                If {"<=", ">=", "<>", "!=", "||", "::"}.Contains(two) Then j = i + 2
                t.Kind = "P"c : t.Text = s.Substring(i, j - i)
            End If
            l.Add(t) : i = j : sp = False
        End While
        Return l
    End Function
End Class
