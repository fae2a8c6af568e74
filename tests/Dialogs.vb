' Drives the program's modal windows from the test's own thread: a step runs from a timer inside the
' message loop of the dialog it waits for, and every message box is closed with its text kept.
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly closer As New Timer With {.Interval = 20}
    Private failure As Exception

    Public Sub New()
        AddHandler closer.Tick, AddressOf CloseMessageBoxes
        closer.Start()
    End Sub

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    ''' <summary>Runs open, then step on the dialog of type T that open shows, then closes that dialog.</summary>
    Public Sub Drive(Of T As Form)(open As Action, [step] As Action(Of T))
        Dim waiter As New Timer With {.Interval = 20}
        AddHandler waiter.Tick,
            Sub()
                Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                If dialog Is Nothing OrElse Not dialog.Visible Then Return
                waiter.Stop()
                Try
                    [step](dialog)
                Catch ex As Exception
                    failure = ex
                Finally
                    If Not dialog.IsDisposed Then dialog.Close()
                End Try
            End Sub
        waiter.Start()
        open()
        waiter.Dispose()
        Dim failed As Exception = failure
        failure = Nothing
        If failed IsNot Nothing Then Throw New Exception("The step on " & GetType(T).Name & " failed.", failed)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
    End Sub
End Class
