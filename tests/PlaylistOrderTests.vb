' The saved playlist keeps its songs in list order (Playlist.PLSave), also after one is removed.
<TestFixture>
Public Class PlaylistOrderTests
    <Test>
    Public Sub SavedPlaylistKeepsTheSongsInListOrder()
        ' Opens a two-page PDF kept three folders above the test output folder. Each song below
        ' takes page 1 to 1 of it as its sheet music.
        Dim pdf As New imagectl(True)
        Assert.AreEqual(GdPicture14.GdPictureStatus.OK, pdf.openPDF(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "TwoPages.pdf")))
        Dim ids As New List(Of Integer)
        For Each title As String In {"Order One", "Order Two", "Order Three"}
            ' AddPDFSong returns an empty string on success. The new song's ID is then read back
            ' by its exact title, and Single fails if that title is stored more than once.
            Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, 1, title, New List(Of Author), New List(Of Topic)))
            ids.Add(CInt(Query("select SongID from SongTitles where Title = @t", title).Single()))
        Next
        pdf.closePDF()
        Dim pl As New Playlist With {.PLID = 77}
        ' The songs go in as third, first, second, so the saved positions cannot match the order
        ' of their IDs by chance.
        For Each id As Integer In {ids(2), ids(0), ids(1)}
            Dim s As New Song
            VistaDBConn.setThisSong(s, id)
            pl.SongList.Add(New PLSong With {.Details = s, .Title = s.CurrentTitle})
        Next
        pl.PLSave()
        Assert.AreEqual({ids(2), ids(0), ids(1)}, Query("select SongID from PlaylistDetails where PLID = @t order by posn", 77).Select(Function(o) CInt(o)).ToArray())
        ' The expected rows below show the first song in the list, ids(2), gone, with the other
        ' two still in their old order.
        pl.SongList.Remove(0)
        pl.PLSave()
        Assert.AreEqual({ids(0), ids(1)}, Query("select SongID from PlaylistDetails where PLID = @t order by posn", 77).Select(Function(o) CInt(o)).ToArray())
    End Sub

    Private Shared Function Query(sql As String, value As Object) As List(Of Object)
        Dim rows As New List(Of Object)
        Using con As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDB.Provider.VistaDBCommand = con.CreateCommand()
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@t", value)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    rows.Add(r(0))
                End While
            End Using
        End Using
        Return rows
    End Function
End Class
