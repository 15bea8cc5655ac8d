' Registers a new user from a form. isValid runs the field checks in a fixed order and stops at
' the first failure, shows its message and focuses the control that failed. The checks record that
' control and message in the fields ctl and strErrMessage, which ErrorMessage returns later.
' RegisterUser sends the entered fields to the PM5 web service while a wait window blocks this
' form and the main MDI window. On a successful reply it saves the username and keeps the password
' in gPassword.
Imports System.Text.RegularExpressions
Imports System.Deployment.Application
Public Class Register
    ''' <summary>
    ''' Set by ValidEntries to the control that failed, so isValid can focus it; it is reset to
    ''' tbUsername at the start of each check.
    ''' </summary>
    Dim ctl As Control
    Dim strErrMessage As String
    ''' <summary>
    ''' Returns False after warning the user; the message text is passed as both the body and the
    ''' title.
    ''' </summary>
    Public Function isValid() As Boolean
        If Not ValidEntries() Then
            showWarningMessagbox(strErrMessage, strErrMessage, "OK", "")
            ctl.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Holds the last validation message, which is empty when the last check passed.
    ''' </summary>
    Public Function ErrorMessage() As String
        Return strErrMessage
    End Function
    ''' <summary>
    ''' Returns the service reply as given, which is "Success" when registration worked, or "Failed"
    ''' when the call throws.
    ''' </summary>
    Public Function RegisterUser() As String
        Dim response As String = ""
        Cursor = Cursors.WaitCursor
        Dim fWait = New frmWait
        fWait.lblwait.Text = (LanguageStrings.getLangMessage("Please wait ..."))
        With fWait
            .FormBorderStyle = FormBorderStyle.FixedSingle
            ' Both windows are disabled while the call runs so no second registration can start;
            ' DoEvents below lets the wait window paint before the blocking call.
            Me.Enabled = False
            My.Forms.MDIMain.Enabled = False
            .TopMost = True
            .StartPosition = FormStartPosition.CenterScreen
            .Show()
        End With
        Application.DoEvents()
        Try
            Dim xsrv = New PM5WebService.PM5userSoapClient
            Using (xsrv)
                response = xsrv.PM5Register(tbUsername.Text, tbPassword1.Text, tbForename.Text, tbSurname.Text, tbemail1.Text, tbDisplayName.Text)
            End Using
            fWait.Close()
            Cursor = Cursors.Default
            Me.Enabled = True
            My.Forms.MDIMain.Enabled = True
            ' Any reply other than the exact string "Success" counts as failure and is shown to
            ' the user along with the reply text.
            If response <> "Success" Then
                showWarningMessagbox(LanguageStrings.getLangMessage("Registration has failed.") & vbCrLf &
                                      response, LanguageStrings.getLangMessage("Registration failure"), "OK", "")
            Else
                CurrentUser.Saveusername(tbUsername.Text)
                gPassword = tbPassword1.Text
            End If
        Catch ex As Exception
            fWait.Close()
            Cursor = Cursors.Default
            My.Forms.MDIMain.Enabled = True
            ShowMessageBox(LanguageStrings.getLangMessage("Registration has failed with an error:") & vbCrLf &
                           ex.Message & vbCrLf &
                           LanguageStrings.getLangMessage("Please make sure you use a valid email address or") & vbCrLf &
                           LanguageStrings.getLangWebMsg("check your internet connection and try again later."), LanguageStrings.getLangMessage("Registration failure"), "OK", "")
            response = "Failed"
        End Try
        ' Re-enables this form on both paths, including after an exception, where the Catch block
        ' only re-enables the main window.
        Enabled = True
        Return response
    End Function

    ''' <summary>
    ''' The checks run in order: username, password, password length, confirmation, display name,
    ''' forename, surname, email format, terms, email confirmation. The first failure wins.
    ''' </summary>
    Private Function ValidEntries() As Boolean
        Dim ok = True
        ctl = tbUsername
        strErrMessage = ""
        If tbUsername.Text = "" Then
            ctl = tbUsername
            strErrMessage = "Please enter username"
            Return False
        End If
        If tbPassword1.Text = "" Then
            ctl = tbPassword1
            strErrMessage = "Please enter password"
            Return False
        End If
        ' For example, "secret" has 6 characters and fails here, while "secret1" passes.
        If tbPassword1.TextLength < 7 Then
            ctl = tbPassword1
            strErrMessage = "Password must be at least 7 characters"
            Return False
        End If
        ' The boxes are compared exactly as typed, so "secret1 " does not match "secret1". The
        ' first box is what gets sent.
        If tbPassword1.Text <> tbPassword2.Text Then
            ctl = tbPassword2
            strErrMessage = "Passwords do not match!"
            Return False
        End If
        If tbDisplayName.Text = "" Then
            ctl = tbDisplayName
            strErrMessage = "Please enter a display name"
            Return False
        End If
        If tbForename.Text = "" Then
            ctl = tbForename
            strErrMessage = "Please enter your first name"
            Return False
        End If
        If tbSurname.Text = "" Then
            ctl = tbSurname
            strErrMessage = "Please enter your surname"
            Return False
        End If
        If Not ValidEmail(tbemail1.Text) Then
            ctl = tbemail1
            strErrMessage = LanguageStrings.getLangMessage("Invalid email address!")
            Return False
        End If
        If Not chkAgree.Checked Then
            ctl = chkAgree
            strErrMessage = "You must agree to the terms first"
            Return False
        End If
        If ok Then
            ' Unlike the passwords, the emails are compared after trimming. The format check above
            ' already tests the untrimmed first box, so a trailing space there fails before this
            ' point.
            If Trim(tbemail1.Text) <> Trim(tbemail2.Text) Then
                ctl = tbemail2
                strErrMessage = LanguageStrings.getLangMessage("Email addresses do not match!")
                Return False
            End If
        End If
        Return ok
    End Function

    Private Function ValidEmail(ByVal sCheckEmailAddress As String) As Boolean
        Try
            Return Regex.IsMatch(sCheckEmailAddress, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the terms page in the default browser, and any failure to start it shows a connection
    ''' message instead.
    ''' </summary>
    Private Sub llTerms_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTerms.LinkClicked
        Try
            Process.Start("https://vendor.example/terms")
        Catch ex As Exception
            ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot load page, please check your internet connection"), LanguageStrings.getLangWebMsg("Unable to connect"), "OK", "")
        End Try
    End Sub
End Class
