' Reports, backup, restore, database maintenance, import and export of songs, bulk PDF
' import and picture-file housekeeping, driven through their forms; the modal dialogs they open
' (folder and file pickers, message boxes) are answered from a timer.
Imports System.Windows.Forms
Imports VistaDB.Provider

<TestFixture>
Public Class DataJobsTests
    ''' <summary>
    ''' Reflection flags for reaching private instance fields of the picker dialogs in Pick.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>Runs act while a timer answers the modal dialogs it opens, in order; each answer is
    ''' tried on the open modal forms and says whether it took one. A dialog left unanswered is closed.</summary>
    Private Shared Sub Answer(act As Action, ParamArray answers As Func(Of Form, Boolean)())
        ' Answers are consumed strictly in order: each tick tries only the head of the queue, so a
        ' later answer never fires before an earlier one has taken its dialog.
        Dim queue As New Queue(Of Func(Of Form, Boolean))(answers)
        ' idle counts the ticks spent with a modal form open that no answer takes; a negative
        ' value is a pause after an answer.
        Dim idle As Integer = 0
        ' A Windows Forms timer ticks on the UI thread through the message loop, so it keeps
        ' firing while act sits inside a modal dialog's loop.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If idle < 0 Then idle += 1 : Return
                               ' Only shown, modal forms with a window handle are candidates; the
                               ' list is copied, so closing a form cannot disturb the enumeration.
                               Dim open = Application.OpenForms.Cast(Of Form).Where(Function(fo) fo.Modal AndAlso fo.Visible AndAlso fo.IsHandleCreated).ToList
                               ' Any stops at the first open form that the head answer accepts.
                               If queue.Count > 0 AndAlso open.Any(Function(fo) queue.Peek()(fo)) Then
                                   ' Setting idle to -3 skips the next three ticks (about 300 ms),
                                   ' giving the action queued by BeginInvoke time to run and the
                                   ' following dialog time to open.
                                   queue.Dequeue() : idle = -3
                               ElseIf open.Count > 0 Then
                                   idle += 1
                                   ' After more than 60 idle ticks, about six seconds, the most
                                   ' recently opened modal form is closed, so a dialog that no
                                   ' answer expects cannot hang the test.
                                   If idle > 60 Then open.Last.Close() : idle = 0
                               End If
                           End Sub
        t.Start()
        Try
            act()
            ' Pumps once more so that an action queued by the last answer still runs before the
            ' timer stops.
            Application.DoEvents()
        Finally
            t.Stop()
        End Try
        ' Fails when a dialog that an answer was written for never appeared, which also catches
        ' dialogs that came in another order.
        Assert.AreEqual(0, queue.Count, "dialogs not seen")
    End Sub

    ''' <summary>Does act (later, so the timer is free) on a modal form of the named type.</summary>
    Private Shared Function OnForm(typeName As String, act As Action(Of Form), Optional ready As Func(Of Form, Boolean) = Nothing) As Func(Of Form, Boolean)
        ' The answer declines (False) forms of another type or forms not yet ready, which leaves
        ' it at the head of the queue for a later tick.
        Return Function(fo)
                   If fo.GetType.Name <> typeName OrElse (ready IsNot Nothing AndAlso Not ready(fo)) Then Return False
                   ' BeginInvoke queues act to run after the tick handler returns; run inside the
                   ' handler, a click that opens the next dialog would keep the handler inside
                   ' that dialog's loop.
                   fo.BeginInvoke(act, fo)
                   Return True
               End Function
    End Function

    Private Shared Function Press(typeName As String, text As String) As Func(Of Form, Boolean)
        ' The button is matched by its visible text with & removed, since & only marks the
        ' keyboard mnemonic.
        Return OnForm(typeName, Sub(fo) Buttons(fo).First(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = text).PerformClick())
    End Function

    Private Shared Function Buttons(c As Control) As IEnumerable(Of Button)
        ' Searches every nested container; a control's own buttons come before those inside its
        ' child controls.
        Return c.Controls.OfType(Of Button).Concat(c.Controls.Cast(Of Control).SelectMany(Function(k) Buttons(k)))
    End Function

    ''' <summary>Answers Mono's folder or file picker with the given path.</summary>
    Private Shared Function Pick(path As String) As Func(Of Form, Boolean)
        Return OnForm("DialogForm", Sub(fo)
                                        ' The dialog form keeps its CommonDialog in a private
                                        ' field named owner, which is read by reflection.
                                        Dim dlg = fo.GetType.GetField("owner", Flags).GetValue(fo)
                                        If TypeOf dlg Is FolderBrowserDialog Then
                                            CType(dlg, FolderBrowserDialog).SelectedPath = path
                                        Else
                                            ' For a file dialog, the path is typed into its
                                            ' private file-name combo box, as a user would type
                                            ' it.
                                            CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dlg), Control).Text = path
                                        End If
                                        ' The first button whose text is OK, Open or Save confirms
                                        ' the choice, which covers folder, open and save pickers.
                                        Buttons(fo).First(Function(b) {"OK", "Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                    End Sub)
    End Function

    ''' <summary>Writes a small PDF with one line of text on each page.</summary>
    Private Shared Sub WritePdf(file As String, ParamArray texts As String())
        ' Objects 1 to 3 are the catalog, the page tree and a Helvetica font; page i (counting
        ' from 0) is object 4 + 2i and its content stream is 5 + 2i, so for two texts Kids reads 4
        ' 0 R 6 0 R and /Count is 2.
        Dim objs As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [" & String.Join(" ", texts.Select(Function(s, i) (4 + 2 * i) & " 0 R")) & "] /Count " & texts.Length & " >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
        For i = 0 To texts.Length - 1
            ' The content stream selects 36-point F1 and draws the text at (30, 200) on a 300 by
            ' 400 point page.
            Dim s = "BT /F1 36 Tf 30 200 Td (" & texts(i) & ") Tj ET"
            objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 300 400] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * i) & " 0 R >>")
            ' /Length takes the character count, which equals the byte count because the file is
            ' written as ASCII.
            objs.Add("<< /Length " & s.Length & " >>" & vbLf & "stream" & vbLf & s & vbLf & "endstream")
        Next
        Dim sb As New Text.StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        ' Objects are numbered from 1 in list order, which the 4 + 2i and 5 + 2i references above
        ' rely on.
        For i = 0 To objs.Count - 1
            ' Each object's start offset is recorded for the cross-reference table; with ASCII
            ' output, the StringBuilder length is the byte offset.
            offsets.Add(sb.Length)
            sb.Append((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref = sb.Length
        ' The table has one entry per object plus the free entry 0; each entry is ten digits, a
        ' space, five digits, a space, n or f, a space and a line feed, the fixed 20 bytes PDF
        ' requires.
        sb.Append("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o In offsets
            sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        ' startxref points at the xref keyword, whose offset was taken before the table was
        ' appended.
        sb.Append("trailer << /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        IO.File.WriteAllText(file, sb.ToString, Text.Encoding.ASCII)
    End Sub

    Private Shared Function NewFolder() As String
        ' Eight hex digits of a fresh GUID (format N has no dashes) keep each test's folder apart
        ' in the temp directory.
        Dim dir = Path.Combine(Path.GetTempPath, "jobsE_" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Adds a song whose pages are the pages of a PDF of its own, as the bulk PDF import does.</summary>
    Private Shared Function AddPdfSong(title As String, pages As Integer) As Integer
        Dim file = Path.Combine(NewFolder(), "song.pdf")
        ' Each page carries the text Page 1, Page 2 and so on.
        WritePdf(file, Enumerable.Range(1, pages).Select(Function(i) "Page " & i).ToArray)
        Dim pdf As New imagectl(True)
        ' The PDF must open before its pages are handed on; AddPDFSong is given pages 1 to pages
        ' with no authors or topics and must return an empty string.
        Assert.AreEqual(GdPicture14.GdPictureStatus.OK, pdf.openPDF(file))
        Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, pages, title, New List(Of Author), New List(Of Topic)))
        pdf.closePDF()
        ' The ID is looked up by title afterwards, so if the title already existed, the first
        ' match is returned.
        Return SongID(title)
    End Function

    Private Shared Function Rows(sql As String, ParamArray values As Object()) As DataRowCollection
        Return ManageAuthors.getTable(sql, values).Rows
    End Function

    Private Shared Function SongID(title As String) As Integer
        Dim r = Rows("SELECT SongID FROM Songs WHERE DefaultTitle = @p0", title)
        ' 0 stands for no such song; with several songs of the title, the first row's ID is taken.
        Return If(r.Count = 0, 0, CInt(r(0)(0)))
    End Function

    Private Shared Function Images(id As Integer) As List(Of String)
        ' Page file names in page order (Posn), which the tests join to GlobalVar.picFolder.
        Return Rows("SELECT ImgPath FROM SongImages WHERE SongID = @p0 ORDER BY Posn", id).Cast(Of DataRow).Select(Function(r) r(0).ToString).ToList
    End Function

    Private Shared Sub DeleteSong(id As Integer)
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            ' Rows that refer to the song are removed from every linked table before the Songs row
            ' itself; Statistics is bracketed as a quoted identifier, and the picture files stay
            ' on disk.
            For Each t In {"SongTitles", "SongImages", "TopicLink", "AuthorLink", "SongBook", "[Statistics]", "Songs"}
                Using cmd As New VistaDBCommand("DELETE FROM " & t & " WHERE SongID = @id", con)
                    cmd.Parameters.AddWithValue("@id", id)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Copies of the database that restore and pack keep in the data folder's backups.</summary>
    Private Shared Function SafetyCopies() As Integer
        ' Counts copies of the database file anywhere below the data folder's backups folder, and
        ' returns 0 when that folder does not exist yet.
        Dim dir = Path.Combine(GlobalVar.dbConnections.curDataPath, "backups")
        Return If(Directory.Exists(dir), Directory.GetFiles(dir, "PM5jubaldb.vdb5", SearchOption.AllDirectories).Length, 0)
    End Function

    ''' <summary>The songs these tests add are deleted again, so they are not in the song list of later tests.</summary>
    ''' <summary>Restore and pack name their copy of the database by the second; two in one second clash.</summary>
    Private Shared Sub NextSecond()
        ' Polls every 50 ms until the clock's second changes, which takes at most about a second.
        Dim now = Date.Now.ToString("HH:mm:ss")
        While Date.Now.ToString("HH:mm:ss") = now
            Threading.Thread.Sleep(50)
        End While
    End Sub

    <TearDown>
    Public Sub DeleteTheSongs()
        ' Every title a test here adds; the inner loop repeats because an import can leave two
        ' songs with one title, and each pass deletes one.
        For Each title In {"Folder Hymn", "Split First", "Split Second", "Backup Carol", "Exported Anthem", "Not In Library", "Other Edition Song", "Reported Psalm", "Pictured Hymn"}
            While SongID(title) > 0
                DeleteSong(SongID(title))
            End While
        Next
    End Sub

    <Test>
    Public Sub FolderOfPdfsImportsOneSongPerFileWithAPagePerPdfPage()
        Dim dir = NewFolder()
        ' Two pages, so the imported song should get two page images; notes.txt checks that a
        ' non-PDF file is not checked for import.
        WritePdf(Path.Combine(dir, "Folder Hymn.pdf"), "Verse one", "Verse two")
        File.WriteAllText(Path.Combine(dir, "notes.txt"), "not a pdf")
        Using frm As New ManyPDFs1Each
            frm.Show()
            ' The picker is answered with the folder, and the file list is filled from it.
            Answer(Sub() frm.btnBrowse.PerformClick(), Pick(dir))
            CollectionAssert.AreEqual({"Folder Hymn.pdf"}, frm.clbFiles.CheckedItems.Cast(Of String).ToArray)
            Answer(Sub() frm.btnImport.PerformClick(), Press("infoMessage", "OK"))
        End Using
        Dim pages = Images(SongID("Folder Hymn"))
        Assert.AreEqual(2, pages.Count)
        Using png = File.OpenRead(Path.Combine(GlobalVar.picFolder, pages(0))), page = Drawing.Image.FromStream(png)
            ' A 300-point width is 300 / 72 inch, and at 150 dpi that is 300 × 150 / 72 = 625
            ' pixels.
            Assert.AreEqual(625, page.Width, "a 300 pt wide page at 150 dpi")
        End Using
    End Sub

    <Test>
    Public Sub OnePdfIsSplitIntoSongsByPageRangesAndABadRangeIsRefused()
        Dim file = Path.Combine(NewFolder(), "Songbook.pdf")
        ' Three pages: two for the first song and one for the second.
        WritePdf(file, "First 1", "First 2", "Second 1")
        Using frm As New OnePDFManySongs
            frm.Show()
            Answer(Sub() frm.btnBrowse.PerformClick(), Pick(file))
            Assert.AreEqual("Pages: 3", frm.lblPages.Text)
            ' The columns are title, first page and last page; page 4 of a three-page PDF is out
            ' of range.
            frm.dgvSongs.Rows(0).SetValues("Split First", 1, 4)
            ' A message still appears when the range is refused, so it is answered too.
            Answer(Sub() frm.btnImport.PerformClick(), Press("infoMessage", "OK"))
            Assert.AreEqual(0, SongID("Split First"), "pages beyond the end")
            ' The first row is corrected in place and a second row is added, so one import creates
            ' both songs.
            frm.dgvSongs.Rows(0).SetValues("Split First", 1, 2)
            frm.dgvSongs.Rows.Add("Split Second", 3, 3)
            Answer(Sub() frm.btnImport.PerformClick(), Press("infoMessage", "OK"))
        End Using
        Assert.AreEqual(2, Images(SongID("Split First")).Count)
        Assert.AreEqual(1, Images(SongID("Split Second")).Count)
    End Sub

    <Test>
    Public Sub BackupThenRestoreBringsBackADeletedSongAndItsPages()
        Dim id = AddPdfSong("Backup Carol", 2)
        Dim pages = Images(id)
        Dim target = NewFolder()
        Dim seen As String = ""
        ' The backup button is pressed only once lblSpace ends in Mb; then the target folder is
        ' picked, and the final message's title and text are captured together.
        Answer(Sub() JalriLin.My.MyProject.Forms.Backupnew.ShowDialog(), OnForm("Backupnew", Sub(fo) CType(fo, Backupnew).btnBackup.PerformClick(), Function(fo) CType(fo, Backupnew).lblSpace.Text.EndsWith("Mb")), Pick(target),
               OnForm("infoMessage", Sub(fo)
                                         seen = fo.Text & CType(fo, infoMessage).lblmessage.Text
                                         CType(fo, infoMessage).OK_Button.PerformClick()
                                     End Sub))
        Assert.AreEqual("Backup completedBackup completed", seen)
        ' Backup creates exactly one folder in the target; Single fails on none or several.
        Dim backup = Directory.GetDirectories(target).Single
        StringAssert.StartsWith("VeldaRa_5_Backup", Path.GetFileName(backup))
        Assert.IsTrue(File.Exists(Path.Combine(backup, "PM5jubaldb.vdb5")))
        ' The backup's Pics folder holds at least the song's page files.
        CollectionAssert.IsSubsetOf(pages, Directory.GetFiles(Path.Combine(backup, "Pics")).Select(Function(f) Path.GetFileName(f)).ToList)

        ' The song and its page files are removed, so the restore alone has to bring them back.
        DeleteSong(id)
        Dim before = SafetyCopies()
        ' Waits for a new second, so the safety copy the restore makes cannot clash by name with
        ' one made earlier.
        NextSecond()
        For Each p In pages
            File.Delete(Path.Combine(GlobalVar.picFolder, p))
        Next
        ' The answers in order: confirm the restore, pick the backup folder, confirm again, then
        ' acknowledge completion.
        Answer(Sub() JalriLin.My.MyProject.Forms.Restorenew.ShowDialog(), OnForm("Restorenew", Sub(fo) CType(fo, Restorenew).btnBackup.PerformClick()),
               Press("MessageBoxForm", "Yes"), Pick(backup), Press("MessageBoxForm", "Yes"), Press("MessageBoxForm", "OK"))
        Assert.AreEqual(id, SongID("Backup Carol"))
        ' The song comes back under its old ID with the same pages in the same order.
        CollectionAssert.AreEqual(pages, Images(id))
        Assert.IsTrue(pages.All(Function(p) File.Exists(Path.Combine(GlobalVar.picFolder, p))))
        Assert.AreEqual(before + 1, SafetyCopies(), "the database before the restore is kept")
    End Sub
    <Test>
    Public Sub PackKeepsACopyOfTheDatabaseFirstAndReportsSuccess()
        Dim before = SafetyCopies()
        NextSecond()
        Dim status As String = ""
        Using frm As New DatabaseMaint
            frm.Show()
            ' Kb in lblpicSize shows the form has filled in its sizes before packing starts.
            StringAssert.EndsWith("Kb", frm.lblpicSize.Text)
            ' Packing is confirmed with Yes; the first item of the status strip then holds the
            ' result.
            Answer(Sub() frm.btnPack.PerformClick(), Press("MessageBoxForm", "Yes"))
            status = frm.StatusStrip1.Items(0).Text
        End Using
        Assert.AreEqual("Packing completed", status)
        Assert.IsTrue(GlobalVar.gbPacked)
        Assert.AreEqual(before + 1, SafetyCopies())
    End Sub

    <Test>
    Public Sub ClosingTheMainWindowPacksWhenTheLastPackIsOverAMonthOld()
        VistaDBConn.LastPackDate()
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Using cmd As New VistaDBCommand("UPDATE SYSTEM_MAINTENANCE SET LastPacked = @d", con)
                ' Setting the date 31 days back makes the last pack over a month old, the case in
                ' which closing the main window is expected to pack.
                cmd.Parameters.AddWithValue("@d", Date.Now.AddDays(-31))
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim before = SafetyCopies()
        GlobalVar.CurrentUser.setpref = True
        GlobalVar.CurrentUser.ShowStartMenu = False
        Dim main As New MDIMain
        main.Show()
        Application.DoEvents()
        ' A new second, because the pack on closing also makes a copy named by the second.
        NextSecond()
        Try
            ' No answers are expected; Answer closes any dialog that closing opens once its idle
            ' timeout runs out.
            Answer(Sub() main.Close())
        Finally
            ' gClosingDown is cleared whatever the close did, so later tests do not run as though
            ' the application were shutting down.
            GlobalVar.gClosingDown = False
        End Try
        Assert.AreEqual(before + 1, SafetyCopies())
        ' The pack on close records today as the last pack date.
        Assert.AreEqual(Date.Today, VistaDBConn.LastPackDate().Date)
    End Sub

    <Test>
    Public Sub ExportedLibraryImportsBackTheSongWithItsPages()
        Dim id = AddPdfSong("Exported Anthem", 2)
        ' A second song outside the library checks that the export takes only the library's songs.
        AddPdfSong("Not In Library", 1)
        Dim pages = Images(id)
        VistaDBConn.createLib("Export Test Library")
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            ' A SongBook row puts the first song into the new library.
            Using cmd As New VistaDBCommand("INSERT INTO SongBook(BookName, SongID) VALUES(@b, @id)", con)
                cmd.Parameters.AddWithValue("@b", "Export Test Library")
                cmd.Parameters.AddWithValue("@id", id)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim package = Path.Combine(NewFolder(), "anthem.pmz5")
        Using frm As New Export
            frm.Show()
            frm.cbLibrary.SelectedItem = "Export Test Library"
            ' The export asks for the package path, then reports with an OK message box.
            Answer(Sub() frm.btnExport.PerformClick(), Pick(package), Press("MessageBoxForm", "OK"))
        End Using
        ' The .pmz5 package is read as an Open Packaging zip, whose part names are URIs such as
        ' /Pics/ followed by the file name.
        Using zip = IO.Packaging.ZipPackage.Open(package, FileMode.Open, FileAccess.Read)
            Dim names = zip.GetParts.Select(Function(pt) pt.Uri.OriginalString).ToList
            CollectionAssert.IsSubsetOf(pages.Select(Function(pg) "/Pics/" & pg), names)
            ' Exactly two pictures, those of the song's two pages.
            Assert.AreEqual(2, names.Where(Function(n) n.StartsWith("/Pics/")).Count)
            Using xml As New StreamReader(zip.GetPart(New Uri("/data/Songs.xml", UriKind.Relative)).GetStream)
                Dim songs = xml.ReadToEnd
                StringAssert.Contains("Exported Anthem", songs)
                StringAssert.DoesNotContain("Not In Library", songs)
            End Using
        End Using

        ' With the song deleted, the import must create it anew.
        DeleteSong(id)
        VistaDBConn.createLib("Import Test Library")
        Dim imp As New ImportPMzip
        ' The import dialog's own fields are filled from inside its modal loop, then OK accepts
        ' them.
        Answer(Sub() imp.ShowDialog(), OnForm("ImportPMzip", Sub(fo)
                                                                  imp.tbFile.Text = package
                                                                  imp.cbLibrary.SelectedItem = "Import Test Library"
                                                                  imp.OK_Button.PerformClick()
                                                              End Sub))
        Assert.AreEqual(DialogResult.OK, imp.DialogResult)
        ' The import is then processed in GlobalVar.frmImp; the ready check waits until All songs
        ' is visible before pressing it.
        Answer(Sub() GlobalVar.frmImp.ShowDialog(), OnForm("ProcessImport", Sub(fo) CType(fo, ProcessImport).btnAllSongs.PerformClick(),
                                                           Function(fo) CType(fo, ProcessImport).btnAllSongs.Visible))
        Dim newId = SongID("Exported Anthem")
        Assert.Greater(newId, 0)
        CollectionAssert.AreEqual(pages, Images(newId))
        ' The imported song belongs to the library chosen on import.
        Assert.AreEqual(1, Rows("SELECT count(*) FROM SongBook WHERE SongID = @p0 AND BookName = 'Import Test Library'", newId)(0)(0))
    End Sub
    <Test>
    Public Sub SongsOfAnotherDatabaseAreImported()
        Dim id = AddPdfSong("Other Edition Song", 1)
        Dim other = Path.Combine(NewFolder(), "PM5jubaldb.vdb5")
        ' The copy still holds the song, and deleting the song from the current database
        ' afterwards leaves it only in the other database.
        File.Copy(GlobalVar.dbConnections.curDataPath & "\PM5jubaldb.vdb5", other)
        DeleteSong(id)
        Dim frm As New ImportfromExternal2
        ' The answers: press Browse inside the dialog, pick the copied database, then, once its
        ' song list is filled, check only this song and accept.
        Answer(Sub() frm.ShowDialog(), OnForm("ImportfromExternal2", Sub(fo) frm.btnBrowse.PerformClick()), Pick(other),
               OnForm("ImportfromExternal2", Sub(fo)
                                                 For i = 0 To frm.clbSongs.Items.Count - 1
                                                     frm.clbSongs.SetItemChecked(i, frm.clbSongs.Items(i).ToString = "Other Edition Song")
                                                 Next
                                                 frm.OK_Button.PerformClick()
                                             End Sub, Function(fo) frm.clbSongs.Items.Count > 0))
        Assert.AreEqual(DialogResult.OK, frm.DialogResult)
        Answer(Sub() GlobalVar.frmImp.ShowDialog(), OnForm("ProcessImport", Sub(fo) CType(fo, ProcessImport).btnAllSongs.PerformClick(),
                                                           Function(fo) CType(fo, ProcessImport).btnAllSongs.Visible))
        Dim newId = SongID("Other Edition Song")
        Assert.Greater(newId, 0)
        Assert.AreEqual(1, Images(newId).Count)
    End Sub

    <Test>
    Public Sub ReportsListTheSongsAndCountTheirUse()
        Dim id = AddPdfSong("Reported Psalm", 1)
        VistaDBConn.curStatsSongs = New Collection
        ' AddToStats records one displayed song with UsageType 3.
        VistaDBConn.curDisplayedSongs = New Collection From {New Song With {.SongID = id, .UsageType = 3}}
        VistaDBConn.AddToStats()
        Using frm As New RptSongs
            frm.Show()
            StringAssert.Contains("Reported Psalm", frm.rtbReport.Text)
            frm.cbReport.SelectedIndex = 1
            frm.btnShow.PerformClick()
            Dim line = frm.rtbReport.Lines.Single(Function(l) l.StartsWith("Reported Psalm"))
            ' Splitting on spaces with empty entries removed ignores the column padding, leaving
            ' the title's two words and three counts.
            CollectionAssert.AreEqual({"Reported", "Psalm", "1", "1", "0"}, line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
            ' A From date of tomorrow makes the range invalid; the title of the resulting message
            ' is captured.
            frm.dtFrom.Value = Date.Today.AddDays(1)
            Dim seen As String = ""
            Answer(Sub() frm.btnShow.PerformClick(), OnForm("infoMessage", Sub(fo)
                                                                              seen = fo.Text
                                                                              CType(fo, infoMessage).OK_Button.PerformClick()
                                                                          End Sub))
            Assert.AreEqual("Invalid date range", seen)
        End Using
    End Sub

    <Test>
    Public Sub UnusedPictureFilesAreListedAndDeleted()
        Dim pages = Images(AddPdfSong("Pictured Hymn", 1))
        ' A picture file that no song refers to.
        File.WriteAllText(Path.Combine(GlobalVar.picFolder, "orphan_jobsE.png"), "x")
        Using frm As New Pictures
            frm.Show()
            Dim listed = frm.clbFiles.Items.Cast(Of String).ToList
            Assert.Contains("orphan_jobsE.png", listed)
            ' The song's page is in use, so it must not be offered for deletion.
            CollectionAssert.IsNotSubsetOf(pages, listed)
            frm.clbFiles.SetItemChecked(listed.IndexOf("orphan_jobsE.png"), True)
            ' The deletion is confirmed with Yes and its report acknowledged with OK.
            Answer(Sub() frm.btnDelete.PerformClick(), Press("MessageBoxForm", "Yes"), Press("infoMessage", "OK"))
            Assert.IsFalse(frm.clbFiles.Items.Contains("orphan_jobsE.png"))
        End Using
        Assert.IsFalse(File.Exists(Path.Combine(GlobalVar.picFolder, "orphan_jobsE.png")))
        ' Only the checked orphan goes; the song's page file stays.
        Assert.IsTrue(File.Exists(Path.Combine(GlobalVar.picFolder, pages(0))))
    End Sub
    <Test>
    Public Sub RestoreRefusesAFolderWithoutADatabaseAndTheDataFolderItself()
        Dim before = SafetyCopies()
        ' The database size is taken here and compared at the end, to show nothing was restored.
        Dim size = New FileInfo(GlobalVar.dbConnections.curDBase).Length
        Dim seen As New List(Of String)
        ' Records each message box title and clicks OK; unlike Press, the button text must match
        ' exactly.
        Dim note = Function(fo As Form) As Boolean
                       If fo.GetType.Name <> "MessageBoxForm" Then Return False
                       seen.Add(fo.Text)
                       fo.BeginInvoke(Sub() Buttons(fo).First(Function(b) b.Text = "OK").PerformClick())
                       Return True
                   End Function
        ' Two refusals: an empty new folder with no database, and the live data folder itself
        ' written with forward slashes.
        For Each folder In {NewFolder(), GlobalVar.dbConnections.curDataPath.Replace("\", "/")}
            ' The last answer closes the restore form, so the next pass can show it again.
            Answer(Sub() JalriLin.My.MyProject.Forms.Restorenew.ShowDialog(), OnForm("Restorenew", Sub(fo) CType(fo, Restorenew).btnBackup.PerformClick()),
                   Press("MessageBoxForm", "Yes"), Pick(folder), note, OnForm("Restorenew", Sub(fo) fo.Close()))
        Next
        ' The titles in order: the empty folder first, then the data folder.
        CollectionAssert.AreEqual({"Invalid backup folder", "Cannot restore to self"}, seen)
        ' Neither refusal made a safety copy or changed the database.
        Assert.AreEqual(before, SafetyCopies())
        Assert.AreEqual(size, New FileInfo(GlobalVar.dbConnections.curDBase).Length)
    End Sub

    <Test>
    Public Sub ImportSkipsASongThatIsNotNewerAndReplacesItWhenAskedTo()
        Dim id = AddPdfSong("Exported Anthem", 1)
        Dim package = Path.Combine(NewFolder(), "again.pmz5")
        Using frm As New Export
            frm.Show()
            Answer(Sub() frm.btnExport.PerformClick(), Pick(package), Press("MessageBoxForm", "OK"))
        End Using
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            ' The song is changed after the export, so the copy in the package is no newer than
            ' the one in the database.
            Using cmd As New VistaDBCommand("UPDATE Songs SET Notes = 'changed since' WHERE SongID = @id", con)
                cmd.Parameters.AddWithValue("@id", id)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' First without and then with rbAlways: without it the song is kept, and with it the
        ' packaged song replaces it, bringing Notes back to the exported empty value.
        For Each always In {False, True}
            Dim imp As New ImportPMzip
            Answer(Sub() imp.ShowDialog(), OnForm("ImportPMzip", Sub(fo)
                                                                      imp.tbFile.Text = package
                                                                      imp.rbAlways.Checked = always
                                                                      imp.OK_Button.PerformClick()
                                                                  End Sub))
            Answer(Sub() GlobalVar.frmImp.ShowDialog(), OnForm("ProcessImport", Sub(fo)
                                                                                    CType(fo, ProcessImport).btnAllSongs.PerformClick()
                                                                                End Sub, Function(fo) CType(fo, ProcessImport).btnAllSongs.Visible))
            Dim songs = Rows("SELECT Notes FROM Songs WHERE DefaultTitle = @p0", "Exported Anthem")
            ' Either way, the title still has exactly one song; replacing does not add a second.
            Assert.AreEqual(1, songs.Count)
            Assert.AreEqual(If(always, "", "changed since"), songs(0)(0).ToString)
        Next
    End Sub

    <Test>
    Public Sub RestorePutsPicturesOfNestedFoldersBackInTheirOwnFolder()
        Dim backup = NewFolder()
        ' A backup folder made by hand: a copy of the live database and one picture two folders
        ' deep under Pics.
        File.Copy(GlobalVar.dbConnections.curDBase, Path.Combine(backup, "PM5jubaldb.vdb5"))
        Dim deep = Path.Combine(backup, "Pics", "Hymns", "Advent")
        Directory.CreateDirectory(deep)
        File.WriteAllText(Path.Combine(deep, "page1.png"), "page")
        NextSecond()
        Answer(Sub() JalriLin.My.MyProject.Forms.Restorenew.ShowDialog(), OnForm("Restorenew", Sub(fo) CType(fo, Restorenew).btnBackup.PerformClick()),
               Press("MessageBoxForm", "Yes"), Pick(backup), Press("MessageBoxForm", "Yes"), Press("MessageBoxForm", "OK"))
        ' The picture lands in the same subfolders below the picture folder.
        Assert.IsTrue(File.Exists(Path.Combine(GlobalVar.picFolder, "Hymns", "Advent", "page1.png")))
    End Sub
End Class
