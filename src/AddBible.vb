''' <summary>
''' Picks a Bible book, chapter and verses. OK sets GlobalVar.curBible and adds it to the song's
''' references through the calling EditBibleRefs (myparentform).
''' </summary>
Public Class AddBible
    Public myparentform As EditBibleRefs

    Private Sub AddBible_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbBook.DisplayMember = "BookDesc"
        cbBook.ValueMember = "BookID"
        cbBook.DataSource = VistaDBConn.BibleDataSet.Tables(0)
    End Sub

    Private Sub cbBook_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBook.SelectedIndexChanged
        Dim row As DataRowView = TryCast(cbBook.SelectedItem, DataRowView)
        If row IsNot Nothing Then nudChapter.Maximum = Math.Max(1, CInt(row("numChapters")))
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim row As DataRowView = TryCast(cbBook.SelectedItem, DataRowView)
        If row Is Nothing Then Exit Sub
        curBible = New Bible With {.BookID = CInt(row("BookID")), .BookDesc = row("BookDesc").ToString, .NumChapters = CInt(row("numChapters")), .Chapter = CInt(nudChapter.Value), .Verses = Trim(txtVerses.Text)}
        ' As the song's stored references read back: "Psalm 23:1-4", or "Psalm 23" without verses.
        curBible.BibleString = curBible.BookDesc & " " & curBible.Chapter & If(curBible.Verses = "", "", ":" & curBible.Verses)
        myparentform.AddBiblerefToList()
        txtVerses.Text = ""
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
