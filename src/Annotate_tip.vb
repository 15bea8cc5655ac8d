''' <summary>
''' The tip shown before annotating. Once the user ticks "Don't show this again" it returns OK at
''' once.
''' </summary>
Public Class Annotate_tip

    Private Sub Annotate_tip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not CurrentUser.showPDFtip Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If chkDontShow.Checked Then
            CurrentUser.showPDFtip = False
            CurrentUser.saveShowPDFtip()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
