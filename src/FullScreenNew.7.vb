' Turns left-button releases on the full-screen song view into navigation, transposes chords for a
' song or its playlist entry, runs the on-screen menu actions, and opens and closes a PDF
' annotation session. CheckMouseUp maps the click position to screen zones and sends a made-up key
' press to FullScreen_KeyDown, so clicks take the same path as the keyboard. Transposing edits the
' RTF of rtbhidden through rtbtrans, then stores the result on the song or playlist entry and
' shows it. StartAnnot saves BackColor and hides the other viewers, and endAnnot restores both, so
' the two are meant to run as a pair. Form-level flags such as mbaction, intcurannotIdx and
' mbAdded carry state between these handlers.
Imports System.Drawing.Printing
Imports WMPLib
Imports GdPicture14
Imports Newtonsoft.Json
Imports System.ServiceModel
Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The insert dialogs are opened elsewhere; endAnnot closes each one only if its Created is
    ''' true.
    ''' </summary>
    Private m_musicsymbols As InsertSymbol
    Private m_marks As InsertMark
    ''' <summary>
    ''' startDefault reads this to choose which tool opens when an annotation session starts.
    ''' </summary>
    Private m_drawingMode As Integer
    ''' <summary>
    ''' StartAnnot saves the form colour here before switching to DarkGray, and endAnnot puts it
    ''' back.
    ''' </summary>
    Private me_backcolor As Color
    Private m_pagejump As InsertGoTo
    ''' <summary>
    ''' Ignores every button except the left one, and ignores all clicks while the current viewer is
    ''' editing annotations, so annotation clicks never move pages.
    ''' </summary>
    Private Sub CheckMouseUp(ByVal sender As Object, ByVal ebutton As MouseEventArgs)
        If ebutton.Button <> MouseButtons.Left Then Exit Sub
        If picviewer.AnnoteEditing Then
            Exit Sub
        End If
        Dim pwidth As Integer
        ' The playlist panel's width pw is left out of the zone width only when the panel sits
        ' beside the pages. For example, with Width 1000 and pw 300, pwidth is 700 and the left
        ' zone is x < 70.
        If pnlPL.Visible And (GlobalVar.CurrentUser.PLMode = False Or Me.Width > Me.Height) Then
            pwidth = Me.Width - pw
        Else
            pwidth = Me.Width
        End If
        ' The zones are tested against the screen cursor position, while the centre test below
        ' uses the viewer-relative ebutton.X and ebutton.Y.
        Dim x As Integer = Cursor.Position.X
        Dim y As Integer = Cursor.Position.Y
        ' The top-left corner always acts as Escape, even when mbaction is set, and it clears that
        ' flag.
        If x < pwidth * 0.1 And y < Me.Height * 0.1 Then
            mbaction = False
            Dim eesc As KeyEventArgs = New KeyEventArgs(Keys.Escape)
            FullScreen_KeyDown(sender, eesc)
            Exit Sub
        End If
        ' When mbaction is set, this release is used up and the flag is cleared, so it causes no
        ' navigation.
        If mbaction Then
            mbaction = False
            Exit Sub
        End If

        If TypeOf sender Is GdPicture14.GdViewer Then
            ' In display mode 1, an embedded-image annotation with a numeric ClientTag is a page
            ' link. A tag larger than the image count is clamped, so tag "7" with 5 images goes to
            ' page 5. Any exception is swallowed, and the click falls through to the zone logic.
            If intCurDisplay = 1 Then
                Try
                    If intcurannotIdx >= 0 Then
                        Dim picannot As GdPicture14.GdViewer = sender
                        Dim Mainannotation As GdPicture14.Annotations.Annotation = picannot.GetAnnotationFromIdx(intcurannotIdx)
                        If picannot.GetStat = GdPicture14.GdPictureStatus.OK Then
                            If Mainannotation.GetAnnotationType = GdPicture14.Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage Then
                                If IsNumeric(Mainannotation.ClientTag) Then
                                    Dim pgnumber As Integer
                                    If mySong.Images.Count >= CDbl(Mainannotation.ClientTag) Then
                                        pgnumber = CType(Mainannotation.ClientTag, Integer)
                                    Else
                                        pgnumber = mySong.Images.Count
                                    End If
                                    GoToPage(pgnumber)
                                    intcurannotIdx = -1
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Clears the index so a stale annotation selection can't trigger a jump on a later
            ' click.
            intcurannotIdx = -1
            Dim picx As Integer = ebutton.X
            Dim picy As Integer = ebutton.Y
            ' A click in the middle box of a viewer (40% to 60% on both axes) starts annotating
            ' that page. For example, on an 800-pixel-wide viewer x must be between 320 and 480.
            If picx > sender.width * 0.4 And picy > sender.Height * 0.4 And picx < sender.width * 0.6 And picy < sender.Height * 0.6 Then
                pImageCtl = pcolImgCtls.Item(CType(sender, GdPicture14.GdViewer).Tag)
                If pImageCtl.AnnotateMe Then
                    StartAnnot(pImageCtl)
                    Exit Sub
                End If
            End If
        End If
        Try
            ' Select Case True takes the first matching case in order, so the corner cases must
            ' stay ahead of the plain edge strips.
            Select Case True
                Case x < pwidth * 0.1 And y < Me.Height * 0.1
                    Dim eesc As KeyEventArgs = New KeyEventArgs(Keys.Escape)
                    FullScreen_KeyDown(sender, eesc)
                Case x < pwidth * 0.1 And y > Me.Height * 0.9
                    ' The on-screen menu is placed 146 pixels above the bottom only when the form
                    ' is tall enough; otherwise it keeps its current Top.
                    If Me.Height > msOnScreen.Height + 146 Then
                        msOnScreen.Top = Me.Height - msOnScreen.Height - 146
                    End If
                    msOnScreen.Visible = True
                Case x < pwidth * 0.1
                    Dim estart As KeyEventArgs = New KeyEventArgs(Keys.Up)
                    FullScreen_KeyDown(sender, estart)
                ' The upper bound x < pwidth keeps clicks on a side-by-side playlist panel from
                ' counting as the right strip.
                Case x > pwidth * 0.9 And x < pwidth
                    Dim eend As KeyEventArgs = New KeyEventArgs(Keys.Down)
                    FullScreen_KeyDown(sender, eend)
                Case y < Me.Height * 0.1
                    Dim pgup As KeyEventArgs = New KeyEventArgs(Keys.Left)
                    FullScreen_KeyDown(sender, pgup)
                Case y > Me.Height * 0.9
                    Dim pgdn As KeyEventArgs = New KeyEventArgs(Keys.Right)
                    FullScreen_KeyDown(sender, pgdn)
                ' Any click outside all zones hides the on-screen menu, and errors from the key
                ' handler are swallowed.
                Case Else
                    msOnScreen.Visible = False
            End Select
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The focus label and paging button pass their mouse events on, so they behave like the page
    ''' area under them.
    ''' </summary>
    Private Sub lblFocus_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblFocus.MouseMove
        ChangeCursor(sender)
    End Sub
    Private Sub lblFocus_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lblFocus.MouseUp
        CheckMouseUp(sender, e)
    End Sub
    Private Sub btnpaging_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnPaging.MouseMove
        ChangeCursor(sender)
    End Sub

    Private Sub btnpaging_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnPaging.MouseUp
        CheckMouseUp(sender, e)
    End Sub
    ''' <summary>
    ''' Starts again from the RTF in rtbhidden and rewrites only the lines listed in ChordLines (a
    ''' 1-based collection of line numbers). Each line goes through TransposedChordLine with the
    ''' SongKey that the caller has already updated, and the edited RTF is copied back into
    ''' rtbhidden. Replacing text through SelectedText keeps the formatting of the other lines.
    ''' </summary>
    Private Sub transposeText(ByVal sInt As Short)
        mySong.SongKey.TransValue = sInt
        rtbtrans.Rtf = rtbhidden.Rtf
        For i As Integer = 1 To mySong.ChordLines.Count
            With rtbtrans
                .SelectionStart = .GetFirstCharIndexFromLine(mySong.ChordLines(i).ToString())
                .SelectionLength = .Lines(mySong.ChordLines(i).ToString()).Length
                Dim strTrans As String = .SelectedText
                .SelectedText = GlobalVar.TransposedChordLine(strTrans, mySong.SongKey, mySong.sLanguage)
            End With
        Next
        rtbhidden.Rtf = rtbtrans.Rtf
    End Sub
    ''' <summary>
    ''' Adds the step to the stored offset and wraps the result into -6..6. For example, an offset
    ''' of 5 plus a step of 2 gives 7, which becomes -5. setTransposeKey must run before
    ''' transposeText, because the chord rewrite reads the new key.
    ''' </summary>
    Private Sub transposeDisplaySong(ByVal sInt As Integer)
        Dim tVal As Integer = 0
        tVal = mySong.SongKey.TransValue + sInt
        If tVal < -6 Then
            tVal = tVal + 12
        ElseIf tVal > 6 Then
            tVal = tVal - 12
        End If
        mySong.SongKey.setTransposeKey(tVal)
        transposeText(sInt)
        ' transposeText stores only the step in TransValue, so the running total is written back
        ' here.
        mySong.SongKey.TransValue = tVal
        ' In capo mode the text goes to CapoDisplayText and the fret is worked out again from the
        ' capo key's new transpose value.
        If mySong.DisplayCapoChords Then
            mySong.CapoDisplayText = rtbhidden.Rtf
            mySong.CapoKey.CurrentKey = mySong.SongKey.TransposeKey
            mySong.CapoKey.getTransVal()
            SetFret(mySong.CapoKey.TransValue)
            DisplayrtbSong(mySong.CapoDisplayText)
        Else
            mySong.DisplayText = rtbhidden.Rtf
            DisplayrtbSong(mySong.DisplayText)
        End If
    End Sub
    ''' <summary>
    ''' Does the same for a playlist entry: the running offset is kept in PLTransVal, wrapped into
    ''' -6..6, and SongKey.TransValue goes back to 0. This keeps the song's own offset untouched.
    ''' </summary>
    Private Sub startTrans(ByVal sint As Integer)
        Dim tval As Integer = 0
        tval = curPLSong.PLTransVal + sint
        If tval < -6 Then
            tval = tval + 12
        ElseIf tval > 6 Then
            tval = tval - 12
        End If
        mySong.SongKey.setTransposeKey(tval)
        transposeText(sint)
        mySong.SongKey.TransValue = 0
        curPLSong.PLTransVal = tval
        ' Copies each change into the entry that IndexOf finds in curPlaylist.SongList, as well as
        ' onto curPLSong.
        GlobalVar.curPlaylist.SongList(GlobalVar.curPlaylist.SongList.IndexOf(curPLSong)).PLTransVal = curPLSong.PLTransVal
        GlobalVar.curPlaylist.SongList(GlobalVar.curPlaylist.SongList.IndexOf(curPLSong)).PLCapoKey.CurrentKey = mySong.SongKey.TransposeKey
        If curPLSong.PLDisplayCapoChords Then
            curPLSong.PLCapoDisplayText = rtbhidden.Rtf
            curPLSong.PLCapoKey.CurrentKey = mySong.SongKey.TransposeKey
            curPLSong.PLCapoKey.getTransVal()
            SetFret(curPLSong.PLCapoKey.TransValue)
            GlobalVar.curPlaylist.SongList(GlobalVar.curPlaylist.SongList.IndexOf(curPLSong)).PLCapoDisplayText = curPLSong.PLCapoDisplayText
            DisplayrtbSong(curPLSong.PLCapoDisplayText)
        Else
            GlobalVar.curPlaylist.SongList(GlobalVar.curPlaylist.SongList.IndexOf(curPLSong)).PLDisplayText = rtbhidden.Rtf
            curPLSong.PLDisplayText = rtbhidden.Rtf
            DisplayrtbSong(curPLSong.PLDisplayText)
        End If
    End Sub
#Region "Menu Strip Click"

    ''' <summary>
    ''' The viewers are hidden while the playlist is shown and the layout is redone, then shown
    ''' again with size-preserving zoom. Afterwards pb still points at the last viewer found.
    ''' </summary>
    Private Sub tsmPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPlaylist.Click
        For Each aCtl As Object In Me.Controls
            If TypeOf (aCtl) Is GdPicture14.GdViewer Then
                pb = aCtl
                pb.Visible = False
            End If
        Next
        DisplayPlaylist()
        ResizePics()
        msOnScreen.Visible = False
        For Each aCtl As Object In Me.Controls
            If TypeOf (aCtl) Is GdPicture14.GdViewer Then
                pb = aCtl
                pb.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModePreserveSize
                pb.Visible = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' With the playlist panel hidden and ShowAudio on, playback goes to GlobalVar.PlaySongAudio.
    ''' Otherwise the embedded player is toggled: playing starts at the saved volume, and stopping
    ''' saves the current volume first.
    ''' </summary>
    Private Sub mnuAudio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAudio.Click
        If pnlPL.Visible = False And GlobalVar.CurrentUser.ShowAudio = True Then
            GlobalVar.PlaySongAudio(mySong.AudioPath)
            msOnScreen.Visible = False
            Exit Sub
        End If
        If mySong.AudioPath = "" Then
            Exit Sub
        End If
        If Not AxWindowsMediaPlayer1 Is Nothing Then
            Dim sState As WMPPlayState
            sState = AxWindowsMediaPlayer1.playState
            If sState <> WMPLib.WMPPlayState.wmppsPlaying Then
                AxWindowsMediaPlayer1.settings.volume = GlobalVar.CurrentUser.aVolume
                AxWindowsMediaPlayer1.Ctlcontrols.play()
            Else
                GlobalVar.CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                GlobalVar.CurrentUser.saveAudioVolume()
                AxWindowsMediaPlayer1.Ctlcontrols.stop()
            End If
        End If
        btnPL.Focus()
        msOnScreen.Visible = False
    End Sub
    Private Sub mnuNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmNotes.Click
        msOnScreen.Visible = False
        If pnlNavContainer.Visible = True Then showNavigation(False)
        ShowPerfNotes()
    End Sub
    ''' <summary>
    ''' With the playlist panel hidden, playlist notes appear only when the list has items,
    ''' mbDisplayNow is false and listType is 0; in every other case the song's notes appear. With
    ''' the panel visible, tab 1 switches to tab 0.
    ''' </summary>
    Private Sub ShowPerfNotes()
        If pnlPL.Visible = False Then
            If lbPlaylist.Items.Count > 0 And mbDisplayNow = False And listType = 0 Then '0 is playlist
                DisplayPLNotes()
            Else
                DisplayNotes()
            End If
        Else
            If TabControl1.SelectedIndex = 1 Then
                TabControl1.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub mnuTempo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmTempo.Click
        ShowTempo()
        msOnScreen.Visible = False
    End Sub
    Private Sub mnuBlack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBlack.Click
        msOnScreen.Visible = False
        BlackScreen()
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the canvas is closed, and the canvas is then disposed.
    ''' </summary>
    Private Sub BlackScreen()
        Dim frmB As frmCanvas = New frmCanvas()
        frmB.BackColor = Color.Black
        frmB.ShowDialog()
        frmB.Dispose()
    End Sub
    Private Sub WhiteScreen()
        Dim frmB As frmCanvas = New frmCanvas()
        frmB.BackColor = Color.White
        frmB.ShowDialog()
        frmB.Dispose()
    End Sub
    Private Sub mnuWhite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmWhite.Click
        msOnScreen.Visible = False
        WhiteScreen()
    End Sub
#End Region
#Region "PDF Annotations"
    ''' <summary>
    ''' Puts the chosen viewer into auto-annotate mouse mode, with the wheel paging, and marks it as
    ''' editing so CheckMouseUp ignores clicks on it.
    ''' </summary>
    Private Sub StartAnnot(ByRef annotImageCtl As imagectl)

        mbStopAnnot = False
        mbcancelannot = True
        HideNotesWindow()
        picviewer = annotImageCtl
        With picviewer
            .AnnotateMe = False
            .mypb.MouseMode = GdPicture14.ViewerMouseMode.MouseModeAnnotateAuto
            .mypb.MouseWheelMode = GdPicture14.ViewerMouseWheelMode.MouseWheelPage

            .mypb.SetAnnotationEditorMode(True)
            .AnnoteEditing = True
        End With
        thispicviewer = picviewer.mypb
        ' binSet starts out False, so the toolbar is always placed first 10 pixels in from the
        ' edited viewer's left edge.
        Dim binSet As Boolean = False
        If binSet = True Then GoTo skpset
        tsPanel.Left = thispicviewer.Left + 10
skpset:
        ' Pages with dispType 0 can't use the burn and page-jump tools.
        If annotImageCtl.dispType = 0 Then
            tsBurnAnnot.Enabled = False
            tsPageJump.Enabled = False
        Else
            tsBurnAnnot.Enabled = True
            tsPageJump.Enabled = True
        End If
        tsPanel.Visible = True
        setgbVisible(False, False, False, False, False, False, False, False)
        mbFirst = False
        mbAdded = False
        If pnlPL.Visible = True Then pnlPL.Enabled = False
        msOnScreen.Visible = False
        ' The colour must be saved before DarkGray is set, or endAnnot would bring back the wrong
        ' colour.
        me_backcolor = BackColor
        disableOtherPages(True)
        BackColor = Color.DarkGray
        ' With several pages shown and tablet mode off, the toolbar moves to 10 pixels inside the
        ' first other viewer found, so it sits over another page rather than the one being edited.
        If mbTabletMode = False And imgToPage <> 1 Then
            For Each ctl As Object In Me.Controls
                If TypeOf (ctl) Is GdPicture14.GdViewer Then
                    If CType(ctl, GdPicture14.GdViewer).Tag <> thispicviewer.Tag Then
                        If binSet = False Then
                            tsPanel.Left = CType(ctl, GdPicture14.GdViewer).Left + 10
                            tsPanel.Top = CType(ctl, GdPicture14.GdViewer).Top + 10
                            binSet = True
                        End If
                    End If
                End If
            Next
        End If
        ' Lets the queued layout and visibility changes paint before the tool opens.
        Application.DoEvents()

        startDefault()
    End Sub
    ''' <summary>
    ''' Any mode other than the gallery or marks falls back to the fine pen.
    ''' </summary>
    Private Sub startDefault()
        Select Case m_drawingMode
            Case DrawingMode.AnnotationsGallery
                startGallery()
            Case DrawingMode.Marks
                startMarks()
            Case Else
                tsbFinePen.Checked = True
                uncheckToolStripItems(tsbFinePen)
                CloseWindows(0)
                DrawFinePen()
        End Select
    End Sub
    ''' <summary>
    ''' Passing True disables the menu, buttons and playlist panel. It also hides every other viewer
    ''' and clears its AnnotateMe, so a centre click can't start a second session. Passing False
    ''' undoes all of this. An exception stops the loop silently, so the remaining viewers stay as
    ''' they were.
    ''' </summary>
    Private Sub disableOtherPages(ByVal bVal As Boolean)
        Try
            Me.msOnScreen.Enabled = Not bVal
            Me.btnPL.Enabled = Not bVal
            Me.btnPaging.Enabled = Not bVal
            Me.pnlPL.Enabled = Not bVal
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is GdPicture14.GdViewer Then
                    If CType(ctl, GdPicture14.GdViewer) IsNot thispicviewer Then
                        ctl.Visible = Not bVal
                        pcolImgCtls(CType(ctl, GdPicture14.GdViewer).Tag).AnnotateMe = Not bVal
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cancels any half-drawn annotation, closes whichever insert dialogs are open, and clears the
    ''' insertion flags and the copied annotation XML. It then returns the viewer to default mouse
    ''' mode and brings back the other pages and the saved colour. It does not save anything; that
    ''' is left to promptSaveAnnot.
    ''' </summary>
    Private Sub endAnnot()

        thispicviewer.CancelLastAnnotInteractiveAdd()
        CloseKeyboard()
        mbTextEditing = False
        tsPanel.Visible = False
        pnlProps.Visible = False
        If m_musicsymbols IsNot Nothing Then
            With m_musicsymbols
                If .Created Then
                    .deselectImage()
                    .Close()
                End If
            End With
        End If
        If m_marks IsNot Nothing Then
            With m_marks
                If .Created Then
                    .Close()
                End If
            End With
        End If
        If m_pagejump IsNot Nothing Then
            With m_pagejump
                If .Created Then
                    .Close()
                End If
            End With
        End If
        mbInsertingSymbol = False
        mbInsertingMarks = False
        mbInsertingPJump = False
        mbCopied = False
        strannotxml = ""
        With picviewer
            .mypb.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModePreserveSize
            .AnnotateMe = True
            .mypb.MouseMode = GdPicture14.ViewerMouseMode.MouseModeDefault
            mbStopAnnot = True
            .mypb.SetAnnotationEditorMode(False)
            .AnnoteEditing = False
            .AnnotLoaded = False
        End With
        disableOtherPages(False)
        BackColor = me_backcolor
        If pnlPL.Visible = True Then pnlPL.Enabled = True
        intcurannotIdx = -1
    End Sub
    ''' <summary>
    ''' Asks only when mbAdded is set. Answering No leaves mbAdded set, so a later call asks again.
    ''' </summary>
    Private Sub promptSaveAnnot()
        If mbAdded Then
            If MsgBox(LanguageStrings.getAnnotMessage("Save annotations") & "?", MsgBoxStyle.YesNo, LanguageStrings.getAnnotMessage("Save annotations")) = MsgBoxResult.Yes Then
                SaveAnnotations()
                mbAdded = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when there is no viewer or when the selected index is -1, meaning nothing is
    ''' selected.
    ''' </summary>
    Private Sub RemoveAnnotation()
        If thispicviewer IsNot Nothing Then
            Dim idx As Integer = thispicviewer.GetSelectedAnnotationIdx()
            If idx <> -1 Then
                thispicviewer.DeleteAnnotation(idx)
            End If
        End If
    End Sub

#End Region

End Class
