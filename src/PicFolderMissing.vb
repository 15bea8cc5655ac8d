''' <summary>
''' Dialog whose buttons set DialogResult and close it; Button1 first points picFolder at the
''' defpicFolder directory, creating it if absent, and then closes with Cancel.
''' </summary>
Public Class PicFolderMissing

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not My.Computer.FileSystem.DirectoryExists(defpicFolder) Then
            My.Computer.FileSystem.CreateDirectory(defpicFolder)
        End If
        picFolder = defpicFolder
        CurrentUser.setPicFolder()
        ' This gives the same result as Cancel_Button, so a caller tells them apart through the
        ' changed picFolder, not the DialogResult.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
