' Wires four Box toolbar buttons and two web links to shared helpers: each toolbar click passes
' btnBoxCheck its own mode number, and each link opens a web page.
Partial Public Class PMboxIntegration
    Inherits Form

    Private Sub tsbBoxSync_Click(sender As Object, e As EventArgs) Handles tsbBoxSync.Click
        ' These four handlers differ only in the number passed; btnBoxCheck decides what each mode
        ' does.
        btnBoxCheck(2)
    End Sub

    Private Sub tsbBoxNewer_Click(sender As Object, e As EventArgs) Handles tsbBoxNewer.Click
        btnBoxCheck(3)
    End Sub

    Private Sub tsbBoxOlder_Click(sender As Object, e As EventArgs) Handles tsbBoxOlder.Click
        btnBoxCheck(4)
    End Sub

    Private Sub tsbBoxAll_Click(sender As Object, e As EventArgs) Handles tsbBoxAll.Click
        btnBoxCheck(5)
    End Sub

    Private Sub llSubscribe_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llSubscribe.LinkClicked
        goLink("https://songlibrary.example/Account-Types")
    End Sub

    Private Sub llStore_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llStore.LinkClicked
        Try
            ' Any failure to launch the page lands in the catch below.
            System.Diagnostics.Process.Start("https://songlibrary.example/store/songbooks")
        Catch ex As Exception
            ' The exception text follows a carriage return so the user sees the cause.
            ShowMessageBox(getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr & getLangMessage("Error: ") & ex.Message,
                           getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

End Class
