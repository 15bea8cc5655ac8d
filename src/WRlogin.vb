Imports System.Net.Http
Imports Newtonsoft.Json
''' <summary>
''' Logs in to the chord-chart service with WRclasses.UserLogin. On success the user name is kept
''' in the user's settings and WRSongs opens with the returned user (its constructor closes this).
''' </summary>
Public Class WRlogin
    ''' <summary>
    ''' Read from the application settings when the form is created.
    ''' </summary>
    Dim urlToPost As String = My.Settings.ChartApiUrl

    Private Sub WRlogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbUsername.Text = CurrentUser.WRusername
        ' Only the stored user name is prefilled; the password always starts empty.
        tbPassword.Text = ""
        lblMessage.Text = ""
    End Sub

    Private Async Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        ' The user name is trimmed, while the password is sent exactly as typed.
        Dim login As New UserLogin(Trim(tbUsername.Text), tbPassword.Text)
        Dim result As JsonUser = Nothing
        ' The button and cursor are restored at the end whether the login succeeds, is refused or
        ' throws, so a second click cannot start a parallel post.
        btnLogin.Enabled = False
        lblMessage.Text = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim values As New List(Of KeyValuePair(Of String, String)) From {
                New KeyValuePair(Of String, String)("app", login.app),
                New KeyValuePair(Of String, String)("resource", login.resource),
                New KeyValuePair(Of String, String)("username", login.username),
                New KeyValuePair(Of String, String)("password", login.password)
            }
            Using client As New HttpClient
                ' The body is parsed as JSON whatever the HTTP status, so a reply that is not JSON
                ' ends in the Catch and its message is shown.
                Dim response As HttpResponseMessage = Await client.PostAsync(urlToPost, New FormUrlEncodedContent(values))
                result = JsonConvert.DeserializeObject(Of JsonUser)(Await response.Content.ReadAsStringAsync())
            End Using
            ' Success needs a parsed reply, a success field of "1" and a user object.
            If result IsNot Nothing AndAlso result.success = "1" AndAlso result.user IsNot Nothing Then
                CurrentUser.WRusername = login.username
                CurrentUser.setWRusername()
                ' WRSongs is shown with this form's owner, not this form, as its owner.
                Dim frm As New WRSongs(result.user)
                frm.Show(Me.Owner)
            Else
                lblMessage.Text = getLangWebMsg("Invalid login!")
            End If
        Catch ex As Exception
            ' Network and parsing errors go to the label rather than a dialog.
            lblMessage.Text = ex.Message
        End Try
        Me.Cursor = Cursors.Default
        btnLogin.Enabled = True
    End Sub
End Class
