''' <summary>
''' Dialog whose OK button and link both open the store web address with Process.Start. If the
''' address cannot be started, it shows a localized error that includes the exception text. Cancel
''' closes the dialog with a Cancel result.
''' </summary>
Public Class pmStore

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        gotostore()
    End Sub
    Private Sub gotostore()
        Try
            Process.Start("http://www.store.example")
        Catch ex As Exception
            ' Only the fixed text is translated; the exception message is appended after a
            ' carriage return.
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & ControlChars.Cr & LanguageStrings.getLangMessage("Error: ") & ex.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub llStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llStore.Click
        gotostore()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gotostore()
    End Sub

End Class
