''' <summary>
''' Answers the windows that the program opens while a test drives it, so that no modal window waits
''' for a user: each handler runs once on the first open window of its type, and a message box is
''' closed (or answered with MessageAnswer) at once with its text kept in Messages.
''' </summary>
Friend NotInheritable Class DialogDriver
    Implements IDisposable

    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly handlers As New Dictionary(Of Type, Action(Of Form))
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' The button that answers every message box (e.g. DialogResult.No of a Yes/No question); with
    ''' None, the default, a message box is closed without a button.
    ''' </summary>
    Friend MessageAnswer As DialogResult = DialogResult.None

    Friend Sub New()
        AddHandler timer.Tick, AddressOf Answer
        timer.Start()
    End Sub

    Friend Sub Answer(Of T As Form)(ByVal handler As Action(Of T))
        handlers(GetType(T)) = Sub(f) handler(DirectCast(f, T))
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim handler As Action(Of Form) = Nothing
            If Not window.Visible Then Continue For
            If handlers.TryGetValue(window.GetType(), handler) Then
                handlers.Remove(window.GetType())
                handler(window)
            ElseIf window.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(window.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(window)))
                If MessageAnswer = DialogResult.None Then
                    window.Close()
                Else
                    window.DialogResult = MessageAnswer
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub

End Class
