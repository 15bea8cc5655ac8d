' Jobs from the main window (MDIMain): start-up, licence check, first-run preferences, the song list and
' its viewing tools, and MDIMain's menu items and tool-strip buttons reaching their forms.
Imports System.Windows.Forms
Imports VistaDB.Provider

<TestFixture>
Public Class MainWindowJobsTests
    ''' <summary>
    ''' The application's default MDIMain instance is shared by every test, so its visibility,
    ''' selected song and library filter carry over from one test to the next.
    ''' </summary>
    Private Shared ReadOnly Property Main As MDIMain
        Get
            Return JalriLin.My.MyProject.Forms.MDIMain
        End Get
    End Property
    ''' <summary>Adds a chord-sheet song through the AddSong procedure and AddSongTitle, as ManyPDFs1Each does.</summary>
    Private Shared Function AddSong(title As String, chords As String, Optional audio As String = "", Optional notes As String = "",
                                    Optional image As String = "", Optional library As String = "") As Integer
        ' The DataSet holds the tables and columns read by UpdateTitles, UpdateImages and
        ' UpdateSongLibraries. Images and SongLibraries stay empty unless an image or library is
        ' given.
        Dim ds As New DataSet
        ds.Tables.Add("Titles").Columns.Add("Title")
        ds.Tables("Titles").Rows.Add(title)
        ds.Tables.Add("Images").Columns.Add("ImgPath")
        ds.Tables("Images").Columns.Add("Posn", GetType(Integer))
        If image <> "" Then ds.Tables("Images").Rows.Add(image, 1)
        ds.Tables.Add("SongLibraries").Columns.Add("SongNo")
        ds.Tables("SongLibraries").Columns.Add("BookName")
        If library <> "" Then ds.Tables("SongLibraries").Rows.Add("1", library)
        ' The rich-text box only turns the plain chord text into RTF for @SongFile.
        Dim rtb As New RichTextBox With {.Font = New Drawing.Font("DejaVu Sans Mono", 12), .Text = chords}
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDBCommand = con.CreateCommand()
            cmd.CommandText = "AddSong"
            cmd.CommandType = CommandType.StoredProcedure
            ' addAllparams fills the procedure's parameter list. The loop below then gives every
            ' parameter still at Nothing an empty string (string types) or 0 (anything else), so
            ' only the fields these tests use are set by name.
            GlobalVar.dbConnections.addAllparams(cmd)
            cmd.Parameters.Add("@CreateDate", VistaDB.VistaDBType.DateTime).Value = Date.Now
            cmd.Parameters.Add("@Identity", VistaDB.VistaDBType.Int).Direction = ParameterDirection.Output
            For Each p As Common.DbParameter In cmd.Parameters
                ' CObj makes the If operator return Object, so one expression can yield either a
                ' string or an integer.
                If p.Value Is Nothing Then p.Value = If(p.DbType = DbType.String OrElse p.DbType = DbType.AnsiStringFixedLength, CObj(""), 0)
            Next
            With cmd.Parameters
                .Item("@DefaultTitle").Value = title
                .Item("@SongKey").Value = "C"
                .Item("@SongFile").Value = rtb.Rtf
                .Item("@LyricsText").Value = chords
                .Item("@FirstLine").Value = title
                .Item("@AudioPath").Value = audio
                .Item("@Notes").Value = notes
                .Item("@Tempo").Value = 96
                .Item("@FSize").Value = 12
                .Item("@Measure").Value = 4
                .Item("@UseImage").Value = If(image = "", 0, 1)
                .Item("@DefaultDisplay").Value = If(image = "", 0, 1)
                .Item("@ppsBoth").Value = 1
                .Item("@ppsChords").Value = 1
                .Item("@ppsMusic").Value = 1
                .Item("@ImgToPage").Value = ArchivePaging.archImgTopage(1, 1, 1, 0)
                .Item("@MaintDate").Value = Date.Now
                .Item("@songGUID").Value = Guid.NewGuid.ToString
            End With
            cmd.ExecuteNonQuery()
            ' The @Identity output parameter is the new SongID, which the title, image and library
            ' rows are keyed on.
            Dim id As Integer = CInt(cmd.Parameters("@Identity").Value)
            ' Both results are joined so a single assertion requires each update to return an
            ' empty string.
            Assert.AreEqual("", VistaDBConn.UpdateTitles(cmd, id, ds) & VistaDBConn.UpdateImages(cmd, id, ds, "", cmd))
            VistaDBConn.UpdateSongLibraries(cmd, id, ds, "")
            Return id
        End Using
    End Function

    ''' <summary>The main window behind the licence check, first-run dialogs answered, with the song list
    ''' open on the given title (re-read, so songs a test just added are listed).</summary>
    Private Shared Function OpenSong(title As String) As SelectSong
        ' With setpref true and the start menu off, showing the main window skips the first-run
        ' dialogs. Compare FirstRunShowsQuickPrefsAndCancelOpensAllPreferences, where setpref
        ' false brings them up.
        GlobalVar.CurrentUser.setpref = True
        GlobalVar.CurrentUser.ShowStartMenu = False
        If Not Main.Visible Then Main.Show()
        Application.DoEvents()
        Main.DisplayAllTitles()
        ' The titles are re-read before refreshing, so songs inserted by the calling test are
        ' already in the list.
        Main.tsbRefresh.PerformClick()
        Dim i As Integer = JalriLin.My.MyProject.Forms.SelectSong.lbTitles.FindStringExact(title)
        ' FindStringExact returns -1 for a title that is not listed, such as "", so OpenSong("")
        ' leaves the selection as it was.
        If i >= 0 Then JalriLin.My.MyProject.Forms.SelectSong.lbTitles.SelectedIndex = i
        WaitLoaded()
        Return JalriLin.My.MyProject.Forms.SelectSong
    End Function

    ''' <summary>SelectSong loads the chosen song on a background worker; this waits until it is shown.</summary>
    Private Shared Sub WaitLoaded()
        ' A ten-second cap stops a load that never finishes from hanging the run; the caller's
        ' assertions then fail instead.
        Dim until As Date = Now.AddSeconds(10)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Main.StatusStrip.Items(1).Text = "Loading song details ..." AndAlso Now < until
    End Sub

    ''' <summary>Runs act while a timer closes each modal dialog that opens; returns their names (or captions).</summary>
    Private Shared Function Dialogs(act As Action, Optional before As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        ' A Windows Forms timer ticks through the message loop, and that loop keeps running inside
        ' a modal ShowDialog. The Tick handler can therefore close dialogs while act is still
        ' blocked.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to a list first, because closing a form
                               ' changes Application.OpenForms during the loop.
                               For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If fo.Modal AndAlso fo.Visible Then
                                       seen.Add(If(fo.Name = "", fo.Text, fo.Name))
                                       ' The before hook runs while the dialog is still open, so a
                                       ' test can type into it and read its results before it
                                       ' closes.
                                       If before IsNot Nothing Then before(fo)
                                       fo.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            ' The timer is stopped even when act throws, so it cannot close dialogs that belong to
            ' later tests.
            t.Stop()
        End Try
        Return seen
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        ' Only visible instances count, so a hidden or already closed form is skipped; Nothing
        ' comes back when none is open.
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
    End Function

    <Test>
    Public Sub StartUpCopiesTheTemplateDatabaseAndSamples()
        Dim dataDir As String = Path.GetDirectoryName(GlobalVar.dbConnections.curDataPath & "\x")
        Assert.IsFalse(GlobalVar.gDBnotfound)
        ' A fresh start must have put a real database file of more than 5000 bytes in the data
        ' path, and sample files in both the picture and audio folders.
        Assert.Greater(New FileInfo(Path.Combine(GlobalVar.dbConnections.curDataPath, "PM5jubaldb.vdb5")).Length, 5000)
        Assert.IsTrue(Directory.GetFiles(GlobalVar.picFolder).Length > 0)
        Assert.IsTrue(Directory.GetFiles(GlobalVar.audioFolder).Length > 0)
    End Sub

    <Test>
    Public Sub OldDatabaseIsBackedUpBeforeItsUpgrade()
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDBCommand = con.CreateCommand()
            ' Dropping a column makes the database look like an older schema, so initialisedb
            ' upgrades it. Exactly one backup copy of the database file must appear anywhere under
            ' backups, and a user must still be loaded.
            cmd.CommandText = "ALTER TABLE Songs DROP COLUMN songnumber"
            cmd.ExecuteNonQuery()
        End Using
        GlobalVar.initialisedb()
        Dim backups = Path.Combine(GlobalVar.dbConnections.curDataPath, "backups")
        Assert.AreEqual(1, Directory.GetFiles(backups, "PM5jubaldb.vdb5", SearchOption.AllDirectories).Length)
        Assert.AreNotEqual(0, GlobalVar.CurrentUser.userID)
    End Sub

    <Test>
    Public Sub UnregisteredCopyIsRefusedByActivation()
        Assert.IsFalse(New UserRegistration().IsRegistered)
        ' The PingHost setting is pointed at the local machine before any activation attempt.
        JalriLin.My.MySettings.Default.Item("PingHost") = "127.0.0.1"
        Using frm As New Activation
            frm.Show()
            ' Each click checks one field, in order: an empty key, then a name of only a space,
            ' then an email whose domain has no dot. Each time the status label names the first
            ' field that fails.
            frm.btnActivate.PerformClick()
            Assert.AreEqual("Please enter your Product Key!", frm.lblStatus.Text)
            frm.tbKey.Text = "ABCD-EFGH-IJKL-MNOP"
            frm.tbName.Text = " "
            frm.btnActivate.PerformClick()
            Assert.AreEqual("Please enter your full name or organisation!", frm.lblStatus.Text)
            frm.tbName.Text = "Test Church"
            frm.tbEmail.Text = "music@example"
            frm.btnActivate.PerformClick()
            Assert.AreEqual("Invalid email address!", frm.lblStatus.Text)
            frm.tbEmail.Text = "music@example.org"
            ' Once every field is well formed, the key itself is rejected. Exactly one infoMessage
            ' dialog is shown, and the status asks for the key again.
            Assert.AreEqual({"infoMessage"}, Dialogs(Sub() frm.btnActivate.PerformClick()).ToArray)
            Assert.AreEqual("Incorrect Product Key - please re-enter", frm.lblStatus.Text)
        End Using
        ' The failed attempt must leave the copy unregistered.
        Assert.IsFalse(New UserRegistration().IsRegistered)
    End Sub

    <Test>
    Public Sub FirstRunShowsQuickPrefsAndCancelOpensAllPreferences()
        ' With setpref false the main window runs its first-run path.
        GlobalVar.CurrentUser.setpref = False
        GlobalVar.CurrentUser.ShowStartMenu = False
        ' A separate MDIMain is used so the shared Main is never shown with first-run settings; it
        ' is disposed afterwards.
        Dim frm As New MDIMain
        Dim seen = Dialogs(Sub() frm.Show())
        frm.Hide()
        frm.Dispose()
        ' The timer closes QuickPrefs, which counts as a cancel, and the full myPreferences dialog
        ' must follow. Closing them must still mark preferences as set.
        Assert.AreEqual({"QuickPrefs", "myPreferences"}, seen.Take(2).ToArray)
        Assert.IsTrue(GlobalVar.CurrentUser.setpref)
    End Sub

    <Test>
    Public Sub SongListShowsTheSongsOfTheDatabaseAndOfTheChosenLibrary()
        AddSong("List Song Alpha", "C  G" & vbCrLf & "Alpha line")
        ' Only Beta is placed in the "List Hymnal" library, so filtering on it must drop Alpha.
        AddSong("List Song Beta", "D  A" & vbCrLf & "Beta line", library:="List Hymnal")
        Dim ss = OpenSong("List Song Beta")
        Assert.AreSame(Main, ss.MdiParent)
        Dim titles = Function() ss.lbTitles.Items.Cast(Of Object).Select(Function(o) ss.lbTitles.GetItemText(o)).ToList
        Assert.Contains("List Song Alpha", titles())
        Assert.Contains("List Song Beta", titles())
        Assert.AreEqual("List Song Beta", ss.curSong.defTitle)
        ' Libraries are re-read and the library menu rebuilt, so the library just created appears
        ' as an entry.
        VistaDBConn.setLibraries()
        Main.createLibMenu()
        Try
            Main.tsbLibSongs.PerformClick()
            ' First throws when no entry has that text, failing the test before the popup checks.
            Dim entry = Main.tsLib.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "List Hymnal")
            Assert.IsTrue(Main.popuplib.IsShowing)
            ' The popup is expected at the library button: its top-left corner is 10 pixels in
            ' from the tool strip's left edge, just below the strip, at the popup's own size. The
            ' entry must lie inside that rectangle.
            Dim shown As New Drawing.Rectangle(Main.ToolStripMain.PointToScreen(New Drawing.Point(10, Main.ToolStripMain.Height)), Main.popuplib.Size)
            Assert.IsTrue(shown.Contains(Main.tsLib.RectangleToScreen(entry.Bounds)), "entry inside the popup at the button")
            ' The chosen entry must sit below the first item, which is the entry the Finally block
            ' clicks to clear the filter.
            Assert.Greater(entry.Bounds.Top, Main.tsLib.Items(0).Bounds.Bottom)
            entry.PerformClick()
            Assert.IsFalse(Main.popuplib.IsShowing)
            Assert.AreEqual({"List Song Beta"}, titles().ToArray)
            Assert.AreEqual("List Hymnal", Main.tsbLibSongs.Text)
        Finally
            ' Clicking the first library entry restores the full list even when an assertion
            ' failed, because Main and its filter are shared with later tests.
            Main.tsLib.Items(0).PerformClick()
        End Try
        Assert.Contains("List Song Alpha", titles())
    End Sub

    <Test>
    Public Sub GermanSongCountReadsTitel()
        AddSong("Count Song", "G" & vbCrLf & "x")
        GlobalVar.CurrentUser.UserLanguage = "German"
        Try
            Dim ss = OpenSong("Count Song")
            ' In German the record label starts with the number of listed titles followed by
            ' "Titel, ".
            StringAssert.StartsWith(ss.lbTitles.Items.Count & " Titel, ", ss.lblRecs.Text)
        Finally
            ' The language is reset even on failure, so later tests read English text.
            GlobalVar.CurrentUser.UserLanguage = "English"
        End Try
    End Sub

    <Test>
    Public Sub TypingATitleAndSearchingLyricsTextFindTheSong()
        AddSong("Search Song", "E  B" & vbCrLf & "Zephyrwords in the lyrics")
        Dim ss = OpenSong("")
        GlobalVar.AutoComplete = True
        ' With AutoComplete on, typing part of a title completes it to the full title and loads
        ' that song in the background, hence the wait.
        ss.tbtitles.Text = "Search S"
        WaitLoaded()
        Assert.AreEqual("Search Song", ss.tbtitles.Text)
        Assert.AreEqual("Search Song", ss.curSong.defTitle)
        ' Tab 1 is the lyrics search. A word found only in this song's lyrics must list exactly
        ' that one song.
        ss.tcSongs.SelectedIndex = 1
        ss.tbText.Text = "Zephyrwords"
        Assert.AreEqual({"Search Song"}, ss.lbSearch.Items.Cast(Of Object).Select(Function(o) ss.lbSearch.GetItemText(o)).ToArray)
    End Sub

    <Test>
    Public Sub FindSongListsMatchesAcrossFields()
        AddSong("Find Song Target", "F  C" & vbCrLf & "Quixotic harmonies")
        OpenSong("Find Song Target")
        Dim hits As Integer = -1
        Dim seen = Dialogs(Sub() Main.tsbSearch.PerformClick(),
                           Sub(fo)
                               ' The search text is typed while the modal FindSong is open.
                               ' Lower-case "quixotic" must still match "Quixotic".
                               CType(fo, FindSong).tball.Text = "quixotic"
                               hits = CType(fo, FindSong).lbList.Items.Count
                           End Sub)
        Assert.AreEqual({"FindSong"}, seen.ToArray)
        Assert.AreEqual(1, hits)
    End Sub

    <Test>
    Public Sub SelectedSongShowsItsChordSheetInItsOwnKeyWithCapoChordsAndTransposes()
        AddSong("Transpose Song", "C       G" & vbCrLf & "Amazing line")
        Dim ss = OpenSong("Transpose Song")
        Assert.AreEqual("Transpose Song", ss.curSong.defTitle)
        ' The key list shows the offset then the key, so "0 (C)" is the song's own key
        ' untransposed.
        StringAssert.StartsWith("0 (C)", ss.cbachgKey.Text)
        StringAssert.StartsWith("C       G", ss.rtbSong.Text)
        StringAssert.Contains("Amazing line", ss.rtbSong.Text)
        ss.chkCapo.Checked = True
        ' With the capo key A, each chord is followed by the shape played with the capo. A shapes
        ' three semitones up sound as C, and E shapes three up sound as G, giving "C(A)" and
        ' "G(E)".
        ss.cbaCapoKey.SelectedItem = "A"
        ' rtbCapo is a private field, so it is read through reflection.
        Dim capo = CType(GetType(SelectSong).GetField("rtbCapo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ss), RichTextBox)
        StringAssert.StartsWith("C(A)    G(E)", capo.Text)
        ss.chkCapo.Checked = False
        ' Index 4 moves the sheet a whole tone up: C becomes D and G becomes A, keeping their
        ' column positions.
        ss.cbachgKey.SelectedIndex = 4
        StringAssert.StartsWith("D       A", ss.rtbSong.Text)
    End Sub

    <Test>
    Public Sub SelectAllThenCopyOnTheLyricsTabCopiesTheLyrics()
        AddSong("Copy Song", "C       G" & vbCrLf & "Copied line" & vbCrLf)
        Dim ss = OpenSong("Copy Song")
        ' Tab 1 shows the lyrics alone, so the copied text begins with the lyric line, not the "C
        ' G" chord line.
        ss.tcDisplayType.SelectedIndex = 1
        ss.cmSelAll.PerformClick()
        ss.cmCopy.PerformClick()
        StringAssert.StartsWith("Copied line", Clipboard.GetText())
    End Sub

    <Test>
    Public Sub MagnifierTurnsOnForTheSheetMusicPages()
        AddSong("Magnify Song", "", image:="Sample.png")
        Dim ss = OpenSong("Magnify Song")
        ' pcolImgCtls is SelectSong's private collection of the imagectl objects for the song's
        ' pages.
        Dim ctls = CType(GetType(SelectSong).GetField("pcolImgCtls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ss),
                         Collection).Cast(Of imagectl).ToList
        Assert.IsNotEmpty(ctls)
        ' Starting from unchecked, the two clicks switch the magnifier on and then off in every
        ' page control.
        Main.tsbMagnify.Checked = False
        Main.tsbMagnify.PerformClick()
        Assert.IsTrue(ctls.All(Function(c) c.MagnifyOn))
        Main.tsbMagnify.PerformClick()
        Assert.IsTrue(ctls.All(Function(c) Not c.MagnifyOn))
    End Sub

    <Test>
    Public Sub ASongStoredWithNoMusicKeyLoadsItsSongKeyAsMusicKey()
        Dim id = AddSong("No Music Key Song", "C" & vbCrLf & "x")
        ' runSQL binds id to @p0. Clearing musicKey makes the load fall back to the SongKey "C"
        ' set in AddSong.
        ManageAuthors.runSQL("UPDATE Songs SET musicKey = NULL WHERE SongID = @p0", id)
        Dim loaded As New Song
        VistaDBConn.setThisSong(loaded, id)
        Assert.AreEqual("C", loaded.EnglishMusicKey)
    End Sub

    <Test>
    Public Sub NotesButtonShowsTheSongsNotesAndSavesAnEdit()
        Dim id = AddSong("Notes Song", "G" & vbCrLf & "x", notes:="Capo two for the band")
        OpenSong("Notes Song")
        Main.tbNotes.PerformClick()
        Dim frm = OpenForm(Of SongNotes)()
        Assert.IsNotNull(frm)
        Assert.AreEqual("Capo two for the band", frm.rtbNotes.Text)
        ' Editing must be switched on before the text change. The saved value is then checked by
        ' re-reading the song from the database.
        frm.tsEditNotes.PerformClick()
        frm.rtbNotes.Text = "Capo three"
        frm.tsSaveNotes.PerformClick()
        frm.Close()
        Dim saved As New Song
        VistaDBConn.setThisSong(saved, id)
        Assert.AreEqual("Capo three", saved.Notes)
    End Sub

    <Test>
    Public Sub AudioButtonOpensThePlayerAndTogglesPlayPause()
        ' The file only needs to exist in the audio folder under the name stored as the song's
        ' audio path.
        File.WriteAllBytes(Path.Combine(GlobalVar.audioFolder, "own.wav"), {0, 1, 2, 3})
        AddSong("Audio Song", "A" & vbCrLf & "x", audio:="own.wav")
        OpenSong("Audio Song")
        Main.tbAudio.PerformClick()
        Application.DoEvents()
        Dim frm = OpenForm(Of WMediaPlayer)()
        Assert.IsNotNull(frm)
        StringAssert.EndsWith("own.wav", frm.AxWindowsMediaPlayer1.URL)
        ' The first click opens the player and starts playing; a second click on the same button
        ' pauses it.
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPlaying, frm.AxWindowsMediaPlayer1.playState)
        Main.tbAudio.PerformClick()
        Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, frm.AxWindowsMediaPlayer1.playState)
        frm.Close()
    End Sub

    <Test>
    Public Sub TempoButtonShowsTheSongsTempo()
        AddSong("Tempo Song", "B" & vbCrLf & "x")
        OpenSong("Tempo Song")
        Main.tsbTempo.PerformClick()
        Dim frm = OpenForm(Of Tempo)()
        Assert.IsNotNull(frm)
        ' 96 is the tempo AddSong stores for every song.
        Assert.AreEqual("96", frm.lblTempo.Text)
        frm.Close()
    End Sub

    ''' <summary>Power of one frequency in the first second of a 16-bit mono WAV stream.</summary>
    Private Shared Function Power(wav As Stream, hz As Double) As Double
        Dim b(CInt(wav.Length) - 1) As Byte
        wav.Position = 0
        wav.Read(b, 0, b.Length)
        ' The sample rate is read from byte 24 of a standard WAV header, and 16-bit samples start
        ' at byte 44.
        Dim rate As Integer = BitConverter.ToInt32(b, 24), c As Double, s As Double
        ' At most one second of audio is summed, or fewer samples if the stream is shorter. At
        ' 44100 Hz that is 44100 samples.
        For i As Integer = 0 To Math.Min(rate, (b.Length - 44) \ 2) - 1
            c += BitConverter.ToInt16(b, 44 + 2 * i) * Math.Cos(2 * Math.PI * hz * i / rate)
            s += BitConverter.ToInt16(b, 44 + 2 * i) * Math.Sin(2 * Math.PI * hz * i / rate)
        Next
        ' Correlating with a cosine and a sine at hz gives the squared magnitude of that one
        ' frequency component, whatever the phase.
        Return c * c + s * s
    End Function

    <Test>
    Public Sub EachStringClickedOnTheTunersNeckPlaysItsOwnPitch()
        Dim heard As New List(Of Integer)
        Dialogs(Sub() Main.tsbTuner.PerformClick(),
                Sub(f)
                    Dim neck As PictureBox = CType(f, Tuner).PictureBox1
                    ' SoundPlayer is private; its Stream holds the tone the last click produced.
                    Dim player = CType(GetType(Tuner).GetField("SoundPlayer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Media.SoundPlayer)
                    ' Each pair is a y position on the neck image and the pitch of a
                    ' standard-tuned guitar string, from low E at 82.41 Hz to high E at 329.63 Hz.
                    ' The positions are 13 pixels apart.
                    For Each band In {(98, 82.41), (111, 110.0), (124, 146.83), (137, 196.0), (150, 246.94), (163, 329.63)}
                        ' Positions outside the neck are skipped, so a smaller image gives fewer
                        ' pitches and fails the final assertion.
                        If Not neck.ClientRectangle.Contains(250, band.Item1) Then Continue For
                        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(neck, {New MouseEventArgs(MouseButtons.Left, 1, 250, band.Item1, 0)})
                        If player.Stream Is Nothing Then Continue For
                        Dim p As Double = Power(player.Stream, band.Item2)
                        ' The pitch counts as heard only if its power beats the power 3% below and
                        ' 3% above it. For 110 Hz that means beating 106.7 Hz and 113.3 Hz.
                        If p > Power(player.Stream, band.Item2 * 0.97) AndAlso p > Power(player.Stream, band.Item2 * 1.03) Then heard.Add(CInt(band.Item2))
                    Next
                End Sub)
        ' CInt rounds each frequency: 82.41 becomes 82, 146.83 becomes 147, 246.94 becomes 247 and
        ' 329.63 becomes 330.
        Assert.AreEqual({82, 110, 147, 196, 247, 330}, heard.ToArray)
    End Sub

    <Test>
    Public Sub MenuItemsAndButtonsReachTheirForms()
        OpenSong("")
        ' Each item must open exactly one modal dialog, with the given name or caption.
        Dim cases As New Dictionary(Of ToolStripItem, String) From {
            {Main.tsbTuner, "Tuner"}, {Main.AboutToolStripMenuItem, "AboutBox2"}, {Main.tsmReview, "submitreview"},
            {Main.mnuAppearance, "frmDPIaware"}, {Main.SettingsToolStripMenuItem, "myPreferences"},
            {Main.tsbReports, "RptSongs"}, {Main.ContentsToolStripMenuItem, "QuickHelp"}, {Main.tsmTouch, "frmTouchAreas"},
            {Main.tsbStore, "pmStore"}, {Main.tsbRedeem, "RedeemVoucher"},
            {Main.tsmManageLinkIcons, "ManageLinkIcons"}, {Main.StartupGuideToolStripMenuItem, "StartGuide"},
            {Main.CCLINumberToolStripMenuItem, "CCLI"}, {Main.PrintPlaylistToolStripMenuItem, "Print"}}
        For Each c In cases
            Assert.AreEqual({c.Value}, Dialogs(Sub() c.Key.PerformClick()).ToArray, c.Key.Name)
        Next
        ' New opens a SongEditor as the active MDI child. Close All must then remove every MDI
        ' child, including the song list.
        Main.NewToolStripButton.PerformClick()
        Assert.IsInstanceOf(Of SongEditor)(Main.ActiveMdiChild)
        Main.CloseAllToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Assert.IsEmpty(Main.MdiChildren)
        ' These items are tried after all children are closed. A value with a comma lists several
        ' dialogs in the order they must appear, such as Confirm followed by the PDF form.
        cases = New Dictionary(Of ToolStripItem, String) From {
            {Main.mnuUpdate, "UpdateApp"}, {Main.tsbManageLibs, "ManageLibraries"}, {Main.TopicsToolStripMenuItem, "ManageCats2"},
            {Main.tsmAuthors, "ManageAuthors"}, {Main.tsmImportParts, "NewPart"}, {Main.BackupToolStripMenuItem, "Backupnew"},
            {Main.tsmDbaseMaint, "DatabaseMaint"}, {Main.PicturesMenuItem, "Pictures"}, {Main.ImportToolStripMenuItem, "ImportPMzip"},
            {Main.ExportToolStripMenuItem, "Export"}, {Main.RestoreToolStripMenuItem, "Restorenew"}, {Main.tsmRestorePrev, "ImportfromExternal2"},
            {Main.tsmPDFsingle, "Confirm,ManyPDFs1Each"}, {Main.tsmPDFMultiple, "Confirm,OnePDFManySongs"}}
        For Each c In cases
            Assert.AreEqual(c.Value.Split(","c), Dialogs(Sub() c.Key.PerformClick()).ToArray, c.Key.Name)
        Next
        ' The same menu item toggles the main tool strip: the first click hides it and the second
        ' shows it again.
        Main.ToolBarToolStripMenuItem.PerformClick()
        Assert.IsFalse(Main.ToolStripMain.Visible)
        Main.ToolBarToolStripMenuItem.PerformClick()
        Assert.IsTrue(Main.ToolStripMain.Visible)
    End Sub

    <Test>
    Public Sub FindSongDetailsShowAnAuthorWithoutCategoryAndItsCcliNumber()
        Dim id As Integer = AddSong("Find Details Target", "D  A" & vbCrLf & "Marmalade skies")
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDBCommand = con.CreateCommand()
            ' The author and CCLI number are set directly with a parameterised update, and no
            ' category is given.
            cmd.CommandText = "update Songs set Author = 'Ada Songwright', CCLINumber = '4242' where SongID = @id"
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
        End Using
        OpenSong("Find Details Target")
        Dim details As String = ""
        Dialogs(Sub() Main.tsbSearch.PerformClick(),
                Sub(fo)
                    CType(fo, FindSong).tball.Text = "marmalade"
                    details = CType(fo, FindSong).lblDetails.Text
                End Sub)
        ' With no category, the details line holds only the author, then "; CCLI#: " and the
        ' number.
        Assert.AreEqual("Ada Songwright; CCLI#: 4242", details)
    End Sub
End Class
