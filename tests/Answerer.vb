' Forms and the stand-in's instrument are shared by the whole process: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the program's windows as a user would: a timer hands each form that opens to the test's
''' answer once, and records it in Seen (a message box as its text, which Mono keeps in its field
''' msgbox_text). A failing answer closes its form, so that nothing is left waiting; the error is
''' thrown when the answerer is disposed.
''' </summary>
Friend Class Answerer
    Implements IDisposable

    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly answer As Action(Of Form)
    Private WithEvents tmr As New Timer With {.Interval = 100}
    Private failure As Exception

    Friend Sub New(answer As Action(Of Form))
        Me.answer = answer
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Visible AndAlso handled.Add(f) Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Seen.Add(If(text Is Nothing, f.Name, CStr(text.GetValue(f))))
                f.BeginInvoke(New MethodInvoker(Sub() Reply(f)))
            End If
        Next
    End Sub

    ' Runs from the message queue, not in the tick, so that the timer goes on ticking while the
    ' answer waits in a dialog of its own.
    Private Sub Reply(f As Form)
        Try
            answer(f)
        Catch ex As Exception
            failure = ex
            f.Close()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

End Class
