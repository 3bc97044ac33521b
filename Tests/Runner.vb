Imports System.Reflection

''' <summary>
''' Runs every Public Sub named Test* of the test modules, in file order, each on a fresh state,
''' and prints "N passed, N failed". Message boxes and dialogs are answered by Dialogs.
''' </summary>
Module Runner
    <STAThread()>
    Function Main(args As String()) As Integer
        Dim Passed, Failed As Integer
        Dim Tests = Assembly.GetExecutingAssembly().GetTypes().
            Where(Function(t) t.Name.EndsWith("Tests")).
            SelectMany(Function(t) t.GetMethods(BindingFlags.Public Or BindingFlags.Static).Where(Function(m) m.Name.StartsWith("Test"))).
            Where(Function(m) args.Length = 0 OrElse args.Any(Function(a) m.Name.Contains(a))).
            OrderBy(Function(m) m.MetadataToken).ToList()
        For Each Test In Tests
            ' A test that hangs the program fails the whole run after two minutes instead of waiting forever.
            Dim Vigia As New Threading.Timer(Sub(o)
                                                 Console.WriteLine("FAIL " & Test.Name & ": hangs")
                                                 Process.GetCurrentProcess().Kill()
                                             End Sub, Nothing, 120000, Threading.Timeout.Infinite)
            Try
                Dialogs.Start()
                Test.Invoke(Nothing, Nothing)
                Passed += 1
                Console.WriteLine("PASS " & Test.Name)
            Catch ex As TargetInvocationException
                Failed += 1
                Console.WriteLine("FAIL " & Test.Name & ": " & ex.InnerException.ToString())
                Console.WriteLine("  messages shown: " & String.Join(" | ", Dialogs.Messages))
            Finally
                Vigia.Dispose()
                Dialogs.Stop()
            End Try
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

    Sub Check(Condition As Boolean, Message As String)
        If Not Condition Then Throw New Exception(Message)
    End Sub

    Sub Same(Expected As Object, Actual As Object, Message As String)
        If Not Object.Equals(Expected, Actual) Then Throw New Exception(Message & ": expected <" & CStr(Expected) & "> but was <" & CStr(Actual) & ">")
    End Sub
End Module
