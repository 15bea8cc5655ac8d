' Answers the modal dialogs a form under test opens (the tests have no user): from a timer it notes each
' dialog's title and text and closes it with Yes/OK, unless the test's own answer handles it.
Imports System.Windows.Forms
Friend Class DialogAnswerer
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly timer As New Timer With {.Interval = 150}
    Private ReadOnly answer As Func(Of Form, Boolean)

    Public Sub New(Optional answer As Func(Of Form, Boolean) = Nothing)
        Me.answer = answer
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private busy As Boolean

    Private Sub Tick(sender As Object, e As EventArgs)
        If busy Then Return
        busy = True
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList()
            Dim text As String = String.Join(" ", {"lblmessage", "tbMessage", "rtbReport"}.SelectMany(Function(n) f.Controls.Find(n, True)).Select(Function(c) c.Text))
            If text = "" Then text = String.Join(" ", f.Controls.OfType(Of Label).Select(Function(c) c.Text))
            Seen.Add(f.Text & ": " & text)
            If answer Is Nothing OrElse Not answer(f) Then
                f.DialogResult = If(f.GetType().Name = "MessageBoxForm", DialogResult.Yes, DialogResult.OK)
                f.Close()
            End If
        Next
        busy = False
    End Sub

    ''' <summary>Pumps messages until the condition holds; False after the time is up.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
