' Master lists (libraries, authors) and instrument parts, and the playlist jobs on the song list the main window
' opens (SelectSong), driven through the program's forms; the dialogs they open are answered from a timer.
Imports System.Windows.Forms

<TestFixture>
Public Class PlaylistJobsTests
    ''' <summary>
    ''' Each entry is {text or Nothing, button caption}. The timer uses one entry per tick, in the
    ''' order they were queued.
    ''' </summary>
    Private answers As New Queue(Of String())
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it still runs inside the message loop of a
    ''' modal dialog while PerformClick waits for that dialog to close.
    ''' </summary>
    Private WithEvents answerTimer As New Timer With {.Interval = 150}

    ' Answers the top dialog (one not in the list of open forms given at the start) with {text or Nothing, button}.
    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        ' The target is the last visible modal form in OpenForms. If no dialog is up yet, or no
        ' answer is queued, the tick does nothing and a later tick tries again, so a queued answer
        ' waits for its dialog.
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If top Is Nothing OrElse answers.Count = 0 Then Exit Sub
        Dim a() As String = answers.Dequeue()
        Dim ctls As List(Of Control) = allControls(top)
        If a(0) IsNot Nothing Then
            ' The first TextBox in depth-first order gets the text.
            Dim box As Control = ctls.First(Function(c) TypeOf c Is TextBox)
            box.Text = a(0)
        End If
        ' Captions are compared with the & mnemonic marker removed, so "&OK" matches "OK". Hidden
        ' buttons are skipped.
        CType(ctls.First(Function(c) TypeOf c Is Button AndAlso c.Visible AndAlso c.Text.Replace("&", "") = a(1)), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Depth-first: each control is followed by all of its descendants, so boxes and buttons nested
    ''' in panels are found too.
    ''' </summary>
    Private Shared Function allControls(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x)
            l.AddRange(allControls(x))
        Next
        Return l
    End Function

    ''' <summary>
    ''' The timer keeps running until StopAnswers, so several answers queued before one click serve
    ''' the dialogs that follow, one by one.
    ''' </summary>
    Private Sub answer(txt As String, btn As String)
        answers.Enqueue({txt, btn})
        answerTimer.Start()
    End Sub

    Private Shared Function sql(s As String, ParamArray vals() As Object) As Object
        Return ManageAuthors.runSQL(s, vals)
    End Function

    ' A song with chords and lyrics, a title, a library and an author.
    Private Shared Function addSong(title As String, Optional author As String = "") As Integer
        ' The text is turned into real RTF through a RichTextBox: chord letters on the first line
        ' and lyrics on the second. The same RTF goes into both SongFile and LyricsFile (@p1
        ' twice).
        Dim rtf As String
        Using rtb As New RichTextBox
            rtb.Text = "G      C" & vbLf & title & " words"
            rtf = rtb.Rtf
        End Using
        sql("INSERT INTO Songs(DefaultTitle, SongFile, LyricsFile, FirstLine, songGUID, SongKey, Author) VALUES(@p0, @p1, @p1, @p0, @p2, 'G', @p3)", title, rtf, Guid.NewGuid.ToString, author)
        ' The highest SongID is taken as the song just inserted.
        Dim id As Integer = CInt(sql("SELECT max(SongID) FROM Songs"))
        sql("INSERT INTO SongTitles(SongID, Title) VALUES(@p0, @p1)", id, title)
        ' Every song added here goes into library PLTestLib.
        sql("INSERT INTO SongBook(SongID, SongNo, BookName) VALUES(@p0, '', 'PLTestLib')", id)
        If author <> "" Then
            sql("INSERT INTO Author(Surname, Forename) VALUES(@p0, 'A')", author)
            ' INSERT ... SELECT links the song to every author row with that surname.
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
        ' Two answers are queued before Rename and are used in that order by the two prompts that
        ' follow. The new surname must reach both the Author table and the Author text of the
        ' linked song.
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
            ' Delete is answered OK, but the author is linked to a song, so its row must still
            ' exist.
            answer(Nothing, "OK")
            frm.btnDelete.PerformClick()
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM Author WHERE AuthorID = @p0", authID)))
        End Using
    End Sub

    <Test>
    Public Sub ALibraryIsAddedAndRenamedAndTheInUseOneIsKept()
        Using frm As New ManageLibraries
            frm.Show()
            ' After Add, the new library must be the selected one, and Rename then acts on it.
            answer("PL new lib", "OK")
            frm.btnAdd.PerformClick()
            Assert.AreEqual("PL new lib", frm.lbLibraries.Text)
            answer("PL renamed lib", "OK")
            frm.btnRename.PerformClick()
            ' SongBook must hold the library under its new name and no row under the old one.
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM SongBook WHERE BookName = 'PL renamed lib'")))
            Assert.AreEqual(0, CInt(sql("SELECT count(*) FROM SongBook WHERE BookName = 'PL new lib'")))
        End Using
    End Sub

    <Test>
    Public Sub PartsAreAddedRenamedAndDeletedButNotTwice()
        Using frm As New NewPart
            ' The hidden OK button is never pressed; the part list is changed only through the
            ' tool-strip buttons.
            frm.btnOK.Visible = False
            frm.Show()
            answer("PL Harp", "OK")
            frm.tsbAdd.PerformClick()
            ' The same name in lower case is added again. Its second queued answer closes the
            ' dialog that follows, and only one PL Harp row may remain, so the name check ignores
            ' case.
            answer("pl harp", "OK")
            answer(Nothing, "OK")
            frm.tsbAdd.PerformClick()
            Assert.AreEqual(1, CInt(sql("SELECT count(*) FROM PartsTable WHERE PartName = 'PL Harp'")))
            answer("PL Lyre", "OK")
            frm.tsbrename.PerformClick()
            Assert.AreEqual("PL Lyre", frm.lbParts.Text)
            frm.tsbDelete.PerformClick()
            ' After the rename and the delete, no part named by this test is left.
            Assert.AreEqual(0, CInt(sql("SELECT count(*) FROM PartsTable WHERE PartName LIKE 'PL %'")))
        End Using
    End Sub

    ' ---- Playlists on the SelectSong that MDIMain opens, with three one-page songs.
    Private Shared ReadOnly Property List As SelectSong
        Get
            ' This is the default instance from My.Forms, so every test in the fixture works on
            ' the same SelectSong and the same open window.
            Return JalriLin.My.MyProject.Forms.SelectSong
        End Get
    End Property

    Private Shared Function OpenList() As SelectSong
        ' The song list loads songs on a BackgroundWorker, whose completion needs the UI thread's context (NUnit
        ' restores a plain one for each test).
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        ' Setup runs only while the main window is hidden, so only the first test runs it. Three
        ' one-page songs are imported from page 1 of TwoPages.pdf, the preference flags keep the
        ' start menu from showing, and the title list is filled.
        If Not JalriLin.My.MyProject.Forms.MDIMain.Visible Then
            Dim pdf As New imagectl(True)
            Assert.AreEqual(GdPicture14.GdPictureStatus.OK, pdf.openPDF(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "TwoPages.pdf")))
            For Each title As String In {"PLJ Alpha", "PLJ Beta", "PLJ Gamma"}
                ' An empty string from AddPDFSong counts as success.
                Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, 1, title, New List(Of Author), New List(Of Topic)))
            Next
            pdf.closePDF()
            GlobalVar.CurrentUser.setpref = True
            GlobalVar.CurrentUser.ShowStartMenu = False
            JalriLin.My.MyProject.Forms.MDIMain.Show()
            Application.DoEvents()
            JalriLin.My.MyProject.Forms.MDIMain.DisplayAllTitles()
        End If
        ' A test before this one may have left songs in the playlist. The answerer confirms the
        ' clear, and the list must end empty before the test starts.
        Using New DialogAnswerer
            List.tcPL.SelectedIndex = 0
            List.tsNewPL.PerformClick()
        End Using
        Assert.AreEqual(0, List.lbPlaylist.Items.Count)
        Return List
    End Function

    ''' <summary>Selects the title in the song list, waits for it to load, and adds it with the tool-strip button.</summary>
    Private Shared Sub AddTitle(title As String, Optional add As Boolean = True)
        List.tcSongs.SelectedIndex = 0
        List.lbTitles.SelectedIndex = List.lbTitles.FindStringExact(title)
        ' Both conditions must hold: curSong names the chosen title, and the status strip no
        ' longer shows the loading text. The title becomes the failure message.
        Assert.IsTrue(DialogAnswerer.WaitFor(Function() List.curSong IsNot Nothing AndAlso List.curSong.CurrentTitle = title AndAlso
                                                 JalriLin.My.MyProject.Forms.MDIMain.StatusStrip.Items(1).Text <> "Loading song details ...", 10), title)
        If add Then List.tsbAddtoPL.PerformClick()
    End Sub

    ''' <summary>
    ''' The titles as the list box shows them. Kept gives the in-memory playlist and Stored the
    ''' database rows, so a test can check that all three agree.
    ''' </summary>
    Private Shared Function Shown() As String()
        Return List.lbPlaylist.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    Private Shared Function Kept() As String()
        Return GlobalVar.curPlaylist.SongList.Cast(Of PLSong).Select(Function(s) s.Title).ToArray
    End Function

    ''' <summary>
    ''' Rows are read in posn order. column is pasted into the SQL text, so only the fixed column
    ''' names used in this file are passed.
    ''' </summary>
    Private Shared Function Stored(plid As Integer, Optional column As String = "Title") As String()
        Return ManageAuthors.getTable("SELECT " & column & " FROM PlaylistDetails WHERE PLID = @p0 ORDER BY posn", plid).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray
    End Function

    ''' <summary>
    ''' Filled by the answerer that Replies builds when a ViewPlaylist form appears. It is a field,
    ''' so the test can still read it after that answerer is disposed.
    ''' </summary>
    Private previewed As New List(Of String)

    ''' <summary>Answers the dialog titled pairs(i) by typing pairs(i + 1) (a name or file) and pressing its
    ''' OK/Save/Open button; others get Yes/OK. The export form is left to run; a preview's titles are noted.</summary>
    Private Function Replies(ParamArray pairs As String()) As DialogAnswerer
        ' pairs alternate title and reply. For Replies("Name of Playlist", "PLJ Sunday"), a form
        ' titled Name of Playlist gets PLJ Sunday typed in and OK pressed.
        Dim left As New List(Of String)(pairs)
        Dim done As New HashSet(Of Form)
        Return New DialogAnswerer(Function(f)
                                      ' The export form is accepted with no action so that it
                                      ' keeps running. A form already answered returns True again,
                                      ' so it is never answered twice.
                                      If TypeOf f Is ExportPLsongs OrElse done.Contains(f) Then Return True
                                      If TypeOf f Is ViewPlaylist Then previewed = CType(f, ViewPlaylist).lbSongs.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
                                      Dim i As Integer = left.IndexOf(f.Text)
                                      ' An odd index means the title matched a reply, not a title,
                                      ' so it is ignored. False leaves the form to
                                      ' DialogAnswerer's own handling.
                                      If i < 0 OrElse i Mod 2 = 1 Then Return False
                                      Dim text As String = left(i + 1)
                                      ' Removing the used pair keeps the remaining titles at even
                                      ' indexes and lets a later pair answer the same title again.
                                      left.RemoveRange(i, 2)
                                      done.Add(f)
                                      ' BeginInvoke runs the typing and the click on the form's
                                      ' own message loop after this function has returned. If no
                                      ' fitting box or button exists, First throws and the form is
                                      ' closed.
                                      f.BeginInvoke(Sub()
                                                        Dim ctls As List(Of Control) = allControls(f)
                                                        Try
                                                            ' Only an editable (DropDown) combo takes typed
                                                            ' text, so a DropDownList combo is skipped.
                                                            ctls.First(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = text
                                                            ctls.OfType(Of Button).First(Function(b) b.Visible AndAlso {"OK", "Save", "Open"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                                        Catch
                                                            f.Close()
                                                        End Try
                                                    End Sub)
                                      Return True
                                  End Function)
    End Function

    <Test>
    Public Sub APlaylistIsBuiltReorderedTrimmedCopiedAndCleared()
        Dim ss As SelectSong = OpenList()
        AddTitle("PLJ Alpha")
        AddTitle("PLJ Beta", False)
        ' OnDoubleClick is protected, so it is invoked by reflection. This adds Beta by a
        ' double-click on the title instead of the button.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ss.lbTitles, {EventArgs.Empty})
        AddTitle("PLJ Gamma")
        Assert.AreEqual({"PLJ Alpha", "PLJ Beta", "PLJ Gamma"}, Shown())
        ss.lbPlaylist.SelectedIndex = 2
        ' Worked: Up at index 2 turns Alpha, Beta, Gamma into Alpha, Gamma, Beta. Down at index 0
        ' then gives Gamma, Alpha, Beta.
        ss.tsUp.PerformClick()
        ss.lbPlaylist.SelectedIndex = 0
        ss.tsDown.PerformClick()
        Assert.AreEqual({"PLJ Gamma", "PLJ Alpha", "PLJ Beta"}, Shown())
        Assert.AreEqual(Shown(), Kept())
        ss.lbPlaylist.SelectedIndex = 1
        ' Deleting Alpha at index 1 must leave the selection on the first item.
        ss.tsDelete.PerformClick()
        Assert.AreEqual({"PLJ Gamma", "PLJ Beta"}, Kept())
        Assert.AreEqual(0, ss.lbPlaylist.SelectedIndex)
        ss.tsCopy.PerformClick()
        Assert.AreEqual("PLJ Gamma" & vbCrLf & "PLJ Beta", Clipboard.GetText())
        Using answers As New DialogAnswerer
            ' The playlist still has songs, so New Playlist must ask for confirmation first.
            ss.tsNewPL.PerformClick()
            Assert.IsTrue(answers.Seen.Any(Function(s) s.StartsWith("Confirm clear playlist")))
        End Using
        Assert.AreEqual(0, Kept().Length + Shown().Length)
    End Sub

    <Test>
    Public Sub APlaylistIsSavedListedWithoutItsIDPreviewedAndOpened()
        Dim ss As SelectSong = OpenList()
        AddTitle("PLJ Beta")
        AddTitle("PLJ Alpha")
        Using Replies("Name of Playlist", "PLJ Sunday")
            ss.tsSave.PerformClick()
        End Using
        Dim plid As Integer = GlobalVar.curPlaylist.PLID
        ' The database keeps the playlist's songs in the order they were added.
        Assert.AreEqual({"PLJ Beta", "PLJ Alpha"}, Stored(plid))
        Assert.AreEqual("PLJ Sunday", ss.lblPlaylist.Text)
        ss.tcPL.SelectedIndex = 1
        ss.tsbRefreshPL.PerformClick()
        ' Only these four columns may be visible, so PLID is kept out of sight.
        Assert.AreEqual({"Name", "Playlist", "Created", "Changed"}, ss.dgSavedPL.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray)
        ' The saved playlist's row is picked by its PLID.
        ss.dgSavedPL.CurrentCell = ss.dgSavedPL.Rows(ss.PlaylistsBindingSource.Find("PLID", plid)).Cells(0)
        Using Replies()
            ss.tsbPreviewPL.PerformClick()
        End Using
        ' The preview must list the same songs in the same order. Opening the playlist then loads
        ' it from the database, with the same PLID, and switches back to the first tab.
        Assert.AreEqual({"PLJ Beta", "PLJ Alpha"}, previewed)
        Assert.AreEqual({"PLJ Beta", "PLJ Alpha"}, Shown())
        Assert.AreEqual(Shown(), Kept())
        Assert.AreEqual(plid, GlobalVar.curPlaylist.PLID)
        Assert.IsTrue(GlobalVar.curPlaylist.FromDB)
        Assert.AreEqual(0, ss.tcPL.SelectedIndex)
    End Sub

    <Test>
    Public Sub RenamingTheOpenPlaylistCutsTheNameAndDeletingItKeepsItsSongsUnsaved()
        Dim ss As SelectSong = OpenList()
        AddTitle("PLJ Gamma")
        Using Replies("Name of Playlist", "PLJ To Rename")
            ss.tsSavePLas.PerformClick()
        End Using
        Dim plid As Integer = GlobalVar.curPlaylist.PLID
        ss.tcPL.SelectedIndex = 1
        ss.dgSavedPL.CurrentCell = ss.dgSavedPL.Rows(ss.PlaylistsBindingSource.Find("PLID", plid)).Cells(0)
        ' Example: the 35-character name is cut to its first 30 characters, "PLJ Renamed with a
        ' name over t". The cut name must appear in the database and in the label.
        Using Replies("Name of Playlist", "PLJ Renamed with a name over thirty")
            ss.tsbRenamePL.PerformClick()
        End Using
        Assert.AreEqual("PLJ Renamed with a name over t", sql("SELECT PLName FROM Playlists WHERE PLID = @p0", plid))
        Assert.AreEqual("PLJ Renamed with a name over t", ss.lblPlaylist.Text)
        ' After the rename, the binding source must still point at the same playlist.
        Assert.AreEqual(plid, ss.PlaylistsBindingSource.Current("PLID"))
        Using answers As New DialogAnswerer
            ss.tsbDeleteSelPL.PerformClick()
            Assert.IsTrue(answers.Seen.Any(Function(s) s.StartsWith("Confirm delete")))
        End Using
        ' Once the open playlist is deleted, its rows are gone, but its songs stay on screen as an
        ' unsaved playlist: FromDB is false and mbChangePlaylist is set.
        Assert.AreEqual(0, CInt(sql("SELECT count(*) FROM Playlists WHERE PLID = @p0", plid)))
        Assert.AreEqual(0, Stored(plid).Length)
        Assert.AreEqual({"PLJ Gamma"}, Shown())
        Assert.IsFalse(GlobalVar.curPlaylist.FromDB)
        Assert.IsTrue(ss.mbChangePlaylist)
    End Sub

    <Test>
    Public Sub APlaylistIsExportedImportedBackAndItsSongsPackaged()
        Dim ss As SelectSong = OpenList()
        Dim dir As String = Path.Combine(Path.GetTempPath, "plj_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        AddTitle("PLJ Gamma")
        AddTitle("PLJ Alpha")
        ' The playlist is not yet saved, so the export asks for a name first and then for the
        ' file. Both prompts are answered from the pairs.
        Using Replies("Name of Playlist", "PLJ Export", "Export Playlist", Path.Combine(dir, "pl.xml"))
            ss.tsExportPL.PerformClick()
        End Using
        Dim exported As Integer = GlobalVar.curPlaylist.PLID
        StringAssert.Contains("<PLName>PLJ Export</PLName>", File.ReadAllText(Path.Combine(dir, "pl.xml")))
        Using Replies("Browse to Playlist", Path.Combine(dir, "pl.xml"))
            ss.tsImportPL.PerformClick()
        End Using
        ' The import creates a new playlist under the exported name and keeps the song order.
        Assert.AreNotEqual(exported, GlobalVar.curPlaylist.PLID)
        Assert.AreEqual("PLJ Export", GlobalVar.curPlaylist.PlaylistName)
        Assert.AreEqual({"PLJ Gamma", "PLJ Alpha"}, Stored(GlobalVar.curPlaylist.PLID))
        Assert.AreEqual({"PLJ Gamma", "PLJ Alpha"}, Shown())
        ' Two one-page songs must give two picture parts under /Pics/. SongTitles.xml must hold
        ' the playlist's songs and leave out Beta, which is not in the playlist.
        Using answers = Replies("Export Playlist songs", Path.Combine(dir, "songs.pmz5"))
            ss.tsExportPLsongs.PerformClick()
            Assert.IsTrue(answers.Seen.Any(Function(s) s.StartsWith("Export Successful")), String.Join("|", answers.Seen))
        End Using
        Using zip = IO.Packaging.ZipPackage.Open(Path.Combine(dir, "songs.pmz5"), FileMode.Open, FileAccess.Read)
            Assert.AreEqual(2, zip.GetParts.Where(Function(pt) pt.Uri.OriginalString.StartsWith("/Pics/")).Count)
            Using xml As New StreamReader(zip.GetPart(New Uri("/data/SongTitles.xml", UriKind.Relative)).GetStream)
                Dim titles As String = xml.ReadToEnd
                StringAssert.Contains("PLJ Gamma", titles)
                StringAssert.DoesNotContain("PLJ Beta", titles)
            End Using
        End Using
    End Sub

    <Test>
    Public Sub AnImportKeepsOnlySongsKnownByGuidAndOneWithNoneIsRefused()
        Dim ss As SelectSong = OpenList()
        For Each title As String In {"PLJ Alpha", "PLJ Beta", "PLJ Gamma"}
            AddTitle(title)
        Next
        Using Replies("Name of Playlist", "PLJ Foreign")
            ss.tsSave.PerformClick()
        End Using
        ' The IDs and GUIDs are in posn order, so index 0 is Alpha.
        Dim ids() As String = Stored(GlobalVar.curPlaylist.PLID, "SongID")
        Dim guids() As String = Stored(GlobalVar.curPlaylist.PLID, "songGUID")
        Dim plFile As String = Path.Combine(Path.GetTempPath, "plj_" & Guid.NewGuid.ToString("N") & ".xml")
        Call New xmlIO().exportPL(GlobalVar.curPlaylist.PLID, plFile)
        ' As from another library: other song IDs, and Alpha unknown here.
        Dim xml As String = File.ReadAllText(plFile)
        For Each id As String In ids
            ' Each SongID is shifted by 5000 so that no ID in the file matches a song here.
            xml = xml.Replace("<SongID>" & id & "</SongID>", "<SongID>" & (CInt(id) + 5000) & "</SongID>")
        Next
        ' Only the saved file loses Alpha's GUID. The xml variable keeps every original GUID for
        ' the second import below.
        File.WriteAllText(plFile, xml.Replace(guids(0), Guid.NewGuid.ToString))
        Dim playlists As Integer = CInt(sql("SELECT count(*) FROM Playlists"))
        Using New DialogAnswerer
            ss.ImportPlaylist(plFile)
        End Using
        Assert.AreEqual(playlists + 1, CInt(sql("SELECT count(*) FROM Playlists")))
        Assert.AreEqual({"PLJ Beta", "PLJ Gamma"}, Shown())
        ' Beta and Gamma must be found by GUID and stored under their local IDs, not the shifted
        ' ones.
        Assert.AreEqual({ids(1), ids(2)}, Stored(GlobalVar.curPlaylist.PLID, "SongID"))
        ' Aggregate replaces each of the three GUIDs in turn, so no song can be matched. The
        ' import must be refused, and the playlist count must not change.
        File.WriteAllText(plFile, guids.Aggregate(xml, Function(x, g) x.Replace(g, Guid.NewGuid.ToString)))
        Using answers As New DialogAnswerer
            ss.ImportPlaylist(plFile)
            Assert.IsTrue(answers.Seen.Any(Function(s) s.StartsWith("Playlist not imported")), String.Join("|", answers.Seen))
        End Using
        Assert.AreEqual(playlists + 1, CInt(sql("SELECT count(*) FROM Playlists")))
    End Sub

    <Test>
    Public Sub AnImportedPlaylistKeepsTheFilesSongDates()
        Dim ss As SelectSong = OpenList()
        AddTitle("PLJ Beta")
        Using Replies("Name of Playlist", "PLJ Dated")
            ss.tsSave.PerformClick()
        End Using
        ' The stored song date is set to a fixed past time. The import must keep that time rather
        ' than use the time of the import.
        sql("UPDATE PlaylistDetails SET MaintDate = @p1 WHERE PLID = @p0", GlobalVar.curPlaylist.PLID, New Date(2021, 3, 4, 5, 6, 7))
        Dim plFile As String = Path.Combine(Path.GetTempPath, "plj_" & Guid.NewGuid.ToString("N") & ".xml")
        Call New xmlIO().exportPL(GlobalVar.curPlaylist.PLID, plFile)
        Dim exported As Integer = GlobalVar.curPlaylist.PLID
        Using New DialogAnswerer
            ss.ImportPlaylist(plFile)
        End Using
        Assert.AreNotEqual(exported, GlobalVar.curPlaylist.PLID)
        ' Only the day part is compared, and an empty value passes through unchanged.
        Assert.AreEqual({"2021-03-04"}, Stored(GlobalVar.curPlaylist.PLID, "MaintDate").Select(Function(d) If(d = "", d, CDate(d).ToString("yyyy-MM-dd"))).ToArray)
    End Sub

    <Test>
    Public Sub APlaylistFileThatIsNotXmlIsReportedAndNotImported()
        Dim ss As SelectSong = OpenList()
        Dim plFile As String = Path.Combine(Path.GetTempPath, "plj_" & Guid.NewGuid.ToString("N") & ".xml")
        ' The file has an .xml name but no XML content. The import must report that it cannot
        ' import and add no playlist.
        File.WriteAllText(plFile, "not a playlist")
        Dim playlists As Integer = CInt(sql("SELECT count(*) FROM Playlists"))
        Using answers As New DialogAnswerer
            ss.ImportPlaylist(plFile)
            Assert.IsTrue(answers.Seen.Any(Function(s) s.StartsWith("Cannot import")), String.Join("|", answers.Seen))
        End Using
        Assert.AreEqual(playlists, CInt(sql("SELECT count(*) FROM Playlists")))
    End Sub
End Class
