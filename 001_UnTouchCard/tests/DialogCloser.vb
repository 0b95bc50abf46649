''' <summary>
''' Closes every message box the code under test shows on this thread and keeps its text, so
''' tests run under Xvfb without waiting for a click. Mono's message box is a Form that keeps
''' its text in the private field msgbox_text.
''' </summary>
Public Class DialogCloser
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private WithEvents _timer As New Timer With {.Interval = 50}

    Public Sub New()
        _timer.Start()
    End Sub

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            Messages.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
