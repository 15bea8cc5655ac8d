''' <summary>
''' A blank black or white screen (the caller sets BackColor). A click or a key closes it.
''' </summary>
Public Class frmCanvas

    Private Sub frmCanvas_Click(sender As Object, e As EventArgs) Handles Me.Click, Me.KeyDown
        Me.Close()
    End Sub
End Class
