Imports System.Reflection

''' <summary>
''' Answers the modal windows the program opens during a test, so that none waits for a user:
''' each message box is recorded in Messages and closed with Answer; a modal form is handed to
''' the action registered for its type name.
''' </summary>
Module Dialogs
    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public Actions As New Dictionary(Of String, Action(Of Form))
    Private WithEvents Ticker As Timer

    Sub Start()
        Messages.Clear()
        Actions.Clear()
        Answer = DialogResult.OK
        Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
    End Sub

    Sub [Stop]()
        Ticker.Stop()
        For Each Abierto As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Abierto.Close()
        Next
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each Abierto As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not Abierto.Visible OrElse Not Abierto.Modal Then Continue For
            Dim Nombre As String = Abierto.GetType().Name
            If Nombre = "MessageBoxForm" Then
                Dim Texto = Abierto.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(Abierto.Text & ": " & CStr(Texto?.GetValue(Abierto)))
                Abierto.DialogResult = Answer
                Abierto.Close()
            ElseIf Actions.ContainsKey(Nombre) Then
                Dim Accion = Actions(Nombre)
                Actions.Remove(Nombre)
                ' Posted, so that a message box the action opens is answered by the next tick.
                Abierto.BeginInvoke(Sub() Accion(Abierto))
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when a recorded message contains the text.
    ''' </summary>
    Function Shown(Text As String) As Boolean
        Return Messages.Any(Function(m) m.Contains(Text))
    End Function
End Module
