' Previews the current image of a supplied imagectl in that control's own viewer, and closes on
' Escape or a left click. Load points pgdv at pViewer.mypb, so the WithEvents handlers react to
' that viewer, and pViewer must be set before the form loads. Closing by any path clears the image
' through FormClosing.
Imports GdPicture14
Public Class Preview
    Public Imgcapture As GdPictureImaging = New GdPictureImaging

    Public pViewer As imagectl
    Private WithEvents pgdv As GdPicture14.GdViewer
    Public bScanner As Boolean = False

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub CloseImage()
        Try
            pViewer.clearImage()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pviewer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pgdv.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            e.Handled = True
        End If
    End Sub

    Private Sub Preview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseImage()
    End Sub

    Private Sub Preview_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            e.Handled = True

        End If
    End Sub

    Private Sub Preview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Assigning the WithEvents field attaches the KeyUp and MouseUp handlers below to this
        ' viewer.
        pgdv = pViewer.mypb
        pgdv.DisplayFromGdPictureImage(pViewer.ctl_CurrentImage)
    End Sub

    Private Sub pViewer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pgdv.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Close()
        End If
    End Sub
End Class
