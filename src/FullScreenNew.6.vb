' Builds and pages the full-screen song display, which can show a chord sheet, scanned music
' images, or both side by side. getPLSong loads the current playlist entry, and DisplayrtbSong
' then loads its rich text. setPictureBoxes then rebuilds one GdViewer per on-screen page and
' registers each viewer's imagectl in pcolImgCtls, keyed by the viewer's Tag.
' DisplaySongChordsheet and DisplaySongImage page through chord pages and music images for Space,
' Down and Up. They look each viewer up by Tag and share curPage, curImage, imgCount and imgToPage
' with setPageLabel, which writes the "x of y" label and highlights the matching navigation
' thumbnail.
Imports GdPicture14

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

#Region "Constructors"

#End Region

#Region "Local Variables"


#End Region

#Region "Properties"

#End Region

    ''' <summary>
    ''' Rebuilds every page viewer for the current display mode (intCurDisplay 0 = chords, 1 =
    ''' music, 2 = both) and reserves room for the playlist panel and title label. For music modes
    ''' it then shows the first screen of images.
    ''' </summary>
    Private Sub setPictureBoxes()
        Dim ctr As Integer
        Dim curLeft As Integer = 0
        Dim curTop As Integer = 0
        Dim PLwidth As Integer
        Dim curviewPL As Integer
        Dim phigh As Integer


        phigh = 0
        curviewPL = imgToPage - 1
        Dim frm As Form = MDIMain.ActiveMdiChild
        ' When the active MDI child is SelectSong, the song is recorded in curDisplayedSongs under
        ' a key made of its usage digit plus SongID. Any exception here, such as a key already
        ' present, is swallowed so the display still builds.
        If frm.Name = "SelectSong" Then
            Try
                With mySong
                    Select Case intCurDisplay
                        Case 0
                            tsmplus.Visible = True
                            tsmminus.Visible = True
                            .UsageType = 0
                            curDisplayedSongs.Add(mySong, "0" & mySong.SongID)
                        Case 1
                            tsmplus.Visible = False
                            tsmminus.Visible = False
                            .UsageType = 1
                            curDisplayedSongs.Add(mySong, "1" & mySong.SongID)
                        Case 2
                            tsmplus.Visible = True
                            tsmminus.Visible = True
                            ' Mode 2 is stored as usage type 3, not 2, and its key prefix follows
                            ' that.
                            .UsageType = 3
                            curDisplayedSongs.Add(mySong, "3" & mySong.SongID)
                    End Select
                End With
            Catch ex As Exception

            End Try
        Else
            tsmplus.Visible = False
            tsmminus.Visible = False
        End If
        ' curImage is set one step before the first image so that the first Down move in
        ' DisplaySongImage lands on image 1. With ppsMusic = 2, curImage = -1, and -1 + 2 = 1
        ' shows images 1 and 2.
        curPage = 0
        Select Case intCurDisplay
            Case 0
                If mbTabletMode = True Then
                    imgToPage = 1
                Else
                    imgToPage = mySong.ppsChords
                End If
                curImage = 1 - imgToPage
            Case 1
                If mbTabletMode = True Then
                    imgToPage = 1
                Else
                    imgToPage = mySong.ppsMusic
                End If
                If CurrentUser.MusicColour = False Then Me.BackColor = Color.White
                curImage = 1 - imgToPage
            Case 2
                ' Mode 2 uses ppsBoth music viewers plus one extra viewer for the chord sheet.
                ' With ppsBoth = 2, imgToPage = 3 and curImage = -1.
                imgToPage = mySong.ppsBoth + 1
                curImage = 1 - mySong.ppsBoth
        End Select

        ' Old navigation controls and image viewers are released and the collection replaced
        ' before new viewers are created, so tags "1".."n" start fresh.
        DisposeNavControls(pnlNavBar)
        pnlNavBar.Controls.Clear()

        Dim A As Integer = imgToPage - 1
        Dim i As Integer
        If pcolImgCtls Is Nothing = False Then
            For i = 1 To pcolImgCtls.Count

                CType(pcolImgCtls.Item(i), imagectl).clearImage()
            Next
        End If
        DeletePics()
        pcolImgCtls = New Collection
        ' The playlist panel costs width when PLMode is off or the form is landscape. Otherwise it
        ' costs height (phigh), which shrinks each viewer's height.
        If intCurDisplay > 0 Then

            If Me.pnlPL.Visible = True Then
                If CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                    PLwidth = Me.pnlPL.Width
                    phigh = 0
                Else
                    phigh = Me.pnlPL.Height
                    phigh = ph
                End If
            Else
                PLwidth = 0
                phigh = 0
            End If
        Else
            If CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                PLwidth = Me.pnlPL.Width
                phigh = 0
            Else
                PLwidth = 0
                If Me.pnlPL.Visible = True Then
                    phigh = Me.pnlPL.Height
                Else
                    phigh = 0
                End If
            End If
        End If

        ' Only the chord-only mode shows the bordered title label, and viewers start below it.
        TitleHeight = 0
        If intCurDisplay = 0 Then
            lblFocus.AutoSize = False
            SetTitleInfo()
            lblFocus.BorderStyle = BorderStyle.FixedSingle
            TitleHeight = lblFocus.Height
            curTop = TitleHeight
        Else
            curTop = 0
        End If

        Try
            ' Each viewer gets the same top and height. Its Tag is its 1-based position, which is
            ' also its key in pcolImgCtls. Viewers stay hidden until the final loop makes them
            ' visible.
            For ctr = 1 To imgToPage
                pImageCtl = New imagectl(curTop, Me.Height - phigh - curTop, imgToPage)
                pb = Nothing
                pImageCtl.mypb.Parent = Me
                lbPlaylist.Update()
                pb = pImageCtl.mypb
                pb.Tag = ctr.ToString
                AddHandler pb.MouseUp, AddressOf pb_MouseUp
                AddHandler pb.MouseMove, AddressOf pb_MouseMove
                AddHandler pb.AnnotationClicked, AddressOf pb_AnnotationClicked
                pImageCtl.intExtraWidth = PLwidth
                pb.Visible = False
                Me.Controls.Add(pb)
                ' A single viewer fills the form width minus the width reserved for the playlist
                ' panel.
                If imgToPage = 1 Then
                    pb.Width = Me.Width - pImageCtl.intExtraWidth
                    pb.Left = 0
                End If
                If intCurDisplay <> 1 Then

                    If ctr - 1 < imgToPage Then
                        If intCurDisplay < 2 Then
                            pb.BackColor = CurrentUser.userRTFColour.BackColour
                            pImageCtl.setWidthbyChords()
                        Else
                            ' In mode 2 only the last viewer is sized for chords. It is placed at
                            ' (ctr - 1) * Width / ctr: with 3 viewers on a 1200-wide form, left =
                            ' 2 * 1200 / 3 = 800.
                            If ctr = imgToPage Then
                                pb.BackColor = CurrentUser.userRTFColour.BackColour
                                If CurrentUser.PLMode = False Or Me.Width > Me.Height Then

                                    pImageCtl.intExtraWidth = Me.pnlPL.Width
                                End If
                                pImageCtl.setWidthbyChords()
                                curLeft = (ctr - 1) * Me.Width / ctr
                                pb.Location = New System.Drawing.Point(curLeft, curTop)
                            End If
                        End If

                    End If
                End If
                ' Annotations are enabled only when the display was opened from SelectSong. Each
                ' viewer starts with no annotations loaded.
                If frm.Name = "SelectSong" Then
                    pImageCtl.AnnotateMe = True
                Else
                    pImageCtl.AnnotateMe = False
                End If
                pImageCtl.AnnotLoaded = False
                pcolImgCtls.Add(pImageCtl, pb.Tag)

            Next
            ' Music modes draw their first screen by moving Down from curImage. Chord modes draw
            ' through DisplayChords, skipped while mbFirst is set.
            If intCurDisplay > 0 Then

                DisplaySongImage(curImage, Keys.Down)
            End If
            If intCurDisplay <> 1 Then
                If mbFirst = False Then
                    DisplayChords(pb)
                    If Me.pnlPL.Visible = False Then ResizePics()
                End If
            End If
            ' Every GdViewer on the form, music or chord, is switched to fit-to-viewer zoom and
            ' made visible.
            For Each ctl As Control In Me.Controls

                If TypeOf (ctl) Is GdPicture14.GdViewer Then
                    pb = ctl
                    pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                    pb.Visible = True
                End If
            Next
        Catch ex As Exception

        End Try
        btnPL.Focus()
    End Sub

    Private Sub SetTitleInfo()
        Dim strTitle As String
        Dim minor As String = ""
        If mySong.SongKey.Minor = True Then minor = "m"

        If mySong.SongKey.TransposeKey Is Nothing Then
            strTitle = "(" & mySong.SongKey.CurrentKey & minor & ") "
        Else
            strTitle = "(" & mySong.SongKey.TransposeKey & minor & ") "
        End If
        strTitle = strTitle & mySong.CurrentTitle

        If mySong.Author <> "" Then
            strTitle = strTitle & " - " & mySong.Author
        End If
        If mySong.CopyInfo <> "" Then
            strTitle = strTitle & ",  " & mySong.CopyInfo
        End If
        lblFocus.Text = strTitle
    End Sub

    ''' <summary>
    ''' Cursor feedback is suppressed while an annotation is being edited or an escape is in
    ''' progress.
    ''' </summary>
    Private Sub pb_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If picviewer.AnnoteEditing = False And mbEscaping = False Then
            ChangeCursor(sender)
        End If
    End Sub

    ''' <summary>
    ''' The navigation panel closes on any mouse-up, even when the click itself is then ignored
    ''' because annotation editing or escaping is active.
    ''' </summary>
    Private Sub pb_MouseUp(Sender As Object, e As System.Windows.Forms.MouseEventArgs)

        If pnlNavContainer.Visible Then
            showNavigation(False)
        End If
        If picviewer.AnnoteEditing = False And mbEscaping = False Then
            CheckMouseUp(Sender, e)


        End If
    End Sub

    ''' <summary>
    ''' The RTF is loaded into the hidden box and coloured before the viewers are rebuilt, so the
    ''' rebuild sees this song's text.
    ''' </summary>
    Private Sub DisplayrtbSong(strText As String)

        Me.BackColor = CurrentUser.userRTFColour.BackColour
        With rtbhidden
            .Clear()
            .Rtf = strText
        End With
        setColour(rtbhidden, mySong)
        setPictureBoxes()
    End Sub

    ''' <summary>
    ''' Switches the display to the playlist entry at PLIndex, first resolving any unsaved note
    ''' edits. mySong, its title and the display mode all come from the playlist entry.
    ''' </summary>
    Public Sub getPLSong()
        If pnlNavContainer.Visible Then
            showNavigation(False)
        End If
        ' Declining the save restores the song's stored notes before leaving edit mode.
        If mbEditNotes = True Then
            If ShowMessageBox(getLangMessage("Editing notes! Do you want to save changes?"), getLangMessage("Save changes"), getLangString("Yes"), getLangString("No")) = DialogResult.Yes Then
                SaveNotes()
            Else
                If mySong IsNot Nothing Then rtbNotes.Text = mySong.Notes
                EditNotes(False)
            End If
        End If
        HideNotesWindow()
        With lblFocus
            .BorderStyle = Windows.Forms.BorderStyle.None
            .Text = ""
            .AutoSize = True
        End With
        mbDisplayNow = False
        curPLSong = curPlaylist.SongList(PLIndex)
        mySong = curPLSong.Details
        mySong.CurrentTitle = curPLSong.Title
        intCurDisplay = curPLSong.PLcurDisplay
        curPlaylist.PLIndex = PLIndex
        DisplayPLWindow()
        pPlaylist = True
        tsmPlaylist.Visible = True
        strFretNo = ""
        ShowAudio()
        If CurrentUser.AutoTempo = True Then ShowTempo()
        ' Music modes need the song's part list before the images of the selected part can be
        ' fetched.
        If intCurDisplay > 0 Then
            If mySong.PMParts Is Nothing Then checkSongParts(mySong)
            mySong.Images = getSongPart(mySong, mySong.PartID)
        End If
        If intCurDisplay <> 1 Then
            Me.tsbflat.Visible = True
            tsbSharp.Visible = True
            lbPlaylist.Update()
            ' When the entry is set to show capo chords, the transpose value is computed and
            ' passed to setFret before the capo version of the text is displayed. Otherwise the
            ' plain playlist text is used.
            If curPLSong.PLDisplayCapoChords = True Then
                curPLSong.PLCapoKey.getTransVal()
                setFret(curPLSong.PLCapoKey.TransValue)
                DisplayrtbSong(curPLSong.PLCapoDisplayText)
            Else
                DisplayrtbSong(curPLSong.PLDisplayText)
            End If

            dFSize = curPLSong.PLFsize
        Else

            ' Music-only mode has no chords to transpose, so the flat and sharp buttons are hidden
            ' and no RTF is loaded.
            tsbflat.Visible = False
            tsbSharp.Visible = False
            lbPlaylist.Update()
            setPictureBoxes()
        End If
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Selects the current playlist row and shows that entry's notes, discarding any unsaved note
    ''' edits. The exception handler swallows any errors.
    ''' </summary>
    Private Sub DisplayPLWindow()

        Try
            lbTitles.ClearSelected()
            lbPlaylist.SelectedIndex = PLIndex
            If mbEditNotes = True Then
                If mySong IsNot Nothing Then rtbNotes.Text = mySong.Notes
                EditNotes(False)
            End If
            If curPLSong IsNot Nothing Then
                mbDisplayNow = False
                ' The first time an entry is shown, its playlist notes are seeded from the song's
                ' own notes, and later edits stay with the playlist entry.
                If curPLSong.PLNotes Is Nothing Then

                    curPLSong.PLNotes = curPLSong.Details.Notes

                End If
                rtbNotes.Text = curPLSong.PLNotes
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Pages the chord sheet. intImg is the current first chord page and e the key, and only Space,
    ''' Down and Up do anything. Mode 0 shows imgToPage consecutive pages. Mode 2 steps one page at
    ''' a time and draws into the last viewer only.
    ''' </summary>
    Public Sub DisplaySongChordsheet(intImg As Integer, e As Keys)
        Dim ctr As Integer = 0

        Dim intPages As Integer
        If intCurDisplay = 2 Then
            intPages = 1
        Else
            intPages = imgToPage
        End If
        Try
            imgCount = mySong.Pages

            Dim intYoffset As Integer
            Dim intLeft As Integer

            Select Case e
                ' Moving past the last page is a no-op. For mode 0 with 2 per screen and 5 pages,
                ' 1 goes to 3 (pages 3 and 4), then to 5 (page 5 and a cleared viewer), and then 5
                ' + 2 = 7 > 5 stops.
                Case Keys.Space, Keys.Down
                    If intImg + intPages > imgCount Then
                        Exit Sub
                    Else
                        intImg = intImg + intPages
                        If intCurDisplay < 2 And curPage < intImg Then curPage += 1
                        GoTo R
                    End If
                Case Keys.Up
                    ' Up requires a page above 0. In mode 2 it also requires intImg to be above
                    ' curPage, which ties the chord sheet to the music page counter.
                    If intImg - intPages > 0 Then
                        If intCurDisplay = 2 Then
                            If intImg > curPage Then
                                intImg = intImg - intPages
                                GoTo R
                            Else
                                Exit Sub
                            End If
                        Else
                            intImg = intImg - intPages
                            curPage -= 1
                            GoTo R
                        End If
                    Else
                        Exit Sub

                    End If

                Case Else
                    Exit Sub
' Down and Up jump to this label to redraw. Reaching Case Else directly exits, so other keys
' change nothing.
R:
                    ctr = 0
                    intYoffset = 0
                    intLeft = 0
                    Dim PLwidth As Integer
                    If CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                        If Me.pnlPL.Visible = True Then
                            PLwidth = Me.pnlPL.Width
                        Else
                            PLwidth = 0
                        End If

                    Else
                        PLwidth = 0
                    End If
                    ' Viewers are matched to their imagectl by Tag, and ctr counts them in the
                    ' form's control order, which gives their left-to-right position.
                    For Each ctl As Control In Me.Controls
                        If TypeOf (ctl) Is GdPicture14.GdViewer Then
                            pb = ctl
                            pImageCtl = pcolImgCtls.Item(pb.Tag)
                            pImageCtl.mypb = pb
                            If ctr < imgToPage Then
                                If intCurDisplay < 2 Then

                                    ' Each mode 0 viewer shows page intImg + ctr, laid out left to
                                    ' right by summing widths. A viewer past the last page is
                                    ' cleared and drawn borderless in the background colour.
                                    If intImg + ctr <= imgCount Then
                                        pb.BorderStyle = BorderStyle.FixedSingle
                                        tpb.PictureBox = pb
                                        pb.Left = intLeft

                                        pImageCtl.intExtraWidth = PLwidth
                                        pImageCtl.setWidthbyChords()
                                        ' The page is drawn through tpb, and its annotations are
                                        ' reset and reloaded for that page number.
                                        tpb.DrawOnPicture(intImg + ctr, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                        pImageCtl.dispType = 0
                                        pImageCtl.songPageNo = intImg + ctr
                                        pImageCtl.AnnotLoaded = False
                                        pImageCtl.AnnotPath = ""
                                        loadAnnotations(pImageCtl, mySong)

                                        If PLwidth > 0 And Me.pnlPL.Visible = False Then
                                            pImageCtl.intExtraWidth = 0
                                            pImageCtl.setWidthbyChords()
                                        End If
                                        intLeft = intLeft + pb.Width
                                    Else
                                        Try
                                            pImageCtl.clearImage()
                                        Catch ex As Exception

                                        End Try

                                        pb.BorderStyle = BorderStyle.None
                                        pb.BackColor = CurrentUser.userRTFColour.BackColour
                                    End If
                                    ctr += 1
                                Else
                                    ctr += 1
                                    ' ctr is incremented first, so this matches only the last
                                    ' viewer, which is the chord viewer in mode 2. It is drawn at
                                    ' vertical offset imgY and right-aligned against the playlist
                                    ' panel.
                                    If ctr = imgToPage Then
                                        pb.BorderStyle = BorderStyle.FixedSingle
                                        tpb.PictureBox = pb
                                        tpb.Y = imgY

                                        pImageCtl.intExtraWidth = PLwidth
                                        pImageCtl.setWidthbyChords()
                                        tpb.DrawOnPicture(intImg, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                        pb.Left = Me.Width - pb.Width - PLwidth
                                        pImageCtl.dispType = 0
                                        pImageCtl.songPageNo = intImg
                                        pImageCtl.AnnotLoaded = False
                                        pImageCtl.AnnotPath = ""
                                        loadAnnotations(pImageCtl, mySong)

                                    End If
                                End If

                            End If
                        End If
                    Next
                    ' curChordsheet remembers the first page shown. The page label is updated here
                    ' only in chord-only mode, because mode 2 labels from DisplaySongImage.
                    curChordsheet = intImg
                    If intCurDisplay = 0 Then setPageLabel(curChordsheet)


            End Select

        Catch ex As Exception

        End Try
        mbMusicDisplayed = False
    End Sub

    ''' <summary>
    ''' Pages the music images in mySong.Images. intImg is 1-based while Images is indexed from 0,
    ''' so viewer ctr shows item intImg + ctr - 1. In mode 2 a step is ppsBoth images.
    ''' </summary>
    Public Sub DisplaySongImage(intImg As Integer, e As Keys)
        Dim PLwidth As Integer = 0
        Dim intPages As Integer
        If intCurDisplay = 2 Then
            intPages = mySong.ppsBoth
        Else
            intPages = imgToPage
        End If
        Dim ctr As Integer = 0

        If Me.pnlPL.Visible = True Then
            If CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                PLwidth = Me.pnlPL.Width
            Else
                PLwidth = 0
                Dim PLheight As Integer = Me.pnlPL.Height
            End If
        Else
            PLwidth = 0
        End If
        Dim intLeft As Integer = 0
        Dim intYoffset As Integer = 0

        Try
            With mySong.Images
                imgCount = .Count
                Select Case e
                    Case Keys.Space, Keys.Down
                        ' At the end of the images, mode 2 still advances curPage up to the song's
                        ' page count and refreshes the label, so paging can continue past the
                        ' music.
                        If intImg + intPages > imgCount Then
                            If intCurDisplay = 2 Then
                                If curPage < mySong.Pages Then curPage += 1
                                setPageLabel(curImage)
                            End If
                            Exit Sub
                        Else
                            intImg = intImg + intPages
                            curPage += 1
                            GoTo R
                        End If
                    Case Keys.Up
                        ' In mode 2, curPage drops first, and when the step back would go below
                        ' curPage the current images are redrawn without moving intImg.
                        If intImg - intPages > 0 Then
                            curPage -= 1
                            If intCurDisplay = 2 AndAlso intImg - intPages < curPage Then
                                GoTo R
                            Else
                                intImg = intImg - intPages
                                GoTo R
                            End If
                        Else
                            ' At the first images, mode 2 can still step curPage back while
                            ' curChordsheet is above 1.
                            If intCurDisplay = 2 Then
                                If curChordsheet > 1 Then
                                    curPage -= 1
                                    setPageLabel(curImage)
                                End If
                            End If
                            Exit Sub
                        End If
                    Case Else
                        Exit Sub
R:
                        ctr = 0

                        intLeft = 0
                        intYoffset = 0
                        For Each ctl As Control In Me.Controls
                            If TypeOf (ctl) Is GdPicture14.GdViewer Then
                                pb = ctl
                                ' Every viewer is hidden here, and only the first intPages viewers
                                ' are cleared. A viewer is shown again only if it receives an
                                ' image in this pass.
                                If pb.Visible = True Then
                                    pb.Visible = False
                                End If
                                pImageCtl = pcolImgCtls.Item(pb.Tag)
                                pImageCtl.mypb = pb
                                pImageCtl.intExtraWidth = PLwidth
                                If ctr < intPages Then
                                    Try
                                        pImageCtl.clearImage()
                                    Catch ex As Exception

                                    End Try
                                    If intImg + ctr <= imgCount Then
                                        Try

                                            pb.Location = New System.Drawing.Point(intLeft, intYoffset)

                                            If CurrentUser.MusicColour = True Then
                                                pb.BackColor = CurrentUser.userRTFColour.BackColour
                                                pImageCtl.UseMusicColour = CurrentUser.MusicColour
                                                ' With music colouring on, the user's threshold
                                                ' applies only when the background is not plain
                                                ' white ("ffffffff"). A white background, or music
                                                ' colouring off, passes threshold 0, and with
                                                ' colouring off the background is forced to white.
                                                If CurrentUser.userRTFColour.BackColour.Name <> "ffffffff" Then
                                                    pImageCtl.displayPicImage(picFolder & "\" & .Item(intImg + ctr - 1).thisImagePath, CurrentUser.ColThreshold, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                                Else
                                                    pImageCtl.displayPicImage(picFolder & "\" & .Item((intImg + ctr - 1)).thisImagePath, 0, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                                End If

                                            Else
                                                pImageCtl.displayPicImage(picFolder & "\" & .Item(intImg + ctr - 1).thisImagePath, 0, CurrentUser.userRTFColour.Textcol, System.Drawing.Color.White, CurrentUser.ViewerFit)
                                            End If
                                            pImageCtl.songPageNo = .Item(intImg + ctr - 1).PageNoAnnot
                                            pImageCtl.ImagePath = .Item(intImg + ctr - 1).thisImagePath
                                            ' These fields record which image and annotation file
                                            ' the viewer holds, so annotations load for the right
                                            ' page.
                                            pImageCtl.ImgIndex = intImg + ctr - 1
                                            pImageCtl.dispType = 1
                                            pImageCtl.AnnotLoaded = False
                                            pImageCtl.AnnotPath = .Item(intImg + ctr - 1).pageAnnotPath
                                            loadAnnotations(pImageCtl, mySong)

                                            ' Viewers are placed side by side only when a screen
                                            ' holds more than one. A single viewer stays at the
                                            ' left edge.
                                            If imgToPage > 1 Then
                                                intLeft = intLeft + pb.Width
                                            End If

                                            pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer

                                            pb.Visible = True

                                            ' Lets the form paint each image before the next
                                            ' loads. A failure loading one image is reported in a
                                            ' message box and the loop continues.
                                            Application.DoEvents()
                                        Catch ex As Exception
                                            MsgBox(ex.Message, MsgBoxStyle.Information, getLangMessage("Error loading picture"))
                                        End Try
                                    End If
                                    ctr += 1
                                End If
                            End If
                        Next
                        ' Early exits skip the label below and leave mbMusicDisplayed unchanged. A
                        ' completed pass, or an exception swallowed by the outer Catch, sets it to
                        ' True.
                        imgY = intYoffset
                        curImage = intImg
                        setPageLabel(curImage)
                        GoTo L1

                End Select

            End With
        Catch ex As Exception

        End Try
L1:

        mbMusicDisplayed = True
    End Sub

    ''' <summary>
    ''' Writes "current of last" plus strFretNo into lblpaging, using curPage rather than the
    ''' argument. It also highlights the matching thumbnail in the navigation bar.
    ''' </summary>
    Private Sub setPageLabel(thisImage As Integer)
        Dim strPage As String = ""
        Dim strLast As String = ""
        Dim lastPage As Integer

        If intCurDisplay = 2 And mySong.ppsBoth > 0 Then

            ' lastPage is imgCount divided by the images per screen, rounded up. For 7 images at 2
            ' per screen, 7 Mod 2 = 1, so Fix(3.5) + 1 = 4. Mode 2 never reports fewer than
            ' mySong.Pages.
            If imgCount Mod mySong.ppsBoth > 0 Then
                lastPage = Fix(imgCount / mySong.ppsBoth) + 1
            Else
                lastPage = imgCount / mySong.ppsBoth
            End If
            If mySong.Pages > lastPage Then
                lastPage = mySong.Pages
            End If
        Else

            If imgCount Mod imgToPage > 0 Then
                lastPage = Fix(imgCount / imgToPage) + 1
            Else
                lastPage = imgCount / imgToPage
            End If
        End If
        If intCurDisplay = 2 Then
            If lastPage > mySong.Pages Then
                strLast = lastPage.ToString
            Else
                strLast = mySong.Pages.ToString
            End If
        Else
            strLast = lastPage.ToString
        End If
        Dim ctl As Control

        strPage = curPage.ToString
        lblpaging.Visible = True
        lblpaging.BackColor = Color.Transparent
        ' Music-only mode without music colouring has a white background, so the label is drawn
        ' black to stay readable.
        If intCurDisplay = 1 And Not CurrentUser.MusicColour Then
            lblpaging.ForeColor = Color.Black
        Else
            lblpaging.ForeColor = CurrentUser.userRTFColour.Textcol
        End If

        ' The paging button appears only in music-only mode with more than one image.
        If imgCount > 1 And intCurDisplay = 1 Then
            btnPaging.Visible = True
        Else
            btnPaging.Visible = False
        End If
        Try
            ' The current page is clamped to the last page. For example, when curPage reaches 5
            ' but the last page is 4, the label reads "4 of 4".
            If CInt(strPage) > CInt(strLast) Then
                strPage = strLast
            End If
        Catch ex As Exception

        End Try

        lblpaging.Text = strPage & " of " & strLast & strFretNo

        ' The label is right-aligned, leaving room for the paging button.
        lblpaging.Left = Me.Width - lblpaging.Width - btnPaging.Width
        ' In music-only mode, the navigation thumbnail whose Tag equals the shown page number gets
        ' a border and highlight, and every other thumbnail is reset.
        If intCurDisplay = 1 Then
            For Each ctl In pnlNavBar.Controls
                If TypeOf (ctl) Is TableLayoutPanel Then
                    If ctl.Tag = strPage Then

                        CType(ctl, TableLayoutPanel).BorderStyle = BorderStyle.FixedSingle
                        ctl.BackColor = Color.LightSteelBlue
                    Else
                        CType(ctl, TableLayoutPanel).BorderStyle = BorderStyle.None
                        ctl.BackColor = pnlNavBar.BackColor
                    End If
                End If
            Next
        End If

    End Sub

End Class
