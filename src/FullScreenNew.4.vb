' Shows the song chosen in the titles list, builds and reorders the playlist, attaches and plays a
' song's audio, edits song notes, and lays out the page navigation bar. A selection in lbTitles
' goes through setCurSong, which takes the song from the curSongs cache or loads it from the
' database and caches it, and then DisplayNow or AddToPlaylist reads curSong. curSong, mySong,
' curPlaylist, PLIndex, listType and the mode flags are shared with other parts of the form.
' setCurSong must run before curSong is read, and ShowAudio and the notes handlers work on the
' mySong that DisplayNow sets.
Imports System.Math
Imports VistaDB
Imports VistaDB.Provider
Imports System.IO

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page number passed to setPageLabel when showNavigation first builds the navigation buttons.
    ''' </summary>
    Private curPage As Integer
    ''' <summary>
    ''' Most recent playlist entry that was built or moved, set by AddToPlaylist, MovePlaylistDown
    ''' and MovePLUp.
    ''' </summary>
    Private curPLSong As PLSong
    ''' <summary>
    ''' Data row of the selected title, held at class level so the fallback in setCurSong's Catch
    ''' can still read it after the cache lookup fails.
    ''' </summary>
    Private curRow As DataRow
    ''' <summary>
    ''' Set to True after DisplayNow shows a song from the titles list; tsEditNotes_Click uses it to
    ''' choose between EditNotes and DisplayPLNotes.
    ''' </summary>
    Public mbDisplayNow As Boolean
    ''' <summary>
    ''' Scroll offset of the navigation bar, saved in showNavigation before the bar is hidden and
    ''' restored when it is shown again.
    ''' </summary>
    Private currentPoint As Point
    ''' <summary>
    ''' Loads the selected title through setCurSong, builds its capo chords if they are needed, then
    ''' calls DisplaySong. An empty titles list returns without change, and any exception is shown
    ''' in a message box.
    ''' </summary>
    Private Sub DisplayNow()
        If pnlNavContainer.Visible Then
            showNavigation(False)
        End If
        Dim strError As String = ""
        Try
            ' With titles present but none selected, the first title is chosen, so displaying with
            ' no selection shows item 0.
            If lbTitles.SelectedIndex < 0 And lbTitles.Items.Count > 0 Then
                lbTitles.SelectedIndex = 0
            End If
            If lbTitles.SelectedIndex >= 0 Then
                ' The flag is cleared only while setCurSong runs and is then set back to True, so
                ' it has the same value afterwards.
                If SelectSong.mbPlaylist Then
                    SelectSong.mbPlaylist = False
                    setCurSong(strError)
                    SelectSong.mbPlaylist = True
                Else
                    setCurSong(strError)
                End If
            Else
                Exit Sub
            End If

            ' setCurSong reports failure through strError instead of throwing; a non-empty value
            ' means nothing is displayed and mbDisplayNow keeps its previous value.
            If strError <> "" Then Exit Sub
            ' listType 1 marks the titles list as the source, while DisplayPLSong sets 0 for the
            ' playlist; when the playlist has entries, its selection is cleared instead.
            If lbPlaylist.Items.Count = 0 Then listType = 1 Else lbPlaylist.ClearSelected()
            mySong = curSong
            mySong.ChordLines = Nothing
            If curSong.DisplayCapoChords Then
                ' Capo text is built at most once per cached song: only while CapoDisplayText is
                ' still Nothing and curDisplay is 0. An empty rtbCapo leaves it Nothing, so the
                ' build is tried again on the next display.
                If curSong.CapoDisplayText Is Nothing And curSong.curDisplay = 0 Then
                    rtbCapo.Rtf = curSong.DisplayText
                    If rtbCapo.Lines.Count > 0 Then
                        ' The capo key takes the song's sLanguage as keyEuro and is set to its
                        ' TransposeKey before CreateCapoChords rewrites the chords held in the
                        ' scratch box rtbCapo.
                        curSong.CapoKey.keyEuro = curSong.sLanguage
                        curSong.CapoKey.setKeyCol(curSong.CapoKey.TransposeKey)
                        CreateCapoChords(rtbCapo, curSong, curSong.CapoKey)
                        curSong.CapoDisplayText = rtbCapo.Rtf
                    End If
                End If
            End If
            DisplaySong()
            mbDisplayNow = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Reached after the Try ends normally or after an error message; the Exit Sub paths above
        ' skip it.
        btnPL.Focus()

    End Sub
    ''' <summary>
    ''' Takes the row from DSTitles or DSFirstLines according to RadioButton1 and uses
    ''' lbTitles.SelectedIndex as the row number, so each table must be in the same order as the
    ''' list. The caller passes songError in empty, and it is filled only when the fallback load
    ''' fails.
    ''' </summary>
    Private Sub setCurSong(ByRef songError As String)
        Try

            If RadioButton1.Checked Then
                curRow = SelectSong.DSTitles.Tables(0).Rows(lbTitles.SelectedIndex)
            Else
                curRow = SelectSong.DSFirstLines.Tables(0).Rows(lbTitles.SelectedIndex)
            End If
            ' Any exception here, a song missing from curSongs among them, sends control to the
            ' Catch, which builds the song from the database.
            curSong = CType(curSongs(CType(curRow("SongID"), String)), Song)
            ' CurrentTitle is reset from the row on every call, so a cached song shows the title
            ' of whichever row selected it.
            curSong.CurrentTitle = Trim(curRow("Title").ToString)

        Catch ex As Exception
            ' Fallback path: a new Song is filled by VistaDBConn.setThisSong using the integer
            ' SongID from the same row.
            curSong = New Song
            Try
                curSong.CurrentTitle = Trim(curRow("Title").ToString)
                VistaDBConn.setThisSong(curSong, CType(curRow("SongID"), Integer))
                With curSong
                    ' rtbhidden serves as a scratch box: the song's RTF is loaded, coloured and
                    ' given its info, and the result becomes DisplayText.
                    rtbhidden.Rtf = .SongFile
                    setColour(rtbhidden, curSong)
                    AddInfotoDisplay(rtbhidden, curSong)
                    .DisplayText = rtbhidden.Rtf
                    ' Lyrics are extracted only when the song has no LyricsFile; blank text gives
                    ' an empty string.
                    If .LyricsFile = "" Then
                        If rtbhidden.Text <> "" Then
                            .Lyrics = ExtractLyrics(rtbhidden, curSong)
                        Else
                            .Lyrics = ""
                        End If
                    End If

                End With
                ' The cache add has its own Try with errors ignored, so a failed add, such as a
                ' duplicate key, does not stop the loaded song from being used.
                Try
                    curSongs.Add(curSong, CStr(curSong.SongID))
                Catch ex1 As Exception
                End Try
            Catch ex2 As Exception
                ' Any failure while loading returns its message through songError; curSong then
                ' holds the partly filled new Song.
                songError = ex2.Message
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Entering TabPage2 turns on edit mode; TabPage1_Click, losing focus and
    ''' TabControl1_SelectedIndexChanged turn it off again.
    ''' </summary>
    Private Sub TabPage2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.GotFocus
        mbEditMode = True
    End Sub
    ''' <summary>
    ''' Reloads the selected song through setCurSong and copies its display settings into a new
    ''' PLSong. The entry is added to the end of both curPlaylist.SongList and lbPlaylist, so the
    ''' two keep matching indices. The playlist is created on first use, and the same song may be
    ''' added more than once.
    ''' </summary>
    Private Sub AddToPlaylist()
        Dim sError As String = ""
        If curPlaylist Is Nothing Then curPlaylist = New Playlist
        Try
            If lbTitles.SelectedIndex >= 0 Then
                setCurSong(sError)
            Else
                Exit Sub
            End If
            If sError <> "" Then Exit Sub
            curPLSong = New PLSong
            With curPLSong
                .Details = curSong
                .PLFsize = curSong.DisplayFsize
                .PLDisplayText = curSong.DisplayText
                ' The song's current view is stored as both the default and the current display,
                ' so the entry opens as the song is shown now.
                .PLTransVal = curSong.SongKey.TransValue
                .PLdefaultDisplay = curSong.curDisplay
                .PLcurDisplay = curSong.curDisplay
                .Title = curSong.CurrentTitle
                .PLNotes = curSong.Notes
            End With
            curPlaylist.SongList.Add(curPLSong)
            lbPlaylist.Items.Add(curPLSong.Title)
        Catch ex As Exception
            ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "Ok", "")
        End Try
        Me.Focus()

    End Sub
    ''' <summary>
    ''' The flat and sharp buttons feed Subtract and Add keys to the keyboard handler, so
    ''' transposing is handled in one place.
    ''' </summary>
    Private Sub tsbflat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbflat.Click
        FullScreen_KeyDown(sender, New KeyEventArgs(Keys.Subtract))
    End Sub
    Private Sub tsbSharp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSharp.Click
        FullScreen_KeyDown(sender, New KeyEventArgs(Keys.Add))
    End Sub
    Private Sub lbPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbPlaylist.Click
        Try
            ' The list is disabled while the song loads so further clicks can't start another
            ' load; Finally enables it again even after an error.
            lbPlaylist.Enabled = False
            DisplayPLSong()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            lbPlaylist.Enabled = True
        End Try
        btnPL.Focus()

    End Sub
    ''' <summary>
    ''' Switches the source to the playlist (listType 0) and records the selected index in PLIndex
    ''' before getPLSong runs; with no selection it does nothing.
    ''' </summary>
    Private Sub DisplayPLSong()
        If lbPlaylist.SelectedIndex >= 0 Then
            listType = 0                             'playlist
            PLIndex = lbPlaylist.SelectedIndex
            getPLSong()
        End If
    End Sub
    ''' <summary>
    ''' Sets mbAddPL and swaps the button colours so btnAddPlaylist looks active and btndisplay
    ''' inactive, then adds the selected title.
    ''' </summary>
    Private Sub nmuPlaylistAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nmuPlaylistAdd.Click
        mbAddPL = True
        btnAddPlaylist.BackColor = Color.SteelBlue
        btnAddPlaylist.ForeColor = Color.White
        btndisplay.BackColor = Color.LightGray
        btndisplay.ForeColor = Color.Black
        AddToPlaylist()
    End Sub
    ''' <summary>
    ''' Moves the selected entry one place down. MovePLDown changes the entry order, then row Index
    ''' is relabelled from SongList and the selection and both PLIndex copies move to Index + 1; for
    ''' example, entry 2 of 5 moves to 3. The last entry is never moved, and any exception is
    ''' ignored.
    ''' </summary>
    Private Sub MovePlaylistDown()
        If lbPlaylist.SelectedIndex >= 0 Then
            Dim Index As Integer = lbPlaylist.SelectedIndex

            If Index < (lbPlaylist.Items.Count - 1) Then
                Try
                    curPLSong = curPlaylist.SongList.Item(Index)
                    MovePLDown(lbPlaylist, curPLSong)
                    ' mbPLfirst is False only while an item's text is being replaced, here and in
                    ' MovePLUp.
                    mbPLfirst = False
                    lbPlaylist.Items(Index) = curPlaylist.SongList.Item(Index).Title
                    mbPLfirst = True
                    lbPlaylist.SetSelected(Index + 1, True)
                    curPlaylist.PLIndex = Index + 1
                    PLIndex = Index + 1
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Swaps the selected entry with the one above it. bSong is a field-by-field copy of the upper
    ''' entry, including its capo key. For index 3, entry 3 moves to slot 2, the copy of the old
    ''' entry 2 goes to slot 3, and slot 2 becomes selected. The first entry (index 0) is never
    ''' moved.
    ''' </summary>
    Private Sub MovePLUp()
        If lbPlaylist.SelectedIndex > 0 Then
            Try
                Dim index As Integer = lbPlaylist.SelectedIndex
                Dim aSong As PLSong = New PLSong
                aSong = curPlaylist.SongList(index - 1)
                Dim bSong As PLSong = New PLSong
                With bSong
                    .Eurokey = aSong.Details.sLanguage
                    .Details = aSong.Details
                    .PLFsize = aSong.PLFsize
                    .PLDisplayText = aSong.PLDisplayText
                    .PLTransVal = aSong.PLTransVal
                    .Title = aSong.Title
                    .PLDisplayMusic = aSong.PLDisplayMusic
                    .PLDisplayBoth = aSong.PLDisplayBoth

                    .PLdefaultDisplay = aSong.PLdefaultDisplay
                    .PLcurDisplay = aSong.PLcurDisplay
                    .PLCapoKey.CurrentKey = aSong.PLCapoKey.CurrentKey
                    .PLCapoKey.TransposeKey = aSong.PLCapoKey.TransposeKey
                    .PLCapoKey.setflat(.PLCapoKey.TransposeKey)
                    .PLCapoKey.chgFlat(.PLCapoKey.TransposeKey)
                    .PLDisplayCapoChords = aSong.PLDisplayCapoChords
                    .PLCapoDisplayText = aSong.PLCapoDisplayText
                End With

                ' The moving entry is read before its slot is overwritten, and bSong already holds
                ' the other entry's data, so neither entry is lost in the swap.
                curPLSong = curPlaylist.SongList(index)
                curPlaylist.SongList(index - 1) = curPLSong
                lbPlaylist.Items(index - 1) = curPLSong.Title
                curPlaylist.SongList(index) = bSong
                mbPLfirst = False
                lbPlaylist.Items(index) = bSong.Title
                mbPLfirst = True
                lbPlaylist.SetSelected(index - 1, True)
                curPlaylist.PLIndex = index - 1
                PLIndex = index - 1
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, LanguageStrings.getLangMessage("Error"))
            End Try
        End If
    End Sub
    Private Sub tsDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDown.Click
        MovePlaylistDown()
    End Sub
    Private Sub tsUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsUp.Click
        MovePLUp()
    End Sub
    Private Sub tsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDelete.Click
        RemovefromPlaylist()
    End Sub
    ''' <summary>
    ''' Removes the selected entry from SongList and lbPlaylist together, then selects and displays
    ''' the entry before it, or the new first entry. For example, removing entry 2 of 3 selects 1,
    ''' and removing entry 0 selects the new 0. If nothing is left, nothing is displayed.
    ''' </summary>
    Private Sub RemovefromPlaylist()
        If lbPlaylist.SelectedItem Is Nothing = False Then
            Dim Index As Integer = lbPlaylist.SelectedIndex
            If curPlaylist Is Nothing = False Then
                curPlaylist.SongList.Remove(Index)
                lbPlaylist.Items.RemoveAt(Index)
                If lbPlaylist.Items.Count > 0 Then
                    If Index > 0 Then Index -= 1
                    lbPlaylist.SelectedIndex = Index
                    DisplayPLSong()
                End If
            End If
        End If

    End Sub
    Private Sub TabControl1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.LostFocus
        mbEditMode = False
    End Sub
    ''' <summary>
    ''' Tab index 1 is edit mode. Switching tabs while notes are being edited discards unsaved text
    ''' by reloading mySong.Notes and leaving notes editing.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If Me.TabControl1.SelectedIndex = 1 Then
            mbEditMode = True
        Else
            mbEditMode = False
        End If
        If mbEditNotes Then
            If Not mySong Is Nothing Then
                rtbNotes.Text = mySong.Notes
            End If
            EditNotes(False)
        End If
    End Sub
    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Click
        mbEditMode = False
    End Sub
    ''' <summary>
    ''' The clock and track position update only while pnlPL is visible; the position updates only
    ''' while paused or playing, so a stopped track keeps its last value.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If pnlPL.Visible Then
            lblClock.Text = FormatDateTime(Now, DateFormat.LongTime).ToString
            If AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPaused Or AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                lblposn.Text = AxWindowsMediaPlayer1.Ctlcontrols.currentPositionString
            End If
        End If
    End Sub
    Private Sub MoveUpToolStripMenuIitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpToolStripMenuIitem.Click
        MovePLUp()
    End Sub
    Private Sub MoveDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        MovePlaylistDown()
    End Sub
    Private Sub RemoveFromPlaylistToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveFromPlaylistToolStripMenuItem.Click
        RemovefromPlaylist()
    End Sub
    Private Sub ClearPlaylistToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClearPlaylist()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the list has entries. Only a Yes answer replaces curPlaylist
    ''' with an empty Playlist and clears the list box.
    ''' </summary>
    Private Sub ClearPlaylist()
        If lbPlaylist.Items.Count > 0 Then
            If MsgBox(LanguageStrings.getLangPLMsg("Are you sure you want to clear the current Playlist?"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, LanguageStrings.getLangPLMsg("Confirm clear playlist")) = MsgBoxResult.Yes Then
                curPlaylist = New Playlist
                lbPlaylist.Items.Clear()
            End If
        End If

    End Sub
    Private Sub tsClearPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsClearPlaylist.Click
        ClearPlaylist()
    End Sub
    ''' <summary>
    ''' Closes any open WMediaPlayer form, then collapses the audio panel when there is no song.
    ''' With no AudioPath or a missing file, it stops audio and shows gbAudio. A path that contains
    ''' a backslash is used as it is; a bare name is joined to audioFolder, so "a.mp3" becomes
    ''' audioFolder &amp; "\a.mp3". When chkAudio is checked, the track plays at the saved volume;
    ''' otherwise the current volume is saved and the track stays stopped.
    ''' </summary>
    Public Sub ShowAudio()
        If Not My.Forms.m_WMediaPlayer Is Nothing Then
            WMediaPlayer.Close()
            WMediaPlayer = Nothing
        End If
        If mySong Is Nothing Then
            stopAudio()
            scSongManager.Panel2Collapsed = True
            Exit Sub
        Else
            scSongManager.Panel2Collapsed = False
        End If
        Dim sAudioPath As String
        With mySong
            If .AudioPath Is Nothing Then
                stopAudio()
                gbAudio.Visible = True
                Exit Sub
            ElseIf .AudioPath = "" Then
                stopAudio()
                gbAudio.Visible = True
                Exit Sub
            ElseIf InStr(.AudioPath, "\") > 0 Then
                sAudioPath = .AudioPath
            Else
                sAudioPath = audioFolder & "\" & .AudioPath
            End If
            ' The player is stopped and rewound before the URL changes, so a new track starts at
            ' 0.
            AxWindowsMediaPlayer1.Ctlcontrols.stop()
            AxWindowsMediaPlayer1.Ctlcontrols.currentPosition = 0
            Try
                If My.Computer.FileSystem.FileExists(sAudioPath) Then
                    gbAudio.Visible = False
                    tlpAudio.Visible = True
                    AxWindowsMediaPlayer1.URL = sAudioPath
                    If chkAudio.Checked Then
                        AxWindowsMediaPlayer1.settings.volume = CurrentUser.aVolume
                        AxWindowsMediaPlayer1.Ctlcontrols.play()
                    Else
                        CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                        CurrentUser.saveAudioVolume()
                        AxWindowsMediaPlayer1.Ctlcontrols.stop()
                    End If
                Else
                    stopAudio()
                    gbAudio.Visible = True
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End With
    End Sub
    ''' <summary>
    ''' Saves the volume and closes the track only when it is playing; tlpAudio is hidden whenever
    ''' the player exists.
    ''' </summary>
    Public Sub stopAudio()
        With Me
            If .AxWindowsMediaPlayer1 Is Nothing = False Then
                If .AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then

                    CurrentUser.aVolume = .AxWindowsMediaPlayer1.settings.volume
                    CurrentUser.saveAudioVolume()
                    .AxWindowsMediaPlayer1.Ctlcontrols.stop()
                    .AxWindowsMediaPlayer1.close()
                End If
                .tlpAudio.Visible = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Toggles playback: it does nothing unless tlpAudio is visible, plays at the saved volume when
    ''' not playing, and otherwise saves the volume and stops. Exceptions are ignored.
    ''' </summary>
    Public Sub playAudio()
        With Me
            Try
                If .AxWindowsMediaPlayer1 Is Nothing = False Then
                    If Not .tlpAudio.Visible Then Exit Sub
                    If .AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
                        .AxWindowsMediaPlayer1.settings.volume = CurrentUser.aVolume
                        .AxWindowsMediaPlayer1.Ctlcontrols.play()
                    Else
                        CurrentUser.aVolume = .AxWindowsMediaPlayer1.settings.volume
                        CurrentUser.saveAudioVolume()
                        .AxWindowsMediaPlayer1.Ctlcontrols.stop()
                    End If
                End If
            Catch : End Try
        End With
    End Sub
    ''' <summary>
    ''' Lets the user choose an audio file for the current song. The path is written to the database
    ''' first, and only after that succeeds are mySong and its cached copy updated and the file
    ''' loaded, stopped, into the player. Any exception after the dialog is ignored.
    ''' </summary>
    Private Sub llAudio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llAudio.Click
        With Me
            If .mySong Is Nothing Then Exit Sub
            With .mySong

                Dim odAudio As OpenFileDialog = New OpenFileDialog
                odAudio.Filter = "Windows Media Player(*.mp3;*.wav;*.mid;*.midi;*.wma;*.wmv;*.avi)|" & _
                                  "*.mp3;*.wav;*.mid;*.midi;*.wma;*.wmv;*.avi|Other(*.mp4;*m4a;)|*.mp4;*m4a"
                odAudio.FilterIndex = 1
                odAudio.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
                odAudio.RestoreDirectory = True
                If odAudio.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        ' After ShowDialog, FilterIndex holds the filter the user last chose, so 2
                        ' means the "Other" formats; Cancel on the warning leaves the song
                        ' unchanged.
                        If odAudio.FilterIndex = 2 Then
                            If MsgBox(LanguageStrings.getLangMessage("You have selected a file format which is not normally compatible with Windows Media Player.") & vbCrLf & _
                                LanguageStrings.getLangMessage("Please make sure this file will play in Windows Media Player before attaching to a song in VeldaRa") & vbCrLf & _
                                LanguageStrings.getLangMessage("Press OK if you have already installed a codec to allow this to play in WMP"), MsgBoxStyle.OkCancel, LanguageStrings.getLangMessage("Confirm file selection")) = MsgBoxResult.Cancel Then
                                Exit Sub
                            End If
                        End If
                        Dim sAudioPath As String = odAudio.FileName
                        If SavedAudio(sAudioPath) Then
                            mySong.AudioPath = sAudioPath
                            CType(curSongs(mySong.SongID.ToString), Song).AudioPath = sAudioPath
                            gbAudio.Visible = False
                            tlpAudio.Visible = True
                            AxWindowsMediaPlayer1.URL = sAudioPath
                            AxWindowsMediaPlayer1.Ctlcontrols.stop()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End With
        End With
    End Sub
    ''' <summary>
    ''' Returns True only when the update changes exactly one row, so an unknown SongID gives False.
    ''' Query errors are shown and give False. The connection is opened before the Try, so a failure
    ''' to open reaches the caller, and Using disposes the connection on every path.
    ''' </summary>
    Private Function SavedAudio(ByVal strPath As String) As Boolean
        Dim bMsg As Boolean = False
        With Me
            Using myConnection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString)

                myConnection.Open()

                Dim myCommand As VistaDBCommand = myConnection.CreateCommand
                Try
                    myCommand.CommandText = "Update Songs set AudioPath = @AudioPath where SongID = @SongID"
                    myCommand.CommandType = CommandType.Text
                    With myCommand
                        .Parameters.Add("@SongID", VistaDBType.Int)
                        .Parameters.Add("@audioPath", VistaDBType.NVarChar)

                        .Parameters("@SongID").Value = mySong.SongID
                        .Parameters("@AudioPath").Value = strPath
                        If myCommand.ExecuteNonQuery = 1 Then
                            bMsg = True
                        End If

                    End With
                Catch ex As Exception
                    bMsg = False
                    MsgBox(ex.Message)
                End Try
                myConnection.Close()
            End Using
        End With
        Return bMsg
    End Function
    Private Sub tsEditNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsEditNotes.Click
        If mySong Is Nothing = False Then
            If mbDisplayNow Then
                EditNotes(True)
            Else
                DisplayPLNotes()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only when exactly one row is updated does it copy the text into the cached Song and mySong
    ''' and leave edit mode. On failure it stays in edit mode, so the typed notes remain in
    ''' rtbNotes.
    ''' </summary>
    Private Sub SaveNotes()
        ' Saves the notes to the database and to the current cache
        Dim bMsg As Boolean = False
        Using myConnection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString)

            myConnection.Open()

            Dim myCommand As VistaDBCommand = myConnection.CreateCommand
            Try
                myCommand.CommandText = "Update Songs set Notes = @Notes, MaintDate = GETDATE() where SongID = @SongID"
                myCommand.CommandType = CommandType.Text
                With myCommand
                    .Parameters.Add("@SongID", VistaDBType.Int)
                    .Parameters.Add("@Notes", VistaDBType.NVarChar)
                    .Parameters("@SongID").Value = mySong.SongID
                    .Parameters("@Notes").Value = rtbNotes.Text.ToString
                    If myCommand.ExecuteNonQuery = 1 Then
                        bMsg = True
                    End If

                End With
            Catch ex As Exception
                bMsg = False
                ShowMessageBox(ex.Message, "Error", "OK", "")
            End Try
            myConnection.Close()
        End Using
        If bMsg = True Then
            Dim strSongID As String = mySong.SongID.ToString
            CType(curSongs(strSongID), Song).Notes = rtbNotes.Text.ToString
            mySong.Notes = rtbNotes.Text.ToString
            EditNotes(False)
        End If
    End Sub
    ''' <summary>
    ''' Switches notes editing on or off: it sets mbEditNotes, shows and enables Save and Cancel,
    ''' disables Edit, makes rtbNotes writable and moves focus, and False reverses each step.
    ''' </summary>
    Public Sub EditNotes(ByVal bVal As Boolean)
        mbEditNotes = bVal
        ' Shows or Hides the save, cancel options
        tsSave.Enabled = bVal
        tsCancelEdit.Enabled = bVal
        tsSave.Visible = bVal
        tsCancelEdit.Visible = bVal
        tsEditNotes.Enabled = Not bVal
        ' Adds the ability to edit the song notes
        rtbNotes.ReadOnly = Not bVal
        If bVal = False Then
            Me.Focus()
        Else
            rtbNotes.Focus()
        End If

    End Sub
    Private Sub tsSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSave.Click
        If mySong Is Nothing = False Then
            SaveNotes()
        End If

    End Sub
    ''' <summary>
    ''' Cancel restores the last saved notes before leaving edit mode.
    ''' </summary>
    Private Sub tsCancelEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCancelEdit.Click
        If mySong Is Nothing = False Then
            rtbNotes.Text = mySong.Notes
        End If
        EditNotes(False)
    End Sub

    ''' <summary>
    ''' Sets mbaction, then toggles the navigation bar from its current visibility.
    ''' </summary>
    Private Sub btnPaging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaging.Click
        If btnPaging.Visible Then
            mbaction = True
            showNavigation(Not pnlNavBar.Visible)
            Me.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Builds the page buttons only the first time the bar is shown, one for each of mySong.Images.
    ''' The scroll position is saved when the bar is visible and scrolled, and restored when it is
    ''' shown again. Exceptions while swapping the button image are ignored.
    ''' </summary>
    Private Sub showNavigation(ByVal bVal As Boolean)
        If bVal And pnlNavBar.Controls.Count = 0 Then
            drawbuttons(mySong.Images.Count)
            setPageLabel(curPage)
        End If
        ' Runs before Visible changes, so it records the position the bar had just before this
        ' call.
        If pnlNavContainer.Visible And pnlNavBar.HorizontalScroll.Visible Then
            currentPoint = pnlNavBar.AutoScrollPosition
            ptStored = True
        End If

        pnlNavContainer.Visible = bVal
        If bVal Then
            Try
                btnPaging.Image = My.Resources.Resources.navigationhide
            Catch ex As Exception
            End Try
            resizeNavPanel()
            Try
                If pnlNavBar.HorizontalScroll.Visible And ptStored Then
                    ' AutoScrollPosition reads back negative offsets but is set with positive
                    ' ones, hence Math.Abs: a stored (-240, 0) is restored as (240, 0).
                    pnlNavBar.AutoScrollPosition = New System.Drawing.Point(Math.Abs(currentPoint.X), Math.Abs(currentPoint.Y))
                End If
            Catch ex As Exception
            End Try

        Else


            Try
                btnPaging.Image = My.Resources.Resources.navigationout
            Catch ex As Exception
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Sizes the navigation container to end 5 pixels left of pnlPL or of lblpaging. Scrolling is
    ''' turned on when the bar is narrower than intctlsWidth, and the scroll buttons work only when
    ''' the horizontal bar shows. The container sits above pnlPL in portrait PLMode and otherwise at
    ''' the bottom of the form.
    ''' </summary>
    Private Sub resizeNavPanel()

        Dim pnlwidth As Integer = 0

        If pnlPL.Visible Then
            ' The pnlPL edge is used only when the playlist panel is visible, either PLMode is off
            ' or the form is wider than it is tall, and the panel is wider than lblpaging plus
            ' btnPaging together.
            If CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                If pnlPL.Width > lblpaging.Width + btnPaging.Width Then
                    pnlwidth = pnlPL.Left - 5
                Else
                    pnlwidth = lblpaging.Left - 5
                End If

            Else
                pnlwidth = lblpaging.Left - 5
            End If

        Else
            pnlwidth = lblpaging.Left - 5
        End If

        If pnlwidth <> pnlNavContainer.Width Then pnlNavContainer.Width = pnlwidth
        With pnlNavBar
            If .Width < intctlsWidth Then
                .AutoScroll = True
            Else
                .AutoScroll = False
            End If
            If .HorizontalScroll.Visible Then
                ' The scroll bar's height is added when it shows: with intpadding of 40 and a
                ' 17-pixel bar, the bar is 57 high and the container 63.
                .Height = intpadding + SystemInformation.HorizontalScrollBarHeight
                btnLeftScroll.Enabled = True
                btnRightScroll.Enabled = True
            Else
                .Height = intpadding
                btnLeftScroll.Enabled = False
                btnRightScroll.Enabled = False
            End If
            pnlNavContainer.Height = .Height + 6
            If CurrentUser.PLMode And pnlPL.Visible And Me.Width < Me.Height Then
                pnlNavContainer.Top = Me.Height - pnlPL.Height - pnlNavContainer.Height
            Else
                pnlNavContainer.Top = Me.Height - pnlNavContainer.Height
            End If
            .Top = 0
        End With
        With btnLeftScroll
            .Height = pnlNavBar.Height
            .Top = pnlNavBar.Top
        End With
        With btnRightScroll
            .Height = pnlNavBar.Height
            .Top = pnlNavBar.Top
        End With

    End Sub

End Class
