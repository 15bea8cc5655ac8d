' Jobs from the playlist and MDIMain: the song sheet (Word/PDF), print preview of the current song and the
' playlist's chord sheets, and printing the playlist. Printing goes to a private CUPS server started here (own folder,
' free port, CUPS_SERVER) whose one printer writes the PostScript it gets to a file.
Imports System.Drawing.Printing
Imports System.Windows.Forms

<TestFixture>
Public Class PrintJobsTests
    ''' <summary>
    ''' The binding flags used to read private instance fields through reflection, here the dialog
    ''' form's owner and FileDialog's file name box in SongSheetAnswer.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    ''' <summary>
    ''' A minimal PPD for the test queue: one A4 page size and a filter line for PostScript, so that
    ''' CUPS accepts the program's PostScript jobs for this printer.
    ''' </summary>
    Private Shared ReadOnly PPD As String = String.Join(vbLf, {"*PPD-Adobe: ""4.3""", "*FormatVersion: ""4.3""", "*FileVersion: ""1.0""",
        "*LanguageVersion: English", "*LanguageEncoding: ISOLatin1", "*PCFileName: ""PJ.PPD""", "*Manufacturer: ""Test""",
        "*Product: ""(Test)""", "*ModelName: ""PostScript file""", "*ShortNickName: ""PostScript file""", "*NickName: ""PostScript file""",
        "*PSVersion: ""(3010.000) 0""", "*cupsFilter: ""application/postscript 0 gziptoany""",
        "*OpenUI *PageSize: PickOne", "*DefaultPageSize: A4", "*PageSize A4/A4: ""<</PageSize[595 842]>>setpagedevice""", "*CloseUI: *PageSize",
        "*DefaultImageableArea: A4", "*ImageableArea A4/A4: ""18 36 577 806""", "*DefaultPaperDimension: A4", "*PaperDimension A4/A4: ""595 842""", ""})
    Private Const Missing As String = " is missing: printing needs the Debian packages cups-daemon cups-client cups-core-drivers ghostscript poppler-utils"
    ''' <summary>
    ''' dir is this run's private CUPS folder, deleted at teardown. server is its loopback host and
    ''' port, and printed is the file the printer writes each job to.
    ''' </summary>
    Private dir, server, printed As String
    Private cupsd As Process
    Private ss As SelectSong
    ''' <summary>
    ''' A chord sheet with a page-break marker after its first pair of lines and then 30 more chord
    ''' and lyric pairs. It is long enough for several pages, and its 30 "verse" words are counted
    ''' in the two-column PDF test.
    ''' </summary>
    Private ReadOnly longSong As String = "G      C" & vbLf & "Alpha amazing words" & vbLf & "<page break>" & vbLf &
        String.Join(vbLf, Enumerable.Range(1, 30).Select(Function(i) "G       C        D" & vbLf & "Alpha verse line " & i & " of the long song"))

    ''' <summary>Runs a tool to its end (at most 30 s) and returns what it wrote.</summary>
    Private Shared Function Run(tool As String, args As String) As String
        Dim p As Process = Nothing
        Try
            ' A tool that cannot be started fails the test with the message naming the packages to
            ' install. This stops the run before p is used while still Nothing.
            p = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Catch ex As Exception
            Assert.Fail(tool & Missing)
        End Try
        ' Both streams are read at once, so a tool that fills one pipe cannot block while only the
        ' other is read, which would stall WaitForExit.
        Dim out = p.StandardOutput.ReadToEndAsync(), err = p.StandardError.ReadToEndAsync()
        ' A tool still running after 30 s is killed and the test fails, so a hung tool cannot hold
        ' up the whole run.
        If Not p.WaitForExit(30000) Then p.Kill() : Assert.Fail(tool & " " & args & " does not end")
        ' Standard output and error are joined, so checks such as the " is running" test see a
        ' tool's messages from either stream.
        Return out.Result & err.Result
    End Function

    <OneTimeSetUp>
    Public Sub StartPrinterAndFillThePlaylist()
        ' A fresh folder under the temp path, named with a GUID, keeps this server's config,
        ' spool, logs and output apart from any other run.
        dir = Path.Combine(Path.GetTempPath(), "pj-cups-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "spool"))
        printed = Path.Combine(dir, "printed.ps")
        ' Binding to port 0 lets the system pick a free loopback port. The listener is stopped
        ' straight away so that cupsd can listen there instead.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        server = "127.0.0.1:" & CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        ' The server listens only on that loopback address, and the default policy has no rule
        ' that requires a login, so lpadmin and print jobs go through without authentication.
        File.WriteAllText(Path.Combine(dir, "cupsd.conf"), "Listen " & server & vbLf & "<Policy default>" & vbLf & "<Limit All>" & vbLf & "Order deny,allow" & vbLf & "</Limit>" & vbLf & "</Policy>" & vbLf)
        ' FileDevice Yes permits the file: device URI given to the printer. Every root, spool,
        ' cache, state, temp and log path points into dir, so cupsd uses none of the system's
        ' folders.
        File.WriteAllText(Path.Combine(dir, "cups-files.conf"), String.Format("FileDevice Yes{1}ServerRoot {0}{1}RequestRoot {0}/spool{1}CacheDir {0}{1}StateDir {0}{1}TempDir {0}{1}ErrorLog {0}/error_log{1}", dir, vbLf))
        File.WriteAllText(Path.Combine(dir, "pj.ppd"), PPD)
        ' Fails at once with the install message when the daemon itself is absent, before any
        ' process is started.
        If Not File.Exists("/usr/sbin/cupsd") Then Assert.Fail(Missing)
        ' -f keeps cupsd in the foreground, so this Process is the daemon itself and Kill at
        ' teardown stops it.
        cupsd = Process.Start(New ProcessStartInfo("/usr/sbin/cupsd", "-f -c " & dir & "/cupsd.conf -s " & dir & "/cups-files.conf") With {.UseShellExecute = False})
        ' Polls for up to 15 s until lpstat reports the scheduler running or cupsd exits. A daemon
        ' that has exited, for example on a config it rejects, fails the test.
        Assert.IsTrue(DialogAnswerer.WaitFor(Function() cupsd.HasExited OrElse Run("lpstat", "-h " & server & " -r").Contains(" is running"), 15) AndAlso Not cupsd.HasExited, "cupsd did not start")
        ' Creates and enables queue pj, whose device is the printed file, with the PPD above. The
        ' next call makes pj the default, so a job sent without a named printer lands there.
        Run("lpadmin", "-h " & server & " -p pj -E -v file://" & printed & " -P " & dir & "/pj.ppd")
        Run("lpadmin", "-h " & server & " -d pj")
        ' CUPS_SERVER points the CUPS client library in this process at the private server rather
        ' than the system's one.
        Environment.SetEnvironmentVariable("CUPS_SERVER", server)

        ' Each pair is a title and a chord sheet; Alpha is the long song with the page-break
        ' marker.
        For Each s In {({"Pj Alpha", longSong}), ({"Pj Beta", "D      A" & vbLf & "Beta blessed lyrics here"}), ({"Pj Gamma", "Em     C" & vbLf & "Gamma glory text"})}
            Dim rtf As String
            ' The sheet becomes RTF through a RichTextBox with a monospaced font, so the chords
            ' stay above their syllables. The same RTF is stored as both SongFile and LyricsFile.
            Using rtb As New RichTextBox With {.Font = New Drawing.Font("DejaVu Sans Mono", 12), .Text = s(1)}
                rtf = rtb.Rtf
            End Using
            ' LyricsText keeps only the lines without a double space and without the page-break
            ' marker, which drops the chord lines. For example "G      C" goes and "Alpha amazing
            ' words" stays. FirstLine is the title.
            ManageAuthors.runSQL("INSERT INTO Songs(DefaultTitle, SongFile, LyricsFile, LyricsText, FirstLine, songGUID, SongKey, Author) VALUES(@p0, @p1, @p1, @p2, @p0, @p3, 'G', 'Pj Author')",
                                 s(0), rtf, String.Join(vbLf, s(1).Split(CChar(vbLf)).Where(Function(x) Not x.Contains("  ") AndAlso x <> "<page break>")), Guid.NewGuid.ToString)
            ' Gives the song just inserted, which has the highest SongID, its title row, so it
            ' shows up in the song list.
            ManageAuthors.runSQL("INSERT INTO SongTitles(SongID, Title) SELECT max(SongID), @p0 FROM Songs", s(0))
        Next
        GlobalVar.checkpicfolder()
        Dim pdf As New imagectl(True)
        Assert.AreEqual(GdPicture14.GdPictureStatus.OK, pdf.openPDF(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "TwoPages.pdf")))
        ' Pages 1 to 2 of the PDF become the images of the sheet music song, which the preview
        ' test expects to draw as two pages.
        Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, 2, "Pj Sheet Music", New List(Of Author), New List(Of Topic)))
        pdf.closePDF()
        GlobalVar.CurrentUser.ShowStartMenu = False
        GlobalVar.CurrentUser.setpref = True
        JalriLin.My.MyProject.Forms.MDIMain.Show()
        ' Lets the main window finish loading before its menu item is clicked.
        Application.DoEvents()
        ' Opening all songs brings up the SelectSong default instance. Its list and playlist are
        ' shared by every test in this fixture through ss.
        JalriLin.My.MyProject.Forms.MDIMain.AllSongsToolStripMenuItem.PerformClick()
        ss = JalriLin.My.MyProject.Forms.SelectSong
        ' Each song is selected and then added, so the playlist order is Alpha, Beta, Gamma, as
        ' the print and song sheet checks expect.
        For Each t In {"Pj Alpha", "Pj Beta", "Pj Gamma"}
            Choose(t)
            ss.AddToPlaylist()
        Next
        Assert.AreEqual(3, ss.lbPlaylist.Items.Count)
    End Sub

    <OneTimeTearDown>
    Public Sub StopPrinter()
        ' The answerer deals with any dialog raised while the main window closes, so teardown does
        ' not wait on one.
        Using New DialogAnswerer
            JalriLin.My.MyProject.Forms.MDIMain.Close()
        End Using
        ' Kills the daemon only if it is still running and waits up to 5 s for it, then removes
        ' the whole folder, printer output included.
        If cupsd IsNot Nothing AndAlso Not cupsd.HasExited Then cupsd.Kill() : cupsd.WaitForExit(5000)
        Directory.Delete(dir, True)
    End Sub

    Private Sub Choose(title As String)
        ' The song loads on a BackgroundWorker, whose completion must run on the UI thread's context (NUnit restores a
        ' plain one for each test), else it builds and disposes the viewers from a pool thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Using New DialogAnswerer
            ' Selecting the title starts the load. The wait ends once curSong carries that title,
            ' and fails after 10 s.
            ss.lbTitles.SelectedIndex = ss.lbTitles.FindStringExact(title)
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() ss.curSong IsNot Nothing AndAlso ss.curSong.CurrentTitle = title, 10))
            ' A condition that is never true makes this wait a full second, leaving time for the
            ' rest of the load before the answerer is disposed.
            DialogAnswerer.WaitFor(Function() False, 1)
        End Using
    End Sub

    ''' <summary>Answers a dialog later (the answerer's timer stays free): clicks the button of that text.</summary>
    Private Shared Function Press(f As Form, text As String, Optional before As Action = Nothing) As Boolean
        ' BeginInvoke queues the work on the dialog's message loop, so Press returns at once.
        ' before runs first, for example to tick a box, and then the first visible button whose
        ' text without & matches is clicked.
        f.BeginInvoke(Sub()
                          If before IsNot Nothing Then before()
                          All(Of Button)(f).First(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = text).PerformClick()
                      End Sub)
        ' Always returns True, so callers can hand the result straight back as their answer or
        ' keep it, as SongSheetAnswer does in saved.
        Return True
    End Function

    Private Shared Function All(Of T As Control)(c As Control) As IEnumerable(Of T)
        ' Recursive: first the direct children of type T, then those found under each child, so
        ' controls inside nested panels are included.
        Return c.Controls.OfType(Of T).Concat(c.Controls.Cast(Of Control).SelectMany(Function(k) All(Of T)(k)))
    End Function

    Private Shared Function Ctl(f As Form, name As String) As Object
        ' Single fails unless exactly one control with that name exists anywhere in the form.
        Return f.Controls.Find(name, True).Single()
    End Function

    ''' <summary>The answers for the print, page-size and preview dialogs: OK on the print dialog (as a user does, which is
    ''' where Mono wraps the document's print controller), the page-break choice, and the preview closed once drawn (or after 5 s, or on an error).</summary>
    Private Function PrintAnswers(pageBreaks As Boolean, drawn As Func(Of Boolean)) As DialogAnswerer
        ' done holds the dialogs already answered, so a later call does not press their buttons
        ' again. until is the preview's deadline, set when the preview is first seen.
        Dim done As New HashSet(Of Form), until As Date = Date.MaxValue
        Return New DialogAnswerer(Function(f)
                                      If done.Contains(f) Then Return True
                                      If TypeOf f Is PrintPreviewDialog Then
                                          ' A preview first seen at time t stays open until
                                          ' EndPrint has fired or t plus 5 s has passed.
                                          If until = Date.MaxValue Then until = Now.AddSeconds(5)
                                          ' Returning True without adding f to done means the
                                          ' preview is checked again on the next call.
                                          If Not drawn() AndAlso Now < until Then Return True
                                          f.BeginInvoke(Sub() f.Close())
                                      ElseIf TypeOf f Is PrintSizeDialog Then
                                          ' The page-break box is set before OK, so the same
                                          ' document can be run once with breaks and once without.
                                          Press(f, "OK", Sub() Ctl(f, "chkPage").Checked = pageBreaks)
                                      ElseIf f.Text = "Print" Then
                                          Press(f, "OK")
                                      Else
                                          ' An error shown while the preview draws would be drawn again and again.
                                          For Each p In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList
                                              p.Close()
                                          Next
                                          ' Any other form is treated as an error after every open
                                          ' preview is closed. It is not recorded in done, and
                                          ' False is returned.
                                          Return False
                                      End If
                                      done.Add(f)
                                      Return True
                                  End Function)
    End Function

    ''' <summary>Runs a preview (or print) of the document and returns the pages it drew and the print jobs it sent.</summary>
    Private Function Pages(doc As PrintDocument, act As Action, Optional pageBreaks As Boolean = True) As Integer()
        ' n counts PrintPage events. ended turns True at EndPrint, which PrintAnswers takes as the
        ' sign that the preview has been drawn.
        Dim n As Integer = 0, ended As Boolean = False
        ' The job count before the action, so the second result counts only the jobs this action
        ' sent.
        Dim before As Integer = Jobs()
        Dim onPage As PrintPageEventHandler = Sub(s, e) n += 1
        Dim onEnd As PrintEventHandler = Sub(s, e) ended = True
        AddHandler doc.PrintPage, onPage
        AddHandler doc.EndPrint, onEnd
        ' The handlers are removed in Finally, so a failed run does not leave counters attached to
        ' a PrintDocument that later tests use again.
        Try
            Using answers As DialogAnswerer = PrintAnswers(pageBreaks, Function() ended)
                act()
            End Using
        Finally
            RemoveHandler doc.PrintPage, onPage
            RemoveHandler doc.EndPrint, onEnd
        End Try
        ' Returns the pages drawn and the new jobs. For example, a three-page preview that prints
        ' nothing gives {3, 0}.
        Return {n, Jobs() - before}
    End Function

    Private Function Jobs() As Integer
        ' Counts the lines of lpstat's list of all jobs, finished ones included, whose job id
        ' starts with the queue name and a dash.
        Return Run("lpstat", "-h " & server & " -W all -o").Split(CChar(vbLf)).Count(Function(l) l.StartsWith("pj-"))
    End Function

    ''' <summary>The text of the pages the printer wrote (through ps2pdf and pdftotext); pages end in a form feed.</summary>
    Private Function PrintedText() As String
        ' Waits up to 20 s until the output file exists and no pj job is still listed, so the file
        ' is complete before it is converted.
        Assert.IsTrue(DialogAnswerer.WaitFor(Function() File.Exists(printed) AndAlso Not Run("lpstat", "-h " & server & " -o").Contains("pj-"), 20), "nothing printed")
        ' ps2pdf turns the PostScript into PDF, then the output file is deleted so the next print
        ' is waited for afresh. pdftotext -layout writes the text to standard output.
        Run("ps2pdf", printed & " " & dir & "/printed.pdf")
        File.Delete(printed)
        Return Run("pdftotext", "-layout " & dir & "/printed.pdf -")
    End Function

    ''' <summary>Saves the song sheet through RptSongsheet as the given file with the layout given by the radio buttons named.</summary>
    Private Shared Function SongSheetAnswer(file As String, ParamArray choices As String()) As Func(Of Form, Boolean)
        ' saved records that Save was pressed on the song sheet form, so it is pressed only once.
        Dim saved As Boolean = False
        Return Function(f)
                   If TypeOf f Is RptSongsheet Then
                       ' The sheet form is closed only once the file exists and the form is again
                       ' the topmost visible modal form, that is, after the save dialog over it
                       ' has gone.
                       If saved AndAlso IO.File.Exists(file) AndAlso Application.OpenForms.Cast(Of Form).Last(Function(x) x.Modal AndAlso x.Visible) Is f Then
                           f.BeginInvoke(Sub() f.Close())
                       ElseIf Not saved Then
                           ' Ticks each named radio button and then presses Save. Press returns
                           ' True, so saved becomes True here.
                           saved = Press(f, "Save", Sub() Array.ForEach(choices, Sub(c) Ctl(f, c).Checked = True))
                       End If
                       Return True
                   End If
                   ' A save dialog is recognised as a form of type DialogForm whose private owner
                   ' field holds a SaveFileDialog. The file name is typed into FileDialog's
                   ' private fileNameComboBox before Save is pressed.
                   If f.GetType.Name = "DialogForm" AndAlso TypeOf f.GetType.GetField("owner", Flags).GetValue(f) Is SaveFileDialog Then
                       Dim dlg = f.GetType.GetField("owner", Flags).GetValue(f)
                       Return Press(f, "Save", Sub() CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dlg), Control).Text = file)
                   End If
                   ' Names the playlist Pj Sunday, which the Word test then expects as the
                   ' document's header text.
                   If f.Text = "Name of Playlist" Then Return Press(f, "OK", Sub() All(Of TextBox)(f).First.Text = "Pj Sunday")
                   ' Any other form is handed back unanswered.
                   Return False
               End Function
    End Function

    <Test>
    Public Sub Job33_SongSheetSavesThePlaylistLyricsAsAWordDocument()
        Dim docx As String = Path.Combine(dir, "sheet.docx")
        Using answers As New DialogAnswerer(SongSheetAnswer(docx, "wordDocxRadioBtn"))
            ss.tsmExpLyrics.PerformClick()
        End Using
        ' The export leaves the current playlist with FromDB set.
        Assert.IsTrue(GlobalVar.curPlaylist.FromDB)
        Using w = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(docx, False)
            Dim body As String = w.MainDocumentPart.Document.Body.InnerText
            ' Each title and text is looked up in the body. Because the list is ordered and its
            ' first index is found, every later index is found too, and they appear in playlist
            ' order.
            Dim at = {"Pj Alpha", "Alpha verse line 30 of the long song", "Pj Beta", "Beta blessed lyrics here", "Pj Gamma", "Gamma glory text"}.Select(Function(s) body.IndexOf(s)).ToList()
            CollectionAssert.IsOrdered(at)
            Assert.GreaterOrEqual(at(0), 0)
            ' The page-break marker from the long song must not reach the document.
            StringAssert.DoesNotContain("page break", body)
            Assert.AreEqual("Pj Sunday", w.MainDocumentPart.HeaderParts.Single().Header.InnerText)
        End Using
    End Sub

    <Test>
    Public Sub SongSheetAsA5PdfInTwoColumnsHoldsEverySongSideBySide()
        Dim pdf As String = Path.Combine(dir, "sheet.pdf")
        ' Here the form is opened directly with the current playlist, and the radio buttons
        ' pdfRadioBtn, rba2 and rbaA5 are ticked before buttonAdv1 starts the save.
        Using r As New RptSongsheet With {.PL = GlobalVar.curPlaylist}, answers As New DialogAnswerer(SongSheetAnswer(pdf))
            r.Show()
            For Each c In {"pdfRadioBtn", "rba2", "rbaA5"}
                Ctl(r, c).Checked = True
            Next
            Ctl(r, "buttonAdv1").PerformClick()
        End Using
        ' pdfinfo reports the page size in points, and 420 x 595 is A5.
        StringAssert.Contains("Page size:       420 x 595 pts", Run("pdfinfo", pdf))
        ' Columns on A5 (420 pt wide, 72 pt margins): the first from 72 to 200, the second from 220.
        Dim xs = Text.RegularExpressions.Regex.Matches(Run("pdftotext", "-bbox " & pdf & " -"), "<word xMin=""([0-9.]+)""[^>]*>verse</word>").
            Cast(Of Text.RegularExpressions.Match).Select(Function(m) Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)).ToList()
        ' All of the long song's 30 "verse" words must be found. The smallest and largest x show
        ' that both columns are used.
        Assert.AreEqual(30, xs.Count)
        Assert.Less(xs.Min, 200)
        Assert.GreaterOrEqual(xs.Max, 220)
        ' The last song of the playlist must also reach the PDF.
        StringAssert.Contains("Gamma glory text", Run("pdftotext", pdf & " -"))
    End Sub

    <Test>
    Public Sub Job34_PreviewOfTheSongDrawsItsPagesAndPrintsNothing()
        ' Alpha becomes the current song, and its long sheet holds a page-break marker.
        Choose("Pj Alpha")
        Dim main As MDIMain = JalriLin.My.MyProject.Forms.MDIMain
        ' The same preview is run twice, with page breaks and then without.
        Dim breaks = Pages(main.PrintDocument1, AddressOf main.PrintPreview), none = Pages(main.PrintDocument1, AddressOf main.PrintPreview, False)
        ' Honouring the one break in the long song adds exactly one page, and neither preview
        ' sends a job to the printer.
        Assert.AreEqual({none(0) + 1, 0, 0}, {breaks(0), breaks(1), none(1)})
        Assert.Greater(none(0), 0)
    End Sub

    <Test>
    Public Sub SheetMusicPreviewDrawsAPagePerImage()
        Choose("Pj Sheet Music")
        Dim main As MDIMain = JalriLin.My.MyProject.Forms.MDIMain
        ' The sheet music song holds one image per PDF page, and its preview draws one page for
        ' each of the two, with no job sent.
        Assert.AreEqual({2, 0}, Pages(main.PrintDocument2, AddressOf main.PrintPreview))
    End Sub

    <Test>
    Public Sub Job35_PlaylistPrintsItsTitles()
        ' The playlist's print button goes through the print dialog, answered OK, and sends one
        ' job of one page.
        Assert.AreEqual({1, 1}, Pages(JalriLin.My.MyProject.Forms.MDIMain.PrintDocument1, AddressOf ss.tsPrintPL.PerformClick))
        Dim txt As String = PrintedText()
        ' Each page of pdftotext's output ends in a form feed, so one form feed means one page.
        ' The non-empty lines left are the three titles in playlist order.
        Assert.AreEqual(1, txt.Count(Function(c) c = vbFormFeed))
        CollectionAssert.AreEqual({"Pj Alpha", "Pj Beta", "Pj Gamma"}, txt.Split({vbLf, vbFormFeed}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()))
    End Sub

    <Test>
    Public Sub PlaylistPrintedAfterAPreviewStillReachesThePrinter()
        Choose("Pj Beta")
        Dim main As MDIMain = JalriLin.My.MyProject.Forms.MDIMain
        ' A preview through the same PrintDocument1 comes first. The playlist print after it must
        ' still draw its page and send a job.
        Pages(main.PrintDocument1, AddressOf main.PrintPreview)
        Assert.AreEqual({1, 1}, Pages(main.PrintDocument1, AddressOf ss.tsPrintPL.PerformClick))
        StringAssert.Contains("Pj Gamma", PrintedText())
    End Sub

    <Test>
    Public Sub ChordSheetsPreviewEverySongAndBreakPagesOnlyWhenAsked()
        ' The chord sheets of all three songs are previewed with breaks and then without. The one
        ' break in Alpha adds exactly one page.
        Dim breaks = Pages(ss.PrintDocument1, AddressOf ss.tsPrintChordsheet.PerformClick), none = Pages(ss.PrintDocument1, AddressOf ss.tsPrintChordsheet.PerformClick, False)
        Assert.AreEqual({none(0) + 1, 0, 0}, {breaks(0), breaks(1), none(1)})
        ' With breaks off there is still at least one page for each of the three songs.
        Assert.GreaterOrEqual(none(0), 3)
    End Sub

    <Test>
    Public Sub PrintFontSizeOfZeroIsNotKept()
        ' The print font size before the dialog. A size of 0 typed in and confirmed must leave it
        ' unchanged.
        Dim before As Single = GlobalVar.CurrentUser.PrintColour.fSize
        Using answers As New DialogAnswerer, dlg As New PrintSizeDialog
            dlg.Show()
            dlg.cbFSize.Text = "0"
            dlg.OK_Button.PerformClick()
            Assert.AreEqual(before, GlobalVar.CurrentUser.PrintColour.fSize)
        End Using
    End Sub
End Class
