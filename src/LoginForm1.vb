Public Class LoginForm1
    ''' <summary>
    ''' Fields from the service: 0 is the numeric user ID, 1 the name, 2 the user type, 3 the email.
    ''' Only a successful login closes the dialog with OK; any exception shows the connection
    ''' message and leaves the dialog open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Cursor = Cursors.WaitCursor
        lblTest.Text = LanguageStrings.getLangMessage("Please wait ...")
        ' Lets the wait text and cursor paint before the blocking service call.
        Application.DoEvents()
        Using myWebService As New PM5WebService.PM5userSoapClient
            Try
                Dim loginResult() As String
                loginResult = myWebService.getUserDetailsPro(Me.UsernameTextBox.Text, Me.PasswordTextBox.Text, My.Computer.Name)
                ' The username is saved before the result is checked, so it is kept even when the
                ' login is rejected.
                GlobalVar.CurrentUser.Saveusername(Me.UsernameTextBox.Text)

                ' An empty result and a non-numeric first field both count as a rejected login.
                If loginResult.Length = 0 Then
                    lblTest.Text = LanguageStrings.getLangWebMsg("Invalid Login!")
                ElseIf Not IsNumeric(loginResult(0)) Then
                    lblTest.Text = LanguageStrings.getLangWebMsg("Invalid Login!")
                Else
                    lblTest.Text = LanguageStrings.getLangMessage("Welcome, ") & loginResult(1).ToString
                    gUserID = CInt(loginResult(0))
                    gUserName = loginResult(1).ToString
                    gUserType = loginResult(2).ToString
                    ' An expired account is treated as Registered for this session.
                    If gUserType = "Expired" Then
                        gUserType = "Registered"
                    End If
                    gUserEmail = loginResult(3).ToString
                    gPassword = PasswordTextBox.Text
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                GlobalVar.showInfoMessage(LanguageStrings.getLangWebMsg("Cannot connect, please check your internet connection"), LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End Using

        ' Restores the cursor on the paths that keep the dialog open.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '==== If have previous settings ================
        UsernameTextBox.Text = GlobalVar.CurrentUser.Username
        ' With a known username, focus goes to the password, which is selected whole on focus so
        ' typing replaces it.
        PasswordTextBox.Text = gPassword
        If GlobalVar.CurrentUser.Username = "" Then
            UsernameTextBox.Select()
        Else
            PasswordTextBox.Select()
        End If

    End Sub

    Private Sub PasswordTextBox_GotFocus(sender As Object, e As EventArgs) Handles PasswordTextBox.GotFocus
        With PasswordTextBox
            .SelectionStart = 0
            .SelectionLength = .TextLength
        End With
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("https://vendor.example")
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://vendor.example")
    End Sub
End Class
