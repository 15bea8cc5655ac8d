' The full-screen performance display and its page annotations, opened from the song list as
' MDIMain does, on a song whose sheet-music pages come from a two-page PDF (TwoPages.pdf).
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class FullScreenJobsTests
    ''' <summary>
    ''' The song list opened once for all tests; choose and the full-screen helpers work through it.
    ''' </summary>
    Private ss As SelectSong

    <OneTimeSetUp>
    Public Sub AddSongAndOpenTheSongList()
        GlobalVar.checkpicfolder()
        Dim pdf As New imagectl(True)
        ' TwoPages.pdf is found three folders above the test's output directory.
        Assert.AreEqual(GdPicture14.GdPictureStatus.OK, pdf.openPDF(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "TwoPages.pdf")))
        ' Two songs from one PDF: Fs Two Pages takes pages 1 and 2, and Fs Audio Song takes only
        ' page 1.
        Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, 2, "Fs Two Pages", New List(Of Author), New List(Of Topic)))
        Assert.AreEqual("", ManyPDFs1Each.AddPDFSong(pdf, 1, 1, "Fs Audio Song", New List(Of Author), New List(Of Topic)))
        pdf.closePDF()
        Dim wav As String = Path.Combine(GlobalVar.audioFolder, "fs_tone.wav")
        ' New Byte(43) gives 44 zero bytes, because a VB array bound is the last index.
        File.WriteAllBytes(wav, New Byte(43) {})
        Using con As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDB.Provider.VistaDBCommand = con.CreateCommand()
            ' The song is found through its title row, and exactly one song must be updated.
            cmd.CommandText = "Update Songs set AudioPath = @a where SongID in (select SongID from SongTitles where Title = @t)"
            cmd.Parameters.AddWithValue("@a", wav)
            cmd.Parameters.AddWithValue("@t", "Fs Audio Song")
            Assert.AreEqual(1, cmd.ExecuteNonQuery())
        End Using
        GlobalVar.CurrentUser.ShowStartMenu = False
        GlobalVar.CurrentUser.setpref = True
        JalriLin.My.MyProject.Forms.MDIMain.Show()
        Application.DoEvents()
        JalriLin.My.MyProject.Forms.MDIMain.AllSongsToolStripMenuItem.PerformClick()
        ' SelectSong is read from the default instance that the All Songs menu opened.
        ss = JalriLin.My.MyProject.Forms.SelectSong
    End Sub

    <OneTimeTearDown>
    Public Sub CloseMain()
        JalriLin.My.MyProject.Forms.MDIMain.Close()
    End Sub

    Private Sub choose(title As String)
        ' FindString gives the first title starting with the text; DoEvents lets the selection
        ' reach curSong before it is checked.
        ss.lbTitles.SelectedIndex = ss.lbTitles.FindString(title)
        Application.DoEvents()
        Assert.AreEqual(title, ss.curSong.CurrentTitle)
    End Sub

    Private Function openFullScreen(Optional title As String = "Fs Two Pages") As FullScreenNew
        choose(title)
        ' The full-screen form returned is the default instance that DisplayFullScreen showed.
        ss.DisplayFullScreen(False)
        Application.DoEvents()
        Return JalriLin.My.MyProject.Forms.FullScreenNew
    End Function

    Private Shared Function page(fs As FullScreenNew) As GdPicture14.GdViewer
        ' The first visible viewer among the form's direct controls is the page currently shown.
        Return fs.Controls.OfType(Of GdPicture14.GdViewer)().First(Function(v) v.Visible)
    End Function

    ' A left-button event as the control's own mouse handling receives it.
    Private Shared Sub mouse(c As Control, what As String, x As Integer, y As Integer)
        ' OnMouseDown, OnMouseMove or OnMouseUp is protected and is called by reflection; the
        ' event has the left button, one click and no wheel movement.
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    ' A tap at a screen point: the touch areas read the cursor's screen position, as on a form
    ' that fills the screen from its origin.
    Private Shared Sub tap(c As Control, x As Integer, y As Integer)
        ' The real cursor is moved because the touch areas read its screen position; the same
        ' point in client coordinates goes into the mouse events.
        Cursor.Position = New Point(x, y)
        Dim p As Point = c.PointToClient(Cursor.Position)
        mouse(c, "Down", p.X, p.Y)
        mouse(c, "Up", p.X, p.Y)
    End Sub

    ' A page turn after the pedal's bounce delay has passed.
    Private Shared Sub turn(fs As FullScreenNew, k As Keys)
        ' Waiting minDelay plus 50 ms makes sure the key is not taken as a bounce of the previous
        ' turn.
        Threading.Thread.Sleep(GlobalVar.CurrentUser.minDelay + 50)
        fs.FullScreen_KeyDown(fs, New KeyEventArgs(k))
    End Sub

    <Test>
    Public Sub PagesTurnWithTheKeysAndTheTouchAreasButNotOnABounce()
        Dim fs As FullScreenNew = openFullScreen()
        Try
            Assert.AreEqual("1 of 2", fs.lblpaging.Text)
            turn(fs, Keys.PageDown)
            Assert.AreEqual("2 of 2", fs.lblpaging.Text)
            ' Pressed right after the turn, without the wait, so it falls within minDelay.
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.PageUp))
            Assert.AreEqual("2 of 2", fs.lblpaging.Text, "a second press within minDelay is a bounce")
            turn(fs, Keys.PageUp)
            Assert.AreEqual("1 of 2", fs.lblpaging.Text)
            ' The tap needs the same wait, since it also turns the page.
            Threading.Thread.Sleep(GlobalVar.CurrentUser.minDelay + 50)
            Dim v As GdPicture14.GdViewer = page(fs)
            ' A point at 95% of the width and half the height lies in the touch area that turns
            ' forward.
            tap(v, CInt(fs.Width * 0.95), fs.Height \ 2)
            Assert.AreEqual("2 of 2", fs.lblpaging.Text)
        Finally
            ' Escape closes the full screen even when an assertion fails.
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))
        End Try
    End Sub

    Private Shared Function pagePath(posn As Integer) As String
        Using con As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDB.Provider.VistaDBCommand = con.CreateCommand()
            ' The path of the page at Posn for the two-page song, read straight from the database.
            cmd.CommandText = "select i.ImgPath from SongImages i join SongTitles t on t.SongID = i.SongID where t.Title = @t and i.Posn = @p"
            cmd.Parameters.AddWithValue("@t", "Fs Two Pages")
            cmd.Parameters.AddWithValue("@p", posn)
            Return CStr(cmd.ExecuteScalar())
        End Using
    End Function

    <Test>
    Public Sub ALineBurntInBecomesPartOfThePageImage()
        ' Page 2's file before burning, compared below with the file the page has afterwards.
        Dim before As String = pagePath(2)
        Dim fs As FullScreenNew = openFullScreen()
        Try
            turn(fs, Keys.PageDown)
            Dim v As GdPicture14.GdViewer = page(fs)
            Dim mid As Point = v.PointToScreen(New Point(v.Width \ 2, v.Height \ 2))
            ' A tap in the middle of the page opens the annotation tools.
            tap(v, mid.X, mid.Y)
            fs.tsbStraightline.PerformClick()
            ' A straight line from (100, 300) to (300, 450) in the viewer's client coordinates.
            mouse(v, "Down", 100, 300)
            mouse(v, "Move", 300, 450)
            mouse(v, "Up", 300, 450)
            ' The answerer confirms the burn dialog and keeps its text, which must mention burn.
            Using answers As New DialogAnswerer
                fs.tsBurnAnnot.PerformClick()
                Assert.That(answers.Seen, Has.Some.Contains("burn"))
            End Using
            ' Once burnt in, the line is no longer an annotation.
            Assert.AreEqual(0, v.GetAnnotationCount())
        Finally
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))
        End Try
        Dim after As String = pagePath(2)
        StringAssert.StartsWith("PM5_burnAnnot_", after)
        ' Both images are read through memory streams, so the files are not held open.
        Using a As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(GlobalVar.picFolder, before)))), b As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(GlobalVar.picFolder, after))))
            Dim darker As Integer = 0
            ' Every second pixel in both directions is compared, with bounds taken from the old
            ' image; a pixel counts when its brightness (0 to 1) fell by more than 0.3.
            For y As Integer = 0 To a.Height - 1 Step 2
                For x As Integer = 0 To a.Width - 1 Step 2
                    If b.GetPixel(x, y).GetBrightness() < a.GetPixel(x, y).GetBrightness() - 0.3 Then darker += 1
                Next
            Next
            Assert.Greater(darker, 50, "the line is drawn into the page")
        End Using
    End Sub

    <Test>
    Public Sub TheAKeyPlaysAndPausesTheSongsAudioBesideThePlaylist()
        Dim fs As FullScreenNew = openFullScreen("Fs Audio Song")
        Try
            Assert.AreEqual(WMPLib.WMPPlayState.wmppsStopped, fs.AxWindowsMediaPlayer1.playState)
            ' P is pressed before A, and A must still start the audio after it.
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.P))
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.A))
            Assert.AreEqual(WMPLib.WMPPlayState.wmppsPlaying, fs.AxWindowsMediaPlayer1.playState)
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.A))
            Assert.AreEqual(WMPLib.WMPPlayState.wmppsPaused, fs.AxWindowsMediaPlayer1.playState)
        Finally
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))
        End Try
    End Sub

    <Test>
    Public Sub TheSongEditorShowsThePagesBeingEditedFullScreen()
        choose("Fs Two Pages")
        ' EditSong opens the editor as the active MDI child.
        ss.EditSong()
        Application.DoEvents()
        Dim ed As SongEditor = CType(JalriLin.My.MyProject.Forms.MDIMain.ActiveMdiChild, SongEditor)
        Try
            ed.DisplayFullScreen()
            Application.DoEvents()
            Dim efs As EditorFullScreen = JalriLin.My.MyProject.Forms.EditorFullScreen
            Assert.IsTrue(efs.Visible)
            ' The editor's full-screen view holds both pages of the song.
            Assert.AreEqual(2, efs.mySong.Images.Count)
            efs.Close()
        Finally
            ed.Close()
        End Try
    End Sub

    <Test>
    Public Sub ALineWithChangedWidthAndOpacityIsSavedAndShownAgain()
        Dim fs As FullScreenNew = openFullScreen()
        Dim v As GdPicture14.GdViewer = page(fs)
        Dim mid As Point = v.PointToScreen(New Point(v.Width \ 2, v.Height \ 2))
        tap(v, mid.X, mid.Y)
        Assert.IsTrue(fs.tsPanel.Visible, "a tap in the middle of the page starts annotating")
        fs.tsbStraightline.PerformClick()
        mouse(v, "Down", 100, 300)
        mouse(v, "Move", 300, 450)
        mouse(v, "Up", 300, 450)
        fs.tsbSelect.PerformClick()
        ' (200, 375) is the line's midpoint: (100 + 300) / 2 and (300 + 450) / 2.
        mouse(v, "Down", 200, 375)
        mouse(v, "Up", 200, 375)
        Assert.IsTrue(fs.pnlProps.Visible, "the selected line shows its properties")
        fs.nupLineWidth.Value = 0.08D
        ' The opacity is read back as 0.4, a tenth of the trackbar value 4.
        fs.tbOpacity.Value = 4
        fs.tsmSave.PerformClick()
        ' Escape after saving closes the view, and reopening loads the saved annotation.
        fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))

        fs = openFullScreen()
        Try
            v = page(fs)
            Assert.AreEqual(1, v.GetAnnotationCount())
            Dim line As GdPicture14.Annotations.Annotation = v.GetAnnotationFromIdx(0)
            Assert.AreEqual(0.08F, line.BorderWidth, 0.0001)
            Assert.AreEqual(0.4F, line.Opacity, 0.0001)
        Finally
            fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))
        End Try
    End Sub

    <Test>
    Public Sub ASymbolAMarkAndAPageJumpPickedFromThePalettesArePlacedOnThePageAndTheJumpIsFollowed()
        Dim fs As FullScreenNew = openFullScreen()
        Dim v As GdPicture14.GdViewer = page(fs)
        Dim mid As Point = v.PointToScreen(New Point(v.Width \ 2, v.Height \ 2))
        tap(v, mid.X, mid.Y)
        ' OnClick is protected, so it is invoked by reflection to click palette items and the
        ' viewer.
        Dim click = Sub(c As Control) GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        ' place picks a tool, takes the newest visible palette owned by the full-screen form,
        ' fills its fields, and chooses the first item of the named gallery; it then presses,
        ' releases and clicks on the page at x 150.
        Dim place = Sub(tool As ToolStripItem, gallery As String, y As Integer, prepare As Action(Of Form))
                        tool.PerformClick()
                        Dim palette As Form = fs.OwnedForms.Last(Function(f) f.Visible)
                        prepare?.Invoke(palette)
                        click(palette.Controls.Find(gallery, True)(0).Controls(0))
                        mouse(v, "Down", 150, y)
                        mouse(v, "Up", 150, y)
                        click(v)
                    End Sub
        ' The new annotations are appended after those already on the page, at indices before to
        ' before + 2.
        Dim before As Integer = v.GetAnnotationCount()
        Try
            place(fs.tsbGallery, "flpSymbols", 250, Nothing)
            place(fs.tsbMarkers, "flpMarks", 350, Sub(f)
                                                      CType(f, InsertMark).txtMark.Text = "3"
                                                      CType(f, InsertMark).chkPrimary.Checked = True
                                                  End Sub)
            place(fs.tsPageJump, "flpPages", 450, Sub(f) CType(f, InsertGoTo).nudPage.Value = 2)
            ' Only the mark carries a Tag, its text 3; the page jump keeps its target page 2 in
            ' ClientTag.
            Assert.AreEqual({"", "3", ""}, Enumerable.Range(before, 3).Select(Function(i) CStr(v.GetAnnotationFromIdx(i).Tag)).ToArray)
            Assert.AreEqual("2", v.GetAnnotationFromIdx(before + 2).ClientTag)
            fs.tsmSave.PerformClick()
            Dim jump As Point = v.PointToScreen(New Point(150, 450))
            ' (150, 450) is where the jump was placed, turned into screen coordinates for the tap.
            tap(v, jump.X, jump.Y)
            Assert.AreEqual("2 of 2", fs.lblpaging.Text, "a tap on the saved page jump shows its page")
        Finally
            ' Any dialog that closing opens is answered.
            Using New DialogAnswerer
                fs.FullScreen_KeyDown(fs, New KeyEventArgs(Keys.Escape))
            End Using
        End Try
    End Sub
End Class
