' Shows a song full screen as a row of GdViewer controls that hold music page images, chord-sheet
' pages drawn from rich text, or both side by side, and steps through them with keys and mouse
' clicks. On Shown, DisplaySong loads the song text into a hidden rich text box when chords are
' needed, then setPictureBoxes builds one imagectl and viewer per on-screen slot, lays them out
' and draws the first screen. Later key releases and clicks in the edge bands all go through
' FullScreen_KeyDown to ArrowDown or ArrowUp, which redraw through DisplaySongImage and
' DisplaySongChordsheet and then ResizePics. These methods share curImage, curChordsheet, curPage,
' imgToPage and imgCount, so they must run in that order.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports GdPicture14

Public Class EditorFullScreen

    ''' <summary>
    ''' Set once the form has closed, just before its viewers are deleted.
    ''' </summary>
    Private m_closed As Boolean

    Public mySong As Song

    Dim intPos As Integer = 0
    Dim imgCount As Integer = 0
    ''' <summary>
    ''' First image number on screen; setPictureBoxes starts it at 1 - imgToPage so that the first
    ''' Down step lands on 1.
    ''' </summary>
    Public curImage As Integer = 1
    ''' <summary>
    ''' Number of viewers laid out per screen. In display mode 2 this is ppsBoth image viewers plus
    ''' one chord viewer.
    ''' </summary>
    Dim imgToPage As Integer = 1
    Dim dFSize As Single
    Dim mbDoFirst As Boolean = True

#Region "scroll text box to display current chordLine at Top"
    Dim topLine As Integer = 0
    Dim nextNon_spaceLine As Integer = 0
    Dim prevNon_spaceLine As Integer = 0
    Dim next_spaceLine As Integer = 0
    Dim prev_spaceLine As Integer = 0
#End Region

    Const VK_LBUTTON As Integer = &H1
    Const VK_LEFT As Integer = &H25
    Const VK_RBUTTON As Integer = &H2
    Const VK_RIGHT As Integer = &H27
    Const VK_UP As Integer = &H26
    Const VK_DOWN As Integer = &H28
    Dim mbMusicDisplayed As Boolean = False


    ''' <summary>
    ''' Working reference reused by most loops. Because it is WithEvents, the Handles pb clauses
    ''' follow whichever viewer it currently points to.
    ''' </summary>
    Private WithEvents pb As GdViewer
    Private pImageCtl As imagectl
    ''' <summary>
    ''' The imagectl objects, keyed by their viewer's Tag ("1", "2" and so on), so that any viewer
    ''' found in Me.Controls can be matched to its control object.
    ''' </summary>
    Private pcolImgCtls As Collection
    Private mbpbUp As Boolean
    Public rtbhidden As RichTextBoxPrintCtrl
    Private rtbtrans As RichTextBoxPrintCtrl
    Private rtbfNotes As RichTextBoxPrintCtrl
    Private rtbCapo As RichTextBoxPrintCtrl
    Private tpb As TextToPictureBox
    Public curChordsheet As Integer
    ''' <summary>
    ''' Page number shown in the paging label. Both display methods change it, so its value depends
    ''' on which one ran last.
    ''' </summary>
    Private curPage As Integer
    ''' <summary>
    ''' Top of the image area, copied into tpb.Y before the chord page is drawn in mode 2.
    ''' </summary>
    Private imgY As Integer
    ''' <summary>
    ''' Height of the title label, or 0 when no title is shown; the viewers sit below it and are
    ''' shortened by it.
    ''' </summary>
    Private TitleHeight As Integer
    Private Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Integer
    Public mbFirst As Boolean
    ''' <summary>
    ''' Time of the last navigation step, used to ignore steps that come sooner than
    ''' CurrentUser.minDelay.
    ''' </summary>
    Private dtTime As Date
    ''' <summary>
    ''' Extra width given to a chord viewer the first time it draws a page, before setWidthbyChords
    ''' resizes it.
    ''' </summary>
    Private pw As Integer = 178
    Private ph As Integer
    ''' <summary>
    ''' Capo suffix added to the paging label; it stays empty unless capo chords are shown.
    ''' </summary>
    Private strFretNo As String
    ''' <summary>
    ''' Set when Escape starts closing the form, so that key and mouse events arriving during the
    ''' close are ignored.
    ''' </summary>
    Private mbEscaping As Boolean = False
    ''' <summary>
    ''' When True, modes 0 and 1 show one page per screen; it is set by EditorFullScreen_Resize.
    ''' </summary>
    Dim mbTabletMode As Boolean = False

    ''' <summary>
    ''' Builds the capo suffix from a transpose value. A negative value is used as its size and a
    ''' positive value as 12 minus it: -3 gives " (Capo 3)" and 5 gives " (Capo 7)". Zero gives "
    ''' (Capo 0)".
    ''' </summary>
    Private Sub setFret(intT As Integer)
        strFretNo = ""
        Select Case intT
            Case Is < 0
                intT = -intT
            Case Is > 0
                intT = 12 - intT
        End Select
        strFretNo = " (Capo " & intT & ")"
    End Sub

    Private Sub FullScreen_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        ' The KeyDown routine has no Handles clause, so keys are acted on only when they are
        ' released, once per release.
        FullScreen_KeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Resets the escape and shared canvas flags, starts the debounce clock, and creates the
    ''' invisible rich text boxes used to hold song text.
    ''' </summary>
    Private Sub FullScreenNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mbEscaping = False

        mbFirst = False
        gCanvas = False
        dtTime = Date.Now
        lblFocus.BorderStyle = BorderStyle.None
        lblFocus.Text = ""
        lblFocus.AutoSize = True
        ' Word wrap is off, so each source line stays a single line when the text is read back for
        ' drawing.
        rtbhidden = New RichTextBoxPrintCtrl
        With rtbhidden
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        rtbtrans = New RichTextBoxPrintCtrl
        With rtbtrans
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        lblFocus.ForeColor = CurrentUser.userRTFColour.Textcol
        lblFocus.Font = New Font(ff, 16, FontStyle.Bold)


    End Sub

    ''' <summary>
    ''' Viewers are deleted when the form closes; a failure there is swallowed so that the close
    ''' still completes.
    ''' </summary>
    Private Sub FullScreen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        m_closed = True
        Try
            DeletePics()
        Catch ex As Exception

        End Try
        mbEscaping = False
    End Sub


    Private Sub FullScreen_MouseMove(sender As Object, e As System.Windows.Forms. _
            MouseEventArgs) Handles MyBase.MouseMove
        ChangeCursor(sender)
    End Sub

    Private Sub FullScreen_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp

        CheckMouseUp(sender, e)

    End Sub

    ''' <summary>
    ''' Shows a hand cursor inside the outer 10% band on each side. Screen coordinates are compared
    ''' with the form's size, so this only lines up when the form starts at the screen's top-left.
    ''' At a width of 1920, x below 192 or above 1728 gives the hand.
    ''' </summary>
    Private Sub ChangeCursor(sender As Object)
        Dim xpos As Integer = Cursor.Position.X
        Dim ypos As Integer = Cursor.Position.Y

        If mbEscaping Then
            Exit Sub
        End If

        Try

            Dim intWidth As Integer = Me.Width
            Select Case True
                Case xpos < intWidth * 0.1, xpos > intWidth * 0.9, ypos < Me.Height * 0.1, ypos > Me.Height * 0.9
                    Me.Cursor = Cursors.Hand
                Case Else
                    Me.Cursor = Cursors.Default
            End Select

        Catch ex2 As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Common entry point for key releases and for edge clicks translated into keys. Right, Down,
    ''' Space and PageDown step forward; Left, Up and PageUp step back; B and W cover the screen
    ''' with a modal black or white canvas.
    ''' </summary>
    Sub FullScreen_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        If mbEscaping = True Then
            Exit Sub
        End If

        ' While the shared gCanvas flag is set, one key is consumed only to clear it, so no
        ' navigation happens for that key.
        If gCanvas Then
            gCanvas = False
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.End, Keys.Home, Keys.IMEAccept, Keys.IMEConvert, Keys.IMEModeChange, Keys.IMENonconvert
                Exit Sub

            ' mbEscaping is set before Close so that events raised during the close exit early.
            Case Keys.Escape
                mbEscaping = True
                e.Handled = True
                Me.Cursor = Cursors.Default
                Me.Close()
            Case Keys.Right, Keys.RButton

                ArrowDown()
            Case Keys.Left, Keys.LButton
                ArrowUp()
            Case Keys.B
                BlackScreen()
            Case Keys.W 'White screen 
                WhiteScreen()
            Case Keys.Up
                ArrowUp()
            Case Keys.Down
                ArrowDown()
            Case Keys.Space, Keys.PageDown
                ArrowDown()
            Case Keys.PageUp
                ArrowUp()
        End Select
    End Sub


    ''' <summary>
    ''' Blocks until the black canvas form is closed, then disposes it.
    ''' </summary>
    Private Sub BlackScreen()
        Dim p As New frmCanvas
        p.BackColor = Color.Black
        p.ShowDialog()
        p.Dispose()
    End Sub

    Private Sub WhiteScreen()
        Dim p As New frmCanvas
        p.BackColor = Color.White
        p.ShowDialog()
        p.Dispose()
    End Sub


    ''' <summary>
    ''' Lays out all viewers left to right in Me.Controls order below the title, each starting where
    ''' the previous one ended. Music viewers are sized by their image; the other viewers are sized
    ''' by their chords.
    ''' </summary>
    Sub ResizePics()
        Dim xpos As Integer = 0
        Dim ypos As Integer = 0
        Dim ic As Integer = 0
        Dim ctl As Control
        Dim startx As Integer = 0
        ypos = TitleHeight
        imgY = ypos


        ' A failure on one viewer is swallowed and the loop moves on to the next one.
        For Each ctl In Me.Controls
            Try
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pb = ctl
                    ' Looks up the viewer's imagectl by its Tag; a viewer missing from pcolImgCtls
                    ' throws and is skipped.
                    pImageCtl = pcolImgCtls.Item(pb.Tag)
                    pb.Height = Me.Height - TitleHeight
                    pImageCtl.intExtraWidth = startx
                    ic += 1
                    ' Music viewers are sized by their image and chord viewers by their chords. In
                    ' layout 2, only the first ppsBoth viewers count as music.
                    If (mySong.curDisplay = 2 And ic <= mySong.ppsBoth) Or mySong.curDisplay = 1 Then
                        pImageCtl.intExtraWidth = startx
                        pb.Location = New Point(xpos, ypos)
                        If ic = imgToPage And mySong.curDisplay = 2 Then
                            pb.Width = Me.Width - startx - xpos
                        Else
                            pImageCtl.setWidthbyImage(CurrentUser.ViewerFit)
                        End If
                    Else
                        pImageCtl.setWidthbyChords()
                        pb.Location = New Point(xpos, ypos)
                    End If

                    ' Advances the x position by the width just set, so the next viewer sits
                    ' directly to the right.
                    xpos += pb.Width
                End If
            Catch ex As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Creates the TextToPictureBox renderer over the hidden rich text and draws the first chord
    ''' page. In mode 2 it starts from sheet 0, so Down goes to page 1; otherwise it starts from
    ''' curImage (1 - imgToPage), so Down also lands on page 1.
    ''' </summary>
    Private Sub DisplayChords(pb As GdPicture14.GdViewer)
        Try

            If mySong.curDisplay = 2 Then
                curChordsheet = 0
            Else
                curChordsheet = curImage
            End If
            ' Chord lines are built from the hidden rich text box only once, on first use.
            If mySong.ChordLines Is Nothing Then getChordLines(rtbhidden, mySong)


            ' The renderer is shared by later chord redraws, which point its PictureBox at each
            ' target viewer in turn.
            tpb = New TextToPictureBox(pb, CurrentUser.userRTFColour.BackColour,
                CurrentUser.maxFsize, rtbhidden, ff, mySong.ChordLines,
                CurrentUser.fstyle)

            If mySong.curDisplay = 2 Then
                tpb.CentreScreen = True
            Else
                tpb.CentreScreen = False
            End If
            DisplaySongChordsheet(curChordsheet, Keys.Down)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Moves forward one screen. It is debounced against minDelay and does nothing once the last
    ''' screen is reached. Viewers are hidden during the redraw and shown again afterwards,
    ''' including after an error, so the screen is never left blank.
    ''' </summary>
    Private Sub ArrowDown()
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then
            Exit Sub
        End If
        dtTime = Date.Now
        Try

            Select Case mySong.curDisplay
                Case 0
                    ' Example: with 5 pages, 2 per screen and curChordsheet 5, 5 + 2 > 5, so there
                    ' is no step.
                    If curChordsheet + imgToPage > mySong.Pages Then Exit Sub
                Case 1
                    If curImage + imgToPage > mySong.Images.Count Then Exit Sub
            End Select

            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pb = ctl
                    pb.Visible = False
                End If
            Next

            ' Images are drawn first because DisplaySongImage changes curPage, which
            ' DisplaySongChordsheet checks in mode 2.
            If mySong.curDisplay > 0 Then DisplaySongImage(curImage, Keys.Down)
            If Not mySong.curDisplay = 1 Then
                DisplaySongChordsheet(curChordsheet, Keys.Down)
            End If
            ResizePics()
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pb = ctl
                    pb.Visible = True

                End If
            Next
        Catch ex As Exception
            ' After any failure, every viewer is made visible again.
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then ctl.Visible = True
            Next
        End Try

    End Sub


    ''' <summary>
    ''' Moves back one screen with the same debounce and hide/show pattern as ArrowDown. The lower
    ''' bound is enforced inside the two display methods.
    ''' </summary>
    Private Sub ArrowUp()
        If (Date.Now - dtTime).TotalMilliseconds < CurrentUser.minDelay Then
            Exit Sub
        End If
        dtTime = Date.Now
        Try

            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pb = ctl
                    pb.Visible = False
                End If
            Next

            ' Images are stepped back before the chord sheet, so the mode 2 check on curPage in
            ' DisplaySongChordsheet sees the value that has already been lowered.
            If mySong.curDisplay > 0 Then DisplaySongImage(curImage, Keys.Up)
            If Not mySong.curDisplay = 1 Then
                DisplaySongChordsheet(curChordsheet, Keys.Up)
            End If
            ResizePics()

            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pb = ctl
                    pb.Visible = True
                End If
            Next

        Catch ex As Exception
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then ctl.Visible = True
            Next
        End Try

    End Sub

    ''' <summary>
    ''' Entry point called from Shown. For modes other than music only, it loads the plain or capo
    ''' rich text, which then leads to setPictureBoxes; music-only mode builds the viewers directly.
    ''' </summary>
    Public Sub DisplaySong()
        If Not mySong Is Nothing Then
            lblFocus.BorderStyle = BorderStyle.None
            lblFocus.AutoSize = True
            lblFocus.Text = ""
            strFretNo = ""
            If Not mySong.curDisplay = 1 Then
                ' With capo chords, the transpose value is computed first, so the fret suffix is
                ' ready before the paging label is drawn.
                If mySong.DisplayCapoChords Then
                    mySong.CapoKey.getTransVal()
                    setFret(mySong.CapoKey.TransValue)
                    DisplayrtbSong(mySong.CapoDisplayText)
                Else
                    DisplayrtbSong(mySong.DisplayText)
                End If
                iLine = 0
                dFSize = mySong.DisplayFsize
            Else
                setPictureBoxes()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Walks the controls from the last index down to 0, so removing a viewer does not shift the
    ''' ones not yet visited. Each viewer is cleared, removed and disposed, and then the form
    ''' surface is painted with its back colour.
    ''' </summary>
    Private Sub DeletePics()
        With Me
            Dim t As Control
            Dim c As Integer = .Controls.Count - 1
            Do Until c < 0
                t = .Controls.Item(c)
                If TypeOf t Is GdPicture14.GdViewer Then
                    Try
                        DirectCast(t, GdPicture14.GdViewer).Clear()
                    Catch ex As Exception

                    End Try
                    .Controls.Remove(t)
                    t.Dispose()
                End If
                c -= 1
            Loop
        End With
        Using g As Graphics = Me.CreateGraphics()
            g.Clear(BackColor)
        End Using
    End Sub

    ''' <summary>
    ''' Removes every PictureBox named "dimpnl", walking backwards so that removal does not skip
    ''' entries.
    ''' </summary>
    Private Sub deletetransPanels()
        With Me
            Dim t As Control
            Dim c As Integer = .Controls.Count - 1
            Do Until c < 0
                t = .Controls.Item(c)
                If TypeOf t Is PictureBox Then
                    If DirectCast(t, PictureBox).Name = "dimpnl" Then
                        .Controls.Remove(t)
                    End If
                End If
                c -= 1
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the whole screen. It picks the number of viewers for the display mode, replaces all
    ''' viewers and their imagectl objects, draws the first images, adds the title and chord
    ''' viewers, then sizes everything and makes it visible. Mode 0 uses ppsChords viewers and mode
    ''' 1 uses ppsMusic, with tablet mode forcing one; mode 2 uses ppsBoth viewers for images plus
    ''' one for chords.
    ''' </summary>
    Private Sub setPictureBoxes()
        Dim ic As Integer = 0
        Dim xpos As Integer = 0
        Dim ypos As Integer = 0
        Dim startx As Integer = 0
        Dim pn As Int32 = imgToPage - 1
        Dim maxh As Integer = 0

        curPage = 0

        Select Case mySong.curDisplay
            Case 0
                If mbTabletMode Then
                    imgToPage = 1
                Else
                    imgToPage = mySong.ppsChords

                End If
                ' Example: with 2 viewers per screen, curImage becomes -1, and the first Down step
                ' adds 2 to show pages 1 and 2.
                curImage = 1 - imgToPage

            Case 1
                If mbTabletMode Then
                    imgToPage = 1
                Else
                    imgToPage = mySong.ppsMusic
                End If

                ' Without music colouring, music pages are shown on a white form.
                If Not CurrentUser.MusicColour Then BackColor = Color.White
                curImage = 1 - imgToPage
            Case 2
                ' The extra viewer is the chord viewer. Starting images at 1 - ppsBoth makes the
                ' first Down step show image 1.
                imgToPage = mySong.ppsBoth + 1
                curImage = 1 - mySong.ppsBoth
        End Select

        pn = imgToPage - 1
        startx = 0
        Dim ctl As Control
        Dim intctl As Integer
        ' Old imagectl objects release their images before the viewers themselves are deleted.
        If Not pcolImgCtls Is Nothing Then
            intctl = pcolImgCtls.Count
            For t As Integer = 1 To intctl
                DirectCast(pcolImgCtls.Item(t), imagectl).clearImage()
            Next
        End If

        DeletePics()
        pcolImgCtls = New Collection
        Try
            With Me

                'create picture boxes for chords or images and store in collection
                For ic = 1 To imgToPage
                    ' Each viewer is created hidden and added in slot order, so Me.Controls lists
                    ' the viewers in the same order that their Tags number them.
                    pImageCtl = New imagectl(0, Me.Height, Me, imgToPage)
                    pb = pImageCtl.mypb
                    pb.Tag = ic.ToString
                    ' All viewers but the last get extra mouse handlers, so clicks and cursor
                    ' changes also work over them.
                    If ic < imgToPage Then
                        AddHandler pb.MouseUp, AddressOf pb_MouseUp
                        AddHandler pb.MouseMove, AddressOf pb_MouseMove
                    End If
                    pImageCtl.intExtraWidth = 0
                    pb.Visible = False
                    .Controls.Add(pb)
                    If imgToPage = 1 Then
                        pb.Width = Me.Width - pImageCtl.intExtraWidth
                        pb.Left = 0
                    End If

                    pImageCtl.AnnotateMe = False
                    pImageCtl.AnnotLoaded = False
                    ' Stored under the Tag, which is the key every later lookup uses.
                    pcolImgCtls.Add(pImageCtl, pb.Tag)
                Next
                ' Images are laid out from y = 0; only the chord modes below set a title height.
                TitleHeight = 0
                If (mySong.curDisplay > 0) Then DisplaySongImage(curImage, Keys.Down)
                If Not (mySong.curDisplay = 1) Then
                    ic = 0
                    xpos = 0
                    ypos = 0
                    If mySong.curDisplay = 2 Then
                        maxh = 0
                    Else

                        ' The title line is the song title, followed by " - author" and ",  copy
                        ' info" when present.
                        Dim strTitle As String = mySong.CurrentTitle
                        If Not mySong.Author = "" Then strTitle = strTitle & " - " & mySong.Author
                        If Not mySong.CopyInfo = "" Then strTitle = strTitle & ",  " & mySong.CopyInfo
                        lblFocus.AutoSize = False
                        lblFocus.Text = strTitle
                        lblFocus.BorderStyle = BorderStyle.FixedSingle
                        TitleHeight = lblFocus.Height
                        maxh = TitleHeight
                    End If

                    ' In modes 0 and 1, every slot is a chord viewer placed left to right. In mode
                    ' 2, only the last slot (ic = imgToPage) gets chords and is right-aligned
                    ' against the form edge.
                    For Each ctl In .Controls
                        If TypeOf ctl Is GdPicture14.GdViewer Then
                            pb = ctl
                            pImageCtl = pcolImgCtls.Item(pb.Tag)
                            pImageCtl.mypb = pb
                            pb.Top = TitleHeight
                            pb.Height = Me.Height - TitleHeight
                            If ic < imgToPage Then

                                If mySong.curDisplay < 2 Then
                                    pb.BackColor = CurrentUser.userRTFColour.BackColour
                                    pb.Location = New Point(xpos, maxh)
                                    pImageCtl.setWidthbyChords()
                                    xpos += pb.Width
                                    ic += 1
                                Else
                                    ic += 1
                                    If ic = imgToPage Then
                                        pb.BackColor = CurrentUser.userRTFColour.BackColour
                                        pImageCtl.setWidthbyChords()
                                        xpos = Me.Width - pb.Width - startx
                                        pb.Location = New Point(xpos, maxh)
                                    End If
                                End If

                            End If
                        End If
                    Next

                    ' pb is the last viewer visited by the loop, which in mode 2 is the chord
                    ' viewer.
                    If Not mbFirst Then DisplayChords(pb)
                End If

                ' Final layout pass; the viewers are only made visible after it.
                ResizePics()


                For Each ctl In .Controls
                    If TypeOf ctl Is GdPicture14.GdViewer Then
                        pb = ctl
                        pb.Visible = True
                    End If
                Next

            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Follows whichever viewer pb currently points to and is ignored while the form is closing.
    ''' </summary>
    Private Sub pb_MouseMove(sender As Object, e As MouseEventArgs) Handles pb.MouseMove
        If mbEscaping Then
            Exit Sub
        End If
        ChangeCursor(sender)
    End Sub

    ''' <summary>
    ''' Translates clicks on the current viewer into navigation, unless the form is closing.
    ''' </summary>
    Private Sub pb_MouseUp(Sender As Object, e As MouseEventArgs) Handles pb.MouseUp
        If mbEscaping Then
            Exit Sub
        End If
        CheckMouseUp(Sender, e)
    End Sub


    ''' <summary>
    ''' Loads the song's rich text into the hidden box that the chord renderer reads, applies the
    ''' song colours, then rebuilds the viewers.
    ''' </summary>
    Private Sub DisplayrtbSong(strText As String)

        BackColor = CurrentUser.userRTFColour.BackColour
        With rtbhidden

            .Clear()
            .Rtf = strText
            setColour(rtbhidden, mySong)

        End With
        setPictureBoxes()
    End Sub

    ''' <summary>
    ''' Steps the chord-sheet page number by one screen and redraws the chord viewers. The step size
    ''' is imgToPage, or 1 in mode 2, where there is a single chord viewer.
    ''' </summary>
    Sub DisplaySongChordsheet(ByVal intImg As Integer, ByVal e As System.Windows.Forms.Keys)
        ' Handles keydown and up keys, sets displayImage and calls display of image
        Dim pn As Integer = 0
        Dim im As Integer
        Dim ic As Integer = 0

        ' Example: with imgToPage 2 and 5 pages, Down from 3 shows pages 5 and 6, and because 5 +
        ' 1 > 5 the second viewer is cleared. A further Down gives 5 + 2 > 5 and does nothing.
        If mySong.curDisplay = 2 Then
            im = 1
        Else
            im = imgToPage
        End If

        Try

            imgCount = mySong.Pages
            Dim ctl As Control
            Select Case e
                Case Keys.Down, Keys.Space
                    ' Moving past the last page leaves the page number, curPage and the viewers
                    ' unchanged.
                    If intImg + im > imgCount Then Exit Sub
                    intImg += im
                    If mySong.curDisplay < 2 Then
                        curPage += 1
                    End If
                Case Keys.Up
                    ' Page numbers never drop to 0 or below. In mode 2, stepping back also stops
                    ' once the page would fall to curPage or lower.
                    If intImg - im <= 0 Then
                        Exit Sub
                    Else
                        If mySong.curDisplay = 2 Then
                            If intImg <= curPage Then
                                Exit Sub
                            End If
                            intImg = intImg - im
                        Else
                            intImg = intImg - im
                            curPage -= 1
                        End If
                    End If
                Case Else
                    Exit Sub
            End Select


            ic = 0
            'loop thru pblist
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then

                    pb = ctl
                    pImageCtl = pcolImgCtls.Item(pb.Tag)
                    pImageCtl.mypb = pb
                    If ic < imgToPage Then
                        If mySong.curDisplay < 2 Then
                            ' Viewer ic shows page intImg + ic when that page exists; any viewer
                            ' past the last page is cleared to the background colour.
                            If intImg + ic <= imgCount Then
                                pb.BorderStyle = BorderStyle.FixedSingle
                                tpb.PictureBox = pb

                                ' On its first draw, a viewer gets pw of extra width and is
                                ' resized to fit its chords.
                                If pImageCtl.intExtraWidth = 0 Then
                                    pImageCtl.intExtraWidth = pw
                                    pImageCtl.setWidthbyChords()
                                End If

                                tpb.DrawOnPicture(intImg + ic, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                pImageCtl.dispType = 0
                                pImageCtl.songPageNo = intImg + ic
                                pImageCtl.AnnotLoaded = False
                                pImageCtl.AnnotPath = ""
                                loadAnnotations(pImageCtl, mySong)

                            Else
                                Try
                                    pImageCtl.clearImage()
                                Catch ex As Exception

                                End Try

                                pb.BackColor = CurrentUser.userRTFColour.BackColour
                            End If

                            ic += 1
                        Else
                            ' In mode 2 the earlier viewers hold images, so only the last slot
                            ' draws chords. It draws at imgY, below any title.
                            ic += 1
                            If ic = imgToPage Then
                                pb.BorderStyle = BorderStyle.FixedSingle
                                tpb.PictureBox = pb
                                tpb.Y = imgY
                                If pImageCtl.intExtraWidth = 0 Then
                                    pImageCtl.intExtraWidth = pw
                                    pImageCtl.setWidthbyChords()
                                End If

                                tpb.DrawOnPicture(intImg, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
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
            ' The new page is stored only after a successful redraw. Only mode 0 updates the label
            ' here; in mode 2, DisplaySongImage does that.
            curChordsheet = intImg
            If mySong.curDisplay = 0 Then setPageLabel(curChordsheet)
        Catch ex As Exception
        End Try
        ' Records that chords were the last thing drawn.
        mbMusicDisplayed = False
    End Sub

    ''' <summary>
    ''' Steps the image number by one screen and loads page images into the first im viewers. im is
    ''' ppsBoth in mode 2 and imgToPage otherwise.
    ''' </summary>
    Public Sub DisplaySongImage(ByVal intImg As Integer, ByVal e As System.Windows.Forms.Keys)
        ' Handles keydown and up keys, sets displayImage and calls display of image
        Dim pn As Integer = 0
        Dim im As Integer
        Dim ic As Integer = 0
        Dim xpos As Integer = 0
        Dim ypos As Integer = 0
        Dim exwidth As Integer = 0
        Dim startx As Integer = 0


        If mySong.curDisplay = 2 Then
            im = mySong.ppsBoth
        Else
            im = imgToPage
        End If

        exwidth = 0
        startx = 0
        ypos = 0

        Try
            Dim mySongImages As PMPart = mySong.Images
            imgCount = mySongImages.Count
            Dim ctl As Control
            Select Case e
                Case Keys.Down, Keys.Space
                    ' Past the last image in mode 2, curPage still rises up to the song's page
                    ' count and the label is refreshed, so the chord sheet can go on counting
                    ' pages while the images stay put.
                    If intImg + im > imgCount Then
                        If mySong.curDisplay = 2 Then
                            If curPage < mySong.Pages Then
                                curPage += 1
                            End If
                            setPageLabel(curImage)
                        End If
                        Exit Sub
                    End If
                    intImg = intImg + im
                    curPage += 1
                Case Keys.Up
                    ' At the first screen in mode 2, curPage still drops while the chord sheet is
                    ' above page 1.
                    If intImg - im <= 0 Then
                        If mySong.curDisplay = 2 Then
                            If curChordsheet > 1 Then
                                curPage -= 1
                                setPageLabel(curImage)
                            End If
                        End If
                        Exit Sub
                    Else
                        ' curPage drops first. In mode 2, the images only move back once intImg -
                        ' im is no longer below this new curPage, which keeps the images in place
                        ' while there are more chord pages than images.
                        curPage -= 1
                        If mySong.curDisplay = 2 Then
                            If intImg - im < curPage Then
                            Else
                                intImg = intImg - im
                            End If
                        Else
                            intImg = intImg - im
                        End If
                    End If
                Case Else
                    Exit Sub
            End Select


            ic = 0
            ypos = 0
            startx = 0
            'loop thru pblist
            For Each ctl In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    pn = 0
                    pb = ctl
                    pImageCtl = pcolImgCtls.Item(pb.Tag)
                    pImageCtl.mypb = pb
                    pImageCtl.intExtraWidth = exwidth ' reserve space for display of chords

                    ' Only the first im viewers hold images; in mode 2 the last viewer is left for
                    ' chords.
                    If ic < im Then
                        Try
                            pImageCtl.clearImage()
                        Catch ex As Exception

                        End Try


                        ' Page intImg + ic is item intImg + ic - 1 in the image list. Viewers past
                        ' the last image are cleared and left empty.
                        If intImg + ic <= imgCount Then

                            Try
                                pb.Location = New Point(xpos, ypos)
                                If CurrentUser.MusicColour Then
                                    pb.BackColor = CurrentUser.userRTFColour.BackColour
                                    pImageCtl.UseMusicColour = CurrentUser.MusicColour
                                    Dim f_BackColour As Color = CurrentUser.userRTFColour.BackColour
                                    ' With music colouring on a background that is not opaque
                                    ' white, the user's colour threshold recolours the page;
                                    ' otherwise the threshold is 0. Without music colouring, pages
                                    ' are drawn on white.
                                    If Not f_BackColour.Name = "ffffffff" Then
                                        pImageCtl.displayPicImage(picFolder & "\" & mySongImages.Item(intImg + ic - 1).thisImagePath,
                                                                   CurrentUser.ColThreshold, CurrentUser.userRTFColour.Textcol,
                                                                   CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                    Else
                                        pImageCtl.displayPicImage(picFolder & "\" & mySongImages.Item(intImg + ic - 1).thisImagePath,
                                                                   0, CurrentUser.userRTFColour.Textcol,
                                                                   CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                    End If
                                Else
                                    pImageCtl.displayPicImage(picFolder & "\" & mySongImages.Item(intImg + ic - 1).thisImagePath,
                                                               0, CurrentUser.userRTFColour.Textcol,
                                                               Color.White, CurrentUser.ViewerFit)
                                End If


                                pImageCtl.songPageNo = intImg + ic
                                pImageCtl.ImagePath = mySongImages.Item(intImg + ic - 1).thisImagePath
                                pImageCtl.dispType = 1
                                pImageCtl.AnnotLoaded = False
                                pImageCtl.AnnotPath = mySongImages.Item(intImg + ic - 1).pageAnnotPath
                                loadAnnotations(pImageCtl, mySong)
                                ' Viewers are only moved along when there are several on screen; a
                                ' single viewer keeps x = 0.
                                If imgToPage > 1 Then xpos += pb.Width

                            Catch ex As Exception
                                showInfoMessage(ex.Message, getLangMessage("Error loading picture"), "OK", "")
                            End Try

                        End If
                        ic += 1
                    End If
                End If
            Next
            ' The image list is reached through the local mySongImages copy of mySong.Images.
            imgY = ypos
            curImage = intImg
            setPageLabel(curImage)
            mySongImages = Nothing
        Catch ex As Exception
        End Try
        ' Records that images were the last thing drawn.
        mbMusicDisplayed = True

    End Sub


    ''' <summary>
    ''' Writes "current of total" plus any capo suffix at the right edge. The total is a ceiling
    ''' division of imgCount by the pages per screen: 7 items at 2 per screen gives 7 Mod 2 = 1, so
    ''' Fix(3.5) + 1 = 4. imgCount is whatever the last display call set it to.
    ''' </summary>
    Private Sub setPageLabel(thisImage As Integer)
        Dim curp, maxp As String
        Dim imgCnt As Integer
        curp = ""
        maxp = ""
        If mySong.curDisplay = 2 Then
            If imgCount Mod mySong.ppsBoth > 0 Then
                imgCnt = CInt(Fix(imgCount / mySong.ppsBoth) + 1)
            Else
                imgCnt = CInt(imgCount / mySong.ppsBoth)
            End If
        Else


            If imgCount Mod imgToPage > 0 Then
                imgCnt = CInt(Fix(imgCount / imgToPage) + 1)
            Else
                imgCnt = CInt(imgCount / imgToPage)
            End If
        End If
        ' In mode 2 the total is the larger of the image screen count and the song's page count,
        ' because the chord sheet can run past the images.
        If mySong.curDisplay = 2 Then
            If imgCnt > mySong.Pages Then
                maxp = imgCnt.ToString
            Else
                maxp = mySong.Pages.ToString
            End If
        Else
            maxp = imgCnt.ToString
        End If
        curp = curPage.ToString
        lblpaging.Visible = True
        lblpaging.BackColor = System.Drawing.Color.Transparent
        Try
            ' The current page is capped at the total, since curPage can run ahead of it at the
            ' ends.
            If CInt(curp) > CInt(maxp) Then
                curp = maxp
            End If
        Catch ex As Exception

        End Try

        ' The label is right-aligned after its text is set, so it uses the new text's width.
        lblpaging.Text = curp & " of " & maxp & strFretNo
        lblpaging.Left = Me.Width - lblpaging.Width
    End Sub

    ''' <summary>
    ''' Maps left clicks in the edge bands to keys. The top-left corner closes, the left band goes
    ''' back, the right band goes forward, the top band goes back and the bottom band goes forward.
    ''' The cases are checked in order, so the corner must come before the plain left-band test.
    ''' </summary>
    Private Sub CheckMouseUp(sender As Object, ebutton As MouseEventArgs)
        Dim xpos As Integer
        Dim ypos As Integer
        If ebutton.Button = MouseButtons.Left Then

            xpos = Me.Width

            xpos = Cursor.Position.X
            ypos = Cursor.Position.Y

            Try
                Select Case True
                    ' Uses screen coordinates against the form's size, as ChangeCursor does.
                    Case xpos < Me.Width * 0.1 And ypos < Me.Height * 0.1
                        Dim e2 As New KeyEventArgs(Keys.Escape)
                        FullScreen_KeyDown(sender, e2)
                    Case xpos < Me.Width * 0.1
                        Dim e2 As New KeyEventArgs(Keys.Up)
                        FullScreen_KeyDown(sender, e2)
                    Case xpos > Me.Width * 0.9 And xpos < Me.Width
                        Dim e2 As New KeyEventArgs(Keys.Down)
                        FullScreen_KeyDown(sender, e2)
                    ' Top and bottom are only tested when x is in neither side band.
                    Case ypos < Me.Height * 0.1
                        Dim e2 As New KeyEventArgs(Keys.Left)
                        FullScreen_KeyDown(sender, e2)
                    Case ypos > Me.Height * 0.9
                        Dim e2 As New KeyEventArgs(Keys.Right)
                        FullScreen_KeyDown(sender, e2)
                End Select

            Catch ex As Exception

            End Try

        End If

    End Sub


    Private Sub lblFocus_MouseMove(sender As Object, e As System.Windows.Forms. _
            MouseEventArgs) Handles lblFocus.MouseMove
        ChangeCursor(sender)
    End Sub
    Private Sub lblFocus_MouseUp(sender As Object, e As MouseEventArgs) Handles lblFocus.MouseUp

        CheckMouseUp(sender, e)
    End Sub


    ''' <summary>
    ''' Chooses tablet mode from the FSpps setting: in mode 0 a portrait form (narrower than it is
    ''' tall) gives tablet mode, 1 always gives it and any other value turns it off. It only takes
    ''' effect the next time setPictureBoxes runs.
    ''' </summary>
    Private Sub EditorFullScreen_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Select Case CurrentUser.FSpps
            Case 0 'chords and music
                If Me.Width < Me.Height Then
                    mbTabletMode = True
                Else
                    mbTabletMode = False
                End If
            Case 1
                mbTabletMode = True
            Case Else
                mbTabletMode = False
        End Select
    End Sub

    ''' <summary>
    ''' The song is laid out once the form is shown, so the layout uses the form's displayed width
    ''' and height.
    ''' </summary>
    Private Sub EditorFullScreen_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        DisplaySong()
    End Sub
End Class
