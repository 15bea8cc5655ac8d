''' <summary>
''' A login dialog that fills the username and password boxes when it loads, then passes the entered
''' values, the form and lblTest to login.checkLogin when OK is clicked. It closes with
''' DialogResult.OK only when that check returns True. Cancel closes it with DialogResult.Cancel.
''' </summary>
Public Class LoginForm1
    ''' <summary>
    ''' Only a successful login closes the dialog with OK; otherwise the dialog stays open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If login.checkLogin(Me, Me.UsernameTextBox.Text, Me.PasswordTextBox.Text, lblTest) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' DialogResult is set before Close so that a caller using ShowDialog receives Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '==== If have previous settings ================
        login.fillLogin(UsernameTextBox, PasswordTextBox)
    End Sub

    Private Sub PasswordTextBox_GotFocus(sender As Object, e As EventArgs) Handles PasswordTextBox.GotFocus
        With PasswordTextBox
            ' The whole password is selected on focus, so typing replaces the filled-in text
            ' instead of adding to it.
            .SelectionStart = 0
            .SelectionLength = .TextLength
        End With
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Process.Start opens the address with the system's default handler. Both link labels go
        ' to the same address.
        System.Diagnostics.Process.Start("https://vendor.example")
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://vendor.example")
    End Sub
End Class
