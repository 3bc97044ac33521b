' Stand-in for Microsoft SQL Server: hands T-SQL to PostgreSQL. One client connection: runs a batch statement by
' statement (USE, DECLARE, SET, IF/ELSE, BEGIN/END, procedures here; the rest rewritten and sent to PostgreSQL).
Imports System.Data
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Public Class TSqlSession
    Implements IDisposable

    Private ReadOnly cn As NpgsqlConnection
    Private dbName As String
    Private batch As String
    Private toks As List(Of TTok)
    Private results As List(Of TSqlResult)
    Private ReadOnly vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) ' parameters and DECLAREd variables
    Private ReadOnly pNames As New List(Of String) ' variables of the statement being sent, as $1, $2, ...

    ' Words that start a statement: a statement ends where the next one starts (or at ';').
    Private Shared ReadOnly Starts As New HashSet(Of String) From {"SELECT", "INSERT", "UPDATE", "DELETE", "MERGE", "CREATE", "DROP",
        "ALTER", "IF", "ELSE", "BEGIN", "END", "DECLARE", "SET", "USE", "PRINT", "EXEC", "EXECUTE", "WHILE", "RETURN", "TRUNCATE"}
    Private Shared ReadOnly Kinds As Type() = {GetType(String), GetType(Int16), GetType(Int32), GetType(Int64), GetType(Decimal),
        GetType(Double), GetType(Single), GetType(DateTime), GetType(Boolean), GetType(Byte())}

    Public Sub New(pgConnectionString As String, database As String)
        cn = New NpgsqlConnection(pgConnectionString)
        cn.Open()
        If String.IsNullOrEmpty(database) Then database = "master"
        Dim name = FindDb(database)
        If name Is Nothing Then
            cn.Dispose()
            Throw New Exception("Cannot open database """ & database & """ requested by the login. The login failed.")
        End If
        UseDb(name)
    End Sub

    Public ReadOnly Property Database As String
        Get
            Return dbName
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        cn.Dispose()
    End Sub

    Public Function Execute(sql As String, parameters As IList(Of TSqlParameter)) As List(Of TSqlResult)
        results = New List(Of TSqlResult)
        vars.Clear()
        If parameters IsNot Nothing Then
            For Each p In parameters
                vars(If(p.Name.StartsWith("@"), p.Name, "@" & p.Name)) = If(p.Value, DBNull.Value)
            Next
        End If
        batch = sql
        toks = TTok.Tokenize(sql)
        Try
            Dim i = 0
            While i < toks.Count
                i = If(IsP(i, ";"), i + 1, Run(i, True))
            End While
        Catch ex As PostgresException
            results.Add(New TSqlResult With {.ErrorMessage = ex.MessageText})
        Catch ex As Exception
            results.Add(New TSqlResult With {.ErrorMessage = ex.Message})
        End Try
        Return results
    End Function

    Private Function Up(i As Integer) As String
        Return If(i < toks.Count, toks(i).U, "")
    End Function

    Private Function IsP(i As Integer, p As String) As Boolean
        Return i < toks.Count AndAlso toks(i).Kind = "P"c AndAlso toks(i).Text = p
    End Function

    ' Carries out (go) or skips the statement at i, IF/ELSE and BEGIN...END included; returns the index after it.
    Private Function Run(i As Integer, go As Boolean) As Integer
        Select Case Up(i)
            Case "BEGIN"
                Dim j = i + 1
                While j < toks.Count AndAlso Up(j) <> "END"
                    j = If(IsP(j, ";"), j + 1, Run(j, go))
                End While
                Return j + 1
            Case "IF"
                Dim c = StmtEnd(i + 1, "IF")
                Dim ok = go AndAlso CInt(Scalar("SELECT CASE WHEN (" & Rewrite(i + 1, c) & ") THEN 1 ELSE 0 END")) = 1
                Dim j = Run(c, ok), k = j
                While IsP(k, ";")
                    k += 1
                End While
                If Up(k) = "ELSE" Then Return Run(k + 1, go AndAlso Not ok)
                Return j
        End Select
        Dim e = StmtEnd(i + 1, Up(i))
        If go Then Simple(i, e)
        Return e
    End Function

    ' Index where the statement (first = its first word) or IF condition that continues at j0 ends.
    Private Function StmtEnd(j0 As Integer, first As String) As Integer
        If first = "CREATE" AndAlso {"VIEW", "PROCEDURE", "PROC", "FUNCTION", "TRIGGER"}.Contains(Up(j0)) Then Return toks.Count
        Dim depth = 0, cases = 0, values = False, setSeen = False
        For j = j0 To toks.Count - 1
            Dim t = toks(j), u = t.U
            If t.Kind = "P"c Then
                If t.Text = "(" Then depth += 1
                If t.Text = ")" Then depth -= 1
                If t.Text = ";" AndAlso depth = 0 Then Return j
            ElseIf u = "CASE" Then
                cases += 1
            ElseIf u = "END" AndAlso cases > 0 Then
                cases -= 1
            ElseIf u = "VALUES" Then
                values = True
            ElseIf depth = 0 AndAlso first <> "MERGE" AndAlso Starts.Contains(u) Then
                If u = "SELECT" AndAlso ((first = "INSERT" AndAlso Not values) OrElse {"UNION", "ALL", "EXCEPT", "INTERSECT"}.Contains(Up(j - 1))) Then Continue For
                If u = "SET" AndAlso first = "UPDATE" AndAlso Not setSeen Then setSeen = True : Continue For
                Return j
            End If
        Next
        Return toks.Count
    End Function

    ' One statement without IF/BEGIN, tokens i to e-1.
    Private Sub Simple(i As Integer, e As Integer)
        Select Case Up(i)
            Case "USE"
                Dim n = FindDb(toks(i + 1).Text)
                If n Is Nothing Then Throw New Exception("Database '" & toks(i + 1).Text & "' does not exist. Make sure that the name is entered correctly.")
                UseDb(n)
            Case "DECLARE" ' @a [AS] type [= value], ...
                Dim j = i + 1
                While j < e
                    Dim k = j, depth = 0, eq = -1
                    While k < e AndAlso Not (depth = 0 AndAlso IsP(k, ","))
                        If IsP(k, "(") Then depth += 1
                        If IsP(k, ")") Then depth -= 1
                        If depth = 0 AndAlso eq < 0 AndAlso IsP(k, "=") Then eq = k
                        k += 1
                    End While
                    vars(toks(j).Text) = DBNull.Value
                    If eq > 0 Then vars(toks(j).Text) = Eval(eq + 1, k)
                    j = k + 1
                End While
            Case "SET" ' SET @v = expr; SET NOCOUNT/DATEFORMAT/... are ignored
                If toks(i + 1).Kind = "V"c Then
                    VarValue(toks(i + 1).Text)
                    vars(toks(i + 1).Text) = Eval(i + 3, e)
                End If
            Case "PRINT"
            Case "EXEC", "EXECUTE"
                Throw New Exception("EXECUTE is not supported by this stand-in.")
            Case "CREATE"
                If Up(i + 1) = "DATABASE" Then
                    Dim n = toks(i + 2).Text
                    If FindDb(n) IsNot Nothing Then Throw New Exception("Database '" & n & "' already exists. Choose a different database name.")
                    Q("CREATE SCHEMA IF NOT EXISTS """ & n.ToLowerInvariant() & """")
                    Q("INSERT INTO tsql.databases (name) VALUES ($1)", n)
                ElseIf Up(i + 1) = "PROCEDURE" OrElse Up(i + 1) = "PROC" Then
                    Dim n = ObjName(i + 2)
                    If CLng(Q("SELECT count(*) FROM tsql.sysobjects WHERE name = $1::citext", n)) > 0 Then Throw New Exception("There is already an object named '" & n & "' in the database.")
                    Q("INSERT INTO tsql.procedures (db, name, body) VALUES (current_schema(), $1, $2)", n, batch.Substring(toks(i).Pos))
                Else
                    Send(i, e)
                End If
            Case "DROP"
                If Up(i + 1) = "PROCEDURE" OrElse Up(i + 1) = "PROC" Then
                    Dim n = ObjName(i + 2)
                    If CLng(Q("WITH d AS (DELETE FROM tsql.procedures WHERE db = current_schema() AND name = $1::citext RETURNING 1) SELECT count(*) FROM d", n)) = 0 Then
                        Throw New Exception("Cannot drop the procedure '" & n & "', because it does not exist or you do not have permission.")
                    End If
                Else
                    Send(i, e)
                End If
            Case Else
                Send(i, e)
        End Select
    End Sub

    ' Rewrites the statement, runs it on PostgreSQL and adds its result set or row count.
    Private Sub Send(i As Integer, e As Integer)
        Dim u1 = Up(i), u2 = Up(i + 1)
        Using cmd = Command(Rewrite(i, e)), r = cmd.ExecuteReader()
            If r.FieldCount > 0 Then results.Add(New TSqlResult With {.Table = ReadTable(r, i, e)})
            r.Close()
            If {"INSERT", "UPDATE", "DELETE", "MERGE"}.Contains(u1) Then results.Add(New TSqlResult With {.RowsAffected = r.RecordsAffected})
        End Using
        ' Keep the spelling of new columns, so results can be given SQL Server's column names.
        If u1 = "CREATE" AndAlso u2 = "TABLE" Then
            Dim j = i
            While j < e AndAlso Not IsP(j, "(")
                j += 1
            End While
            Remember(FirstWords(j + 1, e))
        ElseIf u1 = "ALTER" AndAlso u2 = "TABLE" Then
            Dim j = i
            While j < e AndAlso Up(j) <> "ADD"
                j += 1
            End While
            Remember(FirstWords(j + 1, e))
        ElseIf u1 = "CREATE" AndAlso u2 = "VIEW" Then
            Remember(SelectNames(i, e))
        End If
    End Sub

    ' T-SQL to PostgreSQL for tokens a to b-1; the variables used go to pNames.
    Private Function Rewrite(a As Integer, b As Integer) As String
        pNames.Clear()
        Dim sb As New StringBuilder
        Dim ddl = (Up(a) = "CREATE" OrElse Up(a) = "ALTER") AndAlso Up(a + 1) = "TABLE"
        Dim depth = 0, space = False
        Dim limits As New List(Of KeyValuePair(Of Integer, String)) ' TOP n: paren depth of the SELECT, n
        Dim j = a
        While j < b
            Dim t = toks(j), u = t.U, nu = If(j + 1 < b, Up(j + 1), ""), n = 1
            Dim out = t.Text
            If u = "DBO" AndAlso IsP(j + 1, ".") Then
                out = Nothing : n = 2
            ElseIf u = "WITH" AndAlso IsP(j + 1, "(") AndAlso Up(j + 2) = "NOLOCK" AndAlso IsP(j + 3, ")") Then
                out = Nothing : n = 4
            ElseIf u = "WITH" AndAlso nu = "ENCRYPTION" Then
                out = Nothing : n = 2
            ElseIf u = "ISNULL" AndAlso IsP(j + 1, "(") Then
                out = "COALESCE"
            ElseIf u = "GETDATE" AndAlso IsP(j + 1, "(") AndAlso IsP(j + 2, ")") Then
                out = "LOCALTIMESTAMP(3)" : n = 3
            ElseIf u = "CONVERT" AndAlso IsP(j + 1, "(") AndAlso Up(j + 2) = "INT" AndAlso IsP(j + 3, ",") Then
                out = "tsql.toint(" : n = 4 : depth += 1
            ElseIf u = "SERVERPROPERTY" AndAlso IsP(j + 1, "(") AndAlso IsP(j + 3, ")") Then
                out = If(toks(j + 2).Text.ToUpperInvariant() = "'MACHINENAME'", "'" & MachineName.Replace("'", "''") & "'", "NULL") : n = 4
            ElseIf u = "INFORMATION_SCHEMA" AndAlso IsP(j + 1, ".") AndAlso Up(j + 2) = "COLUMNS" Then
                out = "tsql.columns_v" : n = 3
            ElseIf u = "IDENTITY" AndAlso IsP(j + 1, "(") Then
                out = "GENERATED BY DEFAULT AS IDENTITY"
                While j + n - 1 < b AndAlso Not IsP(j + n - 1, ")")
                    n += 1
                End While
            ElseIf u = "DATETIME" Then
                out = "timestamp(3)"
            ElseIf ddl AndAlso {"VARCHAR", "NVARCHAR", "VARBINARY"}.Contains(u) AndAlso Up(j + 2) = "MAX" Then
                out = If(u = "VARBINARY", "bytea", "text") : n = 4
            ElseIf ddl AndAlso (u = "VARBINARY" OrElse u = "IMAGE") Then
                out = "bytea" : n = If(IsP(j + 1, "("), 4, 1)
            ElseIf ddl AndAlso u = "NVARCHAR" Then
                out = "varchar"
            ElseIf ddl AndAlso (u = "BIT" OrElse u = "TINYINT") Then
                out = "smallint"
            ElseIf ((u = "INSERT" AndAlso nu <> "INTO") OrElse (u = "DELETE" AndAlso nu <> "FROM") OrElse (u = "MERGE" AndAlso nu <> "INTO")) AndAlso j + 1 < b AndAlso toks(j + 1).Kind = "W"c Then
                out = t.Text & If(u = "DELETE", " FROM", " INTO")
            ElseIf u = "SELECT" AndAlso nu = "TOP" Then
                n = If(IsP(j + 2, "("), 5, 3)
                limits.Add(New KeyValuePair(Of Integer, String)(depth, toks(j + If(n = 5, 3, 2)).Text))
            ElseIf t.Kind = "S"c AndAlso IsAlias(j, b) Then
                out = t.Text.Trim("'"c)
            ElseIf t.Kind = "Q"c Then
                out = """" & t.Text.ToLowerInvariant().Replace("""", "") & """"
            ElseIf t.Kind = "V"c Then
                out = "$" & ParamNo(t.Text)
            ElseIf IsP(j, "(") Then
                depth += 1
            ElseIf IsP(j, ")") Then
                out = Limit(limits, depth) & ")" : depth -= 1
            End If
            space = space OrElse t.Sp
            If out IsNot Nothing Then
                If sb.Length > 0 AndAlso (space OrElse out <> t.Text) Then sb.Append(" "c)
                sb.Append(out) : space = False
            End If
            j += n
        End While
        Return sb.ToString() & Limit(limits, 0)
    End Function

    ' " LIMIT n" for the TOP n of SELECTs at paren depth d or deeper.
    Private Shared Function Limit(l As List(Of KeyValuePair(Of Integer, String)), d As Integer) As String
        Dim s = ""
        For k = l.Count - 1 To 0 Step -1
            If l(k).Key >= d Then s &= " LIMIT " & l(k).Value : l.RemoveAt(k)
        Next
        Return s
    End Function

    ' A string literal used as a column alias: after AS, or right after END before a comma or FROM.
    Private Function IsAlias(j As Integer, b As Integer) As Boolean
        If j = 0 OrElse Not Regex.IsMatch(toks(j).Text, "^'[A-Za-z_][A-Za-z0-9_]*'$") Then Return False
        Return Up(j - 1) = "AS" OrElse (Up(j - 1) = "END" AndAlso (j + 1 >= b OrElse IsP(j + 1, ",") OrElse Up(j + 1) = "FROM"))
    End Function

    Private Function ParamNo(v As String) As Integer
        VarValue(v)
        Dim k = pNames.FindIndex(Function(x) String.Equals(x, v, StringComparison.OrdinalIgnoreCase))
        If k < 0 Then pNames.Add(v) : k = pNames.Count - 1
        Return k + 1
    End Function

    Private Function VarValue(v As String) As Object
        If Not vars.ContainsKey(v) Then Throw New Exception("Must declare the scalar variable """ & v & """.")
        Return vars(v)
    End Function

    ' Value of an expression: a lone variable keeps its value, anything else is computed by PostgreSQL.
    Private Function Eval(a As Integer, b As Integer) As Object
        If b = a + 1 AndAlso toks(a).Kind = "V"c Then Return VarValue(toks(a).Text)
        Return Scalar("SELECT " & Rewrite(a, b))
    End Function

    Private Function Scalar(sql As String) As Object
        Using cmd = Command(sql)
            Return If(cmd.ExecuteScalar(), DBNull.Value)
        End Using
    End Function

    ' Text goes as "unknown", so PostgreSQL converts it as SQL Server would ('123' into an INT column, a date string against a date).
    Private Function Command(sql As String) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, cn)
        For Each n In pNames
            Dim v = vars(n), p As New NpgsqlParameter With {.Value = v}
            If v Is DBNull.Value OrElse TypeOf v Is String OrElse TypeOf v Is Char Then
                p.Value = If(TypeOf v Is Char, v.ToString(), v) : p.NpgsqlDbType = NpgsqlDbType.Unknown
            ElseIf TypeOf v Is Boolean Then
                p.Value = If(CBool(v), 1, 0)
            ElseIf TypeOf v Is Byte Then
                p.Value = CShort(v)
            ElseIf TypeOf v Is DateTime Then
                p.Value = DateTime.SpecifyKind(CDate(v), DateTimeKind.Unspecified) : p.NpgsqlDbType = NpgsqlDbType.Timestamp
            End If
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    ' The stand-in's own queries.
    Private Function Q(sql As String, ParamArray args() As Object) As Object
        Using cmd As New NpgsqlCommand(sql, cn)
            For Each a In args
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = a})
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Function FindDb(n As String) As String
        Return TryCast(Q("SELECT name::text FROM tsql.databases WHERE lower(name::text) = lower($1)", n), String)
    End Function

    Private Sub UseDb(n As String)
        Q("SET search_path TO """ & n.ToLowerInvariant() & """, tsql, pg_catalog, public")
        dbName = n
    End Sub

    Private Function ObjName(j As Integer) As String
        If Up(j) = "DBO" AndAlso IsP(j + 1, ".") Then j += 2
        Return toks(j).Text
    End Function

    ' First words of the comma-separated items from s on (column definitions), up to the closing parenthesis.
    Private Function FirstWords(s As Integer, e As Integer) As List(Of String)
        Dim l As New List(Of String), depth = 0, take = True
        For j = s To e - 1
            If IsP(j, "(") Then depth += 1
            If IsP(j, ")") Then depth -= 1
            If depth < 0 Then Exit For
            If take AndAlso toks(j).Kind = "W"c AndAlso Not {"PRIMARY", "CONSTRAINT", "UNIQUE", "FOREIGN", "CHECK"}.Contains(toks(j).U) Then l.Add(toks(j).Text)
            take = depth = 0 AndAlso IsP(j, ",")
        Next
        Return l
    End Function

    ' Names of the columns of the first SELECT list in tokens a to e-1, as spelled there (alias or column name).
    Private Function SelectNames(a As Integer, e As Integer) As List(Of String)
        Dim l As New List(Of String), j = a, depth = 0
        While j < e AndAlso Not (depth = 0 AndAlso Up(j) = "SELECT")
            If IsP(j, "(") Then depth += 1
            If IsP(j, ")") Then depth -= 1
            j += 1
        End While
        For k = j + 1 To e
            If k = e OrElse (depth = 0 AndAlso (IsP(k, ",") OrElse Up(k) = "FROM")) Then
                Dim t = toks(k - 1)
                If (t.Kind = "W"c AndAlso t.U <> "END" AndAlso t.U <> "NULL") OrElse t.Kind = "Q"c Then l.Add(t.Text)
                If t.Kind = "S"c AndAlso IsAlias(k - 1, e) Then l.Add(t.Text.Trim("'"c))
                If k = e OrElse Up(k) = "FROM" Then Exit For
            End If
            If IsP(k, "(") Then depth += 1
            If IsP(k, ")") Then depth -= 1
        Next
        Return l
    End Function

    Private Sub Remember(names As List(Of String))
        For Each n In names
            Dim old As String = Nothing
            If Spell.TryGetValue(n, old) AndAlso old = n Then Continue For
            Spell(n) = n
            Q("INSERT INTO tsql.spellings VALUES ($1, $2) ON CONFLICT (lname) DO UPDATE SET spelling = EXCLUDED.spelling", n.ToLowerInvariant(), n)
        Next
    End Sub

    ' Result set with SQL Server's column names: spelled as in the statement, else as in the table's definition.
    Private Function ReadTable(r As NpgsqlDataReader, a As Integer, e As Integer) As DataTable
        Dim names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each n In SelectNames(a, e)
            names.TryAdd(n, n)
        Next
        For j = a To e - 1
            If toks(j).Kind = "W"c Then names.TryAdd(toks(j).Text, toks(j).Text)
        Next
        Dim dt As New DataTable
        For c = 0 To r.FieldCount - 1
            Dim nm = r.GetName(c), sp As String = Nothing
            If nm = "?column?" Then nm = ""
            If names.TryGetValue(nm, sp) OrElse Spell.TryGetValue(nm, sp) Then nm = sp
            Dim first = nm, k = 0
            While nm <> "" AndAlso dt.Columns.Contains(nm)
                k += 1 : nm = first & k
            End While
            Dim t = r.GetFieldType(c)
            If Not Kinds.Contains(t) Then t = GetType(String)
            Dim col = dt.Columns.Add(nm, t)
            Dim m = Regex.Match(r.GetDataTypeName(c), "^numeric\(\d+, *(\d+)\)")
            If m.Success Then col.ExtendedProperties("Scale") = CInt(m.Groups(1).Value)
        Next
        Dim v(r.FieldCount - 1) As Object
        While r.Read()
            For c = 0 To v.Length - 1
                v(c) = r.GetValue(c)
                If dt.Columns(c).DataType Is GetType(String) AndAlso Not TypeOf v(c) Is String AndAlso v(c) IsNot DBNull.Value Then v(c) = v(c).ToString()
            Next
            dt.Rows.Add(v)
        End While
        Return dt
    End Function
End Class
