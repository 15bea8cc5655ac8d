Imports System.Text.RegularExpressions

''' <summary>
''' Product-key activation, shown at start while the copy is not registered. Only a successful
''' activation by the activation service stores the token that UserRegistration reads; then the
''' main window opens and its Load closes this form.
''' </summary>
Public Class Activation

    Private Sub Activation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Activate " & My.Application.Info.Title
        tbName.Text = CurrentUser.Organisation
        If colCountries IsNot Nothing Then
            For Each strCountry As String In colCountries
                cbCountry.Items.Add(strCountry)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first one that fails, writing its message to
    ''' lblStatus; the service is called only when the key, name, email and connection all pass.
    ''' </summary>
    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Dim strReply As String
        If Trim(tbKey.Text) = "" Then
            lblStatus.Text = getLangMessage("Please enter your Product Key!")
        ElseIf Trim(tbName.Text) = "" Then
            lblStatus.Text = getLangMessage("Please enter your full name or organisation!")
        ElseIf Not Regex.IsMatch(Trim(tbEmail.Text), "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
            lblStatus.Text = getLangMessage("Invalid email address!")
        ElseIf Not IsConnected() Then
            lblStatus.Text = getLangWebMsg("You must be connected to the internet to activate VeldaRa Professional!")
        Else
            ' The organisation is saved before the service call, so it is kept even when the
            ' activation then fails.
            CurrentUser.Organisation = Trim(tbName.Text)
            CurrentUser.saveOrg()
            Me.Cursor = Cursors.WaitCursor
            Try
                Using regsoapser As New PMActivationServiceReference.PMActivationServiceSoapClient
                    strReply = regsoapser.activateProduct(Trim(tbKey.Text), Trim(tbName.Text), Trim(tbEmail.Text), cbCountry.Text, Environment.MachineName)
                End Using
            Catch ex As Exception
                ' A failed call leaves the exception's message in strReply; it matches none of the
                ' known replies, so it falls to the Case Else message.
                strReply = ex.Message
            End Try
            Me.Cursor = Cursors.Default
            ' The service answers "OK|token" for an activated key, "INVALID" for a wrong key and
            ' "LIMIT" for a key used too often.
            Select Case True
                Case strReply.StartsWith("OK|")
                    ' Substring(3) drops the "OK|" prefix, so only the token is stored; the new
                    ' UserRegistration is created after saving it.
                    UserRegistration.SaveToken(strReply.Substring(3))
                    UserReg = New UserRegistration
                    ShowMessageBox(getLangMessage("VeldaRa Professional has been successfully registered and activated. Please keep a note of your Product Key"), getLangMessage("Successful activation"))
                    MDIMain.Show()
                    ' Leaving here skips the "not successful" box below, which every other reply
                    ' reaches.
                    Exit Sub
                Case strReply = "INVALID"
                    lblStatus.Text = getLangMessage("Incorrect Product Key - please re-enter")
                Case strReply = "LIMIT"
                    lblStatus.Text = getLangMessage("This Product Key has been used more times than is permitted by the Licence terms and conditions – contact support@songware.example or phone (+44) 1632 960123 with your Product Key and personal details for further information.")
                Case Else
                    lblStatus.Text = getLangMessage("There has been a problem activating your Product Key. Please try again later.")
            End Select
            ' The same text already set in lblStatus is also shown in a message box.
            showInfoMessage(lblStatus.Text, getLangMessage("Activation not successful"))
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
