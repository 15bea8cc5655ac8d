' Handles transposing the shown song, adding songs to the playlist, opening the editor, moving
' through songs in full screen, showing the notes and tempo windows, and deleting a song.
' Transposition always starts again from the untouched RTF in rtbHidden. It rewrites each chord
' line in rtbTrans, and only then copies the result to rtbSong. The new key is then written either
' to the cached copy in curSongs or, in playlist mode, to the current PLSong. Playlist entries
' copy a Song's display fields at the moment they are added. Deleting a song removes its rows from
' the linked tables in one transaction, then reloads the active list at the same position.
Imports VistaDB.Provider
Imports GdPicture14

Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the transposed display for curSong, with sInt as the number of steps to shift.
    ''' rtbTrans is reset from rtbHidden on each call, so the shifts never add up: choosing +2 and
    ''' then +3 gives +3 from the original, not +5.
    ''' </summary>
    Private Sub transposeText(ByVal sInt As Int16)
        'newids: Add transposing info to song
        curSong.SongKey.TransValue = sInt
        ' When the colour string in the hidden RTF differs from the song's current colour, Replace
        ' swaps every occurrence of it. This keeps the transposed copy in the colour the user last
        ' chose.
        Dim myStr As String = getHiddenColour(rtbHidden.Rtf)

        If myStr <> curSong.SongColour Then
            rtbHidden.Rtf = Replace(rtbHidden.Rtf, myStr, curSong.SongColour)
        End If

        'newids: update rtbtrans with rtfhidden to be transposed
        rtbTrans.Rtf = rtbHidden.Rtf
        ' Chord line numbers are found once, from rtbSong, and stored on both curSong and its
        ' cached entry in curSongs (keyed by the song ID as text). Later calls reuse them.
        If curSong.ChordLines Is Nothing Then
            getChordLines(rtbSong, curSong)
            CType(curSongs(CStr(curSong.SongID)), Song).ChordLines = curSong.ChordLines
        End If

        ' ChordLines is read from index 1 up to Count, so it is 1-based. Each item converts to a
        ' line number in the text box.
        For i = 1 To curSong.ChordLines.Count

            With rtbTrans
                ' The character offset is looked up again on each pass. A chord line that grew or
                ' shrank after being replaced therefore does not shift where the following lines
                ' start.
                .SelectionStart = .GetFirstCharIndexFromLine(CInt(curSong.ChordLines(i).ToString))
                .SelectionLength = .Lines(CInt(curSong.ChordLines(i).ToString)).Length
                Dim myLine As String = .SelectedText
                'newids: for each chordline, transpose chords in rtbtrans
                .SelectedText = TransposedChordLine(myLine, curSong.SongKey, curSong.sLanguage)
            End With
        Next
        'newids: only after all chords have been transposed, update rtbsong to rtbtrans
        rtbSong.Rtf = rtbTrans.Rtf

    End Sub
    ''' <summary>
    ''' Index 6 is the original key. The shift is 6 minus the index, so index 6 gives 0, index 4
    ''' gives +2 and index 9 gives -3.
    ''' </summary>
    Private Sub cbachgKey_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbachgKey.SelectedIndexChanged
        If cbachgKey.SelectedIndex >= 0 Then
            'newids: convert selection into key index
            Dim TransVal As Int16
            Dim curPLVal As Int16
            ' transIndex keeps the raw list position, not the shift.
            transIndex = cbachgKey.SelectedIndex
            'newids: convert selected index to key value.
            TransVal = CShort(6 - (cbachgKey.SelectedIndex))

            ' The song's own shift is saved before setTransposeKey and transposeText change it.
            ' Playlist mode puts it back afterwards, so a playlist key choice never changes the
            ' song's stored key.
            curPLVal = curSong.SongKey.TransValue

            curSong.SongKey.setTransposeKey(TransVal)

            ' With no shift, the hidden RTF is shown as it is, and no chord lines are rewritten.
            If cbachgKey.SelectedIndex = 6 Then 'newids: use the original key
                'newids: need hidden rtf because songcolour can change in this display mode
                rtbSong.Rtf = rtbHidden.Rtf

            Else 'newids: all other keys, always need to transpose
                transposeText(TransVal)
            End If
            ' DisplayText is set before the capo handling below, so it holds the transposed chords
            ' and not the capo view.
            curSong.DisplayText = rtbSong.Rtf
            ' In playlist mode the new shift belongs to the current PLSong. mbChangePlaylist is
            ' raised only when the value really changed, which marks the playlist as modified.
            If mbPlaylist Then
                curSong.SongKey.TransValue = curPLVal
                If curPLSong.PLTransVal <> TransVal Then
                    mbChangePlaylist = True
                    curPLSong.PLTransVal = TransVal
                End If
                RefreshPLSong()
                ' When the playlist entry shows capo chords, the capo RTF replaces the transposed
                ' text on screen. DisplayText already holds the transposed version.
                If curPLSong.PLDisplayCapoChords Then

                    rtbSong.Rtf = rtbCapo.Rtf
                End If
            Else
                'newids: update capo key to all capo properties according to transposekey
                If curSong.CapoKey.CurrentKey <> curSong.SongKey.TransposeKey Then
                    ' The capo key follows the new transposed key. getTransVal and
                    ' setCapoDisplayText then rebuild the capo text from it. This is skipped when
                    ' the key is unchanged.
                    curSong.CapoKey.CurrentKey = curSong.SongKey.TransposeKey
                    curSong.CapoKey.getTransVal()
                    'newids: sets curSong.capodisplay
                    setCapoDisplayText(rtbSong.Rtf)
                End If

                'newids:need to check this after chord transposition 
                If curSong.DisplayCapoChords Then
                    'newids: If song is in capochord display mode, transpose rtbcapo by capokey.
                    rtbSong.Rtf = rtbCapo.Rtf
                End If
                'newids: add transposing info to curSongs

                CType(curSongs(CStr(curSong.SongID)), Song).SongKey.TransValue = TransVal
                ' The cached song in curSongs gets the same shift, capo key and capo text, so
                ' reloading the song from the cache shows the chosen key.
                CType(curSongs(CStr(curSong.SongID)), Song).CapoKey.CurrentKey = curSong.SongKey.TransposeKey
                CType(curSongs(CStr(curSong.SongID)), Song).CapoDisplayText = curSong.CapoDisplayText

            End If 'If mbPlaylist Then
            ' Chord diagrams are redrawn only while mbFirst is set. Steps that lower mbFirst
            ' during selection changes made in code also skip this redraw.
            If mbFirst Then
                drawChords(curChordsheet)
            End If

        End If 'if cbachgKey.SelectedIndex
    End Sub

    ''' <summary>
    ''' Copies the current display and capo state into the matching entry of curPlaylist.SongList.
    ''' curPLSong must already be in that list, because each write finds its slot with IndexOf.
    ''' </summary>
    Public Sub RefreshPLSong()

        'newids: add pldisplaytext to playlist
        curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLDisplayText = rtbSong.Rtf
        'newids: update plCapoKey according to transposeKey
        curPLSong.PLCapoKey.CurrentKey = curSong.SongKey.TransposeKey
        ' setCapoDisplayText runs before the copies below, so the PLCapoDisplayText copied into
        ' the list is the freshly built text.
        curPLSong.PLCapoKey.getTransVal()
        'newids: updates curPLsong.PLCapoDisplayText
        setCapoDisplayText(rtbSong.Rtf)
        curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLTransVal = curPLSong.PLTransVal
        curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLCapoKey.CurrentKey = curSong.SongKey.TransposeKey
        curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLCapoDisplayText = curPLSong.PLCapoDisplayText
    End Sub

    ''' <summary>
    ''' Select all works only on the lyrics view. Tab 0 is left alone. Any failure is shown as a
    ''' warning instead of being thrown.
    ''' </summary>
    Private Sub cmSelAll_Click(sender As System.Object, e As System.EventArgs) Handles cmSelAll.Click
        Try

            If tcDisplayType.SelectedIndex <> 0 Then
                rtbLyrics2.Select(0, rtbLyrics2.TextLength)
                rtbLyrics2.Focus()
            End If

        Catch ex As Exception
            showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to select all."), LanguageStrings.getLangCopyPaste("Select all"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Copy uses the clipboard through rtbLyrics2 and, like select all, only outside tab 0.
    ''' </summary>
    Private Sub cmCopy_Click(sender As System.Object, e As System.EventArgs) Handles cmCopy.Click
        Try

            If tcDisplayType.SelectedIndex <> 0 Then
                rtbLyrics2.Copy()
            End If

        Catch ex As Exception
            showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to copy."), LanguageStrings.getLangCopyPaste("Copy"), "OK", "")

        End Try
    End Sub

    ''' <summary>
    ''' An empty AudioPath means the song has no audio, so nothing is played.
    ''' </summary>
    Sub PlayAudio()
        If curSong.AudioPath <> "" Then
            PlaySongAudio(curSong.AudioPath)
        End If

    End Sub

    Private Sub nmuPlaylistAdd_Click(sender As System.Object, e As System.EventArgs) Handles nmuPlaylistAdd.Click
        If curSong IsNot Nothing Then
            AddToPlaylist()
        End If
    End Sub

    ''' <summary>
    ''' Adds a copy of curSong's display state as a new playlist entry. While backgroundWorker1 is
    ''' running, it only records the request in mbAddToPlaylist and returns without adding anything.
    ''' </summary>
    Sub AddToPlaylist()
        If (backgroundWorker1.IsBusy() = True) Then
            mbAddToPlaylist = True
            Exit Sub
        End If
        mbAddToPlaylist = False

        ' The playlist is created on first use.
        If curPlaylist Is Nothing Then
            curPlaylist = New Playlist
        End If

        ' The PLSong takes the song's current size, text, shift, display mode, capo settings and
        ' notes. Later changes to the song do not flow into this entry through these fields.
        curPLSong = New PLSong
        With curPLSong
            .Details = curSong
            .PLFsize = curSong.DisplayFsize
            .PLDisplayText = curSong.DisplayText
            .PLTransVal = curSong.SongKey.TransValue
            .PLdefaultDisplay = curSong.curDisplay
            .PLcurDisplay = curSong.curDisplay
            .Title = curSong.CurrentTitle

            .PLCapoKey.TransposeKey = curSong.CapoKey.TransposeKey
            .PLCapoKey.CurrentKey = curSong.CapoKey.CurrentKey

            .PLDisplayCapoChords = curSong.DisplayCapoChords

            .PLCapoDisplayText = curSong.CapoDisplayText
            .PLNotes = curSong.Notes
        End With
        curPlaylist.SongList.Add(curPLSong)
        lbPlaylist.Items.Add(curPLSong.Title)
        ' The new last item is selected and then cleared while mbFirst is False. This moves the
        ' list to the new entry but leaves nothing selected, and mbFirst is set again afterwards.
        mbFirst = False
        lbPlaylist.SelectedIndex = lbPlaylist.Items.Count - 1
        lbPlaylist.ClearSelected()

        mbFirst = True
        ' The form leaves playlist mode, and the playlist is flagged as changed.
        mbPlaylist = False
        mbChangePlaylist = True
        If tcPL.SelectedIndex = 1 Then
            tcPL.SelectedIndex = 0
        End If
        ' After an add the list holds at least one item, so playlist printing is enabled.
        If lbPlaylist.Items.Count > 0 Then
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = True
        Else
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Does the same as AddToPlaylist for any given song, except that it has no background worker
    ''' check and does not use curSong.
    ''' </summary>
    Sub AddsongToPlaylist(thissong As Song)

        If curPlaylist Is Nothing Then
            curPlaylist = New Playlist
        End If

        curPLSong = New PLSong
        With curPLSong
            .Details = thissong
            .PLFsize = thissong.DisplayFsize
            .PLDisplayText = thissong.DisplayText
            .PLTransVal = thissong.SongKey.TransValue
            .PLdefaultDisplay = thissong.curDisplay
            .PLcurDisplay = thissong.curDisplay
            .Title = thissong.CurrentTitle

            .PLCapoKey.TransposeKey = thissong.CapoKey.TransposeKey
            .PLCapoKey.CurrentKey = thissong.CapoKey.CurrentKey

            .PLDisplayCapoChords = thissong.DisplayCapoChords

            .PLCapoDisplayText = thissong.CapoDisplayText
            .PLNotes = thissong.Notes
        End With
        curPlaylist.SongList.Add(curPLSong)
        lbPlaylist.Items.Add(curPLSong.Title)
        mbFirst = False
        lbPlaylist.SelectedIndex = lbPlaylist.Items.Count - 1
        lbPlaylist.ClearSelected()

        mbFirst = True
        mbPlaylist = False
        mbChangePlaylist = True
        If tcPL.SelectedIndex = 1 Then
            tcPL.SelectedIndex = 0
        End If
        If lbPlaylist.Items.Count > 0 Then
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = True
        Else
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the song editor for curSong as an MDI child and hides this form while the editor is
    ''' shown.
    ''' </summary>
    Private Sub mnuEditSong_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditSong.Click
        EditSong()

    End Sub
    Sub EditSong()
        If curSong IsNot Nothing Then
            MDIMain.StatusStrip.Items(0).Text = "Status:"
            MDIMain.StatusStrip.Items(1).Text = LanguageStrings.getLangMessage("Please wait ...")
            Me.Cursor = Cursors.WaitCursor
            mbShown = False
            ' Each step of the editor setup has its own Try. A failure while setting properties or
            ' node names is reported, and the editor is still shown.
            Dim fEditor As New SongEditor
            Try
                fEditor.Text = curSong.CurrentTitle
                fEditor.MdiParent = MDIMain
                fEditor.maintSong = curSong
                fEditor.mbEdit = True
                fEditor.mbEditTags = False
                fEditor.WindowState = FormWindowState.Maximized

            Catch ex As Exception
                showInfoMessage(LanguageStrings.getLangMessage("Error setting properties") & ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            Try
                ' The editor opens on the node that matches the current tab. On tab 0, display 0
                ' opens chords and any other display opens music. Tab 1 opens lyrics and tab 2
                ' opens details.
                Select Case tcDisplayType.SelectedIndex
                    Case 0
                        If curSong IsNot Nothing Then
                            If intCurDisplay = 0 Then
                                fEditor.strCurrentNodeName = "nodeChords"
                            Else
                                fEditor.strCurrentNodeName = "nodeMusic"
                            End If
                            If intCurDisplay = 1 Then
                                Exit Select
                            End If

                        Else
                            Select Case CurrentUser.DisplayMode

                                Case 0
                                    fEditor.strCurrentNodeName = "nodeChords"

                                Case Else
                                    fEditor.strCurrentNodeName = "nodeMusic"
                            End Select
                            If CurrentUser.DisplayMode = 1 Then
                                Exit Select
                            End If
                        End If
                    Case 1
                        fEditor.strCurrentNodeName = "nodeLyrics"
                    Case 2
                        fEditor.strCurrentNodeName = "nodeDetails"
                End Select

            Catch ex As Exception
                showInfoMessage("Error setting node names" & ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")

            End Try
            mbFirst = False
            Try
                Me.Hide()
                ' Show does not wait for the editor to close, so the lines below run at once while
                ' the editor is still open.
                fEditor.Show()

            Catch ex As Exception
                ShowMessageBox(LanguageStrings.getLangMessage("Error loading") & ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")

            End Try
            mbFirst = True
            fEditor = Nothing
            Me.Cursor = Cursors.Default
            If curSong IsNot Nothing Then
                setSongStatus(curSong)
            Else
                MDIMain.SetStatus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' intListType 1, 2 and 3 mean lbTitles, lbSearch and lbIndex. At the last item it returns
    ''' without redisplaying. Any other value redisplays the current song without moving.
    ''' </summary>
    Public Sub MoveTonext(ByVal intListType As Integer)
        Select Case intListType
            Case 1
                If lbTitles.SelectedIndex < lbTitles.Items.Count - 1 Then
                    lbTitles.SelectedIndex += 1
                Else
                    Exit Sub
                End If
            Case 2
                If lbSearch.SelectedIndex < lbSearch.Items.Count - 1 Then
                    lbSearch.SelectedIndex += 1
                Else
                    Exit Sub

                End If
            Case 3
                If lbIndex.SelectedIndex < lbIndex.Items.Count - 1 Then
                    lbIndex.SelectedIndex += 1
                Else
                    Exit Sub

                End If
            Case Else

        End Select
        ' curSong is read after the selection moves. Full screen shows whatever song the selection
        ' change has made current.
        If curSong IsNot Nothing Then

            FullScreenNew.mySong = curSong
            FullScreenNew.DisplaySong()

        End If
    End Sub

    ''' <summary>
    ''' Does the same as MoveTonext but steps back. At index 0 it returns, and at -1 it also returns
    ''' because -1 is not greater than 0.
    ''' </summary>
    Public Sub MoveToPrev(ByVal intListType As Integer)
        Select Case intListType

            Case 1
                If lbTitles.SelectedIndex > 0 Then
                    lbTitles.SelectedIndex -= 1
                Else
                    Exit Sub
                End If
            Case 2
                If lbSearch.SelectedIndex > 0 Then
                    lbSearch.SelectedIndex -= 1
                Else
                    Exit Sub

                End If
            Case 3
                If lbIndex.SelectedIndex > 0 Then
                    lbIndex.SelectedIndex -= 1
                Else
                    Exit Sub

                End If
            Case Else
        End Select
        If curSong IsNot Nothing Then

            FullScreenNew.mySong = curSong
            FullScreenNew.DisplaySong()

        End If
    End Sub
    ''' <summary>
    ''' Opens the full-screen window. It returns early when the active list (the playlist or the
    ''' current song tab) has nothing selected.
    ''' </summary>
    Public Sub DisplayFullScreen(ByVal mbAnnot As Boolean)

        If curSong IsNot Nothing Then
            If mbPlaylist Then
                If lbPlaylist.SelectedIndex < 0 Then
                    Exit Sub
                End If
            End If

            ' Closes the notes and tempo windows before full screen takes over the display.
            HideNotesWindow()

            If Not mbPlaylist Then
                Select Case tcSongs.SelectedIndex
                    Case 0
                        If lbTitles.SelectedIndex < 0 Then
                            Exit Sub
                        End If
                    Case 1
                        If lbSearch.SelectedIndex < 0 Then
                            Exit Sub
                        End If
                    Case 2
                        If lbIndex.SelectedIndex < 0 Then
                            Exit Sub
                        End If
                End Select

            End If

            mbShown = False
            With FullScreenNew
                .lblFocus.BackColor = CurrentUser.userRTFColour.BackColour
                ' In music display (intCurDisplay 1) the user's background colour is used only
                ' when MusicColour is set, otherwise white. The other displays always use the user
                ' colour.
                If intCurDisplay = 1 Then
                    If CurrentUser.MusicColour Then
                        .BackColor = CurrentUser.userRTFColour.BackColour
                    Else
                        .BackColor = Color.White

                    End If
                Else
                    .BackColor = CurrentUser.userRTFColour.BackColour
                End If


                ' TopMost is set while the window is built and cleared at the end. This brings it
                ' to the front without keeping it on top.
                .Show()
                .TopMost = True
                fScreenLoaded = True

                ' Puts btnPL at the top-right corner, btnPaging at the bottom-right corner, and
                ' lblpaging 5 pixels above the bottom edge. All are measured from the window size
                ' after Show.
                .btnPL.Top = 0
                .btnPL.Left = .Width - .btnPL.Width
                .btnPaging.Top = .Height - .btnPaging.Height
                .btnPaging.Left = .Width - .btnPaging.Width
                .lblpaging.Top = .Height - .lblpaging.Height - 5
                .setupPL()
                ' In playlist mode, mbFirst stays True while the list type and optional playlist
                ' panel are set up. It is lowered just before getPLSong loads the entry at
                ' PLIndex.
                If mbPlaylist Then
                    .mbFirst = True
                    .listType = 0
                    If GlobalVar.CurrentUser.AutoPL Then
                        .DisplayPlaylist()
                    End If

                    .PLIndex = lbPlaylist.SelectedIndex
                    .mbFirst = False
                    .getPLSong()
                Else
                    ' Tabs 0, 1 and 2 map to listType 1, 2 and 3. These are the same codes that
                    ' MoveTonext and MoveToPrev receive.
                    Select Case tcSongs.SelectedIndex
                        Case 0
                            If lbTitles.SelectedIndex >= 0 Then
                                .listType = 1
                            Else
                                Exit Sub
                            End If
                        Case 1
                            If lbSearch.SelectedIndex >= 0 Then
                                .listType = 2
                            Else
                                Exit Sub
                            End If
                        Case 2
                            If lbIndex.SelectedIndex >= 0 Then
                                .listType = 3
                            Else
                                Exit Sub
                            End If
                    End Select
                    .mbDisplayNow = True
                    .mySong = curSong
                    .DisplaySong()

                End If
                .TopMost = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Pages forward. Display 0 pages the chord sheet only, display 1 pages the image only, and
    ''' display 2 pages both. Every GdViewer in the panel is then made visible.
    ''' </summary>
    Private Sub btnNext2_Click(sender As Object, e As EventArgs) Handles btnNext2.Click
        If intCurDisplay > 0 Then
            DisplaySongImage(curImage, True)
        End If
        If intCurDisplay <> 1 Then
            DisplayChordSheet(curChordsheet, True)
        End If
        For Each obj As Object In pnlDisplayImg.Controls
            If TypeOf obj Is GdViewer Then
                CType(obj, GdViewer).Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does the same as btnNext2_Click but pages backward. The local mysong is not used.
    ''' </summary>
    Private Sub btnPrev2_Click(sender As Object, e As EventArgs) Handles btnPrev2.Click
        Dim mysong As Song = curSong
        If intCurDisplay > 0 Then
            DisplaySongImage(curImage, False)
        End If
        If intCurDisplay <> 1 Then
            DisplayChordSheet(curChordsheet, False)
        End If
        For Each obj As Object In pnlDisplayImg.Controls
            If TypeOf obj Is GdViewer Then
                CType(obj, GdViewer).Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the playlist notes dialog as a modal window. It passes new PLSong and Song objects
    ''' that carry only the ID and notes, so the dialog works on copies, not on curSong or
    ''' curPLSong.
    ''' </summary>
    Private Sub DisplayPLNotes()
        If (curPLSong IsNot Nothing) AndAlso (curSong IsNot Nothing) Then
            Dim fNotes As New EditPLNotes

            fNotes.thisPLsong = New PLSong
            fNotes.thisSong = New Song
            fNotes.thisSong.SongID = curSong.SongID
            fNotes.thisSong.Notes = curSong.Notes

            fNotes.thisPLsong.PLNotes = curPLSong.PLNotes
            fNotes.thisPLID = GlobalVar.curPlaylist.PLID

            fNotes.ShowDialog()

            ' The tags tab is rebuilt after the dialog closes, so notes saved there show at once.
            If tcDisplayType.SelectedIndex = 2 Then
                setTags(curSong)
            End If
        End If
    End Sub

    ''' <summary>
    ''' In playlist mode, notes always go to the playlist notes dialog, and the song notes window is
    ''' not used.
    ''' </summary>
    Public Sub DisplayNotes()
        If curSong IsNot Nothing Then
            If mbPlaylist Then
                If curPLSong IsNot Nothing Then
                    DisplayPLNotes()
                End If
                Exit Sub
            End If
            ' The notes window is rebuilt once it has been disposed, so it can be opened again
            ' after the user closes it.
            If frmNotes.IsDisposed Then
                frmNotes = New SongNotes

            End If
            With frmNotes
                If frmNotes Is Nothing Then
                    frmNotes = New SongNotes
                End If
                If Not .Created Then
                    ' On first creation the window is placed at three quarters of this form's
                    ' size. For a form of 800 by 600 that is the point 600, 450.
                    Dim myPoint As Point = New Point(CInt(Me.Width * 0.75), CInt(Me.Height * 0.75))
                    .Location = myPoint


                Else
                    ' A visible window is hidden, so repeated calls toggle it. A hidden window
                    ' that was left in edit mode has that edit cancelled before it is shown again.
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

                ' The notes are shown read-only, and focus returns to this form so keyboard
                ' shortcuts keep working here.
                .rtbNotes.Text = curSong.Notes
                .rtbNotes.ReadOnly = True
                .thisSong = curSong

                Me.Focus()

            End With
        End If
    End Sub
    ''' <summary>
    ''' Any edit in progress in the notes window is cancelled before it is hidden, so unsaved
    ''' changes are dropped. An open tempo window is closed, not hidden.
    ''' </summary>
    Public Sub HideNotesWindow()
        If frmNotes.Created Then
            If frmNotes.mbEdit Then
                frmNotes.CancelEdit()
            End If

            frmNotes.Hide()
        End If
        If frmTempo IsNot Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any open tempo window is closed, and a new one is built from the song's tempo and the user's
    ''' intro seconds. The new form is not yet created, so the first branch below is the one that
    ''' runs.
    ''' </summary>
    Public Sub ShowTempo()
        If curSong IsNot Nothing Then
            If frmTempo IsNot Nothing Then
                If frmTempo.Created Then
                    frmTempo.Close()
                End If
            End If
            frmTempo = New Tempo(curSong.Tempo, CurrentUser.Introsecs)
            With frmTempo

                If Not .Created Then
                    If curSong Is Nothing Then
                        Exit Sub
                    End If
                    .Owner = Me
                    .lblTempo.Text = curSong.Tempo.ToString
                    .Show()
                    ' Places the window in the bottom-right corner of the primary screen's working
                    ' area, with a 5 pixel margin.
                    .Top = Screen.PrimaryScreen.WorkingArea.Height - .Height - 5
                    .Left = Screen.PrimaryScreen.WorkingArea.Width - .Width - 5
                    Me.Focus()
                Else
                    If .Visible Then
                        .Close()

                    Else
                        .Show()
                        Me.Focus()
                    End If
                End If
            End With
        End If

    End Sub

    Private Sub mnuDeleteSong_Click(sender As System.Object, e As System.EventArgs) Handles mnuDeleteSong.Click
        startDeleteSong()
    End Sub
    ''' <summary>
    ''' Deletes only when the active tab's list has a selected item. Only a Yes answer goes on; No
    ''' and Cancel both leave the song in place.
    ''' </summary>
    Sub startDeleteSong()
        If curSong IsNot Nothing Then
            Select Case tcSongs.SelectedIndex
                Case 0
                    If lbTitles.SelectedItem Is Nothing Then
                        Exit Sub
                    End If
                Case 1
                    If lbSearch.SelectedItem Is Nothing Then
                        Exit Sub
                    End If

                Case 2
                    If lbIndex.SelectedItem Is Nothing Then
                        Exit Sub
                    End If
            End Select
            If MsgBox(LanguageStrings.getLangMessage("Are you sure you want to delete the song ") & curSong.CurrentTitle & "?" & vbCrLf & LanguageStrings.getLangMessage("All titles for this song will be deleted!"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, LanguageStrings.getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
                DeleteSong()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the song and its linked rows in one transaction. It commits only when title rows
    ''' were removed and exactly one Songs row was deleted; otherwise it rolls back.
    ''' </summary>
    Private Sub DeleteSong()
        Dim bDeleted As Boolean = False

        Using myConnection As New VistaDBConnection(dbConnections.curConString)
            Try
                myConnection.Open()

                Dim myCmd As VistaDBCommand = myConnection.CreateCommand()
                Dim myTrans As VistaDBTransaction = myConnection.BeginTransaction()
                myCmd.Transaction = myTrans
                Try
                    myCmd.Parameters.Clear()
                    myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)


                    myCmd.CommandText =
                                "Delete from SongTitles where SongID = @SongID"

                    myCmd.CommandType = CommandType.Text
                    ' A song with no SongTitles rows leaves bDeleted False. No other table is
                    ' touched in that case, and the transaction is rolled back.
                    Dim iCNT As Integer = myCmd.ExecuteNonQuery()
                    If iCNT > 0 Then
                        bDeleted = True
                    End If
                    If bDeleted Then
                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                           "Delete from SongImages where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text
                        myCmd.ExecuteNonQuery()

                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                           "Delete from TopicLink where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text
                        myCmd.ExecuteNonQuery()

                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                           "Delete from PlaylistDetails where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()

                        ' These two deletes reuse the @SongID parameter already added to the
                        ' command, because the parameters were not cleared before them.
                        myCmd.CommandText =
                       "Delete from [Statistics] where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()

                        myCmd.CommandText =
                       "Delete from AuthorLink where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()
                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                       "Delete from BibleLink where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()
                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                       "Delete from SongChordAnnots where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()
                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                       "Delete from SongBook where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()

                        myCmd.Parameters.Clear()
                        myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                        myCmd.CommandText =
                       "Delete from SongLinks where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text

                        myCmd.ExecuteNonQuery()
                        ' A failure on UserSongParts is swallowed, so it does not stop the rest of
                        ' the delete.
                        Try
                            myCmd.Parameters.Clear()
                            myCmd.Parameters.AddWithValue("@SongID", curSong.SongID)

                            myCmd.CommandText =
                       "Delete from UserSongParts where SongID = @SongID"

                            myCmd.CommandType = CommandType.Text

                            myCmd.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try

                    End If
                    If bDeleted Then


                        myCmd.CommandText =
                       "Delete from Songs where SongID = @SongID"

                        myCmd.CommandType = CommandType.Text
                        myCmd.Transaction = myTrans

                        Dim iNoRows As Integer = myCmd.ExecuteNonQuery()

                        ' A count other than one, either zero or more than one, counts as failure,
                        ' and the whole transaction is rolled back.
                        If iNoRows = 1 Then
                            bDeleted = True
                        Else
                            bDeleted = False
                        End If
                    End If
                    If bDeleted Then
                        myTrans.Commit()
                        myConnection.Close()
                        MsgBox("Song has been successfully deleted", MsgBoxStyle.OkOnly, "Song deleted")
                        ' The song is also removed from the in-memory cache by its ID text, and
                        ' the active list is reloaded so the deleted title disappears.
                        curSongs.Remove(CStr(curSong.SongID))
                        Select Case tcSongs.SelectedIndex
                            Case 0
                                RefreshList(lbTitles)
                            Case 1
                                RefreshList(lbSearch)
                            Case 2
                                RefreshList(lbIndex)
                        End Select


                    Else
                        myTrans.Rollback()
                        myConnection.Close()
                        MsgBox("Unable to delete song", MsgBoxStyle.Exclamation, "Delete not successful")
                    End If

                Catch ex As Exception
                    ' After an exception the connection is closed without Commit, and the message
                    ' is shown to the user.
                    bDeleted = False
                    myConnection.Close()
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Delete not successful")
                End Try
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Delete not successful")
            End Try


        End Using

    End Sub
    ''' <summary>
    ''' Reloads the data, reruns whichever search built the list, and reselects the old position. If
    ''' the list got shorter, the last item is selected instead; with a saved index of 5 and four
    ''' items left, index 3 is chosen.
    ''' </summary>
    Private Sub RefreshList(lb As ListBox)
        Dim i As Integer = lb.SelectedIndex
        ' mbFirst is False during the reload, so selection changes made by code are treated as
        ' such. The selection is cleared, so the reselect below loads the song now at that place.
        mbFirst = False
        RefreshData()
        lb.ClearSelected()
        mbFirst = True
        ' lbTitles needs no extra step after RefreshData. The search and index lists are rebuilt
        ' with the radio option that is currently checked.
        Select Case lb.Name
            Case "lbSearch"
                Select Case True
                    Case rbSearchTitle.Checked
                        SearchTitle(False)
                    Case rbSearchMelody.Checked
                        SearchMelody(False)
                    Case rbSearchText.Checked
                        SearchText(False)
                    Case rbCopy.Checked
                        searchCopyright(False)
                End Select
            Case "lbIndex"
                Select Case True
                    Case rbSearchTopic.Checked
                        SearchTopic()
                    Case rbSearchAuthor.Checked
                        SearchAuthor()
                    Case rbBible.Checked
                        searchBiblenew()
                End Select
        End Select
        If lb.Items.Count > i Then
            lb.SetSelected(i, True)
        Else
            If lb.Items.Count > 0 Then
                lb.SetSelected(lb.Items.Count - 1, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switching to tab 2 rebuilds the tags for curSong, and the song buttons are updated for every
    ''' tab.
    ''' </summary>
    Private Sub tcDisplayType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcDisplayType.SelectedIndexChanged
        If curSong IsNot Nothing Then
            If tcDisplayType.SelectedIndex = 2 Then
                setTags(curSong)

            End If
            setSongButtons(curSong)
        End If
    End Sub

End Class
