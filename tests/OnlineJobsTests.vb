' Activation, the version check and vouchers against the maker's service stand-ins (all on this machine).
Imports System.Windows.Forms
<TestFixture>
Public Class OnlineJobsTests
    <TearDown>
    Public Sub Reset()
        Environment.SetEnvironmentVariable("JALRILIN_LATEST_VERSION", Nothing)
        JalriLin.My.MySettings.Default.Item("PingHost") = "songserver.example"
    End Sub

    ''' <summary>
    ''' Pressing Activate with every field empty must only ask for a key. The well-formed key, name
    ''' and email then reach the service and are refused, and the refusal shows both in the status
    ''' label and in a dialog whose text DialogAnswerer records in Seen. A UserRegistration built
    ''' afterwards must still report unregistered, so the refused key is not stored.
    ''' </summary>
    <Test>
    Public Sub ActivationRefusesAnEmptyKeyAndTheServiceRefusesAWellFormedOne()
        ' Set before the Activation form is created; Reset puts the setting back after the test.
        JalriLin.My.MySettings.Default.Item("PingHost") = "127.0.0.1"
        ' VB disposes the resources of one Using in reverse order, so the form is disposed before
        ' the answerer.
        Using answers As New DialogAnswerer, a As New Activation
            a.Show()
            a.btnActivate.PerformClick()
            Assert.AreEqual("Please enter your Product Key!", a.lblStatus.Text)
            a.tbKey.Text = "ABCD-EFGH-IJKL-MNOP" : a.tbName.Text = "Test Church" : a.tbEmail.Text = "office@example.org"
            a.btnActivate.PerformClick()
            Assert.AreEqual("Incorrect Product Key - please re-enter", a.lblStatus.Text)
            CollectionAssert.Contains(answers.Seen, "Activation not successful: Incorrect Product Key - please re-enter")
            Assert.IsFalse(New UserRegistration().IsRegistered)
        End Using
    End Sub

    ''' <summary>
    ''' checkforUpdate is not public, so it is found by reflection as a non-public instance method.
    ''' The name match is case-sensitive: if it did not match, GetMethod would return Nothing and
    ''' Invoke would throw. The form is never shown, and the caller must dispose it.
    ''' </summary>
    Private Shared Function CheckForUpdate() As MDIMain
        Dim f As New MDIMain
        GetType(MDIMain).GetMethod("checkforUpdate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Return f
    End Function

    <Test>
    Public Sub UpdateMenuShowsOnlyWhenTheVersionServiceNamesANewerVersion()
        Using f As MDIMain = CheckForUpdate()
            Assert.IsFalse(f.mnuUpdate.Available)
            Assert.IsFalse(f.mnuNew.Available)
        End Using
        Dim v As Version = GetType(MDIMain).Assembly.GetName().Version
        Environment.SetEnvironmentVariable("JALRILIN_LATEST_VERSION", v.Major & "." & v.Minor & "." & v.Build & "." & (v.Revision + 1))
        Using f As MDIMain = CheckForUpdate()
            Assert.IsTrue(f.mnuUpdate.Available)
            Assert.AreEqual(Environment.GetEnvironmentVariable("JALRILIN_LATEST_VERSION"), gNewVersion)
        End Using
        Environment.SetEnvironmentVariable("JALRILIN_LATEST_VERSION", "6.0.0.0")
        Using f As MDIMain = CheckForUpdate()
            Assert.IsFalse(f.mnuUpdate.Available)
            Assert.IsTrue(f.mnuNew.Available)
        End Using
    End Sub

    ''' <summary>
    ''' The voucher panel is opened by hand and an unknown code is submitted. The service's refusal
    ''' must come back as an error dialog, the voucher box must stay visible for another try, and
    ''' the submit label must not report success.
    ''' </summary>
    <Test>
    Public Sub AVoucherIsAnsweredNotValidAndNothingIsDownloaded()
        Using answers As New DialogAnswerer, v As New RedeemVoucher
            v.Show()
            v.pnlVoucher.Visible = True ' as a sign-in shows it
            v.txtVoucher.Text = "SONGBOOK-1234"
            v.btnSubmitVoucher.PerformClick()
            CollectionAssert.Contains(answers.Seen, "Error applying voucher: This voucher is not valid.")
            Assert.IsTrue(v.txtVoucher.Visible)
            StringAssert.DoesNotContain("Success", v.lblSubmit.Text)
        End Using
    End Sub

    <Test>
    Public Sub AFailedUpdateDownloadIsNotOfferedForInstall()
        ' The download setting and the shared gNewVersion global are saved first and restored in
        ' Finally, because later tests read both.
        Dim url As Object = JalriLin.My.MySettings.Default.Item("UpdateDownloadUrl")
        Dim version As String = gNewVersion
        ' A listener on port 0 makes the system pick a free port. Stopping it at once leaves a
        ' port with nothing listening, so a download from that URL fails to connect.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        Try
            JalriLin.My.MySettings.Default.Item("UpdateDownloadUrl") = "http://127.0.0.1:" & port & "/downloads/"
            gNewVersion = "9.9.9.9"
            Using u As New UpdateApp
                u.Show()
                Assert.IsTrue(u.btnStartDownload.Enabled)
                u.btnStartDownload.PerformClick()
                ' The button comes back enabled only once the failed download has ended, so the
                ' check waits for it instead of reading it at once. The caption must be back to
                ' Download, so nothing is offered for install.
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() u.btnStartDownload.Enabled))
                Assert.AreEqual("Download", u.btnStartDownload.Text)
            End Using
        Finally
            JalriLin.My.MySettings.Default.Item("UpdateDownloadUrl") = url
            gNewVersion = version
        End Try
    End Sub

    ''' <summary>
    ''' Ticking Don't ask again and closing the page must persist the choice, since a new
    ''' UserDetails then reads ShowReview as false. Finally sets it back to true and saves it for
    ''' the tests that follow.
    ''' </summary>
    <Test>
    Public Sub ReviewPageRemembersDontAskAgain()
        Try
            Using r As New submitreview
                r.Show()
                Assert.IsFalse(r.chkDontAsk.Checked)
                r.chkDontAsk.Checked = True
                r.Close()
            End Using
            Assert.IsFalse(New UserDetails().ShowReview)
        Finally
            CurrentUser.ShowReview = True
            CurrentUser.SaveShowReview()
        End Try
    End Sub
End Class
