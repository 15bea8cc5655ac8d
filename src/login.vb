''' <summary>
''' The sign-in panel that RedeemVoucher shows; LoginForm1 signs in through the same checkLogin.
''' </summary>
Public Class login
    Private pValid As Boolean

    ''' <summary>True after a successful click_OK.</summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return pValid
        End Get
    End Property

    Public Sub LoadSettings()
        fillLogin(UsernameTextBox, PasswordTextBox)
    End Sub

    Public Sub click_OK()
        pValid = checkLogin(Me, UsernameTextBox.Text, PasswordTextBox.Text, lblTest)
    End Sub

    Private Sub PasswordTextBox_GotFocus(sender As Object, e As EventArgs) Handles PasswordTextBox.GotFocus
        PasswordTextBox.SelectAll()
    End Sub

    ''' <summary>
    ''' Fills in the saved username and password. With a known username, focus goes to the
    ''' password.
    ''' </summary>
    Friend Shared Sub fillLogin(user As TextBox, password As TextBox)
        user.Text = GlobalVar.CurrentUser.Username
        password.Text = gPassword
        If GlobalVar.CurrentUser.Username = "" Then
            user.Select()
        Else
            password.Select()
        End If
    End Sub

    ''' <summary>
    ''' Signs in through the web service and, on success, sets gUserID, gUserName, gUserType,
    ''' gUserEmail and gPassword. Fields from the service: 0 is the numeric user ID, 1 the name, 2
    ''' the user type, 3 the email. A rejected login or any exception returns False, with the
    ''' reason in lblMsg or a message box.
    ''' </summary>
    Friend Shared Function checkLogin(owner As Control, user As String, password As String, lblMsg As Label) As Boolean
        owner.Cursor = Cursors.WaitCursor
        lblMsg.Text = LanguageStrings.getLangMessage("Please wait ...")
        ' Lets the wait text and cursor paint before the blocking service call.
        Application.DoEvents()
        Try
            Using myWebService As New PM5WebService.PM5userSoapClient
                Try
                    Dim loginResult() As String
                    loginResult = myWebService.getUserDetailsPro(user, password, My.Computer.Name)
                    ' The username is saved before the result is checked, so it is kept even when
                    ' the login is rejected.
                    GlobalVar.CurrentUser.Saveusername(user)

                    ' An empty result and a non-numeric first field both count as a rejected login.
                    If loginResult.Length = 0 OrElse Not IsNumeric(loginResult(0)) Then
                        lblMsg.Text = LanguageStrings.getLangWebMsg("Invalid Login!")
                        Return False
                    End If
                    lblMsg.Text = LanguageStrings.getLangMessage("Welcome, ") & loginResult(1).ToString
                    gUserID = CInt(loginResult(0))
                    gUserName = loginResult(1).ToString
                    gUserType = loginResult(2).ToString
                    ' An expired account is treated as Registered for this session.
                    If gUserType = "Expired" Then
                        gUserType = "Registered"
                    End If
                    gUserEmail = loginResult(3).ToString
                    gPassword = password
                    Return True
                Catch ex As Exception
                    GlobalVar.showInfoMessage(LanguageStrings.getLangWebMsg("Cannot connect, please check your internet connection"), LanguageStrings.getLangMessage("Error"), "OK", "")
                    Return False
                End Try
            End Using
        Finally
            owner.Cursor = Cursors.Default
        End Try
    End Function
End Class
