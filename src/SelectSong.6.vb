' Shows a selected song as a chord sheet, as scanned music images, or as both side by side,
' following the Chords, Music and Both labels of intCurDisplay values 0, 1 and 2. setPictureBoxes
' rebuilds the GdViewer controls in pnlDisplayImg and their imagectl wrappers in pcolImgCtls, then
' steps DisplaySongImage and DisplayChordSheet forward once to reach the first screen.
' DisplayChordSheet hands its drawing to drawChords through the TextToPictureBox that InitCapo
' builds, so InitCapo has to run first. All of these share the form fields curPage, curImage,
' curChordsheet, imgCount and imgToPage, and setPageLabel turns them into the page counter and the
' Prev and Next buttons. The remaining methods fill the transpose and capo key lists, recolour or
' clear the display, and switch tag editing on or off.
Imports Newtonsoft.Json
Imports GdPicture14
Imports Syncfusion.WinForms.ListView

Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the pages-per-screen combo for display mode intD and selects the song's stored value
    ''' for that mode. A stored value above what the song has is lowered, and chgpps is called to
    ''' record the change.
    ''' </summary>
    Private Sub setcbopps(tSong As Song, intD As Integer)

        ' mbFirst stays False while the combo is refilled and its index set, and is set back to
        ' True at the end.
        mbFirst = False

        If tSong.PMParts Is Nothing Then
            VistaDBConn.checkSongParts(tSong)
        End If

        With tSong
            Select Case intD
                Case 0 'Chords
                    fillcbapps(cbapps, .Pages)

                    ' Clamp example: with Pages = 3 and ppsChords = 4, ppsChords becomes 3, chgpps
                    ' runs, and the combo selects index 2.
                    If .ppsChords > .Pages Then
                        .ppsChords = .Pages
                        chgpps()
                    End If

                    ' The combo index is the stored count minus one. A song with no pages drives
                    ' the count to 0, which gives index -1 and leaves the combo with no selection.
                    cbapps.SelectedIndex = .ppsChords - 1

                Case 1 'Music
                    setSongPart(tSong)
                    fillcbapps(cbapps, .Images.Count)

                    If .ppsMusic > .Images.Count Then
                        .ppsMusic = .Images.Count
                        chgpps()
                    End If

                    cbapps.SelectedIndex = .ppsMusic - 1

                ' In Both mode the combo offers at most two choices, and only one when the song
                ' has a single image. The stored count is lowered to match.
                Case 2 'Both
                    setSongPart(tSong)

                    If .Images.Count > 1 Then
                        fillcbapps(cbapps, 2)

                        If tSong.ppsBoth > .Images.Count Then
                            .ppsBoth = .Images.Count
                            chgpps()
                        End If
                    Else
                        fillcbapps(cbapps, 1)

                        If .ppsBoth > 1 Then
                            .ppsBoth = 1
                            chgpps()
                        End If

                    End If
                    cbapps.SelectedIndex = .ppsBoth - 1


            End Select
        End With

        mbFirst = True

    End Sub

    ''' <summary>
    ''' Rebuilds the viewer controls for the current display mode and shows the first screen. Any
    ''' old imagectl objects and viewers are cleared and removed, one viewer is created per image
    ''' slot, the slots are laid out, and then the first images and/or chord page are drawn. Viewers
    ''' stay hidden until the end so they appear only after layout. Any error is reported in a
    ''' message box, and the wait cursor is always restored.
    ''' </summary>
    Private Sub setPictureBoxes()

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim thisPB As GdViewer
            Dim i As Integer = 0

            curPage = 0
            Dim dblWidth As Integer = 0
            Dim dblHeight As Integer = 0

            Select Case intCurDisplay
                Case 0, 1
                    ' The combo's text is used when it is numeric. Otherwise the count stored on
                    ' the song for this mode is used. The assignment relies on implicit
                    ' string-to-number conversion.
                    If IsNumeric(cbapps.Text) = True Then
                        imgToPage = cbapps.Text
                    Else
                        If intCurDisplay = 0 Then
                            imgToPage = curSong.ppsChords
                        Else
                            imgToPage = curSong.ppsMusic
                        End If
                    End If

                    If intCurDisplay = 0 Then
                        pnlDisplayImg.BackColor = CurrentUser.userRTFColour.BackColour
                        pnlDisplayImg.BorderStyle = BorderStyle.None
                    Else
                        If CurrentUser.MusicColour = True Then
                            pnlDisplayImg.BackColor = CurrentUser.userRTFColour.BackColour
                        Else
                            pnlDisplayImg.BackColor = Color.White
                        End If

                        pnlDisplayImg.BorderStyle = BorderStyle.FixedSingle
                    End If

                    ' The start index is set one screen before image 1, because DisplaySongImage
                    ' first steps forward by the screen size. Example: imgToPage = 2 gives
                    ' curImage = -1, and the step forward adds 2 to land on image 1.
                    curImage = 1 - (imgToPage)
                    If intCurDisplay = 0 Then
                        gbMusicKey.Visible = False
                    End If
                ' Both mode adds one viewer beyond the image count, and that extra viewer holds
                ' the chord sheet. The start index is based on ppsBoth, which is the step
                ' DisplaySongImage uses in this mode.
                Case 2
                    If IsNumeric(cbapps.Text) = True Then
                        imgToPage = CInt(cbapps.Text) + 1
                    Else
                        imgToPage = curSong.ppsBoth + 1
                    End If

                    If CurrentUser.MusicColour = True Then
                        pnlDisplayImg.BackColor = CurrentUser.userRTFColour.BackColour
                    Else
                        pnlDisplayImg.BackColor = Color.White
                    End If

                    curImage = 1 - (CInt(curSong.ppsBoth))
                    pnlDisplayImg.BorderStyle = BorderStyle.FixedSingle
            End Select

            ' Existing imagectl objects and the last single one are cleared before the viewers are
            ' torn down and the panel emptied. Errors during this teardown are ignored so the
            ' rebuild can continue.
            If pcolImgCtls IsNot Nothing Then
                With Me.pcolImgCtls
                    Dim curCnt As Integer
                    For curCnt = 1 To .Count
                        CType(.Item(curCnt), imagectl).clearImage()
                    Next
                End With
            End If

            Try
                If pImageCtl IsNot Nothing Then
                    pImageCtl.clearImage()
                End If
            Catch ex As Exception
            End Try

            Try
                GdViewerEx.clearAllViewers(pnlDisplayImg)
            Catch
            End Try

            pnlDisplayImg.Controls.Clear()

            ' A fresh 1-based Collection is created. Each entry is keyed by its viewer's Tag, so
            ' lookups by Tag and by position both work.
            pcolImgCtls = New Microsoft.VisualBasic.Collection

            ' Each viewer is tagged with its 1-based slot number as a string. That tag is the key
            ' used later to find its imagectl in pcolImgCtls.
            For i = 1 To imgToPage
                pImageCtl = New imagectl(0, pnlDisplayImg.Height, pnlDisplayImg, imgToPage)

                thisPB = pImageCtl.mypb
                thisPB.Tag = i.ToString

                If CurrentUser.MusicColour = True Then
                    thisPB.BackColor = CurrentUser.userRTFColour.BackColour
                End If

                pImageCtl.intExtraWidth = 0

                ' A lone viewer takes the panel's full width. With several viewers, the widths are
                ' set later during layout.
                If imgToPage = 1 Then
                    thisPB.Width = pnlDisplayImg.Width
                    thisPB.Left = 0
                End If

                thisPB.Visible = False
                pnlDisplayImg.Controls.Add(thisPB)

                pImageCtl.AnnotateMe = False
                pImageCtl.MagnifyOn = MDIMain.tsbMagnify.Checked
                pImageCtl.AnnotLoaded = False
                pcolImgCtls.Add(pImageCtl, thisPB.Tag)
            Next

            ' Music and Both modes load their first screen of images here. The font and capo
            ' panels are hidden here because they relate to the chord sheet; DisplayChordSheet
            ' shows them again when it draws text.
            If intCurDisplay > 0 Then
                DisplaySongImage(curImage, True)
                gbFontpanel.Visible = False
                gbCapo.Visible = False

            End If

            ' Chords and Both modes need a chord sheet, so their viewers are positioned here.
            ' Music mode skips this step entirely.
            If intCurDisplay <> 1 Then

                i = 0
                dblWidth = 0
                dblHeight = 0

                If CInt(imgToPage) > 1 Then
                    For Each c As Control In Me.pnlDisplayImg.Controls
                        If TypeOf c Is GdViewer Then
                            thisPB = CType(c, GdViewer)
                            pImageCtl = CType(pcolImgCtls.Item(thisPB.Tag), imagectl)
                            pImageCtl.mypb = thisPB
                            If i < imgToPage Then
                                ' In Chords mode the viewers are placed left to right. Each one is
                                ' sized by setWidthbyChords, and the next x position is the
                                ' running total of widths. Example: widths 300 and 250 place the
                                ' viewers at x = 0 and x = 300.
                                If intCurDisplay <> 2 Then
                                    thisPB.Location = New Point(dblWidth, dblHeight)
                                    thisPB.BorderStyle = BorderStyle.FixedSingle
                                    pImageCtl.setWidthbyChords()
                                    dblWidth += thisPB.Width
                                    i += 1
                                Else
                                    i += 1
                                    If i = imgToPage Then
                                        thisPB.BorderStyle = BorderStyle.FixedSingle
                                        pImageCtl.setWidthbyChords()
                                        dblWidth = pnlDisplayImg.Width - thisPB.Width
                                        thisPB.Location = New Point(dblWidth, dblHeight)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

                Try
                    ' thisPB is the last viewer met in the layout loop, or the last one created
                    ' when there is only one viewer. That viewer is the drawing target passed to
                    ' InitCapo.
                    If thisPB IsNot Nothing Then
                        ' The start value is chosen so that DisplayChordSheet's step forward lands
                        ' on page 1. Both mode steps by 1 from 0. Chords mode steps by imgToPage
                        ' from 1 - imgToPage.
                        If intCurDisplay = 2 Then
                            curChordsheet = 0
                        Else
                            curChordsheet = curImage
                        End If

                        If curSong.ChordLines Is Nothing Then
                            getChordLines(rtbHidden, curSong)
                        Else
                            If curSong.ChordLines.Count = 0 Then
                                getChordLines(rtbHidden, curSong)
                            End If
                        End If

                        ' InitCapo creates tpb, and DisplayChordSheet draws through it, so this
                        ' order is required. Any failure in this block leaves the chord sheet
                        ' undrawn without a message.
                        InitCapo(thisPB)

                        If intCurDisplay = 2 Then
                            tpb.CentreScreen = True
                        Else
                            tpb.CentreScreen = False

                        End If
                        DisplayChordSheet(curChordsheet, True)

                    End If
                Catch ex As Exception
                End Try

            End If

            ' Every viewer is made visible only after all loading and layout above is done.
            For Each c As Control In Me.pnlDisplayImg.Controls
                If TypeOf c Is GdViewer Then
                    thisPB = CType(c, GdViewer)
                    thisPB.Visible = True
                End If
            Next
        Catch ex As Exception
            showInfoMessage(ex.Message, getLangMessage("Error loading picture"), "OK", "")
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the annotation tip dialog modally. Full-screen display opens only when the dialog
    ''' returns OK, and the dialog is disposed either way.
    ''' </summary>
    Public Sub ActivateAnnotationsClick()
        If curSong IsNot Nothing Then
            Dim annot_form As New Annotate_tip
            annot_form.ShowDialog()
            If annot_form.DialogResult = Windows.Forms.DialogResult.OK Then
                DisplayFullScreen(True)
            End If
            annot_form.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Sets the magnifier flag on every imagectl in pcolImgCtls. Any exception is swallowed,
    ''' including the one raised when the collection has not yet been created.
    ''' </summary>
    Public Sub setMagnifier(bVal As Boolean)

        Try
            Dim curCnt As Integer
            With Me.pcolImgCtls

                For curCnt = 1 To .Count
                    CType(.Item(curCnt), imagectl).MagnifyOn = bVal
                Next
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the TextToPictureBox used to draw chord pages onto viewer pb. When the capo box is
    ''' ticked it renders rtbCapo, loaded from the playlist entry or the song; otherwise it renders
    ''' rtbHidden. Both use the song's ChordLines and the user's font settings.
    ''' </summary>
    Private Sub InitCapo(pb As GdViewer)


        If mbPlaylist = True Then
            rtbCapo.Rtf = curPLSong.PLCapoDisplayText
        Else
            rtbCapo.Rtf = curSong.CapoDisplayText
        End If


        If chkCapo.Checked = True Then
            tpb = New TextToPictureBox(pb, CurrentUser.userRTFColour.BackColour, CurrentUser.maxFsize, rtbCapo, ff, curSong.ChordLines, CurrentUser.fstyle)
        Else
            tpb = New TextToPictureBox(pb, CurrentUser.userRTFColour.BackColour, CurrentUser.maxFsize, rtbHidden, ff, curSong.ChordLines, CurrentUser.fstyle)
        End If

    End Sub

    ''' <summary>
    ''' Applies the user's current background colour to the panel and every viewer. When bchg is
    ''' True, image pixels are also recoloured, but only for the parts that changed. pbackcol and
    ''' pscorecol are the colours being replaced.
    ''' </summary>
    Public Sub ChangeBackColour(bchg As Boolean, pscorecol As Color, pbackcol As Color)

        Dim thisPB As GdViewer
        pnlDisplayImg.BackColor = CurrentUser.userRTFColour.BackColour

        For Each c In Me.pnlDisplayImg.Controls
            If TypeOf c Is GdViewer Then
                thisPB = CType(c, GdViewer)

                pImageCtl = CType(Me.pcolImgCtls.Item(thisPB.Tag), imagectl)
                pImageCtl.mypb = thisPB
                pImageCtl.mypb.BackColor = CurrentUser.userRTFColour.BackColour

                ' setTransparency runs only when the background differs from pbackcol.
                ' setBlackColour maps pscorecol to the user's text colour only when those two
                ' differ.
                If bchg = True Then
                    If CurrentUser.userRTFColour.BackColour <> pbackcol Then
                        pImageCtl.setTransparency(CurrentUser.ColThreshold, CurrentUser.userRTFColour.BackColour, CurrentUser.userRTFColour.Textcol)
                    End If

                    If CurrentUser.userRTFColour.Textcol <> pscorecol Then
                        pImageCtl.setBlackColour(pscorecol, CurrentUser.userRTFColour.Textcol)
                    End If
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the music images one screen forward (mbNext True) or back from image index intImg,
    ''' then loads the images into the viewers. Both mode steps by ppsBoth; the other modes step by
    ''' imgToPage. When the move would pass either end, nothing is reloaded. ResumeLayout sits in
    ''' the Finally block, so layout resumes even on the early Exit Sub paths.
    ''' </summary>
    Private Sub DisplaySongImage(intImg As Integer, mbNext As Boolean)
        Me.SuspendLayout()

        Dim mbFirstPage As Boolean = True
        Dim imToPage As Integer

        ' In Both mode, imgToPage includes the chord viewer, so the image step is ppsBoth instead.
        If intCurDisplay = 2 Then
            imToPage = curSong.ppsBoth
        Else
            imToPage = imgToPage
        End If

        Dim dblWidth As Integer = 0
        Dim dblHeight As Integer = 0
        Dim j As Integer = 0

        If curSong.PMParts Is Nothing Then
            VistaDBConn.checkSongParts(curSong)
        End If

        Try
            With curSong.Images

                imgCount = .Count

                ' mbFirstPage is always True, so the first case matches a forward move and Case
                ' Else a backward one.
                Select Case mbNext
                    Case mbFirstPage
                        ' Forward example: with 5 images, a step of 2 and intImg = 3, the move is
                        ' allowed (3 + 2 is not above 5). intImg becomes 5 and only image 5 is
                        ' shown. From 5 the next move stops here.
                        If intImg + imToPage > imgCount Then
                            ' At the image end in Both mode, the page counter can still advance up
                            ' to the chord sheet's page count, because chord pages can outnumber
                            ' image screens.
                            If intCurDisplay = 2 Then
                                If curPage < curSong.Pages Then
                                    curPage += 1
                                End If
                                setPageLabel()
                            End If
                            Exit Sub
                        Else
                            intImg += imToPage
                            curPage += 1
                        End If
                    Case Else
                        ' A backward move that would reach index 0 or below is refused. In Both
                        ' mode the counter still drops while the chord sheet is past its first
                        ' page.
                        If intImg - imToPage <= 0 Then
                            If intCurDisplay = 2 Then
                                If curChordsheet > 1 Then
                                    curPage -= 1
                                    Call setPageLabel()
                                End If
                            End If

                            Exit Sub
                        Else
                            If intCurDisplay <> 2 Then
                                intImg -= imToPage
                            Else
                                ' In Both mode the image index moves back only when it is at or
                                ' above curPage. The page counter drops in either case.
                                If intImg >= curPage Then
                                    intImg -= imToPage
                                End If
                            End If
                            curPage -= 1
                        End If
                End Select

                j = 0
                dblWidth = 0
                dblHeight = 0

                Dim thisPB As GdViewer

                ' Each viewer is hidden while it is reloaded. Only the first imToPage viewers
                ' receive images, so in Both mode the chord viewer is left untouched.
                For Each c As Control In Me.pnlDisplayImg.Controls
                    If TypeOf c Is GdViewer Then
                        thisPB = CType(c, GdViewer)
                        thisPB.Visible = False
                        If j < imToPage Then
                            ' The imagectl is fetched by position here, while other methods fetch
                            ' by Tag. This assumes the panel lists its viewers in the same order
                            ' they were added to the collection.
                            pImageCtl = CType(Me.pcolImgCtls.Item(j + 1), imagectl)
                            pImageCtl.mypb = thisPB
                            pImageCtl.clearImage()

                            pImageCtl.AnnotLoaded = False


                            ' intImg is 1-based and Images is indexed from 0, hence the - 1. Slots
                            ' past the last image are left cleared.
                            If intImg + j <= imgCount Then

                                Try
                                    thisPB.Location = New Point(dblWidth, dblHeight)

                                    If CurrentUser.MusicColour = True Then
                                        thisPB.BackColor = CurrentUser.UserRTFColour.BackColour
                                        pImageCtl.UseMusicColour = CurrentUser.MusicColour

                                        ' When music colouring is on, the user's threshold is
                                        ' passed unless the background colour's Name equals this
                                        ' literal. In that case, and whenever music colouring is
                                        ' off, the threshold passed is 0. With colouring off the
                                        ' viewer background is White.
                                        If CurrentUser.UserRTFColour.BackColour.Name <> "ffffffff" Then
                                            pImageCtl.displayPicImage(picFolder & "\" & .Item(intImg + j - 1).thisImagePath,
                                                                           CurrentUser.ColThreshold, CurrentUser.userRTFColour.Textcol,
                                                                           CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                        Else
                                            pImageCtl.displayPicImage(picFolder & "\" & .Item(intImg + j - 1).thisImagePath,
                                                                           0, CurrentUser.userRTFColour.Textcol,
                                                                           CurrentUser.userRTFColour.BackColour, CurrentUser.ViewerFit)
                                        End If

                                    Else
                                        thisPB.BackColor = Color.White
                                        pImageCtl.displayPicImage(picFolder & "\" & .Item(intImg + j - 1).thisImagePath,
                                                                   0, CurrentUser.userRTFColour.Textcol,
                                                       Color.White, CurrentUser.ViewerFit)
                                    End If

                                    ' dispType 1 marks the slot as showing a music image, while
                                    ' drawChords sets 0 for chord pages. The page number and
                                    ' annotation path come from the same image entry.
                                    thisPB.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                                    pImageCtl.songPageNo = .Item(intImg + j - 1).PageNoImg
                                    pImageCtl.dispType = 1
                                    pImageCtl.AnnotPath = .Item(intImg + j - 1).pageAnnotPath


                                    loadAnnotations(pImageCtl, curSong)
                                    ' The x position accumulates only when there are several
                                    ' slots, so a single image keeps x = 0. dblHeight never
                                    ' changes, so imgY ends up 0 and drawChords uses that as its
                                    ' Y.
                                    If imgToPage > 1 Then
                                        dblWidth += thisPB.Width
                                    End If
                                Catch ex As Exception
                                    showInfoMessage(ex.Message, getLangMessage("Error loading picture"), "OK", "")
                                End Try

                            End If
                            j += 1
                        End If
                        thisPB.Visible = True
                    End If
                Next
            End With

            Me.curImage = intImg
            imgY = dblHeight

            Call setPageLabel()
        Catch ex As Exception

        Finally
            Me.ResumeLayout()

        End Try

    End Sub

    ''' <summary>
    ''' Writes "current of total" into lblImgRec2 and enables Prev and Next. The total is the number
    ''' of screens: imgCount divided by the per-screen count, rounded up. This expects a non-zero
    ''' per-screen count. imgCount is whatever the last display call stored: image count or chord
    ''' page count.
    ''' </summary>
    Private Sub setPageLabel()
        Dim sCurPg As String = ""
        Dim sEndPg As String = ""
        Dim imgPages As Integer

        With Me.curSong
            If intCurDisplay = 2 Then
                ' Rounding-up example: 5 images at 2 per screen gives 5 Mod 2 = 1, so Fix(2.5) + 1
                ' = 3 screens. 4 images give exactly 2.
                If imgCount Mod .ppsBoth > 0 Then
                    imgPages = Fix(imgCount / .ppsBoth) + 1
                Else
                    imgPages = imgCount / .ppsBoth
                End If
            Else
                If imgCount Mod imgToPage > 0 Then
                    imgPages = Fix(imgCount / imgToPage) + 1
                Else
                    imgPages = imgCount / imgToPage
                End If
            End If

            ' In Both mode the total is the larger of the image screens and the song's chord page
            ' count.
            If intCurDisplay = 2 Then
                If imgPages > .Pages Then
                    sEndPg = imgPages.ToString()
                Else
                    sEndPg = .Pages.ToString()
                End If
            Else
                sEndPg = imgPages.ToString()
            End If
            sCurPg = Me.curPage.ToString()
        End With

        Try
            ' The current page is capped at the total for display. curPage itself is not changed
            ' here.
            If CInt(sCurPg) > CInt(sEndPg) Then
                sCurPg = sEndPg
            End If
        Catch
        End Try

        lblImgRec2.Text = sCurPg & " of " & sEndPg

        ' Prev is disabled on page 1 and Next on the last page. Next compares the uncapped
        ' curPage, so a page counter beyond the total leaves Next enabled.
        If curPage = 1 Then
            Me.btnPrev2.Enabled = False
        Else
            Me.btnPrev2.Enabled = True
        End If

        If curPage = CInt(sEndPg) Then
            Me.btnNext2.Enabled = False
        Else
            Me.btnNext2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the chord sheet one step forward or back from page intimg and redraws it. Paging runs
    ''' over the song's Pages, and imgCount is overwritten with that value. In Both mode the step is
    ''' one page and curPage is left to DisplaySongImage; the other modes step by imgToPage and
    ''' update curPage themselves. Moves past either end, and songs with empty DisplayText, draw
    ''' nothing. All exceptions are swallowed.
    ''' </summary>
    Private Sub DisplayChordSheet(intimg As Integer, mbNext As Boolean)
        Dim mbFirstPage As Boolean = True
        Dim imToPage As Integer

        If intCurDisplay = 2 Then
            imToPage = 1
        Else
            imToPage = imgToPage
        End If

        ' The fret label is cleared up front, so a refused move or an empty song leaves no stale
        ' fret shown.
        lblFret.Text = ""

        Try
            With Me.curSong
                imgCount = .Pages

                Select Case mbNext
                    Case mbFirstPage
                        If intimg + imToPage > imgCount Then
                            Exit Sub
                        Else
                            intimg += imToPage
                            If intCurDisplay <> 2 Then
                                curPage += 1
                            End If
                        End If
                    Case Else
                        If intimg - imToPage <= 0 Then
                            Exit Sub
                        Else
                            ' In Both mode a backward move is also refused while intimg is at or
                            ' below curPage.
                            If intCurDisplay = 2 Then
                                If intimg <= curPage Then
                                    Exit Sub
                                Else
                                    intimg -= imToPage
                                End If
                            Else
                                intimg -= imToPage
                                curPage -= 1
                            End If
                        End If
                End Select

                ' The font and capo panels are shown only for songs that have display text.
                If .DisplayText <> "" Then
                    gbFontpanel.Visible = True
                    gbCapo.Visible = True

                    Try
                        If mbPlaylist = True Then
                            If curPLSong.PLDisplayCapoChords = True Then
                                Me.rtbSong.Rtf = curPLSong.PLCapoDisplayText
                            Else
                                Me.rtbSong.Rtf = curPLSong.PLDisplayText
                            End If

                            setFret(Me.curPLSong.PLCapoKey.TransValue)
                        Else
                            If .DisplayCapoChords = True Then
                                Me.rtbSong.Rtf = curSong.CapoDisplayText
                            Else
                                Me.rtbSong.Rtf = curSong.DisplayText
                            End If

                            setFret(.CapoKey.TransValue)
                        End If
                    Catch
                        ' If loading the RTF fails, the plain display text is shown instead,
                        ' without formatting.
                        rtbSong.Text = curSong.DisplayText
                    End Try

                    ' Chord lines are built from rtbSong when missing. The result is copied into
                    ' the curSongs entry keyed by SongID, so the cached copy of the song has them
                    ' too.
                    If .ChordLines Is Nothing Then
                        getChordLines(Me.rtbSong, curSong)
                        CType(curSongs(CStr(.SongID)), Song).ChordLines = curSong.ChordLines
                    End If

                    setColour(Me.rtbSong, curSong)

                    ' The colour string found in rtbHidden's RTF is replaced in the raw RTF text
                    ' with the song's colour whenever the two differ.
                    Dim thisColour As String = getHiddenColour(rtbHidden.Rtf)

                    If thisColour <> .SongColour Then
                        rtbHidden.Rtf = Replace(rtbHidden.Rtf, thisColour, .SongColour)
                    End If

                    Try
                        pnlDisplayImg.Visible = True
                        drawChords(intimg)
                        curChordsheet = intimg
                        ' Both mode leaves the page label to DisplaySongImage.
                        If intCurDisplay <> 2 Then
                            setPageLabel()
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws chord page intImg through tpb, taking text from rtbSong with the user's background. In
    ''' Chords and Music modes, viewer j gets page intImg + j, and viewers past the last page are
    ''' cleared. Example: intImg = 3, two viewers, 3 pages means viewer 1 shows page 3 and viewer 2
    ''' is cleared. In Both mode only the last viewer draws page intImg, at Y = imgY. Errors are
    ''' swallowed.
    ''' </summary>
    Sub drawChords(intImg As Integer)

        Dim thisPB As GdViewer
        Dim j As Integer

        j = 0
        tpb.rtfctl = rtbSong
        tpb.bgColor = CurrentUser.userRTFColour.BackColour

        Try
            For Each c As Control In Me.pnlDisplayImg.Controls
                If TypeOf c Is GdViewer Then
                    thisPB = CType(c, GdViewer)
                    If j < imgToPage Then
                        ' The imagectl is looked up by its viewer's Tag key. dispType 0 marks the
                        ' slot as showing a chord page.
                        pImageCtl = CType(Me.pcolImgCtls.Item(thisPB.Tag), imagectl)
                        pImageCtl.mypb = thisPB
                        If intCurDisplay < 2 Then
                            If intImg + j <= imgCount Then
                                tpb.PictureBox = thisPB

                                tpb.DrawOnPicture(intImg + j, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                pImageCtl.dispType = 0
                                pImageCtl.songPageNo = intImg + j
                            Else
                                pImageCtl.clearImage()
                            End If

                            j += 1
                        Else ' one page
                            j += 1
                            If j = imgToPage Then
                                tpb.PictureBox = thisPB
                                tpb.Y = imgY
                                tpb.DrawOnPicture(intImg, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                pImageCtl.dispType = 0
                                pImageCtl.songPageNo = intImg
                            End If
                        End If
                        thisPB.Visible = True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form to its no-song state. It hides the song and display panels, disables song
    ''' buttons, clears the image controls, removes the viewers, and empties the text boxes, tags
    ''' and info string. Finally it clears the second status strip item and sets mbCleared.
    ''' </summary>
    Private Sub ClearSongDetails()

        lblFret.Text = ""

        flSongPanel.Visible = False

        MDIMain.DisableSongButtons()
        pnlDisplayImg.Visible = False

        If pcolImgCtls IsNot Nothing Then
            With Me.pcolImgCtls
                Dim curCnt As Integer
                For curCnt = 1 To .Count
                    CType(.Item(curCnt), imagectl).clearImage()
                Next
            End With
        End If

        Try
            If pImageCtl IsNot Nothing Then
                pImageCtl.clearImage()
            End If
        Catch ex As Exception
        End Try

        Try
            GdViewerEx.clearAllViewers(pnlDisplayImg)
        Catch

        End Try
        pnlDisplayImg.Controls.Clear()


        rtbSong.Clear()
        rtbLyrics2.Clear()
        clearTags()
        strinfo = ""

        MDIMain.StatusStrip.Items(1).Text = ""

        Panel5.Visible = False

        mbCleared = True

    End Sub

    ''' <summary>
    ''' Empties the tags text box and leaves tag editing mode.
    ''' </summary>
    Private Sub clearTags()

        rtbOther.Clear()
        EnableEditTags(False)

    End Sub

    ''' <summary>
    ''' Turns tag editing on or off. While editing, the other-tags panel and Edit button are hidden,
    ''' and the left split panel, main toolbar and menu are disabled. Turning editing off reverses
    ''' all of these.
    ''' </summary>
    Private Sub EnableEditTags(bVal As Boolean)
        mbEditTags = bVal
        pnlOther.Visible = Not bVal
        btnEditTags.Visible = Not bVal
        scMain.Panel1.Enabled = Not bVal
        MDIMain.ToolStripMain.Enabled = Not bVal
        MDIMain.MenuStrip.Enabled = Not bVal
    End Sub

    ''' <summary>
    ''' Fills the transpose combo with 13 entries, from +6 down to -6 semitones, each showing the
    ''' key it produces. Entry 0 shows the original key; the others show the key at TransKeyPos in
    ''' AllKeys after transposing CurrentKey. The current transposition is then selected.
    ''' </summary>
    Private Sub setChgKey(thisKey As SongKey)

        Dim keyArr As New List(Of String)

        For dHigh As Integer = 6 To -6 Step -1
            If dHigh = 0 Then
                keyArr.Add("0 (" & thisKey.OriginalKey.ToString & ")")
            Else
                thisKey.Transpose(thisKey.CurrentKey, dHigh)

                If dHigh > 0 Then
                    keyArr.Add("+" & dHigh.ToString & " (" & thisKey.AllKeys.Item(thisKey.TransKeyPos).ToString & ")")
                Else
                    keyArr.Add(dHigh.ToString & " (" & thisKey.AllKeys.Item(thisKey.TransKeyPos).ToString & ")")
                End If
            End If
        Next

        cbachgKey.DataSource = keyArr
        Dim mbFirst As Boolean = Me.mbFirst
        Me.mbFirst = False
        Me.mbFirst = mbFirst

        If mbPlaylist = True Then
            ' The list runs from +6 at index 0 to -6 at index 12, so the index is 6 minus the
            ' transposition. Example: a value of 2 selects index 4, "+2 (...)". Values outside
            ' -6..6 give an invalid index.
            cbachgKey.SelectedIndex = 6 - curPLSong.PLTransVal
        Else
            cbachgKey.SelectedIndex = 6 - thisKey.TransValue
        End If

        cbachgKey.SelectedItem = keyArr.Item(cbachgKey.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Fills the capo key combo from a fresh SongKey in the song's language and selects the current
    ''' capo key, taken from the playlist entry or the song. The capo checkbox is also set from the
    ''' same source. mbFirst is held False while these controls are set programmatically and is set
    ''' True afterward.
    ''' </summary>
    Private Sub setCapoKey()
        Dim TransKey As SongKey = New SongKey(curSong.sLanguage)

        If mbPlaylist = True Then
            TransKey.TransposeKey = curPLSong.PLCapoKey.TransposeKey
        Else
            TransKey.TransposeKey = curSong.CapoKey.TransposeKey
        End If


        ' Minor is always taken from the song's capo key, even when the transpose key comes from
        ' the playlist entry.
        TransKey.Minor = curSong.CapoKey.Minor

        Dim keyArr As New List(Of String)
        Try
            ' A flat key is swapped for its enharmonic equivalent before the list is built, so the
            ' key to select is written the same way as the list entries. On any error, the list
            ' keeps whatever was added so far.
            TransKey.setflat(TransKey.TransposeKey)
            If TransKey.keyFlat = True Then
                TransKey.TransposeKey = TransKey.enharmonicEquivalent(TransKey.TransposeKey)
                TransKey.keyFlat = False
            End If

            TransKey.chgFlat(TransKey.TransposeKey)
            ' AllKeys is read from index 1 to Count, so it is 1-based here.
            For i = 1 To TransKey.AllKeys.Count
                keyArr.Add(TransKey.AllKeys.Item(i).ToString)

            Next
        Catch ex As Exception

        End Try

        cbaCapoKey.DataSource = keyArr

        mbFirst = False
        cbaCapoKey.SelectedItem = TransKey.TransposeKey

        If mbPlaylist = True Then
            chkCapo.Checked = curPLSong.PLDisplayCapoChords
        Else
            chkCapo.Checked = curSong.DisplayCapoChords
        End If

        mbFirst = True
    End Sub

End Class
