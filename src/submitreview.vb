''' <summary>
''' A dialog asking for a review: its box is loaded as the inverse of ShowReview, the review button
''' opens the review page and closes the dialog, and closing by any route stores the box's state
''' back.
''' </summary>
Public Class submitreview

    Private Sub submitreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        chkDontAsk.Checked = Not CurrentUser.ShowReview
    End Sub

    Private Sub btnReview_Click(sender As Object, e As EventArgs) Handles btnReview.Click
        Try
            Diagnostics.Process.Start("https://lyricsuite.example/review")
        Catch ex As Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet."), LanguageStrings.getLangWebMsg("Cannot open web page"))
        End Try
        Me.Close()
    End Sub

    Private Sub submitreview_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        CurrentUser.ShowReview = Not chkDontAsk.Checked
        CurrentUser.SaveShowReview()
    End Sub
End Class
