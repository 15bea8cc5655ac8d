' Runs the full-screen song display: it builds the page-jump bar, moves between pages of a song's
' images and chord sheets, moves to the next or previous song in a playlist or title list, lays
' out the image viewers, and opens the notes and tempo windows. The methods share state: mySong,
' intCurDisplay, curImage, curChordsheet, imgToPage and the GdViewer controls in Me.Controls. By
' what the code does, mode 0 shows only chord sheets, mode 1 only images, and mode 2 both. Page
' moves go through ArrowDown and ArrowUp, which hide every viewer, redraw, then refit and show the
' viewers again, calling ShowViewers if anything throws. Song moves go through ArrowRight and
' ArrowLeft. All four ignore a key press that comes sooner than CurrentUser.minDelay milliseconds
' after the last one they accepted, tracked in dtTime.
Imports System.Drawing.Printing
Imports VistaDB
Imports VistaDB.Engine
Imports VistaDB.DDA
Imports System.Data.SqlClient
Imports GdPicture14
Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chord text font size for the current song, set by DisplaySong from mySong.DisplayFsize
    ''' whenever chord text is shown.
    ''' </summary>
    Dim dFSize As Single
    ''' <summary>
    ''' Tempo window. It stays Nothing until ShowTempo first opens it, and ShowTempo builds a new
    ''' one each time it opens it.
    ''' </summary>
    Private frmTempo As Tempo
    ''' <summary>
    ''' The imagectl paired with the viewer being sized, looked up by the viewer's Tag in
    ''' ResizePics.
    ''' </summary>
    Private pImageCtl As imagectl
    ''' <summary>
    ''' Chord sheet renderer, built over a viewer by DisplayChords.
    ''' </summary>
    Private tpb As TextToPictureBox
    ''' <summary>
    ''' Chord sheet number. DisplayChords sets it to 0 in mode 2 and to curImage otherwise, and
    ''' MoveOn and MoveBack compare it with the song's page count.
    ''' </summary>
    Public curChordsheet As Integer
    ''' <summary>
    ''' Y position of the image viewers, recorded by ResizePics.
    ''' </summary>
    Private imgY As Integer
    ''' <summary>
    ''' Viewers are placed this many pixels down, and their height is reduced by the same amount.
    ''' </summary>
    Private TitleHeight As Integer

    ''' <summary>
    ''' Rebuilds pnlNavBar with one jump button per image page, intPg in total. Outside tablet mode,
    ''' with more than one page per screen, the buttons are grouped into TableLayoutPanels, each
    ''' showing its group number above intPPage buttons and followed by a 1-pixel gray separator.
    ''' Otherwise the buttons sit directly on the panel. Either way it totals intctlsWidth and sets
    ''' intpadding so the caller can size and scroll the bar.
    ''' </summary>
    Private Sub drawbuttons(ByVal intPg As Integer)
        Const btnHeight = 48
        Const btnWidth = 48
        Dim intctlnew As Integer
        Dim tbl As New TableLayoutPanel
        Dim n, intThiscolNo, intPPage, intCurPage As Integer
        Dim ipads As Integer
        intPPage = mySong.ppsMusic
        pnlNavBar.Controls.Clear()
        ' The width is totalled from zero, so it covers only the controls added below.
        intctlsWidth = 0

        If Not mbTabletMode And intPPage > 1 Then
            ' Ceiling division gives the number of groups. For example, intPg=7 and ppsMusic=3
            ' gives 7 Mod 3 = 1, so Fix(7/3)+1 = 3 groups, and intPg=6 gives 6/3 = 2 groups.
            If intPg Mod mySong.ppsMusic > 0 Then
                intCurPage = Fix(intPg / intPPage) + 1
            Else
                intCurPage = intPg / intPPage
            End If
            Dim lblPage As Label
            Dim intCurrow As Integer = 0
            Dim btnDo As Button
            For n = 1 To intCurPage
                tbl = New TableLayoutPanel
                tbl.AutoSize = True
                For ipads = 1 To intPPage
                    ' Each column gets an equal percentage, such as 33.3% each for three pages per
                    ' screen.
                    tbl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100 / intPPage))
                Next
                tbl.ColumnCount = intPPage

                ' Row 0 holds the group label spanning all columns, and row 1 holds the buttons.
                tbl.RowStyles.Add(New RowStyle(SizeType.AutoSize))
                lblPage = New Label()
                lblPage.Text = n.ToString
                lblPage.TextAlign = ContentAlignment.MiddleCenter
                lblPage.Dock = DockStyle.Fill
                tbl.Controls.Add(lblPage)
                tbl.Tag = n.ToString
                tbl.SetCellPosition(lblPage, New TableLayoutPanelCellPosition(0, 0))
                tbl.SetColumnSpan(lblPage, intPPage)
                tbl.RowStyles.Add(New RowStyle(SizeType.AutoSize))

                For intThiscolNo = 0 To intPPage - 1
                    ' intCurrow is a running 1-based page count across all groups and is not reset
                    ' per group. It stops at intPg, so with 7 pages and 3 per group the last group
                    ' holds only button 7.
                    If intCurrow < intPg Then
                        intCurrow += 1
                        btnDo = New Button()
                        With btnDo ' add the button code
                            .Height = btnHeight
                            .Width = btnWidth
                            .FlatStyle = FlatStyle.Flat
                            .BackColor = Color.White
                            If UsingLargeFont(Me) Then
                                .Font = New System.Drawing.Font("Arial", 8.0)
                            Else
                                .Font = New System.Drawing.Font("Arial", 11.0)
                            End If
                            ' Images is zero-based, hence intCurrow - 1. A non-empty jump mark
                            ' adds a second text line and a background chosen by JumpMarkType: 0
                            ' gives mark0, 1 gives mark1, and any other value gives mark2.
                            If CType(mySong.Images(intCurrow - 1), SongImages).pageJumpMark = "" Then
                                .Text = intCurrow.ToString
                            Else

                                .Text = intCurrow.ToString & vbCrLf & CType(mySong.Images(intCurrow - 1), SongImages).pageJumpMark

                                Select Case CType(mySong.Images(intCurrow - 1), SongImages).JumpMarkType
                                    Case 0
                                        .BackgroundImage = My.Resources.mark0
                                    Case 1
                                        .BackgroundImage = My.Resources.mark1
                                    Case Else
                                        .BackgroundImage = My.Resources.mark2
                                End Select
                            End If
                            ' The Tag carries the 1-based page number, which JumpToPage reads
                            ' back.
                            .Tag = intCurrow.ToString
                            AddHandler btnDo.Click, AddressOf JumpToPage
                            tbl.Controls.Add(btnDo)
                            tbl.SetCellPosition(btnDo, New TableLayoutPanelCellPosition(intThiscolNo, 1))
                            tbl.Controls.Add(btnDo)
                        End With ' end adding button code
                    End If
                Next

                pnlNavBar.Controls.Add(tbl)
                ' intpadding is overwritten for each group, so it ends as the last group's height
                ' plus its margins and the panel's bottom margin.
                intpadding = tbl.Height + tbl.Margin.Top + tbl.Margin.Bottom + pnlNavBar.Margin.Bottom
                intctlsWidth += tbl.Width + tbl.Margin.Left + tbl.Margin.Right
                ' n starts at 1, so this holds for every group, and a separator follows each
                ' group, including the last.
                If n > 0 Then
                    lblPage = New Label()
                    lblPage.Text = ""
                    lblPage.Height = intpadding
                    lblPage.Top = 0
                    lblPage.Width = 1
                    lblPage.BackColor = Color.Gray
                    pnlNavBar.Controls.Add(lblPage)
                    intctlsWidth += lblPage.Width + lblPage.Margin.Left + lblPage.Margin.Right
                End If
            Next '                  end loop for ea. row of controls
        Else
            ' Flat layout, used in tablet mode or with one page per screen: one button per page,
            ' placed straight on the panel.
            For n = 1 To intPg
                Dim btnDo As Button
                btnDo = New Button()
                With btnDo ' add the button code
                    .Height = btnHeight
                    .Width = btnWidth
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.White
                    If UsingLargeFont(Me) Then
                        .Font = New System.Drawing.Font("Arial", 8.0)
                    Else
                        .Font = New System.Drawing.Font("Arial", 11.0)
                    End If
                    If CType(mySong.Images(n - 1), SongImages).pageJumpMark = "" Then
                        .Text = n.ToString
                    Else
                        .Text = n.ToString & vbCrLf & CType(mySong.Images(n - 1), SongImages).pageJumpMark
                        If CType(mySong.Images(n - 1), SongImages).pageJumpMark = "" Then
                            .Text = n.ToString
                        Else
                            .Text = n.ToString & vbCrLf & CType(mySong.Images(n - 1), SongImages).pageJumpMark
                            Select Case CType(mySong.Images(n - 1), SongImages).JumpMarkType
                                Case 0
                                    .BackgroundImage = My.Resources.mark0
                                Case 1
                                    .BackgroundImage = My.Resources.mark1
                                Case Else
                                    .BackgroundImage = My.Resources.mark2
                            End Select
                        End If
                    End If
                    .Tag = n.ToString
                    AddHandler btnDo.Click, AddressOf JumpToPage
                    pnlNavBar.Controls.Add(btnDo)
                End With ' end adding button code
                intctlsWidth += btnDo.Width + btnDo.Margin.Left + btnDo.Margin.Right
                ' Here intpadding ends as one button's height plus its vertical margins.
                intpadding = btnDo.Height + btnDo.Margin.Top + btnDo.Margin.Bottom
            Next '                  end loop for ea. controls
        End If
        ' The bar starts unscrolled after every rebuild.
        intscrollposX = 0
    End Sub

    ''' <summary>
    ''' Disposes every control under parent, depth first. It walks backwards because disposing a
    ''' WinForms control takes it out of its parent's collection, which would shift the indexes of a
    ''' forward walk. A button's font is read before the button is disposed and is disposed
    ''' afterwards, since drawbuttons gives each button its own Font. Fonts of other control types
    ''' are left alone.
    ''' </summary>
    Private Sub DisposeNavControls(ByVal parent As Control)
        For i As Integer = parent.Controls.Count - 1 To 0 Step -1
            Dim c As Control = parent.Controls(i)
            DisposeNavControls(c)
            Dim f As Font = If(TypeOf c Is Button, c.Font, Nothing)
            c.Dispose()
            If f IsNot Nothing Then f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Recovery step used in the catch blocks, which makes every viewer visible again after a
    ''' failed redraw has left them hidden.
    ''' </summary>
    Private Sub ShowViewers()
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is GdViewer Then ctl.Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Acts only when intCurDisplay is 1. The button's Tag string is converted implicitly to the
    ''' page number.
    ''' </summary>
    Private Sub JumpToPage(ByVal sender As Object, ByVal e As EventArgs)
        If intCurDisplay = 1 Then
            Dim intPg As Integer = CType(sender, Button).Tag
            GoToPage(intPg)
        End If
    End Sub


    ''' <summary>
    ''' Turns a 1-based image number into a screen page by ceiling division. With imgToPage=2, image
    ''' 5 gives (5+2-1)\2 = 3. The page is then shown by placing curPage one step before or after
    ''' the target and letting DisplaySongImage take a single Down or Up step onto it. For example,
    ''' jumping forward to page 3 sets curPage=2 and passes (2*2+1)-2 = 3 as the image.
    ''' </summary>
    Private Sub GoToPage(ByVal intJumpToImg As Integer)
        ' A zero imgToPage falls back to the song's pages per screen, and tablet mode always shows
        ' one image per page.
        If imgToPage = 0 Then imgToPage = mySong.ppsMusic
        If mbTabletMode Then imgToPage = 1
        Dim intNewPg As Integer = (intJumpToImg + imgToPage - 1) \ imgToPage

        ' Already on the target page: the method only closes the bar and takes focus back.
        If intNewPg = curPage Then
            mbaction = False
            showNavigation(False)
            Me.Focus()
            Exit Sub ' we are already displaying the page
        End If
        If Not mySong Is Nothing Then
            Try
                Dim ctl As Object
                ' Viewers stay hidden while they are redrawn, so partly loaded images are not
                ' shown.
                For Each ctl In Me.Controls
                    If TypeOf ctl Is GdViewer Then
                        pb = ctl
                        pb.Visible = False
                    End If
                Next

                If intNewPg > curPage Then ' we are moving down and will set curChordsheet to one less, because ArrowDown increments it
                    curPage = intNewPg - 1
                    DisplaySongImage((curPage * imgToPage + 1) - imgToPage, Keys.Down)
                ElseIf intNewPg < curPage Then
                    curPage = intNewPg + 1
                    DisplaySongImage((curPage * imgToPage + 1) - imgToPage, Keys.Up)
                End If
                Dim ctl2 As Object
                For Each ctl2 In Me.Controls
                    If TypeOf ctl2 Is GdViewer Then
                        pb = ctl2
                        pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                        pb.Visible = True
                    End If
                Next
                mbaction = False
                showNavigation(False)
                Me.Focus()
            Catch ex As Exception
                ShowViewers()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lays out the GdViewer controls left to right from x=0 at y=TitleHeight, in Controls order.
    ''' Each viewer takes the form's height minus the title, and minus the playlist panel in
    ''' portrait playlist mode. Each viewer's width comes from its image, or from the chord layout
    ''' in mode 2 beyond the first ppsBoth viewers, and xpos moves on by that width, so the viewers
    ''' sit edge to edge.
    ''' </summary>
    Public Sub ResizePics()
        Dim xpos, ypos, n, intWidth, intWidth2 As Integer
        xpos = 0
        ypos = 0
        n = 0
        Dim intnewwidth As Integer
        Dim intTransPanelWidth, intTransPanelheight As Integer
        Dim tCtl As Control
        If pnlPL.Visible Then ' adjust the page width for playlist - only if PLMode in landscape
            ' The playlist panel takes width beside the images unless PLMode is on in portrait. In
            ' that case it takes height below them, and the width reserve stays 0.
            If Not CurrentUser.PLMode Or (Me.Width > Me.Height) Then
                intTransPanelWidth = pnlPL.Width
                intTransPanelheight = 0
            Else
                intTransPanelheight = pnlPL.Height
            End If
        Else
            intTransPanelWidth = 0
            intTransPanelheight = 0
        End If
        ypos = TitleHeight
        imgY = ypos ' To remember the Y coordinate of the images if I get a call to redraw or move the divison
        For Each tCtl In Me.Controls
            Try
                If TypeOf tCtl Is GdViewer Then
                    pb = tCtl
                    ' pcolImgCtls, keyed by the viewer's Tag, supplies the imagectl that sizes
                    ' this viewer.
                    pImageCtl = pcolImgCtls(pb.Tag)
                    pb.Height = Me.Height - TitleHeight - intTransPanelheight
                    pImageCtl.intExtraWidth = intTransPanelWidth
                    n += 1
                    ' In mode 2 only the first ppsBoth viewers are sized by their image and the
                    ' rest by the chord layout. Mode 1 sizes every viewer by its image.
                    If (intCurDisplay = 2 And n <= mySong.ppsBoth) Or intCurDisplay = 1 Then ' nb for 2
                        pImageCtl.intExtraWidth = intTransPanelWidth
                        pb.Location = New Point(xpos, ypos)
                        ' In mode 2 the viewer in position imgToPage stretches to the right edge
                        ' of the space left for images, instead of taking its image's width.
                        If (n = imgToPage And intCurDisplay = 2) Then
                            pb.Width = (Me.Width - intTransPanelWidth) - xpos
                        Else
                            pImageCtl.setWidthbyImage(CurrentUser.ViewerFit)
                        End If
                    Else
                        pImageCtl.setWidthbyChords()
                        pb.Location = New Point(xpos, ypos)
                    End If
                    pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                    xpos += pb.Width
                End If
            Catch
            End Try
        Next
        ' An exception for one viewer skips the rest of that viewer's sizing, so xpos is not moved
        ' on for it.
        Try
            ' Only in mode 0, with PLMode on in portrait, are the chords re-rendered, into pb,
            ' which by now holds the last viewer found in the loop.
            If intCurDisplay = 0 And CurrentUser.PLMode And (Me.Width < Me.Height) Then DisplayChords(pb)
        Catch
            ' we are out of range because of changes yet to be updated
        End Try
    End Sub

    ''' <summary>
    ''' Builds a TextToPictureBox over the given viewer from the user's colour, maximum font size,
    ''' style, rtbhidden, ff and the song's chord lines, then shows the current chord sheet with a
    ''' Down step. The chord lines are parsed only when mySong.ChordLines is Nothing, so a song's
    ''' lines are reused on later calls. Any exception is ignored, leaving the viewer as it was.
    ''' </summary>
    Private Sub DisplayChords(ByVal pb As GdViewer)
        ' call TextToPictureBox constructor
        Try
            If intCurDisplay = 2 Then
                curChordsheet = 0        'So it goes back to first sheet if swapping across to chord display and back
            Else
                curChordsheet = curImage
            End If
            If mySong.ChordLines Is Nothing Then getChordLines(rtbhidden, mySong)
            tpb = New TextToPictureBox(pb, CurrentUser.userRTFColour.BackColour, CurrentUser.maxFsize, rtbhidden, ff, mySong.ChordLines, CurrentUser.fstyle)
            ' Chords are centred only in mode 2.
            If intCurDisplay = 2 Then
                tpb.CentreScreen = True
            Else
                tpb.CentreScreen = False
            End If
            DisplaySongChordsheet(curChordsheet, Keys.Down)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between staying in the song (ArrowDown) and moving to the next song (ArrowRight)
    ''' once the last page is showing. In mode 1, with 5 images, imgToPage=2 and curImage=4, 4+2
    ''' &gt; 5 moves to the next song. In mode 2 the `/` is floating division: with 5 images,
    ''' ppsBoth=2 and 2 pages, 2.5 &gt; 2, so the image count decides. Otherwise the chord sheet
    ''' count decides.
    ''' </summary>
    Private Sub MoveOn()
        Try

            Const ImgWidth = 200
            ' use the following if / else to determine whether to print curImg pic or curChordsheet
            With mySong
                Select Case intCurDisplay
                    Case 0 'rtf only
                        If Me.curChordsheet + imgToPage > .Pages Then
                            ArrowRight()
                        Else
                            ArrowDown()
                        End If
                    Case 1 ' both
                        If curImage + imgToPage > .Images.Count Then
                            ArrowRight()
                        Else
                            ArrowDown()
                        End If
                    Case 2 ' pic only
                        If (.Images.Count / .ppsBoth) > .Pages Then
                            If curImage + .ppsBoth > .Images.Count Then
                                ArrowRight()
                            Else
                                ArrowDown()
                            End If
                        Else
                            If curChordsheet + 1 > .Pages Then
                                ArrowRight()
                            Else
                                ArrowDown()
                            End If
                        End If
                End Select
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of MoveOn: at sheet or image 1 or earlier it moves to the previous song, and
    ''' otherwise it steps up a page. In mode 2 both the image and the chord sheet must be at the
    ''' start.
    ''' </summary>
    Private Sub MoveBack()

        Try

            Const ImgWidth = 200
            Dim intTarget As Integer
            ' use the following if / else to determine whether to print curImg pic or curChordsheet
            With mySong
                Select Case intCurDisplay
                    Case 0 'rtf only
                        If Me.curChordsheet <= 1 Then
                            ArrowLeft()
                        Else
                            ArrowUp()
                        End If
                    Case 1 ' both
                        If curImage <= 1 Then
                            ArrowLeft()
                        Else
                            ArrowUp()
                        End If
                    Case 2 ' pic only
                        If curImage <= 1 And Me.curChordsheet <= 1 Then
                            ArrowLeft()
                        Else
                            ArrowUp()
                        End If
                End Select
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Moves to the next song. m_curAnnotated is cleared before the delay check, so it is cleared
    ''' even when the key press is ignored, and dtTime changes only when the press is accepted.
    ''' Nothing happens while the SongEditor is the active MDI child. A volume change made in the
    ''' media player is saved first. Any exception is ignored.
    ''' </summary>
    Private Sub ArrowRight()
        m_curAnnotated = False
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then Exit Sub
        dtTime = Date.Now
        If MDIMain.ActiveMdiChild.Name = "SongEditor" Then Exit Sub
        If Me.pnlNavContainer.Visible Then Call showNavigation(False)
        If Me.AxWindowsMediaPlayer1.Visible Then
            If CurrentUser.aVolume <> AxWindowsMediaPlayer1.settings.volume Then
                CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                CurrentUser.saveAudioVolume()
            End If
        End If
        Try
            ' With a loaded playlist, listType is forced to 0 and the playlist index moves on
            ' unless this is the last song. Without one, a listType of 0 becomes 1, SelectSong
            ' moves on in that list, and for list type 1 lbTitles is kept in step with SelectSong.
            If (curPlaylist IsNot Nothing) And lbPlaylist.Items.Count > 0 Then
                listType = 0
                PLIndex = curPlaylist.PLIndex
                If PLIndex < curPlaylist.SongList.Count - 1 Then
                    PLIndex += 1
                    getPLSong()
                End If
            Else
                If listType = 0 Then listType = 1
                SelectSong.MoveTonext(listType)
                If listType = 1 Then lbTitles.SelectedIndex = SelectSong.lbTitles.SelectedIndex
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the previous song, with the same delay, editor and volume checks as ArrowRight.
    ''' </summary>
    Private Sub ArrowLeft()
        m_curAnnotated = False
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then Exit Sub
        dtTime = Date.Now
        If MDIMain.ActiveMdiChild.Name = "SongEditor" Then Exit Sub

        If Me.pnlNavContainer.Visible Then Call showNavigation(False)

        If Me.AxWindowsMediaPlayer1.Visible Then
            If CurrentUser.aVolume <> AxWindowsMediaPlayer1.settings.volume Then
                CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                CurrentUser.saveAudioVolume()
            End If
        End If
        Try
            ' Unlike ArrowRight, the playlist is used only when listType is already 0, so after
            ' browsing the title list this goes back through that list even with a playlist
            ' loaded.
            If listType = 0 And (curPlaylist IsNot Nothing) And lbPlaylist.Items.Count > 0 Then
                PLIndex = curPlaylist.PLIndex
                If PLIndex > 0 Then
                    PLIndex -= 1
                    getPLSong()
                End If
            Else
                If listType = 0 Then listType = 1
                SelectSong.MoveToPrev(listType)
                If listType = 1 Then lbTitles.SelectedIndex = SelectSong.lbTitles.SelectedIndex
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Steps one page down within the song. It has the same delay check as the song moves but no
    ''' SongEditor check.
    ''' </summary>
    Private Sub ArrowDown()
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then Exit Sub
        dtTime = Date.Now

        Try
            Dim ctl As Object
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdViewer Then
                    pb = ctl
                    pb.Visible = False
                End If
            Next

            ' Move down one page
            If intCurDisplay > 0 Then DisplaySongImage(curImage, Keys.Down)
            ' Mode 2 meets both conditions, so images and chord sheet move together, while modes 0
            ' and 1 move only one of them.
            If intCurDisplay <> 1 Then DisplaySongChordsheet(Me.curChordsheet, Keys.Down)


            If pnlNavContainer.Visible Then Call showNavigation(False)
            Dim ctl2 As Object
            For Each ctl2 In Me.Controls
                If TypeOf ctl2 Is GdViewer Then
                    pb = ctl2
                    pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                    pb.Visible = True
                End If
            Next
        Catch ex As Exception
            ShowViewers()
        End Try
    End Sub

    ''' <summary>
    ''' Steps one page up, the mirror of ArrowDown: modes above 0 move the images back, and modes
    ''' other than 1 move the chord sheet back.
    ''' </summary>
    Private Sub ArrowUp()
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then Exit Sub
        dtTime = Date.Now

        Try
            Dim ctl As Object
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdViewer Then
                    pb = ctl
                    pb.Visible = False
                End If
            Next

            ' Move up one page
            If intCurDisplay > 0 Then DisplaySongImage(Me.curImage, Keys.Up)
            If intCurDisplay <> 1 Then DisplaySongChordsheet(Me.curChordsheet, Keys.Up)

            If pnlNavContainer.Visible Then Call showNavigation(False)
            Dim ctl2 As Object
            For Each ctl2 In Me.Controls
                If TypeOf ctl2 Is GdViewer Then
                    pb = ctl2
                    pb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                    pb.Visible = True
                End If
            Next
        Catch ex As Exception
            ShowViewers()
        End Try
    End Sub


    ''' <summary>
    ''' Opens the playlist-notes editor as a modal dialog. It gets new Song and PLSong objects
    ''' holding copies of the song ID, song notes and playlist notes, plus the playlist ID. On OK,
    ''' rtbNotes is reloaded from curPLSong.PLNotes.
    ''' </summary>
    Private Sub DisplayPLNotes()
        If Not curPLSong Is Nothing Then
            If Not mySong Is Nothing Then
                Dim frmNotes As New EditPLNotes
                frmNotes.thisPLsong = New PLSong
                frmNotes.thisSong = New Song
                frmNotes.thisSong.SongID = mySong.SongID
                frmNotes.thisSong.Notes = mySong.Notes
                frmNotes.thisPLsong.PLNotes = curPLSong.PLNotes
                frmNotes.thisPLID = curPlaylist.PLID
                frmNotes.ShowDialog()
                If frmNotes.DialogResult = Windows.Forms.DialogResult.OK Then
                    rtbNotes.Text = curPLSong.PLNotes
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the read-only song-notes window. It acts only when no playlist is in use (no list
    ''' items and no curPLSong), unless mbDisplayNow forces it. A disposed window is recreated. On
    ''' first creation it is placed at three quarters of the form's size, so a 1024x768 form puts it
    ''' at (768, 576). A visible window is hidden and the method returns. A hidden window with an
    ''' unfinished edit has that edit cancelled before it is shown again.
    ''' </summary>
    Private Sub DisplayNotes()
        If MDIMain.ActiveMdiChild.Name = "SongEditor" Then Exit Sub
        If Not mySong Is Nothing Then
            If Not (lbPlaylist.Items.Count > 0 Or Not curPLSong Is Nothing) Or mbDisplayNow Then
                If frmNotes.IsDisposed Then frmNotes = New SongNotes
                With frmNotes
                    If Not .Created Then
                        Dim p As New Point(Me.Width * 0.75, Me.Height * 0.75)
                        .Location = p
                    Else
                        If .Visible Then
                            .Hide()
                            Exit Sub
                        Else
                            If frmNotes.mbEdit Then
                                frmNotes.CancelEdit()
                            End If
                        End If
                    End If
                    .tsEditNotes.Enabled = True
                    .Owner = Me
                    .Show()
                    .rtbNotes.Text = mySong.Notes
                    .rtbNotes.ReadOnly = True
                    .thisSong = mySong
                    ' Focus goes back to the full-screen form so page and song keys keep working
                    ' while the notes are open.
                    Me.Focus()
                End With
            End If
        End If
    End Sub


    ''' <summary>
    ''' Toggles the tempo window. A visible one is closed and disposed. Otherwise a new window is
    ''' built from the song's tempo and the user's intro seconds and shown in the bottom-right
    ''' corner, 5 pixels in. A 1024x768 form with a 200x100 window puts it at (819, 663). The
    ''' position is set after Show.
    ''' </summary>
    Private Sub ShowTempo()
        If Not mySong Is Nothing Then
            If Not frmTempo Is Nothing Then
                If frmTempo.Visible Then
                    frmTempo.Close()
                    frmTempo.Dispose()
                    Exit Sub
                End If
            End If
            frmTempo = New Tempo(mySong.Tempo, CurrentUser.Introsecs)
            With frmTempo
                If Not .Created Then
                    Dim p As New Point(Me.Width - .Width - 5, Me.Height - .Height - 5)
                    .Owner = Me
                    .lblTempo.Text = mySong.Tempo.ToString
                    .Show()
                    .Location = p
                    Me.Focus()
                Else
                    If .Visible Then
                        .Close()
                    Else
                        .Show()
                        .lblTempo.Text = mySong.Tempo.ToString
                        Me.Focus()
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clears both helper windows before a new song loads. An unsaved notes edit is cancelled
    ''' before the notes window is hidden, and the tempo window is closed only if it was created.
    ''' </summary>
    Private Sub HideNotesWindow()
        If frmNotes.Created Then
            If frmNotes.mbEdit Then
                frmNotes.CancelEdit()
            End If
            frmNotes.Hide()
        End If
        If Not frmTempo Is Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads mySong into the display in a fixed order: close the helper windows and the navigation
    ''' bar, reset the focus label and fret text, then take the display mode from the song. Modes
    ''' above 0 load song parts, checked only when PMParts is Nothing, and images. Modes other than
    ''' 1 render the chord text, using capo text with its transposition when DisplayCapoChords is
    ''' set. Mode 1 instead sets up the picture boxes. Notes, audio and, if AutoTempo is on, the
    ''' tempo window follow.
    ''' </summary>
    Public Sub DisplaySong()
        ' Calling pgm will have retrieved the selected song variable
        ' Load the song on the Full screen display 
        Call HideNotesWindow()
        If pnlNavContainer.Visible Then Call showNavigation(False)
        lblFocus.BorderStyle = BorderStyle.None
        lblFocus.AutoSize = True
        lblFocus.Text = ""
        strFretNo = ""
        intCurDisplay = mySong.curDisplay
        If intCurDisplay > 0 Then
            If mySong.PMParts Is Nothing Then VistaDBConn.checkSongParts(mySong) ' update mySong
            mySong.Images = VistaDBConn.getSongPart(mySong, mySong.PartID)
        End If
        If intCurDisplay <> 1 Then
            If mySong.DisplayCapoChords Then
                mySong.CapoKey.getTransVal()
                setFret(mySong.CapoKey.TransValue)
                DisplayrtbSong(mySong.CapoDisplayText)
            Else
                DisplayrtbSong(mySong.DisplayText)
            End If
            ' The text starts from its first line, and the song's font size is kept for later
            ' display.
            MoveDisplay.iLine = 0
            dFSize = mySong.DisplayFsize
        Else
            setPictureBoxes()
        End If
        rtbNotes.Text = mySong.Notes
        ShowAudio()
        If CurrentUser.AutoTempo Then ShowTempo()
    End Sub

    ''' <summary>
    ''' Removes and disposes every viewer, walking backwards so removing one does not skip the next.
    ''' A viewer whose Clear fails is still removed. The form surface is then painted with the
    ''' background colour, so no image is left drawn on it.
    ''' </summary>
    Private Sub DeletePics()

        Dim ctl As Control
        For i As Integer = Controls.Count - 1 To 0 Step -1
            ctl = Controls(i)
            If TypeOf ctl Is GdViewer Then
                Try
                    CType(ctl, GdViewer).Clear()
                Catch ex As Exception
                End Try
                Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next
        Using g As Graphics = Me.CreateGraphics
            g.Clear(BackColor)
        End Using
    End Sub

    ''' <summary>
    ''' Removes only PictureBoxes named "dimpnl". Other picture boxes stay, and the loop walks
    ''' backwards for the same reason as in DeletePics.
    ''' </summary>
    Private Sub deletetransPanels()
        Dim ctl As Control
        For i As Integer = Controls.Count - 1 To 0 Step -1
            ctl = Controls(i)
            If TypeOf ctl Is PictureBox Then
                If CType(ctl, PictureBox).Name = "dimpnl" Then
                    Controls.Remove(ctl)
                    ctl.Dispose()
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Clears picviewer, then each viewer's paired imagectl, and disposes the viewer. A failure on
    ''' one viewer is ignored and the loop carries on with the rest.
    ''' </summary>
    Private Sub ReleaseImages()

        Dim ctl As Control
        Try
            picviewer.clearImage()
        Catch ex As Exception
        End Try
        For i As Integer = Controls.Count - 1 To 0 Step -1
            ctl = Controls(i)
            If TypeOf ctl Is GdViewer Then
                Try
                    CType(pcolImgCtls(CType(ctl, GdViewer).Tag), imagectl).clearImage()
                    DirectCast(ctl, GdViewer).Dispose()
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a full-height vertical black line at x = i directly on the form's surface. Because it
    ''' goes through CreateGraphics rather than a Paint handler, the next repaint of that area
    ''' erases it.
    ''' </summary>
    Private Sub DrawDivision(ByVal i As Integer)
        Using g As Graphics = Me.CreateGraphics
            g.DrawLine(Pens.Black, i, 0, i, Me.Height)
        End Using
    End Sub


End Class
