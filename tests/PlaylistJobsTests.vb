' Master lists (libraries, authors) and instrument parts, driven through the program's forms; the dialogs they open are
' answered from a timer.
Imports System.Windows.Forms

<TestFixture>
Public Class PlaylistJobsTests
    Private answers As New Queue(Of String())
    Private WithEvents answerTimer As New Timer With {.Interval = 150}

    ' Answers the top dialog (one not in the list of open forms given at the start) with {text or Nothing, button}.
    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If top Is Nothing OrElse answers.Count = 0 Then Exit Sub
        Dim a() As String = answers.Dequeue()
        Dim ctls As List(Of Control) = allControls(top)
        If a(0) IsNot Nothing Then
            Dim box As Control = ctls.First(Function(c) TypeOf c Is TextBox)
            box.Text = a(0)
        End If
        CType(ctls.First(Function(c) TypeOf c Is Button AndAlso c.Visible AndAlso c.Text.Replace("&", "") = a(1)), Button).PerformClick()
    End Sub

    Private Shared Function allControls(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x)
            l.AddRange(allControls(x))
        Next
        Return l
    End Function

    Private Sub answer(txt As String, btn As String)
        answers.Enqueue({txt, btn})
        answerTimer.Start()
    End Sub

    Private Shared Function sql(s As String, ParamArray vals() As Object) As Object
        Return ManageAuthors.runSQL(s, vals)
    End Function

    ' A song with chords and lyrics, a title, a library and an author.
    Private Shared Function addSong(title As String, Optional author As String = "") As Integer
        Dim rtf As String
        Using rtb As New RichTextBox
            rtb.Text = "G      C" & vbLf & title & " words"
            rtf = rtb.Rtf
        End Using
        sql("INSERT INTO Songs(DefaultTitle, SongFile, LyricsFile, FirstLine, songGUID, SongKey, Author) VALUES(@p0, @p1, @p1, @p0, @p2, 'G', @p3)", title, rtf, Guid.NewGuid.ToString, author)
        Dim id As Integer = CInt(sql("SELECT max(SongID) FROM Songs"))
        sql("INSERT INTO SongTitles(SongID, Title) VALUES(@p0, @p1)", id, title)
        sql("INSERT INTO SongBook(SongID, SongNo, BookName) VALUES(@p0, '', 'PLTestLib')", id)
        If author <> "" Then
            sql("INSERT INTO Author(Surname, Forename) VALUES(@p0, 'A')", author)
            sql("INSERT INTO AuthorLink(AuthorID, SongID) SELECT AuthorID, @p1 FROM Author WHERE Surname = @p0", author, id)
        End If
        Return id
    End Function

    <TearDown>
    Public Sub StopAnswers()
        answerTimer.Stop()
        answers.Clear()
    End Sub

    <Test>
    Public Sub AnAuthorIsRenamedInItsSongsAndAUsedOneIsNotDeleted()
        Dim id As Integer = addSong("PL Author song", "Pltestauthor")
        Dim authID As Integer = CInt(sql("SELECT AuthorID FROM Author WHERE Surname = 'Pltestauthor'"))
        Using frm As New ManageAuthors
            frm.Show()
            frm.lbAuthors.SelectedValue = authID
            answer("Plrenamed", "OK")
            answer("Jo", "OK")
            frm.btnRename.PerformClick()
            Assert.AreEqual("Plrenamed", sql("SELECT Surname FROM Author WHERE AuthorID = @p0", authID))
            StringAssert.Contains("Plrenamed", sql("SELECT Author FROM Songs WHERE SongID = @p0", id).ToString)
            answer(Nothing, "OK")
            frm.btnDelete.PerformClick()
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM Author WHERE AuthorID = @p0", authID)))
        End Using
    End Sub

    <Test>
    Public Sub ALibraryIsAddedAndRenamedAndTheInUseOneIsKept()
        Using frm As New ManageLibraries
            frm.Show()
            answer("PL new lib", "OK")
            frm.btnAdd.PerformClick()
            Assert.AreEqual("PL new lib", frm.lbLibraries.Text)
            answer("PL renamed lib", "OK")
            frm.btnRename.PerformClick()
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM SongBook WHERE BookName = 'PL renamed lib'")))
            Assert.AreEqual(0, CInt(sql("SELECT count(*) FROM SongBook WHERE BookName = 'PL new lib'")))
        End Using
    End Sub

    <Test>
    Public Sub PartsAreAddedRenamedAndDeletedButNotTwice()
        Using frm As New NewPart
            frm.btnOK.Visible = False
            frm.Show()
            answer("PL Harp", "OK")
            frm.tsbAdd.PerformClick()
            answer("pl harp", "OK")
            answer(Nothing, "OK")
            frm.tsbAdd.PerformClick()
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM PartsTable WHERE PartName = 'PL Harp'")))
            answer("PL Lyre", "OK")
            frm.tsbrename.PerformClick()
            Assert.AreEqual("PL Lyre", frm.lbParts.Text)
            frm.tsbDelete.PerformClick()
            Assert.AreEqual(0, CInt(sql("SELECT count(*) FROM PartsTable WHERE PartName LIKE 'PL %'")))
        End Using
    End Sub
End Class
